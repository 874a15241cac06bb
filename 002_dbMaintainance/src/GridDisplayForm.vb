Public Class GridDisplayForm
    Dim DataToDisplay As DataTable
    Public Sub New(ByVal DataToDisplay As DataTable)
        'Προσθήκη οποιανδήποτε αρχικοποιητή μπαίνει μετά την κλήση InitializeComponent().
        InitializeComponent()

        'Εμφάνισε DataGrid μόνο αν ο DataTable εισόδου δεν είναι null.
        If (DataToDisplay IsNot Nothing) Then
            Me.DataToDisplay = DataToDisplay : myGrid.DataSource = Me.DataToDisplay
        Else : MsgBox("Ο DataTable ήταν κενός.", MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub GridDisplayForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The grid sits 10 px in and tracks the outer form size; a 1141x488 form gives a 1091x438
        ' grid.
        myGrid.SetBounds(10, 10, (Me.Width - 50), (Me.Height - 50))
    End Sub
End Class
