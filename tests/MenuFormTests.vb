Imports OrdTools
Imports sTools

' MenuForm's home for a centre administrator (db/seed.sql's centreadmin, centre 100): the dashboard
' lists of orders, expiring codes and students, and the jobs started from them, as the user clicks.
<Collection("GlobalManager")>
Public Class MenuFormTests
    Implements IDisposable
    Private ReadOnly Db As New SToolsFixture()

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    ' Signs the centre administrator in and waits until the dashboard's five lists are loaded.
    Private Function SignInCentre() As GlobalManager.MenuForm
        Dim Menu = SignIn("centreadmin", "centreadmin")
        For Each List In {"NotPaidOrdersList", "PendingPaymentConfirmationOrdersList", "ConfirmedOrdersList", "SubscriptionCodesList", "StudentsList"}
            Dim l = Find(Of ListBox)(Menu, List)
            PumpUntil(Function() l.Items.Count > 0)
        Next
        Return Menu
    End Function

    Private Shared Function IDs(List As ListBox, Optional Column As String = "ID") As Integer()
        Return List.Items.Cast(Of DataRowView)().Select(Function(r) CInt(r(Column))).ToArray()
    End Function

    Private Shared Sub Check(List As CheckedListBox, ID As Integer, Optional Column As String = "ID")
        List.SetItemChecked(Array.IndexOf(IDs(List, Column), ID), True)
    End Sub

    <Fact>
    Public Sub TheDashboardShowsTheCentresOrdersCodesAndStudentsWithRefreshAndSums()
        Dim Menu = SignInCentre()
        Assert.EndsWith(" > Κωδικός κέντρου : k100", Menu.Text)
        Dim NotPaid = Find(Of CheckedListBox)(Menu, "NotPaidOrdersList")
        Assert.Contains(1400, IDs(NotPaid))
        Assert.Contains(1402, IDs(Find(Of ListBox)(Menu, "PendingPaymentConfirmationOrdersList")))
        Assert.Contains(1403, IDs(Find(Of ListBox)(Menu, "ConfirmedOrdersList")))
        Assert.DoesNotContain(1404, IDs(Find(Of ListBox)(Menu, "ConfirmedOrdersList")))
        Assert.Equal({1400}, IDs(Find(Of ListBox)(Menu, "SubscriptionCodesList")))
        Assert.Equal({1400}, IDs(Find(Of ListBox)(Menu, "StudentsList"), "RealID"))
        Assert.Contains("124€ {1400}", NotPaid.GetItemText(NotPaid.Items(Array.IndexOf(IDs(NotPaid), 1400))))

        ' An order placed elsewhere shows after a refresh.
        Db.Server(mySQLServer.mySQLServers.garnero_sales).ExecuteSqlCommand("INSERT INTO `tblOrders` (`ID`, `cboClientID`, `OrderStatus`, `OrderPlacedDT`, `InvoiceNeeded`, `NetSum`, `FPA`, `cboOrderTypesID`) VALUES (1410, 100, 3, NOW(), 0, 10.5, 24, 1)")
        Try
            Find(Of Button)(Menu, "RefreshNotPaidOrdersButton").PerformClick()
            PumpUntil(Function() IDs(NotPaid).Contains(1410))
            Dim All = Math.Round(NotPaid.Items.Cast(Of DataRowView)().Sum(Function(r) CDbl(r("OrderTotalSum"))), 2)
            Dim Sums = Find(Of Label)(Menu, "NotPaidOrdersSumsLabel")
            Assert.Equal("0€ / " & All & "€", Sums.Text)
            Find(Of CheckBox)(Menu, "SelectAllNotPaidOrders").Checked = True
            Assert.Equal(NotPaid.Items.Count, NotPaid.CheckedItems.Count)
            Assert.Equal(All & "€ / " & All & "€", Sums.Text)
            Assert.True(Find(Of Button)(Menu, "PayOrdersButton").Enabled)
        Finally
            Db.Server(mySQLServer.mySQLServers.garnero_sales).ExecuteSqlCommand("DELETE FROM `tblOrders` WHERE `ID` = 1410")
        End Try
    End Sub

    <Fact>
    Public Sub APaymentDeclaredForACheckedOrderMovesItToAwaitingConfirmation()
        Using Smtp As New MailServer()
            Dim Menu = SignInCentre()
            Dim SalesParams = GMAppObjs.GMApplication.myApp.AppDS.Tables("tblGMApp_SalesParams").Rows(0)
            SalesParams("SalesEmailHost") = Smtp.Host
            SalesParams("SalesEmailPort") = Smtp.Port
            Dim NotPaid = Find(Of CheckedListBox)(Menu, "NotPaidOrdersList")
            Check(NotPaid, 1401)
            Dim Declared As Boolean
            WhenShown(Of PayDetailsForm)(Sub(frm)
                                             Find(Of RadioButton)(frm, "pm_" & OrdersTools.PayMethods.BankAccount).Checked = True
                                             Assert.Equal(62D, Find(Of NumericUpDown)(frm, "Sum").Value)
                                             Find(Of ComboBox)(frm, "BanksList").SelectedIndex = 0
                                             AnswerMsgBox(Nothing, "OK")
                                             Find(Of Button)(frm, "DeclarePayment").PerformClick()
                                             Declared = frm.PaymentDeclared
                                         End Sub)
            Find(Of Button)(Menu, "PayOrdersButton").PerformClick()
            Assert.True(Declared)
            Dim Sales = Db.Server(mySQLServer.mySQLServers.garnero_sales)
            Assert.Equal(OrdersTools.OrderStatuses.HolePaymentDoneButNotConfirmed, CType(Sales.GetDataTable("SELECT `OrderStatus` FROM `tblOrders` WHERE `ID` = 1401").Rows(0)(0), OrdersTools.OrderStatuses))
            Assert.Single(Smtp.Received().Where(Function(m) m.Contains("X-RcptTo: orders@gartanix.test")))
            Dim Pending = Find(Of ListBox)(Menu, "PendingPaymentConfirmationOrdersList")
            PumpUntil(Function() IDs(Pending).Contains(1401) AndAlso Not IDs(NotPaid).Contains(1401))
        End Using
    End Sub
End Class
