' Once shown, the form advances a progress bar one step every 200 ms on the UI thread, then exits
' the application.
Imports System.Threading

Public Class WaitForUpdatesForm

    Private Sub WaitForUpdatesForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    End Sub

    Private Sub WaitForUpdatesForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With Me.UpdateBar
            .Minimum = 0
            .Maximum = 35
            .Value = 0
        End With

    End Sub

    Private Sub WaitForUpdatesForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        For i As Integer = 0 To 35
            ' DoEvents lets the bar repaint, because Sleep blocks the UI thread.
            Application.DoEvents()
            Thread.Sleep(200)
            ' The loop runs 36 times, but the bar reaches Maximum after 35, so this guard skips
            ' the final step.
            If Me.UpdateBar.Value < 35 Then Me.UpdateBar.Value += 1
        Next

        Application.Exit()
    End Sub
End Class
