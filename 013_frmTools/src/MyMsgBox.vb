''' <summary>
''' The MsgBoxRich window with a title, optionally above every other window, that closes by itself
''' SecondsToClose seconds after it is shown (never when SecondsToClose is 0 or less).
''' </summary>
Public Class MyMsgBox
    Inherits MsgBoxRich

    Private WithEvents CloseTimer As New Timer
    Private SecondsToClose As Integer

    Public Sub New(ByVal MessageTitle As String, ByVal MessageHTMLToShow As String, Optional ByVal MakeTopMost As Boolean = False, Optional ByVal SecondsToClose As Integer = -1)
        MyBase.New(MessageHTMLToShow, MessageTitle, IconsToShow.Information)
        Me.TopMost = MakeTopMost
        Me.SecondsToClose = SecondsToClose
    End Sub

    Private Sub MyMsgBox_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If SecondsToClose > 0 Then
            CloseTimer.Interval = SecondsToClose * 1000
            CloseTimer.Start()
        End If
    End Sub

    Private Sub CloseTimer_Tick(sender As Object, e As EventArgs) Handles CloseTimer.Tick
        CloseTimer.Stop()
        Me.Close()
    End Sub
End Class
