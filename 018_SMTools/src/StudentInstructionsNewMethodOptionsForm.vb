''' <summary>
''' Lets the user fill the save-folder text box by browsing: the choose button opens a folder dialog
''' starting at the typed path, and Button1 just closes the form.
''' </summary>
Public Class StudentInstructionsNewMethodOptionsForm

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub StudentInstructionDefaultSaveFolderChooseButton_Click(sender As System.Object, e As System.EventArgs) Handles StudentInstructionDefaultSaveFolderChooseButton.Click
        ' A typed path seeds the dialog only if that folder exists; otherwise the dialog starts at
        ' the desktop.
        If My.Computer.FileSystem.DirectoryExists(StudentInstructionsSaveFolder.Text) Then
            FolderBrowserDialog1.SelectedPath = StudentInstructionsSaveFolder.Text
        Else
            FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.Desktop
        End If
        FolderBrowserDialog1.ShowNewFolderButton = True
        Dim result As DialogResult = FolderBrowserDialog1.ShowDialog()
        ' Cancelling leaves the text box unchanged.
        If result = DialogResult.OK Then
            StudentInstructionsSaveFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

End Class
