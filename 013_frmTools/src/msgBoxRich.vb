' Shows a message passed as HTML-style text in RichMessageBox, with the given window title. The
' constructor applies both values at once, and Escape closes the form whether the form or the
' message control raises the key press.
Imports Telerik.WinControls.UI

Public Class MsgBoxRich
    '-----------------------------------------------------------------------------------------------------------------
    Public Sub New(ByVal MessageHTMLText As String, ByVal TitleText As String, ByVal IconToShow As IconsToShow)
        ' This call is required by the designer.
        InitializeComponent()
        ' The text goes to RichMessageBox unchanged, so that control applies any formatting markup
        ' it contains.
        RichMessageBox.Text = MessageHTMLText
        Me.Text = TitleText
    End Sub
    '-----------------------------------------------------------------------------------------------------------------
    Enum IconsToShow
        Information
        Exclamation
        Critital
    End Enum
    '-----------------------------------------------------------------------------------------------------------------
    Private Sub MsgBoxRich_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        ' Chr(27) is Escape; the message control handles the same key below, so the form closes
        ' either way.
        If e.KeyChar = Chr(27) Then
            Me.Close()
        End If
    End Sub
    '-----------------------------------------------------------------------------------------------------------------
    Private Sub RichMessageBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles RichMessageBox.KeyPress
        If e.KeyChar = Chr(27) Then
            Me.Close()
        End If
    End Sub

End Class
