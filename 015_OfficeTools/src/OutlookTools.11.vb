' Declares, inside the partial OutlookTools class, three enumerations that name mail importance
' levels, selectable mail properties and reply-or-forward handling modes.
Imports OfficeTools.OutlookTools
Imports Microsoft.Office.Interop
Imports frTools_Citrix
Imports System.Drawing.Printing
Imports accTools.frmTools
Imports System.Data.Odbc
Imports OfficeTools.OutlookTools.ExcelTools
Imports OfficeTools.ExcelTools
Imports SrTools = WindowsTools.SearchTools
Imports WindowsTools

Partial Public Class OutlookTools

    Enum MailImportance
        ''' <summary>
        ''' Later members count up implicitly from zero, so Normal is 1 and High is 2.
        ''' </summary>
        olImportanceLow = 0
        olImportanceNormal
        olImportanceHigh
    End Enum
    Enum MailProperties
        ''' <summary>
        ''' NoProperty takes the default value 0, which puts ReceiveOnly at 13.
        ''' </summary>
        NoProperty
        MainText
        MailCC
        Importance
        Attachment
        AttachmentsCount
        FlagStatus
        UnReadStatus
        MailBCC
        ReadReceiptRequested
        DeliveryReportRequested
        MessageClass
        DueDate
        ReceiveOnly
    End Enum
    Enum MailReplyOrForwardStatues
        ''' <summary>
        ''' The negative value is kept apart from the real modes, which run from 0 through 3 before
        ''' the last member jumps to 1000.
        ''' </summary>
        ErrorGettingStatus = -1
        DoNotIncludeInitialMessage = 0
        AttachInitialMessage
        IncludeInitialMessageText
        IncludeInitialMessageTextWithIndent
        IncludeInitialMessageTextWithIndentAndProthema = 1000
    End Enum
End Class
