''' <summary>
''' Asked when the product's lesson, solution and work folders already exist: keep them, or pick a
''' new install folder. Set InstallFolder before the form is shown.
''' </summary>
Public Class AlreadyInstalled
    Public InstallFolder As String
    ''' <summary>
    ''' Starts at 1, so the default 0 of OptionSelected matches neither choice.
    ''' </summary>
    Public Enum InstallCreateOptions
        KeepExistingFolder = 1
        SelectNewFolder = 2
    End Enum
    Public OptionSelected As InstallCreateOptions
    Private Sub OkButton_Click(sender As System.Object, e As System.EventArgs) Handles OkButton.Click
        If KeepFolder.Checked = True Then
            OptionSelected = InstallCreateOptions.KeepExistingFolder
        ElseIf NewFolder.Checked = True Then
            OptionSelected = InstallCreateOptions.SelectNewFolder
        End If
        Me.Close()
    End Sub

    Private Sub AlreadyInstalled_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        InstallFolderLabel.Text = InstallFolder
    End Sub
End Class
