''' <summary>
''' On OK, copies the ProductCode box text into ProductCodeInserted for the caller to read.
''' </summary>
Public Class ProductCodeInsertForm

    Public ProductCodeInserted As String
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ProductCodeInserted = ProductCode.Text
    End Sub
End Class
