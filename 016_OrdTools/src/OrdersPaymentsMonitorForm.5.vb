' Cancels orders that either issued a subscription code or added credit to a client, deciding from
' the order's execution state, the code's recorded usage or the client's current credit whether
' cancellation is allowed, and asking the operator through message boxes where the rules leave a
' choice. Both cancel functions run their updates through myServ on the connection and transaction
' the caller passes in, and neither commits nor rolls back, so the caller acts on the Boolean they
' return. CancelCreditOrder may first cancel other credit-paid orders of the same client through
' CancelOrder, inside that same transaction. The remaining handlers tie filter lists to their
' check boxes and export the IDs of listed orders to Excel.
Imports frmTools
Imports galtaNix
Imports sTools
Imports System.Threading
Imports cTools
Imports System.Net.Mail
Imports MySql.Data.MySqlClient
Imports emTools

Partial Public Class OrdersPaymentsMonitorForm
    Inherits BaseResizerForm
    ''' <summary>
    ''' Members carry fixed integer values, percentage as 1 and per-order sum as 2.
    ''' </summary>
    Public Enum DiscountMethods As Integer
        Percentage = 1
        PerOrderSum = 2
    End Enum

    ''' <summary>
    ''' Decides whether a subscription-code order may be cancelled, then flags it cancelled and
    ''' either deletes the code it created (new-code orders) or restores the code's ExpireDate to
    ''' ExpireDateBeforeOrder. Returns True only when the order update touched exactly one row and
    ''' the code step succeeded or no code was linked. FullCancelPrevilegies lets the operator
    ''' override the usage limit. Any exception is shown and yields False.
    ''' </summary>
    Public Function CancelSubscriptionCodeOrder(ByVal OrderTypeRow As DataRow, ByVal OrdersSubscriptionCodesRow As DataRow, ByVal FullCancelPrevilegies As Boolean, ByVal myTrans As MySqlTransaction, ByVal myConn As MySqlConnection) As Boolean
        Dim Res As Boolean
        Res = False
        Try
            Dim SQLStr As String
            Dim ErrStr As String = ""
            Dim OrderID As Integer = OrderTypeRow("ID")
            Dim ClientID As Integer = OrderTypeRow("cboClientID")
            Dim OrderExecuted As Boolean = OrderTypeRow("OrderExecuted")
            Dim AllowCancel As Boolean = False
            Dim CheckProductCodeSessions As Boolean = False
            Dim ProductCodeSessionsTable As New DataTable
            ' An unexecuted order with no ValidUntilDT can be cancelled straight away. An
            ' unexecuted order that has ValidUntilDT, or any executed order, must first have the
            ' code's usage checked.
            If Not OrderExecuted Then
                If IsDBNull(OrderTypeRow("ValidUntilDT")) Then
                    AllowCancel = True
                    CheckProductCodeSessions = False
                Else
                    AllowCancel = False
                    CheckProductCodeSessions = True
                End If
            Else
                AllowCancel = False
                CheckProductCodeSessions = True
            End If
            If CheckProductCodeSessions Then
                ' With ExpireDateBeforeOrder set, only sessions that started after that date count
                ' as usage. Without it, every session of the code counts.
                If Not IsDBNull(OrdersSubscriptionCodesRow("ExpireDateBeforeOrder")) Then
                    SQLStr = "SELECT * FROM `garnero_athina`.`tblProductCodesSessions` WHERE `cboProductCodesGlobalID` = '" & OrdersSubscriptionCodesRow("cboProductCodesGlobalID") & "' AND `SessionStart` > '" & mySQLServer.ConvertDateTimeToMySQLNullable(OrdersSubscriptionCodesRow("ExpireDateBeforeOrder")) & "'"
                Else
                    SQLStr = "SELECT * FROM `garnero_athina`.`tblProductCodesSessions` WHERE `cboProductCodesGlobalID` = '" & OrdersSubscriptionCodesRow("cboProductCodesGlobalID") & "'"
                End If
                ' The read runs on the caller's connection and transaction, so it sees changes
                ' made earlier in that transaction.
                ProductCodeSessionsTable = myServ.GetDataTable(SQLStr, Nothing, ErrStr, False, -1, False, myConn, myTrans)
                If ErrStr = "" Then
                    If Not ProductCodeSessionsTable Is Nothing Then
                        ' No sessions means the code was never used, so cancellation is allowed
                        ' without asking.
                        If ProductCodeSessionsTable.Rows.Count = 0 Then
                            AllowCancel = True
                        Else
                            ' Sums TotalSeconds over the fetched sessions and compares it with the
                            ' limit in the first row of the sales parameters table. For example,
                            ' sessions of 120 and 300 seconds give 420, which a limit of 600
                            ' allows.
                            Dim TotalTimeUsed As Integer = ProductCodeSessionsTable.Compute("SUM(TotalSeconds)", "")
                            If TotalTimeUsed <= ParentApp.AppDS.Tables("tblGMApp_SalesParams")(0)("SecondsToAllowSubscriptionCodeToCancelOrder") Then
                                'ParentApp.AppDS is the application DATASET where the DATATABLE tblGMApp_SalesParams holds the sales parameters.
                                AllowCancel = True
                            Else
                                ' Over the limit, a user without full privileges is only told why
                                ' and refused. With full privileges, the dialog shows the seconds
                                ' used, the session count and the limit, and only Yes allows the
                                ' cancellation.
                                If FullCancelPrevilegies = False Then
                                    MsgBox("Δεν μπορείτε να ακυρώσετε αυτή την παραγγελία του συνδρομητικού κωδικού γιατί ο κωδικός που δημιουργήθηκε από αυτή την παραγγελία έχει χρησιμοποιηθεί πάνω από το επιτρεπτό όριο για την ακύρωσή του.", MsgBoxStyle.Information)
                                    AllowCancel = False
                                Else
                                    If MsgBox("Ο κωδικός που προσπαθείτε να ακυρώσετε έχει χρησιμοποιηθεί για " & CStr(TotalTimeUsed) & " δευτερόλεπτα συνολικά σε " & CStr(ProductCodeSessionsTable.Rows.Count) & " sessions.Το όριο που έχει τεθεί για την ακύρωση τέτοιων κωδικών είναι " & ParentApp.AppDS.Tables("tblGMApp_SalesParams")(0)("SecondsToAllowSubscriptionCodeToCancelOrder") & " δευτερόλεπτα. Πατήστε Ναι για να προχωρήσω την ακύρωση ή Όχι για να μην προχωρήσει η ακύρωση.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                        AllowCancel = True
                                    Else
                                        AllowCancel = False
                                    End If
                                End If
                            End If
                        End If
                    Else
                        MsgBox("Η ακύρωση δεν μπορεί να προχωρήσει. Ο tblProductCodesSessions είναι Nothing", MsgBoxStyle.Exclamation)
                    End If
                Else
                    ' A failed session query refuses the cancellation, because usage cannot be
                    ' judged.
                    MsgBox("Η ακύρωση δεν μπορεί να προχωρήσει. Σφάλμα στην ανάκτηση των δεδομένων από τον tblProductCodesSessions : " & ErrStr, MsgBoxStyle.Exclamation)
                    AllowCancel = False
                End If
            End If
            If AllowCancel = True Then
                ' The reason typed here replaces OrderNotes rather than being appended to it.
                Dim CancellationReason As String = InputBox("Γράψτε μια αιτιολογία της ακύρωσης", "Αιτιολογία", "Ακυρώθηκε μετά από αίτημα του πελάτη")
                ErrStr = ""
                ' The note goes in as a parameter, and LIMIT 1 confines the change to this order.
                ' Success is taken to be exactly one affected row.
                SQLStr = "UPDATE `garnero_sales`.`tblOrders` SET `OrderNotes` = @OrderNotes, OrderCancelled = 1 WHERE ID = " & OrderID & " LIMIT 1"
                If myServ.ExecuteSqlCommand(SQLStr, myServ.GetParamArrayList("@OrderNotes", CancellationReason), ErrStr, False, myConn, myTrans) = 1 Then
                    ' A link of -1 means no code is attached, which is also the value written
                    ' after a code is deleted. Flagging the order is then the whole job.
                    If OrdersSubscriptionCodesRow("cboProductCodesGlobalID") <> -1 Then
                        Dim myCodesManager As New CodesManager(ParentApp.mySQLServerHost, ParentApp.mySQLUsers, ParentApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")
                        ' For new-code orders the code itself is deleted, and the link is then
                        ' reset to -1 so the order row no longer points at a removed code.
                        If OrdersSubscriptionCodesRow("OrderType") = SubscriptionCodesOrderForm.SubscriptionCodesOrderType.NewCodes Then
                            If myCodesManager.DeleteProductCode(OrdersSubscriptionCodesRow("cboProductCodesGlobalID"), myConn, myTrans) Then
                                SQLStr = "UPDATE `garnero_sales`.`tblOrdersSubscriptionCodes` SET `cboProductCodesGlobalID` = -1 WHERE ID = " & OrdersSubscriptionCodesRow("ID") & " LIMIT 1"
                                ErrStr = ""
                                If myServ.ExecuteSqlCommand(SQLStr, Nothing, ErrStr, False, myConn, myTrans) = 1 Then
                                    'OK
                                    Res = True
                                Else
                                    MsgBox("Σφάλμα στην ενημέρωση της παραγγελίας για την διαγραφή του κωδικού. " & ErrStr, MsgBoxStyle.Exclamation)
                                End If
                            Else
                                MsgBox("Δεν ήταν δυνατό να διαγραφεί ο κωδικός που δημιουργήθηκε γι' αυτή την παραγγελία. " & myCodesManager.GetErrorMessage, MsgBoxStyle.Exclamation)
                            End If
                        Else
                            ' For other order types the code survives. Its ExpireDate is put back
                            ' to the date part of ExpireDateBeforeOrder, so a stored time of day
                            ' is dropped. The statement is built here and run by UpdateProductCode
                            ' on the same transaction.
                            SQLStr = "UPDATE `garnero_athina`.`tblProductCodesGlobal` SET ExpireDate = '" & mySQLServer.ConvertDateTimeToMySQLNullable(CDate(OrdersSubscriptionCodesRow("ExpireDateBeforeOrder")).Date) & "'" & " WHERE ID = " & OrdersSubscriptionCodesRow("cboProductCodesGlobalID") & " LIMIT 1"
                            If myCodesManager.UpdateProductCode(OrdersSubscriptionCodesRow("cboProductCodesGlobalID"), SQLStr, Nothing, myServ, myConn, myTrans) Then
                                'OK
                                Res = True
                            Else
                                MsgBox("Δεν ήταν δυνατό να ενημερωθεί ο κωδικός που δημιουργήθηκε γι' αυτή την παραγγελία. " & myCodesManager.GetErrorMessage, MsgBoxStyle.Exclamation)
                            End If
                        End If
                    Else
                        Res = True
                    End If
                Else
                    MsgBox("Σφάλμα στην ακύρωση της παραγγελίας με ID " & OrderID & ". (" & ErrStr & ")", MsgBoxStyle.Exclamation)
                End If
            End If
        Catch ex As Exception
            ' Any exception leaves Res False. The transaction is left for the caller to handle.
            MsgBox("CancelSubscriptionCodeOrder : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return Res
    End Function
    ''' <summary>
    ''' Loads the client's current CreditSum and compares it with the CreditToAdd this order gave.
    ''' Cancellation is allowed when current credit covers that amount or the order was never
    ''' executed. Otherwise it needs full privileges and operator confirmation, and can first cancel
    ''' the client's latest credit-paid orders to make up the shortfall. Once allowed, it flags the
    ''' order cancelled and, for executed orders, takes the credit back from CreditSum.
    ''' </summary>
    Public Function CancelCreditOrder(ByVal OrderTypeRow As DataRow, ByVal OrdersClientCreditRow As DataRow, ByVal FullCancelPrevilegies As Boolean, ByVal myTrans As MySqlTransaction, ByVal myConn As MySqlConnection) As Boolean
        Dim Res As Boolean
        Res = False
        Dim SQLStr As String
        Dim ErrStr As String = ""
        Dim OrderID As Integer = OrderTypeRow("ID")
        Dim ClientID As Integer = OrderTypeRow("cboClientID")
        Dim OrderExecuted As Boolean = OrderTypeRow("OrderExecuted")
        'Load the latest the credits of this client
        Dim ds As New DataSet
        Dim sqlQueries(0 To 0) As String
        sqlQueries(0) = "SELECT * FROM `garnero_sales`.`tblClientsPaymentsOptions` WHERE `cboClientID` = " & ClientID
        Dim dtNames(0 To 0) As String
        dtNames(0) = "tblClientsPaymentsOptions"
        ' Loads the client's payments options row into ds asynchronously from the online server,
        ' using the form's own host and credentials rather than myConn or myTrans. The code then
        ' sleeps 100 ms and blocks until the table has loaded.
        Dim dl As New mySQLDataLoader("00105105400100104<5<:04Z4<51049", ds, sqlQueries, dtNames, mySQLServer.mySQLServers.onlineServer, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
        dl.StartDataLoadASync()
        Thread.Sleep(100)
        If dl.WaitForAllDataTablesToLoad() Then
            Dim CreditToReceive As Double = OrdersClientCreditRow("CreditToAdd")
            ' Rows(0) is read, so the client is expected to have a payments options row.
            Dim CurrClientCredit As Double = ds.Tables("tblClientsPaymentsOptions").Rows(0)("CreditSum")
            Dim AllowCancel As Boolean = False
            Try
                ' For example, with current credit 50 and an order that gave 30, taking 30 back
                ' leaves 20, so no questions are asked.
                If CurrClientCredit >= CreditToReceive Then
                    'We can Cancel the Credit Order
                    AllowCancel = True
                Else
                    If Not OrderExecuted Then
                        AllowCancel = True
                    Else
                        If FullCancelPrevilegies Then
                            Dim anw = MsgBox("Αυτή τη στιγμή ο πελάτης έχει πιστωτικό υπόλοιπο " & CurrClientCredit & " ενώ η παραγγελία που προσπαθείτε ν' ακυρώσετε του είχε δώσει πιστωτικό υπόλοιπο " & CreditToReceive & ".Συνεπώς έχει ήδη προλάβει να δημιουργήσει προϊόντα με την χρήση αυτού του πιστωτικού υπολοίπου. Πατήστε Ναι ώστε να γίνει η ακύρωση παρόλα αυτά ή Όχι για να μην γίνει η ακύρωση.", MsgBoxStyle.YesNo, "Επιλέξτε αν θα ακυρώσετε την παραγγελία")
                            If anw = MsgBoxResult.Yes Then
                                Dim anw2 = MsgBox("Πατήστε Ναι ώστε να γίνει προσπάθεια ν' ακυρωθούν οι τελευταίες παραγγελίες αυτού του πελάτη μέχρι το ύψος του πιστωτικού υπολοίπου που λείπει και κατόπιν να γίνει και η ακύρωση της παραγγελίας του ίδιου του πιστωτικού υπολοίπου. Πατήστε Όχι ώστε να γίνει μόνο η ακύρωση της παραγγελίας του πιστωτικού υπολοίπου χωρίς να γίνει προσπάθεια για ακύρωση άλλων παραγγελιών που έγιναν με την χρήση του πιστωτικού υπολοίπου.", MsgBoxStyle.YesNo, "Πως θέλετε να γίνει η ακύρωση")
                                If anw2 = MsgBoxResult.Yes Then
                                    'Get all credit-based orders of this user and cancel them up to the point they reach the amount needed
                                    SQLStr = "SELECT `ID`, `NetSum`, `FPA`, `InvoiceNeeded` FROM `garnero_sales`.`tblOrders` as `ord` WHERE `ord`.`CreditUsed` = 1 AND IFNULL(`ord`.`OrderCancelled`, 0) = 0 AND `ord`.`cboClientID` = " & ClientID & " ORDER BY `OrderActivatedDT` DESC"
                                    Dim MustCancelOrdersTable As DataTable = myServ.GetDataTable(SQLStr, Nothing, ErrStr, False, -1, False)
                                    If Not MustCancelOrdersTable Is Nothing Then
                                        Dim OrdersToCancel As Integer = 0
                                        Dim MoneyToReimburse As Double = 0
                                        Dim i As Integer = 0
                                        ' Adds up each order's value, NetSum plus FPA percent when
                                        ' InvoiceNeeded is set and NetSum alone otherwise, until
                                        ' the total reaches the shortfall CreditToReceive -
                                        ' CurrClientCredit or the rows run out. For example, a
                                        ' shortfall of 30 - 10 = 20 with orders of NetSum 10 at
                                        ' FPA 24 (invoiced, 12.4) and then 15 reaches 27.4 after
                                        ' the second order, so OrdersToCancel is 2.
                                        Do
                                            If MustCancelOrdersTable.Rows(i)("InvoiceNeeded") Then
                                                MoneyToReimburse += MustCancelOrdersTable.Rows(i)("NetSum") + MustCancelOrdersTable.Rows(i)("NetSum") * (MustCancelOrdersTable.Rows(i)("FPA") / 100)
                                            Else
                                                MoneyToReimburse += MustCancelOrdersTable.Rows(i)("NetSum")
                                            End If
                                            i += 1
                                            OrdersToCancel += 1
                                        Loop Until MoneyToReimburse >= CreditToReceive - CurrClientCredit Or i >= MustCancelOrdersTable.Rows.Count
                                        Dim ProceedWithCancel As Boolean = False
                                        ' An exact match proceeds without asking. Otherwise the
                                        ' operator chooses: Yes cancels the counted orders and
                                        ' then the credit order. No skips those orders but leaves
                                        ' anw at Yes, so the credit order is still cancelled.
                                        ' Cancel sets anw to No, so nothing is cancelled.
                                        If MoneyToReimburse = CreditToReceive - CurrClientCredit Then
                                            'Good. We can proceed with the cancellation
                                            ProceedWithCancel = True
                                        ElseIf MoneyToReimburse > CreditToReceive - CurrClientCredit Then
                                            Dim anw3 = MsgBox("Οι παραγγελίες που θα ακυρωθούν θα έχουν αξία " & MoneyToReimburse & "€" & " ενώ η διαφορά που θέλουμε να καλύψουμε είναι " & CreditToReceive - CurrClientCredit & "€. Πατήστε Ναι ώστε να ακυρωθούν αυτές οι παραγγελίες και κατόπιν να ακυρωθεί και η παραγγελία του πιστωτικού υπολοίπου επιστρέφοντας στον πελάτη την διαφορά ως πιστωτικό υπόλοιπο. Πατήστε Όχι για να μην ακυρωθούν οι παραγγελίες αυτές αλλά να γίνει η ακύρωση της παραγγελίας του πιστωτικού υπολοίπου. Πατήστε Άκυρο για να μην γίνει καμία ακύρωση.", MsgBoxStyle.YesNoCancel)
                                            If anw3 = MsgBoxResult.Yes Then
                                                ProceedWithCancel = True
                                            ElseIf anw3 = MsgBoxResult.No Then
                                                ProceedWithCancel = False
                                            ElseIf anw3 = MsgBoxResult.Cancel Then
                                                ProceedWithCancel = False
                                                anw = MsgBoxResult.No
                                            End If
                                        Else
                                            'We have to decide what to do.
                                            'Even if we reimburse all orders payed by credit ammount we will still not have enough ammount of credits to repay
                                            Dim anw3 = MsgBox("Ακόμα κι αν ακυρωθούν όλες οι παραγγελίες αυτού του πελάτη που πληρώθηκαν με πιστωτικό υπόλοιπο δεν αρκούν ώστε να επανέλθει το πιστωτικό υπόλοιπο. Πατήστε Ναι ώστε να ακυρωθούν αυτές οι παραγγελίες και κατόπιν να ακυρωθεί και η παραγγελία του πιστωτικού υπολοίπου. Πατήστε Όχι για να μην ακυρωθούν οι παραγγελίες αυτές αλλά να γίνει η ακύρωση της παραγγελίας του πιστωτικού υπολοίπου. Πατήστε Άκυρο για να μην γίνει καμία ακύρωση.", MsgBoxStyle.YesNoCancel)
                                            If anw3 = MsgBoxResult.Yes Then
                                                ProceedWithCancel = True
                                            ElseIf anw3 = MsgBoxResult.No Then
                                                ProceedWithCancel = False
                                            ElseIf anw3 = MsgBoxResult.Cancel Then
                                                ProceedWithCancel = False
                                                anw = MsgBoxResult.No
                                            End If
                                        End If
                                        If ProceedWithCancel Then
                                            Dim CancelWasOK As Boolean = True
                                            i = 0
                                            ' Cancels exactly the first OrdersToCancel rows, the
                                            ' ones summed above, in the same transaction. A
                                            ' failure does not stop the loop.
                                            For i = 0 To OrdersToCancel - 1
                                                If Not CancelOrder(MustCancelOrdersTable.Rows(i)("ID"), ClientID, FullCancelPrevilegies, myTrans, myConn) Then
                                                    CancelWasOK = False 'If at least one order is not cancelled then this money should be repaid by other methods
                                                End If
                                            Next
                                            ' One failed cancellation is enough to set anw to No,
                                            ' which keeps the credit order itself from being
                                            ' cancelled.
                                            If Not CancelWasOK Then
                                                anw = MsgBoxResult.No
                                                MsgBox("Η διαδικασία ακύρωσης της παραγγελίας σταμάτησε και όλες οι ενέργειες που έγιναν ακυρώθηκαν.", MsgBoxStyle.Exclamation)
                                            End If
                                        End If
                                    Else
                                        MsgBox("Σφάλμα κατά την εύρεση των παραγγελιών αυτού του πελάτη. Η διαδικασία ακύρωσης της παραγγελίας θα διακοπεί. Δοκιμάστε ξανά. Σφάλμα : " & ErrStr, MsgBoxStyle.Critical)
                                        anw = MsgBoxResult.No
                                    End If
                                ElseIf anw2 = MsgBoxResult.No Then
                                    'Operation ok
                                ElseIf anw2 = MsgBoxResult.Cancel Then
                                    anw = MsgBoxResult.Yes
                                End If
                            End If
                            ' Cancellation is allowed only if anw still holds Yes after all the
                            ' dialogs above.
                            AllowCancel = (anw = MsgBoxResult.Yes)
                        Else
                            ' Without full privileges, an executed order whose credit exceeds the
                            ' client's current credit cannot be cancelled.
                            MsgBox("Δεν μπορείτε ν' ακυρώσετε αυτή την παραγγελία γιατί το πιστωτικό υπόλοιπο που έχετε τώρα είναι " & CurrClientCredit & " ενώ η παραγγελία που προσπαθείτε ν' ακυρώσετε σας είχε δώσει πιστωτικό υπόλοιπο " & CreditToReceive, MsgBoxStyle.Exclamation, "Αδύνατη η ακύρωση της παραγγελίας")
                            AllowCancel = False
                        End If
                    End If
                End If
                If AllowCancel Then
                    'Update Cancellation flag and remove the credit this order gave if the order was executed
                    If Not OrderExecuted Then
                        SQLStr = "UPDATE `garnero_sales`.`tblOrders` SET `OrderCancelled` = 1 WHERE `ID` = " & OrderID & ";"
                    Else
                        ' For executed orders, both statements are sent in one command. The flag
                        ' is set and CreditSum is reduced by CreditToReceive. For example, 50 - 30
                        ' leaves 20, while a forced cancel with 10 - 30 writes -20 as far as this
                        ' statement goes.
                        SQLStr = "UPDATE `garnero_sales`.`tblOrders` SET `OrderCancelled` = 1 WHERE `ID` = " & OrderID & ";"
                        SQLStr = SQLStr & "UPDATE `garnero_sales`.`tblClientsPaymentsOptions` SET `CreditSum` = `CreditSum` - (" & mySQLServer.ConvertDoubleToMySqlString(CreditToReceive) & ")" & " WHERE `cboClientID` = " & ClientID & ";"
                    End If
                    ErrStr = ""
                    Dim AffectedRows As Integer = myServ.ExecuteSqlCommand(SQLStr, Nothing, ErrStr, False, myConn, myTrans)
                    ' Success is judged only by ErrStr staying empty.
                    If ErrStr = "" Then
                        'OK
                        Res = True
                    Else
                        Res = False
                        MsgBox("Σφάλμα κατά την δήλωση της παραγγελίας ως ακυρωμένη. Η ακύρωση δεν έγινε. Σφάλμα : " & ErrStr, MsgBoxStyle.Exclamation)

                    End If
                End If
            Catch ex As Exception
                MsgBox("CancelCreditOrder : " & ex.Message, MsgBoxStyle.Critical)
            End Try
        Else
            ' If the client's credit could not be loaded, nothing is changed and the method
            ' returns False.
            MsgBox("Σφάλμα κατά την φόρτωση των δεδομένων : " & dl.ErrorMessage, MsgBoxStyle.Critical)
        End If
        Return Res
    End Function

    ''' <summary>
    ''' The centers list can only be used while its filter check box is ticked.
    ''' </summary>
    Private Sub CentersFilterOn_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CentersFilterOn.CheckedChanged
        CentersToInclude.Enabled = CentersFilterOn.Checked
    End Sub

    ''' <summary>
    ''' The payments centers list can only be used while its filter check box is ticked.
    ''' </summary>
    Private Sub PaymentsCentersFilterOn_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PaymentsCentersFilterOn.CheckedChanged
        PaymentsCenters.Enabled = PaymentsCentersFilterOn.Checked
    End Sub

    ''' <summary>
    ''' Collects the ID of each order listed for the selected payments, in list order, and hands
    ''' them to ExportOrdersInExcel. An empty list only shows a notice.
    ''' </summary>
    Private Sub OrdersToExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OrdersFromPaymentsToExcel.Click
        If OrdersInSelectedPayments.Items.Count > 0 Then
            Dim OIDs(0 To OrdersInSelectedPayments.Items.Count - 1) As Integer
            For i As Integer = 0 To OrdersInSelectedPayments.Items.Count - 1
                OIDs(i) = CType(OrdersInSelectedPayments.Items(i), DataRowView).Row("ID")
            Next
            ExportOrdersInExcel(OIDs, myServ)
        Else
            MsgBox("Δεν υπάρχουν παραγγελίες.", MsgBoxStyle.Information)
        End If
    End Sub


    ''' <summary>
    ''' Does the same for the main orders list: it exports each listed order's ID and only shows a
    ''' notice when the list is empty.
    ''' </summary>
    Private Sub OrdersToExcel_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles OrdersToExcel.Click
        If OrdersList.Items.Count > 0 Then
            Dim OIDs(0 To OrdersList.Items.Count - 1) As Integer
            For i As Integer = 0 To OrdersList.Items.Count - 1
                OIDs(i) = CType(OrdersList.Items(i), DataRowView).Row("ID")
            Next
            ExportOrdersInExcel(OIDs, myServ)
        Else
            MsgBox("Δεν υπάρχουν παραγγελίες.", MsgBoxStyle.Information)
        End If
    End Sub


End Class
