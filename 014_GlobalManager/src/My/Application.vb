Namespace My
    ' The application framework shows MenuForm as the main form, so MenuForm's default instance
    ' (MenuForm.Activate() in AvailableProductsManager and StatisticsCenter) is the form shown.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.GlobalManager.MenuForm
        End Sub
    End Class
End Namespace
