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
        WaitForLoaders(Menu)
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
        Dim Sales = Db.Server(mySQLServer.mySQLServers.garnero_sales)
        Sales.ExecuteSqlCommand("INSERT INTO `tblOrders` (`cboClientID`, `OrderStatus`, `OrderPlacedDT`, `InvoiceNeeded`, `NetSum`, `FPA`, `cboOrderTypesID`) VALUES (100, 3, NOW(), 0, 10.5, 24, 1)")
        Dim Placed = CInt(Sales.GetDataTable("SELECT MAX(`ID`) FROM `tblOrders` WHERE `cboClientID` = 100").Rows(0)(0))
        Try
            Find(Of Button)(Menu, "RefreshNotPaidOrdersButton").PerformClick()
            PumpUntil(Function() IDs(NotPaid).Contains(Placed))
            Dim All = Math.Round(NotPaid.Items.Cast(Of DataRowView)().Sum(Function(r) CDbl(r("OrderTotalSum"))), 2)
            Dim Sums = Find(Of Label)(Menu, "NotPaidOrdersSumsLabel")
            Assert.Equal("0€ / " & All & "€", Sums.Text)
            Find(Of CheckBox)(Menu, "SelectAllNotPaidOrders").Checked = True
            Assert.Equal(NotPaid.Items.Count, NotPaid.CheckedItems.Count)
            Assert.Equal(All & "€ / " & All & "€", Sums.Text)
            Assert.True(Find(Of Button)(Menu, "PayOrdersButton").Enabled)
        Finally
            Sales.ExecuteSqlCommand("DELETE FROM `tblOrders` WHERE `ID` = " & Placed)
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

    ' Runs Click and returns the form of type T that it shows modally, closed as soon as it shows.
    Private Shared Function Opened(Of T As Form)(Click As Action) As T
        Dim Shown As T = Nothing
        WhenShown(Of T)(Sub(frm)
                            Shown = frm
                            ' The order forms load on their own threads and are enabled once loaded.
                            PumpUntil(Function() frm.Enabled)
                            WaitForLoaders(frm)
                            frm.Close()
                        End Sub)
        Click()
        Return Shown
    End Function

    ' The item of that name under Menu, at any depth (Mono's Find does not look into sub-menus).
    Private Shared Function MenuItem(Menu As ToolStripDropDownItem, Name As String) As ToolStripItem
        For Each i As ToolStripItem In Menu.DropDownItems
            If i.Name = Name Then Return i
            If TypeOf i Is ToolStripDropDownItem Then
                Dim Found = MenuItem(CType(i, ToolStripDropDownItem), Name)
                If Found IsNot Nothing Then Return Found
            End If
        Next
        Return Nothing
    End Function

    Private Shared Function Field(frm As Object, Name As String) As Object
        Return frm.GetType().GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)
    End Function

    <Fact>
    Public Sub ACheckedExpiringCodeIsRenewedInTheSubscriptionCodesOrderForm()
        Dim Menu = SignInCentre()
        Dim Codes = Find(Of CheckedListBox)(Menu, "SubscriptionCodesList")
        Dim Renew = Find(Of Button)(Menu, "RenewSubscriptionCodesButton")
        Check(Codes, 1400)
        Codes.SelectedIndex = 0
        Assert.True(Renew.Enabled)
        Dim frm = Opened(Of SubscriptionCodesOrderForm)(Sub() Renew.PerformClick())
        Assert.NotNull(frm)
        Assert.Equal(SubscriptionCodesOrderForm.SubscriptionCodesOrderType.RenewCodes, Field(frm, "FormOrderType"))
        Assert.Equal({1400}, CType(Field(frm, "CodesIDsToRenew"), Integer()))
    End Sub

    ' Open gap: after the load, MenuForm's StudentsExpiredListLoaded stays False (the tblUsers branch of
    ' PanelDSDataLoaded_DataTableLoaded does not reach its end), so the renew button stays disabled.
    <Fact>
    Public Sub ACheckedExpiredStudentIsRenewedInTheStudentsOrderForm()
        Dim Menu = SignInCentre()
        Dim Students = Find(Of CheckedListBox)(Menu, "StudentsList")
        Dim Renew = Find(Of Button)(Menu, "RenewStudentsButton")
        Check(Students, 1400, "RealID")
        Students.ClearSelected()
        Students.SelectedIndex = 0
        PumpUntil(Function() Renew.Enabled, 10)
        Dim frm = Opened(Of StudentsOrderForm)(Sub() Renew.PerformClick())
        Assert.NotNull(frm)
        Assert.Equal(StudentsOrderForm.StudentOrderType.RenewStudent, Field(frm, "FormOrderType"))
        Assert.Equal({1400}, CType(Field(frm, "StudentsRealIDsToRenew"), Integer()))
    End Sub

    ' Each item of the orders menu opens its order form; a credit order placed there shows in the
    ' unpaid list at once.
    <Fact>
    Public Sub TheOrdersMenuOpensEachOrderFormAndAPlacedOrderShowsAsUnpaid()
        Dim Menu = SignInCentre()
        Dim Orders = CType(Find(Of ToolStrip)(Menu, "GlobalMenu").Items("m_ClientOrders"), ToolStripDropDownItem)
        Dim Item = Function(Name As String) MenuItem(Orders, Name)
        Assert.NotNull(Opened(Of PrepaidStudentPacketOrderForm)(Sub() Item("OrderStudentPacket").PerformClick()))
        Dim NewStudent = Opened(Of StudentsOrderForm)(Sub() Item("OrderSingleStudentsNew").PerformClick())
        Assert.Equal(StudentsOrderForm.StudentOrderType.NewStudent, Field(NewStudent, "FormOrderType"))
        Dim NewCodes = Opened(Of SubscriptionCodesOrderForm)(Sub() Item("OrderSubscriptionCodeNew").PerformClick())
        Assert.Equal(SubscriptionCodesOrderForm.SubscriptionCodesOrderType.NewCodes, Field(NewCodes, "FormOrderType"))
        Assert.NotNull(Opened(Of SchoolStudentsServiceOrderForm)(Sub() Item("SchoolStudentsService").PerformClick()))
        Assert.NotNull(Opened(Of CustomGUIServiceOrderForm)(Sub() Item("customGUIService").PerformClick()))

        Dim Before = IDs(Find(Of ListBox)(Menu, "NotPaidOrdersList"))
        WhenShown(Of CreditOrderForm)(Sub(frm)
                                          Dim Place = Find(Of Button)(frm, "OrderPlacement")
                                          PumpUntil(Function() Place.Enabled)
                                          Find(Of NumericUpDown)(frm, "CreditSum").Value = 40
                                          AnswerMsgBox(Nothing, "OK")
                                          Place.PerformClick()
                                      End Sub)
        Item("OrderCredit").PerformClick()
        Dim NotPaid = Find(Of ListBox)(Menu, "NotPaidOrdersList")
        PumpUntil(Function() IDs(NotPaid).Except(Before).Any())
        Dim NewOrder = IDs(NotPaid).Except(Before).Single()
        Assert.Equal(40.0, CDbl(Db.Server(mySQLServer.mySQLServers.garnero_sales).GetDataTable("SELECT `CreditToAdd` FROM `tblOrdersClientCredit` WHERE `cboOrdersID` = " & NewOrder).Rows(0)(0)))
    End Sub

    ' The address that Click opens in the stand-in browser (stubs/Browser), which .ci/desktop puts on
    ' PATH and which records it in $GNX_BROWSER_LOG.
    Private Shared Function BrowserOpened(Click As Action) As String
        Dim Log = Environment.GetEnvironmentVariable("GNX_BROWSER_LOG")
        Dim Lines = Function() If(File.Exists(Log), File.ReadAllLines(Log), Array.Empty(Of String)())
        Dim Before = Lines().Length
        Click()
        PumpUntil(Function() Lines().Length > Before)
        Return Lines()(Before)
    End Function

    ' The bank link on the label's text, the help search and the help items open their pages, built
    ' from the application's parameters, in the browser; the program goes on.
    <Fact>
    Public Sub TheBankLinkTheHelpSearchAndTheHelpItemsOpenTheirPages()
        Dim Menu = SignInCentre()
        Dim Bank = Find(Of LinkLabel)(Menu, "BanksURL")
        Dim Press = Sub(Name As String, Args As MouseEventArgs) GetType(Control).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Bank, {Args})
        Dim OnText As New MouseEventArgs(MouseButtons.Left, 1, Bank.Width \ 2, Bank.Height \ 2 - 4, 0)
        Assert.Equal("http://127.0.0.1/banks?ccode=k100", BrowserOpened(Sub()
                                                                           Press("OnMouseDown", OnText)
                                                                           Press("OnMouseUp", OnText)
                                                                       End Sub))
        Dim Orders = CType(Find(Of ToolStrip)(Menu, "GlobalMenu").Items("m_ClientOrders"), ToolStripDropDownItem)
        WhenShown(Function(f) f.Text = "Αναζήτηση βοήθειας", Sub(f)
                                                                f.Controls.OfType(Of TextBox)().Single().Text = "κωδικοί"
                                                                f.AcceptButton.PerformClick()
                                                            End Sub)
        Assert.Equal("http://127.0.0.1/search?q=%CE%BA%CF%89%CE%B4%CE%B9%CE%BA%CE%BF%CE%AF+site%3Avendor-site.example", BrowserOpened(Sub() MenuItem(Orders, "HelpSearchToolStripMenuItem").PerformClick()))
        Assert.Equal("http://127.0.0.1/help", BrowserOpened(Sub() MenuItem(Orders, "ΑγοράΣυνδρομητικούΚωδικούToolStripMenuItem").PerformClick()))
        Assert.Equal("http://127.0.0.1/pricelist", BrowserOpened(Sub() MenuItem(Orders, "PriceListToolStripMenuItem").PerformClick()))
        Assert.True(Menu.Visible)
    End Sub

    ' The beacon of a signed-in centre administrator records the centre, the user and the time, and
    ' loads the news feed beside the dashboard's panels; a news item clicked opens its page and is
    ' counted for the user.
    <Fact>
    Public Sub TheBeaconRecordsTheCentreAndTheNewsFeedCountsAClick()
        Dim Athina = Db.Server(mySQLServer.mySQLServers.garnero_athina)
        Athina.ExecuteSqlCommand("DELETE FROM `tblGM_Beacon` WHERE `GMUserID` = 1400")
        Dim Menu = SignInCentre()
        Dim Beacon As DataTable = Nothing
        PumpUntil(Function()
                      Beacon = Athina.GetDataTable("SELECT * FROM `tblGM_Beacon` WHERE `GMUserID` = 1400 AND `cboCenterCode` = 100 AND `LastUpdateDT` > NOW() - INTERVAL 5 MINUTE")
                      Return Beacon.Rows.Count > 0
                  End Function)
        Dim Apps = Db.Server(mySQLServer.mySQLServers.garnero_applications)
        Dim Opened = Function() Apps.GetDataTable("SELECT IFNULL(SUM(`TimesOpened`), 0) FROM `tblGMUser_NewsProperties` WHERE `cboUsersID` = 1400 AND `cboGMAppNewsID` = 1").Rows(0)(0)
        PumpUntil(Function() Menu.Controls.ContainsKey("gmNewsFeedCreated"))
        Dim Before = CInt(Opened())
        Assert.False(Menu.Controls("gmNewsFeedCreated").Bounds.IntersectsWith(Find(Of Control)(Menu, "SubscriptionCodesPanel").Bounds))
        Dim Title = Find(Of Label)(Find(Of Control)(Menu.Controls("gmNewsFeedCreated"), "NewsItem0"), "TitleLabel")
        Assert.Equal("Καλώς ήρθατε", Title.Text)
        Assert.Equal("http://127.0.0.1/news", BrowserOpened(Sub() GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Title, {EventArgs.Empty})))
        Assert.Equal(Before + 1, CInt(Opened()))
    End Sub

    ' At the program's exit Mono aborts the beacon's worker thread: the beacon ends there at once, with no box.
    <Fact>
    Public Sub TheBeaconEndsWithNoBoxWhenItsThreadIsAborted()
        Dim Menu = SignInCentre()
        Dim DoWork = GetType(GlobalManager.MenuForm).GetMethod("BeaconWorker_DoWork", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim Beacon As New Threading.Thread(Sub() DoWork.Invoke(Menu, {Menu, New ComponentModel.DoWorkEventArgs(Nothing)}))
        Beacon.Start()
        Dim Started = Stopwatch.StartNew()
        PumpUntil(Function() Started.Elapsed.TotalSeconds > 3)
        Beacon.Abort()
        Assert.True(Beacon.Join(5000))
        Assert.Empty(Application.OpenForms.OfType(Of frmTools.MyMsgBox)())
    End Sub

    <Fact>
    Public Sub NewsManagementOpensTheTableEditorOnTheNews()
        Dim Menu = SignIn("gmadmin", "gmadmin")
        Dim Titles As String() = Nothing
        WhenShown(Of dbOnlineControls.dbEnDataGridForm)(
            Sub(frm)
                Dim Grid = Find(Of DataGridView)(frm, "myDataGridView")
                PumpUntil(Function() Grid.Rows.Count > 0)
                Titles = Grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Title").Value)).ToArray()
                frm.Close()
            End Sub)
        Find(Of ToolStrip)(Menu, "GlobalMenu").Items("m_NewsManagement").PerformClick()
        Assert.Contains("Καλώς ήρθατε", Titles)
    End Sub
End Class
