' Cancels one sales order within a MySQL connection and transaction supplied by the caller, and
' returns True when the cancellation and its balance adjustments succeed. It reads the order
' together with its type row and any linked payment. It then reads the order's extra row from the
' table named in the type's MoreDataTable column and passes both rows to a cancel routine chosen
' by order type. On success it adds the order's full sum back to the client's credit balance when
' credit was used, then subtracts the same sum from the linked payment. Each failure is shown in a
' message box and gives False.
Imports MySql.Data.MySqlClient


Partial Public Class OrdersPaymentsMonitorForm
    Inherits frmTools.BaseResizerForm

#Region "Cancel order"
    Public Function CancelOrder(ByVal OrderID As Integer,
                                ClientID As Integer,
                                FullCancelPrevilegies As Boolean,
                                myTrans As MySqlTransaction,
                                myConn As MySqlConnection) As Boolean
        ' False is the default result, so an exception caught below returns False because the
        ' Catch block never assigns the result.
        CancelOrder = False
        Try
            Dim sSql As String
            Dim mySubOrderDetailsDT As DataTable
            Dim myOrderDetailsDT As DataTable
            Dim newID As Integer
            Dim sErrMsg As String = ""
            Dim bErrFlag As Boolean = False
            ' The LEFT JOINs leave PaymentsID as DBNull when no payment is linked. If an order is
            ' linked to several payments, the query returns several rows and the single-row check
            ' below rejects the order.
            sSql = "SELECT `ord`.*, `ordt`.*, `pay`.`ID` as `PaymentsID` FROM `garnero_sales`.`tblOrders` as `ord` " &
                   "INNER JOIN `garnero_sales`.`tblOrdersTypes` as `ordt` ON `ordt`.`ID` = `ord`.`cboOrderTypesID` " &
                   "LEFT JOIN `garnero_sales`.`tblPaymentsOrders` as `po` ON `ord`.`ID` = `po`.`cboOrdersID` " &
                   "LEFT JOIN `garnero_sales`.`tblPayments` as `pay` ON `po`.`cboPaymentsID` = `pay`.`ID` " &
                   "WHERE `ord`.`ID` = " & OrderID
            myOrderDetailsDT = myServ.GetDataTable(sSql, Nothing, sErrMsg, False, -1, False, myConn, myTrans)
            If myOrderDetailsDT IsNot Nothing Then
                If myOrderDetailsDT.Rows.Count = 1 Then
                    ' An order already marked cancelled is not processed again and is reported as
                    ' success.
                    If Not myOrderDetailsDT.Rows(0)("OrderCancelled") Then

                        ' The extra-data table name comes from the order type row, so each order
                        ' type keeps its own extra table, keyed by cboOrdersID.
                        sSql = "SELECT * FROM `garnero_sales`.`" & myOrderDetailsDT.Rows(0)("MoreDataTable") & "` as `mDT` WHERE `cboOrdersID` = " & OrderID
                        mySubOrderDetailsDT = myServ.GetDataTable(sSql, Nothing, sErrMsg, False, -1, False, myConn, myTrans)
                        If mySubOrderDetailsDT IsNot Nothing Then
                            ' Exactly one extra row is required; zero or several rows stop the
                            ' cancellation and return False.
                            If mySubOrderDetailsDT.Rows.Count = 1 Then
                                ' Set the order NetSum value to FullSum
                                Dim myOrderSum As Double = CDbl(myOrderDetailsDT.Rows(0)("NetSum"))
                                ' For example, NetSum 100 with FPA 24 on an invoiced order gives
                                ' 100 + 100 * 24 / 100 = 124, the amount used for both the credit
                                ' and payment adjustments.
                                If myOrderDetailsDT.Rows(0)("InvoiceNeeded") Then myOrderSum += myOrderDetailsDT.Rows(0)("NetSum") * myOrderDetailsDT.Rows(0)("FPA") / 100
                                ' Each type-specific routine's result becomes bErrFlag. An
                                ' unhandled type only shows a message and leaves bErrFlag False,
                                ' so no balances change.
                                If myOrderDetailsDT.Rows(0)("cboOrderTypesID") = OrdersTools.OrdersTypes.Credit Then
                                    bErrFlag = CancelCreditOrder(myOrderDetailsDT.Rows(0), mySubOrderDetailsDT.Rows(0), FullCancelPrevilegies, myTrans, myConn)

                                ElseIf myOrderDetailsDT.Rows(0)("cboOrderTypesID") = OrdersTools.OrdersTypes.SubscriptionCode Then
                                    bErrFlag = CancelSubscriptionCodeOrder(myOrderDetailsDT.Rows(0), mySubOrderDetailsDT.Rows(0), FullCancelPrevilegies, myTrans, myConn)
                                ElseIf myOrderDetailsDT.Rows(0)("cboOrderTypesID") = OrdersTools.OrdersTypes.SingleStudentPrepaid OrElse myOrderDetailsDT.Rows(0)("cboOrderTypesID") = OrdersTools.OrdersTypes.SingleStudentNonPrepaid Then
                                    bErrFlag = CancelSingleStudentOrder(myOrderDetailsDT.Rows(0), mySubOrderDetailsDT.Rows(0), FullCancelPrevilegies, myTrans, myConn)

                                Else
                                    MsgBox("Ο τύπος " & myOrderDetailsDT.Rows(0)("cboOrderTypesID") & " δεν έχει υλοποιηθεί για ακύρωση.", MsgBoxStyle.Exclamation)
                                End If

                                ' Despite its name, bErrFlag is True on success here, so
                                ' adjustments only run after the type-specific cancel succeeded.
                                If bErrFlag Then
                                    Dim myRevenueUpdateCheck As Boolean = False
                                    If CBool(myOrderDetailsDT.Rows(0)("CreditUsed")) Then
                                        ' The full sum is returned to the client's credit balance;
                                        ' exactly one options row per client is expected.
                                        sSql = "UPDATE `garnero_sales`.`tblClientsPaymentsOptions` SET `CreditSum` = `CreditSum` + (" & sTools.mySQLServer.ConvertDoubleToMySqlString(myOrderSum) & ") WHERE `cboClientID` = " & ClientID
                                        newID = myServ.ExecuteSqlCommand(sSql, Nothing, sErrMsg, False, myConn, myTrans, -1, False, False)
                                        If newID <> 1 Then
                                            MsgBox("Σφάλμα κατά την αύξηση του πιστωτικού υπολοίπου από την ακύρωση της παραγγελίας με ID = " & OrderID & " : " & sErrMsg, MsgBoxStyle.Exclamation)
                                        End If
                                        ' A failed credit update blocks the payment update below
                                        ' and makes the function return False.
                                        myRevenueUpdateCheck = (newID = 1)
                                    Else
                                        ' No credit was used, so there is nothing to restore and
                                        ' the payment step proceeds.
                                        myRevenueUpdateCheck = True
                                    End If
                                    If myRevenueUpdateCheck Then
                                        ' Without a linked payment there is nothing to reduce, and
                                        ' the cancellation counts as successful.
                                        If Not IsDBNull(myOrderDetailsDT.Rows(0)("PaymentsID")) Then
                                            ' The same full sum is subtracted from the linked
                                            ' payment's Sum, passed as the formatted string from
                                            ' ConvertDoubleToMySqlString.
                                            sSql = "UPDATE `garnero_sales`.`tblPayments` SET `Sum` = `Sum` - (@OrderFullSum) WHERE `ID` = " & myOrderDetailsDT.Rows(0)("PaymentsID")
                                            newID = myServ.ExecuteSqlCommand(sSql, myServ.GetParamArrayList("@OrderFullSum", sTools.mySQLServer.ConvertDoubleToMySqlString(myOrderSum)), sErrMsg, False, myConn, myTrans, -1, False, False)
                                            If newID <> 1 Then
                                                MsgBox("Σφάλμα κατά την μείωση του ποσού της συνδεδεμένης πληρωμής με PaymentID = " & myOrderDetailsDT.Rows(0)("PaymentsID") & " : " & sErrMsg, MsgBoxStyle.Exclamation)
                                            End If
                                            bErrFlag = (newID = 1)
                                        Else
                                            bErrFlag = True
                                        End If
                                    Else
                                        ' Reached only when the credit update did not affect
                                        ' exactly one row.
                                        bErrFlag = False
                                    End If

                                End If
                            Else
                                MsgBox("CancelOrder. Δεν βρέθηκαν επιπρόσθετα δεδομένα της παραγγελίας με ID = " & OrderID & " στον πίνακα " & myOrderDetailsDT.Rows(0)("MoreDataTable") & ". Η ακύρωση θα τερματιστεί.", MsgBoxStyle.Exclamation)
                            End If
                        Else
                            MsgBox("CancelOrder. Σφάλμα κατά την εύρεση των επιπρόσθετων δεδομένων της παραγγελίας με ID = " & OrderID & " στον πίνακα " & myOrderDetailsDT.Rows(0)("MoreDataTable") & " : " & sErrMsg, MsgBoxStyle.Exclamation)
                        End If
                    Else
                        ' Έχει ήδη ακυρωθεί πλήρως
                        MsgBox("Η παραγγελία με ID = " & OrderID & " είναι ήδη ακυρωμένη και δεν θα ακυρωθεί ξανά.", MsgBoxStyle.Information)
                        bErrFlag = True
                    End If
                Else
                    MsgBox("CancelOrder. Δεν βρέθηκε παραγγελία με ID = " & OrderID & ". Η ακύρωση θα τερματιστεί.", MsgBoxStyle.Exclamation)
                    bErrFlag = False
                End If
            Else
                MsgBox("CancelOrder. Σφάλμα κατά την εύρεση των δεδομένων της παραγγελίας με ID = " & OrderID & " : " & sErrMsg, MsgBoxStyle.Exclamation)
                bErrFlag = False
            End If
            ' The result reflects the last step that ran: cancel routine, credit update, or
            ' payment update.
            CancelOrder = bErrFlag

        Catch ex As Exception
            ' Any exception, including a failed column lookup or conversion on the rows, ends here
            ' with the result still False.
            MsgBox("CancelOrder : " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function
#End Region ' Cancel order

End Class
