' Lets a client choose a payment method for a set of orders and records that payment. The
' constructor starts an asynchronous load of six tables into AllData. Load waits for three of
' them, explains what happens next and builds one radio button per allowed method. The
' CheckedChanged handler stores the chosen method and, for bank deposits, fills the account list
' and the amount. DeclarePayment_Click then executes the orders, updates their status, debits
' credit, inserts the payment and its links, commits and emails the sales address, all in one
' transaction that is rolled back on any path that does not commit.
Imports frmTools
Imports sTools
Imports cTools
Imports GMAppObjs
Imports emTools
Public Class PayDetailsForm
    Inherits BaseResizerForm
    ''' <summary>
    ''' Becomes True only after the transaction commits. The caller can read it after the form
    ''' closes to learn whether a payment was recorded.
    ''' </summary>
    Public PaymentDeclared As Boolean
    ''' <summary>
    ''' Filled by DSDataLoader under the names in SQLServerTableNames. Most reads first call
    ''' WaitForDataTableToLoad, because the load runs on another thread.
    ''' </summary>
    Private AllData As DataSet
    ''' <summary>
    ''' Raw order IDs as passed in. Only entries that parse as Long reach the SQL text.
    ''' </summary>
    Private OrderIDs() As String
    Private cboClientID As Integer
    ''' <summary>
    ''' Set by PayMethodChanged. DeclarePayment_Click uses it to choose its branches and to find the
    ''' radio button named "pm_" &amp; ID.
    ''' </summary>
    Private PayMethodIDSelected As OrdersTools.PayMethods
    ''' <summary>
    ''' Created only when a client ID is given. FormClosing, Load and the click handler all call it.
    ''' </summary>
    Private WithEvents DSDataLoader As mySQLDataLoader
    Public mySQLServerHost, mySQLUsers, mySQLUsersPasswords As String
    ''' <summary>
    ''' Connection used by DeclarePayment_Click to run the whole declaration as one transaction.
    ''' </summary>
    Private myServ As mySQLServer
    ''' <summary>
    ''' Stores the connection settings and, for a non-negative client ID, queues the six queries. It
    ''' returns without waiting for them.
    ''' </summary>
    Public Sub New(OrderIDs() As String, cboClientID As Integer, mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String)
        MyBase.New(50, False, False)
        InitializeComponent()
        AllData = New DataSet
        Me.OrderIDs = OrderIDs
        Me.cboClientID = cboClientID
        Me.PaymentDeclared = False
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        myServ = New mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.Sales, False)
        ' A negative client ID skips the queries, so AllData stays empty and DSDataLoader is never
        ' created.
        If cboClientID >= 0 Then
            AllData = New DataSet
            ' Non-numeric IDs are dropped. For example {"12","x","7"} becomes "12,7", which the
            ' queries below place inside IN (...).
            Dim strOrdersIDs As String = String.Join(",", OrderIDs.Where(Function(OrderID) Long.TryParse(OrderID, Nothing)))
            ' The third query totals the orders. Orders without an invoice add NetSum; orders with
            ' one add NetSum plus FPA percent, rounded to 2 places. Example: NetSum 100 with FPA
            ' 24 gives 124.00, plus a non-invoice order of 50 gives OrdersSum 174. IFNULL turns an
            ' empty group into 0.
            Dim SQLServerLoadCommands() As String = {
                "SELECT * FROM `garnero_sales`.`tblPayMethods` WHERE `IsAvailable` = 1",
                "SELECT pm.* FROM `garnero_sales`.`tblPayMethodsClients` as pmc INNER JOIN `garnero_sales`.`tblPayMethods` as pm ON pmc.`cboPayMethodsID` = pm.`ID` WHERE `cboClientsID` = " & cboClientID,
                "SELECT (IFNULL((SELECT SUM(`NetSum`) as `SumNoInVoice` FROM `garnero_sales`.`tblOrders` WHERE `InvoiceNeeded` = 0 AND `ID` IN (" & strOrdersIDs & ")),0) + IFNULL((SELECT SUM(`NetSum`+ROUND(((`NetSum`*FPA)/100),2)) as `SumWithInvoice` FROM `garnero_sales`.`tblOrders` WHERE `InvoiceNeeded` = 1 AND `ID` IN (" & strOrdersIDs & ")),0)) as `OrdersSum`",
                "SELECT CONCAT(`AccountName`, '  ', `IBAN`) as `AccountDisplay`, `ID` FROM `garnero_sales`.`tblAccounts` WHERE `IsBankAccount` = 1 AND `IsVisibleToClient` = 1",
                "SELECT * FROM `garnero_sales`.`tblClientsPaymentsOptions` WHERE cboClientID = " & cboClientID,
                "SELECT ord.`ID` as `OrderID`, ord.*, ordt.* FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE ord.`ID` IN (" & strOrdersIDs & ")"
            }
            ' Each name labels the result of the command at the same index, so both arrays must
            ' keep the same order and length.
            Dim SQLServerTableNames() As String = {"tblPayMethods", "tblPayMethodsClients", "tblOrders_Sum", "tblAccounts", "tblClientsPaymentsOptions", "tblOrderAndType"}
            DSDataLoader = New mySQLDataLoader("00105105400100104<5<:04Z4<51049", AllData, SQLServerLoadCommands, SQLServerTableNames, mySQLServer.mySQLServers.Sales, Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "", False, -1, 30)
            DSDataLoader.StartDataLoadASync()
        End If
        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Brushes.PaleGoldenrod))
        myResizer.LoadControls()
    End Sub
    Private Sub PayDetailsForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Stops the background load so it no longer writes into AllData once the form is gone.
        DSDataLoader.StopDataLoadThread()
    End Sub
    Private Sub PayDetailsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cursor = Cursors.WaitCursor
        Dim bAllDataLoaded As Boolean = True
        ' AndAlso stops waiting once one table fails to arrive within its limit. Only these three
        ' tables are needed to build the buttons; the others are waited for or read later.
        bAllDataLoaded = bAllDataLoaded AndAlso DSDataLoader.WaitForDataTableToLoad("tblPayMethods", 30)
        bAllDataLoaded = bAllDataLoaded AndAlso DSDataLoader.WaitForDataTableToLoad("tblPayMethodsClients", 30)
        bAllDataLoaded = bAllDataLoaded AndAlso DSDataLoader.WaitForDataTableToLoad("tblOrderAndType", 30)
        If bAllDataLoaded Then
            Dim WhichAllowedPayMethodsTable As String = ""
            ' A client's own list of methods takes precedence. If it is empty, every available
            ' method is offered, and if both are empty no buttons are built.
            If AllData.Tables("tblPayMethodsClients").Rows.Count > 0 Then
                WhichAllowedPayMethodsTable = "tblPayMethodsClients"
            ElseIf AllData.Tables("tblPayMethods").Rows.Count > 0 Then
                WhichAllowedPayMethodsTable = "tblPayMethods"
            End If
            If WhichAllowedPayMethodsTable <> "" Then
                Dim PayMethodTLeft As Integer = 0
                Dim PayMethodButtonH As Integer = 25
                Dim PayMethodButtonV As Integer = 2
                Dim PayMethodCount As Integer = AllData.Tables(WhichAllowedPayMethodsTable).Rows.Count
                ' Sizes the panel to 27 pixels per method plus 5. Example: 3 methods give a height
                ' of 3 * (25 + 2) + 5 = 86.
                myResizer.ChangeControlSize(PayMethodsPanel.Name, PayMethodsPanel.Width, PayMethodCount * (PayMethodButtonH + PayMethodButtonV) + 5)
                ' Shares the panel height, minus the 2-pixel gaps, among the buttons. With a
                ' height of 86 and 3 methods, (86 - 6) / 3 = 26.67, which rounds to 27 when stored
                ' in an Integer.
                Dim PayMethodButtonHeight As Integer = (PayMethodsPanel.Height - (PayMethodCount * PayMethodButtonV)) / PayMethodCount
                Dim newRB As RadioButton
                Dim bCanBeFreelyPaidWithCredit As Boolean = False
                ' Credit-only payment needs four things: ClientCredit among the allowed methods,
                ' no order type with CanBePaidWithCredit = 0, a payment options row, and CreditSum
                ' at least OrdersSum. Example: a credit of 200 against 174 qualifies; 150 does
                ' not.
                If AllData.Tables(WhichAllowedPayMethodsTable).Select("ID = " & OrdersTools.PayMethods.ClientCredit).Count = 1 Then
                    If AllData.Tables("tblOrderAndType").Select("CanBePaidWithCredit = 0").Count = 0 AndAlso AllData.Tables("tblClientsPaymentsOptions").Rows.Count > 0 Then
                        Dim fClientCredit As Single = gDBTools.GetFieldValueIfNotDBNull(AllData.Tables("tblClientsPaymentsOptions").Rows(0), "CreditSum", False)
                        Dim fOrderSum As Single = AllData.Tables("tblOrders_Sum").Rows(0).Item("OrdersSum")
                        If fClientCredit >= fOrderSum Then
                            bCanBeFreelyPaidWithCredit = True
                        End If
                    End If
                End If
                ' The label tells the client that the credit covers these orders, that it will be
                ' used for payment, and that the products become active at once.
                If bCanBeFreelyPaidWithCredit Then
                    WhatNextLabel.Text = "Το πιστωτικό σας υπόλοιπο επαρκεί για την πληρωμή αυτών των παραγγελιών και θα γίνει η πληρωμή τους με την χρήση του." & vbNewLine &
                        "Με την καταχώρηση της πληρωμής όλα τα προϊόντα των παραγγελιών που επιλέξατε θα δημιουργηθούν και θα είναι άμεσα ενεργά."
                ElseIf AllData.Tables("tblClientsPaymentsOptions").Rows.Count > 0 Then
                    ' CreditStrategyOnOrderPayment picks the explanation. With 0, products are
                    ' made only after sales confirms the payment. With 1 they are created
                    ' inactive, with 2 they are active for CreditDaysBefore days, and with 3 they
                    ' are active right away. Any other value, or no options row, leaves the label
                    ' unchanged.
                    Dim OrdersConfirmStart As Integer = gDBTools.GetFieldValueIfNotDBNull(AllData.Tables("tblClientsPaymentsOptions").Rows(0), "CreditStrategyOnOrderPayment", False)
                    Dim CreditDaysBefore As Integer = gDBTools.GetFieldValueIfNotDBNull(AllData.Tables("tblClientsPaymentsOptions").Rows(0), "CreditDaysOnOrderPayment", False)
                    If OrdersConfirmStart = 0 Then
                        WhatNextLabel.Text = "Μετά την καταχώρηση της πληρωμής σας θα γίνει έλεγχος από το τμήμα πωλήσεων." & vbNewLine &
                            "Όταν επιβεβαιωθεί η πληρωμή θα γίνει άμεσα η δημιουργία και ενεργοποίηση του/των παραγγελιών που δηλώσατε ότι πληρώσατε."
                    ElseIf OrdersConfirmStart = 1 Then
                        WhatNextLabel.Text = "Μετά την καταχώρηση της πληρωμής σας για μερικές παραγγελίες θα δημιουργηθούν άμεσα το/τα προϊόντα χωρίς όμως να είναι ενεργά. " & vbNewLine &
                            "Η δημιουργία και πλήρης ενεργοποίηση όλων των προϊόντων των παραγγελιών που επιλέξατε θα γίνει όταν επιβεβαιωθεί η πληρωμή σας από το τμήμα πωλήσεων."
                    ElseIf OrdersConfirmStart = 2 Then
                        WhatNextLabel.Text = "Μετά την καταχώρηση της πληρωμής σας για μερικές παραγγελίες θα δημιουργηθούν άμεσα το/τα προϊόντα και θα είναι προσωρινά ενεργά για " & CreditDaysBefore & " μέρες. " & vbNewLine &
                            "Η δημιουργία και πλήρης ενεργοποίηση όλων των προϊόντων των παραγγελιών που επιλέξατε θα γίνει όταν επιβεβαιωθεί η πληρωμή σας από το τμήμα πωλήσεων."
                    ElseIf OrdersConfirmStart = 3 Then
                        WhatNextLabel.Text = "Μετά την καταχώρηση της πληρωμής σας για μερικές παραγγελίες θα δημιουργηθούν άμεσα το/τα προϊόντα και θα είναι ενεργά. " & vbNewLine &
                            "Η δημιουργία και πλήρης ενεργοποίηση όλων των προϊόντων των παραγγελιών που επιλέξατε θα γίνει όταν επιβεβαιωθεί η πληρωμή σας από το τμήμα πωλήσεων."
                    End If
                End If
                ' The two conditions exclude each other. When credit covers the total, only the
                ' ClientCredit button is made; otherwise every method except ClientCredit is
                ' offered.
                For j As Integer = 0 To PayMethodCount - 1
                    If (bCanBeFreelyPaidWithCredit And AllData.Tables(WhichAllowedPayMethodsTable).Rows(j).Item("ID") = OrdersTools.PayMethods.ClientCredit) OrElse
                            (Not bCanBeFreelyPaidWithCredit And Not AllData.Tables(WhichAllowedPayMethodsTable).Rows(j).Item("ID") = OrdersTools.PayMethods.ClientCredit) Then
                        ' The "pm_" & ID name is the key DeclarePayment_Click uses to get this
                        ' method's row back from PayMethodsPanel.Controls.
                        newRB = myResizer.CreateRadioButton("pm_" & AllData.Tables(WhichAllowedPayMethodsTable).Rows(j).Item("ID"),
                                AllData.Tables(WhichAllowedPayMethodsTable).Rows(j).Item("PayMethodName"),
                                PayMethodTLeft, 2, PayMethodsPanel.Width - 5, PayMethodButtonHeight,
                                Color.Transparent, Color.Black, "Calibri", 12, FontStyle.Regular, PayMethodsPanel)
                        ' The row is kept on the button. PayMethodChanged reads its ID, and
                        ' DeclarePayment_Click reads IsDirectPayment and MoreDataTable.
                        newRB.Tag = AllData.Tables(WhichAllowedPayMethodsTable).Rows(j)
                        ' The handler is attached before Checked is set below. Pre-checking the
                        ' credit button therefore also sets PayMethodIDSelected and enables
                        ' DeclarePayment without a click.
                        AddHandler newRB.CheckedChanged, AddressOf PayMethodChanged
                        If bCanBeFreelyPaidWithCredit And AllData.Tables(WhichAllowedPayMethodsTable).Rows(j).Item("ID") = OrdersTools.PayMethods.ClientCredit Then
                            newRB.Checked = True
                        End If
                        ' Advances by one button height plus the 2-pixel gap, which spaces the
                        ' next button after this one.
                        PayMethodTLeft += PayMethodButtonHeight + PayMethodButtonV
                    End If
                Next
            End If
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub PayMethodChanged(sender As Object, e As EventArgs)
        ' Reads the method ID from the DataRow stored in the sender's Tag by Load.
        PayMethodIDSelected = CType(sender.tag, DataRow).Item("ID")
        ' Enabled at once for every method. Bank deposits disable it again below until an account
        ' is chosen.
        DeclarePayment.Enabled = True
        If PayMethodIDSelected = OrdersTools.PayMethods.BankAccount Then 'Κατάθεση Σε Τραπεζικό λογαριασμό
            PaymentBankPanel.Visible = True
            ' Tells the client to write only the client code as the deposit reason.
            PaymentInstructionsLabel.Text = "Ως αιτιολογία της κατάθεσής σας γράψτε τον κωδικό του κέντρου σας που είναι ο αριθμός " & cboClientID & ". Μην γράψετε τίποτα άλλο."
            ' Runs on the UI thread, so the form can block for up to the wait limit if the
            ' accounts have not arrived.
            If DSDataLoader.WaitForDataTableToLoad("tblAccounts", 30) Then
                BanksList.DataSource = AllData.Tables("tblAccounts")
                BanksList.DisplayMember = "AccountDisplay"
                BanksList.ValueMember = "ID"
                ' Clears the selection that binding the DataSource may make. DeclarePayment is
                ' then disabled afterwards so that only BanksList_SelectedValueChanged, triggered
                ' by the user's choice, enables it.
                BanksList.SelectedIndex = -1
                DeclarePayment.Enabled = False
            End If
            If DSDataLoader.WaitForDataTableToLoad("tblOrders_Sum", 30) Then
                ' Prefills the amount with the computed OrdersSum and the date with the local
                ' current time; both can then be edited.
                Sum.Value = AllData.Tables("tblOrders_Sum").Rows(0).Item("OrdersSum")
                DeclaredDT.Value = Now()
            End If
        End If

    End Sub

    Private Sub DeclarePayment_Click(sender As Object, e As EventArgs) Handles DeclarePayment.Click
        Cursor = Cursors.WaitCursor
        ' The order rows drive every step below, so nothing starts if they never load.
        If DSDataLoader.WaitForDataTableToLoad("tblOrderAndType", 30) Then
            Dim myConnection As MySql.Data.MySqlClient.MySqlConnection = Nothing
            Dim myTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing
            Dim Str As String = ""
            Dim onlDT As New sTools.onlineDateTime
            Dim dtClientCredits As DataTable
            Dim OrdersTypeCreditStrategiesMissing As Boolean, OrdersClientCanPayWithCredit As Boolean = False
            ' The connection and transaction are passed to every later command so that all the
            ' writes commit or roll back together. If the transaction cannot start, the handler
            ' does nothing more.
            If myServ.TransactionStart(myConnection, myTrans, Str) Then
                Dim TransactionEnded As Boolean = False
                Dim PayWhenConfirmed As Integer
                Dim PayCreditDaysBefore As Integer
                If PayMethodIDSelected = OrdersTools.PayMethods.ClientCredit Then
                    ' FOR UPDATE locks the client's options row until commit or rollback. The
                    ' balance checked here therefore cannot change before the debit below.
                    Dim InitialSQLStr As String = "SELECT * FROM `garnero_sales`.`tblClientsPaymentsOptions` WHERE `cboClientID` = " & cboClientID & " FOR UPDATE"
                    dtClientCredits = myServ.GetDataTable(InitialSQLStr, Nothing, Str, False, -1, False, myConnection, myTrans)
                    ' If there is not exactly one options row, both flags stay False. The flow
                    ' then reaches the insufficient-credit message.
                    If dtClientCredits IsNot Nothing AndAlso dtClientCredits.Rows.Count = 1 Then
                        PayWhenConfirmed = CInt(gDBTools.GetFieldValueIfNotDBNull(dtClientCredits.Rows(0), "CreditStrategyOnOrderPayment", False))
                        PayCreditDaysBefore = CInt(gDBTools.GetFieldValueIfNotDBNull(dtClientCredits.Rows(0), "CreditDaysOnOrderPayment", False))
                        ' Credit below the total leaves both flags False and refuses the payment.
                        ' Example: a CreditSum of 150 against 174 is refused, while 200 proceeds.
                        If CSng(gDBTools.GetFieldValueIfNotDBNull(dtClientCredits.Rows(0), "CreditSum", False)) < AllData.Tables("tblOrders_Sum").Rows(0).Item("OrdersSum") Then
                            OrdersTypeCreditStrategiesMissing = False
                            OrdersClientCanPayWithCredit = False
                        Else
                            OrdersTypeCreditStrategiesMissing = True
                            OrdersClientCanPayWithCredit = True
                        End If
                    End If
                Else
                    ' A client without a payment options row keeps strategy 0: nothing runs before
                    ' the payment is confirmed.
                    If AllData.Tables("tblClientsPaymentsOptions").Rows.Count > 0 Then
                        PayWhenConfirmed = gDBTools.GetFieldValueIfNotDBNull(AllData.Tables("tblClientsPaymentsOptions").Rows(0), "CreditStrategyOnOrderPayment", False)
                        PayCreditDaysBefore = gDBTools.GetFieldValueIfNotDBNull(AllData.Tables("tblClientsPaymentsOptions").Rows(0), "CreditDaysOnOrderPayment", False)
                    End If
                    ' Non-credit methods always go on to execute the orders.
                    OrdersTypeCreditStrategiesMissing = True
                End If
                If OrdersTypeCreditStrategiesMissing Then
                    Dim CanBeActivatedBeforeConfirmation, CanBePaidWithAccount As Boolean
                    Dim ovWhatToDoAfterConfirmation As OrdersTools.OrderExecuteLevels
                    Dim dtCreatePhasesExecutionDT As Nullable(Of Date)
                    Dim WholeOfOrdersCreated As Boolean = True
                    ' Every order runs in the shared transaction. The first failure exits the
                    ' loop, and the rollback at the end undoes the orders already executed.
                    For j As Integer = 0 To AllData.Tables("tblOrderAndType").Rows.Count - 1
                        If PayMethodIDSelected = OrdersTools.PayMethods.ClientCredit Then
                            ' A credit payment fully activates each order.
                            ' dtCreatePhasesExecutionDT then stays Nothing for ExecuteOrder.
                            ovWhatToDoAfterConfirmation = OrdersTools.OrderExecuteLevels.CreateAndFullyActivate
                        Else
                            CanBeActivatedBeforeConfirmation = gDBTools.GetFieldValueIfNotDBNull(AllData.Tables("tblOrderAndType").Rows(j), "CanBeActivatedBeforeConfirm", False)
                            CanBePaidWithAccount = gDBTools.GetFieldValueIfNotDBNull(AllData.Tables("tblOrderAndType").Rows(j), "CanBePaidWithCredit", False)
                            ' Uses this order type's flags and the client's strategy and days to
                            ' set the execution level and date passed to ExecuteOrder just below.
                            OrdersTools.GetWhatToDoAfterOrderDeclaredPaymentText(CanBeActivatedBeforeConfirmation, CanBePaidWithAccount,
                                                                                 PayWhenConfirmed, PayCreditDaysBefore, -1, 0,
                                                                                 ovWhatToDoAfterConfirmation, dtCreatePhasesExecutionDT, False)
                        End If
                        If OrdersTools.ExecuteOrder(AllData.Tables("tblOrderAndType").Rows(j), ovWhatToDoAfterConfirmation, dtCreatePhasesExecutionDT, GMApplication.myApp.AppDS.Tables("tblGMApp_Params")(0)("NewStudentOrder"), mySQLServerHost, mySQLUsers, mySQLUsersPasswords, myServ, myConnection, myTrans) Then
                            ' Marks the order as fully paid but unconfirmed. The second argument
                            ' is True only for credit payments.
                            If Not OrdersTools.UpdateOrderStatus(AllData.Tables("tblOrderAndType").Rows(j).Item("OrderID"), PayMethodIDSelected = OrdersTools.PayMethods.ClientCredit, OrdersTools.OrderStatuses.HolePaymentDoneButNotConfirmed, myServ, myConnection, myTrans) Then
                                MsgBox("Σφάλμα κατά την ενημέρωση της παραγγελίας σας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά", MsgBoxStyle.Exclamation)
                                WholeOfOrdersCreated = False
                                Exit For
                            End If
                        Else
                            MsgBox("Σφάλμα κατά την εκτέλεση μιας από τις παραγγελίες. Όλες οι ενέργειες ακυρώθηκαν. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                            WholeOfOrdersCreated = False
                            Exit For
                        End If
                    Next
                    If WholeOfOrdersCreated Then
                        Dim iQueryResults As Integer, Str_SQLCommand As String
                        Dim AllDone As Boolean = False
                        If PayMethodIDSelected = OrdersTools.PayMethods.ClientCredit Then
                            ' Subtracts the total inside the database on the locked row, with the
                            ' client and amount passed as parameters.
                            Str_SQLCommand = "UPDATE `garnero_sales`.`tblClientsPaymentsOptions` SET `CreditSum` = `CreditSum` - @TotalSum WHERE `cboClientID` = @cboClientID;"
                            iQueryResults = myServ.ExecuteSqlCommand(Str_SQLCommand, myServ.GetParamArrayList("@cboClientID", cboClientID, "@TotalSum", mySQLServer.ConvertDoubleToMySqlString(AllData.Tables("tblOrders_Sum").Rows(0).Item("OrdersSum"))), Str, False, myConnection, myTrans)
                            ' If no row is affected, AllDone stays False. Nothing further runs,
                            ' and the final rollback undoes the executed orders.
                            If iQueryResults > 0 Then
                                AllDone = True
                            End If
                        Else
                            AllDone = True
                        End If
                        If AllDone Then
                            ' Gets the chosen method's DataRow back through the button name given
                            ' to it in Load.
                            Dim PayDeclarationResultRow As DataRow = PayMethodsPanel.Controls("pm_" & PayMethodIDSelected).Tag
                            Str_SQLCommand = "INSERT INTO `garnero_sales`.`tblPayments` (`DeclaredDT`, `Sum`, `cboPayMethodID`, `IsConfirmed`, `ConfirmedDT`, `ConfirmedAccuracy`, `IsFuturePayment`) VALUES (@DeclaredDT, @Sum, @cboPayMethodID, @IsConfirmed, @ConfirmedDT, @ConfirmedAccuracy, '0')"
                            Dim RealDate As DateTime
                            Dim dtConfirmedDT As Nullable(Of DateTime)
                            Dim RealConfirmationAccuracy As Integer
                            ' Credit is confirmed at once, using the online time with accuracy 0.
                            ' A bank deposit keeps the date the client entered, stays unconfirmed
                            ' and stores accuracy -1.
                            If PayMethodIDSelected = OrdersTools.PayMethods.ClientCredit Then
                                RealDate = onlDT.GetOnlineDateTime(True, True, 2, False)
                                dtConfirmedDT = RealDate
                                RealConfirmationAccuracy = 0
                            ElseIf PayMethodIDSelected = OrdersTools.PayMethods.BankAccount Then
                                RealDate = DeclaredDT.Value
                                dtConfirmedDT = Nothing
                                RealConfirmationAccuracy = -1
                            End If
                            ' The result is used as the new payment's ID. IsConfirmed comes from
                            ' the method row's IsDirectPayment flag.
                            Dim PayDeclarationID As Integer = myServ.ExecuteSqlCommand(Str_SQLCommand, myServ.GetParamArrayList("@DeclaredDT", onlDT.ConvertDateTimeToMySQL(RealDate), "@Sum", mySQLServer.ConvertDoubleToMySqlString(AllData.Tables("tblOrders_Sum").Rows(0).Item("OrdersSum")),
                                                                                              "@cboPayMethodID", PayMethodIDSelected, "@IsConfirmed", mySQLServer.ConvertBooleanToMySqlValueNullable(PayDeclarationResultRow.Item("IsDirectPayment"), 0, 1),
                                                                                              "@ConfirmedDT", mySQLServer.ConvertDateTimeToMySQLNullable(dtConfirmedDT), "@ConfirmedAccuracy", RealConfirmationAccuracy),
                                                                                              Str, True, myConnection, myTrans)
                            If PayDeclarationID > 0 Then
                                ' Builds one multi-row insert. Example: orders 12 and 7 with
                                ' payment 55 give "(12,55),(7,55)," and TrimEnd then drops the
                                ' last comma.
                                Str_SQLCommand = "INSERT INTO `garnero_sales`.`tblPaymentsOrders` (`cboOrdersID`, `cboPaymentsID`) VALUES "
                                For j As Integer = 0 To AllData.Tables("tblOrderAndType").Rows.Count - 1
                                    Str_SQLCommand &= "(" & AllData.Tables("tblOrderAndType").Rows(j).Item("ID") & "," & PayDeclarationID & "),"
                                Next
                                Str_SQLCommand = Str_SQLCommand.TrimEnd(",")
                                iQueryResults = myServ.ExecuteSqlCommand(Str_SQLCommand, Nothing, Str, False, myConnection, myTrans)
                                If iQueryResults > 0 Then
                                    ' Reset so that only a method-specific step below can allow
                                    ' the commit. The Postal branch sets nothing, so it stays 0
                                    ' and the transaction is rolled back.
                                    iQueryResults = 0
                                    If PayMethodIDSelected = OrdersTools.PayMethods.BankAccount Then
                                        ' The target table name comes from the method row's
                                        ' MoreDataTable. It links the payment to the bank account
                                        ' chosen in BanksList.
                                        Str_SQLCommand = "INSERT INTO `garnero_sales`.`" & PayDeclarationResultRow.Item("MoreDataTable") & "` (`cboPaymentID`, `cboAccountID`) VALUES (@cboPaymentID, @cboAccountID)"
                                        iQueryResults = myServ.ExecuteSqlCommand(Str_SQLCommand, myServ.GetParamArrayList("@cboPaymentID", PayDeclarationID, "@cboAccountID", BanksList.SelectedValue), Str, False, myConnection, myTrans)
                                        If iQueryResults <= 0 Then
                                            MsgBox("Σφάλμα κατά την καταχώρηση των επιπρόσθετων δεδομένων της πληρωμής σας. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                        End If
                                    ElseIf PayMethodIDSelected = OrdersTools.PayMethods.Postal Then

                                    ElseIf PayMethodIDSelected = OrdersTools.PayMethods.ClientCredit Then
                                        iQueryResults = 1
                                    End If
                                    ' Commits only when the method-specific step reported success.
                                    ' TransactionEnded then keeps the final rollback from running.
                                    If iQueryResults > 0 AndAlso myServ.TransactionEnd(myConnection, myTrans, Str) Then
                                        TransactionEnded = True
                                        ' Builds an HTML notice for sales. Bank deposits add the
                                        ' account, amount and date, plus a link that carries the
                                        ' new payment ID.
                                        Dim Body As String = "<!DOCTYPE html><html><head></head><body style=""font-family: Arial, sans - serif; font-size:  14px; line-height: 1.6; color: #333;"">"
                                        Body &= "<p style=""font-size: 16px; font-weight: bold;"">Κέντρο : " & cboClientID
                                        If PayMethodIDSelected = OrdersTools.PayMethods.BankAccount Then 'Κατάθεση Σε Τραπεζικό λογαριασμό
                                            Body &= "<p>Κατάθεση σε τραπεζικό λογαριασμό"
                                            ' Reads the account text from the row behind the
                                            ' selected list item, using the same DisplayMember set
                                            ' when the list was bound.
                                            Body &= "<p>  Λογαριασμός : " & CType(BanksList.Items(BanksList.SelectedIndex), DataRowView).Item(BanksList.DisplayMember).ToString
                                            Body &= "<p>  Ποσό : " & Sum.Value & "€"
                                            Body &= "<p>  Ημερομηνία : " & DeclaredDT.Value.ToLongDateString
                                            Body &= "<p> <a href=""https://sales.example/Sales/ExecutePayment.php?password=EXECUTE_PAYMENT_PASSWORD&pID=" & PayDeclarationID & """>Εκτέλεση παραγγελιών αυτής της πληρωμής</a>"
                                        End If
                                        Body &= "</body></html>"

                                        ' Sent only after the commit, with the sender,
                                        ' credentials, recipient and server taken from the first
                                        ' row of tblGMApp_SalesParams.
                                        emailSender.SendEmailUsingGmail(GMApplication.myApp.AppDS.Tables("tblGMApp_SalesParams")(0)("SalesEmailUsername"), GMApplication.myApp.AppDS.Tables("tblGMApp_SalesParams")(0)("SalesEmailDisplayName"),
                                                            GMApplication.myApp.AppDS.Tables("tblGMApp_SalesParams")(0)("SalesEmailPasswordEncrypted"), GMApplication.myApp.AppDS.Tables("tblGMApp_SalesParams")(0)("SendOrdersToEmail"),
                                                            "Καταχώρηση πληρωμής από πελάτη [" & cboClientID & "]", Body, GMApplication.myApp.AppDS.Tables("tblGMApp_SalesParams")(0)("SalesEmailHost"),
                                                            GMApplication.myApp.AppDS.Tables("tblGMApp_SalesParams")(0)("SalesEmailPort"), GMApplication.myApp.AppDS.Tables("tblGMApp_SalesParams")(0)("SalesEmailEnableSsl"))
                                        ' Set before closing so the caller sees a recorded
                                        ' payment.
                                        PaymentDeclared = True
                                        MsgBox("Η καταχώρηση της πληρωμής σας έγινε με επιτυχία. Σας ευχαριστούμε πολύ.", MsgBoxStyle.Information)
                                        ' Closing raises FormClosing, which stops the background
                                        ' loader.
                                        Me.Close()
                                    End If
                                Else
                                    MsgBox("Σφάλμα κατά την σύνδεση της πληρωμής με την/τις παραγγελίες που επιλέξατε. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                End If
                            Else
                                MsgBox("Σφάλμα κατά την καταχώρηση της πληρωμής. Δοκιμάστε ξανά.")
                            End If
                        End If
                    End If
                ElseIf Not OrdersClientCanPayWithCredit Then
                    MsgBox("Το πιστωτικό υπόλοιπό σας δεν επαρκεί για την πληρωμή των παραγγελιών που επιλέξατε. Κλείστε το παράθυρο και δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                Else
                    MsgBox("Σφάλμα κατά την εύρεση της πιστωτική πολιτικής. Κλείστε το παράθυρο και δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                End If
                ' Every path that did not commit rolls back here.
                If Not TransactionEnded Then OrdersTools.RollbackTransaction(myConnection, myTrans)
            End If
        Else
            ' Shown when the order rows were still not loaded within the wait limit; no
            ' transaction was started.
            MsgBox("Δεν ήταν δυνατό να διαβαστούν τα δεδομένα των παραγγελιών. Παρακαλώ δοκιμάστε να καταχωρήσετε ξανά την πληρωμή.", MsgBoxStyle.Exclamation)
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub BanksList_SelectedValueChanged(sender As Object, e As EventArgs) Handles BanksList.SelectedValueChanged
        ' Choosing a bank account is the last requirement for a bank deposit, so the declare
        ' button becomes usable again.
        DeclarePayment.Enabled = True
    End Sub
End Class
