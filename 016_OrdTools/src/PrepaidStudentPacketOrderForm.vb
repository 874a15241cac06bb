' Lets a client pick a prepaid student packet and place an order for it, using the packets, the
' client's payment options and order type 2 read from the database. The constructor starts an
' asynchronous load into a shared DataSet, and the per-table and all-loaded events bind the packet
' list, show the credit balance and enable the order button. Choosing a packet works out the net
' or VAT-inclusive cost and asks OrdersTools for the guidance text and the order flags kept in
' fields. Clicking the order button reads and locks the client's credit strategy again inside one
' transaction. It then places the order, executes it if needed, updates its status, deducts
' credit, and either commits or rolls back.
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports SUTools
Imports sTools

Public Class PrepaidStudentPacketOrderForm
    Inherits frmTools.BaseResizerForm

    ''' <summary>
    ''' Set to True only after the order transaction has committed in OrderPlacement_Click. It is
    ''' public, so whoever opened the form can read it after the form closes.
    ''' </summary>
    Public OrderPlacedOk As Boolean
    ''' <summary>
    ''' Holds the three tables filled by DSDataLoader, named as in selObjNames. It stays Nothing
    ''' when the constructor receives a negative client ID.
    ''' </summary>
    Private AllData As DataSet

    Private cboClientID As Integer            'The cboClientID of the client

    ''' <summary>
    ''' Set only by the AllDataLoaded handler. Until then list selections are cleared and the order
    ''' click does nothing.
    ''' </summary>
    Private PacketsLoaded As Boolean          'An indicator if the packets have been loaded

    ''' <summary>
    ''' Equals curPacketNetSum when the order needs no invoice, otherwise the net price plus the FPA
    ''' percent, rounded to two decimals. This is the amount deducted from the client's credit.
    ''' </summary>
    Private curPacketTotalCost As Single      'The price with FPA
    Private curPacketNetSum As Single         'The price with no FPA
    Private curClientFPA As Integer           'The current client FPA
    Private curClientWantsInvoice As Boolean  'An indicator if the client wants an invoice for the single order

    ''' <summary>
    ''' The only assignment in this class sets it to False, so if it ever becomes True, that happens
    ''' through the GetWhatToDoAfterOrderPlacementText calls that receive it.
    ''' </summary>
    Private CanClientPlaceOrder As Boolean
    ''' <summary>
    ''' ExecuteLevel, ValidUntilDT and IsClientCreditUsedToPay are never assigned directly in this
    ''' class. They are handed to GetWhatToDoAfterOrderPlacementText and then read when executing
    ''' the order and when deciding whether to deduct credit.
    ''' </summary>
    Private ExecuteLevel As OrdersTools.OrderExecuteLevels
    Private ValidUntilDT As Date?
    Private IsClientCreditUsedToPay As Boolean
    Private InvoiceOverride As Integer      '0 = Config From Client , 1 = Force Invoice, 2 = Force no Invoice

    ''' <summary>
    ''' Decided for each selected packet from InvoiceOverride and the client's NoInvoiceClient flag.
    ''' An InvoiceOverride outside 0 to 2 leaves the previous value in place, which is False before
    ''' any selection.
    ''' </summary>
    Private curOrderNeedsInvoice As Boolean     'An indicator of the real order invoice status


    ''' <summary>
    ''' Declared WithEvents so the DataTableLoaded and AllDataLoaded handlers below are wired to it.
    ''' It stays Nothing when the client ID is negative, which FormClosing checks.
    ''' </summary>
    Private WithEvents DSDataLoader As sTools.mySQLDataLoader
    ''' <summary>
    ''' Kept so a separate sTools.mySQLServer can be built for the order transaction, and passed on
    ''' to OrdersTools.ExecuteOrder.
    ''' </summary>
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    ''' <summary>
    ''' With a negative cboClientID no loader is created, so no data arrives and the order button,
    ''' disabled in Load, stays disabled.
    ''' </summary>
    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, cboClientID As Integer)

        ' This call is required by the designer.
        MyBase.New(50, False, False)
        InitializeComponent()

        Me.cboClientID = cboClientID

        'Default values
        Me.PacketsLoaded = False
        Me.OrderPlacedOk = False

        ' Add any initialization after the InitializeComponent() call.
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords

        'Initialize data
        If Me.cboClientID >= 0 Then
            Me.AllData = New DataSet

            ' The registry value defaults to "false" and is converted to Boolean. Concatenated
            ' into the SQL below it becomes True or False, so when set, the OR clause returns
            ' every packet regardless of IsVisible.
            Dim ShowAllProducts As Boolean = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GartaNix\3", "ShowAllProducts", "false")

            'Prepare the Select Sql Command that loads the necessary data
            Dim selSQLs() As String = {"SELECT * FROM `garnero_sales`.`tblStudentPrepaidPackets` WHERE (`IsVisible` <> 0) OR (" & ShowAllProducts & ") ORDER BY `ViewOrder`",
                                               "SELECT * FROM `garnero_sales`.`tblClientsPaymentsOptions` WHERE `cboClientID` = " & Me.cboClientID,
                                               "SELECT * FROM `garnero_sales`.`tblOrdersTypes` WHERE ID = " & 2}
            ' These names must line up by position with selSQLs. The handlers and
            ' WaitForDataTableToLoad look tables up by these names.
            Dim selObjNames() As String = {"tblStudentPrepaidPackets", "tblClientsPaymentsOptions", "tblOrdersTypes"}
            ' Its DataTableLoaded and AllDataLoaded events drive the handlers below.
            Me.DSDataLoader = New sTools.mySQLDataLoader("00105105400100104<5<:04Z4<51049", Me.AllData, selSQLs, selObjNames, sTools.mySQLServer.mySQLServers.GartaNixSales, Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "", False, -1, 30, False)
            ' Loading does not block the constructor, so the event handlers change controls
            ' through myResizer.ThreadSafeControls.
            Me.DSDataLoader.StartDataLoadASync()
        End If

        'Set the background
        Me.myResizer.SetBackgroundImage(Me.myResizer.CreateBlankBackground(Brushes.LightSalmon))
        Me.myResizer.LoadControls()

    End Sub

    ''' <summary>
    ''' Enables the button once every table is in. Each later packet selection then overwrites the
    ''' enabled state with CanClientPlaceOrder.
    ''' </summary>
    Private Sub DSDataLoader_AllDataLoaded() Handles DSDataLoader.AllDataLoaded
        Me.PacketsLoaded = True
        Me.myResizer.ThreadSafeControls.SetEnabled(Me.OrderPlacement, True)
    End Sub

    ''' <summary>
    ''' Only the packets and payment options tables update controls here. tblOrdersTypes is read
    ''' later, when a packet is selected or the order is placed.
    ''' </summary>
    Private Sub DSDataLoader_DataTableLoaded(ByVal DataTableName As String) Handles DSDataLoader.DataTableLoaded
        If DataTableName = "tblStudentPrepaidPackets" Then
            ' Binding the list can raise SelectedIndexChanged before PacketsLoaded is True. That
            ' handler then clears the selection, so no price is shown until a packet is picked
            ' after all the data is in.
            Me.myResizer.ThreadSafeControls.SetDataSource(Me.StudentPrepaidPacketsList, Me.AllData.Tables("tblStudentPrepaidPackets"))
            Me.myResizer.ThreadSafeControls.SetDisplayMember(Me.StudentPrepaidPacketsList, "PrepaidPacketName")
            Me.myResizer.ThreadSafeControls.SetValueMember(Me.StudentPrepaidPacketsList, "ID")
        ElseIf DataTableName = "tblClientsPaymentsOptions" Then
            'Update client credit label
            If Me.AllData.Tables("tblClientsPaymentsOptions").Rows.Count = 1 Then
                Me.myResizer.ThreadSafeControls.SetText(Me.ClientCreditSumLabel, "Πιστωτικό υπόλοιπο : " & Me.AllData.Tables("tblClientsPaymentsOptions").Rows(0)("CreditSum") & "€")
            Else
                Me.myResizer.ThreadSafeControls.SetText(Me.WhatToDoLabel, "Δεν μπορείτε να προχωρήσετε σε αγορές γιατί δεν έχει οριστεί πιστωτική πολιτική ακόμα για το φροντιστήριό σας. Παρακαλούμε επικοινωνήστε μαζί μας.")
            End If
        End If
    End Sub

    Private Sub PrepaidStudentPacketOrderForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The loader exists only when the client ID was non-negative.
        If Not IsNothing(Me.DSDataLoader) Then
            'Stop the threads
            Me.DSDataLoader.StopDataLoadThread()
        End If
    End Sub

    Private Sub PrepaidStudentPacketOrderForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Stays disabled until AllDataLoaded has fired and a packet selection leaves
        ' CanClientPlaceOrder True.
        Me.OrderPlacement.Enabled = False

        'Add the link to the pdf file
        Dim tmpHomePacketsPDFLink As New LinkLabel.Link
        tmpHomePacketsPDFLink.LinkData = "http://www.vendor.example/Sales/HomePackets.pdf"
        Me.HomePacketsPDFLink.Links.Add(tmpHomePacketsPDFLink)
    End Sub

    Private Sub HomePacketsPDFLink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles HomePacketsPDFLink.LinkClicked
        ' LinkData holds the address set in Load, and Process.Start opens it with the system's
        ' default handler.
        Process.Start(e.Link.LinkData)
    End Sub

    ''' <summary>
    ''' Recomputes price, invoice status and order flags on every selection change.
    ''' OrderPlacement_Click relies on the fields left here.
    ''' </summary>
    Private Sub StudentPrepaidPacketsList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles StudentPrepaidPacketsList.SelectedIndexChanged
        If Me.PacketsLoaded Then
            ' Both waits use 30 as their limit. If either table is not ready in time, the handler
            ' does nothing and the previous price and flags stay.
            If Me.DSDataLoader.WaitForDataTableToLoad("tblClientsPaymentsOptions", 30) Then
                If Me.DSDataLoader.WaitForDataTableToLoad("tblOrdersTypes", 30) Then

                    If Me.AllData.Tables("tblClientsPaymentsOptions").Rows.Count = 1 Then
                        'Update the display price
                        'Select the row from the datatable

                        Dim selRows() As DataRow = Me.AllData.Tables("tblStudentPrepaidPackets").Select("ID = " & Me.StudentPrepaidPacketsList.SelectedValue)
                        If selRows.Count = 1 Then
                            Me.curPacketNetSum = selRows(0)("NetPrice")
                            Me.curClientFPA = Me.AllData.Tables("tblClientsPaymentsOptions").Rows(0)("FPA")

                            ' The packet's InvoiceOverride takes precedence over the client's own
                            ' preference, as decided just below.
                            Me.InvoiceOverride = gDBTools.GetFieldValueIfNotDBNull(selRows(0), "InvoiceOverride", True)
                            ' NoInvoiceClient is inverted, so a client flagged as no-invoice gets
                            ' curClientWantsInvoice False.
                            Me.curClientWantsInvoice = Not Me.AllData.Tables("tblClientsPaymentsOptions").Rows(0)("NoInvoiceClient")

                            'Check if the current order needs an invoice or not
                            If Me.InvoiceOverride = 0 Then
                                'Get the configuration from the client
                                Me.curOrderNeedsInvoice = Me.curClientWantsInvoice
                            ElseIf Me.InvoiceOverride = 1 Then
                                'Force inovice
                                Me.curOrderNeedsInvoice = True
                            ElseIf Me.InvoiceOverride = 2 Then
                                'Force no invoice
                                Me.curOrderNeedsInvoice = False
                            End If

                            If Not Me.curOrderNeedsInvoice Then
                                Me.PacketPriceLabel.Text = "Κόστος (χωρίς ΦΠΑ) : " & Me.curPacketNetSum & "€"
                                ' Without an invoice no FPA is added, so the total equals the net
                                ' price, and that is also what gets deducted from credit.
                                Me.curPacketTotalCost = Me.curPacketNetSum
                            Else
                                ' FPA is an integer percent. Example: net 19.99 with FPA 24 gives
                                ' 19.99 + 4.7976 = 24.7876, rounded to 24.79; net 100 with FPA 24
                                ' gives 124.
                                Me.curPacketTotalCost = Math.Round(Me.curPacketNetSum + (Me.curPacketNetSum * Me.curClientFPA) / 100.0, 2)
                                Me.PacketPriceLabel.Text = "Κόστος (με ΦΠΑ) : " & Me.curPacketTotalCost & "€"
                            End If

                            'Refresh the what to do label
                            Dim CanBeActivatedBeforeConfirm As Boolean = gDBTools.GetFieldValueIfNotDBNull(Me.AllData.Tables("tblOrdersTypes").Rows(0), "CanBeActivatedBeforeConfirm", False)
                            Dim CanBePaidWithCredit As Boolean = gDBTools.GetFieldValueIfNotDBNull(Me.AllData.Tables("tblOrdersTypes").Rows(0), "CanBePaidWithCredit", False)

                            ' These values come from the cached options row and may have changed
                            ' on the server by click time. OrderPlacement_Click works them out
                            ' again from a freshly locked row.
                            Dim CreditStrategyOnOrderPlacement As Integer = gDBTools.GetFieldValueIfNotDBNull(Me.AllData.Tables("tblClientsPaymentsOptions").Rows(0), "CreditStrategyOnOrderPlacement", False)
                            Dim CreditDaysOnOrderPlacement As Integer = gDBTools.GetFieldValueIfNotDBNull(Me.AllData.Tables("tblClientsPaymentsOptions").Rows(0), "CreditDaysOnOrderPlacement", False)
                            Dim CreditSum As Single = gDBTools.GetFieldValueIfNotDBNull(Me.AllData.Tables("tblClientsPaymentsOptions").Rows(0), "CreditSum", False)

                            ' The third argument is always False from this form. The fields passed
                            ' after the total cost are what the button state and the order click
                            ' then read.
                            Me.myResizer.ThreadSafeControls.SetText(Me.WhatToDoLabel, OrdersTools.GetWhatToDoAfterOrderPlacementText(CanBeActivatedBeforeConfirm,
                                                                CanBePaidWithCredit,
                                                                False,
                                                                CreditStrategyOnOrderPlacement,
                                                                CreditDaysOnOrderPlacement,
                                                                CreditSum,
                                                                Me.curPacketTotalCost,
                                                                Me.CanClientPlaceOrder,
                                                                Me.ExecuteLevel,
                                                                Me.ValidUntilDT,
                                                                Me.IsClientCreditUsedToPay,
                                                                Nothing))

                            ' The button follows whatever CanClientPlaceOrder holds after the call
                            ' above.
                            Me.OrderPlacement.Enabled = Me.CanClientPlaceOrder
                        Else
                            MsgBox("!! δεν βρέθηκε το πακέτο !!", MsgBoxStyle.Critical)
                        End If
                    Else
                        Me.myResizer.ThreadSafeControls.SetText(Me.WhatToDoLabel, "Δεν μπορείτε να προχωρήσετε σε αγορές γιατί δεν έχει οριστεί πιστωτική πολιτική ακόμα για το φροντιστήριό σας. Παρακαλούμε επικοινωνήστε μαζί μας.")
                        ' Cleared so the order click cannot proceed for a client without exactly
                        ' one payment options row.
                        Me.CanClientPlaceOrder = False
                        Me.OrderPlacement.Enabled = False
                    End If
                End If
            End If
        Else
            ' Selections made before loading finishes, including the one caused by binding the
            ' list, are undone so no stale price is shown.
            Me.StudentPrepaidPacketsList.ClearSelected()
        End If
    End Sub

    Private Sub OrderPlacement_Click(sender As Object, e As EventArgs) Handles OrderPlacement.Click
        ' Without loaded packets or a selected item, the click only resets the cursor.
        If Me.PacketsLoaded AndAlso Me.StudentPrepaidPacketsList.SelectedItem IsNot Nothing Then
            Me.Cursor = Cursors.WaitCursor

            'Check if the studentproduct has the necessary fields
            Dim selRows() As DataRow = Me.AllData.Tables("tblStudentPrepaidPackets").Select("ID = " & Me.StudentPrepaidPacketsList.SelectedValue)
            If selRows.Count = 1 Then
                'Begin Transaction
                Dim mySQLConnection As MySql.Data.MySqlClient.MySqlConnection = Nothing
                Dim mySQLTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim errMessage As String = ""
                Dim selSQL As String = ""
                ' Tracks whether a transaction is open, so Catch and Finally roll back only a
                ' started transaction and never twice.
                Dim TransactionStarted As Boolean = False
                Dim newOrderID As Integer

                ' A separate server object is used for the whole placement, so every statement
                ' below runs on the one connection and transaction opened next.
                Dim curmySQLServer As New sTools.mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.GartaNixSales, False)

                Try
                    ' If the transaction cannot start, nothing is shown and only the connection
                    ' cleanup in Finally runs.
                    If curmySQLServer.TransactionStart(mySQLConnection, mySQLTransaction, errMessage) Then
                        TransactionStarted = True

                        'DOWNLOAD the clients credit strategy from the server and LOCK it
                        Dim ClientCreditStrategy As DataRow = Nothing
                        ' The credit strategy is read again inside the transaction, so the
                        ' guidance text, the CanClientPlaceOrder decision and the credit deduction
                        ' use current server values rather than the cached ones.
                        If OrdersTools.DownloadAndLockClientCreditStrategy(Me.cboClientID, ClientCreditStrategy, curmySQLServer, mySQLConnection, mySQLTransaction) Then
                            'Get the WhatHappensAfterOrderPlacement text again and show it under the order form
                            Dim CanBeActivatedBeforeConfirm As Boolean = gDBTools.GetFieldValueIfNotDBNull(Me.AllData.Tables("tblOrdersTypes").Rows(0), "CanBeActivatedBeforeConfirm", False)
                            Dim CanBePaidWithCredit As Boolean = gDBTools.GetFieldValueIfNotDBNull(Me.AllData.Tables("tblOrdersTypes").Rows(0), "CanBePaidWithCredit", False)

                            Dim CreditStrategyOnOrderPlacement As Integer = gDBTools.GetFieldValueIfNotDBNull(ClientCreditStrategy, "CreditStrategyOnOrderPlacement", False)
                            Dim CreditDaysOnOrderPlacement As Integer = gDBTools.GetFieldValueIfNotDBNull(ClientCreditStrategy, "CreditDaysOnOrderPlacement", False)
                            Dim CreditSum As Single = gDBTools.GetFieldValueIfNotDBNull(ClientCreditStrategy, "CreditSum", False)

                            ' Working the flags out again here can turn CanClientPlaceOrder off
                            ' when the server values no longer allow the order, and the user is
                            ' then told to close and retry.
                            Me.WhatToDoLabel.Text = OrdersTools.GetWhatToDoAfterOrderPlacementText(CanBeActivatedBeforeConfirm,
                                                                    CanBePaidWithCredit,
                                                                    False,
                                                                    CreditStrategyOnOrderPlacement,
                                                                    CreditDaysOnOrderPlacement,
                                                                    CreditSum,
                                                                    Me.curPacketTotalCost,
                                                                    Me.CanClientPlaceOrder,
                                                                    Me.ExecuteLevel,
                                                                    Me.ValidUntilDT,
                                                                    Me.IsClientCreditUsedToPay,
                                                                    Nothing)

                            If Me.CanClientPlaceOrder Then
                                'PLACE the order FIRST and then proceed with the rest of the executions
                                newOrderID = OrdersTools.PlaceOrderPrepaidStudentPacket(Me.cboClientID, Me.curPacketNetSum, Me.curClientFPA, Me.curOrderNeedsInvoice, Me.IsClientCreditUsedToPay,
                                                                                        selRows(0)("cboStudentProductsID"),
                                                                                        selRows(0)("TotalUsers"),
                                                                                        selRows(0)("TotalHours"),
                                                                                        selRows(0)("TotalDuration"),
                                                                                        curmySQLServer, mySQLConnection, mySQLTransaction)

                                If newOrderID > 0 Then
                                    'Check if order needs execute. Prepaid Student packs (non Hole) do not need execution
                                    Dim OrderExecutedOK As Boolean = False
                                    ' An ExecuteLevel of zero skips execution and counts as
                                    ' success.
                                    If Me.ExecuteLevel <> 0 Then
                                        'Get the order PLUS order type info
                                        selSQL = "SELECT ord.`ID` as `OrderID`, ord.*, ordt.* FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE ord.`ID` = " & newOrderID
                                        Dim CurOrderData As DataTable = curmySQLServer.GetDataTable(selSQL, Nothing, errMessage, False, -1, False, mySQLConnection, mySQLTransaction)

                                        'Execute the order
                                        If Not CurOrderData Is Nothing AndAlso CurOrderData.Rows.Count = 1 Then
                                            ' The NewStudentOrder value comes from the first row
                                            ' of the application's tblGMApp_Params table.
                                            If OrdersTools.ExecuteOrder(CurOrderData.Rows(0), Me.ExecuteLevel, Me.ValidUntilDT, GMAppObjs.GMApplication.myApp.AppDS.Tables("tblGMApp_Params")(0).Item("NewStudentOrder"), Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, curmySQLServer, mySQLConnection, mySQLTransaction) Then
                                                'Order execute completed ok
                                                OrderExecutedOK = True
                                            Else
                                                MsgBox("Σφάλμα κατά την προσπάθεια εκτέλεσης της παραγγελίας σας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                            End If
                                        Else
                                            MsgBox("Σφάλμα κατά την εύρεση των δεδομένων της παραγγελίας σας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                        End If
                                    Else
                                        'No need to execute
                                        OrderExecutedOK = True
                                    End If

                                    ' When execution has failed, a message has already been shown
                                    ' and the Finally block rolls back the placed order.
                                    If OrderExecutedOK Then
                                        'REMOVE CREDIT based on the existing amount
                                        'REDUCE CREDIT LIMIT

                                        'Check the order status and set it accordingly
                                        Dim NewStatus As OrdersTools.OrderStatuses
                                        ' A zero net price is recorded as a no-cost order. Any
                                        ' other price gets HolePaymentPending.
                                        If Me.curPacketNetSum = 0 Then
                                            'Free order
                                            NewStatus = OrdersTools.OrderStatuses.NoCostOrder
                                        Else
                                            NewStatus = OrdersTools.OrderStatuses.HolePaymentPending
                                        End If

                                        'Set it as paid with credit
                                        'OrderType is paid with credit, so it is also paid and confirmend and completed
                                        If OrdersTools.UpdateOrderStatus(newOrderID, Me.IsClientCreditUsedToPay, NewStatus, curmySQLServer, mySQLConnection, mySQLTransaction) Then
                                            'Remove the credit from the client
                                            Dim CreditRemovedOK As Boolean = False
                                            If Me.IsClientCreditUsedToPay Then
                                                ' The amount deducted is curPacketTotalCost. For
                                                ' example, a packet with net 50 and FPA 24 removes
                                                ' 62 when it needs an invoice and 50 when it does
                                                ' not.
                                                selSQL = "UPDATE `garnero_sales`.`tblClientsPaymentsOptions` SET `CreditSum` = `CreditSum` - @TotalSum WHERE `cboClientID` = @cboClientID;"
                                                If curmySQLServer.ExecuteSqlCommand(selSQL, curmySQLServer.GetParamArrayList("@cboClientID", Me.cboClientID,
                                                                               "@TotalSum", sTools.mySQLServer.ConvertDoubleToMySqlString(Me.curPacketTotalCost)),
                                                                                                    errMessage, False, mySQLConnection, mySQLTransaction, -1, False, False) > 0 Then
                                                    CreditRemovedOK = True
                                                End If
                                            Else
                                                CreditRemovedOK = True
                                            End If

                                            'Order Completed successfully
                                            If CreditRemovedOK Then
                                                ' Only this commit makes the order permanent.
                                                ' OrderPlacedOk is set after it, so Finally skips
                                                ' the rollback.
                                                If curmySQLServer.TransactionEnd(mySQLConnection, mySQLTransaction, errMessage) Then
                                                    Me.OrderPlacedOk = True
                                                    MsgBox("Η παραγγελία σας τοποθετήθηκε με επιτυχία.", MsgBoxStyle.Information)
                                                    ' Closing from inside Try still runs Finally, which
                                                    ' then only closes the connection.
                                                    Me.Close()
                                                Else
                                                    ' A failed commit leaves OrderPlacedOk False, so
                                                    ' Finally calls OrdersTools.RollbackTransaction.
                                                    MsgBox("Σφάλμα κατά την ολοκλήρωση της τοποθέτησης της παραγγελίας σας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                                End If
                                            End If

                                        Else
                                            MsgBox("Σφάλμα κατά την ενημέρωση της παραγγελίας σας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά", MsgBoxStyle.Exclamation)
                                        End If
                                    End If
                                    'Else order execute nok so msgBox raised
                                Else
                                    MsgBox("Σφάλμα κατά την τοποθέτηση της παραγγελίας σας (1). Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                End If
                            Else
                                ' Reached when the freshly read credit strategy no longer allows
                                ' placing the order.
                                MsgBox("Δεν είναι δυνατή η τοποθέτηση της παραγγελίας σας. Κλείστε το παράθυρο και δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                            End If
                        Else
                            MsgBox("Σφάλμα κατά την ανάγνωση της πιστωτικής πολιτικής του πελάτη. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                        End If
                    End If
                Catch ex As Exception
                    ' The rollback only happens once TransactionStart has succeeded.
                    If TransactionStarted Then
                        'Rollback Transaction
                        mySQLTransaction.Rollback()
                        ' Cleared so the Finally block does not attempt a second rollback.
                        TransactionStarted = False
                    End If
                    MsgBox("Σφάλμα κατά την τοποθέτηση της παραγγελίας. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                Finally
                    ' Covers every path that returned False without throwing while the transaction
                    ' was open, including the credit deduction path.
                    If TransactionStarted AndAlso Not Me.OrderPlacedOk Then OrdersTools.RollbackTransaction(mySQLConnection, mySQLTransaction)
                    ' The connection is closed on every path, success or failure, whenever one was
                    ' obtained.
                    If mySQLConnection IsNot Nothing Then
                        mySQLConnection.Close()
                    End If
                End Try
            End If
        End If

        ' Reached on every path, including when no packet was selected.
        Me.Cursor = Cursors.Default
    End Sub
End Class
