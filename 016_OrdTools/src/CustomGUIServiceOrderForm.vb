' Lets a client order the custom appearance subscription. The constructor queues eight queries
' into a shared DataSet through a data loader, and the Load handler starts them asynchronously.
' The AllDataLoaded handler then decides whether the service can be ordered now, reads the cost
' and duration rules, and enables the order button. Each duration change recomputes the net cost,
' the total with FPA when an invoice applies, and the expiry date, storing them in fields that the
' click handler later writes. The click handler waits for the loader, then in one database
' transaction locks the client's credit row, inserts the order and its detail row, optionally
' executes the order, updates its status and deducts credit, committing only when every step
' succeeded and rolling back otherwise.
Imports System.Data.OleDb
Imports sTools
Imports MySql.Data.MySqlClient
Imports GMAppObjs

Public Class CustomGUIServiceOrderForm

    ''' <summary>
    ''' Becomes True only after the transaction commits, so a caller can read it after the form
    ''' closes to learn whether an order was stored. It also decides, in the click handler's Finally
    ''' block, whether the open transaction is rolled back.
    ''' </summary>
    Public OrderPlacedOk As Boolean

    ''' <summary>
    ''' Receives every table the loader fetches, keyed by the names in TableNames. The data loaded
    ''' handler, the cost calculation and the click handler all read from it.
    ''' </summary>
    Dim OrderDS As DataSet
    Dim LoadOrderDataSetThread As Threading.Thread
    Dim LoadOrderDataSetFinished As Boolean

    ''' <summary>
    ''' The client the order is built for. A negative value makes the constructor skip creating the
    ''' loader and makes the Load handler close the form.
    ''' </summary>
    Dim cboClientID As Integer

    Dim curClientWantsInvoice As Boolean
    Dim curClientFPA As Integer

    ''' <summary>
    ''' These four are filled by reference through GetWhatToDoAfterOrderPlacementText. They then
    ''' drive the button state, the execution step and the credit deduction in OrderPlacement_Click.
    ''' </summary>
    Dim IsClientCreditUsedToPay As Boolean
    Dim CanClientPlaceOrder As Boolean
    Dim ExecuteLevel As OrdersTools.OrderExecuteLevels
    Dim ValidUntilDT As DateTime?

    Dim cboCustomGUIServicesID As Integer

    ''' <summary>
    ''' When False, DurationDays_KeyPress swallows typed keys, so the duration moves only by the
    ''' control's increment. The value comes from the service row's FreeDurationSet column.
    ''' </summary>
    Dim FreeDurationSet As Boolean
    ''' <summary>
    ''' Only one of these two is meant to be in use, with the other holding -1.
    ''' CalcCurSubscriptionNetCost takes the first one that is not -1.
    ''' </summary>
    Dim CostPerYear As Double
    Dim CostPerDay As Double

    ''' <summary>
    ''' Net price before FPA. It is recomputed on every duration change and stored as the order's
    ''' NetSum.
    ''' </summary>
    Dim curSubscriptionNetCost As Double
    ''' <summary>
    ''' The net price, plus FPA when an invoice is needed, rounded to two decimals. It must be above
    ''' zero for an order to be placed, and it is the amount deducted when credit pays.
    ''' </summary>
    Dim curOrderTotalCost As Double
    ''' <summary>
    ''' Set when the data loads: the current expiry date if the service is still active, otherwise
    ''' now. It is used both for the expiry label and as the stored start date of the new period.
    ''' </summary>
    Dim DateToStartService As DateTime

    ''' <summary>
    ''' 0 follows the client's own invoice preference, 1 forces an invoice and 2 forbids one. Any
    ''' other value leaves curOrderNeedsInvoice unchanged.
    ''' </summary>
    Dim InvoiceOverride As Integer
    Dim curOrderNeedsInvoice As Boolean

    ''' <summary>
    ''' Declared WithEvents so that myDataLoader_AllDataLoaded runs once every queued table has
    ''' arrived. It stays Nothing when the client ID is negative.
    ''' </summary>
    Private WithEvents myDataLoader As mySQLDataLoader
    Public mySQLServerHost, mySQLUsers, mySQLUsersPasswords As String

    Public Sub New(mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String, cboClientID As Integer)
        MyBase.New(50, False, False)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        ' Set background image immediately
        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Brushes.Beige))

        myResizer.LoadControls()

        ' Init the order DSet 
        OrderDS = New DataSet
        OrderPlacedOk = False

        FreeDurationSet = False ' They all are set at the DB (garnero_sales)

        ' Set server vars
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords

        ' need the cboClientID for this order
        LoadOrderDataSetFinished = False
        Me.cboClientID = cboClientID
        ' Without a valid client no queries are prepared, and the Load handler closes the form
        ' before the loader would be used.
        If cboClientID >= 0 Then
            ' The queries with WHERE 1=0 return no rows and only bring the table schemas for later
            ' inserts. The last query collects this client's non-cancelled orders of this type
            ' whose status is greater than HolePaymentDoneAndConfirmed. Any row there blocks a new
            ' order, both when the data loads and on click.
            Dim MySQLStmts() As String = {
           "SELECT * FROM `garnero_sales`.`tblOrders` WHERE 1=0",
           "SELECT * FROM `garnero_sales`.`tblOrdersTypes` WHERE ID = " & OrdersTools.OrdersTypes.CustomGUIService,
           "SELECT * FROM `garnero_sales`.`tblOrdersCustomGUIService` WHERE 1=0",
           "SELECT * FROM `garnero_sales`.`tblClientsPaymentsOptions` WHERE cboClientID = " & cboClientID,
           "SELECT * FROM `garnero_athina`.`tblGPApp_CenterParams_General` WHERE cboKodikosKentrouID = " & cboClientID,
           "SELECT * FROM `garnero_sales`.`tblCustomGUIServices`",
           "SELECT * FROM `garnero_sales`.`tblCustomGUIServicesCostInfo`",
           "SELECT ord.`ID` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE `cboClientID` = " & cboClientID & " AND `OrderStatus` > " & OrdersTools.OrderStatuses.HolePaymentDoneAndConfirmed & " AND `cboOrderTypesID` = " & OrdersTools.OrdersTypes.CustomGUIService & " AND `OrderCancelled` = 0 ORDER BY `OrderPlacedDT` ASC"
           }
            ' Each name is given to the result of the query at the same index in MySQLStmts, so
            ' both arrays must keep the same order and length.
            Dim TableNames() As String = {
           "tblOrders",
           "tblOrdersTypes",
           "tblOrdersCustomGUIService",
           "tblClientsPaymentsOptions",
           "tblGPApp_CenterParams_General",
           "tblCustomGUIServices",
           "tblCustomGUIServicesCostInfo",
           "curPendingOrders"
           }
            ' Only builds the loader. No query runs until StartDataLoadASync is called in the Load
            ' handler.
            myDataLoader = New mySQLDataLoader("00105105400100104<5<:04Z4<51049", OrderDS, MySQLStmts, TableNames, mySQLServer.mySQLServers.mySQLServer1, Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "", False, -1, 30, False)
        End If

    End Sub

    Private Sub CreditOrderForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Console.WriteLine("Form_Closing > " & Now)
        ' Stops the background load so it does not keep filling OrderDS after the form closes. The
        ' null check covers a negative client ID, where no loader exists.
        If myDataLoader IsNot Nothing Then myDataLoader.StopDataLoadThread()
    End Sub

    Private Sub CreditOrderForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Loading starts here rather than in the constructor, so AllDataLoaded can only fire once
        ' the form is loading and its controls exist.
        If cboClientID >= 0 Then
            ' Need to load all the options for this client
            myDataLoader.StartDataLoadASync()

            ' A fixed description of the service, shown in the embedded browser while the data
            ' loads.
            MessageBrowser.DocumentText = "<html><body bgcolor=""#E6E6E6""><font face=""Calibri"" size=""2"">Η υπηρεσία Προσαρμοσμένης Εμφάνισης σας επιτρέπει να αλλάξετε τα γραφικά της πλατφόρμας ώστε να βάλετε το λογότυπό σας αλλά και να δώσετε μια εντελώς δική σας ιδιαίτερη εμφάνιση.<br><br>Η υπηρεσία αυτή λειτουργεί για τα προϊόντα που αφορούν την πληροφορική είτε School είτε Home. Δεν υπάρχει επιπρόσθετη χρέωση ανά κωδικό ή ανά μαθητή. Το μόνο κόστος είναι η ετήσια συνδρομή στην υπηρεσία Προσαρμοσμένης εμφάνισης. <br><br>Με την ενεργοποίηση αυτής της υπηρεσίας αυτόματα όλες οι School άδειες αλλά και οι άδειες που θα εγκαταστήσουν οι μαθητές στο σπίτι τους θα πάρουν την εμφάνιση που εσείς θα δώσετε. Έτσι θα ξεχωρίσετε από τον ανταγωνισμό.<br><br>Δείτε περισσότερα για την υπηρεσία Προσαρμοσμένης Εμφάνισης στο www.vendor.example ή επικοινωνήστε μαζί μας.</font></body></html>"

        Else
            Me.Close()
        End If
    End Sub

    Private Sub OrderPlacement_Click(sender As Object, e As EventArgs) Handles OrderPlacement.Click
        Me.Cursor = Cursors.WaitCursor

        ' Blocks the UI thread behind a wait cursor until every table is present. A False result
        ' skips the whole order flow and shows the load failure message at the end.
        Dim LoadOrderDSetOK As Boolean = myDataLoader.WaitForAllDataTablesToLoad()

        Me.Cursor = Cursors.Default
        If LoadOrderDSetOK Then

            ' Check the currently pending orders for this order type and client
            If OrderDS.Tables("curPendingOrders").Rows.Count = 0 Then

                ' 0. Do some general sanity checks
                If curOrderTotalCost > 0 Then
                    ' Exactly one payment options row is required, because every credit value is
                    ' read from row zero of that table.
                    If OrderDS.Tables("tblClientsPaymentsOptions").Rows.Count = 1 Then

                        ' Declared outside the Try so the Finally block can pass them to
                        ' RollbackTransaction even when an exception occurs before they are set.
                        Dim ServerConnection As MySqlConnection = Nothing
                        Dim ServerTrans As MySqlTransaction = Nothing
                        Try
                            Dim FctErrStr As String = ""
                            Dim SqlStr As String = ""
                            Dim ServerToUse As New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.mySQLServer1, False)
                            ' TransactionStart fills the connection and transaction by reference.
                            ' Every later command passes both, so all the writes commit or roll
                            ' back together.
                            If ServerToUse.TransactionStart(ServerConnection, ServerTrans, FctErrStr) Then

                                ' 1. Lock client's credit record for checking and then later updating
                                Dim ClientCreditRecord As DataRow = Nothing
                                ' The credit row is read again, under lock, inside the transaction
                                ' instead of reusing OrderDS. This way the credit sum checked is
                                ' current at the moment the order is placed.
                                If OrdersTools.DownloadAndLockClientCreditStrategy(cboClientID, ClientCreditRecord, ServerToUse, ServerConnection, ServerTrans) Then
                                    ' 2. Check current order options and decide on what is needed
                                    Dim ConfirmFirst As Boolean = CBool(sTools.gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblOrdersTypes").Rows(0), "CanBeActivatedBeforeConfirm", False))
                                    Dim CreditClientPayment As Boolean = CBool(sTools.gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblOrdersTypes").Rows(0), "CanBePaidWithCredit", False))
                                    Dim CurCreditStrategyOnOrderPlacement As Integer = CInt(sTools.gDBTools.GetFieldValueIfNotDBNull(ClientCreditRecord, "CreditStrategyOnOrderPlacement", False))
                                    Dim CurCreditDaysOnOrderPlacement As Integer = CInt(sTools.gDBTools.GetFieldValueIfNotDBNull(ClientCreditRecord, "CreditDaysOnOrderPlacement", False))
                                    Dim CurCreditSum As Single = CSng(sTools.gDBTools.GetFieldValueIfNotDBNull(ClientCreditRecord, "CreditSum", False))

                                    ' Recomputes the instruction text from the locked credit
                                    ' values and the real total. The call also resets
                                    ' CanClientPlaceOrder, ExecuteLevel, ValidUntilDT and
                                    ' IsClientCreditUsedToPay, which decide every step that
                                    ' follows.
                                    WhatToDoLabel.Text = OrdersTools.GetWhatToDoAfterOrderPlacementText(ConfirmFirst,
                                                                                                    CreditClientPayment,
                                                                                                    False, ' DiscountForOnlyThisType
                                                                                                    CurCreditStrategyOnOrderPlacement,
                                                                                                    CurCreditDaysOnOrderPlacement,
                                                                                                    CurCreditSum,
                                                                                                    CSng(curOrderTotalCost),
                                                                                                    CanClientPlaceOrder,
                                                                                                    ExecuteLevel,
                                                                                                    ValidUntilDT,
                                                                                                    IsClientCreditUsedToPay,
                                                                                                    Nothing)

                                    ' Before user is allowed to confirm the order 'WhatToDoLabel' must contain instructions as to what will happen
                                    ' after the order is confirmed, ie: if it can be activated, if credit will be deducted and of course an explicit warning that further instructions
                                    ' will be issued after the order is placed.
                                    If CanClientPlaceOrder Then
                                        ' If everything is OK then the order can be placed.
                                        Dim OnlineDTInst As New onlineDateTime
                                        '2. Order is ok. Add one record at tblOrders and tblOrdersCustomGUIService
                                        SqlStr = "INSERT INTO `garnero_sales`.`tblOrders` (`cboClientID`, `OrderPlacedDT`, `NetSum`, `FPA`, `OrderStatus`, `OrderExecuted`, `CreditUsed`, `InvoiceNeeded`, `InvoiceIssued`, `cboInvoicesID`, `cboOrderTypesID`) VALUES (@cboClientID, now(), @NetSum, @FPA, '3', '0', @CreditUsed, @InvoiceNeeded, '0', NULL, '" & OrdersTools.OrdersTypes.CustomGUIService & "');"
                                        ' The order starts with status 3 and not executed. The
                                        ' returned value is treated as the new row's ID, and a
                                        ' value of 0 or less stops the flow before the detail row
                                        ' is written.
                                        Dim cboOrdersID As Integer = ServerToUse.ExecuteSqlCommand(SqlStr, ServerToUse.GetParamArrayList("@cboClientID", cboClientID, "@NetSum", mySQLServer.ConvertDoubleToMySqlString(curSubscriptionNetCost), "@FPA", mySQLServer.ConvertDoubleToMySqlString(curClientFPA), "@CreditUsed", mySQLServer.ConvertBooleanToMySqlValueNullable(IsClientCreditUsedToPay, 0, 1), "@InvoiceNeeded", mySQLServer.ConvertBooleanToMySqlValueNullable(curOrderNeedsInvoice, 0, 1)), FctErrStr, True, ServerConnection, ServerTrans, -1, False, False)
                                        If cboOrdersID > 0 Then
                                            ' Then add one new record at tblOrdersCustomGUIService
                                            SqlStr = "INSERT INTO `garnero_sales`.`tblOrdersCustomGUIService` (`cboOrdersID`, `cboCustomGUIServicesID`, `DurationDays`, `DateToStartService`) VALUES (@cboOrdersID, @cboCustomGUIServicesID, @DurationDays, @DateToStartService);"
                                            ' Stores the chosen duration and the start date fixed
                                            ' when the data loaded. The new order's ID links this
                                            ' detail row to the order row.
                                            If ServerToUse.ExecuteSqlCommand(SqlStr, ServerToUse.GetParamArrayList("@cboOrdersID", cboOrdersID, "@cboCustomGUIServicesID", cboCustomGUIServicesID, "@DurationDays", DurationDays.Value, "@DateToStartService", mySQLServer.ConvertDateTimeToMySQLNullable(DateToStartService)), FctErrStr, True, ServerConnection, ServerTrans, -1, False, False) > 0 Then
                                                ' Each flag must become True for the commit. A step
                                                ' that fails leaves its flag False, so nothing is
                                                ' committed and the Finally block rolls back.
                                                Dim await_DBOUpdate_OK As Boolean = False
                                                Dim await_OrderExecute_OK As Boolean = False
                                                Dim await_ClientCreditbUpdate_OK As Boolean = False
                                                ' 3. Execute order if needed.
                                                If ExecuteLevel <> OrdersTools.OrderExecuteLevels.DoNotExecute Then
                                                    ' The order record to execute
                                                    SqlStr = "SELECT ord.`ID` as `OrderID`, ord.*, ordt.* FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE ord.`ID` = " & cboOrdersID
                                                    ' Joins the order just inserted with its type row
                                                    ' over the same connection and transaction, which is
                                                    ' what makes the uncommitted insert visible here.
                                                    Dim zCenterRecord As DataTable = ServerToUse.GetDataTable(SqlStr, Nothing, FctErrStr, False, -1, False, ServerConnection, ServerTrans)
                                                    ' Execution needs exactly one joined row.
                                                    ' ExecuteOrder receives that row, the execution
                                                    ' level and validity date chosen above, and the
                                                    ' NewStudentOrder value from the first row of the
                                                    ' application's tblGMApp_Params table.
                                                    If zCenterRecord IsNot Nothing AndAlso zCenterRecord.Rows.Count = 1 Then
                                                        ' All good lets try execute it 
                                                        If OrdersTools.ExecuteOrder(zCenterRecord.Rows(0), ExecuteLevel, ValidUntilDT, GMApplication.myApp.AppDS.Tables("tblGMApp_Params").AsEnumerable()(0)("NewStudentOrder"), mySQLServerHost, mySQLUsers, mySQLUsersPasswords, ServerToUse, ServerConnection, ServerTrans) Then

                                                            await_OrderExecute_OK = True
                                                        Else
                                                            MsgBox("Σφάλμα κατά την προσπάθεια εκτέλεσης της παραγγελίας σας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                                        End If
                                                    Else
                                                        MsgBox("Σφάλμα κατά την εύρεση των δεδομένων της παραγγελίας σας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                                    End If
                                                Else
                                                    ' With DoNotExecute the execution step is skipped
                                                    ' but counts as successful, so the status and credit
                                                    ' are still updated.
                                                    await_OrderExecute_OK = True
                                                End If
                                                If await_OrderExecute_OK Then
                                                    ' 4. Update tblOrders OrderStatus and the client's credit
                                                    Dim CurOrderStatus As OrdersTools.OrderStatuses
                                                    ' A zero total maps to NoCostOrder and any other
                                                    ' total to HolePaymentPending.
                                                    If curOrderTotalCost = 0 Then
                                                        CurOrderStatus = OrdersTools.OrderStatuses.NoCostOrder
                                                    Else
                                                        CurOrderStatus = OrdersTools.OrderStatuses.HolePaymentPending
                                                    End If
                                                    await_DBOUpdate_OK = OrdersTools.UpdateOrderStatus(cboOrdersID, IsClientCreditUsedToPay, CurOrderStatus, ServerToUse, ServerConnection, ServerTrans)
                                                    If await_DBOUpdate_OK Then

                                                        If IsClientCreditUsedToPay Then
                                                            ' Update client's credit sum
                                                            SqlStr = "UPDATE `garnero_sales`.`tblClientsPaymentsOptions` SET `CreditSum` = `CreditSum` - @TotalSum WHERE `cboClientID` = @cboClientID;"
                                                            ' Subtracts curOrderTotalCost inside the SQL itself,
                                                            ' from the row locked earlier. If no row is
                                                            ' affected, the credit flag stays False and the
                                                            ' order is rolled back.
                                                            If ServerToUse.ExecuteSqlCommand(SqlStr, ServerToUse.GetParamArrayList("@cboClientID", cboClientID, "@TotalSum", mySQLServer.ConvertDoubleToMySqlString(curOrderTotalCost)), FctErrStr, False, ServerConnection, ServerTrans, -1, False, False) > 0 Then
                                                                await_ClientCreditbUpdate_OK = True
                                                            End If
                                                        Else
                                                            ' When credit does not pay, nothing is deducted and
                                                            ' this step counts as done.
                                                            await_ClientCreditbUpdate_OK = True
                                                        End If
                                                    Else
                                                        ' Err
                                                        MsgBox("Σφάλμα κατά την ενημέρωση της παραγγελίας σας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά", MsgBoxStyle.Exclamation)
                                                    End If
                                                End If
                                                ' 5. If everything is OK then commit the changes

                                                If await_OrderExecute_OK And await_DBOUpdate_OK And await_ClientCreditbUpdate_OK Then
                                                    ' All is ok, lets try to commit
                                                    If ServerToUse.TransactionEnd(ServerConnection, ServerTrans, FctErrStr) Then
                                                        ' The end user is supposed to do the bank transfer imediately or at most the day after.

                                                        OrderPlacedOk = True

                                                        MsgBox("Η παραγγελία σας τοποθετήθηκε με επιτυχία.")
                                                        Me.Close()
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            ' The server helpers fill FctErrStr when a step reports an error. A
                            ' non-empty value adds this general failure message after any specific
                            ' one already shown.
                            If FctErrStr <> "" Then
                                MsgBox("Δεν ήταν δυνατό να τοποθετηθεί η παραγγελία σας. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                            End If
                        Catch ex As Exception
                            ' Any exception skips the commit, so the Finally block rolls back.
                            MsgBox("OrderPlacement_Click : " & ex.Message, vbCritical)
                        Finally
                            ' Runs on every path, including early failures where the connection or
                            ' transaction may still be Nothing. A successful commit is the only
                            ' case that skips the rollback.
                            If Not OrderPlacedOk Then OrdersTools.RollbackTransaction(ServerConnection, ServerTrans)
                        End Try

                    Else
                        ' Reached when the client has no single payment options row. The button is
                        ' disabled, so the order cannot be retried from this form.
                        myResizer.ThreadSafeControls.SetText(WhatToDoLabel, "Δεν μπορείτε να προχωρήσετε σε αγορές γιατί δεν έχει οριστεί πιστωτική πολιτική ακόμα για το φροντιστήριό σας. Παρακαλούμε επικοινωνήστε μαζί μας.")
                        CanClientPlaceOrder = False
                        OrderPlacement.Enabled = False
                        Exit Sub
                    End If
                Else
                    ' A total of zero is refused here. This includes the case where no duration
                    ' change has priced the order yet.
                    MsgBox("Η παραγγελία θα πρέπει να έχει πιστωτικό υπόλοιπο μεγαλύτερο των 0€", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

            Else
                ' An unfinished order of the same type already exists, so a second one is refused.
                MsgBox("Υπάρχει ήδη παραγγελία σας για την υπηρεσία Προσαρμοσμένης Εμφάνισης που είναι σε εξέλιξη. Δεν μπορείτε να καταχωρήσετε άλλη παραγγελία αυτού του είδους πριν ολοκληρώσετε την προηγούμενη.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        Else
            ' The loader did not deliver every table, so nothing is written and the user is asked
            ' to reopen the form.
            MsgBox("Δεν ήταν δυνατό να φορτωθούν όλα τα δεδομένα για την διεκπεραίωση αυτής της παραγγελίας. " & vbCrLf & "Κλείστε το παράθυρο και δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Runs once the loader has all the tables. It works out the current state of the service from
    ''' the center parameters, shows it in CurrentStateLabel and fixes the start date of a new
    ''' period. If ordering is allowed, it reads the cost rules and configures DurationDays, whose
    ''' value change then prices the order.
    ''' </summary>
    Private Sub myDataLoader_AllDataLoaded() Handles myDataLoader.AllDataLoaded
        Dim curStateEndDate As DateTime = Now()
        Dim curStateText As String = ""
        Dim curStateColor As Color = Color.Black

        ' Same pending-order check as the click handler. With a pending order, the button keeps
        ' its designer state and only the warning is shown.
        If OrderDS.Tables("curPendingOrders").Rows.Count = 0 Then
            Dim CanProductBeOrdered As Boolean = False
            ' Check if its first time buying this service or if it can be renewed now by checking the tblGPApp_CenterParams_General under the column 'customGUIEnabled'
            If OrderDS.Tables("tblGPApp_CenterParams_General").Rows.Count = 1 Then
                ' A True customGUIEnabled with a future customGUIEnabledUntilDT means the service
                ' is active, and a past date means it has expired. A False flag or a missing row
                ' means it is not active. Only the active case can block ordering.
                If CBool(OrderDS.Tables("tblGPApp_CenterParams_General").Rows(0)("customGUIEnabled")) Then
                    ' Cool it is enabled now check until when
                    curStateEndDate = CDate(OrderDS.Tables("tblGPApp_CenterParams_General").Rows(0)("customGUIEnabledUntilDT"))
                    If Date.Compare(curStateEndDate, Now()) > 0 Then
                        curStateText = "Η υπηρεσία Προσαρμοσμένης Εμφάνισης είναι ήδη ενεργή και θα είναι ενεργή μέχρι " & curStateEndDate.ToShortDateString
                        ' Day differences are taken as absolute values. For example, with 4 days
                        ' left the text turns DarkSeaGreen and renewal is allowed. With 20 days
                        ' left it is DarkGreen and renewal is still allowed. With 45 days left
                        ' renewal is refused.
                        If Math.Abs(DateDiff(DateInterval.Day, curStateEndDate, Now)) <= 5 Then
                            curStateColor = Drawing.Color.DarkSeaGreen
                        Else
                            curStateColor = Drawing.Color.DarkGreen
                        End If
                        If Math.Abs(DateDiff(DateInterval.Day, curStateEndDate, Now)) <= 30 Then
                            ' Less than a month before the expiration date, let the service be renewed
                            CanProductBeOrdered = True
                        Else
                            CanProductBeOrdered = False
                            myResizer.ThreadSafeControls.SetText(WhatToDoLabel, "Μπορείτε ν' ανανεώσετε αυτή την υπηρεσία μόνο μέσα στον τελευταίο μήνα πριν την λήξη της.")
                        End If
                    Else
                        CanProductBeOrdered = True
                        'Expired
                        curStateText = "Η υπηρεσία Προσαρμοσμένης Εμφάνισης έληξε στις " & curStateEndDate.ToShortDateString
                        curStateColor = Drawing.Color.DarkRed
                        ' An expired service restarts from now, so the new period does not begin
                        ' in the past.
                        curStateEndDate = Now
                    End If
                Else
                    CanProductBeOrdered = True
                    curStateText = "Η υπηρεσία Προσαρμοσμένης Εμφάνισης δεν είναι ενεργή για το φροντιστήριό σας αυτή τη στιγμή."
                End If
            Else
                CanProductBeOrdered = True
                curStateText = "Η υπηρεσία Προσαρμοσμένης Εμφάνισης δεν είναι ενεργή για το φροντιστήριό σας αυτή τη στιγμή."
            End If

            myResizer.ThreadSafeControls.SetForeColor(CurrentStateLabel, curStateColor)
            myResizer.ThreadSafeControls.SetText(CurrentStateLabel, curStateText)
            ' For an active service the new period begins at the current expiry date, so a renewal
            ' extends it rather than overlapping it. In every other case curStateEndDate is now.
            DateToStartService = curStateEndDate

            If CanProductBeOrdered Then
                ' Ordering also needs a single payment options row, because all the credit values
                ' are read from its row zero.
                If OrderDS.Tables("tblClientsPaymentsOptions").Rows.Count = 1 Then
                    Dim ConfirmFirst As Boolean = CBool(sTools.gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblOrdersTypes").Rows(0), "CanBeActivatedBeforeConfirm", False))
                    Dim CreditClientPayment As Boolean = CBool(sTools.gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblOrdersTypes").Rows(0), "CanBePaidWithCredit", False))
                    Dim CurCreditStrategyOnOrderPlacement As Integer = CInt(sTools.gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "CreditStrategyOnOrderPlacement", False))
                    Dim CurCreditDaysOnOrderPlacement As Integer = CInt(sTools.gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "CreditDaysOnOrderPlacement", False))
                    Dim CurCreditSum As Single = CSng(sTools.gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "CreditSum", False))
                    Dim CreditUsedToPay As Boolean

                    ' NoInvoiceClient is inverted into the invoice preference that InvoiceOverride
                    ' 0 later uses. FPA is read as a whole percentage. The text call below passes
                    ' a total of 0, because no duration has been priced yet.
                    curClientWantsInvoice = Not CBool(sTools.gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "NoInvoiceClient", False))
                    curClientFPA = CInt(sTools.gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "FPA", False))

                    ' Check if we can make it free by changing the descriptor
                    myResizer.ThreadSafeControls.SetText(WhatToDoLabel, OrdersTools.GetWhatToDoAfterOrderPlacementText(ConfirmFirst,
                                                                                                      CreditClientPayment,
                                                                                                      False, ' DiscountForOnlyThisType
                                                                                                      CurCreditStrategyOnOrderPlacement,
                                                                                                      CurCreditDaysOnOrderPlacement,
                                                                                                      CurCreditSum,
                                                                                                      0,
                                                                                                      CanClientPlaceOrder,
                                                                                                      ExecuteLevel,
                                                                                                      ValidUntilDT,
                                                                                                      CreditUsedToPay,
                                                                                                      Nothing))

                    ' The service cost is defined by the two columns CostPerYear and CostPerDay, one of which is -1.
                    If OrderDS.Tables("tblCustomGUIServices").Rows.Count = 1 Then

                        ' The cost columns come from the first row of
                        ' tblCustomGUIServicesCostInfo. The service ID and the duration rules come
                        ' from the single tblCustomGUIServices row.
                        CostPerYear = CDbl(OrderDS.Tables("tblCustomGUIServicesCostInfo").Rows(0)("CostPerYear"))
                        CostPerDay = CDbl(OrderDS.Tables("tblCustomGUIServicesCostInfo").Rows(0)("CostPerDay"))
                        cboCustomGUIServicesID = CInt(OrderDS.Tables("tblCustomGUIServices").Rows(0)("ID"))
                        ' Decides, in CalcTotalOrderCost, whether an invoice and therefore FPA
                        ' applies to this order.
                        InvoiceOverride = CInt(sTools.gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblCustomGUIServices").Rows(0), "InvoiceOverride", True))

                        ' The minimum is set before the value so the new value is accepted. When
                        ' the value actually changes, DurationDays_ValueChanged prices the order.
                        myResizer.ThreadSafeControls.SetMinimum(DurationDays, CDec(OrderDS.Tables("tblCustomGUIServices").Rows(0)("MinDuration")))
                        myResizer.ThreadSafeControls.SetValue(DurationDays, CDbl(OrderDS.Tables("tblCustomGUIServices").Rows(0)("MinDuration")))
                        myResizer.ThreadSafeControls.SetIncrement(DurationDays, CDec(OrderDS.Tables("tblCustomGUIServices").Rows(0)("DurationStep")))
                        ' Read after the duration is set, so the flag takes effect only for later
                        ' typing.
                        FreeDurationSet = CBool(OrderDS.Tables("tblCustomGUIServices").Rows(0)("FreeDurationSet"))
                    Else
                        ' Shown when the services table has any row count other than one. The cost
                        ' and duration fields then keep their earlier values.
                        MsgBox("Προσοχή δεν υποστηρίζονται ακόμα περισσότερα από ένα πακέτα συνδρομών για την υπηρεσία Προσαρμοσμένης Εμφάνισης.", vbCritical)
                    End If

                    ' Enables the button only if the text call above, made with a zero total,
                    ' allowed placement. The real total is checked again on each duration change
                    ' and on click.
                    If CanClientPlaceOrder Then
                        myResizer.ThreadSafeControls.SetEnabled(OrderPlacement, True)
                        Exit Sub
                    End If
                Else
                    ' Without a credit policy row nothing can be bought, so the button is disabled
                    ' for the life of the form.
                    myResizer.ThreadSafeControls.SetText(WhatToDoLabel, "Δεν μπορείτε να προχωρήσετε σε αγορές γιατί δεν έχει οριστεί πιστωτική πολιτική ακόμα για το φροντιστήριό σας. Παρακαλούμε επικοινωνήστε μαζί μας.")
                    CanClientPlaceOrder = False
                    OrderPlacement.Enabled = False
                    Exit Sub
                End If
            End If
        Else
            ' An unfinished order of this type exists, so nothing is configured and the button
            ' keeps its designer state.
            MsgBox("Υπάρχει ήδη παραγγελία σας για την υπηρεσία Προσαρμοσμένης Εμφάνισης που είναι σε εξέλιξη. Δεν μπορείτε να καταχωρήσετε άλλη παραγγελία αυτού του είδους πριν ολοκληρώσετε την προηγούμενη.", MsgBoxStyle.Exclamation)
        End If

    End Sub


    ''' <summary>
    ''' A yearly cost wins and is returned as a flat amount whatever the duration. Otherwise the
    ''' daily cost is multiplied by the days, and -1 means no usable cost. For example, CostPerYear
    ''' -1, CostPerDay 0.5 and 365 days give 182.5.
    ''' </summary>
    Private Function CalcCurSubscriptionNetCost(CostPerYear As Double, CostPerDay As Double, DurationDays As Integer) As Single
        If CostPerYear <> -1 Then
            CalcCurSubscriptionNetCost = CSng(CostPerYear)
        ElseIf CostPerDay <> -1 Then
            CalcCurSubscriptionNetCost = CSng(CostPerDay * DurationDays)
        Else
            CalcCurSubscriptionNetCost = -1
        End If
    End Function

    ''' <summary>
    ''' Turns curSubscriptionNetCost into curOrderTotalCost, decides curOrderNeedsInvoice, updates
    ''' PriceLabel and WhatToDoLabel, and sets the button state. It returns -1, with ordering
    ''' disabled, when the payment options are missing or have not loaded within the wait given to
    ''' the loader.
    ''' </summary>
    Private Function CalcTotalOrderCost() As Single
        ' curSubscriptionNetCost is calculated based on the selected subscription and the duration
        If myDataLoader.WaitForDataTableToLoad("tblClientsPaymentsOptions", 30) Then
            If OrderDS.Tables("tblClientsPaymentsOptions").Rows.Count = 1 Then
                curOrderTotalCost = curSubscriptionNetCost

                ' The invoice decision also decides whether FPA is added below.
                If InvoiceOverride = 0 Then
                    curOrderNeedsInvoice = curClientWantsInvoice
                ElseIf InvoiceOverride = 1 Then
                    curOrderNeedsInvoice = True
                ElseIf InvoiceOverride = 2 Then
                    curOrderNeedsInvoice = False
                End If

                ' Without an invoice the net price is the total. For example, a net cost of
                ' 182.456 is shown and stored as 182.46.
                If Not curOrderNeedsInvoice Then
                    ' Client wants NO FPA, keep 2 decimal places, no more than that
                    curOrderTotalCost = Math.Round(curOrderTotalCost, 2)
                    PriceLabel.Text = "Κόστος (χωρίς ΦΠΑ) : " & curOrderTotalCost & "€"
                Else
                    ' With an invoice, FPA is added as a percentage. For example, a net cost of
                    ' 100 with FPA 24 gives 100 + 24 = 124.00.
                    curOrderTotalCost = Math.Round(curOrderTotalCost + curOrderTotalCost * curClientFPA / 100, 2)
                    PriceLabel.Text = "Κόστος (με ΦΠΑ) : " & curOrderTotalCost & "€"
                End If

                ' Check if we can make it free by changing the descriptor
                Dim ConfirmFirst As Boolean = CBool(sTools.gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblOrdersTypes").Rows(0), "CanBeActivatedBeforeConfirm", False))
                ' These are the same credit values as in the data loaded handler, but the text
                ' call below uses the real total, so CanClientPlaceOrder and
                ' IsClientCreditUsedToPay now reflect the chosen duration.
                Dim CreditClientPayment As Boolean = CBool(sTools.gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblOrdersTypes").Rows(0), "CanBePaidWithCredit", False))
                Dim CurCreditStrategyOnOrderPlacement As Integer = CInt(sTools.gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "CreditStrategyOnOrderPlacement", False))
                Dim CurCreditDaysOnOrderPlacement As Integer = CInt(sTools.gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "CreditDaysOnOrderPlacement", False))
                Dim CurCreditSum As Single = CSng(sTools.gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "CreditSum", False))

                myResizer.ThreadSafeControls.SetText(WhatToDoLabel, OrdersTools.GetWhatToDoAfterOrderPlacementText(ConfirmFirst,
                                                                                                      CreditClientPayment,
                                                                                                      False, ' DiscountForOnlyThisType
                                                                                                      CurCreditStrategyOnOrderPlacement,
                                                                                                      CurCreditDaysOnOrderPlacement,
                                                                                                      CurCreditSum,
                                                                                                      CSng(curOrderTotalCost),
                                                                                                      CanClientPlaceOrder,
                                                                                                      ExecuteLevel,
                                                                                                      ValidUntilDT,
                                                                                                      IsClientCreditUsedToPay,
                                                                                                      Nothing))

                ' Each recalculation can enable or disable ordering, depending on what the credit
                ' rules allowed for this total.
                OrderPlacement.Enabled = CanClientPlaceOrder

            Else
                myResizer.ThreadSafeControls.SetText(WhatToDoLabel, "Δεν μπορείτε να προχωρήσετε σε αγορές γιατί δεν έχει οριστεί πιστωτική πολιτική ακόμα για το φροντιστήριό σας. Παρακαλούμε επικοινωνήστε μαζί μας.")
                ' Payment options are loaded but not a single row, so ordering is disabled with
                ' the credit policy message.
                CalcTotalOrderCost = -1
                CanClientPlaceOrder = False
                OrderPlacement.Enabled = False
            End If
        Else
            ' The payment options table did not load within the wait, so ordering is disabled
            ' without a message.
            CalcTotalOrderCost = -1
            CanClientPlaceOrder = False
            OrderPlacement.Enabled = False
        End If
    End Function

    ''' <summary>
    ''' Setting Handled stops typed characters from reaching the control. When free setting is off,
    ''' the value changes only through the arrows, in DurationDays steps.
    ''' </summary>
    Private Sub DurationDays_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DurationDays.KeyPress
        If FreeDurationSet = False Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The net cost must be computed first, because CalcTotalOrderCost copies
    ''' curSubscriptionNetCost into the total.
    ''' </summary>
    Private Sub DurationDays_ValueChanged(sender As Object, e As EventArgs) Handles DurationDays.ValueChanged
        ' Recalculate the price
        curSubscriptionNetCost = CalcCurSubscriptionNetCost(CostPerYear, CostPerDay, CInt(DurationDays.Value))
        CalcTotalOrderCost()
        ' Update the DateToExpire
        Dim ExpirationDate As Date = DateToStartService.AddDays(CDbl(DurationDays.Value))
        ExpireDateLabel.Text = "Ανανέωση έως : " & ExpirationDate.ToShortDateString()
    End Sub
End Class
