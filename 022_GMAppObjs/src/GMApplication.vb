''' <summary>
''' What the Global Manager and the libraries it opens share while it runs. MenuForm_Load creates
''' myApp, the one galtaNix.AppData of the running program; the forms read its connection settings,
''' AppDS and UserLoggedIn through here.
''' </summary>
Public Module GMApplication

    Public myApp As galtaNix.AppData

    ''' <summary>
    ''' Opens a page of the members area (help, FAQ, price list, news) in the default browser. The
    ''' address comes from the caller, read from AppDS (tblGMApp_HelpParams, tblGMApp_Params) or a
    ''' news item.
    ''' </summary>
    Public Sub OpenGartaNixPageInMembersArea(ByVal PageUrl As String)
        Try
            Process.Start(PageUrl)
        Catch ex As Exception
            MsgBox("OpenGartaNixPageInMembersArea : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

End Module
