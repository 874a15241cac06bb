' Stand-in for Microsoft.Office.Interop.Outlook: the enums that OfficeTools names. Outlook
' itself is reached only through late binding, and there is no Outlook here.
Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlDefaultFolders
        olFolderDeletedItems = 3
        olFolderInbox = 6
        olFolderCalendar = 9
        olFolderContacts = 10
        olFolderNotes = 12
        olFolderTasks = 13
    End Enum

    Public Enum OlItemType
        olMailItem = 0
        olContactItem = 2
        olDistributionListItem = 7
    End Enum

    Public Enum OlPane
        olOutlookBar = 1
        olFolderList = 2
        olPreview = 3
    End Enum

    Public Enum OlBodyFormat
        olFormatHTML = 2
    End Enum

End Namespace
