' Opens order, payment, subscription and student forms from buttons, each modally through
' ShowDialog, so a click handler waits until its form closes. Most arguments are empty strings,
' zeros or Nothing, beside a few fixed IDs and type values. On load the embedded OrderControl is
' pointed at the gm_online server, and ShowOrder later hands it a typed order ID.
Imports OrdTools
Imports dbOnlineControls
Imports galtaNix
Imports sTools.mySQLServer
Imports selleZo
Public Class TestForm

    Private Sub TestForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load runs before any button can be clicked, so OrderControl is already configured when
        ' ShowOrder passes it an ID.
        OrderControl.SetupServer("", "", "", mySQLServers.gm_online, "")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Both IDs go to PayDetailsForm together as one string array.
        Dim ListGMOrderIDs() As String = {"41", "42"}

        Dim paysform As New PayDetailsForm(ListGMOrderIDs, 0, "", "", "")
        paysform.ShowDialog()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim lServer As String = ""
        Dim lUser As String = ""
        Dim lPassword As String = ""
        Dim lAppData As AppData = Nothing
        ' lAppData stays Nothing, so the monitor form is built without an AppData object.
        Dim moform As New OrdersPaymentsMonitorForm(lServer, lUser, lPassword, lAppData)
        moform.ShowDialog()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim packetform As New PrepaidStudentPacketOrderForm("", "", "", 0)
        packetform.ShowDialog()
    End Sub

    Private Sub StudentOrder_Click(sender As Object, e As EventArgs) Handles StudentOrder.Click
        Dim lforml As New StudentsOrderForm("", "", "", 0, StudentsOrderForm.StudentOrderType.NewStudent, Nothing, True, "mylesson_ldb")
        lforml.ShowDialog()
    End Sub

    Private Sub OrderCodeButton_Click(sender As Object, e As EventArgs) Handles OrderCodeButton.Click
        Dim lSubscrForm As New SubscriptionCodesOrderForm("", "", "", 0, SubscriptionCodesOrderForm.SubscriptionCodesOrderType.NewCodes, Nothing)
        lSubscrForm.ShowDialog()
    End Sub

    Private Sub OrderActivateButton_Click(sender As Object, e As EventArgs) Handles OrderActivateButton.Click
        Dim lOSF As New OrderSystemSetForm(155, 184, "", "", "")
        lOSF.ShowDialog()
    End Sub

    Private Sub ShowOrder_Click(sender As Object, e As EventArgs) Handles ShowOrder.Click
        ' Only a whole number in the box is loaded; empty, non-numeric or decimal text such as
        ' "211.6" is ignored. The designer starts the box at "211".
        Dim lOrderID As Integer
        If Integer.TryParse(OrderID.Text, lOrderID) Then
            OrderControl.SetupForEditRecord(lOrderID)
        End If
    End Sub
End Class
