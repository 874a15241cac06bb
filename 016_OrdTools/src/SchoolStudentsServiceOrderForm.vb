' Shows a client their School-students subscription status and lets them order a renewal of a
' chosen length. The constructor builds the queries, Load starts the asynchronous load, and the
' loader's AllDataLoaded event reads the loaded tables. That handler sets the pricing fields, the
' invoice and tax settings and the duration control. Each change to DurationDays recomputes the
' net cost, the total with tax and the new expiry date. OrderPlacement_Click then writes the
' order, runs it, sets its status and charges credit, all inside one database transaction that is
' rolled back unless every step and the commit succeed.
Imports System.Threading
Imports sTools.mySQLServer
Imports frmTools.GUIThreadSafeFunctions
Imports GMAppObjs.GMApplication
Imports sTools.gDBTools
Imports MySql.Data.MySqlClient
Imports sTools

''' <summary>
''' The form keeps its state in its fields. AllDataLoaded fills them, DurationDays_ValueChanged and
''' CalcTotalOrderCost change them, and OrderPlacement_Click reads them, so that is the order in
''' which they must be set.
''' </summary>
Public Class SchoolStudentsServiceOrderForm
    Inherits frmTools.BaseResizerForm

    ''' <summary>
    ''' Read by the caller after the form closes; it becomes True only after the transaction has
    ''' committed.
    ''' </summary>
    Public OrderPlacedOk As Boolean

    Dim OrderDS As DataSet
    Dim LoadOrderDataSetThread As Thread
    Dim LoadOrderDataSetFinished As Boolean
    Dim cboClientID As Integer

    Dim curClientWantsInvoice As Boolean
    ''' <summary>
    ''' Tax rate as a whole-number percentage from the client's payment options, applied in
    ''' CalcTotalOrderCost as total * FPA / 100.
    ''' </summary>
    Dim curClientFPA As Integer

    Dim IsClientCreditUsedToPay As Boolean
    Dim CanClientPlaceOrder As Boolean
    Dim ExecuteLevel As OrdersTools.OrderExecuteLevels
    Dim ValidUntilDT As Nullable(Of DateTime)

    Dim cboSchoolStudentsServicesID As Integer
    Dim FreeDurationSet As Boolean
    ''' <summary>
    ''' A value of -1 marks a price basis as unused; CalcCurSubscriptionNetCost tries CostPerYear
    ''' first, then CostPerDay.
    ''' </summary>
    Dim CostPerYear As Double
    Dim CostPerDay As Double
    Dim curSubscriptionNetCost As Double
    Dim curOrderTotalCost As Double
    Dim DateToStartService As DateTime
    ''' <summary>
    ''' 0 follows the client's own invoice preference, 1 forces an invoice, 2 forces no invoice; see
    ''' CalcTotalOrderCost.
    ''' </summary>
    Dim InvoiceOverride As Integer
    ''' <summary>
    ''' Decides whether tax is added to the total and is stored as InvoiceNeeded on the new order
    ''' row.
    ''' </summary>
    Dim curOrderNeedsInvoice As Boolean

    Private WithEvents myDataLoader As mySQLDataLoader
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    ''' <summary>
    ''' A negative cboClientID creates no loader, and Load then closes the form, so the other
    ''' handlers never run without data.
    ''' </summary>
    Public Sub New(ByVal mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String, ByVal cboClientID As Integer)
        MyBase.New(50, False, False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Brushes.Beige))
        myResizer.LoadControls()

        OrderDS = New DataSet
        OrderPlacedOk = False
        FreeDurationSet = False

        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords

        LoadOrderDataSetFinished = False
        Me.cboClientID = cboClientID


        ' The queries and the names at the same index must stay aligned; the other methods look up
        ' tables by these names, not by position.
        If cboClientID >= 0 Then

            Dim SelectArray(0 To 7) As String
            ' WHERE 1=0 returns no rows, so tblOrders and tblOrdersSchoolStudentsService arrive as
            ' empty tables that carry only their column layout.
            SelectArray(0) = "SELECT * FROM `garnero_sales`.`tblOrders` WHERE 1=0"
            SelectArray(1) = "SELECT * FROM `garnero_sales`.`tblOrdersTypes` WHERE ID = " & OrdersTools.OrdersTypes.SchoolStudentsService
            SelectArray(2) = "SELECT * FROM `garnero_sales`.`tblOrdersSchoolStudentsService` WHERE 1=0"
            SelectArray(3) = "SELECT * FROM `garnero_sales`.`tblClientsPaymentsOptions` WHERE cboClientID = " & cboClientID
            SelectArray(4) = "SELECT * FROM `garnero_athina`.`tblGPApp_CenterParams_General` WHERE cboKodikosKentrouID = " & cboClientID
            SelectArray(5) = "SELECT * FROM `garnero_sales`.`tblSchoolStudentsServices`"
            SelectArray(6) = "SELECT * FROM `garnero_sales`.`tblSchoolStudentsServicesCostInfo`"
            ' Any row here means an order of this type, not cancelled and not yet confirmed,
            ' already exists for the client. That blocks both enabling and placing a new one.
            SelectArray(7) = "SELECT ord.`ID` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE `cboClientID` = " & cboClientID & " AND `OrderStatus` > " & OrdersTools.OrderStatuses.HolePaymentDoneAndConfirmed & " AND `cboOrderTypesID` = " & OrdersTools.OrdersTypes.SchoolStudentsService & " AND `OrderCancelled` = 0 ORDER BY `OrderPlacedDT` ASC"

            Dim TableNamesArray(0 To 7) As String
            TableNamesArray(0) = "tblOrders"
            TableNamesArray(1) = "tblOrdersTypes"
            TableNamesArray(2) = "tblOrdersSchoolStudentsService"
            TableNamesArray(3) = "tblClientsPaymentsOptions"
            TableNamesArray(4) = "tblGPApp_CenterParams_General"
            TableNamesArray(5) = "tblSchoolStudentsServices"
            TableNamesArray(6) = "tblSchoolStudentsServicesCostInfo"
            TableNamesArray(7) = "curPendingOrders"

            ' The loader is only created here; nothing is fetched until Load calls
            ' StartDataLoadASync.
            Me.myDataLoader = New mySQLDataLoader("00105105400100104<5<:04Z4<51049", OrderDS, SelectArray, TableNamesArray, sTools.mySQLServer.mySQLServers.AthinaServer, Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "", False, -1, 30, False)

        End If

    End Sub

    Private Sub CreditOrderForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Console.WriteLine("Form_Closing > " & Now())
        ' Stops the background load if the user closes the form before it finishes; the loader is
        ' Nothing when the client ID was negative.
        If Not (Me.myDataLoader Is Nothing) Then Me.myDataLoader.StopDataLoadThread()
    End Sub

    Private Sub CreditOrderForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        If Me.cboClientID >= 0 Then

            Me.myDataLoader.StartDataLoadASync()

            Dim MessageText As String = "<html><body bgcolor=""#E6E6E6""><font face=""Calibri"" size=""2"">"
            MessageText = MessageText & "Η υπηρεσία School μαθητών σας επιτρέπει να δημιουργήσετε λογαρισμούς μαθητών που θα μπορούν να χρησιμοποιηθούν στις συνδρομητικές άδειες μέσα στο φροντιστήριο."
            MessageText = MessageText & "<br>"
            MessageText = MessageText & "<br>Δεν υπάρχει επιπρόσθετη χρέωση για κάθε λογαριασμό μαθητή που θα δημιουργήσετε. Μπορείτε να φτιάξετε όσους θέλετε. Το μόνο κόστος είναι η ετήσια συνδρομή στην υπηρεσία των School μαθητών. "
            MessageText = MessageText & "<br>"
            MessageText = MessageText & "<br>Με τους School μαθητές μπορείτε να ελέγχετε τις ώρες πρόσβασης και την διάρκεια χρήσης του λογισμικού μέσα στο φροντιστήριο ανά μαθητή. Επίσης μπορείτε να δίνετε πρόσβαση μόνο στις ενότητες που θέλετε και να επιλέγετε το εκπαιδευτικό πλάνο χωρίς να μπορεί να το αλλάξει ο μαθητής."
            MessageText = MessageText & "<br>"
            MessageText = MessageText & "<br>Δείτε περισσότερα για τους School μαθητές στο www.tutoring-software.example ή επικοινωνήστε μαζί μας."
            MessageText = MessageText & "</font></body></html>"

            ' The loader was started just above, so this text shows while the tables are still
            ' loading.
            Me.MessageBrowser.DocumentText = MessageText
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' All the checks are repeated here before any write is made, because the button can be pressed
    ''' at any time once AllDataLoaded has enabled it.
    ''' </summary>
    Private Sub OrderPlacement_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles OrderPlacement.Click
        Dim WaitedDataOK As Boolean

        Me.Cursor = Cursors.WaitCursor
        ' Blocks with a wait cursor until every table is loaded; if it reports failure, the order
        ' is not attempted.
        WaitedDataOK = Me.myDataLoader.WaitForAllDataTablesToLoad()
        Me.Cursor = Cursors.Default

        If WaitedDataOK Then
            If OrderDS.Tables("curPendingOrders").Rows.Count = 0 Then 'No Hole Orders pending
                ' The total comes from the last DurationDays change; a zero or negative total
                ' stops the order here.
                If Me.curOrderTotalCost > 0 Then

                    If Me.OrderDS.Tables("tblClientsPaymentsOptions").Rows.Count = 1 Then

                        Dim myTrans As MySqlTransaction = Nothing
                        Dim myConn As MySqlConnection = Nothing
                        Try
                            Dim ErrMessage As String = ""
                            Dim CommandText As String = ""

                            ' A separate server object opens its own connection, so all of the
                            ' following statements share one connection and one transaction.
                            Dim TempmySQLServer As mySQLServer = New mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.AthinaServer, False)

                            If TempmySQLServer.TransactionStart(myConn, myTrans, ErrMessage) = True Then
                                Dim cltRow As DataRow = Nothing
                                ' Fetches the client's credit row again inside the transaction, so
                                ' the figures used below come from cltRow and not from the copy
                                ' loaded when the form opened.
                                If OrdersTools.DownloadAndLockClientCreditStrategy(Me.cboClientID, cltRow, TempmySQLServer, myConn, myTrans) = True Then

                                    Dim OrderTypeNeedsActivationBeforeConfirm As Boolean
                                    Dim OrderTypeCanBePaidWithCredit As Boolean
                                    Dim ClientCredStrat As Integer
                                    Dim ClientCredDays As Integer
                                    Dim ClientCredSum As Single

                                    OrderTypeNeedsActivationBeforeConfirm = GetFieldValueIfNotDBNull(Me.OrderDS.Tables("tblOrdersTypes").Rows(0), "CanBeActivatedBeforeConfirm", False)
                                    OrderTypeCanBePaidWithCredit = GetFieldValueIfNotDBNull(Me.OrderDS.Tables("tblOrdersTypes").Rows(0), "CanBePaidWithCredit", False)

                                    ClientCredStrat = GetFieldValueIfNotDBNull(cltRow, "CreditStrategyOnOrderPlacement", False)
                                    ClientCredDays = GetFieldValueIfNotDBNull(cltRow, "CreditDaysOnOrderPlacement", False)
                                    ClientCredSum = GetFieldValueIfNotDBNull(cltRow, "CreditSum", False)


                                    ' The checks below read CanClientPlaceOrder, ExecuteLevel,
                                    ' ValidUntilDT and IsClientCreditUsedToPay, which this class
                                    ' otherwise never sets except to clear CanClientPlaceOrder.
                                    ' This call therefore has to run before them, and it also
                                    ' refreshes the label with the final total.
                                    Me.WhatToDoLabel.Text = OrdersTools.GetWhatToDoAfterOrderPlacementText(OrderTypeNeedsActivationBeforeConfirm, OrderTypeCanBePaidWithCredit, False, ClientCredStrat, ClientCredDays, ClientCredSum, curOrderTotalCost, Me.CanClientPlaceOrder, Me.ExecuteLevel, Me.ValidUntilDT, Me.IsClientCreditUsedToPay, Nothing)

                                    If Me.CanClientPlaceOrder = True Then
                                        Dim Dummy As sTools.onlineDateTime = New sTools.onlineDateTime
                                        ' The row is written with a fixed initial status and not
                                        ' executed; UpdateOrderStatus sets the real status once
                                        ' execution has succeeded. NetSum holds the pre-tax cost,
                                        ' while the credit deduction further down uses the total
                                        ' that includes tax.
                                        CommandText = "INSERT INTO `garnero_sales`.`tblOrders` (`cboClientID`, `OrderPlacedDT`, `NetSum`, `FPA`, `OrderStatus`, `OrderExecuted`, `CreditUsed`, `InvoiceNeeded`, `InvoiceIssued`, `cboInvoicesID`, `cboOrderTypesID`) VALUES (@cboClientID, now(), @NetSum, @FPA, '3', '0', @CreditUsed, @InvoiceNeeded, '0', NULL, '" & OrdersTools.OrdersTypes.SchoolStudentsService & "');"
                                        Dim ReturnedID As Integer = TempmySQLServer.ExecuteSqlCommand(CommandText, TempmySQLServer.GetParamArrayList("@cboClientID", Me.cboClientID, "@NetSum", ConvertDoubleToMySqlString(Me.curSubscriptionNetCost), "@FPA", ConvertDoubleToMySqlString(Me.curClientFPA), "@CreditUsed", mySQLServer.ConvertBooleanToMySqlValueNullable(Me.IsClientCreditUsedToPay, 0, 1), "@InvoiceNeeded", mySQLServer.ConvertBooleanToMySqlValueNullable(Me.curOrderNeedsInvoice, 0, 1)), ErrMessage, True, myConn, myTrans, -1, False, False)

                                        ' A positive result is taken as the new order's ID and
                                        ' becomes the foreign key cboOrdersID of the detail row.
                                        If ReturnedID > 0 Then
                                            CommandText = "INSERT INTO `garnero_sales`.`tblOrdersSchoolStudentsService` (`cboOrdersID`, `cboSchoolStudentsServicesID`, `DurationDays`, `DateToStartService`) VALUES (@cboOrdersID, @cboSchoolStudentsServicesID, @DurationDays, @DateToStartService);"
                                            Dim OrdersIDinsertOK As Integer = TempmySQLServer.ExecuteSqlCommand(CommandText, TempmySQLServer.GetParamArrayList("@cboOrdersID", ReturnedID, "@cboSchoolStudentsServicesID", Me.cboSchoolStudentsServicesID, "@DurationDays", Me.DurationDays.Value, "@DateToStartService", mySQLServer.ConvertDateTimeToMySQLNullable(Me.DateToStartService)), ErrMessage, True, myConn, myTrans, -1, False, False)
                                            ' The detail row records the service package, the
                                            ' chosen number of days and the start date. For an
                                            ' active subscription that start date is its current
                                            ' end date.
                                            If OrdersIDinsertOK > 0 Then

                                                Dim SSSOrderExecuteOK As Boolean = False
                                                Dim SSSOrderStatusUpdateOK As Boolean = False
                                                Dim SSSClientCreditUpdateOK As Boolean = False

                                                ' With ExecuteLevel DoNotExecute the order is only recorded,
                                                ' and that counts as success for the steps that
                                                ' follow.
                                                If Me.ExecuteLevel <> OrdersTools.OrderExecuteLevels.DoNotExecute Then
                                                    CommandText = "SELECT ord.`ID` as `OrderID`, ord.*, ordt.* FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE ord.`ID` = " & ReturnedID
                                                    Dim NewOrderRows As DataTable = TempmySQLServer.GetDataTable(CommandText, Nothing, ErrMessage, False, -1, False, myConn, myTrans)
                                                    If Not (NewOrderRows Is Nothing) AndAlso NewOrderRows.Rows.Count = 1 Then
                                                        ' The order is read back joined with its type, so
                                                        ' ExecuteOrder gets one row that holds both the
                                                        ' order and the order-type fields, all within the
                                                        ' same transaction.
                                                        If OrdersTools.ExecuteOrder(NewOrderRows.Rows(0), Me.ExecuteLevel, Me.ValidUntilDT, GMAppObjs.GMApplication.myApp.AppDS.Tables("tblGMApp_Params")(0).Item("NewStudentOrder"), mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, TempmySQLServer, myConn, myTrans) = True Then
                                                            SSSOrderExecuteOK = True
                                                        Else
                                                            MsgBox("Σφάλμα κατά την προσπάθεια εκτέλεσης της παραγγελίας σας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                                        End If
                                                    Else
                                                        MsgBox("Σφάλμα κατά την εύρεση των δεδομένων της παραγγελίας σας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                                    End If
                                                Else
                                                    SSSOrderExecuteOK = True
                                                End If

                                                If SSSOrderExecuteOK Then 'Όλα καλά παραγγελία εκτελέστηκε - Ενημέρωση πιστωτικού υπολοίπου και status

                                                    Dim nStatus As OrdersTools.OrderStatuses
                                                    If Me.curOrderTotalCost = 0 Then
                                                        nStatus = OrdersTools.OrderStatuses.NoCostOrder
                                                    Else 'Αν κόστισε οτιδήποτε βάλειε εκκρεμώς πληρωμή
                                                        nStatus = OrdersTools.OrderStatuses.HolePaymentPending
                                                    End If

                                                    ' The status update gets the same credit flag that
                                                    ' was stored on the order row, so the two stay
                                                    ' consistent.
                                                    SSSOrderStatusUpdateOK = OrdersTools.UpdateOrderStatus(ReturnedID, Me.IsClientCreditUsedToPay, nStatus, TempmySQLServer, myConn, myTrans)

                                                    If SSSOrderStatusUpdateOK = True Then
                                                        If Me.IsClientCreditUsedToPay = True Then 'Αν επιλέχθηκε από τον client να χρησιμοποιήσει εγγύηση για παραγγελία
                                                            ' Charges the full total, tax included, against the
                                                            ' client's credit in the same transaction, so the
                                                            ' deduction is rolled back together with the order
                                                            ' if anything later fails.
                                                            CommandText = "UPDATE `garnero_sales`.`tblClientsPaymentsOptions` SET `CreditSum` = `CreditSum` - @TotalSum WHERE `cboClientID` = @cboClientID;"

                                                            Dim ClientCreditUpdateOK As Integer = TempmySQLServer.ExecuteSqlCommand(CommandText, TempmySQLServer.GetParamArrayList("@cboClientID", Me.cboClientID, "@TotalSum", ConvertDoubleToMySqlString(Me.curOrderTotalCost)), ErrMessage, False, myConn, myTrans, -1, False, False)
                                                            If ClientCreditUpdateOK > 0 Then
                                                                SSSClientCreditUpdateOK = True
                                                            End If
                                                        Else
                                                            SSSClientCreditUpdateOK = True
                                                        End If
                                                    Else
                                                        MsgBox("Σφάλμα κατά την ενημέρωση της παραγγελίας σας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά", MsgBoxStyle.Exclamation)
                                                    End If
                                                End If

                                                ' Commits only when execution, the status update and
                                                ' the credit step all succeed; otherwise the Finally
                                                ' block rolls everything back.
                                                If SSSOrderExecuteOK = True And SSSOrderStatusUpdateOK = True And SSSClientCreditUpdateOK = True Then
                                                    If TempmySQLServer.TransactionEnd(myConn, myTrans, ErrMessage) = True Then
                                                        ' Set only after a successful commit; the Finally
                                                        ' block relies on this flag to decide whether to
                                                        ' roll back.
                                                        Me.OrderPlacedOk = True
                                                        MsgBox("Η παραγγελία σας τοποθετήθηκε με επιτυχία.", MsgBoxStyle.OkOnly)
                                                        Me.Close()
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            ' ErrMessage is filled by the database calls above, so a failure in
                            ' any of them leads to this general message after the specific ones.
                            If ErrMessage <> "" Then
                                MsgBox("Δεν ήταν δυνατό να τοποθετηθεί η παραγγελία σας. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                            End If

                        Catch ex As Exception
                            MsgBox("OrderPlacement_Click : " & ex.Message, MsgBoxStyle.Critical)
                        Finally
                            ' Runs on every path out of the Try, including exceptions, so an
                            ' uncommitted transaction is never left open on the connection.
                            If Not Me.OrderPlacedOk Then OrdersTools.RollbackTransaction(myConn, myTrans)
                        End Try
                    Else
                        ' Without exactly one payment-options row there is no credit policy, so
                        ' ordering is disabled for the rest of this form's life.
                        Me.myResizer.ThreadSafeControls.SetText(Me.WhatToDoLabel, "Δεν μπορείτε να προχωρήσετε σε αγορές γιατί δεν έχει οριστεί πιστωτική πολιτική ακόμα για το φροντιστήριό σας. Παρακαλούμε επικοινωνήστε μαζί μας.")
                        Me.CanClientPlaceOrder = False
                        Me.OrderPlacement.Enabled = False
                        Exit Sub
                    End If
                Else
                    MsgBox("Η παραγγελία θα πρέπει να έχει πιστωτικό υπόλοιπο μεγαλύτερο των 0€", MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox("Υπάρχει ήδη παραγγελία σας για την υπηρεσία των School μαθητών που είναι σε εξέλιξη. Δεν μπορείτε να καταχωρήσετε άλλη παραγγελία αυτού του είδους πριν ολοκληρώσετε την προηγούμενη.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        Else
            MsgBox("Δεν ήταν δυνατό να φορτωθούν όλα τα δεδομένα για την διεκπεραίωση αυτής της παραγγελίας. " & vbCrLf & "Κλείστε το παράθυρο και δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Runs once the loader has filled every table. It works out the subscription state, the start
    ''' date for a renewal and whether renewing is allowed yet, then prepares pricing and the
    ''' duration control. Controls are updated through ThreadSafeControls.
    ''' </summary>
    Private Sub myDataLoader_AllDataLoaded() Handles myDataLoader.AllDataLoaded

        ' Stays at the current time when the service has never been enabled or the centre has no
        ' settings row, so a new subscription starts now.
        Dim EndDateOfCurrentSubscription As DateTime = Now
        Dim CurrentStateMessage As String = ""
        Dim CurrentStatusColor As Color = Color.Black

        If Me.OrderDS.Tables("curPendingOrders").Rows.Count = 0 Then 'No Hole Orders pending

            Dim AllowOrder As Boolean = False

            If Me.OrderDS.Tables("tblGPApp_CenterParams_General").Rows.Count = 1 Then

                ' The SchoolUsersEnabledUntilDT value is only read when the service is enabled, so
                ' a disabled centre never touches that field.
                If CBool(Me.OrderDS.Tables("tblGPApp_CenterParams_General").Rows(0).Item("SchoolUsersEnabled")) = True Then
                    EndDateOfCurrentSubscription = Me.OrderDS.Tables("tblGPApp_CenterParams_General").Rows(0).Item("SchoolUsersEnabledUntilDT")
                    If EndDateOfCurrentSubscription > Now() Then
                        CurrentStateMessage = "Η υπηρεσία των School μαθητών είναι ήδη ενεργή και θα είναι ενεργή μέχρι " & EndDateOfCurrentSubscription.ToShortDateString()
                        ' Math.Abs turns DateDiff into a plain day count; for example, an end date
                        ' 20 days ahead gives 20, which is dark green and allows renewal, while 40
                        ' days ahead blocks it.
                        Dim DaysLeft As Long = Math.Abs(DateDiff(DateInterval.Day, EndDateOfCurrentSubscription, Now()))
                        If DaysLeft <= 5 Then CurrentStatusColor = Color.DarkSeaGreen Else CurrentStatusColor = Color.DarkGreen

                        ' Renewal is allowed only within the last 30 days, so the new period is
                        ' added to a subscription that is close to its end.
                        If DaysLeft <= 30 Then
                            AllowOrder = True
                        Else
                            AllowOrder = False
                            Me.myResizer.ThreadSafeControls.SetText(Me.WhatToDoLabel, "Μπορείτε ν' ανανεώσετε αυτή την υπηρεσία μόνο μέσα στον τελευταίο μήνα πριν την λήξη της.")
                        End If
                    Else
                        AllowOrder = True
                        CurrentStateMessage = "Η υπηρεσία των School μαθητών έληξε στις " & EndDateOfCurrentSubscription.ToShortDateString()
                        CurrentStatusColor = Color.DarkRed
                        ' Once the subscription has expired, the renewal starts from now rather
                        ' than from the old end date, so the lapsed days are not paid for.
                        EndDateOfCurrentSubscription = Now()
                    End If
                Else
                    AllowOrder = True
                    CurrentStateMessage = "Η υπηρεσία των School μαθητών δεν είναι ενεργή για το φροντιστήριό σας αυτή τη στιγμή."
                End If
            Else
                AllowOrder = True
                CurrentStateMessage = "Η υπηρεσία των School μαθητών δεν είναι ενεργή για το φροντιστήριό σας αυτή τη στιγμή."
            End If

            Me.myResizer.ThreadSafeControls.SetForeColor(Me.CurrentStateLabel, CurrentStatusColor)
            Me.myResizer.ThreadSafeControls.SetText(Me.CurrentStateLabel, CurrentStateMessage)
            ' Set before the duration control is changed below, because DurationDays_ValueChanged
            ' uses it to compute the expiry date.
            Me.DateToStartService = EndDateOfCurrentSubscription

            If AllowOrder = True Then

                ' Exactly one payment-options row is required here, as it is in CalcTotalOrderCost
                ' and OrderPlacement_Click.
                If Me.OrderDS.Tables("tblClientsPaymentsOptions").Rows.Count = 1 Then

                    Dim OrderTypeNeedsActivationBeforeConfirm As Boolean
                    Dim OrderTypeCanBePaidWithCredit As Boolean
                    Dim ClientCredStrat As Integer
                    Dim ClientCredDays As Integer
                    Dim ClientCredSum As Single
                    Dim DummyCreditUsed As Boolean

                    OrderTypeNeedsActivationBeforeConfirm = GetFieldValueIfNotDBNull(Me.OrderDS.Tables("tblOrdersTypes").Rows(0), "CanBeActivatedBeforeConfirm", False)
                    OrderTypeCanBePaidWithCredit = GetFieldValueIfNotDBNull(Me.OrderDS.Tables("tblOrdersTypes").Rows(0), "CanBePaidWithCredit", False)

                    ClientCredStrat = GetFieldValueIfNotDBNull(Me.OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "CreditStrategyOnOrderPlacement", False)
                    ClientCredDays = GetFieldValueIfNotDBNull(Me.OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "CreditDaysOnOrderPlacement", False)
                    ClientCredSum = GetFieldValueIfNotDBNull(Me.OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "CreditSum", False)

                    ' The invoice preference and the tax rate are stored before the duration
                    ' control is set, because the ValueChanged handler calls CalcTotalOrderCost,
                    ' which reads both.
                    Me.curClientWantsInvoice = Not (CBool(GetFieldValueIfNotDBNull(Me.OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "NoInvoiceClient", False)))
                    Me.curClientFPA = CInt(GetFieldValueIfNotDBNull(Me.OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "FPA", False))

                    Me.myResizer.ThreadSafeControls.SetText(Me.WhatToDoLabel, OrdersTools.GetWhatToDoAfterOrderPlacementText(OrderTypeNeedsActivationBeforeConfirm, OrderTypeCanBePaidWithCredit, False, ClientCredStrat, ClientCredDays, ClientCredSum, 0, Me.CanClientPlaceOrder, Me.ExecuteLevel, Me.ValidUntilDT, DummyCreditUsed, Nothing))


                    ' Only a single service package is supported; with any other row count the
                    ' pricing fields keep their defaults and a message is shown.
                    If Me.OrderDS.Tables("tblSchoolStudentsServices").Rows.Count = 1 Then

                        ' Both prices are read from the first cost row and must be set before the
                        ' duration control changes, since changing it reprices the order.
                        Me.CostPerYear = CDbl(Me.OrderDS.Tables("tblSchoolStudentsServicesCostInfo").Rows(0).Item("CostPerYear"))
                        Me.CostPerDay = CDbl(Me.OrderDS.Tables("tblSchoolStudentsServicesCostInfo").Rows(0).Item("CostPerDay"))
                        Me.cboSchoolStudentsServicesID = CInt(Me.OrderDS.Tables("tblSchoolStudentsServices").Rows(0).Item("ID"))

                        Me.InvoiceOverride = GetFieldValueIfNotDBNull(Me.OrderDS.Tables("tblSchoolStudentsServices").Rows(0), "InvoiceOverride", True)

                        ' The minimum is set before the value, so the value is not clamped by the
                        ' old minimum; the increment then makes the spin buttons move in
                        ' package-sized steps.
                        Me.myResizer.ThreadSafeControls.SetMinimum(Me.DurationDays, CDec(Me.OrderDS.Tables("tblSchoolStudentsServices").Rows(0).Item("MinDuration")))
                        Me.myResizer.ThreadSafeControls.SetValue(Me.DurationDays, CDbl(Me.OrderDS.Tables("tblSchoolStudentsServices").Rows(0).Item("MinDuration")))
                        Me.myResizer.ThreadSafeControls.SetIncrement(Me.DurationDays, CDec(Me.OrderDS.Tables("tblSchoolStudentsServices").Rows(0).Item("DurationStep")))

                        ' When False, DurationDays_KeyPress blocks typing, so the duration can
                        ' only change by DurationStep.
                        Me.FreeDurationSet = CBool(Me.OrderDS.Tables("tblSchoolStudentsServices").Rows(0).Item("FreeDurationSet"))

                    Else
                        MsgBox("Προσοχή δεν υποστηρίζονται ακόμα περισσότερα από ένα πακέτα συνδρομών για την υπηρεσία των School μαθητών.", MsgBoxStyle.Critical)
                    End If

                    If Me.CanClientPlaceOrder Then
                        Me.myResizer.ThreadSafeControls.SetEnabled(Me.OrderPlacement, True)
                    End If

                Else
                    Me.myResizer.ThreadSafeControls.SetText(Me.WhatToDoLabel, "Δεν μπορείτε να προχωρήσετε σε αγορές γιατί δεν έχει οριστεί πιστωτική πολιτική ακόμα για το φροντιστήριό σας. Παρακαλούμε επικοινωνήστε μαζί μας.")
                    Me.CanClientPlaceOrder = False
                    Me.OrderPlacement.Enabled = False
                    Exit Sub
                End If
            End If

        Else
            ' Shown while loading, so the client learns before pressing anything that an
            ' unfinished order of this type already exists.
            MsgBox("Υπάρχει ήδη παραγγελία σας για την υπηρεσία των School μαθητών που είναι σε εξέλιξη. Δεν μπορείτε να καταχωρήσετε άλλη παραγγελία αυτού του είδους πριν ολοκληρώσετε την προηγούμενη.", MsgBoxStyle.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Returns the net price for the given duration. A yearly price is returned as it stands,
    ''' whatever the duration; otherwise the daily price is multiplied by the days, so 0.5 per day
    ''' for 365 days gives 182.5. When both prices are -1, the result is -1.
    ''' </summary>
    Private Function CalcCurSubscriptionNetCost(ByVal CostPerYear As Double, ByVal CostPerDay As Double, ByVal DurationDays As Int32) As Single
        Dim SingleProduct As Single

        If CostPerYear <> -1 Then
            SingleProduct = CostPerYear
        ElseIf CostPerDay <> -1 Then
            SingleProduct = CostPerDay * DurationDays
        Else
            SingleProduct = -1
        End If

        Return SingleProduct

    End Function

    ''' <summary>
    ''' Turns curSubscriptionNetCost into curOrderTotalCost, decides whether an invoice is needed,
    ''' updates the price and instruction labels, and sets whether the button is enabled. It returns
    ''' -1 when the payment options cannot be used.
    ''' </summary>
    Private Function CalcTotalOrderCost() As Single

        ' Waits, with a limit of 30, for the payment-options table alone, because the duration
        ' control can change before every other table has loaded.
        If Me.myDataLoader.WaitForDataTableToLoad("tblClientsPaymentsOptions", 30) = True Then

            If Me.OrderDS.Tables("tblClientsPaymentsOptions").Rows.Count = 1 Then
                Me.curOrderTotalCost = Me.curSubscriptionNetCost

                ' An InvoiceOverride value other than 0, 1 or 2 leaves curOrderNeedsInvoice as it
                ' was from the previous call.
                If Me.InvoiceOverride = 0 Then
                    Me.curOrderNeedsInvoice = Me.curClientWantsInvoice
                ElseIf Me.InvoiceOverride = 1 Then
                    Me.curOrderNeedsInvoice = True
                ElseIf Me.InvoiceOverride = 2 Then
                    Me.curOrderNeedsInvoice = False
                End If


                ' Without an invoice, the total is the net cost rounded to two decimals, and no
                ' tax is added.
                If Me.curOrderNeedsInvoice = False Then
                    Me.curOrderTotalCost = Math.Round(Me.curOrderTotalCost, 2)
                    Me.PriceLabel.Text = "Κόστος (χωρίς ΦΠΑ) : " & Me.curOrderTotalCost & "€"
                Else
                    ' Tax is added only when an invoice is issued; for example, a net cost of
                    ' 182.5 at an FPA of 24 gives 182.5 + 43.8 = 226.3.
                    Me.curOrderTotalCost = Math.Round(Me.curOrderTotalCost + ((Me.curOrderTotalCost * Me.curClientFPA) / 100), 2)
                    Me.PriceLabel.Text = "Κόστος (με ΦΠΑ) : " & Me.curOrderTotalCost & "€"
                End If

                Dim OrderTypeNeedsActivationBeforeConfirm As Boolean
                Dim OrderTypeCanBePaidWithCredit As Boolean
                Dim ClientCredStrat As Integer
                Dim ClientCredDays As Integer
                Dim ClientCredSum As Single

                OrderTypeNeedsActivationBeforeConfirm = GetFieldValueIfNotDBNull(Me.OrderDS.Tables("tblOrdersTypes").Rows(0), "CanBeActivatedBeforeConfirm", False)
                OrderTypeCanBePaidWithCredit = GetFieldValueIfNotDBNull(Me.OrderDS.Tables("tblOrdersTypes").Rows(0), "CanBePaidWithCredit", False)

                ClientCredStrat = GetFieldValueIfNotDBNull(Me.OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "CreditStrategyOnOrderPlacement", False)
                ClientCredDays = GetFieldValueIfNotDBNull(Me.OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "CreditDaysOnOrderPlacement", False)
                ClientCredSum = GetFieldValueIfNotDBNull(Me.OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "CreditSum", False)

                Me.myResizer.ThreadSafeControls.SetText(Me.WhatToDoLabel, OrdersTools.GetWhatToDoAfterOrderPlacementText(OrderTypeNeedsActivationBeforeConfirm, OrderTypeCanBePaidWithCredit, False, ClientCredStrat, ClientCredDays, ClientCredSum, Me.curOrderTotalCost, Me.CanClientPlaceOrder, Me.ExecuteLevel, Me.ValidUntilDT, Me.IsClientCreditUsedToPay, Nothing))

                ' The instruction call just above recomputes CanClientPlaceOrder for the new
                ' total, and the button follows its result.
                Me.OrderPlacement.Enabled = Me.CanClientPlaceOrder
            Else
                Me.myResizer.ThreadSafeControls.SetText(Me.WhatToDoLabel, "Δεν μπορείτε να προχωρήσετε σε αγορές γιατί δεν έχει οριστεί πιστωτική πολιτική ακόμα για το φροντιστήριό σας. Παρακαλούμε επικοινωνήστε μαζί μας.")
                ' Assigning to the function name sets the -1 result that marks failure, and
                ' ordering is switched off.
                CalcTotalOrderCost = -1
                Me.CanClientPlaceOrder = False
                Me.OrderPlacement.Enabled = False
            End If
        Else
            CalcTotalOrderCost = -1
            Me.CanClientPlaceOrder = False
            Me.OrderPlacement.Enabled = False
        End If

    End Function

    ''' <summary>
    ''' Swallows typed characters when FreeDurationSet is False, which leaves only the up and down
    ''' steps set by DurationStep.
    ''' </summary>
    Private Sub DurationDays_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DurationDays.KeyPress

        If Me.FreeDurationSet = False Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Reprices the order and refreshes the expiry label each time the duration changes, including
    ''' when AllDataLoaded first sets it to MinDuration.
    ''' </summary>
    Private Sub DurationDays_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DurationDays.ValueChanged

        Me.curSubscriptionNetCost = CalcCurSubscriptionNetCost(Me.CostPerYear, Me.CostPerDay, DurationDays.Value)
        Me.CalcTotalOrderCost()

        ' The new end date is counted from DateToStartService, so an active subscription that ends
        ' in 20 days, renewed for 365 days, ends 385 days from today.
        Dim EndDate As DateTime = Me.DateToStartService.AddDays(DurationDays.Value)
        Me.ExpireDateLabel.Text = "Ανανέωση έως : " & EndDate.ToShortDateString()

    End Sub
End Class
