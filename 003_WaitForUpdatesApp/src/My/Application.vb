Namespace My
    ' The application framework shows WaitForUpdatesForm as the main form.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WaitForUpdatesApp.WaitForUpdatesForm
        End Sub
    End Class
End Namespace
