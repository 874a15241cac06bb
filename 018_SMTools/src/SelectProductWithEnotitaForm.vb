''' <summary>
''' Lists the products that contain any of the given units and returns the one chosen. ShowDialog
''' returns OK only when a product is chosen.
''' </summary>
Public Class SelectProductWithEnotitaForm

    Private Enotites As ArrayList
    Private ExcludeSchoolProducts As Boolean
    Private cManager As cTools.CodesManager

    Public Sub New(ByVal Enotites As ArrayList, ByVal ExcludeSchoolProducts As Boolean, ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Enotites = Enotites
        Me.ExcludeSchoolProducts = ExcludeSchoolProducts
        cManager = New cTools.CodesManager(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")
    End Sub

    Public Function GetProductIDSelected() As Integer
        Return CInt(ProductsList.SelectedValue)
    End Function

    Private Sub SelectProductWithEnotitaForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ProductsDT As DataTable = Nothing
        If cManager.GetAvailableProductsWithEnotites(Enotites, ProductsDT, ExcludeSchoolProducts) Then
            ProductsList.DataSource = ProductsDT
            ProductsList.DisplayMember = "ProductName"
            ProductsList.ValueMember = "ID"
            If ProductsDT.Rows.Count = 0 Then
                MsgBox("Δεν υπάρχει προϊόν που να περιέχει τις ενότητες που επιλέξατε.", MsgBoxStyle.Information)
            End If
        Else
            MsgBox("Σφάλμα κατά την αναζήτηση των προϊόντων : " & cManager.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OkButton.Click
        If ProductsList.SelectedValue Is Nothing Then
            MsgBox("Επιλέξτε πρώτα το προϊόν.", MsgBoxStyle.Information)
        Else
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

End Class
