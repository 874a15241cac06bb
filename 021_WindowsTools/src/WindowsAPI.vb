''' <summary>
''' File checks under the name that OfficeTools calls them by.
''' </summary>
Public Module WindowsAPI

    ''' <summary>
    ''' As FileTools.IsFileAlreadyOpen: True when the file can't be opened alone.
    ''' </summary>
    Public Function IsFileAlreadyOpen(ByVal FileName As String) As Boolean
        Return New FileTools().IsFileAlreadyOpen(FileName)
    End Function

End Module
