''' <summary>
''' When the dialog loads it shows DefaultInstallFolder, so that field must be set first. OK stores
''' DefaultFolder or SelectFolder in OptionSelected, depending on which option is checked, and then
''' closes the dialog.
''' </summary>
Public Class WhereToInstall
    Public DefaultInstallFolder As String
    Public Enum InstallChoises
        DefaultFolder = 1
        SelectFolder = 2
    End Enum
    Public OptionSelected As InstallChoises
    Private Sub OkButton_Click(sender As System.Object, e As System.EventArgs) Handles OkButton.Click
        If DefaultInstall.Checked = True Then
            OptionSelected = InstallChoises.DefaultFolder
        ElseIf NewFolderInstall.Checked = True Then
            OptionSelected = InstallChoises.SelectFolder
        End If
        Me.Close()
    End Sub

    Private Sub WhereToInstall_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        DefaultFolderLabel.Text = DefaultInstallFolder
    End Sub
End Class
