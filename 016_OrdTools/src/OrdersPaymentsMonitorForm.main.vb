' Confirms customer payments and applies discounts to selected orders, on a form whose order-type
' and pay-method lists are filled by a background loader. The constructor queues two lookup tables
' into AllData and creates myServ, a separate server object that the button handlers use for
' queries and transactions. When each table finishes loading, an event binds it to its checked
' list and checks every item. Confirming runs one transaction per checked payment: it executes and
' marks each linked order, flags the payment and commits. A discount is turned into a factor or an
' amount and passed on for the selected orders.
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Drawing
Imports MySql.Data.MySqlClient
Imports System.Data.Common
Imports mys = sTools.mySQLServer

Partial Public Class OrdersPaymentsMonitorForm
    Inherits frmTools.BaseResizerForm

    ''' <summary>
    ''' Reports each finished table through the events handled below and must be stopped when the
    ''' form closes.
    ''' </summary>
    Private WithEvents DSDataLoader As sTools.mySQLDataLoader


    ''' <summary>
    ''' Stores the connection settings for later queries and queues two lookup SELECTs, whose
    ''' results land in AllData under the TableNames entry at the same position. It then starts the
    ''' load and creates myServ for the synchronous work done by the buttons.
    ''' </summary>
    Sub New(ByVal mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String, ByRef ParentApp As galtaNix.AppData)
        MyBase.New(50, False, False)
        ' This call is required by the designer.
        InitializeComponent()
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        Me.ParentApp = ParentApp
        ' AllData must exist before the loader is created, because the loader is handed it to
        ' fill.
        AllData = New DataSet
        Dim Statements() As String = {"SELECT `ID`, `OrderTitle` FROM `garnero_sales`.`tblOrdersTypes`",
                                      "SELECT `ID`, `PayMethodName` FROM `garnero_sales`.`tblPayMethods`"}
        ' Each name is the key later used with AllData.Tables and the string compared in
        ' DSDataLoader_DataTableLoaded.
        Dim TableNames() As String = {"tblOrdersTypes",
                                      "tblPayMethods"}
        ' The loader receives AllData, the statements with their table names, and the host and
        ' credentials saved above.
        DSDataLoader = New sTools.mySQLDataLoader("00105105400100104<5<:04Z4<51049", AllData, Statements, TableNames, sTools.mySQLServer.mySQLServers.LocalServer, Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "", False, -1, 30, False)
        ' The lists get their data only when DataTableLoaded fires for each table, so nothing
        ' below may assume they are filled.
        DSDataLoader.StartDataLoadASync()

        myServ = New sTools.mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.LocalServer, False)

        'Background image setup
        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Brushes.PaleGoldenrod))
        ''End of Background Image setup

        myResizer.LoadControls()

        OrdersLoading = False
        OrdersInSelectedPaymentsLoading = False

    End Sub

    ''' <summary>
    ''' Binds whichever table just finished to its checked list, using ID as the value and the name
    ''' column as the text. It then checks every item, so all order types and all pay methods start
    ''' out included. A table name other than the two requested is ignored. Control updates go
    ''' through myResizer.ThreadSafeControls rather than the controls' own properties.
    ''' </summary>
    Private Sub DSDataLoader_DataTableLoaded(ByVal DataTableName As String) Handles DSDataLoader.DataTableLoaded
        If DataTableName = "tblOrdersTypes" Then
            myResizer.ThreadSafeControls.SetDataSource(OrdersTypesToInclude, AllData.Tables("tblOrdersTypes"))
            myResizer.ThreadSafeControls.SetDisplayMember(OrdersTypesToInclude, "OrderTitle")
            myResizer.ThreadSafeControls.SetValueMember(OrdersTypesToInclude, "ID")
            ' Items.Count is read after binding, so with 5 order types indices 0 to 4 are checked,
            ' and an empty table checks nothing.
            For i = 0 To OrdersTypesToInclude.Items.Count - 1
                myResizer.ThreadSafeControls.SetItemChecked(OrdersTypesToInclude, i, True)
            Next i
        ElseIf DataTableName = "tblPayMethods" Then
            myResizer.ThreadSafeControls.SetDataSource(PayMethods, AllData.Tables("tblPayMethods"))
            myResizer.ThreadSafeControls.SetDisplayMember(PayMethods, "PayMethodName")
            myResizer.ThreadSafeControls.SetValueMember(PayMethods, "ID")
            For i = 0 To PayMethods.Items.Count - 1
                myResizer.ThreadSafeControls.SetItemChecked(PayMethods, i, True)
            Next i
        End If
    End Sub

    Private Sub DSDataLoader_DataTableReloadStart(ByVal DataTableName As String) Handles DSDataLoader.DataTableReloadStart
    End Sub

    ''' <summary>
    ''' Reusing the load handler rebinds the refreshed table and checks every item again, so any
    ''' unchecking the user did is lost after a reload.
    ''' </summary>
    Private Sub DSDataLoader_DataTableReloadFinished(ByVal DataTableName As String) Handles DSDataLoader.DataTableReloadFinished
        DSDataLoader_DataTableLoaded(DataTableName)
    End Sub

    Private Sub OrdersPaymentsMonitorForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Stops the loader's thread so it does not keep running after the form is gone.
        DSDataLoader.StopDataLoadThread()
    End Sub
    ''' <summary>
    ''' After a Yes on the prompt, handles each checked payment in its own transaction. It reads the
    ''' payment's linked orders with their order-type columns, executes and marks every order, then
    ''' sets IsConfirmed, ConfirmedDT and ConfirmedAccuracy and commits. A failed order or status
    ''' update rolls back only that payment and moves on. A failed payment update rolls back and
    ''' stops the whole loop.
    ''' </summary>
    Private Sub ConfirmSelectedPayments_Click(sender As Object, e As EventArgs) Handles ConfirmSelectedPayments.Click
        If MsgBox("Θέλετε σίγουρα να επιβεβαιώσετε αυτές τις παραγγελίες. Η ενέργεια αυτή δεν μπορεί να αναιρεθεί αυτόματα.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim myConn As MySqlConnection = Nothing
            Dim myTrans As MySqlTransaction = Nothing
            Dim ErrMsg As String = ""
            ' Tells the Catch block whether myConn and myTrans hold an open transaction that needs
            ' a rollback.
            Dim TransactionInProgress As Boolean = False
            Try
                ' With nothing checked, the handler only restores the cursor.
                If PaymentsList.CheckedItems.Count > 0 Then
                    Dim Stmt As String
                    Me.Cursor = Cursors.WaitCursor
                    Dim PaymentID As Integer
                    Dim OrdersTbl As DataTable
                    'Κάποιες πληρωμές επιβεβαιώθηκαν, άλλες με σφάλμα (δεν εκτελέστηκε η εντολή...). Οι επιβεβαιωμένοι πρέπει να ενεργοποιηθούν...
                    Dim AllConfirmedOK As Boolean = True
                    Dim ConfirmedPayments As Integer = 0
                    For i As Integer = 0 To PaymentsList.CheckedItems.Count - 1
                        ' CheckedItems holds the bound DataRowView rows, so the payment ID is read
                        ' from their ID column.
                        PaymentID = CInt(DirectCast(PaymentsList.CheckedItems(i), DataRowView)("ID"))
                        'Αφού έχουμε το PaymentID, βρίσκουμε τις παραγγελίες που αυτό επεβεβαιώνει και πρέπει να εκτελεστούν, στα πλαίσια της ολοκλήρωσης της εντολής execute
                        Stmt = "SELECT ord.`ID` as `OrderID`, ord.*, ordt.* " &
                               "FROM `garnero_sales`.`tblPaymentsOrders` as po " &
                               "INNER JOIN `garnero_sales`.`tblPayments` as p " &
                               "ON po.`cboPaymentsID` = p.`ID` " &
                               "INNER JOIN `garnero_sales`.`tblOrders` as ord " &
                               "ON po.`cboOrdersID` = ord.`ID` " &
                               "INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt " &
                               "ON ord.`cboOrderTypesID` = ordt.`ID` " &
                               "WHERE `cboPaymentsID` = " & CStr(PaymentID)
                        ' The orders are read without myConn or myTrans, before this payment's
                        ' transaction starts.
                        OrdersTbl = myServ.GetDataTable(Stmt, Nothing, ErrMsg, False, -1, False, Nothing, Nothing)
                        ' myConn and myTrans go to TransactionStart and then to every write for
                        ' this payment, so those writes share one transaction.
                        If myServ.TransactionStart(myConn, myTrans, ErrMsg) Then
                            TransactionInProgress = True
                            Dim PaymentOK As Boolean = True
                            If OrdersTbl IsNot Nothing Then
                                ' Each order is executed at the CreateAndFullyActivate level with
                                ' the NewStudentOrder value from the application's parameters
                                ' table. Its status becomes HolePaymentDoneAndConfirmed only after
                                ' a successful execution, and the first failure ends this loop
                                ' with PaymentOK False.
                                For Each r As DataRow In OrdersTbl.Rows
                                    'Π'ρώτα εκτελούμε τις παραγγελίες και έπειτα ενημερώνουμε την επεβαίωση των πληρωμών.
                                    If OrdersTools.ExecuteOrder(r, OrdersTools.OrderExecuteLevels.CreateAndFullyActivate, Nothing, GMAppObjs.GMApplication.myApp.AppDS.Tables("tblGMApp_Params")(0)("NewStudentOrder"), mySQLServerHost, mySQLUsers, mySQLUsersPasswords, myServ, myConn, myTrans) Then
                                        'The order executed normally, so we mark it as executed.
                                        If Not OrdersTools.UpdateOrderStatus(r("OrderID"), False, OrdersTools.OrderStatuses.HolePaymentDoneAndConfirmed, myServ, myConn, myTrans) Then
                                            MsgBox("Σφάλμα κατά την ενημέρωση των στοιχείων της παραγγελίας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                            AllConfirmedOK = False
                                            PaymentOK = False
                                            Exit For
                                        End If
                                    Else
                                        MsgBox("Σφάλμα κατά την εκτέλεση της παραγγελίας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                        AllConfirmedOK = False
                                        PaymentOK = False
                                        Exit For
                                    End If
                                Next r
                                'Τώρα ενημερώνουμε τις πληρωμές
                                If PaymentOK Then
                                    ' Runs when every order for this payment succeeded, and also
                                    ' when the payment had no orders. ConfirmedAccuracy's current
                                    ' value is written as is, and the timestamp comes from the
                                    ' server's now().
                                    Stmt = "UPDATE `garnero_sales`.`tblPayments` SET `IsConfirmed` = '1', `ConfirmedDT` = now(), `ConfirmedAccuracy` = '" & CStr(ConfirmedAccuracy.Value) & "' " &
                                        "WHERE `ID` = " & CStr(PaymentID)
                                    ' Exactly one affected row counts as success; 0 rows, for
                                    ' example when the ID no longer exists, takes the error
                                    ' branch.
                                    If myServ.ExecuteSqlCommand(Stmt, Nothing, ErrMsg, False, myConn, myTrans, -1, False, False) = 1 Then
                                        ' The payment is counted only after the commit succeeds.
                                        If myServ.TransactionEnd(myConn, myTrans, ErrMsg) Then
                                            ConfirmedPayments += 1
                                        Else
                                            AllConfirmedOK = False
                                            ' A failed commit rolls back this payment, and the
                                            ' loop continues with the next one.
                                            RollbackTransaction(myConn, myTrans)
                                            MsgBox("Σφάλμα κατά τον τερματισμό της επιβεβαίωσης της πληρωμής με ID = " & CStr(PaymentID) & ". Οι παραγγελίες που εκτελέστηκαν ακυρώθηκαν.", MsgBoxStyle.Exclamation)
                                        End If
                                    Else
                                        MsgBox("Σφάλμα κατά την ενημέρωση της πληρωμής με ID = " & CStr(PaymentID) & ". Οι παραγγελίες που εκτελέστηκαν ακυρώθηκαν.", MsgBoxStyle.Exclamation)
                                        AllConfirmedOK = False
                                        RollbackTransaction(myConn, myTrans)
                                        TransactionInProgress = False
                                        ' This Exit For leaves the outer payments loop, so the
                                        ' remaining checked payments are not processed.
                                        Exit For
                                    End If
                                Else
                                    ' The order failure has already shown its own message; only
                                    ' this payment's transaction is rolled back, and the next
                                    ' payment follows.
                                    RollbackTransaction(myConn, myTrans)
                                End If
                            Else
                                ' Reached when the orders query returned Nothing; ErrMsg is
                                ' appended to the message.
                                MsgBox("Σφάλμα κατά την επιβεβαίωση της πληρωμής με ID = " & CStr(PaymentID) & ". Καμία από τις παραγγελίες τις δεν εκτελέστηκε. | " & ErrMsg, MsgBoxStyle.Exclamation)
                                AllConfirmedOK = False
                                RollbackTransaction(myConn, myTrans)
                            End If
                            ' Cleared after every path that committed or rolled back, before the
                            ' next payment starts.
                            TransactionInProgress = False
                        Else
                            ' TransactionStart failed, so nothing was written for this payment and
                            ' no rollback is attempted.
                            MsgBox("Σφάλμα κατά την επιβεβαίωση της πληρωμής με ID = " & CStr(PaymentID) & ". Καμία από τις παραγγελίες τις δεν εκτελέστηκε. | " & ErrMsg, MsgBoxStyle.Exclamation)
                            AllConfirmedOK = False
                        End If
                    Next i
                    If AllConfirmedOK Then
                        MsgBox("Όλες οι πληρωμές επιβεβαιώθηκαν με επιτυχία και όλα τα προϊόντα που συσχετίζονταν μ' αυτές δημιουργήθηκαν και ενεργοποιήθηκαν οριστικά.", MsgBoxStyle.Information)
                    Else
                        ' With 3 payments checked and 2 committed, the message reports 2 of 3;
                        ' with none committed, a single retry message is shown.
                        If ConfirmedPayments = 0 Then
                            MsgBox("Καμία από τις πληρωμές δεν επιβεβαιώθηκε από κάποιο σφάλμα. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                        Else
                            MsgBox("Επιβεβαιώθηκαν " & CStr(ConfirmedPayments) & " από τις " & CStr(PaymentsList.CheckedItems.Count) & " πληρωμές και γι' αυτές ενεργοποιήθηκαν τα προϊόντα. Για τις άλλες δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                        End If
                    End If
                    'Now we reload the previous payments, which should be empty
                    If ConfirmedPayments > 0 Then
                        ' Refreshes the payments list only when at least one payment was
                        ' committed.
                        ShowPaymentsSub()
                    End If
                    ''End Of Now we reload the previous payments, which should be empty
                End If
            Catch ex As Exception
                ' If the exception came with no open transaction, only the message is shown.
                If TransactionInProgress Then
                    RollbackTransaction(myConn, myTrans)
                End If
                MsgBox("ConfirmSelectedPayments_Click : " & ex.Message & " - Έγινε rollback.", MsgBoxStyle.Critical)
            End Try
            ' Reached after both success and exception, so the wait cursor is cleared once the
            ' prompt was answered Yes.
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub OrdersList_SelectedValueChanged(sender As Object, e As EventArgs) Handles OrdersList.SelectedValueChanged
        DiscountGroup.Enabled = OrdersList.SelectedItems.Count > 0
    End Sub

    ''' <summary>
    ''' Collects the selected order IDs and turns the chosen method and amount into DiscountValue.
    ''' It passes both to ApplyDiscountToNotPaidOrders together with the reverse flag, and shows the
    ''' orders again on success.
    ''' </summary>
    Private Sub ApplyDiscountButton_Click(sender As Object, e As EventArgs) Handles ApplyDiscountButton.Click
        Me.Cursor = Cursors.WaitCursor
        Dim SelectedOrders(OrdersList.SelectedItems.Count - 1) As Integer
        Dim Method As DiscountMethods
        Dim OrdersStr As String = ""
        For i = 0 To OrdersList.SelectedItems.Count - 1
            SelectedOrders(i) = CInt(DirectCast(OrdersList.SelectedItems(i), DataRowView)("ID"))
            OrdersStr &= CStr(SelectedOrders(i)) & ","
        Next i
        ' Drops the trailing comma, so "12,15,20," becomes "12,15,20" for the IN filter below.
        OrdersStr = OrdersStr.TrimEnd(","c)

        Dim OK As Boolean = True
        Dim DiscountValue As Double

        If DiscountPercentage.Checked Then
            If Not ReverseDiscount.Checked Then
                ' Percentage: 20 gives 0.2; reversed, 20 gives 100/80 = 1.25.
                DiscountValue = CDbl(DiscountNum.Value) / 100
            Else
                DiscountValue = 100 / (100 - CDbl(DiscountNum.Value))
            End If
            Method = DiscountMethods.Percentage
        ElseIf DiscountHole.Checked Then
            ' The orders shown (ShowOrders_Click) hold the sums. The filter uses the IDs joined with
            ' commas, e.g. "ID IN (12,15,20)".
            Dim sum As Object = CType(OrdersList.DataSource, DataTable).Compute("SUM(NetSum)", "ID IN (" & OrdersStr & ")")
            If Not ReverseDiscount.Checked Then
                ' A fixed amount over the whole selection becomes a fraction of the selected
                ' orders' NetSum total: 50 over a sum of 200 gives 0.25.
                DiscountValue = DiscountNum.Value / sum
            Else
                ' Reversed: 50/(50+200) = 0.2, then 1/(1-0.2) = 1.25. That is the same factor a
                ' reversed 20% gives, which is why Method is Percentage here too.
                DiscountValue = DiscountNum.Value / (DiscountNum.Value + sum)
                DiscountValue = 1 / (1 - DiscountValue)
            End If
            Method = DiscountMethods.Percentage
        ElseIf DiscountPerOrder.Checked Then
            ' The per-order amount is passed unchanged; reversing negates it, so 10 becomes -10.
            DiscountValue = CDbl(DiscountNum.Value)
            If ReverseDiscount.Checked Then
                DiscountValue = -DiscountValue
            End If
            Method = DiscountMethods.PerOrderSum
        Else
            ' No method option is checked, so nothing is applied and only the cursor is restored.
            OK = False
            MsgBox("Δεν έχετε επιλέξει την μέθοδο έκπτωσης που θέλετε.", MsgBoxStyle.Exclamation)
        End If

        If OK Then
            ' The reverse flag is passed along with the value that was already adjusted above.
            If ApplyDiscountToNotPaidOrders(SelectedOrders, Method, ReverseDiscount.Checked, DiscountValue) Then
                MsgBox("Η έκπτωση τοποθετήθηκε με επιτυχία.", MsgBoxStyle.Information)
                ' Showing the orders again brings the list's sums up to date after the discount.
                ShowOrders_Click(ShowOrders, EventArgs.Empty)
            End If
        End If

        Me.Cursor = Cursors.Default
    End Sub


End Class
