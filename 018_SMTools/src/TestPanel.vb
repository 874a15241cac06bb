''' <summary>
''' Test form whose buttons each open a student-management screen or run one deletion, so these
''' pieces can be tried by hand. Create and Edit show the username dialog modally in its two modes,
''' and the delete button reports the outcome in a message box.
''' </summary>
Public Class TestPanel

    Private Sub CreateStudent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateStudent.Click
        Dim frmDialogCreateEditUsername As New CreateEditUsernameForm(CreateEditUsernameForm.FormModes.CreateMode, "", "", "", "")
        frmDialogCreateEditUsername.ShowDialog()
    End Sub

    Private Sub EditStudent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditStudent.Click
        Dim frmDialogCreateEditUsername As New CreateEditUsernameForm(CreateEditUsernameForm.FormModes.EditMode, "", "", "", "ΔΟΚΙΜΑΣΤΙΚΟΣ")
        frmDialogCreateEditUsername.ShowDialog()
    End Sub

    Private Sub DeleteStudent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteStudent.Click

        Dim smanager As New SMTools.StudentManager("", "", "", "00105105400100104<5<:04Z4<51049", True)
        ' DeleteUser returns True on success; otherwise the manager's own error text is shown
        ' instead of the success message.
        If smanager.DeleteUser(2001, 0, -1, "", Nothing, Nothing) = True Then
            MsgBox("Η διαγραφή έγινε μ' επιτυχία")
        Else
            MsgBox(smanager.GetErrorMessage())
        End If

    End Sub

    Private Sub StudentPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StudentPanel.Click
        Dim StudentManagerFormOBJ As StudentManagerForm
        StudentManagerFormOBJ = New StudentManagerForm(Nothing, Nothing)
        ' Show rather than ShowDialog, so this panel stays usable while the manager form is open.
        StudentManagerFormOBJ.Show()
    End Sub
End Class
