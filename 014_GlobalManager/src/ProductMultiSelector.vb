' Loads product names and IDs from a MySQL table into the multi-select ProductsList, and on OK
' copies the chosen rows' IDs into ProductsSelected and sets WhereProductsSelected true. Cancel,
' or OK with nothing chosen, closes the form with the flag false, so callers should read the array
' only when the flag is true.
Imports gpcTools

Public Class ProductMultiSelector
    ''' <summary>
    ''' Sized to the selection count on OK; stays Nothing until OK is pressed with a selection.
    ''' </summary>
    Public ProductsSelected() As Integer
    Public WhereProductsSelected As Boolean = False
    Public mySQLServerHost, mySQLUsers, mySQLUsersPasswords As String
    Public Sub New(mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
    End Sub
    Private Sub ProductMultiSelector_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Reset on every load so a reopened form does not report an earlier selection.
        WhereProductsSelected = False
        Dim selectSQLs As String = "SELECT `ProductName`, `ID` FROM `tblAvailableProducts` ORDER BY `ProductName`"

        PopulateComboBoxFromMYSQL(Me.ProductsList, Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, sTools.mySQLServer.mySQLServers.GMDB, selectSQLs, "ProductName", "ID")

    End Sub

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        If Me.ProductsList.SelectedItems.Count > 0 Then

            ' With three rows selected this gives indices 0 to 2.
            ReDim ProductsSelected(Me.ProductsList.SelectedItems.Count - 1)
            Dim cc As Integer = 0
            ' Each selected item is a bound DataRowView, so ID is read from its underlying row.
            For Each myChoice As DataRowView In Me.ProductsList.SelectedItems

                Me.ProductsSelected(cc) = myChoice.Row("ID")
                cc += 1
            Next
            WhereProductsSelected = True
        End If
        Me.Close()
    End Sub

    Private Sub SelectAllButton_Click(sender As Object, e As EventArgs) Handles SelectAllButton.Click
        For i As Integer = 0 To Me.ProductsList.Items.Count - 1
            Me.ProductsList.SetSelected(i, True)
        Next
    End Sub

    Private Sub DeselectAllButton_Click(sender As Object, e As EventArgs) Handles DeselectAllButton.Click
        Me.ProductsList.ClearSelected()
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        WhereProductsSelected = False
        Me.Close()
    End Sub
End Class
