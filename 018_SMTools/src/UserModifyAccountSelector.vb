' Modal picker that switches a student to one of four fixed product choices, each tied to a triple
' of product, education and version IDs. The constructor records the current triple and shows the
' student's name with its matching label from GetProductName. On OK the chosen row's triple is
' copied into the public Selected fields, so callers should read them only after an OK result.
Imports System.Windows.Forms

Public Class UserModifyAccountSelector
    Inherits frmTools.BaseResizerForm

    Public StudentProductsIDSelected As Integer
    Public StudentProductsEducationsIDSelected As Integer
    Public StudentProductsEducationsVersionsIDSelected As Integer

    Private InitialStudentProductsID As Integer
    Private InititalStudentProductsEducationsID As Integer
    Private InitialStudentProductsEducationsVersionsID As Integer

    ''' <summary>
    ''' Display labels; entry i describes row i of the ID table below, so both arrays must keep the
    ''' same order and length.
    ''' </summary>
    Private ProductsAvailableToChange() As String = {"Ευπαθείς, Target B2", "Ευπαθείς , Target C1/C2", "Κανονικό, Target B2", "Κανονικό, Target C1/C2"}
    ' Array stores StudentProductsID, StudentProductsEducationsID, StudentProductsEducationsVersionsID for each product
    Private ProductsAvailableToChangeData(,) As Integer = {{19, 34, 58}, {19, 35, 59}, {20, 36, 60}, {20, 37, 61}}

    Public Sub New(ByVal StudentName As String, ByVal InitialStudentProductsID As Integer, ByVal InititalStudentProductsEducationsID As Integer, _
                      ByVal InitialStudentProductsEducationsVersionsID As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.InitialStudentProductsID = InitialStudentProductsID
        Me.InititalStudentProductsEducationsID = InititalStudentProductsEducationsID
        Me.InitialStudentProductsEducationsVersionsID = InitialStudentProductsEducationsVersionsID

        Me.StudentNameLabel.Text = StudentName + vbNewLine + Me.GetProductName(InitialStudentProductsID, InititalStudentProductsEducationsID, InitialStudentProductsEducationsVersionsID)

    End Sub

    ''' <summary>
    ''' Returns the label of the row matching all three IDs, e.g. (20, 36, 60) matches row 2 and
    ''' gives "Κανονικό, Target B2"; with no match the result stays empty, so the label shows just
    ''' the name.
    ''' </summary>
    Private Function GetProductName(ByVal StudentProductID As Integer, ByVal StudentProductsEducationsID As Integer, ByVal StudentProductsEducationsVersionsID As Integer) As String
        Dim ProductName As String = ""
        For i As Integer = 0 To Me.ProductsAvailableToChangeData.GetLength(1)
            If Me.ProductsAvailableToChangeData(i, 0) = StudentProductID AndAlso Me.ProductsAvailableToChangeData(i, 1) = StudentProductsEducationsID AndAlso Me.ProductsAvailableToChangeData(i, 2) = StudentProductsEducationsVersionsID Then
                ProductName = Me.ProductsAvailableToChange(i)
                Exit For
            End If
        Next
        Return ProductName
    End Function

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' The selected index is used directly as a table row; with nothing selected the click does
        ' nothing and the dialog stays open.
        If Me.ListBox1.SelectedIndex >= 0 Then
            Me.StudentProductsIDSelected = Me.ProductsAvailableToChangeData(Me.ListBox1.SelectedIndex, 0)
            Me.StudentProductsEducationsIDSelected = Me.ProductsAvailableToChangeData(Me.ListBox1.SelectedIndex, 1)
            Me.StudentProductsEducationsVersionsIDSelected = Me.ProductsAvailableToChangeData(Me.ListBox1.SelectedIndex, 2)
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
