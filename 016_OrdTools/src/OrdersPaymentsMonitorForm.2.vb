' Lets staff find orders and payments in the sales database, inspect a chosen order in an editor
' control, cancel or discount orders, and list the orders tied to chosen payments. Each search
' handler builds its SQL text from the form's filter controls, loads the result through myServ
' into a list bound by ID, and reports failures in a message box. The OrdersLoading and
' OrdersInSelectedPaymentsLoading flags are raised while a list is refilled, so its selection
' handlers skip loading an order into the editor. Order cancellation runs all selected orders
' inside one transaction opened and closed through myServ.
Imports dbOnlineControls.frmOnlineDBEditing
Imports frmTools.myformControls
Imports MySql.Data.MySqlClient
Imports sTools
Imports sTools.mySQLServer
Imports sTools.myTypes
Imports SUTools.mySpreadSheet

Partial Public Class OrdersPaymentsMonitorForm
	Inherits frmTools.BaseResizerForm

	''' <summary>
	''' Builds one batch of UPDATE statements, one per order ID, and sends it in a single
	''' ExecuteSqlCommand call. A return greater than zero counts as success; otherwise the error
	''' text filled in by the call is shown and False is returned. Exceptions are caught and
	''' reported, also giving False.
	''' </summary>
	Private Function ApplyDiscountToNotPaidOrders(OrdersIDs() As Integer, DiscountMethod As DiscountMethods, ReverseDiscount As Boolean, DiscountNum As Double) As Boolean
		Dim myRes As Boolean = False

		Dim oSQLStr As String = ""

		Dim oError As String = ""

		Try

			For i As Integer = 0 To OrdersIDs.Count - 1

				' In percentage mode DiscountNum is a fraction: NetSum 100 with 0.1 gives 100 -
				' 100 * 0.1 = 90.
				If DiscountMethod = DiscountMethods.Percentage Then

					If ReverseDiscount = False Then
						oSQLStr = oSQLStr & "UPDATE `garnero_sales`.`tblOrders` SET `NetSum` = `NetSum` - `NetSum` * (" & ConvertDoubleToMySqlString(DiscountNum) & ") WHERE `ID` = " & OrdersIDs(i) & ";"
					Else
						' The reverse case multiplies NetSum by DiscountNum exactly as passed, so
						' the caller supplies the whole factor: 90 with 1.25 gives 112.5.
						oSQLStr = oSQLStr & "UPDATE `garnero_sales`.`tblOrders` SET `NetSum` = `NetSum` * (" & ConvertDoubleToMySqlString(DiscountNum) & ") WHERE `ID` = " & OrdersIDs(i) & ";"
					End If


				Else

					' Any other method subtracts DiscountNum as a fixed amount: 100 with 15 gives
					' 85. ReverseDiscount is not used here.
					oSQLStr = oSQLStr & "UPDATE `garnero_sales`.`tblOrders` SET `NetSum` = `NetSum` - (" & ConvertDoubleToMySqlString(DiscountNum) & ") WHERE `ID` = " & OrdersIDs(i) & ";"

				End If

			Next

			If myServ.ExecuteSqlCommand(oSQLStr, Nothing, oError, False, Nothing, Nothing, -1, False, False) > 0 Then
				myRes = True
			Else
				MsgBox("ApplyDiscountToNotPaidOrders : " & oError, MsgBoxStyle.Exclamation)
			End If

		Catch ex As Exception
			MsgBox("ApplyDiscountToNotPaidOrders (error) : " & ex.Message, MsgBoxStyle.Exclamation)
		End Try

		Return myRes
	End Function

	''' <summary>
	''' Keeps only digits, commas and spaces, then joins the numbers with commas, so "12, 7;a9"
	''' becomes "12,79". Nothing gives "NULL", so an IN list of it matches no ID.
	''' </summary>
	Private Function OnlyIdsList(oText As String) As String
		Dim oRes As String = ""
		If oText IsNot Nothing Then
			For Each oChar As Char In oText
				' Anything outside digits, commas and spaces is dropped before splitting, so the
				' result can only contain digits and commas, or be NULL.
				If (oChar >= "0"c AndAlso oChar <= "9"c) OrElse oChar = ","c OrElse oChar = " "c Then oRes = oRes & oChar
			Next
		End If
		oRes = String.Join(",", oRes.Split({","c, " "c}, StringSplitOptions.RemoveEmptyEntries))
		Return If(oRes = "", "NULL", oRes)
	End Function

	Private Sub OrdersPaymentsMonitorForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

		' Both the payment date range and the order-placed range start out as the last seven days
		' up to now.
		PaymentDT1.Value = Now.AddDays(-7)
		PaymentDT2.Value = Now

		fromOrderPlacedDate.Value = Now.AddDays(-7)
		toOrderPlacedDate.Value = Now

		' Both order editors connect to the same server and sales schema and share the form's
		' resizer.
		OrderControl.SetupServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, mySQLServer.mySQLServers.garnero_sales, "")
		OrderControl.SetupFormResizer(myResizer)

		OrderFromPaymentSelected.SetupServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, mySQLServer.mySQLServers.garnero_sales, "")
		OrderFromPaymentSelected.SetupFormResizer(myResizer)

	End Sub

	Private Sub ShowOrders_Click(sender As Object, e As EventArgs) Handles ShowOrders.Click

		' Stops OrdersList_SelectedIndexChanged from loading an order into the editor while the
		' list's data source is being replaced.
		OrdersLoading = True

		Dim oSQLStr As String

		Dim oError As String = ""

		Dim ActiveStatuses As String = ""

		Dim OrderTypesIDs As String = ""

		Dim oOrderExecutedWhere As String = ""

		Dim oPaidWithCreditWhere As String = ""

		Dim oInvoiceNeededWhere As String = ""

		Dim oInvoiceIssuedWhere As String = ""

		Dim oDatesWhere As String = ""

		Dim oOrderNotesWhere As String = ""

		Dim oNetSumsWhere As String = ""

		Dim oOrderCancelledWhere As String = ""

		Dim oCenterIDsList As String = ""

		' Each checked status box adds its status value plus a trailing comma; the last comma is
		' trimmed just before the query is built.
		If ShowNoCostOrder.Checked = True Then
			ActiveStatuses = ActiveStatuses & OrdersTools.OrderStatuses.NoCostOrder & ","
		End If

		If ShowHolePaymentDoneAndConfirmed.Checked = True Then
			ActiveStatuses = ActiveStatuses & OrdersTools.OrderStatuses.HolePaymentDoneAndConfirmed & ","
		End If

		If ShowHolePaymentDoneButNotConfirmed.Checked = True Then
			ActiveStatuses = ActiveStatuses & OrdersTools.OrderStatuses.HolePaymentDoneButNotConfirmed & ","
		End If

		If ShowHolePaymentPending.Checked = True Then
			ActiveStatuses = ActiveStatuses & OrdersTools.OrderStatuses.HolePaymentPending & ","
		End If

		If ShowPartPaymentPending.Checked = True Then
			ActiveStatuses = ActiveStatuses & OrdersTools.OrderStatuses.PartPaymentPending & ","
		End If

		' Each pair of opposite boxes works the same way: with both checked, or both unchecked, no
		' condition is added; only one checked adds a 0 or 1 test on the column.
		If OrderExecuted.Checked = True And NotOrderExecuted.Checked = True Then
			'DO NOTHING
		Else
			If OrderExecuted.Checked = False And NotOrderExecuted.Checked = True Then
				oOrderExecutedWhere = " AND (`OrderExecuted` = 0) "
			ElseIf OrderExecuted.Checked = True And NotOrderExecuted.Checked = False Then
				oOrderExecutedWhere = " AND (`OrderExecuted` = 1) "
			End If
		End If

		If PaidWithCredit.Checked = True And NotPaidWithCredit.Checked = True Then
			'DO NOTHING
		Else
			If PaidWithCredit.Checked = False And NotPaidWithCredit.Checked = True Then
				oPaidWithCreditWhere = " AND (`CreditUsed` = 0) "
			ElseIf PaidWithCredit.Checked = True And NotPaidWithCredit.Checked = False Then
				oPaidWithCreditWhere = " AND (`CreditUsed` = 1) "
			End If
		End If

		If InvoiceNeeded.Checked = True And NotInvoiceNeeded.Checked = True Then
			'DO NOTHING
		Else
			If InvoiceNeeded.Checked = False And NotInvoiceNeeded.Checked = True Then
				oInvoiceNeededWhere = " AND (`InvoiceNeeded` = 0) "
			ElseIf InvoiceNeeded.Checked = True And NotInvoiceNeeded.Checked = False Then
				oInvoiceNeededWhere = " AND (`InvoiceNeeded` = 1) "
			End If
		End If

		If InvoiceIssued.Checked = True And NotInvoiceIssued.Checked = True Then
			'DO NOTHING
		Else
			If InvoiceIssued.Checked = False And NotInvoiceIssued.Checked = True Then
				oInvoiceIssuedWhere = " AND (`InvoiceIssued` = 0) "
			ElseIf InvoiceIssued.Checked = True And NotInvoiceIssued.Checked = False Then
				oInvoiceIssuedWhere = " AND (`InvoiceIssued` = 1) "
			End If
		End If

		If DatePlacedFilterOn.Checked = True Then
			' Both ends of the placed-date range are inclusive.
			oDatesWhere = " AND (`OrderPlacedDT` >= '" & mySQLServer.ConvertDateTimeToMySQLNullable(fromOrderPlacedDate.Value) & "' AND `OrderPlacedDT` <= '" & mySQLServer.ConvertDateTimeToMySQLNullable(toOrderPlacedDate.Value) & "') "
		End If

		If OrderNotesFilterOn.Checked = True Then
			' The text is escaped and wrapped in % wildcards, so the notes only need to contain it
			' anywhere.
			oOrderNotesWhere = " AND (`OrderNotes` LIKE '%" & MySqlHelper.EscapeString(OrderNotesToFind.Text) & "%') "
		End If

		If NetSumFilterOn.Checked = True Then
			oNetSumsWhere = " AND (`NetSum` >= '" & mySQLServer.ConvertDoubleToMySqlString(fromNetSum.Value) & "' AND `NetSum` <= '" & mySQLServer.ConvertDoubleToMySqlString(toNetSum.Value) & "') "
		End If

		If CancelledOrders.Checked = True And NotCancelledOrders.Checked = True Then
			'DO NOTHING
		Else
			If CancelledOrders.Checked = False And NotCancelledOrders.Checked = True Then
				oOrderCancelledWhere = " AND (`OrderCancelled` = 0) "
			ElseIf CancelledOrders.Checked = True And NotCancelledOrders.Checked = False Then
				oOrderCancelledWhere = " AND (`OrderCancelled` = 1) "
			End If
		End If

		If CentersFilterOn.Checked = True Then
			' With no usable IDs in the box this becomes IN (NULL), which matches no order.
			oCenterIDsList = " AND (`cboClientID` IN (" & OnlyIdsList(CentersToInclude.Text) & ")) "
		End If

		' Three preconditions are checked in turn: at least one status, a loaded order-type list,
		' and at least one checked type; each failure shows its own warning and nothing is
		' queried.
		If ActiveStatuses <> "" Then

			If OrdersTypesToInclude.DataSource IsNot Nothing Then

				For Each oDataS As DataRowView In OrdersTypesToInclude.CheckedItems
					OrderTypesIDs = OrderTypesIDs & oDataS("ID") & ","
				Next

				If OrderTypesIDs <> "" Then
					ActiveStatuses = ActiveStatuses.TrimEnd(",")
					OrderTypesIDs = OrderTypesIDs.TrimEnd(",")

					' OrderDisplay shows the gross amount: NetSum when no invoice is needed,
					' otherwise NetSum plus FPA percent rounded to 2 places, so 100 with FPA 24
					' shows 124.00, then the client ID, type title, placed time as day/month/year
					' hour:minute, and the order ID in braces. The ID and cboClientID columns are
					' read later by CancelOrders_Click.
					oSQLStr = "SELECT CONCAT(IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)), '€ [', `cboClientID`, ']', ' > ', ordt.`OrderTitle`, ' ', DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' - {', ord.`ID`, '}') as OrderDisplay, ord.`ID`, ord.`NetSum`, `ord`.`cboOrderTypesID`, `ord`.`OrderExecuted`, `ordt`.`MoreDataTable`, `ord`.`cboClientID` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE (`OrderStatus` IN (" & ActiveStatuses & ")) AND (`cboOrderTypesID` IN ( " & OrderTypesIDs & ")) " & oOrderExecutedWhere & oPaidWithCreditWhere & oInvoiceNeededWhere & oInvoiceIssuedWhere & oDatesWhere & oOrderNotesWhere & oNetSumsWhere & oOrderCancelledWhere & oCenterIDsList & "ORDER BY `OrderPlacedDT` DESC"

					Dim oDT As DataTable = myServ.GetDataTable(oSQLStr, Nothing, oError, False, -1, False, Nothing, Nothing)

					If oDT IsNot Nothing Then

						OrdersList.DataSource = oDT
						OrdersList.DisplayMember = "OrderDisplay"
						OrdersList.ValueMember = "ID"

					Else
						MsgBox("ShowOrders_Click : " & oError, MsgBoxStyle.Exclamation)
					End If

				Else
					MsgBox("Πρπέπει να υπάρχει τουλάχιστον ένα είδος παραγγελίας επιλεγμένο.", MsgBoxStyle.Exclamation)
				End If

			Else
				MsgBox("Δεν έχει φορτωθεί ο πίνακας με τους διαθέσιμους τύπους παραγγελιών, γι' αυτό δεν μπορείτε να δείτε τις παραγγελίες.", MsgBoxStyle.Exclamation)
			End If

		Else
			MsgBox("Πρέπει να υπάρχει τουλάχιστον μια ενεργή κατάσταση παραγγελίας.", MsgBoxStyle.Exclamation)
		End If

		OrdersLoading = False

	End Sub

	''' <summary>
	''' Before and After use only PaymentDT1 as the boundary, so the second picker is disabled;
	''' Between enables both.
	''' </summary>
	Private Sub DateBefore_CheckedChanged(sender As Object, e As EventArgs) Handles DateBefore.CheckedChanged

		If DateBefore.Checked = True Then
			PaymentDT1.Enabled = True
			PaymentDT2.Enabled = False
		End If

	End Sub

	Private Sub DateAfter_CheckedChanged(sender As Object, e As EventArgs) Handles DateAfter.CheckedChanged
		If DateAfter.Checked = True Then
			PaymentDT1.Enabled = True
			PaymentDT2.Enabled = False
		End If
	End Sub

	Private Sub DateBetween_CheckedChanged(sender As Object, e As EventArgs) Handles DateBetween.CheckedChanged
		If DateBetween.Checked = True Then
			PaymentDT1.Enabled = True
			PaymentDT2.Enabled = True
		End If
	End Sub

	''' <summary>
	''' Builds the payment list from the confirmation, date and center filters and the checked pay
	''' methods.
	''' </summary>
	Private Sub ShowPaymentsSub()

		Dim oError As String = ""

		Dim ConfirmationsWhere As String = ""

		Dim DatesWhere As String = ""

		Dim PaymentsCentersResult As String = ""

		' At least one of the two confirmation boxes must be checked; with both checked no
		' IsConfirmed condition is added.
		If ConfirmedPayments.Checked = True Or NotConfirmedPayments.Checked = True Then

			If ConfirmedPayments.Checked = True And NotConfirmedPayments.Checked = False Then
				ConfirmationsWhere = " AND `IsConfirmed` = 1 "
			ElseIf ConfirmedPayments.Checked = False And NotConfirmedPayments.Checked = True Then
				ConfirmationsWhere = " AND `IsConfirmed` = 0 "
			End If

			If DateFilterOn.Checked = True Then
				If DateBefore.Checked = True Then
					' All three date modes compare DeclaredDT inclusively.
					DatesWhere = " AND `DeclaredDT` <= '" & mySQLServer.ConvertDateTimeToMySQLNullable(PaymentDT1.Value) & "' "
				ElseIf DateAfter.Checked = True Then
					DatesWhere = " AND `DeclaredDT` >= '" & mySQLServer.ConvertDateTimeToMySQLNullable(PaymentDT1.Value) & "' "
				ElseIf DateBetween.Checked = True Then
					DatesWhere = " AND `DeclaredDT` >= '" & mySQLServer.ConvertDateTimeToMySQLNullable(PaymentDT1.Value) & "'  AND `DeclaredDT` <= '" & mySQLServer.ConvertDateTimeToMySQLNullable(PaymentDT2.Value) & "' "
				End If
			End If

			If PaymentsCentersFilterOn.Checked = True Then
				PaymentsCentersResult = " AND `cboClientID` IN (" & OnlyIdsList(PaymentsCenters.Text) & ") "
			End If

			Dim oSelect1 As String = ""

			' Each checked pay method adds one parenthesised SELECT followed by " UNION "; methods
			' that match neither branch add nothing.
			For Each oDataS As DataRowView In PayMethods.CheckedItems

				If oDataS("ID") = OrdersTools.PayMethods.BankAccount Then
					' Both branches return the same columns in the same order, filling the columns
					' the other method has with null, so the UNION lines up. The join through
					' tblPaymentsOrders gives one row per linked order; UNION then collapses rows
					' that are identical, so a payment covering two orders of one client shows
					' once, while orders of two clients give two rows.
					oSelect1 = oSelect1 & "(SELECT CONCAT(`AccountName`, ' ', DATE_FORMAT(`DeclaredDT`, '%e/%c/%Y'), ' ', `Sum`, '€  Κέντρο : ', `cboClientID`) as `PaymentView`, p.`ID`, p.`DeclaredDT`, p.`Sum`, p.`cboPayMethodID`, ord.`cboClientID`, null as `PostalName`, a.`AccountName`, a.`IBAN` FROM `garnero_sales`.`tblPayments` as p INNER JOIN `garnero_sales`.`tblPayMethods` as pm ON p.`cboPayMethodID` = pm.`ID` INNER JOIN `garnero_sales`.`tblPaymentsBank` as pb ON pb.`cboPaymentID` = p.`ID` INNER JOIN `garnero_sales`.`tblAccounts` as a ON pb.`cboAccountID` = a.`ID` INNER JOIN `garnero_sales`.`tblPaymentsOrders` as po ON p.`ID` = po.`cboPaymentsID` INNER JOIN `garnero_sales`.`tblOrders` as ord ON po.`cboOrdersID` = ord.`ID` WHERE p.`Sum` > 0 AND `cboPayMethodID` = 1 AND `IsFuturePayment` = 0 " & ConfirmationsWhere & DatesWhere & PaymentsCentersResult & ") UNION "
				ElseIf oDataS("ID") = OrdersTools.PayMethods.Postal Then
					oSelect1 = oSelect1 & "(SELECT CONCAT(`PostalName`, ' ', DATE_FORMAT(`DeclaredDT`, '%e/%c/%Y'), ' ', `Sum`, '€  Κέντρο : ', `cboClientID`) as `PaymentView`, p.`ID`, p.`DeclaredDT`, p.`Sum`, p.`cboPayMethodID`, ord.`cboClientID`, pb.`PostalName`, null as `AccountName`, null as `IBAN` FROM `garnero_sales`.`tblPayments` as p INNER JOIN `garnero_sales`.`tblPayMethods` as pm ON p.`cboPayMethodID` = pm.`ID` INNER JOIN `garnero_sales`.`tblPaymentsPostal` as pb ON pb.`cboPaymentID` = p.`ID` INNER JOIN `garnero_sales`.`tblPaymentsOrders` as po ON p.`ID` = po.`cboPaymentsID` INNER JOIN `garnero_sales`.`tblOrders` as ord ON po.`cboOrdersID` = ord.`ID` WHERE `cboPayMethodID` = 2 AND `IsFuturePayment` = 0 " & ConfirmationsWhere & DatesWhere & PaymentsCentersResult & ") UNION "
				End If

			Next


			If oSelect1 <> "" Then
				' Cuts the trailing " UNION" (6 characters), leaving a space before ORDER BY,
				' which then sorts the combined result newest first.
				oSelect1 = oSelect1.Substring(0, oSelect1.Length - 6)
				oSelect1 = oSelect1 & " ORDER BY `DeclaredDT` DESC"



				Dim oDT As DataTable = myServ.GetDataTable(oSelect1, Nothing, oError, False, -1, False, Nothing, Nothing)

				If oDT IsNot Nothing Then
					PaymentsList.DataSource = oDT
					PaymentsList.ValueMember = "ID"
					PaymentsList.DisplayMember = "PaymentView"


					' Confirmation is offered only when the list was not loaded with confirmed
					' payments included.
					If ConfirmedPayments.Checked = True Then
						ConfirmSelectedPayments.Enabled = False
					Else
						ConfirmSelectedPayments.Enabled = True
					End If


				Else
					MsgBox("ShowPayments_Click : " & oError, MsgBoxStyle.Exclamation)
				End If

			Else
				MsgBox("Πρέπει να επιλέξετε τουλάχιστον μια μέθοδο πληρωμής.", MsgBoxStyle.Exclamation)
			End If

		Else
			MsgBox("Πρέπει να είναι επιλεγμένη είτε η εμφάνιση των επιβεβαιωμένων πληρωμών είτε των μη επιβεβαιωμένων είτε και των δύο.", MsgBoxStyle.Exclamation)
		End If

	End Sub

	Private Sub ShowPayments_Click(sender As Object, e As EventArgs) Handles ShowPayments.Click

		ShowPaymentsSub()

	End Sub

	Private Sub DateFilterOn_CheckedChanged(sender As Object, e As EventArgs) Handles DateFilterOn.CheckedChanged
		DatesGroup.Enabled = DateFilterOn.Checked
	End Sub

	Private Sub ShowOrdersFromPayments_Click(sender As Object, e As EventArgs) Handles ShowOrdersFromPayments.Click

		' Keeps OrdersInSelectedPayments_SelectedIndexChanged from opening an order while this
		' list is refilled.
		OrdersInSelectedPaymentsLoading = True

		Dim oSQLStr As String

		Dim oError As String = ""

		Dim oDT As DataTable

		If PaymentsList.CheckedItems.Count > 0 Then


			Dim oIdsList1 As String = ""
			' Uses the checked payments, not the highlighted one, to build a comma-separated ID
			' list for the IN clause.
			For Each oDataS1 As DataRowView In PaymentsList.CheckedItems
				oIdsList1 = oIdsList1 & oDataS1("ID") & ","
			Next
			oIdsList1 = oIdsList1.TrimEnd(",")

			' Same display text as in the order search, but with the payment ID in braces before
			' the order ID. Rows are grouped by payment, newest order first within each.
			oSQLStr = "SELECT CONCAT(IF(ord.`InvoiceNeeded`=0,ord.`NetSum`,ROUND(ord.`NetSum`+(ord.`NetSum`*ord.`FPA`)/100,2)), '€ [', `cboClientID`, ']', ' > ', ordt.`OrderTitle`, ' ', DATE_FORMAT(ord.`OrderPlacedDT`, '%e/%c/%Y %H:%i'), ' - {', `po`.`cboPaymentsID`, '} {', ord.`ID`, '}') as OrderDisplay, ord.`ID`, ord.`NetSum`, ord.`cboOrderTypesID` FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` INNER JOIN `garnero_sales`.`tblPaymentsOrders` as `po` ON `po`.`cboOrdersID` = `ord`.`ID` WHERE `po`.`cboPaymentsID` IN ( " & oIdsList1 & ") ORDER BY `po`.`cboPaymentsID`, `ord`.`OrderPlacedDT` DESC"

			oDT = myServ.GetDataTable(oSQLStr, Nothing, oError, False, -1, False, Nothing, Nothing)

			If oDT IsNot Nothing Then

				OrdersInSelectedPayments.DataSource = oDT
				OrdersInSelectedPayments.ValueMember = "ID"
				OrdersInSelectedPayments.DisplayMember = "OrderDisplay"

			Else
				MsgBox("ShowOrdersFromPayments_Click : " & oError, MsgBoxStyle.Exclamation)
			End If

		Else
			MsgBox("Δεν έχετε επιλέξει κάποια πληρωμή.", MsgBoxStyle.Exclamation)
		End If

		OrdersInSelectedPaymentsLoading = False

	End Sub

	Private Sub OrdersList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles OrdersList.SelectedIndexChanged

		If OrdersLoading = False Then

			' Nothing is loaded when no item is selected; the wait cursor covers the editor's load
			' of the chosen order.
			If OrdersList.SelectedValue IsNot Nothing Then
				Cursor = Cursors.WaitCursor
				OrderControl.SetupForEditRecord(CInt(OrdersList.SelectedValue))
				Cursor = Cursors.Default
			End If

		End If

	End Sub


	Private Sub DatePlacedFilterOn_CheckedChanged(sender As Object, e As EventArgs) Handles DatePlacedFilterOn.CheckedChanged
		fromOrderPlacedDate.Enabled = DatePlacedFilterOn.Checked
		fromOrderPlacedDTLabel.Enabled = DatePlacedFilterOn.Checked
		toOrderPlacedDate.Enabled = DatePlacedFilterOn.Checked
		toOrderPlacedDTLabel.Enabled = DatePlacedFilterOn.Checked
	End Sub

	Private Sub OrderNotesFilterOn_CheckedChanged(sender As Object, e As EventArgs) Handles OrderNotesFilterOn.CheckedChanged
		OrderNotesToFind.Enabled = OrderNotesFilterOn.Checked
	End Sub

	Private Sub NetSumFilterOn_CheckedChanged(sender As Object, e As EventArgs) Handles NetSumFilterOn.CheckedChanged
		fromNetSum.Enabled = NetSumFilterOn.Checked
		fromNetSumLabel.Enabled = NetSumFilterOn.Checked
		toNetSum.Enabled = NetSumFilterOn.Checked
		toNetSumLabel.Enabled = NetSumFilterOn.Checked
	End Sub

	Private Sub OrdersInSelectedPayments_SelectedIndexChanged(sender As Object, e As EventArgs) Handles OrdersInSelectedPayments.SelectedIndexChanged

		If OrdersInSelectedPaymentsLoading = False Then

			If OrdersInSelectedPayments.SelectedValue IsNot Nothing Then
				Cursor = Cursors.WaitCursor
				OrderFromPaymentSelected.SetupForEditRecord(CInt(OrdersInSelectedPayments.SelectedValue))
				Cursor = Cursors.Default
			End If

		End If


	End Sub

	''' <summary>
	''' Cancels every highlighted order in OrdersList inside one transaction, passing the order's ID
	''' and client ID from the search result row.
	''' </summary>
	Private Sub CancelOrders_Click(sender As Object, e As EventArgs) Handles CancelOrders.Click

		Try

			Dim oTr As MySqlTransaction = Nothing
			Dim oConn As MySqlConnection = Nothing

			Dim oError As String = ""
			Dim TranOK As Boolean = True

			If myServ.TransactionStart(oConn, oTr, oError) = True Then

				Dim FullCancel As Boolean = False

				' Full cancel rights are read only when the user's sales parameters table has
				' exactly one row with a non-null value; otherwise FullCancel stays False.
				If ParentApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SalesParams").Rows.Count = 1 Then
					If IsDBNull(ParentApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SalesParams").Rows(0)("FullCancelPrevilegies")) = False Then
						FullCancel = CBool(ParentApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SalesParams").Rows(0)("FullCancelPrevilegies"))
					End If
				End If

				For Each oRow As DataRowView In OrdersList.SelectedItems
					' The loop stops at the first order that reports failure, and the commit step
					' below is then skipped.
					If CancelOrder(CInt(oRow("ID")), CInt(oRow("cboClientID")), FullCancel, oTr, oConn) = False Then
						TranOK = False
						Exit For
					End If
				Next

				If TranOK = True Then

					' The success message appears only after TransactionEnd succeeds; if it fails,
					' the error text from the call is shown instead.
					If myServ.TransactionEnd(oConn, oTr, oError) Then
						MsgBox("Οι παραγγελίες που επιλέξατε ακυρώθηκαν με επιτυχία.", MsgBoxStyle.Information)
					Else
						MsgBox("Σφάλμα κατά την ολοκλήρωση του transaction της ακύρωσης. Όλες οι ενέργειες ακυρώθηκαν. Σφάλμα : " & oError, MsgBoxStyle.Exclamation)
					End If

				End If

			Else
				MsgBox("Σφάλμα κατά την έναρξη του transaction της ακύρωσης. Δεν έγινε καμία ενέργεια. Σφάλμα : " & oError, MsgBoxStyle.Exclamation)
			End If

		Catch ex As Exception
			MsgBox("CancelOrders_Click : " & ex.Message, MsgBoxStyle.Critical)
		End Try

	End Sub

End Class
