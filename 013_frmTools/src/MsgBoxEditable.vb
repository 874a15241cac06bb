''' <summary>
''' Shows a message in a text box that the user can edit, under a given window title. The
''' constructor only stores the two strings, and Load copies them into the caption and the box.
''' Pressing Escape while the box has focus closes the form.
''' </summary>
Public Class MsgBoxEditable
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------
    Private myMessage As String
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------
    Private myTitle As String
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub New(ByVal MessageTitle As String, ByVal MessageToShow As String)
        ' This call is required by the designer.
        InitializeComponent()
        ' The strings are kept in fields and applied in the Load handler, not here.
        myMessage = MessageToShow
        myTitle = MessageTitle
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub MsgBoxEditable_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = myTitle
        Me.MessageBox.Text = myMessage
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub MessageBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MessageBox.KeyPress
        ' Character code 27 is Escape, so pressing Escape in the box closes the form.
        If Asc(e.KeyChar) = 27 Then
            Me.Close()
        End If
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub MessageBox_TextChanged(sender As Object, e As EventArgs) Handles MessageBox.TextChanged

    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------
End Class
