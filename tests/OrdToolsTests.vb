Imports galtaNix
Imports Microsoft.Win32
Imports OrdTools
Imports sTools

' The Global Manager signed in as the seeded user (GMApplication.myApp, as MenuForm_Load builds it),
' with the sales e-mail pointed at a local SMTP server through the registry values AppData reads.
Public Class OrdToolsFixture
    Inherits SToolsFixture
    Implements IDisposable

    Const AppRegPathKey As String = "Software\GartaNix\1"
    ReadOnly AppPath As String = Path.Combine(Path.GetTempPath(), "gnx-app-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly App As AppData
    Public ReadOnly Smtp As New MailServer()
    Public ReadOnly Sales As mySQLServer = Server(mySQLServer.mySQLServers.garnero_sales)

    Public Sub New()
        Directory.CreateDirectory(AppPath)
        File.WriteAllText(Path.Combine(AppPath, "conn_gm.db"), File.ReadAllText(Path.Combine(BinDir, "conn_gm.db")).Replace("127.0.0.1", Database.Host))
        Using k = Registry.CurrentUser.CreateSubKey(AppRegPathKey)
            k.SetValue("AppPath", AppPath)
            k.SetValue("LocalMYSQLConn", "gartanix")
            k.SetValue("VersionInstalled", "/GlobalManager/0.0.0.0")
            k.SetValue("SalesEmailHost", Smtp.Host)
            k.SetValue("SalesEmailPort", Smtp.Port)
        End Using
        Dialogs.WhenShown(Of LogInForm)(Sub(frm)
                                            frm.Controls.Find("Username", True)(0).Text = "gmadmin"
                                            frm.Controls.Find("Password", True)(0).Text = "gmadmin"
                                            CType(frm.Controls.Find("EnterButton", True)(0), Button).PerformClick()
                                        End Sub)
        App = New AppData(UsersApps.ApplicationsGlobal, "conn_gm.db", True, UsagePassword, "0.0.0.0")
        If Not App.ApplicationInitOk Then Throw New Exception(App.ErrorMessage)
        GMAppObjs.GMApplication.myApp = App
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.CurrentUser.DeleteSubKeyTree(AppRegPathKey, False)
        Directory.Delete(AppPath, True)
        Smtp.Dispose()
    End Sub

    Public Function Value(Sql As String) As Object
        Return Sales.GetDataTable(Sql).Rows(0)(0)
    End Function
End Class

' Orders as the centre places them and the sales department handles them, on client 100 of db/seed.sql.
Public Class OrdToolsTests
    Implements IClassFixture(Of OrdToolsFixture)
    Const Client As Integer = 100
    Private ReadOnly f As OrdToolsFixture

    Public Sub New(fixture As OrdToolsFixture)
        f = fixture
    End Sub

    Private Sub SetCredit(CreditSum As Double, Optional StrategyOnPlacement As Integer = 1, Optional StrategyOnPayment As Integer = 0)
        f.Sales.ExecuteSqlCommand("UPDATE `tblClientsPaymentsOptions` SET `CreditSum` = " & mySQLServer.ConvertDoubleToMySqlString(CreditSum) &
                                  ", `CreditStrategyOnOrderPlacement` = " & StrategyOnPlacement & ", `CreditStrategyOnOrderPayment` = " & StrategyOnPayment & " WHERE `cboClientID` = " & Client)
    End Sub

    Private Function Credit() As Double
        Return CDbl(f.Value("SELECT `CreditSum` FROM `tblClientsPaymentsOptions` WHERE `cboClientID` = " & Client))
    End Function

    Private Function LastOrder(Optional OrderType As Integer = 0) As DataRow
        Return f.Sales.GetDataTable("SELECT * FROM `tblOrders` WHERE `cboClientID` = " & Client & If(OrderType > 0, " AND `cboOrderTypesID` = " & OrderType, "") & " ORDER BY `ID` DESC LIMIT 1").Rows(0)
    End Function

    ' Shows the form and waits until its background load has ended, it is shown and the control that
    ' the load enables is on.
    Private Function Shown(Of T As Form)(frm As T, ReadyControl As String) As T
        Dim IsShown As Boolean
        AddHandler frm.Shown, Sub() IsShown = True
        frm.Show()
        WaitForLoaders(frm)
        Dim c = Find(Of Control)(frm, ReadyControl)
        PumpUntil(Function() IsShown AndAlso c.Enabled)
        Return frm
    End Function

    Private Sub Click(frm As Form, Name As String)
        Find(Of Button)(frm, Name).PerformClick()
    End Sub

    ' Places the order the form shows, answering its closing message, and checks that it went through
    ' and that the form closed.
    Private Sub PlaceOrder(frm As Form)
        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "OK")
        Click(frm, "OrderPlacement")
        Assert.True(CBool(CallByName(frm, "OrderPlacedOk", CallType.Get)), String.Join(" | ", Seen) & " " & OrdersTools.ErrorMessage)
        Assert.False(frm.Visible)
    End Sub

    ' Credit bought (J1), paid by bank transfer (J7: sales are e-mailed) and confirmed by the sales
    ' department (J11): only then is the credit added. With the credit type active before confirmation
    ' and the centre's payment strategy 2, it is added for a while at the declaration, and not again.
    <Theory>
    <InlineData(0, 0)>
    <InlineData(1, 2)>
    Public Sub ACreditOrderPaidByBankIsAddedOnceTheSalesDepartmentConfirmsIt(ActivatedBeforeConfirm As Integer, StrategyOnPayment As Integer)
        f.Sales.ExecuteSqlCommand("UPDATE `tblOrdersTypes` SET `CanBeActivatedBeforeConfirm` = " & ActivatedBeforeConfirm & " WHERE `ID` = " & OrdersTools.OrdersTypes.Credit)
        Try
            SetCredit(0, , StrategyOnPayment)
            Using frm = Shown(New CreditOrderForm(Client, f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords), "OrderPlacement")
                Find(Of NumericUpDown)(frm, "CreditSum").Value = 150
                PlaceOrder(frm)
            End Using
            Dim order = LastOrder(OrdersTools.OrdersTypes.Credit)
            Assert.Equal(OrdersTools.OrderStatuses.HolePaymentPending, CType(order("OrderStatus"), OrdersTools.OrderStatuses))
            Assert.Equal(150.0, f.Value("SELECT `CreditToAdd` FROM `tblOrdersClientCredit` WHERE `cboOrdersID` = " & order("ID")))

            Using frm As New PayDetailsForm({CStr(order("ID"))}, Client, f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords)
                frm.Show()
                Find(Of RadioButton)(frm, "pm_" & OrdersTools.PayMethods.BankAccount).Checked = True
                Assert.Equal(150D, Find(Of NumericUpDown)(frm, "Sum").Value)
                Find(Of ComboBox)(frm, "BanksList").SelectedIndex = 0
                AnswerMsgBox(Nothing, "OK")
                Click(frm, "DeclarePayment")
                Assert.True(frm.PaymentDeclared)
            End Using
            Assert.Equal(OrdersTools.OrderStatuses.HolePaymentDoneButNotConfirmed, CType(LastOrder(OrdersTools.OrdersTypes.Credit)("OrderStatus"), OrdersTools.OrderStatuses))
            Dim payment = f.Sales.GetDataTable("SELECT p.* FROM `tblPayments` p INNER JOIN `tblPaymentsOrders` po ON po.`cboPaymentsID` = p.`ID` INNER JOIN `tblPaymentsBank` pb ON pb.`cboPaymentID` = p.`ID` WHERE po.`cboOrdersID` = " & order("ID")).Rows(0)
            Assert.Equal(150.0, payment("Sum"))
            Assert.False(CBool(payment("IsConfirmed")))
            Dim body = f.Smtp.Received().Where(Function(m) m.Contains("X-RcptTo: orders@gartanix.test")).Select(Function(m) Text.Encoding.UTF8.GetString(Convert.FromBase64String(m.Substring(m.IndexOf(vbLf & vbLf))))).Single(Function(b) b.Contains("pID=" & payment("ID") & """"))
            Assert.Contains("150€", body)
            Assert.Equal(150.0 * ActivatedBeforeConfirm, Credit())

            Using frm As New OrdersPaymentsMonitorForm(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, f.App)
                frm.Show()
                Dim methods = Find(Of CheckedListBox)(frm, "PayMethods")
                PumpUntil(Function() methods.CheckedItems.Count > 0)
                Find(Of TabControl)(frm, "OrdersTabs").SelectedTab = Find(Of TabPage)(frm, "PaymentsTabPage")
                Find(Of CheckBox)(frm, "NotConfirmedPayments").Checked = True
                Find(Of CheckBox)(frm, "ConfirmedPayments").Checked = False
                Click(frm, "ShowPayments")
                Dim payments = Find(Of CheckedListBox)(frm, "PaymentsList")
                For i = 0 To payments.Items.Count - 1
                    payments.SetItemChecked(i, CInt(CType(payments.Items(i), DataRowView)("ID")) = CInt(payment("ID")))
                Next
                Dim Seen As New List(Of String)
                AnswerMsgBox(Seen, "Yes", "OK")
                Click(frm, "ConfirmSelectedPayments")
                Assert.Equal(2, Seen.Count)
            End Using
            Assert.Equal(150.0, Credit())
            order = LastOrder(OrdersTools.OrdersTypes.Credit)
            Assert.Equal(OrdersTools.OrderStatuses.HolePaymentDoneAndConfirmed, CType(order("OrderStatus"), OrdersTools.OrderStatuses))
            Assert.True(CBool(order("OrderExecuted")))
            Assert.True(CBool(f.Value("SELECT `IsConfirmed` FROM `tblPayments` WHERE `ID` = " & payment("ID"))))
        Finally
            SetCredit(0)
            f.Sales.ExecuteSqlCommand("UPDATE `tblOrdersTypes` SET `CanBeActivatedBeforeConfirm` = 0 WHERE `ID` = " & OrdersTools.OrdersTypes.Credit)
        End Try
    End Sub
    ' A packet of prepaid students paid from the credit (J2), a new student taken from it (J3) and,
    ' once that account has expired, its renewal (J3): each order executes as it is placed.
    <Fact>
    Public Sub APrepaidPacketPaidByCreditGivesStudentsThatAreCreatedAndRenewed()
        SetCredit(400)
        Using frm = Shown(New PrepaidStudentPacketOrderForm(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, Client), "OrderPlacement")
            Find(Of ListBox)(frm, "StudentPrepaidPacketsList").SelectedIndex = 0
            PlaceOrder(frm)
        End Using
        ' 300 and 24% VAT, paid at once from the credit.
        Assert.Equal(28.0, Credit(), 2)
        Dim order = LastOrder(OrdersTools.OrdersTypes.StudentPacket)
        Assert.Equal(OrdersTools.OrderStatuses.HolePaymentDoneAndConfirmed, CType(order("OrderStatus"), OrdersTools.OrderStatuses))
        Dim packet = f.Sales.GetDataTable("SELECT * FROM `tblClientsStudentPrepaidPackets` WHERE `cboOrdersID` = " & order("ID")).Rows(0)
        Assert.Equal(10, CInt(packet("UsersLeft")))
        Assert.Equal(200, CInt(packet("HoursLeft")))

        Using frm = Shown(New StudentsOrderForm(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, Client, StudentsOrderForm.StudentOrderType.NewStudent, Nothing, True, "mylesson_ldb"), "StudentProducts")
            Find(Of ListBox)(frm, "StudentProducts").SelectedValue = 2
            Find(Of TextBox)(frm, "StudentName").Text = "Μαρία"
            Find(Of TextBox)(frm, "StudentSurname").Text = "Ιωάννου"
            Assert.True(Find(Of Button)(frm, "OrderPlacement").Enabled)
            PlaceOrder(frm)
        End Using
        Dim student = f.Sales.GetDataTable("SELECT * FROM `tblOrdersStudents` WHERE `cboClientsStudentPrepaidPacketsID` = " & packet("ID")).Rows(0)
        Assert.True(CBool(student("ActiveOrder")))
        Dim athina = f.Server(mySQLServer.mySQLServers.garnero_athina)
        Dim user = athina.GetDataTable("SELECT * FROM `tblUsers` WHERE `RealID` = " & student("cboUserRealID")).Rows(0)
        Assert.Equal("Μαρία", user("Name"))
        Assert.Equal(student("sUsername"), user("UserName"))
        Assert.Equal(20.0, user("MaxHours"))
        Assert.Equal(3, athina.GetDataTable("SELECT COUNT(*) FROM `tblEnotitesUsers` WHERE `Visible` <> 0 AND `cboUserRealID` = " & user("RealID")).Rows(0)(0))
        packet = f.Sales.GetDataTable("SELECT * FROM `tblClientsStudentPrepaidPackets` WHERE `ID` = " & packet("ID")).Rows(0)
        Assert.Equal(9, CInt(packet("UsersLeft")))
        Assert.Equal(180, CInt(packet("HoursLeft")))

        ' The account has run out; the renewal takes the same product and units, and 20 more hours. Its
        ' data has loaded before it shows, as when it opens from the student manager, and it can be
        ' placed as it opens.
        f.Sales.ExecuteSqlCommand("UPDATE `tblOrdersStudents` SET `ExpireDTOfAccount` = DATE_SUB(now(), INTERVAL 1 DAY) WHERE `ID` = " & student("ID"))
        athina.ExecuteSqlCommand("UPDATE `tblUsers` SET `TotalHours` = 12.3 WHERE `RealID` = " & user("RealID"))
        Dim Renewal As New StudentsOrderForm(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, Client, StudentsOrderForm.StudentOrderType.RenewStudent, {CInt(user("RealID"))}, True, "mylesson_ldb")
        WaitForLoaders(Renewal)
        Using frm = Shown(Renewal, "OrderPlacement")
            Assert.Equal(2, CInt(Find(Of ListBox)(frm, "StudentProducts").SelectedValue))
            PlaceOrder(frm)
        End Using
        user = athina.GetDataTable("SELECT * FROM `tblUsers` WHERE `RealID` = " & user("RealID")).Rows(0)
        Assert.Equal(33.0, user("MaxHours"))
        Assert.Equal(CDate(f.Value("SELECT DATE_ADD(CURDATE(), INTERVAL 365 DAY)")).ToString("dd/MM/yyyy"), user("ExpireDate"))
        Assert.Equal(2, CInt(f.Value("SELECT COUNT(*) FROM `tblOrdersStudents` WHERE `cboUserRealID` = " & user("RealID"))))
        Assert.Equal(8, CInt(f.Value("SELECT `UsersLeft` FROM `tblClientsStudentPrepaidPackets` WHERE `ID` = " & packet("ID"))))
    End Sub
    ' Two new yearly subscription codes and the renewal of one of them (J4), paid from the credit:
    ' the codes are made for the centre, and the renewal adds a year to the code's expiry.
    <Fact>
    Public Sub SubscriptionCodesBoughtWithCreditAreCreatedAndRenewed()
        SetCredit(186)
        Using frm = Shown(New SubscriptionCodesOrderForm(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, Client, SubscriptionCodesOrderForm.SubscriptionCodesOrderType.NewCodes, Nothing), "CodesToBuy")
            Find(Of ComboBox)(frm, "SubscriptionsList").SelectedIndex = 0
            Find(Of NumericUpDown)(frm, "CodesToBuy").Value = 2
            Assert.True(Find(Of Button)(frm, "OrderPlacement").Enabled)
            PlaceOrder(frm)
        End Using
        ' 2 x 50 and 24% VAT.
        Assert.Equal(62.0, Credit(), 2)
        Dim codes = f.Sales.GetDataTable("SELECT osc.* FROM `tblOrdersSubscriptionCodes` osc INNER JOIN `tblOrders` o ON o.`ID` = osc.`cboOrdersID` WHERE o.`cboClientID` = " & Client & " ORDER BY osc.`ID` DESC LIMIT 2")
        Dim athina = f.Server(mySQLServer.mySQLServers.garnero_athina)
        Dim code = athina.GetDataTable("SELECT * FROM `tblProductCodesGlobal` WHERE `ID` = " & codes.Rows(0)("cboProductCodesGlobalID")).Rows(0)
        Assert.Equal(Client, CInt(code("cboKentroID")))
        Assert.Equal(100, CInt(code("cboAvailableProductsID")))
        Dim expires = CDate(code("ExpireDate"))
        Assert.Equal(CDate(f.Value("SELECT DATE_ADD(CURDATE(), INTERVAL 365 DAY)")), expires.Date)
        Assert.Equal(100, CInt(athina.GetDataTable("SELECT `cboAvailableSubscriptionsID` FROM `tblProductCodesSubscriptions` WHERE `cboProductCodesGlobalID` = " & code("ID")).Rows(0)(0)))
        Assert.NotEqual(codes.Rows(0)("cboProductCodesGlobalID"), codes.Rows(1)("cboProductCodesGlobalID"))

        ' The renewal's load ends with its subscriptions list locked to the code's own subscription.
        Using frm = Shown(New SubscriptionCodesOrderForm(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, Client, SubscriptionCodesOrderForm.SubscriptionCodesOrderType.RenewCodes, {CInt(code("ID"))}), "RenewAllWithSubscriptionSelectedRadioButton")
            Find(Of RadioButton)(frm, "RenewAllWithSubscriptionSelectedRadioButton").Checked = True
            Assert.True(Find(Of Button)(frm, "OrderPlacement").Enabled)
            PlaceOrder(frm)
        End Using
        Assert.Equal(0.0, Credit(), 2)
        Assert.Equal(expires.AddDays(365).Date, CDate(athina.GetDataTable("SELECT `ExpireDate` FROM `tblProductCodesGlobal` WHERE `ID` = " & code("ID")).Rows(0)(0)).Date)
        Dim renewal = f.Sales.GetDataTable("SELECT * FROM `tblOrdersSubscriptionCodes` WHERE `cboProductCodesGlobalID` = " & code("ID") & " ORDER BY `ID` DESC LIMIT 1").Rows(0)
        Assert.Equal(SubscriptionCodesOrderForm.SubscriptionCodesOrderType.RenewCodes, CType(renewal("OrderType"), SubscriptionCodesOrderForm.SubscriptionCodesOrderType))
        Assert.Equal(expires, CDate(renewal("ExpireDateBeforeOrder")))
    End Sub
    ' The dashboard's renewal of centre 100's expiring code 1400 (MenuForm's renew button), its data
    ' loaded before it shows: it opens priced as the code was bought (50 EUR and 24% VAT), with no
    ' option changed, and the order is placed to await its payment.
    <Fact>
    Public Sub ARenewalWhoseDataArriveBeforeItShowsOpensPricedAndIsOrdered()
        SetCredit(0)
        Dim Renewal As New SubscriptionCodesOrderForm(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, Client, SubscriptionCodesOrderForm.SubscriptionCodesOrderType.RenewCodes, {1400})
        WaitForLoaders(Renewal)
        Using frm = Shown(Renewal, "OrderPlacement")
            Assert.Equal("Κόστος (με ΦΠΑ) : 62€", Find(Of Label)(frm, "PriceLabel").Text)
            PlaceOrder(frm)
        End Using
        Dim Placed = LastOrder(OrdersTools.OrdersTypes.SubscriptionCode)
        f.Sales.ExecuteSqlCommand("DELETE FROM `tblOrdersSubscriptionCodes` WHERE `cboOrdersID` = " & Placed("ID"))
        f.Sales.ExecuteSqlCommand("DELETE FROM `tblOrders` WHERE `ID` = " & Placed("ID"))
        Assert.Equal(OrdersTools.OrderStatuses.HolePaymentPending, CType(Placed("OrderStatus"), OrdersTools.OrderStatuses))
    End Sub
    ' The school-students service (J5) and the custom-GUI service (J6) bought with credit: each is
    ' switched on for the centre for a year.
    <Fact>
    Public Sub TheSchoolStudentsAndCustomGUIServicesBoughtWithCreditAreSwitchedOn()
        SetCredit(223.2)
        Dim athina = f.Server(mySQLServer.mySQLServers.garnero_athina)
        athina.ExecuteSqlCommand("DELETE FROM `tblGPApp_CenterParams_General` WHERE `cboKodikosKentrouID` = " & Client)
        Dim YearOn = CDate(f.Value("SELECT DATE_ADD(CURDATE(), INTERVAL 365 DAY)"))
        Using frm = Shown(New SchoolStudentsServiceOrderForm(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, Client), "OrderPlacement")
            PlaceOrder(frm)
        End Using
        Dim centre = athina.GetDataTable("SELECT * FROM `tblGPApp_CenterParams_General` WHERE `cboKodikosKentrouID` = " & Client).Rows(0)
        Assert.True(CBool(centre("SchoolUsersEnabled")))
        Assert.Equal(YearOn, CDate(centre("SchoolUsersEnabledUntilDT")).Date)

        ' The service's invoice setting overrides a centre that takes no invoice: the price has VAT.
        f.Sales.ExecuteSqlCommand("UPDATE `tblClientsPaymentsOptions` SET `NoInvoiceClient` = 1 WHERE `cboClientID` = " & Client)
        f.Sales.ExecuteSqlCommand("UPDATE `tblCustomGUIServices` SET `InvoiceOverride` = 1")
        Try
            Using frm = Shown(New CustomGUIServiceOrderForm(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, Client), "OrderPlacement")
                PlaceOrder(frm)
            End Using
        Finally
            f.Sales.ExecuteSqlCommand("UPDATE `tblClientsPaymentsOptions` SET `NoInvoiceClient` = 0 WHERE `cboClientID` = " & Client)
            f.Sales.ExecuteSqlCommand("UPDATE `tblCustomGUIServices` SET `InvoiceOverride` = 0")
        End Try
        Assert.True(CBool(LastOrder(OrdersTools.OrdersTypes.CustomGUIService)("InvoiceNeeded")))
        centre = athina.GetDataTable("SELECT * FROM `tblGPApp_CenterParams_General` WHERE `cboKodikosKentrouID` = " & Client).Rows(0)
        Assert.True(CBool(centre("customGUIEnabled")))
        Assert.Equal(YearOn, CDate(centre("customGUIEnabledUntilDT")).Date)
        Assert.Equal(1, CInt(athina.GetDataTable("SELECT COUNT(*) FROM `tblGPApp_CenterParams_CustomGUI` WHERE `cboKodikosKentrouID` = " & Client).Rows(0)(0)))
        Assert.Equal(0.0, Credit(), 2)
        Assert.Equal(OrdersTools.OrderStatuses.HolePaymentDoneAndConfirmed, CType(LastOrder(OrdersTools.OrdersTypes.CustomGUIService)("OrderStatus"), OrdersTools.OrderStatuses))
    End Sub
    ' The sales department's monitor lists the centre's unpaid orders, and centre 200's order 900 of no
    ' cost: it cancels a new student's order (J12: the account made when it was placed is deleted),
    ' discounts a credit order by 10% and then by 20 EUR in all (J13), and exports the listed orders to
    ' Excel, each with its centre's client and a flex student's order with its package, which its
    ' view shows too (J14).
    <Fact>
    Public Sub TheSalesDepartmentCancelsDiscountsAndExportsUnpaidOrders()
        SetCredit(0, StrategyOnPlacement:=4)
        Using frm = Shown(New StudentsOrderForm(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, Client, StudentsOrderForm.StudentOrderType.NewStudent, Nothing, True, "mylesson_ldb"), "StudentProducts")
            Find(Of ListBox)(frm, "StudentProducts").SelectedValue = 1
            Find(Of TextBox)(frm, "StudentName").Text = "Γιώργος"
            Find(Of TextBox)(frm, "StudentSurname").Text = "Νικολάου"
            PlaceOrder(frm)
        End Using
        Dim studentOrder = LastOrder(OrdersTools.OrdersTypes.SingleStudentNonPrepaid)
        Assert.Equal(OrdersTools.OrderStatuses.HolePaymentPending, CType(studentOrder("OrderStatus"), OrdersTools.OrderStatuses))
        Assert.Equal(20.0, studentOrder("NetSum"))
        Dim realID = CInt(f.Value("SELECT `cboUserRealID` FROM `tblOrdersStudents` WHERE `cboOrdersID` = " & studentOrder("ID")))
        Dim athina = f.Server(mySQLServer.mySQLServers.garnero_athina)
        Assert.Equal("Γιώργος", athina.GetDataTable("SELECT `Name` FROM `tblUsers` WHERE `RealID` = " & realID).Rows(0)(0))
        SetCredit(0)
        Using frm = Shown(New CreditOrderForm(Client, f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords), "OrderPlacement")
            Find(Of NumericUpDown)(frm, "CreditSum").Value = 100
            PlaceOrder(frm)
        End Using
        Dim creditOrder = LastOrder(OrdersTools.OrdersTypes.Credit)

        Using frm As New OrdersPaymentsMonitorForm(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, f.App)
            frm.Show()
            Dim types = Find(Of CheckedListBox)(frm, "OrdersTypesToInclude")
            PumpUntil(Function() types.Items.Count > 0 AndAlso types.CheckedItems.Count = types.Items.Count)
            Find(Of CheckBox)(frm, "CentersFilterOn").Checked = True
            Find(Of TextBox)(frm, "CentersToInclude").Text = Client & ",200"
            Find(Of CheckBox)(frm, "ShowNoCostOrder").Checked = True
            Find(Of CheckBox)(frm, "ShowHolePaymentDoneAndConfirmed").Checked = True
            Click(frm, "ShowOrders")
            Dim orders = Find(Of ListBox)(frm, "OrdersList")
            Dim Pick = Sub(ID As Object)
                           orders.ClearSelected()
                           For i = 0 To orders.Items.Count - 1
                               If CInt(CType(orders.Items(i), DataRowView)("ID")) = CInt(ID) Then orders.SetSelected(i, True)
                           Next
                       End Sub
            Pick(studentOrder("ID"))
            WhenShown(Function(d) d.Text = "Αιτιολογία", Sub(d) d.AcceptButton.PerformClick())
            Dim Seen As New List(Of String)
            AnswerMsgBox(Seen, "OK")
            Click(frm, "CancelOrders")
            Assert.Equal({"Οι παραγγελίες που επιλέξατε ακυρώθηκαν με επιτυχία."}, Seen)
            Assert.True(CBool(f.Value("SELECT `OrderCancelled` FROM `tblOrders` WHERE `ID` = " & studentOrder("ID"))))
            Assert.Equal("Ακυρώθηκε μετά από αίτημα του πελάτη", f.Value("SELECT `OrderNotes` FROM `tblOrders` WHERE `ID` = " & studentOrder("ID")))
            Assert.Equal(0, athina.GetDataTable("SELECT COUNT(*) FROM `tblUsers` WHERE `RealID` = " & realID).Rows(0)(0))
            Assert.Equal(0, athina.GetDataTable("SELECT COUNT(*) FROM `tblEnotitesUsers` WHERE `cboUserRealID` = " & realID).Rows(0)(0))

            Pick(creditOrder("ID"))
            Find(Of RadioButton)(frm, "DiscountPercentage").Checked = True
            Find(Of NumericUpDown)(frm, "DiscountNum").Value = 10
            AnswerMsgBox(Nothing, "OK")
            Click(frm, "ApplyDiscountButton")
            Assert.Equal(90.0, f.Value("SELECT `NetSum` FROM `tblOrders` WHERE `ID` = " & creditOrder("ID")))
            Pick(creditOrder("ID"))
            Find(Of RadioButton)(frm, "DiscountHole").Checked = True
            Find(Of NumericUpDown)(frm, "DiscountNum").Value = 20
            AnswerMsgBox(Nothing, "OK")
            Click(frm, "ApplyDiscountButton")
            Assert.Equal(70.0, CDbl(f.Value("SELECT `NetSum` FROM `tblOrders` WHERE `ID` = " & creditOrder("ID"))), 2)

            Click(frm, "OrdersToExcel")
            Dim sheet = ShownSheet()
            Dim row = Enumerable.Range(1, orders.Items.Count).Single(Function(r) CInt(sheet(r, 13)) = CInt(creditOrder("ID")))
            Assert.Equal(70D, CDec(sheet(row, 3)))
            Assert.Equal("100 - Frontistirio Dokimis", sheet(row, 10))
            Assert.Equal("Πιστωτικό υπόλοιπο", sheet(row, 11))
            Dim noCost = Enumerable.Range(1, orders.Items.Count).Single(Function(r) CInt(sheet(r, 13)) = 900)
            Assert.Equal({"200", "Frontistirio Dokimis"}, {sheet(noCost, 8), sheet(noCost, 9)})
            Dim flex = Enumerable.Range(1, orders.Items.Count).Single(Function(r) CInt(sheet(r, 13)) = 1406)
            Assert.Equal("Flex Cert Ευπαθείς > Νικολάου Ελένη (flexb2) - Δημιουργία", sheet(flex, 10))
            Pick(1406)
            Assert.Equal("Flex Cert Ευπαθείς", Find(Of TextBox)(frm, "ExtraOrderData_PacketName").Text)
        End Using
    End Sub
    ' A new student's order without the student's name is refused with the form's message, and
    ' nothing is written.
    <Fact>
    Public Sub AStudentOrderWithoutTheStudentsNameIsRefused()
        SetCredit(0)
        Dim Orders = CInt(f.Value("SELECT COUNT(*) FROM `tblOrders`"))
        Using frm = Shown(New StudentsOrderForm(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, Client, StudentsOrderForm.StudentOrderType.NewStudent, Nothing, True, "mylesson_ldb"), "StudentProducts")
            Find(Of ListBox)(frm, "StudentProducts").SelectedValue = 1
            Find(Of TextBox)(frm, "StudentSurname").Text = "Νικολάου"
            Dim Seen As New List(Of String)
            AnswerMsgBox(Seen, "OK")
            Click(frm, "OrderPlacement")
            Assert.Equal({"Δεν έχετε δηλώσει το/τα ονόματα των μαθητών που θέλετε να δημιουργήσετε."}, Seen)
            Assert.False(frm.OrderPlacedOk)
        End Using
        Assert.Equal(Orders, CInt(f.Value("SELECT COUNT(*) FROM `tblOrders`")))
    End Sub
End Class
