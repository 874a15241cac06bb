''' <summary>
''' Pins its top edge at 100 pixels each time it repaints.
''' </summary>
Public Class SyncFolder

    Private Sub SyncFolder_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Me.Top = 100
    End Sub
End Class
