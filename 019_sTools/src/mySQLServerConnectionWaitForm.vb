''' <summary>
''' Wait form that closes itself on the first myTimer tick more than 10 seconds after loading;
''' Math.Abs is needed because DateDiff gets the later time first and so returns a negative count.
''' </summary>
Public Class mySQLServerConnectionWaitForm

    Dim FormOpenedDT As Date
    Dim MaxSecondsToStayOpen As Integer

    Private Sub mySQLServerConnectionWaitForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormOpenedDT = Now
        MaxSecondsToStayOpen = 10
        myTimer.Enabled = True
    End Sub

    Private Sub myTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles myTimer.Tick

        If Math.Abs(DateDiff(DateInterval.Second, Now, FormOpenedDT)) > MaxSecondsToStayOpen Then
            Me.Close()
        End If

    End Sub

End Class
