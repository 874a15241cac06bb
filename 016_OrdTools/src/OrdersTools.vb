' Places sales orders, decides how far each may be carried out, and carries them out against two
' MySQL schemas. A PlaceOrder method inserts a tblOrders header plus a detail row for its order
' type and returns the new order ID. The GetWhatToDo methods turn a client's credit policy into an
' OrderExecuteLevels value and an optional ValidUntilDT. UpdateOrderStatus records payment, and
' ExecuteOrder checks the stored order state, hands the order to one type-specific Execute method
' and then writes the executed and activation fields through UpdateOrderPlaced. The database
' methods among them take the caller's mySQLServer, connection and transaction, so the caller
' commits or rolls back a whole step. Failures surface as -1, False or Nothing, with text in
' ErrorMessage or a message box.
Imports GMAppObjs.GMApplication
Imports sTools
Imports MySql.Data.MySqlClient
Imports cTools
Imports SUTools
Imports Microsoft.Office.Interop
Imports sTools.gDBTools

Public Module OrdersTools

    ''' <summary>
    ''' Last error text, shared by every caller of the module. SetErrorMessage writes it, many
    ''' methods assign it directly, and ExecuteOrder and each Execute...Order method blank it on
    ''' entry. A nested call such as ExecuteOrder into ExecuteSingleStudentOrder overwrites whatever
    ''' was set before, so a caller has to read it right after the call that failed and before
    ''' starting another.
    ''' </summary>
    Public ErrorMessage As String
    ''' <summary>
    ''' When True, SetErrorMessage also shows each message in an exclamation box. It does not affect
    ''' errors that methods write straight into ErrorMessage or show with their own MsgBox calls.
    ''' </summary>
    Public DebugMode As Boolean

    ''' <summary>
    ''' Rolls back and closes an order's transaction. ExecuteSqlCommand, GetDataTable and the
    ''' OrdersTools methods may have rolled it back already, and then a second Rollback throws.
    ''' </summary>
    Public Sub RollbackTransaction(ByVal myConn As MySqlConnection, ByVal myTrans As MySqlTransaction)
        ' The empty Catch makes a failed or repeated Rollback harmless, so the Close below is
        ' reached in every case. The connection is closed even when myTrans is Nothing.
        Try
            If myTrans IsNot Nothing Then myTrans.Rollback()
        Catch
        End Try
        If myConn IsNot Nothing Then myConn.Close()
    End Sub

#Region "enums"

    ''' <summary>
    ''' These values are stored in tblOrders.cboOrderTypesID. The PlaceOrder methods write them,
    ''' ExecuteOrder dispatches on them, and ExportOrdersInExcel compares the same column with the
    ''' literal numbers 1 to 7. Renumbering a member therefore breaks both stored orders and the
    ''' export. SingleStudentPrepaid and SingleStudentNonPrepaid are carried out by the same method.
    ''' </summary>
    Public Enum OrdersTypes
        Credit = 1
        StudentPacket = 2
        SingleStudentPrepaid = 3
        SingleStudentNonPrepaid = 4
        SubscriptionCode = 5
        SchoolStudentsService = 6
        CustomGUIService = 7
    End Enum

    ''' <summary>
    ''' Stored in tblOrders.OrderStatus. Every PlaceOrder method writes HolePaymentPending. After
    ''' placement the status changes only through UpdateOrderStatus, ExecuteClientCreditOrder or a
    ''' direct UpdateOrderPlaced call. A status of HolePaymentDoneAndConfirmed is also what makes
    ''' UpdateOrderStatus stamp PaidInTotalDT when no credit was used.
    ''' </summary>
    Public Enum OrderStatuses
        NoCostOrder = 0
        HolePaymentDoneAndConfirmed = 1
        HolePaymentDoneButNotConfirmed = 2
        HolePaymentPending = 3
        PartPaymentPending = 4
    End Enum

    ''' <summary>
    ''' The levels are ordered, and the code compares them with &lt;, &lt;=, &gt; and &gt;=, so the
    ''' numbers carry meaning. 0 runs nothing. 1 creates the product without activating it; the
    ''' service orders do nothing at this level. 2 activates until a given ValidUntilDT, and 3 gives
    ''' the full bought duration. Inserting a new level between existing ones changes the outcome of
    ''' every such comparison in this module.
    ''' </summary>
    Public Enum OrderExecuteLevels
        DoNotExecute = 0
        OnlyCreate = 1
        CreateAndActivateTemporary = 2
        CreateAndFullyActivate = 3
    End Enum

    ''' <summary>
    ''' Worksheet column numbers for ExportOrdersInExcel, where each exported order fills one row.
    ''' Excel columns are 1-based and no member is 1, so the first column of the sheet stays empty.
    ''' </summary>
    Private Enum ExcelCols
        DateCol = 2
        Sum = 3
        Company = 4
        Account = 5
        CategoryID = 6
        CategoryName = 7
        KentroID = 8
        KentroName = 9
        ExtraInfo = 10
        CreditInfo = 11
        InvoiceInfo = 12
        OrderID = 13
    End Enum

    Public Enum PayMethods
        BankAccount = 1
        Postal = 2
        Paypal = 3
        CreditCard = 4
        ClientCredit = 5
    End Enum

#End Region

#Region "methods"

#Region "insert order data"

    ''' <summary>
    ''' Methods that assign ErrorMessage directly bypass this helper. Their errors therefore never
    ''' pop up, even in DebugMode.
    ''' </summary>
    Private Sub SetErrorMessage(ErrMsg As String)
        ErrorMessage = ErrMsg
        If DebugMode Then
            MsgBox(ErrorMessage, MsgBoxStyle.Exclamation)
        End If
    End Sub

#Region "places order and insert order and specific order additional data to DB - methods"

    ''' <summary>
    ''' Writes a prepaid-packet order with two inserts inside the caller's transaction: first the
    ''' tblOrders header, then tblOrdersStudentsPrepaidPackets with the packet's users, hours and
    ''' duration. The header is stored unpaid and not executed. The packet itself is only created
    ''' later by ExecuteStudentPacketOrder. Returns the new order ID, or -1 with ErrorMessage set.
    ''' If the second insert fails, the header row stays in the transaction, so the caller must roll
    ''' back rather than commit.
    ''' </summary>
    Public Function PlaceOrderPrepaidStudentPacket(cboClientID As Integer, PacketNetSum As Single, ClientFPA As Integer, ClientWantsInvoice As Boolean, IsClientCreditUsedToPay As Boolean,
                                                   cboStudentProductsID As Integer, TotalUsers As Integer, TotalHours As Integer, TotalDuration As Integer,
                                                   myServ As mySQLServer, myConn As MySqlConnection, myTrans As MySqlTransaction) As Integer
        Try
            Dim ErrMsg As String = ""
            Dim mySql As String = ""
            ' -1 is also the value returned on every failure path, so callers test for a positive
            ' ID.
            Dim OrderID As Integer = -1

            'Γράφουμε την παραγγελία στον πίνακα tblOrders
            mySql = "INSERT INTO `garnero_sales`.`tblOrders` (" &
                "`cboClientID`, `OrderPlacedDT`, `NetSum`, `FPA`, `OrderStatus`, `OrderExecuted`, `OrderActivatedDT`, `ValidUntilDT`, `PaidInTotalDT`, `CreditUsed`, `InvoiceNeeded`, `InvoiceIssued`, `cboInvoicesID`, `cboOrderTypesID`) VALUES " &
                "(@cboClientID, now(), @NetSum, @FPA, @OrderStatus, @OrderExecuted, null, null, null, @CreditUsed, @InvoiceNeeded, '0', NULL, '" & OrdersTypes.StudentPacket & "'); "

            ' OrderPlacedDT comes from the server's now(). The activation, validity and payment
            ' dates start as NULL, InvoiceIssued as 0, and the type id is concatenated in as a
            ' constant. The result of this call is treated as the new row's ID: it is kept as
            ' OrderID and becomes the detail row's cboOrdersID. Only the name/value pairs before
            ' the run of empty strings carry data; the empty strings fill out the rest of
            ' GetParamArrayList's argument list.
            OrderID = myServ.ExecuteSqlCommand(mySql, myServ.GetParamArrayList(
                                               "@cboClientID", cboClientID,
                                               "@NetSum", mySQLServer.ConvertDoubleToMySqlString(PacketNetSum), "@FPA", ClientFPA,
                                               "@InvoiceNeeded", mySQLServer.ConvertBooleanToMySqlValue(ClientWantsInvoice),
                                               "@CreditUsed", mySQLServer.ConvertBooleanToMySqlValue(IsClientCreditUsedToPay),
                                               "@OrderStatus", OrderStatuses.HolePaymentPending,
                                               "@OrderExecuted", 0 _
                                               , "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                               "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                               "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""),
                                               ErrMsg, True, myConn, myTrans)
            ' A result of 0 or below means the header insert failed, and ErrMsg carries the reason
            ' into ErrorMessage. No detail row is written in that case.
            If OrderID > 0 Then
                'Εισαγωγή εγγραφής παραγγελίας στον πίνακα tblOrdersStudentsPrepaidPackets
                mySql = "INSERT INTO `garnero_sales`.`tblOrdersStudentsPrepaidPackets` " &
                        "(`cboOrdersID`, `cboStudentProductsID`, `TotalUsers`, `TotalHours`, `Duration`) VALUES " &
                        "(@OrderID, @cboStudentProductsID, @TotalUsers, @TotalHours, @TotalDuration);"

                ' The detail row links back to the header through cboOrdersID. Any positive result
                ' counts as success.
                If myServ.ExecuteSqlCommand(mySql, myServ.GetParamArrayList(
                                            "@OrderID", OrderID,
                                            "@cboStudentProductsID", cboStudentProductsID, "@TotalUsers", TotalUsers,
                                            "@TotalHours", TotalHours, "@TotalDuration", TotalDuration,
                                            "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                            "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                            "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""),
                                            ErrMsg, False, myConn, myTrans) > 0 Then
                    ' The returned ID exists only inside the caller's transaction until that
                    ' transaction commits.
                    Return OrderID
                Else
                    SetErrorMessage("PlaceOrderPrepaidStudentPacket : " & ErrMsg)
                    Return -1
                End If
            Else
                SetErrorMessage("PlaceOrderPrepaidStudentPacket : " & ErrMsg)
                Return -1
            End If
        Catch ex As Exception
            ' On an exception the transaction is rolled back here, so the caller must not commit
            ' it afterwards. A second rollback through RollbackTransaction is tolerated.
            myTrans.Rollback()
            SetErrorMessage("PlaceOrderPrepaidStudentPacket : " & ex.Message)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Uses the same two-insert pattern as the packet order, here for buying or renewing a
    ''' subscription code. OrderType is stored as given; ExecuteSubscriptionCodeOrder treats 1 as a
    ''' new code and 2 as a renewal of the code given in ProductCodeIDToRenew.
    ''' ProductCodeInitialExpireDate is kept as ExpireDateBeforeOrder, and execution later extends
    ''' the code from that pre-order expiry. Returns the order ID or -1. A failed detail insert
    ''' leaves the header in the transaction for the caller to roll back.
    ''' </summary>
    Public Function PlaceOrderSubscriptionCode(cboClientID As Integer, OrderNetSum As Single, ClientFPA As Integer, ClientWantsInvoice As Boolean, IsClientCreditUsedToPay As Boolean, OrderType As Integer,
                                               cboAvailableProductsID As Integer, cboAvailableSubscriptionsID As Integer,
                                               Duration As Integer, HoursLimit As Integer, ProductCodeIDToRenew As Integer, ProductCodeInitialExpireDate As Nullable(Of Date),
                                               myServ As mySQLServer, myConn As MySqlConnection, myTrans As MySqlTransaction) As Integer

        Try
            Dim ErrMsg As String = ""
            Dim mySql As String = ""
            Dim OrderID As Integer = -1

            'Γράφουμε την παραγγελία στον πίνακα tblOrders
            mySql = "INSERT INTO `garnero_sales`.`tblOrders` (" &
                "`cboClientID`, `OrderPlacedDT`, `NetSum`, `FPA`, `OrderStatus`, `OrderExecuted`, `OrderActivatedDT`, `ValidUntilDT`, `PaidInTotalDT`, `CreditUsed`, `InvoiceNeeded`, `InvoiceIssued`, `cboInvoicesID`, `cboOrderTypesID`) VALUES " &
                "(@cboClientID, now(), @NetSum, @FPA, @OrderStatus, @OrderExecuted, null, null, null, @CreditUsed, @InvoiceNeeded, '0', NULL, '" & OrdersTypes.SubscriptionCode & "'); "

            ' OrderExecuted is written through ConvertBooleanToMySqlValue(False) here, while the
            ' packet order passes a literal 0; the other header fields match. The result is taken
            ' as the new tblOrders ID.
            OrderID = myServ.ExecuteSqlCommand(mySql, myServ.GetParamArrayList(
                                               "@cboClientID", cboClientID,
                                               "@NetSum", mySQLServer.ConvertDoubleToMySqlString(OrderNetSum), "@FPA", ClientFPA,
                                               "@InvoiceNeeded", mySQLServer.ConvertBooleanToMySqlValue(ClientWantsInvoice),
                                               "@CreditUsed", mySQLServer.ConvertBooleanToMySqlValue(IsClientCreditUsedToPay),
                                               "@OrderStatus", OrderStatuses.HolePaymentPending,
                                               "@OrderExecuted", mySQLServer.ConvertBooleanToMySqlValue(False) _
                                               , "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                               "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                               "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""),
                                               ErrMsg, True, myConn, myTrans)
            ' Only a positive ID lets the detail insert run. Otherwise ErrMsg from the header
            ' insert becomes the error text.
            If OrderID > 0 Then
                'Εισαγωγή εγγραφής παραγγελίας στον πίνακα tblOrdersSubscriptionCodes
                mySql = "INSERT INTO `garnero_sales`.`tblOrdersSubscriptionCodes` " &
                        "(`cboOrdersID`, `OrderType`, `cboAvailableProductsID`, `cboAvailableSubscriptionsID`, `Duration`, `HoursLimit`, `cboProductCodesGlobalID`, `ExpireDateBeforeOrder`) VALUES " &
                        "(@OrderID, @OrderType, @cboAvailableProductsID, @cboAvailableSubscriptionsID, @Duration, @HoursLimit, @ProductCodeIDToRenew, @ExpireDateBeforeOrder);"

                ' ProductCodeIDToRenew is stored as cboProductCodesGlobalID, the column
                ' ExecuteSubscriptionCodeOrder reads to find the code it renews. The expiry date
                ' goes through the nullable date converter, so a Nothing value can be passed.
                If myServ.ExecuteSqlCommand(mySql, myServ.GetParamArrayList(
                                            "@OrderID", OrderID, "@OrderType", OrderType,
                                            "@cboAvailableProductsID", cboAvailableProductsID, "@cboAvailableSubscriptionsID", cboAvailableSubscriptionsID,
                                            "@Duration", Duration, "@HoursLimit", HoursLimit,
                                            "@ProductCodeIDToRenew", ProductCodeIDToRenew, "@ExpireDateBeforeOrder", mySQLServer.ConvertDateTimeToMySQLNullable(ProductCodeInitialExpireDate),
                                            "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                            "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                            "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""),
                                            ErrMsg, False, myConn, myTrans) > 0 Then

                    ' Success means both rows exist in the caller's transaction, still
                    ' uncommitted.
                    Return OrderID
                Else
                    SetErrorMessage("PlaceOrderSubscriptionCode : " & ErrMsg)
                    Return -1
                End If
            Else
                SetErrorMessage("PlaceOrderSubscriptionCode : " & ErrMsg)
                Return -1
            End If
        Catch ex As Exception
            ' The rollback here ends the caller's transaction, so nothing written earlier in it
            ' survives.
            myTrans.Rollback()
            SetErrorMessage("PlaceOrderSubscriptionCode : " & ex.Message)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Writes a single-student order: the tblOrders header, with the caller's cboOrderTypeID as its
    ''' type, then one tblOrdersStudents row. That row holds everything later needed to create or
    ''' renew the student's account: names, login, units, hours, duration, product code and real
    ''' user id. The detail row's ID comes back through cboOrdersStudentsID, and the caller needs it
    ''' to attach extra options with PlaceOrderSingleStudentAthinaExtraOptions. Only types 3 and 4
    ''' are routed by ExecuteOrder to ExecuteSingleStudentOrder.
    ''' </summary>
    Public Function PlaceOrderSingleStudent(ByRef cboOrdersStudentsID As Integer, cboClientID As Integer, OrderNetSum As Single, ClientFPA As Integer, ClientWantsInvoice As Boolean, IsClientCreditUsedToPay As Boolean, OrderType As Integer,
                                            cboStudentProductsID As Integer, cboStudentProductsEducationsID As Integer,
                                            cboStudentProductsEducationsVersionsID As Integer, cboClientsStudentPrepaidPacketsID As Integer,
                                            sName As String, sSurname As String, sPhones As String, sUsername As String, sPassword As String, sStudentMessage As String, sStudentType As Integer, sOtherInfo As String, sSpecialCategory As String,
                                            EnotitesIncludedIDs As String, EnotitesSelectedIDs As String, cboAvailableProductsID As Integer, HoursBought As Integer, DurationBought As Integer, cboProductCodesGlobalID As Integer, cboUserRealID As Integer,
                                            ExtraOptionsDataTable As String, cboOrderTypeID As Integer, NewStudentOrder As Boolean,
                                            myServ As mySQLServer, myConn As MySqlConnection, myTrans As MySqlTransaction) As Integer
        Try
            Dim ErrMsg As String = ""
            Dim mySql As String = ""
            Dim OrderID As Integer = -1

            'Γράφουμε την παραγγελία στον πίνακα tblOrders
            mySql = "INSERT INTO `garnero_sales`.`tblOrders` (" &
                "`cboClientID`, `OrderPlacedDT`, `NetSum`, `FPA`, `OrderStatus`, `OrderExecuted`, `OrderActivatedDT`, `ValidUntilDT`, `PaidInTotalDT`, `CreditUsed`, `InvoiceNeeded`, `InvoiceIssued`, `cboInvoicesID`, `cboOrderTypesID`) VALUES " &
                "(@cboClientID, now(), @NetSum, @FPA, @OrderStatus, @OrderExecuted, null, null, null, @CreditUsed, @InvoiceNeeded, '0', NULL, '" & cboOrderTypeID & "'); "

            ' The header is written unpaid and not executed. The result is taken as the new order
            ' ID.
            OrderID = myServ.ExecuteSqlCommand(mySql, myServ.GetParamArrayList(
                                               "@cboClientID", cboClientID,
                                               "@NetSum", mySQLServer.ConvertDoubleToMySqlString(OrderNetSum), "@FPA", ClientFPA,
                                               "@InvoiceNeeded", mySQLServer.ConvertBooleanToMySqlValue(ClientWantsInvoice),
                                               "@CreditUsed", mySQLServer.ConvertBooleanToMySqlValue(IsClientCreditUsedToPay),
                                               "@OrderStatus", OrderStatuses.HolePaymentPending,
                                               "@OrderExecuted", mySQLServer.ConvertBooleanToMySqlValue(False) _
                                               , "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                               "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                               "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""),
                                               ErrMsg, True, myConn, myTrans)
            If OrderID > 0 Then
                ' Bought hours are also stored as seconds, because GetStudentActiveOrder compares
                ' SecondsSpent with SecondsBought. For example, 20 hours gives 72000. The Integer
                ' product overflows above 596,523 hours.
                Dim SecondsBought = HoursBought * 3600
                If NewStudentOrder Then
                    ' The detail row starts with SecondsSpent 0, ActiveOrder false and
                    ' IsOrderWaiting true. ExecuteSingleStudentOrder sets these to 1 and 0 once
                    ' the account has been created or extended.
                    mySql = "INSERT INTO `garnero_sales`.`tblOrdersStudents` " &
                            "(`cboOrdersID`, `OrderType`, `cboStudentProductsID`, `cboStudentProductsEducationsID`, `cboStudentProductsEducationsVersionsID`, `cboClientsStudentPrepaidPacketsID`, " &
                            "`sName`, `sSurname`, `sPhones`, `sUsername`, `sPassword`, `sStudentMessage`, `sStudentType`, `sOtherInfo`, `sSpecialCategory`, `EnotitesIncluded`, `EnotitesSelected`, `cboAvailableProductsID`, " &
                            "`HoursBought`, `DurationBought`, `ExtraOptionsDataTable`, `cboProductCodesGlobalID`, `cboUserRealID`, `SecondsSpent`, `SecondsBought`, `ActiveOrder`, `IsOrderWaiting`) VALUES " &
                            "(@OrderID, @OrderType, @cboStudentProductsID, @cboStudentProductsEducationsID, @cboStudentProductsEducationsVersionsID, @cboClientsStudentPrepaidPacketsID, @sName, @sSurname, @sPhones, @sUsername, @sPassword, @sStudentMessage, @sStudentType, @sOtherInfo, @sSpecialCategory, @EnotitesIncluded, @EnotitesSelected, @cboAvailableProductsID, " &
                            "@HoursBought, @DurationBought, @ExtraOptionsDataTable, @cboProductCodesGlobalID, @cboUserRealID, 0, @SecondsBought, @ActiveOrder, @IsOrderWaiting);"

                    ' The result is taken as the new tblOrdersStudents ID and handed back through
                    ' the ByRef argument. 0 or below marks a failure.
                    cboOrdersStudentsID = myServ.ExecuteSqlCommand(mySql, myServ.GetParamArrayList(
                                                                   "@OrderID", OrderID, "@OrderType", OrderType, "@cboStudentProductsID", cboStudentProductsID, "@cboStudentProductsEducationsID", cboStudentProductsEducationsID,
                                                                   "@cboStudentProductsEducationsVersionsID", cboStudentProductsEducationsVersionsID, "@cboClientsStudentPrepaidPacketsID", cboClientsStudentPrepaidPacketsID,
                                                                   "@sName", sName, "@sSurname", sSurname, "@sPhones", sPhones, "@sUsername", sUsername, "@sPassword", sPassword, "@sStudentMessage", sStudentMessage, "@sStudentType", sStudentType, "@sOtherInfo", sOtherInfo, "@sSpecialCategory", sSpecialCategory,
                                                                   "@EnotitesIncluded", EnotitesIncludedIDs, "@EnotitesSelected", EnotitesSelectedIDs, "@cboAvailableProductsID", cboAvailableProductsID,
                                                                   "@HoursBought", HoursBought, "@DurationBought", DurationBought, "@ExtraOptionsDataTable", ExtraOptionsDataTable,
                                                                   "@cboProductCodesGlobalID", cboProductCodesGlobalID, "@cboUserRealID", cboUserRealID, "@SecondsBought", SecondsBought,
                                                                   "@ActiveOrder", mySQLServer.ConvertBooleanToMySqlValue(False),
                                                                   "@IsOrderWaiting", mySQLServer.ConvertBooleanToMySqlValue(True) _
                                                                   , "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                                                   "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""),
                                                                   ErrMsg, True, myConn, myTrans)
                Else
                    mySql = "INSERT INTO `garnero_sales`.`tblOrdersStudents` " &
                            "(`cboOrdersID`, `OrderType`, `cboStudentProductsID`, `cboStudentProductsEducationsID`, `cboStudentProductsEducationsVersionsID`, `cboClientsStudentPrepaidPacketsID`, " &
                            "`sName`, `sSurname`, `sPhones`, `sUsername`, `sPassword`, `sStudentMessage`, `sStudentType`, `sOtherInfo`, `sSpecialCategory`, `EnotitesIncluded`, `EnotitesSelected`, `cboAvailableProductsID`, " &
                            "`HoursBought`, `DurationBought`, `ExtraOptionsDataTable`, `cboProductCodesGlobalID`, `cboUserRealID`, `SecondsSpent`, `SecondsBought`, `ActiveOrder`, `IsOrderWaiting`) VALUES " &
                            "(@OrderID, @OrderType, @cboStudentProductsID, @cboStudentProductsEducationsID, @cboStudentProductsEducationsVersionsID, @cboClientsStudentPrepaidPacketsID, @sName, @sSurname, @sPhones, @sUsername, @sPassword, @sStudentMessage, @sStudentType, @sOtherInfo, @sSpecialCategory, @EnotitesIncluded, @EnotitesSelected, @cboAvailableProductsID, " &
                            "@HoursBought, @DurationBought, @ExtraOptionsDataTable, @cboProductCodesGlobalID, @cboUserRealID, 0, @SecondsBought, @ActiveOrder, @IsOrderWaiting);"

                    cboOrdersStudentsID = myServ.ExecuteSqlCommand(mySql, myServ.GetParamArrayList(
                                                                   "@OrderID", OrderID, "@OrderType", OrderType, "@cboStudentProductsID", cboStudentProductsID, "@cboStudentProductsEducationsID", cboStudentProductsEducationsID,
                                                                   "@cboStudentProductsEducationsVersionsID", cboStudentProductsEducationsVersionsID, "@cboClientsStudentPrepaidPacketsID", cboClientsStudentPrepaidPacketsID,
                                                                   "@sName", sName, "@sSurname", sSurname, "@sPhones", sPhones, "@sUsername", sUsername, "@sPassword", sPassword, "@sStudentMessage", sStudentMessage, "@sStudentType", sStudentType, "@sOtherInfo", sOtherInfo, "@sSpecialCategory", sSpecialCategory,
                                                                   "@EnotitesIncluded", EnotitesIncludedIDs, "@EnotitesSelected", EnotitesSelectedIDs, "@cboAvailableProductsID", cboAvailableProductsID,
                                                                   "@HoursBought", HoursBought, "@DurationBought", DurationBought, "@ExtraOptionsDataTable", ExtraOptionsDataTable,
                                                                   "@cboProductCodesGlobalID", cboProductCodesGlobalID, "@cboUserRealID", cboUserRealID, "@SecondsBought", SecondsBought,
                                                                   "@ActiveOrder", mySQLServer.ConvertBooleanToMySqlValue(False),
                                                                   "@IsOrderWaiting", mySQLServer.ConvertBooleanToMySqlValue(True) _
                                                                   , "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                                                   "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""),
                                                                   ErrMsg, True, myConn, myTrans)

                End If
                ' The numeric prefixes in the error texts tell the stages apart: 1 is an
                ' exception, 2 the header insert and 3 the detail insert.
                If cboOrdersStudentsID > 0 Then
                    Return OrderID
                Else
                    SetErrorMessage("3.PlaceOrderSingleStudent : " & ErrMsg)
                    Return -1

                End If
            Else
                ' The ByRef cboOrdersStudentsID keeps its incoming value when the header insert
                ' fails.
                SetErrorMessage("2.PlaceOrderSingleStudent : " & ErrMsg)
                Return -1
            End If
        Catch ex As Exception
            myTrans.Rollback()
            SetErrorMessage("1.PlaceOrderSingleStudent : " & ex.Message)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Adds the per-student option row that ExecuteSingleStudentOrder applies to the account when
    ''' the student row's ExtraOptionsDataTable names this options table. Execution requires exactly
    ''' one option row per cboOrdersStudentsID, so this must run exactly once for each such student
    ''' order. It must run after PlaceOrderSingleStudent has produced the ID, which exists only in
    ''' the caller's transaction until commit. Booleans go through ConvertBooleanToMySqlValue, and
    ''' integer settings are stored as given. Returns True on a positive result.
    ''' </summary>
    Public Function PlaceOrderSingleStudentAthinaExtraOptions(cboOrdersStudentsID As Integer,
                                                              ForceEduPlan As Boolean, FixedCert As Integer, FixedLevel As Integer, FixedTarget As Integer,
                                                              VideoLessonsEnabled As Boolean, LessonsVideoAnswersEnabled As Boolean, ExamTestsVideoAnswersEnabled As Boolean,
                                                              FastTrackEnabled As Integer, FastTrackButtonVisible As Integer, ProductHelpVideoVisible As Integer, PracticeTestHelpVideoVisible As Integer,
                                                              ExamTestHelpVideoVisible As Integer, FirstTimesProductHelpVideoBehavior As Integer, FirstTimesProductHelpVideoCount As Integer,
                                                              FirstTimesPracticeTestHelpVideoBehavior As Integer, FirstTimesPracticeTestHelpVideoCount As Integer, FirstTimesExamTestHelpVideoBehavior As Integer,
                                                              FirstTimesExamTestHelpVideoCount As Integer, CrossEnotitesTestsEnabled As Integer, CrossEnotitesTestsButtonVisible As Integer, RealExamSim As Integer,
                                                              myServ As mySQLServer, myConn As MySqlConnection, myTrans As MySqlTransaction) As Boolean
        Try
            Dim ErrMsg As String = ""
            Dim mySql As String = ""

            'Γράφουμε την εγγραφή στον πίνακα tblOrdersStudentsAthinaExtraOptions
            mySql = "INSERT INTO `garnero_sales`.`tblOrdersStudentsAthinaExtraOptions` " &
                    "(`cboOrdersStudentsID`, `ForceEduPlan`, `FixedCert`, `FixedLevel`, `FixedTarget`, `VideoLessonsEnabled`, `LessonsVideoAnswersEnabled`, `ExamTestsVideoAnswersEnabled`, `ProductHelpVideoVisible`, `PracticeTestHelpVideoVisible`, `ExamTestHelpVideoVisible`, `FirstTimesProductHelpVideoBehavior`, `FirstTimesProductHelpVideoCount`, `FirstTimesPracticeTestHelpVideoBehavior`, `FirstTimesPracticeTestHelpVideoCount`, `FirstTimesExamTestHelpVideoBehavior`, `FirstTimesExamTestHelpVideoCount`, `FastTrackEnabled`, `FastTrackButtonVisible`, `CrossEnotitesTestsEnabled`, `CrossEnotitesTestsButtonVisible`, `RealExamSim`) VALUES " &
                    "(@cboOrdersStudentsID, @ForceEduPlan, @FixedCert, @FixedLevel, @FixedTarget, @VideoLessonsEnabled, @LessonsVideoAnswersEnabled, @ExamTestsVideoAnswersEnabled, @ProductHelpVideoVisible, @PracticeTestHelpVideoVisible, @ExamTestHelpVideoVisible, @FirstTimesProductHelpVideoBehavior, @FirstTimesProductHelpVideoCount, @FirstTimesPracticeTestHelpVideoBehavior, @FirstTimesPracticeTestHelpVideoCount, @FirstTimesExamTestHelpVideoBehavior, @FirstTimesExamTestHelpVideoCount, @FastTrackEnabled, @FastTrackButtonVisible, @CrossEnotitesTestsEnabled, @CrossEnotitesTestsButtonVisible, @RealExamSim)"

            ' The parameters are named, so their order need not follow the column list, which puts
            ' the help-video columns before the fast-track ones.
            If myServ.ExecuteSqlCommand(mySql, myServ.GetParamArrayList(
                "@cboOrdersStudentsID", cboOrdersStudentsID,
                "@ForceEduPlan", mySQLServer.ConvertBooleanToMySqlValue(ForceEduPlan),
                "@FixedCert", FixedCert, "@FixedLevel", FixedLevel, "@FixedTarget", FixedTarget,
                "@VideoLessonsEnabled", mySQLServer.ConvertBooleanToMySqlValue(VideoLessonsEnabled),
                "@LessonsVideoAnswersEnabled", mySQLServer.ConvertBooleanToMySqlValue(LessonsVideoAnswersEnabled),
                "@ExamTestsVideoAnswersEnabled", mySQLServer.ConvertBooleanToMySqlValue(ExamTestsVideoAnswersEnabled),
                "@ProductHelpVideoVisible", ProductHelpVideoVisible, "@PracticeTestHelpVideoVisible", PracticeTestHelpVideoVisible,
                "@ExamTestHelpVideoVisible", ExamTestHelpVideoVisible,
                "@FirstTimesProductHelpVideoBehavior", FirstTimesProductHelpVideoBehavior, "@FirstTimesProductHelpVideoCount", FirstTimesProductHelpVideoCount,
                "@FirstTimesPracticeTestHelpVideoBehavior", FirstTimesPracticeTestHelpVideoBehavior, "@FirstTimesPracticeTestHelpVideoCount", FirstTimesPracticeTestHelpVideoCount,
                "@FirstTimesExamTestHelpVideoBehavior", FirstTimesExamTestHelpVideoBehavior, "@FirstTimesExamTestHelpVideoCount", FirstTimesExamTestHelpVideoCount, "@FastTrackEnabled", FastTrackEnabled,
                "@FastTrackButtonVisible", FastTrackButtonVisible, "@CrossEnotitesTestsEnabled", CrossEnotitesTestsEnabled,
                "@CrossEnotitesTestsButtonVisible", CrossEnotitesTestsButtonVisible, "@RealExamSim", RealExamSim _
                , "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                "", "", "", "", "", "", "", ""), ErrMsg, True, myConn, myTrans) > 0 Then
                Return True
            Else
                SetErrorMessage("PlaceOrderSingleStudentAthinaExtraOptions : " & ErrMsg)
                Return False
            End If
        Catch ex As Exception
            ' As in the other placement methods, an exception rolls the whole caller transaction
            ' back here, including the order rows already inserted.
            myTrans.Rollback()
            SetErrorMessage("PlaceOrderSingleStudentAthinaExtraOptions : " & ex.Message)
            Return False
        End Try
    End Function

#End Region

#End Region

#Region "order client credit strategy change execute - methods"

    ''' <summary>
    ''' Loads the client's single tblClientsPaymentsOptions row for the caller, typically to read
    ''' the credit strategy and CreditSum before placing or paying an order. The lock only helps if
    ''' this is the first access to that row in the transaction: a read taken earlier could be
    ''' changed by another transaction before the commit. Rows of other clients are not locked.
    ''' </summary>
    Public Function DownloadAndLockClientCreditStrategy(cboClientID As Integer, ByRef CreditStrategyRow As DataRow,
                                                        myServ As mySQLServer, myConn As MySqlConnection, myTrans As MySqlTransaction) As Boolean
        Dim rValue As Boolean = False
        ' The output is reset first, so on any failure it is Nothing and the result is False.
        CreditStrategyRow = Nothing
        Try
            Dim mySql As String = ""
            Dim ErrMsg As String = ""
            Dim cTable As DataTable = Nothing
            'Φέρνουμε την τρέχουσα πιστωτική πολιτική του κέντρου για κλειδώνουμε την εγγραφή μέχρι να ολοκληρώσει το Commit/Rollback αυτή η συναλλαγή
            mySql = "SELECT * FROM `garnero_sales`.`tblClientsPaymentsOptions` WHERE `cboClientID` = " & cboClientID & " FOR UPDATE"
            ' cboClientID is an Integer, so only digits reach the concatenated statement.
            cTable = myServ.GetDataTable(mySql, Nothing, ErrMsg, False, , False, myConn, myTrans)
            If cTable IsNot Nothing Then
                ' Exactly one row is required. No row, meaning the client has no payment options
                ' record, and more than one row are refused with the same message.
                If cTable.Rows.Count = 1 Then
                    CreditStrategyRow = cTable.Rows(0)
                    rValue = True
                Else
                    SetErrorMessage("DownloadAndLockClientCreditStrategy : Δεν βρέθηκε εγγραφή πιστωτικής πολιτικής για το κέντρο με ID " & cboClientID)
                    rValue = False
                End If
            Else
                SetErrorMessage("DownloadAndLockClientCreditStrategy : " & ErrMsg)
                rValue = False
            End If
        Catch ex As Exception
            SetErrorMessage("DownloadAndLockClientCreditStrategy error : " & ex.Message)
            rValue = False
            ' The rollback comes after the message is set, so the caller sees False with the
            ' transaction already ended.
            myTrans.Rollback()
        End Try
        Return rValue
    End Function

#End Region

#Region "execute order - methods"

#Region "execute order methods"

    ''' <summary>
    ''' Runs an order at the requested level and records the outcome on tblOrders. OrderAndTypeRow
    ''' must hold OrderID, ID, cboClientID, cboOrderTypesID, OrderExecuted, OrderActivatedDT,
    ''' ValidUntilDT, OrderPlacedDT and MoreDataTable, the name of the detail table each type method
    ''' reads. The row is not refreshed, so every test below sees the values from before this run.
    ''' The type method and UpdateOrderPlaced both write in the caller's transaction, and the result
    ''' is False if either fails.
    ''' </summary>
    Public Function ExecuteOrder(OrderAndTypeRow As DataRow, ExecuteLevel As OrderExecuteLevels, ValidUntilDT As Nullable(Of Date), NewStudentOrder As Boolean, mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String,
                                 ByRef myServ As mySQLServer, ByRef myConn As MySqlConnection, ByRef myTrans As MySqlTransaction) As Boolean
        ' At level 0, or any negative value, nothing is to run. True is returned without reading
        ' or writing anything and without clearing ErrorMessage.
        If ExecuteLevel <= 0 Then Return True
        Dim rValue As Boolean = False
        ' Cleared only once it is known that work may follow. The type methods clear it again on
        ' entry.
        ErrorMessage = ""
        Try
            Dim ExecuteAllowed As Boolean = False
            ' The stored state decides whether the order may run. An order not yet executed always
            ' runs. An executed but never activated order runs only to be activated, at a level
            ' above OnlyCreate. An activated order with a ValidUntilDT is temporarily active and
            ' may run again at CreateAndActivateTemporary or higher. An activated order without
            ' ValidUntilDT is final and never runs again. ExecuteClientCreditOrder has no state
            ' check of its own, so this check is what keeps it from adding credit a second time.
            If Not OrderAndTypeRow("OrderExecuted") Then
                ExecuteAllowed = True
            ElseIf OrderAndTypeRow("OrderExecuted") AndAlso IsDBNull(OrderAndTypeRow("OrderActivatedDT")) AndAlso (ExecuteLevel > OrderExecuteLevels.OnlyCreate) Then
                ExecuteAllowed = True
            ElseIf OrderAndTypeRow("OrderExecuted") AndAlso IsDBNull(OrderAndTypeRow("OrderActivatedDT")) AndAlso Not (ExecuteLevel > OrderExecuteLevels.OnlyCreate) Then
                ExecuteAllowed = False
            ElseIf OrderAndTypeRow("OrderExecuted") AndAlso Not IsDBNull(OrderAndTypeRow("OrderActivatedDT")) AndAlso Not (ExecuteLevel > OrderExecuteLevels.OnlyCreate) Then
                ExecuteAllowed = False
            ElseIf OrderAndTypeRow("OrderExecuted") AndAlso Not IsDBNull(OrderAndTypeRow("OrderActivatedDT")) AndAlso Not IsDBNull(OrderAndTypeRow("ValidUntilDT")) AndAlso ExecuteLevel >= OrderExecuteLevels.CreateAndActivateTemporary Then
                ExecuteAllowed = True
            ElseIf OrderAndTypeRow("OrderExecuted") AndAlso Not IsDBNull(OrderAndTypeRow("OrderActivatedDT")) AndAlso IsDBNull(OrderAndTypeRow("ValidUntilDT")) Then
                ExecuteAllowed = False
            Else
                ' Reached only when none of the tests above matches. ExecuteAllowed stays False,
                ' so after the message the type method and the order update are both skipped.
                MsgBox("Η παραγγελία βρίσκεται αυτή τη στιγμή σε μια κατάσταση που δεν μπορεί να προσδιοριστεί! Η παραγγελία με ID = " & OrderAndTypeRow("ID") & " δεν θα εκτελεστεί.", MsgBoxStyle.Critical)
            End If
            If ExecuteAllowed Then
                ' Dispatch on the stored order type. A type without a branch leaves rValue False,
                ' so the order fields below are not updated and False is returned.
                If OrderAndTypeRow("cboOrderTypesID") = OrdersTypes.Credit Then
                    rValue = ExecuteClientCreditOrder(OrderAndTypeRow, mySQLServerHost, mySQLUsers, mySQLUsersPasswords, myServ, myConn, myTrans)
                    ' A credit order is always final, so no ValidUntilDT is stored for it.
                    ValidUntilDT = Nothing
                ElseIf OrderAndTypeRow("cboOrderTypesID") = OrdersTypes.StudentPacket Then
                    rValue = ExecuteStudentPacketOrder(OrderAndTypeRow, ExecuteLevel, mySQLServerHost, mySQLUsers, mySQLUsersPasswords, myServ, myConn, myTrans)
                ElseIf OrderAndTypeRow("cboOrderTypesID") = OrdersTypes.SingleStudentPrepaid Then
                    ' Both single-student types use one method. The NewStudentOrder flag passed on
                    ' is read from the first row of the application's tblGMApp_Params table.
                    rValue = ExecuteSingleStudentOrder(OrderAndTypeRow, ExecuteLevel, ValidUntilDT, myApp.AppDS.Tables("tblGMApp_Params")(0)("NewStudentOrder"), mySQLServerHost, mySQLUsers, mySQLUsersPasswords, myServ, myConn, myTrans)
                ElseIf OrderAndTypeRow("cboOrderTypesID") = OrdersTypes.SingleStudentNonPrepaid Then
                    rValue = ExecuteSingleStudentOrder(OrderAndTypeRow, ExecuteLevel, ValidUntilDT, myApp.AppDS.Tables("tblGMApp_Params")(0)("NewStudentOrder"), mySQLServerHost, mySQLUsers, mySQLUsersPasswords, myServ, myConn, myTrans)
                ElseIf OrderAndTypeRow("cboOrderTypesID") = OrdersTypes.SubscriptionCode Then
                    ' The local ValidUntilDT is passed ByRef. For a temporary renewal the method
                    ' can move it to the code's new expiry plus six hours, and UpdateOrderPlaced
                    ' below stores that moved value.
                    rValue = ExecuteSubscriptionCodeOrder(OrderAndTypeRow, ExecuteLevel, ValidUntilDT, mySQLServerHost, mySQLUsers, mySQLUsersPasswords, myServ, myConn, myTrans)
                ElseIf OrderAndTypeRow("cboOrderTypesID") = OrdersTypes.SchoolStudentsService Then
                    rValue = ExecuteSchoolStudentsServiceOrder(OrderAndTypeRow, ExecuteLevel, ValidUntilDT, mySQLServerHost, mySQLUsers, mySQLUsersPasswords, myServ, myConn, myTrans)
                ElseIf OrderAndTypeRow("cboOrderTypesID") = OrdersTypes.CustomGUIService Then
                    rValue = ExecuteCustomGUIServiceOrder(OrderAndTypeRow, ExecuteLevel, ValidUntilDT, mySQLServerHost, mySQLUsers, mySQLUsersPasswords, myServ, myConn, myTrans)
                End If
                ' The order row is touched only after the type-specific work succeeded. On
                ' failure, the executed and activation fields keep their previous values.
                If rValue Then

                    Dim myOrdDT As New onlineDateTime
                    Dim tmpOrderExecuted As Boolean = OrderAndTypeRow("OrderExecuted")
                    Dim tmpOrderActivatedDT As New Nullable(Of Date)
                    Dim ChangeOrderActivatedDT As Boolean = False
                    ' PaidInTotalDT is part of the UPDATE only when this stays True. The value
                    ' passed for it below is Nothing.
                    Dim ChangePaidInTotalDT As Boolean = True

                    ' OnlyCreate leaves PaidInTotalDT out of the UPDATE, so an order that was only
                    ' created keeps any payment time already stored.
                    If ExecuteLevel <= OrderExecuteLevels.OnlyCreate Then
                        ChangePaidInTotalDT = False
                    End If

                    ' Levels at or below 0 returned at the top, so this branch always runs and the
                    ' order is always marked executed.
                    If ExecuteLevel >= OrderExecuteLevels.OnlyCreate Then
                        tmpOrderExecuted = True
                        ' OrderActivatedDT is stamped only on the first run above OnlyCreate. A
                        ' later run, such as full activation after a temporary one, keeps the
                        ' first stamp. The single-student and subscription methods count the full
                        ' duration from that stamp. For example, an order activated temporarily on
                        ' day D and paid on D+5, with 30 days bought, gets an expiry of D+30, not
                        ' D+35.
                        If ExecuteLevel > OrderExecuteLevels.OnlyCreate AndAlso IsDBNull(OrderAndTypeRow("OrderActivatedDT")) Then
                            ' The same GetOnlineDateTime call is used for every computed date in
                            ' this module, so activation and expiry times come from one source.
                            tmpOrderActivatedDT = myOrdDT.GetOnlineDateTime(True, True, 2, True)
                            ChangeOrderActivatedDT = True
                        End If
                    End If

                    ' OrderStatus is passed as -1, but SetOrderStatus is False, so the status is
                    ' untouched. ValidUntilDT is always part of the UPDATE: the date for a
                    ' temporary activation, Nothing for full levels and credit orders. For
                    ' example, an order placed at level 2 with ValidUntilDT seven days ahead is
                    ' stored as executed, activated now and valid until then. Paying later at
                    ' level 3 keeps the activation time and writes Nothing as ValidUntilDT.
                    rValue = UpdateOrderPlaced(OrderAndTypeRow("OrderID"), -1, tmpOrderExecuted, tmpOrderActivatedDT, ValidUntilDT, Nothing, False, False, False, 0, "",
                                               myServ, myConn, myTrans, False, True, ChangeOrderActivatedDT, ChangePaidInTotalDT, False, False, False, False, False, False)

                End If
            Else
                ' When the stored state refuses the run, nothing is changed and True is returned.
                ' A repeated payment confirmation on a finished order therefore reports success.
                Return True
            End If

        Catch ex As Exception
            ' The rollback ends the caller's transaction. Any further rollback should go through
            ' RollbackTransaction, which tolerates an already ended transaction.
            myTrans.Rollback()
            ErrorMessage = "ExecuteOrder : " & ex.Message
            rValue = False
        End Try
        Return rValue
    End Function

    ''' <summary>
    ''' Records payment state on tblOrders without running the order. When client credit paid, the
    ''' order becomes HolePaymentDoneAndConfirmed, PaidInTotalDT is set to the current time and
    ''' CreditUsed is set. Otherwise the given status is written, and PaidInTotalDT only when that
    ''' status is HolePaymentDoneAndConfirmed. The client's CreditSum is not changed here. Returns
    ''' UpdateOrderPlaced's result, or False after rolling back on an exception.
    ''' </summary>
    Public Function UpdateOrderStatus(OrderID As Integer, WasClientCreditUsed As Boolean,
                                      OrderStatusToSetIfClientCreditWasNotUsed As OrderStatuses,
                                      ByRef myServ As mySQLServer, ByRef myConn As MySqlConnection, ByRef myTrans As MySqlTransaction) As Boolean
        Dim rValue As Boolean = False
        Try
            Dim mRValue As Boolean = False
            Dim tmpOrderPaidDT As New Nullable(Of Date)
            Dim myOnlineDT As New onlineDateTime

            If WasClientCreditUsed Then
                tmpOrderPaidDT = myOnlineDT.GetOnlineDateTime(True, True, 2, True)
                ' The flags after the transaction arguments follow UpdateOrderPlaced's order:
                ' status, executed, activated, valid-until, paid, credit-used, invoice-needed,
                ' invoice-issued, invoice id and notes. Here only status, PaidInTotalDT and
                ' CreditUsed are True, so executed and activation fields stay as stored.
                mRValue = UpdateOrderPlaced(OrderID, OrderStatuses.HolePaymentDoneAndConfirmed, False, Nothing, Nothing, tmpOrderPaidDT, WasClientCreditUsed, False, False, 0, "",
                                     myServ, myConn, myTrans, True, False, False, False, True, True, False, False, False, False)
            Else
                Dim setToFullyActivate As Boolean = False
                ' Only a confirmed status gets a payment time. For example,
                ' HolePaymentDoneButNotConfirmed passes Nothing as the date and also leaves the
                ' PaidInTotalDT column out of the UPDATE.
                If OrderStatusToSetIfClientCreditWasNotUsed = OrderStatuses.HolePaymentDoneAndConfirmed Then
                    setToFullyActivate = True
                    tmpOrderPaidDT = myOnlineDT.GetOnlineDateTime(True, True, 2, True)
                End If
                ' setToFullyActivate serves as the PaidInTotalDT flag. CreditUsed is left out of
                ' the UPDATE, so the value stored at placement remains.
                mRValue = UpdateOrderPlaced(OrderID, OrderStatusToSetIfClientCreditWasNotUsed, False, Nothing, Nothing, tmpOrderPaidDT, False, False, False, 0, "",
                                     myServ, myConn, myTrans, True, False, False, False, setToFullyActivate, False, False, False, False, False)
            End If

            rValue = mRValue
        Catch ex As Exception
            rValue = False
            SetErrorMessage("UpdateOrderStatus error : " & ex.Message)
            ' The message is set before the rollback, so the text survives even if the caller's
            ' later handling fails.
            myTrans.Rollback()
        End Try
        Return rValue
    End Function

#End Region

#Region "execute order type spec methods"

    ''' <summary>
    ''' Adds the bought amount to the client's credit and closes the order in one pass. CreditToAdd
    ''' is read from the first row of the order's detail table and added to
    ''' tblClientsPaymentsOptions.CreditSum inside SQL; for example, 50 plus 20 stores 70. The order
    ''' is then marked confirmed, executed, activated and paid with server now() and ValidUntilDT
    ''' NULL. This method takes no level. An empty detail table throws on Rows(0), which ends in the
    ''' Catch and a rollback.
    ''' </summary>
    Private Function ExecuteClientCreditOrder(OrderAndTypeRow As DataRow, mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String,
                                              ByRef myServ As mySQLServer, ByRef myConn As MySqlConnection, ByRef myTrans As MySqlTransaction) As Boolean
        Dim rValue As Boolean = False
        ErrorMessage = ""
        Try
            Dim mySql As String
            ' MoreDataTable comes from the order row and is inserted as a table identifier. Each
            ' Execute method reads its parameters from the first row that has this cboOrdersID.
            mySql = "SELECT * FROM `garnero_sales`.`" & OrderAndTypeRow("MoreDataTable") & "` WHERE `cboOrdersID` = " & OrderAndTypeRow("OrderID")
            Dim ErrMsg As String = ""
            Dim myOrdDT As New onlineDateTime
            Dim OrdDataTable = myServ.GetDataTable(mySql, Nothing, ErrMsg, False, , False, myConn, myTrans)
            If OrdDataTable IsNot Nothing Then
                mySql = "UPDATE `garnero_sales`.`tblClientsPaymentsOptions` SET `CreditSum` = `CreditSum` + " & _
                    mySQLServer.ConvertDoubleToMySqlString(OrdDataTable.Rows(0)("CreditToAdd")) & " WHERE `cboClientID` = " & _
                    OrderAndTypeRow("cboClientID")
                ' More than zero changed rows is accepted for the credit update, so a client with
                ' no payment options row fails here. The order update below must change exactly
                ' one row.
                If myServ.ExecuteSqlCommand(mySql, Nothing, ErrMsg, False, myConn, myTrans) > 0 Then
                    ' The status and every date are set directly in SQL with the server's now().
                    ' ExecuteOrder then writes OrderExecuted, OrderActivatedDT and ValidUntilDT
                    ' again through UpdateOrderPlaced.
                    mySql = "UPDATE `garnero_sales`.`tblOrders` SET `OrderStatus` = " & CInt(OrderStatuses.HolePaymentDoneAndConfirmed) & ", `OrderExecuted` = '1', `OrderActivatedDT` = now(), `PaidInTotalDT` = now(), " &
                        "`ValidUntilDT` = null WHERE `ID` = " & OrderAndTypeRow("OrderID")
                    If myServ.ExecuteSqlCommand(mySql, Nothing, ErrMsg, False, myConn, myTrans) = 1 Then
                        rValue = True
                    Else
                        ErrorMessage = "ExecuteClientCreditOrder (1) : " & ErrMsg
                        MsgBox("Σφάλμα κατά την ενημέρωση της εκτέλεσης της παραγγελίας. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                    End If
                Else
                    ErrorMessage = "ExecuteClientCreditOrder (2) : " & ErrMsg
                    MsgBox("Σφάλμα κατά την εκτέλεσης της παραγγελίας αύξησης πιστωτικού υπολοίπου. Δοκιμάστε ξανά.")
                End If
            Else
                ErrorMessage = "ExecuteClientCreditOrder (3) : " & ErrMsg
                MsgBox("Σφάλμα κατά την ανάκτηση των επιπρόσθετων δεδομένων της παραγγελίας. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            ' Rolling back here also undoes the CreditSum increase if it had already run.
            myTrans.Rollback()
            rValue = False
            ErrorMessage = "ExecuteClientCreditOrder (4) : " & ex.Message
        End Try
        Return rValue
    End Function

    ''' <summary>
    ''' Creates the prepaid packet the order paid for. OnlyCreate inserts nothing and reports
    ''' success, so the packet appears only when the order runs above OnlyCreate, and only the first
    ''' such run, before the order is activated, inserts the packet row.
    ''' </summary>
    Public Function ExecuteStudentPacketOrder(OrderAndTypeRow As DataRow, ExecuteLevel As OrderExecuteLevels, mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String,
                                              ByRef myS As mySQLServer, ByRef myConn As MySqlConnection, ByRef myTrans As MySqlTransaction) As Boolean
        Dim rValue As Boolean = False
        ' ErrorMessage starts empty. Paths below that only leave rValue False report failure
        ' without text.
        ErrorMessage = ""
        Try

            Dim mySql As String
            ' Reads the packet details stored at placement by PlaceOrderPrepaidStudentPacket:
            ' product, total users, total hours and duration.
            mySql = "SELECT * FROM `garnero_sales`.`" & OrderAndTypeRow("MoreDataTable") & "` WHERE `cboOrdersID` = " & OrderAndTypeRow("OrderID")
            Dim ErrMsg As String = ""
            Dim myOrdDT As New onlineDateTime
            Dim OrdDataTable = myS.GetDataTable(mySql, Nothing, ErrMsg, False, , False, myConn, myTrans)
            If OrdDataTable IsNot Nothing Then
                ' Rows(0) throws when the query succeeded but found no detail row. That ends in
                ' the Catch and a rollback.
                Dim ParamRow As DataRow = OrdDataTable.Rows(0)

                If ExecuteLevel > OrderExecuteLevels.OnlyCreate AndAlso IsDBNull(OrderAndTypeRow("OrderActivatedDT")) Then
                    ' UsersLeft and HoursLeft start equal to TotalUsers and TotalHours, and
                    ' PacketDone starts at 0. ExecuteSingleStudentOrder lowers the counters for
                    ' each student taken from the packet; for example, 10 users and 200 hours
                    ' become 9 and 180 after one 20-hour student. BoughtDT is the server's now().
                    mySql = "INSERT INTO `garnero_sales`.`tblClientsStudentPrepaidPackets` " &
                            "(`cboClientID`, `cboOrdersID`, `cboStudentProductsID`, `TotalUsers`, `TotalHours`, `UsersLeft`, `HoursLeft`, `BoughtDT`, `Duration`, `PacketDone`) VALUES " &
                            "(@cboClientID, @OrderID, @cboStudentProductsID, @TotalUsers, @TotalHours, @TotalUsers, @TotalHours, now(), @Duration, 0); "

                    ' Any positive result counts as success. A failed insert leaves rValue False.
                    If myS.ExecuteSqlCommand(mySql, myS.GetParamArrayList(
                                             "@cboClientID", OrderAndTypeRow("cboClientID"), "@OrderID", OrderAndTypeRow("OrderID"),
                                             "@cboStudentProductsID", ParamRow("cboStudentProductsID"), "@TotalUsers", ParamRow("TotalUsers"),
                                             "@TotalHours", ParamRow("TotalHours"), "@Duration", ParamRow("Duration"),
                                             "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                             "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                             "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""),
                                             ErrMsg, False, myConn, myTrans) > 0 Then
                        rValue = True
                    End If
                Else
                    ' Runs that must not insert the packet still succeed, so ExecuteOrder records
                    ' the executed and activation fields for them.
                    rValue = True
                End If

            End If
        Catch ex As Exception
            myTrans.Rollback()
            rValue = False
            ErrorMessage = "ExecuteStudentPacketOrder (4) : " & ex.Message
        End Try
        Return rValue
    End Function

    ''' <summary>
    ''' Creates or renews a student's account for a single-student order. The detail row, joined to
    ''' tblStudentProducts for ReturnHoursLeftAfterExpire, supplies all data. On a first run (order
    ''' not yet executed), OrderType 1 creates a code and user, and OrderType 2 extends the existing
    ''' user. The run then applies any extra options, takes the student from a linked prepaid packet
    ''' and marks the detail row active. A later run above OnlyCreate on an executed order only
    ''' moves the account expiry and hour limit. Failures return False with ErrorMessage or a
    ''' message box.
    ''' </summary>
    Public Function ExecuteSingleStudentOrder(OrderAndTypeRow As DataRow, ExecuteLevel As OrderExecuteLevels, ValidUntilDT As Nullable(Of Date), NewStudentOrder As Boolean, mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String,
                                              ByRef myS As mySQLServer, ByRef myConn As MySqlConnection, ByRef myTrans As MySqlTransaction) As Boolean
        Dim rValue As Boolean = False
        ErrorMessage = ""
        Try
            Dim mySql As String
            Dim ErrMsg As String = ""
            ' The LEFT JOIN keeps the order row even when its product row is gone;
            ' ReturnHoursLeftAfterExpire is then DBNull. cboOrdersID is unqualified and resolves
            ' to the detail table's column.
            mySql = "SELECT `mdt`.*, `sp`.`ReturnHoursLeftAfterExpire` FROM `garnero_sales`.`" & OrderAndTypeRow("MoreDataTable") & "` as `mdt` LEFT JOIN `garnero_sales`.`tblStudentProducts` as `sp` ON `mdt`.`cboStudentProductsID` = `sp`.`ID` WHERE `cboOrdersID` = " & OrderAndTypeRow("OrderID")
            Dim OrdDataTable = myS.GetDataTable(mySql, Nothing, ErrMsg, False, , False, myConn, myTrans)
            ' Zero detail rows and a failed query both go to the final Else, which reports which
            ' of the two happened.
            If OrdDataTable IsNot Nothing AndAlso OrdDataTable.Rows.Count > 0 Then
                'Ταυτόχρονα να τεθεί ως ενεργή η παραγγελία και ανάλογα με τον τύπο να γίνει ή δημιουργία του νέου αριθμού και εκχώρησή του στον μαθητή 
                'ή ανανέωση του χρονικού ορίου του μαθητή και εκχώρηση ανακυκλούμενου PC.
                'Σε κάθε περίπτωση θα πρέπει να τεθεί να μην ισχύει η οποιαδήποτε άλλη παραγγελία για το συγκεκριμένο μαθητή.

                Dim ParamRow As DataRow = OrdDataTable.Rows(0)
                ' Waiting mode means the student already has another active order. It blocks both
                ' renewal branches and the building of the unit table.
                Dim ExecuteAsWaitingOrderBecauseOtherActive As Boolean = False
                ErrMsg = ""
                Dim tmpActiveOrderID As Nullable(Of Integer)
                ' With NewStudentOrder True, the student's other orders are checked through
                ' GetStudentActiveOrder, which is called without myConn and myTrans. Otherwise 0
                ' is assumed, meaning no other active order. That method returns Nothing on error,
                ' 0 for none, an order ID for one match, or minus the count for several. Any
                ' non-zero value turns waiting mode on.
                If NewStudentOrder Then
                    tmpActiveOrderID = GetStudentActiveOrder(ParamRow("cboUserRealID"), myS)
                Else
                    tmpActiveOrderID = 0
                End If
                ' Nothing, a failed lookup, skips all work and ends in the message and False at
                ' the end of this block.
                If tmpActiveOrderID IsNot Nothing Then
                    If tmpActiveOrderID <> 0 Then
                        ExecuteAsWaitingOrderBecauseOtherActive = True
                    Else
                        ExecuteAsWaitingOrderBecauseOtherActive = False
                    End If
                    ' At level 0 nothing below runs and True is returned.
                    If ExecuteLevel >= OrderExecuteLevels.OnlyCreate Then
                        ' CodesManager and SingleUserTools are built from the connection settings
                        ' plus the constant string used throughout this module. Every call below
                        ' also hands them myS, myConn and myTrans.
                        Dim cMan As New cTools.CodesManager(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")
                        Dim myOrdDT As New onlineDateTime
                        Dim userTools As New SingleUserTools(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", True)
                        Dim ExtraInfoDT As DataTable
                        Dim ExtraInfoDTSuccess As Boolean = False 'Η προετοιμασία του extra info dt είναι επιτυχημένη ή όχι.
                        ExtraInfoDT = Nothing

                        If Not ExecuteAsWaitingOrderBecauseOtherActive Then
                            'Εύρεση του extra info datatable για να περαστεί στην extend user validadeuntil για να 
                            'αποκτήσει κ ο χρήστης πρόσβαση στις εγγεγραμμένες παραμέτρους εκκίνησης
                            ExtraInfoDT = myS.GetDataTable("SELECT * FROM `tblEnotitesUsers` WHERE 1=0", Nothing, ErrMsg, False, , False, myConn, myTrans)
                            ' WHERE 1=0 returns no rows but all of tblEnotitesUsers' columns. The
                            ' result is an empty DataTable with that schema, which is then filled
                            ' in below.
                            If ExtraInfoDT IsNot Nothing Then
                                ' One row is added per included unit. A unit is visible and
                                ' accessible only if its id also appears in the selected list. For
                                ' example, included "3,5,8" and selected "5" give three rows, with
                                ' only unit 5 visible and accessible. Matching is on the exact
                                ' text between commas, so "5" and " 5" do not match.
                                Dim enIncluded As String() = ParamRow("EnotitesIncluded").ToString().Split(","c)
                                Dim enSelected As String() = ParamRow("EnotitesSelected").ToString().Split(","c)
                                For EnCount = 0 To enIncluded.Count - 1
                                    Dim enotMark As Boolean = enSelected.Contains(enIncluded(EnCount))
                                    Dim tmpRow As DataRow
                                    tmpRow = ExtraInfoDT.NewRow
                                    tmpRow("cboEnotitaID") = enIncluded(EnCount)
                                    tmpRow("UsePlan") = False
                                    tmpRow("cboEduPlanID") = 0
                                    tmpRow("Visible") = enotMark
                                    tmpRow("Accessible") = enotMark
                                    ' The remaining fields get fixed starting values: no plan,
                                    ' user id 0, not bought, zero hours and empty id and sign
                                    ' texts. The user methods receive the table as it is built
                                    ' here.
                                    tmpRow("cboUserRealID") = 0
                                    tmpRow("Bought") = False
                                    tmpRow("ActivatedBefore") = False
                                    tmpRow("ID2") = ""
                                    tmpRow("ID3") = ""
                                    tmpRow("MaxHours") = 0
                                    tmpRow("TotalHours") = 0
                                    tmpRow("Sign") = ""
                                    ExtraInfoDT.Rows.Add(tmpRow)
                                Next
                                ' Success here only means the table was built. It is passed on
                                ' unchanged to CreateUser or UserExtend.
                                ExtraInfoDTSuccess = True
                            Else
                                ErrorMessage = "ExecuteSingleStudentOrder (1.1) : " & ErrMsg
                            End If
                        Else
                            'Αν είναι νέος λογαριασμός, ΜΗΝ περάσουμε τα enotites μέσα στον πίνακα enotites. Θα περαστούν μόνο αφού πραγματοποιηθεί η ενεργοποίηση της παραγγελίας
                            ExtraInfoDTSuccess = True
                        End If

                        ' In waiting mode ExtraInfoDT stays Nothing and is passed on as such.
                        If ExtraInfoDTSuccess Then
                            'Πρώτα γίνεται ή δημιουργία του νέου αριθμού ή ανανέωση του χρονικού ορίου του μαθητή
                            If Not OrderAndTypeRow("OrderExecuted") Then
                                ' A first run: the order has not been executed yet, so the account
                                ' is created or renewed now. The ElseIf further down handles later
                                ' runs of an executed order.
                                If ParamRow("OrderType") = 1 Then   'Νέος λογαριασμός
                                    If ExecuteAsWaitingOrderBecauseOtherActive Then
                                        MsgBox("ExecuteSingleStudentOrder (νέος λογαριασμός) : ExecuteAsWaitingOrder=true!!")
                                    End If
                                    ' The new account's expiry depends on the level. OnlyCreate
                                    ' keeps the current time, CreateAndActivateTemporary uses
                                    ' ValidUntilDT, and CreateAndFullyActivate adds DurationBought
                                    ' days. ValidUntilDT must have a value at level 2, or .Value
                                    ' throws. For example, at day D with DurationBought 30 the
                                    ' account expires on D+30.
                                    Dim tmpValidUntilDT As Date = myOrdDT.GetOnlineDateTime(True, True, 2, True)
                                    If ExecuteLevel = OrderExecuteLevels.CreateAndActivateTemporary Then
                                        tmpValidUntilDT = ValidUntilDT.Value
                                    ElseIf ExecuteLevel = OrderExecuteLevels.CreateAndFullyActivate Then
                                        tmpValidUntilDT = tmpValidUntilDT.AddDays(ParamRow("DurationBought"))
                                    End If
                                    Dim codeCreated As Boolean = False
                                    Dim OtherInfoForCode As String = ""
                                    Dim AssignedCodeID As Integer = -1
                                    ' School students get no online code. codeCreated is set
                                    ' without a call, AssignedCodeID stays -1 and the code text
                                    ' stays empty, and -1 is what is later stored as
                                    ' cboProductCodesGlobalID.
                                    If ParamRow("sStudentType") <> StudentsOrderForm.StudentTypes.SchoolStudent Then
                                        ' The code is created for the order's product and client
                                        ' with the computed expiry. Its text comes back in
                                        ' OtherInfoForCode and its ID in AssignedCodeID, which
                                        ' CreateUser and the final detail update use.
                                        If cMan.CreateOnlineCode(CodesManager.CodeCreationTypes.SubscriptionCode, ParamRow("cboAvailableProductsID"), OrderAndTypeRow("cboClientID"), 0, tmpValidUntilDT, 1, -1, "", "", "",
                                                                 OtherInfoForCode, AssignedCodeID, myS, myConn, myTrans) Then
                                            codeCreated = True
                                        Else
                                            ErrorMessage = "ExecuteSingleStudentOrder (1.3) : " & cMan.GetErrorMessage
                                        End If
                                    Else
                                        codeCreated = True
                                    End If
                                    ' tmpCode is passed twice to CreateUser. After the call it
                                    ' holds the new user's real ID, which is used for the options
                                    ' and stored as cboUserRealID.
                                    Dim tmpCode As Integer = 0
                                    If codeCreated Then
                                        'Αν ο κωδικός δημιουργήθηκε, δημιουργείται ο χρήστης
                                        If userTools.CreateUser(ParamRow("sName"), ParamRow("sSurname"), ParamRow("sPhones"), ParamRow("sUsername"), ParamRow("sPassword"), False, False, False, "", ParamRow("sStudentMessage"), _
                                                              False, ParamRow("sStudentType"), ParamRow("HoursBought"), tmpValidUntilDT,
                                                              OrderAndTypeRow("cboClientID"), OtherInfoForCode, "", ExtraInfoDT, tmpCode, tmpCode, myS, myConn, myTrans) Then
                                            'επιτυχής δημιουργία user

                                            'Εδώ εισάγεται το setting των eduplan options στον πίνακα tblUsersEduplanStudentsOptions
                                            Dim strtValue As String = GetFieldValueIfNotDBNull(ParamRow, "ExtraOptionsDataTable", False)
                                            ' When the student row's ExtraOptionsDataTable names
                                            ' the options table, its single row is applied through
                                            ' three setters in a fixed order: plan, feature
                                            ' switches, then help videos. The first failure stops
                                            ' the chain and keeps that setter's message. Any other
                                            ' value, including NULL, means no options are needed.
                                            Dim allAthinaOptionsSet As Boolean = False
                                            If strtValue = "tblOrdersStudentsAthinaExtraOptions" Then  'Ειδικές επιλογές Athina
                                                mySql = "SELECT * FROM `garnero_sales`.`tblOrdersStudentsAthinaExtraOptions` WHERE `cboOrdersStudentsID` = '" & ParamRow("ID") & "'"
                                                Dim eduPlanOptionsDT = myS.GetDataTable(mySql, Nothing, ErrMsg, False, , False, myConn, myTrans)
                                                If eduPlanOptionsDT IsNot Nothing Then
                                                    ' Zero option rows and several option rows are both
                                                    ' refused, so the options insert must have run
                                                    ' exactly once for this student order.
                                                    If eduPlanOptionsDT.Rows.Count = 1 Then
                                                        If userTools.SetUserEduplanOptions(tmpCode, eduPlanOptionsDT(0)("ForceEduPlan"), eduPlanOptionsDT(0)("FixedCert"), eduPlanOptionsDT(0)("FixedLevel"), eduPlanOptionsDT(0)("FixedTarget"), myS, myConn, myTrans) Then
                                                            If userTools.SetUserAthinaOptions(tmpCode,
                                                                                            eduPlanOptionsDT(0)("VideoLessonsEnabled"), eduPlanOptionsDT(0)("LessonsVideoAnswersEnabled"), eduPlanOptionsDT(0)("ExamTestsVideoAnswersEnabled"), eduPlanOptionsDT(0)("FastTrackEnabled"),
                                                                                            eduPlanOptionsDT(0)("FastTrackButtonVisible"), eduPlanOptionsDT(0)("CrossEnotitesTestsEnabled"), eduPlanOptionsDT(0)("CrossEnotitesTestsButtonVisible"), eduPlanOptionsDT(0)("RealExamSim"), myS, myConn, myTrans) Then
                                                                If userTools.SetUserHelpVideoOptions(tmpCode, eduPlanOptionsDT(0)("ProductHelpVideoVisible"), eduPlanOptionsDT(0)("PracticeTestHelpVideoVisible"), eduPlanOptionsDT(0)("ExamTestHelpVideoVisible"),
                                                                                                  eduPlanOptionsDT(0)("FirstTimesProductHelpVideoBehavior"), eduPlanOptionsDT(0)("FirstTimesProductHelpVideoCount"), eduPlanOptionsDT(0)("FirstTimesPracticeTestHelpVideoBehavior"),
                                                                                                  eduPlanOptionsDT(0)("FirstTimesPracticeTestHelpVideoCount"), eduPlanOptionsDT(0)("FirstTimesExamTestHelpVideoBehavior"), eduPlanOptionsDT(0)("FirstTimesExamTestHelpVideoCount"), myS, myConn, myTrans, False) Then
                                                                    allAthinaOptionsSet = True
                                                                Else
                                                                    ErrorMessage = userTools.GetErrorMessage
                                                                End If
                                                            Else
                                                                ErrorMessage = userTools.GetErrorMessage
                                                            End If
                                                        Else
                                                            ErrorMessage = userTools.GetErrorMessage
                                                        End If
                                                    Else
                                                        ErrorMessage = "Δεν βρέθηκε καμία εγγραφή για τα Athina Extra Options του μαθητή (ή υπάρχουν περισσότερες από μια) : " & ErrMsg
                                                    End If
                                                Else
                                                    ErrorMessage = "Σφάλμα κατά την εύρεση των Athina Extra Options του μαθητή : " & ErrMsg
                                                End If
                                            Else
                                                ' Without extra options the account counts as fully
                                                ' set up, and the packet and detail updates follow.
                                                allAthinaOptionsSet = True
                                            End If

                                            If allAthinaOptionsSet Then
                                                Dim actionRes As Boolean = False

                                                ' A linked prepaid packet gives up one user and the
                                                ' bought hours. When the product's
                                                ' ReturnHoursLeftAfterExpire is explicitly False,
                                                ' PacketDone is recomputed as well; when it is True
                                                ' or DBNull, only the counters change.
                                                If (ParamRow("cboClientsStudentPrepaidPacketsID") > 0) Then
                                                    'Εδώ σβήνεται ένα από τα hours και users left για την εγγραφή του πακέτου ώστε κάθε φορά που δημιουργείται 
                                                    'ένας νέος αριθμός να αφαιρείται ένα από τα users left και τα hoursbought(καθώς πρόκειται για νέο αριθμό με δεδομένο εύρος) από τα hours left
                                                    'Επίσης αναφέρονται τα hours left που υπήρχαν για τον αριθμό πριν λήξει το πακέτο
                                                    'Αν δεν αναφέρονται τότε αθροίζονται με το είδος πριν τη διαδικασία εξόφλησης παραγγελίας και ανάλογα με το είδος του πακέτου
                                                    'Αν το είδος του πακέτου είναι 1 ή 0 δεν επηρεάζεται αλλά αν είναι 2 τότε τα hoursbought αφαιρούνται από το hours left με ανάλογο logic δήλωσης completion. 
                                                    'Κάποιος μαθητής που αγοράστηκε πιστωτικό σε ανύπαρκτο αριθμό μπορεί να αποτελέσει αργότερα 
                                                    'άνθρωπο πακέτου με την άφιξή του στο κέντρο δεδομένου ότι γνωρίζει την άφιξή του και ανάλογα να γίνει η καταχώρησή του.
                                                    If Not IsDBNull(ParamRow("ReturnHoursLeftAfterExpire")) AndAlso ParamRow("ReturnHoursLeftAfterExpire") = False Then
                                                        ' MySQL evaluates single-table SET assignments left
                                                        ' to right, so the IF sees the already lowered
                                                        ' counters. The packet is done once no users or no
                                                        ' hours are left. For example, 1 user and 40 hours
                                                        ' minus a 20-hour student gives 0 users, 20 hours,
                                                        ' done; 3 users and 50 hours gives 2 and 30, not
                                                        ' done.
                                                        mySql = "UPDATE `garnero_sales`.`tblClientsStudentPrepaidPackets` SET `UsersLeft` = `UsersLeft` - 1, " &
                                                                "`HoursLeft` = `HoursLeft` - @HoursBought, `PacketDone`=IF(`UsersLeft`>0,IF(`HoursLeft`>0,0,1),1) WHERE " &
                                                                "`ID` = '" & ParamRow("cboClientsStudentPrepaidPacketsID") & "'"
                                                    Else
                                                        mySql = "UPDATE `garnero_sales`.`tblClientsStudentPrepaidPackets` SET `UsersLeft` = `UsersLeft` - 1, " &
                                                                "`HoursLeft` = `HoursLeft` - @HoursBought WHERE " &
                                                                "`ID` = '" & ParamRow("cboClientsStudentPrepaidPacketsID") & "'"
                                                    End If
                                                    ' Exactly one packet row must change, so a wrong or
                                                    ' deleted packet id fails the whole order.
                                                    If myS.ExecuteSqlCommand(mySql, myS.GetParamArrayList("@HoursBought", ParamRow("HoursBought")), ErrMsg, False, myConn, myTrans) = 1 Then
                                                        actionRes = True
                                                    Else
                                                        ErrorMessage = "ExecuteSingleStudentOrder (5) : " & ErrMsg
                                                    End If
                                                Else
                                                    actionRes = True
                                                End If
                                                ' Final step for a new account. The detail row gets
                                                ' the new user id, the code id and the account
                                                ' expiry, and becomes the active, non-waiting order.
                                                ' GetStudentActiveOrder later relies on ActiveOrder
                                                ' and ExpireDTOfAccount. Exactly one row must
                                                ' change.
                                                If actionRes Then
                                                    'Εδώ ενημερώνεται το realID του νέου αριθμού στην εγγραφή της παραγγελίας κάθε μαθητή.
                                                    mySql = "UPDATE `garnero_sales`.`" & OrderAndTypeRow("MoreDataTable") & "` SET " &
                                                            "`cboUserRealID` = " & tmpCode & ", `cboProductCodesGlobalID` = " & AssignedCodeID & ", " &
                                                            "`ExpireDTOfAccount` = '" & mySQLServer.ConvertDateTimeToMySQLNullable(tmpValidUntilDT) & "', " &
                                                            "`ActiveOrder` = 1, `IsOrderWaiting` = 0 " &
                                                            "WHERE `cboOrdersID` = " & OrderAndTypeRow("OrderID")
                                                    If myS.ExecuteSqlCommand(mySql, Nothing, ErrMsg, False, myConn, myTrans) = 1 Then
                                                        rValue = True
                                                    Else
                                                        ErrorMessage = "ExecuteSingleStudentOrder (1) : " & ErrMsg
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ErrorMessage = "ExecuteSingleStudentOrder (1.2) : " & userTools.GetErrorMessage
                                        End If
                                    End If
                                ElseIf ParamRow("OrderType") = 2 Then
                                    'Παλιός λογαριασμός για ανανέωση
                                    If ExecuteLevel > OrderExecuteLevels.OnlyCreate AndAlso Not ExecuteAsWaitingOrderBecauseOtherActive Then
                                        ' A renewal runs on the first pass only above OnlyCreate
                                        ' and without another active order. Otherwise it succeeds
                                        ' without change, ExecuteOrder still marks the order
                                        ' executed, and the promotion branch for executed orders
                                        ' applies the renewal on a later, higher run.
                                        Dim tmpTotalHours As Double = 0
                                        Dim tmpExpireDT As Date
                                        Dim tmpMaxHours As Integer = 0
                                        'Αρχικά βρίσκουμε το ExpireDate του μαθητή, τα TotalHours του και τα MaxHours του στο Athina DB
                                        mySql = "SELECT `TotalHours`, `MaxHours`, STR_TO_DATE(`ExpireDate`, '%d/%m/%Y') as `ExpireDateDT`, `OtherInfo`, `RealID`, `ID`, `cboKodikosKentrou` FROM `garnero_athina`.`tblUsers` WHERE `RealID` = " & ParamRow("cboUserRealID")
                                        ' ExpireDate is stored as d/m/Y text and converted with
                                        ' STR_TO_DATE. The user must exist exactly once by RealID.
                                        ' An unparsable date comes back as DBNull, and the Date
                                        ' assignment below then throws and ends in the Catch.
                                        Dim EduTable As DataTable = myS.GetDataTable(mySql, Nothing, ErrMsg, False, , False, myConn, myTrans)
                                        If EduTable IsNot Nothing AndAlso EduTable.Rows.Count = 1 Then
                                            tmpTotalHours = GetFieldValueIfNotDBNull(EduTable.Rows(0), "TotalHours", True)
                                            tmpExpireDT = EduTable.Rows(0)("ExpireDateDT")
                                            tmpMaxHours = 0
                                            ' The new expiry is ValidUntilDT at level 2. At level
                                            ' 3 it is DurationBought days counted from the current
                                            ' time, not from the user's old expiry.
                                            If ExecuteLevel = OrderExecuteLevels.CreateAndActivateTemporary Then
                                                tmpExpireDT = ValidUntilDT.Value
                                            ElseIf ExecuteLevel = OrderExecuteLevels.CreateAndFullyActivate Then
                                                tmpExpireDT = myOrdDT.GetOnlineDateTime(True, True, 2, True).AddDays(ParamRow("DurationBought"))
                                            End If
                                            ' Hours are added only while the order has no stored
                                            ' ValidUntilDT, which is its first activation. The
                                            ' limit becomes the rounded-up hours used plus the
                                            ' bought hours; for example, 12.3 used and 20 bought
                                            ' give 33. After a temporary activation has stored
                                            ' ValidUntilDT, the later full activation keeps the
                                            ' current MaxHours, so the hours are added once.
                                            If IsDBNull(OrderAndTypeRow("ValidUntilDT")) Then
                                                tmpMaxHours = Math.Ceiling(tmpTotalHours) + ParamRow("HoursBought")
                                            Else
                                                tmpMaxHours = EduTable.Rows(0)("MaxHours")
                                            End If
                                            ' One second is added to the computed expiry before it
                                            ' is used.
                                            tmpExpireDT = tmpExpireDT.AddSeconds(1)
                                            'Εδώ εφαρμόζεται η αναβάθμιση
                                            Dim extendResult As Boolean = False
                                            Dim tmpOtherInfo As String = ""
                                            Dim tmpPrCgID As Integer = -1
                                            ' This step links a code to the account. A non-school
                                            ' student without a linked code (empty OtherInfo) gets
                                            ' a new code, created with the current local time as
                                            ' expiry, and its text is passed on. A student who
                                            ' already has a code keeps it. For a school student
                                            ' with a linked code, that code's ExpireDate is set to
                                            ' today's local date and the link is cleared. Without
                                            ' a link, nothing changes.
                                            If ParamRow("sStudentType") <> StudentsOrderForm.StudentTypes.SchoolStudent Then
                                                'Πρώτα ελέγχεται αν υπάρχει συσχέτιση κωδικού γι' αυτό το eduplan
                                                If EduTable.Rows(0)("OtherInfo") = "" Then
                                                    'Αν δεν υπήρχε συσχέτιση κωδικού στον λογαριασμό του eduplan, τότε δημιουργείται νέος με αυτόματη συσχέτιση με το λογαριασμό. Αν υπήρχε, προσαρμόζεται και στη νέα ημερομηνία 
                                                    If cMan.CreateOnlineCode(CodesManager.CodeCreationTypes.SubscriptionCode, ParamRow("cboAvailableProductsID"), OrderAndTypeRow("cboClientID"), 0, Date.Now, 1, -1, "", "", "", tmpOtherInfo, tmpPrCgID, myS, myConn, myTrans) Then
                                                        extendResult = True
                                                    Else
                                                        ErrorMessage = "ExecuteSingleStudentOrder (1.10) : " & cMan.GetErrorMessage
                                                    End If
                                                Else
                                                    tmpOtherInfo = EduTable.Rows(0)("OtherInfo")
                                                    extendResult = True
                                                End If
                                            ElseIf EduTable.Rows(0)("OtherInfo") <> "" Then
                                                'Στους μαθητές school έρχονται μόνο όσοι συσχετίζονται με κωδικό. Εύρεση του ID του συσχετιζόμενου κωδικού με βάση το cboProductCode
                                                mySql = "SELECT `ID` FROM `garnero_athina`.`tblProductCodesGlobal` WHERE `ProductCode` = @ProductCode"
                                                Dim CodeTbl As DataTable = myS.GetDataTable(mySql, myS.GetParamArrayList("@ProductCode", EduTable.Rows(0)("OtherInfo")), ErrMsg, False, , False, myConn, myTrans)
                                                If CodeTbl IsNot Nothing Then
                                                    ' When the code text matches zero or several codes,
                                                    ' no code is updated, but the link is still cleared
                                                    ' and the extension goes on.
                                                    If CodeTbl.Rows.Count = 1 Then
                                                        tmpPrCgID = CodeTbl.Rows(0)("ID")
                                                        mySql = "UPDATE `garnero_athina`.`tblProductCodesGlobal` SET `ExpireDate` = @ExpireDate WHERE `ID` = '" & CodeTbl.Rows(0)("ID") & "'"
                                                        If cMan.UpdateProductCode(CodeTbl.Rows(0)("ID"), mySql, myS.GetParamArrayList("@ExpireDate", Date.Now.ToString("yyyy/MM/dd")), myS, myConn, myTrans) Then
                                                            tmpOtherInfo = ""
                                                            extendResult = True
                                                        Else
                                                            ErrorMessage = "Σφάλμα κατά την ενημέρωση της ημερομηνίας λήξης του συσχετισμένου κωδικού προϊόντος. Σφάλμα : " & cMan.GetErrorMessage
                                                        End If
                                                    Else
                                                        tmpOtherInfo = ""
                                                        extendResult = True
                                                    End If
                                                Else
                                                    ErrorMessage = "Σφάλμα κατά την αναζήτηση του συσχετιζόμενου κωδικού προϊόντος. Σφάλμα : " & ErrMsg
                                                End If
                                            Else
                                                tmpOtherInfo = ""
                                                extendResult = True
                                            End If
                                            If extendResult Then
                                                ' UserExtend receives the new limit and expiry.
                                                ' extendedCodeID comes back and is stored on the
                                                ' detail row below.
                                                Dim extendedCodeID As Integer = 0
                                                If userTools.UserExtend(EduTable.Rows(0)("RealID"), EduTable.Rows(0)("ID"), EduTable.Rows(0)("cboKodikosKentrou"), _
                                                                      tmpOtherInfo, tmpMaxHours, tmpExpireDT, ParamRow("sStudentType"), ParamRow("cboAvailableProductsID"), _
                                                                      ExtraInfoDT, extendedCodeID, myS, myConn, myTrans) Then
                                                    'Εδώ εισάγεται το setting των eduplan options στον πίνακα tblUsersEduplanStudentsOptions
                                                    Dim strtValue As String = GetFieldValueIfNotDBNull(ParamRow, "ExtraOptionsDataTable", False)
                                                    Dim allAthinaOptionsSet As Boolean = False
                                                    ' Uses the same option chain as a new account, but
                                                    ' keyed on the existing user's RealID, and only the
                                                    ' plan and feature setters run; the help-video
                                                    ' settings are not applied here.
                                                    If strtValue = "tblOrdersStudentsAthinaExtraOptions" Then
                                                        mySql = "SELECT * FROM `garnero_sales`.`tblOrdersStudentsAthinaExtraOptions` WHERE `cboOrdersStudentsID` = '" & ParamRow("ID") & "'"
                                                        Dim eduPlanOptionsDT = myS.GetDataTable(mySql, Nothing, ErrMsg, False, , False, myConn, myTrans)
                                                        If eduPlanOptionsDT IsNot Nothing Then
                                                            If eduPlanOptionsDT.Rows.Count = 1 Then
                                                                If userTools.SetUserEduplanOptions(EduTable.Rows(0)("RealID"), eduPlanOptionsDT(0)("ForceEduPlan"), eduPlanOptionsDT(0)("FixedCert"), eduPlanOptionsDT(0)("FixedLevel"), eduPlanOptionsDT(0)("FixedTarget"), myS, myConn, myTrans) Then
                                                                    If userTools.SetUserAthinaOptions(EduTable.Rows(0)("RealID"),
                                                                                                    eduPlanOptionsDT(0)("VideoLessonsEnabled"), eduPlanOptionsDT(0)("LessonsVideoAnswersEnabled"), eduPlanOptionsDT(0)("ExamTestsVideoAnswersEnabled"), eduPlanOptionsDT(0)("FastTrackEnabled"),
                                                                                                    eduPlanOptionsDT(0)("FastTrackButtonVisible"), eduPlanOptionsDT(0)("CrossEnotitesTestsEnabled"), eduPlanOptionsDT(0)("CrossEnotitesTestsButtonVisible"), eduPlanOptionsDT(0)("RealExamSim"), myS, myConn, myTrans) Then
                                                                        allAthinaOptionsSet = True
                                                                    Else
                                                                        ErrorMessage = userTools.GetErrorMessage
                                                                    End If
                                                                Else
                                                                    ErrorMessage = userTools.GetErrorMessage
                                                                End If
                                                            Else
                                                                ErrorMessage = "Δεν βρέθηκε καμία εγγραφή για τα Athina Extra Options του μαθητή (ή υπάρχουν περισσότερες από μια) : " & ErrMsg
                                                            End If
                                                        Else
                                                            ErrorMessage = "Σφάλμα κατά την εύρεση των Athina Extra Options του μαθητή : " & ErrMsg
                                                        End If
                                                    Else
                                                        allAthinaOptionsSet = True
                                                    End If

                                                    If allAthinaOptionsSet Then

                                                        Dim actionRes As Boolean = False

                                                        ' On this path the packet is lowered together with
                                                        ' the PacketDone recomputation, whatever
                                                        ' ReturnHoursLeftAfterExpire holds.
                                                        If (ParamRow("cboClientsStudentPrepaidPacketsID") > 0) Then
                                                            'Εδώ σβήνεται ένα από τα hours και users left για την εγγραφή του πακέτου ώστε κάθε φορά που δημιουργείται 
                                                            'ένας νέος αριθμός να αφαιρείται ένα από τα users left και τα hoursbought(καθώς πρόκειται για νέο αριθμό με δεδομένο εύρος) από τα hours left
                                                            'Επίσης αναφέρονται τα hours left που υπήρχαν για τον αριθμό πριν λήξει το πακέτο
                                                            'Αν δεν αναφέρονται τότε αθροίζονται με το είδος πριν τη διαδικασία εξόφλησης παραγγελίας και ανάλογα με το είδος του πακέτου
                                                            'Αν το είδος του πακέτου είναι 1 ή 0 δεν επηρεάζεται αλλά αν είναι 2 τότε τα hoursbought αφαιρούνται από το hours left με ανάλογο logic δήλωσης completion. 
                                                            'Κάποιος μαθητής που αγοράστηκε πιστωτικό σε ανύπαρκτο αριθμό μπορεί να αποτελέσει αργότερα 
                                                            'άνθρωπο πακέτου με την άφιξή του στο κέντρο δεδομένου ότι γνωρίζει την άφιξή του και ανάλογα να γίνει η καταχώρησή του.
                                                            mySql = "UPDATE `garnero_sales`.`tblClientsStudentPrepaidPackets` SET `UsersLeft` = `UsersLeft` - 1, " &
                                                                    "`HoursLeft` = `HoursLeft` - @HoursBought, `PacketDone`=IF(`UsersLeft`>0,IF(`HoursLeft`>0,0,1),1) WHERE " &
                                                                    "`ID` = '" & ParamRow("cboClientsStudentPrepaidPacketsID") & "'"
                                                            If myS.ExecuteSqlCommand(mySql, myS.GetParamArrayList("@HoursBought", ParamRow("HoursBought")), ErrMsg, False, myConn, myTrans) = 1 Then
                                                                actionRes = True
                                                            Else
                                                                ErrorMessage = "ExecuteSingleStudentOrder (10) : " & ErrMsg
                                                            End If
                                                        Else
                                                            actionRes = True
                                                        End If

                                                        If actionRes Then

                                                            ' These two steps must stay in this order. First
                                                            ' every detail row with the same sUsername is set
                                                            ' inactive, this order's row included. Then this
                                                            ' order's row alone is set active and non-waiting,
                                                            ' so the renewal becomes the student's only active
                                                            ' order. The first UPDATE may match zero rows, so
                                                            ' its success is judged by an empty ErrMsg rather
                                                            ' than a row count.
                                                            mySql = "UPDATE `garnero_sales`.`" & OrderAndTypeRow("MoreDataTable") & "` SET " &
                                                                    "`ActiveOrder` = 0 " &
                                                                    "WHERE `sUsername` = @sUsername"
                                                            ErrMsg = ""
                                                            myS.ExecuteSqlCommand(mySql, myS.GetParamArrayList("@sUsername", ParamRow("sUsername")), ErrMsg, False, myConn, myTrans)
                                                            If ErrMsg = "" Then
                                                                ' Stores the extended code id and the new expiry,
                                                                ' which GetStudentActiveOrder compares with now().
                                                                ' Exactly one row must change.
                                                                mySql = "UPDATE `garnero_sales`.`" & OrderAndTypeRow("MoreDataTable") & "` SET " &
                                                                        "`cboProductCodesGlobalID` = " & extendedCodeID & ", " &
                                                                        "`ExpireDTOfAccount` = '" & mySQLServer.ConvertDateTimeToMySQLNullable(tmpExpireDT) & "', " &
                                                                        "`ActiveOrder` = 1, `IsOrderWaiting` = 0 " &
                                                                        "WHERE `cboOrdersID` = " & OrderAndTypeRow("OrderID")
                                                                If myS.ExecuteSqlCommand(mySql, Nothing, ErrMsg, False, myConn, myTrans) = 1 Then
                                                                    rValue = True
                                                                Else
                                                                    ErrorMessage = "ExecuteSingleStudentOrder (12) : " & ErrMsg
                                                                End If
                                                            Else
                                                                ErrorMessage = "ExecuteSingleStudentOrder (14) : " & ErrMsg
                                                            End If

                                                        End If

                                                    End If

                                                Else
                                                    ' rValue stays False, so ExecuteOrder records
                                                    ' nothing. The caller decides whether to roll back.
                                                    MsgBox("Σφάλμα κατά την ενημέρωση του μαθητή. Η ανανέωση δεν έγινε. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                                End If
                                            End If
                                        Else
                                            MsgBox("Ο μαθητής με RealID = " & ParamRow("cboUserRealID") & " που ζητήσατε να ανανεωθεί δεν υπάρχει.", MsgBoxStyle.Exclamation)
                                        End If
                                    Else
                                        rValue = True
                                    End If
                                Else
                                    MsgBox("Το OrderType δεν είναι ούτε 1 ούτε 2 όπως θα έπρεπε είναι " & ParamRow("OrderType"), MsgBoxStyle.Critical)
                                End If
                            ElseIf ExecuteLevel > OrderExecuteLevels.OnlyCreate Then
                                ' A later run of an executed order above OnlyCreate, such as full
                                ' activation after a temporary one. It needs the real user id,
                                ' stored on the detail row by the first run or at placement.
                                If ParamRow("cboUserRealID") > 0 Then
                                    Dim AssignDataOK As Boolean = False
                                    Dim tmpValidUntil As Date
                                    Dim tmpMaxHours As Integer
                                    ' A new account being promoted. The hour limit is the bought
                                    ' hours. The expiry is ValidUntilDT at level 2. At level 3 it
                                    ' is DurationBought days from the order's first activation
                                    ' time, or from now if the order was never activated. For
                                    ' example, activated on day D, fully paid on D+3, with 60 days
                                    ' bought: the expiry is D+60.
                                    If ParamRow("OrderType") = 1 Then   'Νέος λογαριασμός
                                        tmpValidUntil = myOrdDT.GetOnlineDateTime(True, True, 2, True)
                                        tmpMaxHours = ParamRow("HoursBought")
                                        If ExecuteLevel = OrderExecuteLevels.CreateAndActivateTemporary Then
                                            tmpValidUntil = ValidUntilDT.Value
                                        ElseIf ExecuteLevel = OrderExecuteLevels.CreateAndFullyActivate Then
                                            If Not IsDBNull(OrderAndTypeRow("OrderActivatedDT")) Then
                                                tmpValidUntil = OrderAndTypeRow("OrderActivatedDT")
                                            End If
                                            tmpValidUntil = tmpValidUntil.AddDays(ParamRow("DurationBought"))
                                        End If
                                        AssignDataOK = True
                                    ElseIf ParamRow("OrderType") = 2 AndAlso Not ExecuteAsWaitingOrderBecauseOtherActive Then   'Ανανέωση
                                        Dim tmpTotalHours As Double = 0
                                        'Αρχικά βρίσκουμε το ExpireDate του μαθητή, τα TotalHours του και τα MaxHours του στο Athina DB
                                        mySql = "SELECT `TotalHours`, `MaxHours`, STR_TO_DATE(`ExpireDate`, '%d/%m/%Y') as `ExpireDateDT`, `OtherInfo`, `RealID`, `ID`, `cboKodikosKentrou` FROM `garnero_athina`.`tblUsers` WHERE `RealID` = " & ParamRow("cboUserRealID")
                                        Dim EduTable As DataTable = myS.GetDataTable(mySql, Nothing, ErrMsg, False, , False, myConn, myTrans)
                                        If EduTable IsNot Nothing AndAlso EduTable.Rows.Count = 1 Then
                                            tmpTotalHours = GetFieldValueIfNotDBNull(EduTable.Rows(0), "TotalHours", True)
                                            tmpValidUntil = EduTable.Rows(0)("ExpireDateDT")
                                            tmpMaxHours = EduTable.Rows(0)("MaxHours")
                                            If ExecuteLevel = OrderExecuteLevels.CreateAndActivateTemporary Then
                                                tmpValidUntil = ValidUntilDT.Value
                                            ElseIf ExecuteLevel = OrderExecuteLevels.CreateAndFullyActivate Then
                                                tmpValidUntil = myOrdDT.GetOnlineDateTime(True, True, 2, True)
                                                If Not IsDBNull(OrderAndTypeRow("OrderActivatedDT")) Then
                                                    tmpValidUntil = OrderAndTypeRow("OrderActivatedDT")
                                                End If
                                                tmpValidUntil = tmpValidUntil.AddDays(ParamRow("DurationBought"))
                                            End If

                                            If IsDBNull(OrderAndTypeRow("ValidUntilDT")) Then
                                                tmpMaxHours = Math.Ceiling(tmpTotalHours) + ParamRow("HoursBought")
                                            Else
                                                tmpMaxHours = EduTable.Rows(0)("MaxHours")
                                            End If

                                            AssignDataOK = True
                                        Else
                                            MsgBox("Ο μαθητής με RealID = " & ParamRow("cboUserRealID") & " που ζητήσατε να ανανεωθεί δεν υπάρχει.", MsgBoxStyle.Exclamation)
                                        End If
                                    End If

                                    If AssignDataOK Then
                                        ' Writes the computed expiry and hour limit to the user
                                        ' record in the caller's transaction.
                                        If userTools.UpdateUserExpireDateAndMaxHours(ParamRow("cboUserRealID"), tmpValidUntil, tmpMaxHours, myS, myConn, myTrans) Then

                                            Dim UpdateUsersTableOK As Boolean = False
                                            ' The detail row's ExpireDTOfAccount is moved only for
                                            ' an order stored as not waiting. A NULL or true
                                            ' waiting flag leaves it untouched and still counts as
                                            ' success.
                                            If Not IsDBNull(ParamRow("IsOrderWaiting")) AndAlso Not ParamRow("IsOrderWaiting") Then
                                                mySql = "UPDATE `garnero_sales`.`" & OrderAndTypeRow("MoreDataTable") & "` SET " &
                                                    "`ExpireDTOfAccount` = '" & mySQLServer.ConvertDateTimeToMySQLNullable(tmpValidUntil) & "' WHERE `cboOrdersID` = " & OrderAndTypeRow("OrderID")
                                                If myS.ExecuteSqlCommand(mySql, Nothing, ErrMsg, False, myConn, myTrans) = 1 Then
                                                    UpdateUsersTableOK = True
                                                Else
                                                    ErrorMessage = "Σφάλμα στην ενημέρωση του ExpireDTOfAccount : " & ErrMsg
                                                End If
                                            Else
                                                UpdateUsersTableOK = True
                                            End If

                                            If UpdateUsersTableOK Then
                                                ' Non-school accounts carry the expiry, plus one
                                                ' second, over to the linked code. School accounts
                                                ' have no code to update.
                                                If ParamRow("sStudentType") <> StudentsOrderForm.StudentTypes.SchoolStudent Then
                                                    tmpValidUntil = tmpValidUntil.AddSeconds(1)
                                                    mySql = "UPDATE `garnero_athina`.`tblProductCodesGlobal` SET `ExpireDate` = @ExpireDate WHERE `ID` = @prcoID"
                                                    If cMan.UpdateProductCode(ParamRow("cboProductCodesGlobalID"), mySql, myS.GetParamArrayList("@ExpireDate", myOrdDT.ConvertDateTimeToMySQL(tmpValidUntil),
                                                                                                                                          "@prcoID", ParamRow("cboProductCodesGlobalID")), myS, myConn, myTrans) Then
                                                        rValue = True
                                                    Else
                                                        MsgBox("Σφάλμα κατά την ενημέρωση του κωδικού προϊόντος αυτού του μαθητή. Η ανανέωση δεν έγινε. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                                    End If
                                                Else
                                                    rValue = True
                                                End If
                                            End If
                                        Else
                                            MsgBox("Σφάλμα κατά την ενημερώση της ημερομηνίας του λογαριασμού του μαθητή. Η ανανέωση δεν έγινε. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                        End If
                                    Else
                                        ' Nothing to assign, as for a waiting renewal, counts as
                                        ' success without change.
                                        rValue = True
                                    End If

                                Else
                                    MsgBox("Η παραγγελία με ID = " & OrderAndTypeRow("OrderID") & " που είναι για την αγορά μαθητή δεν περιέχει το ID του μαθητή που έχει ζητηθεί ν' ανανεωθεί. " & _
                                           "Η παραγγελία αυτή δεν μπορεί να εκτελεστεί.", MsgBoxStyle.Exclamation)
                                End If
                            Else
                                ' An executed order run again at OnlyCreate has nothing left to
                                ' do.
                                rValue = True
                            End If
                        End If
                    Else
                        rValue = True
                    End If
                Else
                    ' Reached when the active-order lookup returned Nothing, that is, when it
                    ' failed.
                    SetErrorMessage("1.02 " & "ExecuteSingleStudentOrder : Ενεργή παραγγελία")
                    rValue = False
                End If
            Else
                ' Reports either how many detail rows were found or the query error.
                If OrdDataTable IsNot Nothing Then
                    ErrorMessage = "ExecuteSingleStudentOrder recs found : " & OrdDataTable.Rows.Count
                Else
                    ErrorMessage = "ExecuteSingleStudentOrder (3) : " & ErrMsg
                End If
                rValue = False
            End If
        Catch ex As Exception
            myTrans.Rollback()
            rValue = False
            ErrorMessage = "ExecuteSingleStudentOrder (4) : " & ex.Message
        End Try
        Return rValue
    End Function

    ''' <summary>
    ''' Creates or renews a subscription code. A first run with OrderType 1 creates the code and
    ''' stores its id on the detail row. OrderType 2 extends the code given by
    ''' cboProductCodesGlobalID from its pre-order expiry, updates its hour limit and product, and
    ''' links the subscription. A later run above OnlyCreate on an executed order only recomputes
    ''' the expiry and limit. Renewal and promotion expiries get one second and six hours added
    ''' before storing. ValidUntilDT is ByRef because a temporary renewal can move it.
    ''' </summary>
    Public Function ExecuteSubscriptionCodeOrder(OrderAndTypeRow As DataRow, ExecuteLevel As OrderExecuteLevels, ByRef ValidUntilDT As Nullable(Of Date), mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String,
                                                 ByRef myS As mySQLServer, ByRef myConn As MySqlConnection, ByRef myTrans As MySqlTransaction) As Boolean
        Dim rValue As Boolean = False
        ErrorMessage = ""
        Try
            Dim mySql As String
            Dim ErrMsg As String = ""
            mySql = "SELECT * FROM `garnero_sales`.`" & OrderAndTypeRow("MoreDataTable") & "` WHERE `cboOrdersID` = " & OrderAndTypeRow("OrderID")
            Dim OrdDataTable = myS.GetDataTable(mySql, Nothing, ErrMsg, False, , False, myConn, myTrans)
            If OrdDataTable IsNot Nothing AndAlso OrdDataTable.Rows.Count > 0 Then
                Dim ParamRow As DataRow = OrdDataTable.Rows(0)

                ' At level 0 nothing runs and True is returned. At OnlyCreate only new codes are
                ' created.
                If ExecuteLevel >= OrderExecuteLevels.OnlyCreate Then
                    Dim cMan As New cTools.CodesManager(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")
                    Dim myOrdDT As New onlineDateTime

                    If Not OrderAndTypeRow("OrderExecuted") Then
                        If ParamRow("OrderType") = 1 Then
                            Dim OtherInfoForCode As String = ""
                            Dim AssignedCodeID As Integer = 0
                            'Αν είναι νέα παραγγελία (νέος κωδικός), τότε καθορίζεται το valid until του ονλαιν κωδικού
                            Dim tmpValidUntilDT As Date = myOrdDT.GetOnlineDateTime(True, True, 2, True)
                            ' Expiry of a new code: the current time at OnlyCreate, ValidUntilDT
                            ' at level 2, or the current time plus Duration days at level 3. No
                            ' six-hour offset is added on this path.
                            If ExecuteLevel = OrderExecuteLevels.CreateAndActivateTemporary Then
                                tmpValidUntilDT = ValidUntilDT.Value
                            ElseIf ExecuteLevel = OrderExecuteLevels.CreateAndFullyActivate Then
                                tmpValidUntilDT = tmpValidUntilDT.AddDays(ParamRow("Duration"))
                            End If

                            ' HoursLimit and the subscription id go into the new code. If creation
                            ' fails, rValue stays False. AssignedCodeID is written back to the
                            ' detail row so that later runs can find the code.
                            If cMan.CreateOnlineCode(CodesManager.CodeCreationTypes.SubscriptionCode, ParamRow("cboAvailableProductsID"), OrderAndTypeRow("cboClientID"), ParamRow("cboAvailableSubscriptionsID"), tmpValidUntilDT, 1, ParamRow("HoursLimit"), "", "", "",
                                                     OtherInfoForCode, AssignedCodeID, myS, myConn, myTrans) Then
                                'Ενημέρωση παραγγελίας
                                mySql = "UPDATE `garnero_sales`.`" & OrderAndTypeRow("MoreDataTable") & "` SET `cboProductCodesGlobalID` = " & AssignedCodeID & " WHERE `cboOrdersID` = " & OrderAndTypeRow("OrderID")
                                If myS.ExecuteSqlCommand(mySql, Nothing, ErrMsg, False, myConn, myTrans) = 1 Then
                                    rValue = True
                                Else
                                    ErrorMessage = "ExecuteSubscriptionCodeOrder (1) : " & ErrMsg
                                End If
                            End If
                        ElseIf ParamRow("OrderType") = 2 Then
                            'Αν η παραγγελία είναι ανανέωση (παλιός κωδικός), τότε μεγαλώνει το valid until και αν χρειάζεται το Max hours έως το valid until που ορίστηκε
                            'Αρχικά βρίσκουμε το ExpireDate του κωδικού και τις ώρες που έχουν χρησιμοποιηθεί στο Athina DB
                            If ExecuteLevel > OrderExecuteLevels.OnlyCreate Then
                                ' HoursUsed converts the code's TotalTimeUsed seconds to hours
                                ' with two decimals; for example, 45000 seconds gives 12.5. The
                                ' LEFT JOIN keeps codes without a statistics row, whose HoursUsed
                                ' is DBNull.
                                mySql = "SELECT pcg.`ID`, pcg.`ExpireDate`, pcg.`HoursLimit`, ROUND(pcs.`TotalTimeUsed`/3600,2) as `HoursUsed` FROM `garnero_athina`.`tblProductCodesGlobal` as pcg LEFT JOIN `garnero_athina`.`tblProductCodesStatistics` as pcs ON pcg.`ID` = pcs.`cboProductCodesGlobalID` WHERE pcg.`ID` = " & ParamRow("cboProductCodesGlobalID")
                                Dim CodeTable As DataTable = myS.GetDataTable(mySql, Nothing, ErrMsg, False, , False, myConn, myTrans)
                                If CodeTable IsNot Nothing AndAlso CodeTable.Rows.Count = 1 Then

                                    Dim tmpTotalHours As Double = GetFieldValueIfNotDBNull(CodeTable.Rows(0), "HoursUsed", True)
                                    Dim tmpExpireDT As Date = CodeTable.Rows(0)("ExpireDate")
                                    Dim tmpMaxHours As Integer = 0

                                    If ExecuteLevel = OrderExecuteLevels.CreateAndActivateTemporary Then
                                        ' Example: placed on day P, with ValidUntilDT at P+7 and
                                        ' an old expiry of P+20, gives P+27. TimeSpan.Days drops
                                        ' partial days. ValidUntilDT is then moved to that date
                                        ' plus six hours, and because it is ByRef, ExecuteOrder
                                        ' stores the moved date. A code that expires before
                                        ' ValidUntilDT simply gets ValidUntilDT.
                                        If ParamRow("ExpireDateBeforeOrder") > ValidUntilDT Then
                                            'Αν το ValidUntil είναι μικρότερο από το παλιό code expire date τότε προσθέτουμε στο παλιό expire date, τον αριθμό τον ημερών που υπολόγισε το λογισμικό αρχικά
                                            Dim tmpTimespan As TimeSpan = ValidUntilDT.Value.Subtract(CDate(OrderAndTypeRow("OrderPlacedDT")))
                                            tmpExpireDT = ParamRow("ExpireDateBeforeOrder")
                                            tmpExpireDT = tmpExpireDT.AddDays(tmpTimespan.Days)
                                            ValidUntilDT = tmpExpireDT.AddHours(6)
                                        Else
                                            tmpExpireDT = ValidUntilDT.Value
                                        End If
                                    ElseIf ExecuteLevel = OrderExecuteLevels.CreateAndFullyActivate Then
                                        ' A full renewal counts Duration days from the later of
                                        ' the pre-order expiry and now. A code with 10 days left
                                        ' and 30 days bought ends 40 days from now; an expired one
                                        ' ends 30 days from now.
                                        Dim tmpNowDT As Date = myOrdDT.GetOnlineDateTime(True, True, 2, True)
                                        Dim codeExpDTBase As Date
                                        If ParamRow("ExpireDateBeforeOrder") > tmpNowDT Then
                                            codeExpDTBase = ParamRow("ExpireDateBeforeOrder")
                                        Else
                                            codeExpDTBase = tmpNowDT
                                        End If
                                        tmpExpireDT = codeExpDTBase.AddDays(ParamRow("Duration"))
                                    End If

                                    ' An ordered HoursLimit of -1 is written as -1. Otherwise, on
                                    ' first activation, the limit becomes the rounded-up hours
                                    ' used plus the ordered hours; for example, 12.5 used and 50
                                    ' ordered give 63. Once the order has a stored ValidUntilDT
                                    ' the code's current limit is kept, so a temporary run
                                    ' followed by payment adds the hours once.
                                    If IsDBNull(OrderAndTypeRow("ValidUntilDT")) Then
                                        If ParamRow("HoursLimit") = -1 Then
                                            tmpMaxHours = -1
                                        Else
                                            tmpMaxHours = Math.Ceiling(tmpTotalHours) + ParamRow("HoursLimit")
                                        End If
                                    Else
                                        tmpMaxHours = CodeTable.Rows(0)("HoursLimit")
                                    End If

                                    ' The stored expiry is the computed expiry plus 1 second plus
                                    ' 6 hours; for example, day D at midnight becomes D at
                                    ' 06:00:01.
                                    tmpExpireDT = tmpExpireDT.AddSeconds(1)
                                    tmpExpireDT = tmpExpireDT.AddHours(6)
                                    ' The product id is rewritten too, so a renewal can move the
                                    ' code to another product.
                                    mySql = "UPDATE `garnero_athina`.`tblProductCodesGlobal` SET `HoursLimit` = @HoursLimit, `ExpireDate` = @ExpireDate, `cboAvailableProductsID` = @cboAvailableProductsID WHERE `ID` = @prcoID"
                                    If cMan.UpdateProductCode(ParamRow("cboProductCodesGlobalID"), mySql, myS.GetParamArrayList("@HoursLimit", tmpMaxHours, "@ExpireDate", myOrdDT.ConvertDateTimeToMySQL(tmpExpireDT),
                                                                                                                                "@cboAvailableProductsID", ParamRow("cboAvailableProductsID"),
                                                                                                                                "@prcoID", ParamRow("cboProductCodesGlobalID")),
                                                                                                                                myS, myConn, myTrans) Then
                                        'Ενημέρωση της συνδρομής του κωδικού ή εισαγωγή της αν δεν υπάρχει
                                        Dim subscriptionLinked As Boolean = False
                                        ' An existing subscription link is updated. An UPDATE that
                                        ' changes no row without raising an error falls through to
                                        ' an INSERT of a new link. Either way, exactly one row
                                        ' must be affected.
                                        mySql = "UPDATE `garnero_athina`.`tblProductCodesSubscriptions` SET `cboAvailableSubscriptionsID` = " & ParamRow("cboAvailableSubscriptionsID") & " WHERE `cboProductCodesGlobalID` = " & ParamRow("cboProductCodesGlobalID")
                                        If myS.ExecuteSqlCommand(mySql, Nothing, ErrMsg, False, myConn, myTrans) = 1 Then
                                            subscriptionLinked = True
                                        ElseIf ErrMsg = "" Then
                                            mySql = "INSERT INTO `garnero_athina`.`tblProductCodesSubscriptions` (`cboProductCodesGlobalID`, `cboAvailableSubscriptionsID`) VALUES (" & ParamRow("cboProductCodesGlobalID") & "," & ParamRow("cboAvailableSubscriptionsID") & ")"
                                            If myS.ExecuteSqlCommand(mySql, Nothing, ErrMsg, False, myConn, myTrans) = 1 Then
                                                subscriptionLinked = True
                                            Else
                                                MsgBox("Σφάλμα κατά την σύνδεση των κωδικών με τη συνδρομή τους. Η ανανέωση δεν έγινε. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                            End If
                                        Else
                                            MsgBox("Σφάλμα κατά την ενημέρωση της συνδρομής του συνδρομητικού κωδικού. Η ανανέωση δεν έγινε. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                        End If
                                        ' A failed link still leaves the code update in the
                                        ' transaction. The False result tells the caller to roll
                                        ' back.
                                        rValue = subscriptionLinked
                                    Else
                                        MsgBox("Σφάλμα κατά την ενημέρωση του συνδρομητικού κωδικού. Η ανανέωση δεν έγινε. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                    End If
                                Else
                                    ' A missing or duplicated code makes the order fail. rValue
                                    ' stays False.
                                    MsgBox("Ο κωδικός με ID = " & ParamRow("cboProductCodesGlobalID") & " που ζητήσατε να ανανεωθεί δεν υπάρχει.", MsgBoxStyle.Exclamation)
                                End If
                            Else
                                rValue = True
                            End If
                        Else
                            MsgBox("Το OrderType δεν είναι ούτε 1 ούτε 2 όπως θα έπρεπε είναι " & ParamRow("OrderType"), MsgBoxStyle.Critical)
                        End If
                    ElseIf ExecuteLevel > OrderExecuteLevels.OnlyCreate Then
                        ' A later run of an executed order above OnlyCreate. The code id must
                        ' already be stored on the detail row.
                        If ParamRow("cboProductCodesGlobalID") > 0 Then
                            Dim tmpValidUntil As Date
                            Dim tmpMaxHours As Integer
                            Dim CodeDataOK As Boolean = True
                            ' An unpaid new code being promoted. The limit is the ordered
                            ' HoursLimit. The expiry is ValidUntilDT at level 2, or at level 3
                            ' Duration days from the first activation, or from now if the order
                            ' was never activated.
                            If ParamRow("OrderType") = 1 Then   'Νέος κωδικός ή master απλήρωτος
                                tmpValidUntil = myOrdDT.GetOnlineDateTime(True, True, 2, True)
                                tmpMaxHours = ParamRow("HoursLimit")

                                If ExecuteLevel = OrderExecuteLevels.CreateAndActivateTemporary Then
                                    tmpValidUntil = ValidUntilDT.Value
                                ElseIf ExecuteLevel = OrderExecuteLevels.CreateAndFullyActivate Then
                                    If Not IsDBNull(OrderAndTypeRow("OrderActivatedDT")) Then
                                        tmpValidUntil = OrderAndTypeRow("OrderActivatedDT")
                                    End If
                                    tmpValidUntil = tmpValidUntil.AddDays(ParamRow("Duration"))
                                End If
                            ElseIf ParamRow("OrderType") = 2 Then   'Αν είναι παλιός (master πληρωμένος) τότε αποθηκεύεται το νέο expire date του κωδικού. 
                                'Αρχικά βρίσκουμε το ExpireDate του code, τα TotalHours στο Athina DB

                                mySql = "SELECT pcg.`ID`, pcg.`ExpireDate`, pcg.`HoursLimit`, ROUND(pcs.`TotalTimeUsed`/3600,2) as `HoursUsed` FROM `garnero_athina`.`tblProductCodesGlobal` as pcg LEFT JOIN `garnero_athina`.`tblProductCodesStatistics` as pcs ON pcg.`ID` = pcs.`cboProductCodesGlobalID` WHERE pcg.`ID` = " & ParamRow("cboProductCodesGlobalID")
                                ' The same lookup as a first-run renewal. Limit and expiry default
                                ' to the code's stored values before the level rules apply.
                                Dim CodeTable As DataTable = myS.GetDataTable(mySql, Nothing, ErrMsg, False, , False, myConn, myTrans)
                                If CodeTable IsNot Nothing AndAlso CodeTable.Rows.Count = 1 Then
                                    Dim tmpTotalHours As Double = GetFieldValueIfNotDBNull(CodeTable.Rows(0), "HoursUsed", True)
                                    tmpValidUntil = CodeTable.Rows(0)("ExpireDate")
                                    tmpMaxHours = CodeTable.Rows(0)("HoursLimit")

                                    If ExecuteLevel = OrderExecuteLevels.CreateAndActivateTemporary Then
                                        If ParamRow("ExpireDateBeforeOrder") > ValidUntilDT Then
                                            'Αν το ValidUntil είναι μικρότερο από το παλιό code expire date τότε προσθέτουμε στο παλιό expire date, τον αριθμό τον ημερών που υπολόγισε το λογισμικό αρχικά
                                            Dim tmpTimespan As TimeSpan = ValidUntilDT.Value.Subtract(CDate(OrderAndTypeRow("OrderPlacedDT")))
                                            tmpValidUntil = ParamRow("ExpireDateBeforeOrder")
                                            tmpValidUntil = tmpValidUntil.AddDays(tmpTimespan.Days)
                                            ValidUntilDT = tmpValidUntil.AddHours(6)
                                        Else
                                            tmpValidUntil = ValidUntilDT.Value
                                        End If
                                    ElseIf ExecuteLevel = OrderExecuteLevels.CreateAndFullyActivate Then
                                        Dim tmpNowDT As Date = myOrdDT.GetOnlineDateTime(True, True, 2, True)
                                        Dim tmpExpireBase As Date
                                        ' The base date for full activation, first match wins: the
                                        ' pre-order expiry if it is still in the future, else the
                                        ' first activation time, else now plus one second.
                                        If ParamRow("ExpireDateBeforeOrder") > tmpNowDT Then
                                            tmpExpireBase = ParamRow("ExpireDateBeforeOrder")
                                        ElseIf Not IsDBNull(OrderAndTypeRow("OrderActivatedDT")) Then
                                            tmpExpireBase = OrderAndTypeRow("OrderActivatedDT")
                                        Else
                                            tmpExpireBase = tmpNowDT.AddSeconds(1)
                                        End If
                                        tmpValidUntil = tmpExpireBase.AddDays(ParamRow("Duration"))
                                    End If

                                    ' The same hours rule as a first-run renewal: -1 stays -1, and
                                    ' hours are added only while no ValidUntilDT is stored.
                                    If IsDBNull(OrderAndTypeRow("ValidUntilDT")) Then
                                        If ParamRow("HoursLimit") = -1 Then
                                            tmpMaxHours = -1
                                        Else
                                            tmpMaxHours = Math.Ceiling(tmpTotalHours) + ParamRow("HoursLimit")
                                        End If
                                    Else
                                        tmpMaxHours = CodeTable.Rows(0)("HoursLimit")
                                    End If

                                Else
                                    MsgBox("Ο κωδικός με ID = " & ParamRow("cboProductCodesGlobalID") & " που ζητήσατε να ανανεωθεί δεν υπάρχει.", MsgBoxStyle.Exclamation)
                                    CodeDataOK = False
                                End If
                            End If
                            tmpValidUntil = tmpValidUntil.AddSeconds(1)
                            tmpValidUntil = tmpValidUntil.AddHours(6)
                            mySql = "UPDATE `garnero_athina`.`tblProductCodesGlobal` SET `HoursLimit` = @HoursLimit, `ExpireDate` = @ExpireDate WHERE `ID` = @prcoID"
                            ' AndAlso keeps UpdateProductCode from running when the code lookup
                            ' failed. That failure then shows both the lookup's own message and
                            ' this one.
                            If CodeDataOK AndAlso cMan.UpdateProductCode(ParamRow("cboProductCodesGlobalID"), mySql, myS.GetParamArrayList("@HoursLimit", tmpMaxHours, "@ExpireDate", myOrdDT.ConvertDateTimeToMySQL(tmpValidUntil),
                                                                                                                        "@prcoID", ParamRow("cboProductCodesGlobalID")),
                                                                                                                        myS, myConn, myTrans) Then
                                rValue = True
                            Else
                                MsgBox("Σφάλμα κατά την ενημέρωση του συνδρομητικού κωδικού. Η ανανέωση δεν έγινε. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                            End If
                        Else
                            MsgBox("Η παραγγελία με ID = " & OrderAndTypeRow("OrderID") & " που είναι για την ανανέωση συνδρομητικού κωδικού δεν περιέχει το ID του κωδικού που έχει ζητηθεί ν' ανανεωθεί. " &
                                   "Η παραγγελία αυτή δεν μπορεί να εκτελεστεί.", MsgBoxStyle.Exclamation)
                        End If
                    Else
                        rValue = True
                    End If
                Else
                    rValue = True
                End If
            Else
                If OrdDataTable IsNot Nothing Then
                    ErrorMessage = "ExecuteSubscriptionCodeOrder recs found : " & OrdDataTable.Rows.Count
                Else
                    ErrorMessage = "ExecuteSubscriptionCodeOrder (3) : " & ErrMsg
                End If
            End If
        Catch ex As Exception
            myTrans.Rollback()
            rValue = False
            ErrorMessage = "ExecuteSubscriptionCodeOrder (4) : " & ex.Message
        End Try
        Return rValue
    End Function

    ''' <summary>
    ''' Turns on the centre's school-students service until a computed date. Nothing happens at
    ''' OnlyCreate or below. The date starts from the detail row's DateToStartService: ValidUntilDT
    ''' at level 2, or the start plus DurationDays at level 3. An existing later end date is never
    ''' shortened. For example, a start of S with 365 days and an existing end of S+100 stores
    ''' S+365; an existing end of S+400 is kept.
    ''' </summary>
    Public Function ExecuteSchoolStudentsServiceOrder(OrderAndTypeRow As DataRow, ExecuteLevel As OrderExecuteLevels, ValidUntilDT As Nullable(Of Date), mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String,
                                              ByRef myS As mySQLServer, ByRef myConn As MySqlConnection, ByRef myTrans As MySqlTransaction) As Boolean
        Dim rValue As Boolean = False
        ErrorMessage = ""
        Try
            Dim mySql As String
            Dim ErrMsg As String = ""
            mySql = "SELECT * FROM `garnero_sales`.`" & OrderAndTypeRow("MoreDataTable") & "` WHERE `cboOrdersID` = " & OrderAndTypeRow("OrderID")
            Dim OrdDataTable = myS.GetDataTable(mySql, Nothing, ErrMsg, False, , False, myConn, myTrans)
            If OrdDataTable IsNot Nothing AndAlso OrdDataTable.Rows.Count > 0 Then
                Dim ParamRow As DataRow = OrdDataTable.Rows(0)

                If ExecuteLevel > OrderExecuteLevels.OnlyCreate Then
                    Dim cMan As New cTools.CodesManager(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")
                    Dim myOrdDT As New onlineDateTime

                    ' Level 2 discards this start date; only level 3 builds on it.
                    Dim newValidUntil As Date = ParamRow("DateToStartService")

                    If ExecuteLevel = OrderExecuteLevels.CreateAndActivateTemporary Then
                        newValidUntil = ValidUntilDT.Value
                    ElseIf ExecuteLevel = OrderExecuteLevels.CreateAndFullyActivate Then
                        newValidUntil = newValidUntil.AddDays(ParamRow("DurationDays"))
                    End If

                    ' The centre parameters are found by cboKodikosKentrouID equal to the order's
                    ' client id, so the two ids must refer to the same centre.
                    mySql = "SELECT `SchoolUsersEnabledUntilDT` FROM `garnero_athina`.`tblGPApp_CenterParams_General` WHERE `cboKodikosKentrouID` = " & OrderAndTypeRow("cboClientID")
                    Dim CenterParamsTable = myS.GetDataTable(mySql, Nothing, ErrMsg, False, , False, myConn, myTrans)
                    If CenterParamsTable IsNot Nothing Then
                        ' Exactly one row is updated in place. Any other count, including zero,
                        ' inserts a new row with strict mode off.
                        If CenterParamsTable.Rows.Count = 1 Then
                            ' A centre row without this date yet (the control panel or the other service wrote it)
                            ' has no period to extend.
                            Dim enabledUntil As Date = If(IsDBNull(CenterParamsTable.Rows(0)("SchoolUsersEnabledUntilDT")), Date.MinValue, CenterParamsTable.Rows(0)("SchoolUsersEnabledUntilDT"))
                            ' Because DBNull was turned into Date.MinValue, any computed date wins
                            ' over a missing one.
                            If newValidUntil < enabledUntil Then
                                newValidUntil = enabledUntil
                            End If
                            mySql = "UPDATE `garnero_athina`.`tblGPApp_CenterParams_General` SET `SchoolUsersEnabled` = 1, `SchoolUsersEnabledUntilDT` = @SchoolUsersEnabledUntilDT WHERE `cboKodikosKentrouID` = " & OrderAndTypeRow("cboClientID")
                            If myS.ExecuteSqlCommand(mySql, myS.GetParamArrayList("@SchoolUsersEnabledUntilDT", mySQLServer.ConvertDateTimeToMySQLNullable(newValidUntil)),
                               ErrMsg, False, myConn, myTrans) = 1 Then
                                rValue = True
                            Else
                                ErrorMessage = "Σφάλμα κατά την ενημέρωση των παραμέτρων του κέντρου > " & ErrMsg
                            End If
                        Else
                            mySql = "INSERT INTO `garnero_athina`.`tblGPApp_CenterParams_General` (`cboKodikosKentrouID`, `SchoolUsersEnabled`, `SchoolUsersEnabledUntilDT`, " &
                                    "`SchoolUsersStrictModeEnabled`) VALUES (@cboKodikosKentrouID, 1, @SchoolUsersEnabledUntilDT, 0)"
                            If myS.ExecuteSqlCommand(mySql, myS.GetParamArrayList("@cboKodikosKentrouID", OrderAndTypeRow("cboClientID"),
                                                                                  "@SchoolUsersEnabledUntilDT", mySQLServer.ConvertDateTimeToMySQLNullable(newValidUntil)),
                                                     ErrMsg, False, myConn, myTrans) = 1 Then
                                rValue = True
                            Else
                                ErrorMessage = "Σφάλμα κατά την εισαγωγή εγγραφής για τις παραμέτρους του κέντρου > " & ErrMsg
                            End If
                        End If
                    Else
                        ErrorMessage = "Σφάλμα κατά την εύρεση των παραμέτρων του κέντρου > " & ErrMsg
                    End If

                Else
                    ' Levels up to OnlyCreate succeed without touching the centre.
                    rValue = True
                End If

            Else
                If OrdDataTable IsNot Nothing Then
                    ErrorMessage = "ExecuteSchoolStudentsServiceOrder recs found : " & OrdDataTable.Rows.Count
                Else
                    ErrorMessage = "ExecuteSchoolStudentsServiceOrder (3) : " & ErrMsg
                End If
            End If
        Catch ex As Exception
            myTrans.Rollback()
            rValue = False
            ErrorMessage = "ExecuteSchoolStudentsServiceOrder (4) : " & ex.Message
        End Try
        Return rValue
    End Function

    ''' <summary>
    ''' Applies the same date rule as the school service, to customGUIEnabledUntilDT. A second step
    ''' then makes sure the centre has a tblGPApp_CenterParams_CustomGUI row, inserting one that
    ''' holds only the centre id if needed. The result is True only when both steps succeed.
    ''' OnlyCreate and below succeed without change.
    ''' </summary>
    Public Function ExecuteCustomGUIServiceOrder(OrderAndTypeRow As DataRow, ExecuteLevel As OrderExecuteLevels, ValidUntilDT As Nullable(Of Date), mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String,
                                              ByRef myS As mySQLServer, ByRef myConn As MySqlConnection, ByRef myTrans As MySqlTransaction) As Boolean
        Dim rValue As Boolean = False
        ErrorMessage = ""
        Try
            Dim mySql As String
            Dim ErrMsg As String = ""
            mySql = "SELECT * FROM `garnero_sales`.`" & OrderAndTypeRow("MoreDataTable") & "` WHERE `cboOrdersID` = " & OrderAndTypeRow("OrderID")
            Dim OrdDataTable = myS.GetDataTable(mySql, Nothing, ErrMsg, False, , False, myConn, myTrans)
            If OrdDataTable IsNot Nothing AndAlso OrdDataTable.Rows.Count > 0 Then
                Dim ParamRow As DataRow = OrdDataTable.Rows(0)

                ' Only levels above OnlyCreate touch the centre tables.
                If ExecuteLevel > OrderExecuteLevels.OnlyCreate Then
                    Dim cMan As New cTools.CodesManager(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")
                    Dim myOrdDT As New onlineDateTime

                    Dim newValidUntil As Date = ParamRow("DateToStartService")

                    If ExecuteLevel = OrderExecuteLevels.CreateAndActivateTemporary Then
                        newValidUntil = ValidUntilDT.Value
                    ElseIf ExecuteLevel = OrderExecuteLevels.CreateAndFullyActivate Then
                        newValidUntil = newValidUntil.AddDays(ParamRow("DurationDays"))
                    End If

                    mySql = "SELECT `customGUIEnabledUntilDT` FROM `garnero_athina`.`tblGPApp_CenterParams_General` WHERE `cboKodikosKentrouID` = " & OrderAndTypeRow("cboClientID")
                    Dim CenterParamsTable = myS.GetDataTable(mySql, Nothing, ErrMsg, False, , False, myConn, myTrans)
                    If CenterParamsTable IsNot Nothing Then
                        Dim CenterParamsUpdated As Boolean = False
                        Dim CenterParamsCustomGUICreated As Boolean = False

                        If CenterParamsTable.Rows.Count = 1 Then
                            ' A centre row without this date yet (the control panel or the other service wrote it)
                            ' has no period to extend.
                            Dim enabledUntil As Date = If(IsDBNull(CenterParamsTable.Rows(0)("customGUIEnabledUntilDT")), Date.MinValue, CenterParamsTable.Rows(0)("customGUIEnabledUntilDT"))
                            If newValidUntil < enabledUntil Then
                                newValidUntil = enabledUntil
                            End If
                            mySql = "UPDATE `garnero_athina`.`tblGPApp_CenterParams_General` SET `customGUIEnabled` = 1, `customGUIEnabledUntilDT` = @customGUIEnabledUntilDT WHERE `cboKodikosKentrouID` = " & OrderAndTypeRow("cboClientID")
                            If myS.ExecuteSqlCommand(mySql, myS.GetParamArrayList("@customGUIEnabledUntilDT", mySQLServer.ConvertDateTimeToMySQLNullable(newValidUntil)),
                               ErrMsg, False, myConn, myTrans) = 1 Then
                                CenterParamsUpdated = True
                            Else
                                ErrorMessage = "Σφάλμα κατά την ενημέρωση των παραμέτρων του κέντρου > " & ErrMsg
                            End If
                        Else
                            mySql = "INSERT INTO `garnero_athina`.`tblGPApp_CenterParams_General` (`cboKodikosKentrouID`, `customGUIEnabled`, `customGUIEnabledUntilDT`) VALUES " &
                                    "(@cboKodikosKentrouID, 1, @customGUIEnabledUntilDT)"
                            If myS.ExecuteSqlCommand(mySql, myS.GetParamArrayList("@cboKodikosKentrouID", OrderAndTypeRow("cboClientID"),
                                                                                  "@customGUIEnabledUntilDT", mySQLServer.ConvertDateTimeToMySQLNullable(newValidUntil)),
                                                     ErrMsg, False, myConn, myTrans) = 1 Then
                                CenterParamsUpdated = True
                            Else
                                ErrorMessage = "Σφάλμα κατά την εισαγωγή εγγραφής για τις παραμέτρους του κέντρου > " & ErrMsg
                            End If
                        End If

                        If CenterParamsUpdated Then

                            ' Runs only after the date was stored, so the appearance row never
                            ' exists without an enabled period written in the same transaction.
                            mySql = "SELECT `ID` FROM `garnero_athina`.`tblGPApp_CenterParams_CustomGUI` WHERE `cboKodikosKentrouID` = " & OrderAndTypeRow("cboClientID")
                            Dim CenterParamsCustomGUITable = myS.GetDataTable(mySql, Nothing, ErrMsg, False, , False, myConn, myTrans)
                            If CenterParamsCustomGUITable IsNot Nothing Then
                                ' One existing row is reused. Zero or several rows lead to a new
                                ' insert.
                                If CenterParamsCustomGUITable.Rows.Count = 1 Then
                                    CenterParamsCustomGUICreated = True
                                Else
                                    mySql = "INSERT INTO `garnero_athina`.`tblGPApp_CenterParams_CustomGUI` (`cboKodikosKentrouID`) VALUES " &
                                            "(@cboKodikosKentrouID)"
                                    If myS.ExecuteSqlCommand(mySql, myS.GetParamArrayList("@cboKodikosKentrouID", OrderAndTypeRow("cboClientID")), ErrMsg, False, myConn, myTrans) = 1 Then
                                        CenterParamsCustomGUICreated = True
                                    Else
                                        ErrorMessage = "Σφάλμα κατά την εισαγωγή εγγραφής για τις επιπρόσθετες παραμέτρους του κέντρου > " & ErrMsg
                                    End If
                                End If
                            Else
                                ErrorMessage = "Σφάλμα κατά την αναζήτηση των παραμέτρων προσαρμοσμένης εμφάνισης του κέντρου > " & ErrMsg
                            End If

                            ' A failed lookup or insert leaves this False. The parameters update
                            ' above is not undone here; it stays in the transaction for the caller
                            ' to roll back.
                            rValue = CenterParamsCustomGUICreated

                        End If

                    Else
                        ErrorMessage = "Σφάλμα κατά την εύρεση των παραμέτρων του κέντρου > " & ErrMsg
                    End If

                Else
                    rValue = True
                End If

            Else
                If OrdDataTable IsNot Nothing Then
                    ErrorMessage = "ExecuteCustomGUIServiceOrder recs found : " & OrdDataTable.Rows.Count
                Else
                    ErrorMessage = "ExecuteCustomGUIServiceOrder (3) : " & ErrMsg
                End If
            End If
        Catch ex As Exception
            myTrans.Rollback()
            rValue = False
            ErrorMessage = "ExecuteCustomGUIServiceOrder (4) : " & ex.Message
        End Try
        Return rValue
    End Function

#End Region

    Public Function UpdateOrderPlaced(OrderID As Integer, OrderStatus As OrderStatuses, OrderExecuted As Boolean,
                                      OrderActivatedDT As Nullable(Of Date), ValidUntilDT As Nullable(Of Date), PaidInTotalDT As Nullable(Of Date),
                                      CreditUsed As Boolean, InvoiceNeeded As Boolean,
                                      InvoiceIssued As Boolean, cboInvoicesID As Integer, OrderNotes As String,
                                      ByRef myServ As mySQLServer, ByRef myConn As MySqlConnection, ByRef myTrans As MySqlTransaction,
                                      Optional SetOrderStatus As Boolean = True,
                                      Optional SetOrderExecuted As Boolean = True, Optional SetOrderActivatedDT As Boolean = True,
                                      Optional SetValidUntilDT As Boolean = True, Optional SetPaidInTotalDT As Boolean = True,
                                      Optional SetCreditUsed As Boolean = True, Optional SetInvoiceNeeded As Boolean = True,
                                      Optional SetInvoiceIssued As Boolean = True, Optional SetcboInvoicesID As Boolean = True, Optional SetOrderNotes As Boolean = True) As Boolean

        Dim rValue As Boolean = False

        Try
            ' With no flag set, no SQL runs and True is returned.
            If SetOrderStatus OrElse SetOrderExecuted OrElse SetOrderActivatedDT OrElse SetValidUntilDT OrElse SetPaidInTotalDT OrElse
                SetCreditUsed OrElse SetInvoiceNeeded OrElse SetInvoiceIssued OrElse SetcboInvoicesID OrElse SetOrderNotes Then

                Dim ErrMsg As String = ""
                Dim myOrdDT As New onlineDateTime

                Dim mySql As String
                mySql = "UPDATE `garnero_sales`.`tblOrders` SET"
                If SetOrderStatus Then
                    mySql &= " `OrderStatus` = @OrderStatus,"
                End If
                If SetOrderExecuted Then
                    mySql &= " `OrderExecuted` = @OrderExecuted,"
                End If
                If SetOrderActivatedDT Then
                    mySql &= " `OrderActivatedDT` = @OrderActivatedDT,"
                End If
                If SetValidUntilDT Then
                    mySql &= " `ValidUntilDT` = @ValidUntilDT,"
                End If
                If SetPaidInTotalDT Then
                    mySql &= " `PaidInTotalDT` = @PaidInTotalDT,"
                End If
                If SetCreditUsed Then
                    mySql &= " `CreditUsed` = @CreditUsed,"
                End If
                If SetInvoiceNeeded Then
                    mySql &= " `InvoiceNeeded` = @InvoiceNeeded,"
                End If
                If SetInvoiceIssued Then
                    mySql &= " `InvoiceIssued` = @InvoiceIssued,"
                End If
                If SetcboInvoicesID Then
                    mySql &= " `cboInvoicesID` = @cboInvoicesID,"
                End If
                If SetOrderNotes Then
                    mySql &= " `OrderNotes` = @OrderNotes,"
                End If
                ' TrimEnd removes the comma left after the last added column. OrderID is an
                ' Integer, so only digits are concatenated.
                mySql = mySql.TrimEnd(","c) & " WHERE `ID` = " & OrderID
                ' OrderExecuted uses the plain boolean converter; CreditUsed and the invoice flags
                ' use the nullable one. cboInvoicesID and OrderNotes go in as given.
                If myServ.ExecuteSqlCommand(mySql, myServ.GetParamArrayList(
                                            "@OrderStatus", OrderStatus, "@OrderExecuted", mySQLServer.ConvertBooleanToMySqlValue(OrderExecuted),
                                            "@OrderActivatedDT", mySQLServer.ConvertDateTimeToMySQLNullable(OrderActivatedDT),
                                            "@ValidUntilDT", mySQLServer.ConvertDateTimeToMySQLNullable(ValidUntilDT),
                                            "@PaidInTotalDT", mySQLServer.ConvertDateTimeToMySQLNullable(PaidInTotalDT),
                                            "@CreditUsed", mySQLServer.ConvertBooleanToMySqlValueNullable(CreditUsed), "@InvoiceNeeded", mySQLServer.ConvertBooleanToMySqlValueNullable(InvoiceNeeded),
                                            "@InvoiceIssued", mySQLServer.ConvertBooleanToMySqlValueNullable(InvoiceIssued), "@cboInvoicesID", cboInvoicesID,
                                            "@OrderNotes", OrderNotes _
                                            , "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                            "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""),
                                            ErrMsg, False, myConn, myTrans) = 1 Then
                    rValue = True
                Else
                    SetErrorMessage("UpdateOrderPlaced (2) : " & ErrMsg)
                End If
            Else
                ' Success with nothing to write.
                rValue = True
            End If
        Catch ex As Exception
            myTrans.Rollback()
            rValue = False
            SetErrorMessage("UpdateOrderPlaced : " & ex.Message)
        End Try
        Return rValue
    End Function

#End Region

#Region "data utility methods"

    ''' <summary>
    ''' Decides, before an order is placed, four things: whether the client may place it, at which
    ''' level it runs, until when a temporary activation lasts, and whether credit pays for it. It
    ''' returns the message shown to the client. The tests run in order and the first match wins:
    ''' free order, enough credit, credit-only with too little credit, strategy 0, the
    ''' activate-before-confirm strategies 1 to 4, then plain pay-later. For example, credit 30,
    ''' total 50, credit allowed but not required, strategy 3 with 7 days: the order is placed and
    ''' activated temporarily until now plus 7 days.
    ''' </summary>
    Public Function GetWhatToDoAfterOrderPlacementText(CanBeActivatedBeforeConfirm As Boolean, CanBePaidWithCredit As Boolean, OnlyWithCreditBuy As Boolean, CreditStrategyOnOrderPlacement As Integer, CreditDaysOnOrderPlacement As Integer,
                                                       ClientCreditSum As Single, OrderFinalSum As Single,
                                                       ByRef CanClientPlaceOrder As Boolean, ByRef ExecuteLevel As OrderExecuteLevels, ByRef ValidUntiDT As Nullable(Of Date), ByRef IsClientCreditUsedToPay As Boolean, OnlineDateTimeToUse As Nullable(Of Date)) As String
        ' This check runs before the outputs are reset, so on this contradiction they keep
        ' whatever the caller passed in, and the result is an empty string.
        If CanBePaidWithCredit = False And OnlyWithCreditBuy = True Then
            MsgBox("Έχει γίνει λάθος στην σχεδίαση. Δεν μπορεί το CanBePaidWithCredit να είναι false και το OnlyWithCreditBuy true ταυτόχρονα.", MsgBoxStyle.Critical)
            Return ""
        End If
        CanClientPlaceOrder = False
        ExecuteLevel = OrderExecuteLevels.DoNotExecute
        ValidUntiDT = Nothing
        IsClientCreditUsedToPay = False
        Try
            ' A free order matches only when credit payment is allowed, and it does not mark
            ' credit as used. The sums are Single and compared exactly, so only a total of exactly
            ' 0 matches.
            If CanBePaidWithCredit And OrderFinalSum = 0 Then
                CanClientPlaceOrder = True
                ExecuteLevel = OrderExecuteLevels.CreateAndFullyActivate
                Return "Αυτή η παραγγελία δεν έχει κόστος και θα την έχετε διαθέσιμη αμέσως μετά την τοποθέτησή της."
            ElseIf CanBePaidWithCredit AndAlso ClientCreditSum >= OrderFinalSum Then
                ' Credit covering the whole total qualifies; for example, credit 50 and total 50.
                CanClientPlaceOrder = True
                IsClientCreditUsedToPay = True
                ExecuteLevel = OrderExecuteLevels.CreateAndFullyActivate
                Return "Με την τοποθέτηση της παραγγελίας σας αυτή θα πληρωθεί άμεσα από το πιστωτικό υπόλοιπο που έχετε." & _
                vbNewLine & "Η παραγγελία σας θα δημιουργηθεί και θα είναι άμεσα ενεργή χωρίς να χρειαστεί να κάνετε τίποτα άλλο."
            ElseIf CanBePaidWithCredit AndAlso OnlyWithCreditBuy = True AndAlso ClientCreditSum < OrderFinalSum Then
                CanClientPlaceOrder = False
                ExecuteLevel = OrderExecuteLevels.DoNotExecute
                Return "Δεν μπορείτε να τοποθετήσετε αυτή την παραγγελία γιατί το πιστωτικό σας υπόλοιπο δεν επαρκεί." & _
                    vbNewLine & "Το συγκεκριμένο προϊόν μπορεί να παραγγελθεί μόνο με την χρήση πιστωτικού υπολοίπου."
            ElseIf CreditStrategyOnOrderPlacement = 0 AndAlso CanBePaidWithCredit Then
                ' Strategy 0 refuses any order that credit may pay but does not cover. Orders that
                ' cannot use credit skip this test and fall through to the later ones.
                CanClientPlaceOrder = False
                ExecuteLevel = OrderExecuteLevels.DoNotExecute
                Return "Δεν μπορείτε να τοποθετήσετε αυτή την παραγγελία γιατί το πιστωτικό σας υπόλοιπο δεν επαρκεί. " & _
                        vbNewLine & "Θα πρέπει πρώτα ν' αγοράσετε πιστωτικό υπόλοιπο και κατόπιν να προσπαθήσετε να κάνετε την παραγγελία."
            ElseIf CanBeActivatedBeforeConfirm Then
                ' In the strategies below, the number picks how far the order runs before payment
                ' is confirmed: 1 not at all, 2 create only, 3 temporarily for
                ' CreditDaysOnOrderPlacement days, 4 fully.
                If CreditStrategyOnOrderPlacement = 1 Then
                    CanClientPlaceOrder = True
                    ExecuteLevel = OrderExecuteLevels.DoNotExecute
                    Return "Μετά την τοποθέτηση της παραγγελίας σας θα πρέπει να προχωρήσετε στην πληρωμή της. " & _
                    vbNewLine & "Βρείτε την παραγγελία ανάμεσα στις ανεξόφλητες παραγγελίες και επιλέξτε ότι θέλετε να την εξοφλήσετε με τους διαθέσιμους τρόπους που αναγράφονται εκεί."
                ElseIf CreditStrategyOnOrderPlacement = 2 Then
                    CanClientPlaceOrder = True
                    ExecuteLevel = OrderExecuteLevels.OnlyCreate
                    Return "Μετά την τοποθέτηση της παραγγελίας το προϊόν θα δημιουργηθεί αλλά δεν θα είναι ενεργό." & _
                    vbNewLine & "Βρείτε την παραγγελία ανάμεσα στις ανεξόφλητες παραγγελίες και επιλέξτε ότι θέλετε να την εξοφλήσετε με τους διαθέσιμους τρόπους που αναγράφονται εκεί ώστε να την ενεργοποιήσετε."
                ElseIf CreditStrategyOnOrderPlacement = 3 Then
                    Dim tmpValidUntilDT As Date
                    ' A caller-supplied time replaces the online lookup. The expiry is that time
                    ' plus CreditDaysOnOrderPlacement days.
                    If OnlineDateTimeToUse Is Nothing Then
                        Dim myOrdDT As New onlineDateTime
                        tmpValidUntilDT = myOrdDT.GetOnlineDateTime(True, True, 2, True)
                    Else
                        tmpValidUntilDT = OnlineDateTimeToUse.Value
                    End If
                    tmpValidUntilDT = tmpValidUntilDT.AddDays(CreditDaysOnOrderPlacement)

                    CanClientPlaceOrder = True
                    ExecuteLevel = OrderExecuteLevels.CreateAndActivateTemporary
                    ValidUntiDT = tmpValidUntilDT
                    Return "Μετά την τοποθέτηση της παραγγελίας το προϊόν θα δημιουργηθεί και θα είναι ενεργό για " & CreditDaysOnOrderPlacement & " μέρες." & _
                            vbNewLine & "Βρείτε την παραγγελία ανάμεσα στις ανεξόφλητες παραγγελίες και επιλέξτε ότι θέλετε να την εξοφλήσετε με τους διαθέσιμους τρόπους που αναγράφονται εκεί ώστε να λάβει την οριστική της διάρκεια."
                ElseIf CreditStrategyOnOrderPlacement = 4 Then
                    CanClientPlaceOrder = True
                    ExecuteLevel = OrderExecuteLevels.CreateAndFullyActivate
                    Return "Μετά την τοποθέτηση της παραγγελίας το προϊόν θα δημιουργηθεί και θα είναι άμεσα ενεργό." & _
                    vbNewLine & "Βρείτε την παραγγελία ανάμεσα στις ανεξόφλητες παραγγελίες και επιλέξτε ότι θέλετε να την εξοφλήσετε με τους διαθέσιμους τρόπους που αναγράφονται εκεί ώστε να ολοκληρώσετε την παραγγελία."
                Else
                    ' An unknown strategy leaves CanClientPlaceOrder False from the reset above,
                    ' so the order cannot be placed.
                    Return "Αυτή η πιστωτική πολιτική για την τοποθέτηση παραγγελιών δεν έχει υλοποιηθεί ακόμα."
                End If
            Else
                ' Without activation before confirmation, the order may be placed but waits for
                ' payment without running.
                CanClientPlaceOrder = True
                ExecuteLevel = OrderExecuteLevels.DoNotExecute
                Return "Μετά την τοποθέτηση της παραγγελίας σας θα πρέπει να προχωρήσετε στην πληρωμή της. " &
                    vbNewLine & "Βρείτε την παραγγελία ανάμεσα στις ανεξόφλητες παραγγελίες και επιλέξτε ότι θέλετε να την εξοφλήσετε με τους διαθέσιμους τρόπους που αναγράφονται εκεί."
            End If
        Catch ex As Exception
            CanClientPlaceOrder = False
            ExecuteLevel = OrderExecuteLevels.DoNotExecute
            ValidUntiDT = Nothing
            ' All outputs are reset before the message, so the caller sees a refused placement and
            ' an empty text.
            MsgBox("Σφάλμα κατά την εύρεση της πιστωτικής πολιτικής : " & ex.Message, MsgBoxStyle.Exclamation)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Does the same after the client declares a payment, with its own strategy numbering: 0 waits
    ''' for confirmation, 1 only creates, 2 activates temporarily for CreditDaysOnOrderPayment days
    ''' from the online time, 3 activates fully. Enough credit always wins first, so a total of 0
    ''' with credit allowed counts as paid by credit. There is no Try, so an exception from the time
    ''' lookup reaches the caller.
    ''' </summary>
    Public Function GetWhatToDoAfterOrderDeclaredPaymentText(CanBeActivatedBeforeConfirm As Boolean, CanBePaidWithCredit As Boolean, CreditStrategyOnOrderPayment As Integer, CreditDaysOnOrderPayment As Integer,
                                                       ClientCreditSum As Single, OrderFinalSum As Single, ByRef ExecuteLevel As OrderExecuteLevels, ByRef ValidUntiDT As Nullable(Of Date), ByRef IsClientCreditUsedToPay As Boolean) As String

        'Επιστρέφει τι θα συμβεί στην παραγγελία μετά την καταχώρηση της πληρωμής
        Dim rValue As String = ""
        ExecuteLevel = OrderExecuteLevels.DoNotExecute
        ValidUntiDT = Nothing
        IsClientCreditUsedToPay = False

        ' Comparing ClientCreditSum with the total that is passed in lets one call cover several
        ' orders at once.
        If CanBePaidWithCredit AndAlso ClientCreditSum >= OrderFinalSum Then
            rValue = "Το πιστωτικό υπόλοιπο που έχετε επαρκεί για την πληρωμή της/των παραγγελιών σας." & _
                vbNewLine & "Απλώς επιλέξτε να πληρώσετε με την χρήση του πιστωτικού σας υπολοίπου και η/οι παραγγελίες σας θα εκτελεστούν άμεσα."
            IsClientCreditUsedToPay = True
            ExecuteLevel = OrderExecuteLevels.CreateAndFullyActivate
        ElseIf CanBeActivatedBeforeConfirm Then
            ' Strategy 0 runs nothing until the sales side confirms the payment.
            If CreditStrategyOnOrderPayment = 0 Then
                rValue = "Μετά την καταχώρηση της πληρωμής σας θα γίνει έλεγχος από το τμήμα πωλήσεων." & _
                        vbNewLine & "Όταν επιβεβαιωθεί η πληρωμή θα γίνει άμεσα η δημιουργία και ενεργοποίηση του/των παραγγελιών που δηλώσατε ότι πληρώσατε."
                ExecuteLevel = OrderExecuteLevels.DoNotExecute
            ElseIf CreditStrategyOnOrderPayment = 1 Then
                rValue = "Μετά την καταχώρηση της πληρωμής σας θα δημιουργηθεί άμεσα το/τα προϊόντα χωρίς όμως να είναι ενεργά. " & _
                    vbNewLine & "Όταν επιβεβαιωθεί η πληρωμή θα γίνει άμεσα η ενεργοποίηση του/των προϊόντων που παραγγείλατε."
                ExecuteLevel = OrderExecuteLevels.OnlyCreate
            ElseIf CreditStrategyOnOrderPayment = 2 Then
                Dim myOrdDT As New onlineDateTime
                Dim tmpValidUntilDT As Date = myOrdDT.GetOnlineDateTime(True, True, 2, True)
                tmpValidUntilDT = tmpValidUntilDT.AddDays(CreditDaysOnOrderPayment)
                rValue = "Μετά την καταχώρηση της πληρωμής σας θα δημιουργηθεί άμεσα το/τα προϊόντα που θα είναι προσωρινά ενεργό/α για " & CreditDaysOnOrderPayment & " μέρες." & _
                        vbNewLine & "Όταν επιβεβαιωθεί η πληρωμή θα ενεργοποιηθούν οριστικά."
                ExecuteLevel = OrderExecuteLevels.CreateAndActivateTemporary
                ValidUntiDT = tmpValidUntilDT
            ElseIf CreditStrategyOnOrderPayment = 3 Then
                rValue = "Μετά την καταχώρηση της πληρωμής σας θα δημιουργηθεί άμεσα το/τα προϊόντα που θα είναι ενεργό/α." & _
                    vbNewLine & "Όταν επιβεβαιωθεί η πληρωμή θα ολοκληρωθεί η συναλλαγή."
                ExecuteLevel = OrderExecuteLevels.CreateAndFullyActivate
            Else
                ' An unknown strategy keeps DoNotExecute from the reset at the top.
                rValue = "Αυτή η πιστωτική πολιτική για την καταχώρηση πληρωμής δεν έχει υλοποιηθεί ακόμα."
            End If
        Else
            rValue = "Μετά την καταχώρηση της πληρωμής σας θα γίνει έλεγχος από το τμήμα πωλήσεων." & _
                    vbNewLine & "Όταν επιβεβαιωθεί η πληρωμή θα γίνει άμεσα η δημιουργία και ενεργοποίηση του/των παραγγελιών που δηλώσατε ότι πληρώσατε."
            ExecuteLevel = OrderExecuteLevels.DoNotExecute
        End If
        Return rValue
    End Function

    ''' <summary>
    ''' Opens a visible Excel instance with a new workbook and writes one row per order ID, in the
    ''' given order, using the ExcelCols columns. Each order is read with its own queries, outside
    ''' any transaction. Lookup problems are written as text into the cells rather than stopping the
    ''' export. Excel is left open for the user, and only an exception, shown in a message box, ends
    ''' the loop early.
    ''' </summary>
    Public Sub ExportOrdersInExcel(OrdersIDs() As Integer, ByRef myServ As mySQLServer)
        Try
            Dim myXLS As Excel.Application = New Excel.Application
            Dim myWKS As Excel.Worksheet = New Excel.Worksheet

            Dim mySql As String
            Dim OrdersDataTable As DataTable

            Dim ErrMsg As String = ""

            ' The client title is stored encrypted and is decrypted here with the same constant
            ' string the other tools in this module receive.
            Dim enc As New sTools.Encrypt("00105105400100104<5<:04Z4<51049")

            Dim runLineIdx As Integer = 1

            myXLS.Visible = True
            myXLS.Workbooks.Add()
            myWKS = myXLS.ActiveWorkbook.ActiveSheet

            runLineIdx = 1
            ' runLineIdx advances once per ID, even when the order is missing, so worksheet row n
            ' always belongs to the n-th ID.
            For OrdCount = 0 To OrdersIDs.Count - 1
                myWKS.Cells(runLineIdx, ExcelCols.OrderID) = OrdersIDs(OrdCount)

                mySql = "SELECT `PaidInTotalDT`, `InvoiceNeeded`, `NetSum`, `FPA`, `cboOrderTypesID`, `CreditUsed`, `Title`, `cboClientID` FROM `garnero_sales`.`tblOrders` as `ord` INNER JOIN `garnero_sales`.`tblOrdersTypes` as `ordt` ON `ord`.`cboOrderTypesID` = `ordt`.`ID` INNER JOIN `garnero_athina`.`tblClients` as `cli` ON `ord`.`cboClientID` = `cli`.`ID` WHERE `ord`.`ID` = " & OrdersIDs(OrdCount)
                ' These queries are called without a connection or transaction argument.
                OrdersDataTable = myServ.GetDataTable(mySql, Nothing, ErrMsg, False)
                If OrdersDataTable IsNot Nothing Then
                    If OrdersDataTable.Rows.Count = 1 Then
                        With OrdersDataTable.Rows(0)

                            ' The decrypted title is used both in the extra-info text of credit
                            ' orders and in the centre-name column of the other order types.
                            Dim tmpTitle As String = enc.DecryptString(.Item("Title"))

                            If Not IsDBNull(.Item("PaidInTotalDT")) Then
                                myWKS.Cells(runLineIdx, ExcelCols.DateCol) = CDate(.Item("PaidInTotalDT")).Date
                            Else
                                myWKS.Cells(runLineIdx, ExcelCols.DateCol) = ""
                            End If

                            ' The total includes FPA as a percentage only when an invoice was
                            ' needed. For example, NetSum 100 with FPA 24 gives 124.00; without an
                            ' invoice it gives 100.00.
                            Dim OrderSum As Decimal
                            If .Item("InvoiceNeeded") Then
                                OrderSum = Math.Round(.Item("NetSum") + (.Item("NetSum") * .Item("FPA") / 100), 2)
                            Else
                                OrderSum = Math.Round(.Item("NetSum"), 2)
                            End If
                            myWKS.Cells(runLineIdx, ExcelCols.Sum) = OrderSum

                            ' The company column gets a fixed company name for every order type
                            ' except credit orders.
                            If .Item("cboOrderTypesID") <> 1 Then 'Credit ορισμένο τον συμπληρώνουμε με τη διαδικασία πληρωμής
                                myWKS.Cells(runLineIdx, ExcelCols.Company) = "GartaNix"
                            End If
                            ' The payment row is found through a bank payment. The INNER JOIN to
                            ' tblAccounts drops payments without a tblPaymentsBank row. Such
                            ' payments, and orders paid in several payments, both end in the
                            ' not-found text unless the total is 0.
                            If Not .Item("CreditUsed") Then

                                'Αναζήτηση της πρώτης πληρωμής της συγκεκριμένης παραγγελίας
                                mySql = "SELECT * FROM `garnero_sales`.`tblPaymentsOrders` as `po` INNER JOIN `garnero_sales`.`tblPayments` as `py` ON `po`.`cboPaymentsID` = `py`.`ID` " &
                                        "LEFT JOIN `garnero_sales`.`tblPaymentsBank` as `pb` ON `pb`.`cboPaymentID` = `py`.`ID` INNER JOIN `garnero_sales`.`tblAccounts` as `acc` ON `acc`.`ID` = `pb`.`cboAccountID` " &
                                        " WHERE `po`.`cboOrdersID` = " & OrdersIDs(OrdCount)
                                Dim PaymentsTable = myServ.GetDataTable(mySql, Nothing, ErrMsg, False)
                                If PaymentsTable IsNot Nothing Then
                                    If PaymentsTable.Rows.Count = 1 Then
                                        myWKS.Cells(runLineIdx, ExcelCols.Account) = PaymentsTable.Rows(0).Item("myExcelName")
                                    Else
                                        If OrderSum = 0 Then
                                            myWKS.Cells(runLineIdx, ExcelCols.Account) = ""
                                        Else
                                            myWKS.Cells(runLineIdx, ExcelCols.Account) = "Δεν βρήκα εγγραφή για την πληρωμή"
                                        End If
                                    End If
                                Else
                                    myWKS.Cells(runLineIdx, ExcelCols.Account) = "σφάλμα(πληρωμή) : " & ErrMsg
                                End If
                            Else
                                ' For credit orders this cell is overwritten below with the credit
                                ' label.
                                myWKS.Cells(runLineIdx, ExcelCols.CreditInfo) = "πληρώθηκε με πιστωτικό υπόλοιπο"
                            End If

                            If .Item("cboOrderTypesID") = 1 Then
                                myWKS.Cells(runLineIdx, ExcelCols.ExtraInfo) = .Item("cboClientID") & " - " & tmpTitle
                                myWKS.Cells(runLineIdx, ExcelCols.CreditInfo) = "Πιστωτικό υπόλοιπο"
                            ElseIf .Item("cboOrderTypesID") = 2 Then
                                ' The packet's export category is found by matching product,
                                ' users, hours and duration against the catalogue table. A packet
                                ' without an exact catalogue match shows the not-found text.
                                mySql = "SELECT `myExcelID` FROM `garnero_sales`.`tblOrdersStudentsPrepaidPackets` as `oprp` INNER JOIN `garnero_sales`.`tblStudentPrepaidPackets` as `prp` ON (`prp`.`cboStudentProductsID` = `oprp`.`cboStudentProductsID` AND `prp`.`TotalUsers` = `oprp`.`TotalUsers` AND " &
                                    "`prp`.`TotalHours` = `oprp`.`TotalHours` AND `oprp`.`Duration` = `prp`.`TotalDuration`) WHERE `oprp`.`cboOrdersID` = " & OrdersIDs(OrdCount)
                                Dim PacketTable = myServ.GetDataTable(mySql, Nothing, ErrMsg, False)
                                If PacketTable IsNot Nothing Then
                                    If PacketTable.Rows.Count = 1 Then
                                        myWKS.Cells(runLineIdx, ExcelCols.CategoryID) = PacketTable.Rows(0).Item("myExcelID")
                                    Else
                                        myWKS.Cells(runLineIdx, ExcelCols.CategoryID) = "δεν βρέθηκε εγγραφή στα πακέτα"
                                    End If
                                Else
                                    myWKS.Cells(runLineIdx, ExcelCols.CategoryID) = "σφάλμα στην εύρεση του πακέτου " & ErrMsg
                                End If
                            ' Types 3 and 4 are the two single-student order types and share one
                            ' lookup.
                            ElseIf .Item("cboOrderTypesID") = 3 Or .Item("cboOrderTypesID") = 4 Then

                                mySql = "SELECT `ProductName`, `myExcelID`, `sName`, `sSurname`, `sUsername`, `OrderType` FROM `garnero_sales`.`tblOrdersStudents` as `ordS` INNER JOIN `garnero_sales`.`tblStudentProducts` as `sp` ON `ordS`.`cboStudentProductsID` = `sp`.`ID`" &
                                        " WHERE `ordS`.`cboOrdersID` = " & OrdersIDs(OrdCount)
                                Dim OrderStudentTable = myServ.GetDataTable(mySql, Nothing, ErrMsg, False)
                                If OrderStudentTable IsNot Nothing Then
                                    If OrderStudentTable.Rows.Count = 1 Then
                                        Dim tmpRenewalOrCreation As String
                                        If OrderStudentTable.Rows(0).Item("OrderType") = 1 Then
                                            tmpRenewalOrCreation = "Δημιουργία"
                                        Else
                                            tmpRenewalOrCreation = "Ανανέωση"
                                        End If
                                        ' A myExcelID of -1 means the product has no export
                                        ' category. The product name is then put in front of the
                                        ' student text instead.
                                        If OrderStudentTable.Rows(0).Item("myExcelID") <> -1 Then
                                            myWKS.Cells(runLineIdx, ExcelCols.CategoryID) = OrderStudentTable.Rows(0).Item("myExcelID")
                                            myWKS.Cells(runLineIdx, ExcelCols.ExtraInfo) = OrderStudentTable.Rows(0).Item("sSurname") & " " & OrderStudentTable.Rows(0).Item("sName") & " (" _
                                                & OrderStudentTable.Rows(0).Item("sUsername") & ") - " & tmpRenewalOrCreation
                                        Else
                                            myWKS.Cells(runLineIdx, ExcelCols.ExtraInfo) = OrderStudentTable.Rows(0).Item("ProductName") & " > " & OrderStudentTable.Rows(0).Item("sSurname") & " " & OrderStudentTable.Rows(0).Item("sName") & " (" _
                                                & OrderStudentTable.Rows(0).Item("sUsername") & ") - " & tmpRenewalOrCreation
                                        End If
                                    Else
                                        myWKS.Cells(runLineIdx, ExcelCols.ExtraInfo) = "δεν βρέθηκε εγγραφή παραγγελίας γι' αυτόν τον μαθητή"
                                    End If
                                Else
                                    myWKS.Cells(runLineIdx, ExcelCols.ExtraInfo) = "σφάλμα στην εύρεση των λεπτομεριών παραγγελίας του μαθητή " & ErrMsg
                                End If
                            ' Subscription orders need the code and product rows to exist in the
                            ' second schema. The INNER JOINs drop the order when either is
                            ' missing, which shows the not-found text.
                            ElseIf .Item("cboOrderTypesID") = 5 Then 'Εισαγωγή παραγγελίας αγοράς, ανανέωσης ή αναβάθμισης συνδρομητικού κωδικού προϊόντος
                                mySql = "SELECT `myExcelID`, `OrderType`, `ProductCode`, `ProductName` FROM `garnero_sales`.`tblOrdersSubscriptionCodes` as `sc` INNER JOIN `garnero_athina`.`tblAvailableSubscriptions` as `av` ON `sc`.`cboAvailableSubscriptionsID` = `av`.`ID` " &
                                        "INNER JOIN `garnero_athina`.`tblProductCodesGlobal` as `pg` ON `pg`.`ID` = `sc`.`cboProductCodesGlobalID` INNER JOIN `garnero_athina`.`tblAvailableProducts` as `avp` ON `pg`.`cboAvailableProductsID` = `avp`.`ID` " &
                                        "WHERE `sc`.`cboOrdersID` = " & OrdersIDs(OrdCount)
                                Dim SubsTable = myServ.GetDataTable(mySql, Nothing, ErrMsg, False)
                                If SubsTable IsNot Nothing Then
                                    If SubsTable.Rows.Count = 1 Then
                                        Dim tmpRenewalOrCreation As String
                                        If SubsTable.Rows(0).Item("OrderType") = 1 Then
                                            tmpRenewalOrCreation = "Δημιουργία"
                                        Else
                                            tmpRenewalOrCreation = "Ανανέωση"
                                        End If
                                        ' A myExcelID of -1 leaves the category empty and writes a
                                        ' no-information text instead.
                                        If SubsTable.Rows(0).Item("myExcelID") <> -1 Then
                                            myWKS.Cells(runLineIdx, ExcelCols.CategoryID) = SubsTable.Rows(0).Item("myExcelID")
                                            myWKS.Cells(runLineIdx, ExcelCols.ExtraInfo) = tmpRenewalOrCreation & ":" & SubsTable.Rows(0).Item("ProductName") & " [" & SubsTable.Rows(0).Item("ProductCode") & "] - "
                                        Else
                                            myWKS.Cells(runLineIdx, ExcelCols.ExtraInfo) = "χωρίς πληροφορίες για το είδος της συνδρομής"
                                        End If
                                    Else
                                        myWKS.Cells(runLineIdx, ExcelCols.ExtraInfo) = "δεν βρέθηκε εγγραφή παραγγελίας γι' αυτόν τον κωδικό"
                                    End If
                                Else
                                    myWKS.Cells(runLineIdx, ExcelCols.ExtraInfo) = "σφάλμα στην εύρεση των λεπτομεριών παραγγελίας του κωδικού " & ErrMsg
                                End If
                            ' The service orders only fill the category column. A missing category
                            ' gets an explanatory text in ExtraInfo.
                            ElseIf .Item("cboOrderTypesID") = 6 Then 'Παραγγελία υπηρεσίας school μαθητών
                                mySql = "SELECT `myExcelID` FROM `garnero_sales`.`tblOrdersSchoolStudentsService` as `osss` INNER JOIN `garnero_sales`.`tblSchoolStudentsServices` as `sss` ON `osss`.`cboSchoolStudentsServicesID` = `sss`.`ID` " &
                                        "WHERE `osss`.`cboOrdersID` = " & OrdersIDs(OrdCount)
                                Dim OrderSchoolStudentsServiceTable = myServ.GetDataTable(mySql, Nothing, ErrMsg, False)
                                If OrderSchoolStudentsServiceTable IsNot Nothing Then
                                    If OrderSchoolStudentsServiceTable.Rows.Count = 1 Then
                                        If OrderSchoolStudentsServiceTable.Rows(0).Item("myExcelID") <> -1 Then
                                            myWKS.Cells(runLineIdx, ExcelCols.CategoryID) = OrderSchoolStudentsServiceTable.Rows(0).Item("myExcelID")
                                        Else
                                            myWKS.Cells(runLineIdx, ExcelCols.ExtraInfo) = "χωρίς πληροφορίες για την υπηρεσία school μαθητών"
                                        End If
                                    Else
                                        myWKS.Cells(runLineIdx, ExcelCols.ExtraInfo) = "δεν βρέθηκε εγγραφή για την παραγγελία υπηρεσίας school μαθητών"
                                    End If
                                Else
                                    myWKS.Cells(runLineIdx, ExcelCols.ExtraInfo) = "σφάλμα στην εύρεση των λεπτομεριών παραγγελίας της υπηρεσίας school μαθητών" & ErrMsg
                                End If
                            ElseIf .Item("cboOrderTypesID") = 7 Then 'Παραγγελία custom GUI
                                mySql = "SELECT `myExcelID` FROM `garnero_sales`.`tblOrdersCustomGUIService` as `ocgs` INNER JOIN `garnero_sales`.`tblCustomGUIServices` as `cgs` ON `ocgs`.`cboCustomGUIServicesID` = `cgs`.`ID` " &
                                        "WHERE `ocgs`.`cboOrdersID` = " & OrdersIDs(OrdCount)
                                Dim OrderCustomGUIServiceTable = myServ.GetDataTable(mySql, Nothing, ErrMsg, False)
                                If OrderCustomGUIServiceTable IsNot Nothing Then
                                    If OrderCustomGUIServiceTable.Rows.Count = 1 Then
                                        If OrderCustomGUIServiceTable.Rows(0).Item("myExcelID") <> -1 Then
                                            myWKS.Cells(runLineIdx, ExcelCols.CategoryID) = OrderCustomGUIServiceTable.Rows(0).Item("myExcelID")
                                        Else
                                            myWKS.Cells(runLineIdx, ExcelCols.ExtraInfo) = "χωρίς πληροφορίες για την υπηρεσία προσαρμοσμένης εμφάνισης"
                                        End If
                                    Else
                                        myWKS.Cells(runLineIdx, ExcelCols.ExtraInfo) = "δεν βρέθηκε εγγραφή για την παραγγελία προσαρμοσμένης εμφάνισης"
                                    End If
                                Else
                                    myWKS.Cells(runLineIdx, ExcelCols.ExtraInfo) = "σφάλμα στην εύρεση των λεπτομεριών παραγγελίας της προσαρμοσμένης εμφάνισης" & ErrMsg
                                End If
                            End If

                            ' Credit orders already carry the client id and title in ExtraInfo, so
                            ' the centre and invoice columns are filled only for the other order
                            ' types.
                            If .Item("cboOrderTypesID") <> 1 Then
                                myWKS.Cells(runLineIdx, ExcelCols.KentroID) = .Item("cboClientID")
                                myWKS.Cells(runLineIdx, ExcelCols.KentroName) = tmpTitle
                                If .Item("InvoiceNeeded") Then
                                    myWKS.Cells(runLineIdx, ExcelCols.InvoiceInfo) = "Τιμολόγιο"
                                Else
                                    myWKS.Cells(runLineIdx, ExcelCols.InvoiceInfo) = "-"
                                End If
                            End If

                        End With
                    Else
                        ' A missing order still uses up its row, keeping rows and IDs aligned.
                        myWKS.Cells(runLineIdx, ExcelCols.ExtraInfo) = "δεν βρήθηκε εγγραφή στις παραγγελίες γι' αυτό το ID!!"
                    End If
                Else
                    myWKS.Cells(runLineIdx, ExcelCols.ExtraInfo) = "σφάλμα(παραγγελία) : " & ErrMsg
                End If
                runLineIdx += 1
            Next

        Catch ex As Exception
            MsgBox("ExportOrdersInExcel : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Checks a comma-separated list of real user ids in one query. The value 0 from
    ''' GetStudentActiveOrder maps to True, and any other number, an order id or a negative count,
    ''' maps to False.
    ''' </summary>
    Public Function AllStudentsHaveNoActiveOrder(UsersRealIDsToCheck As String, ByRef myServ As mySQLServer) As Nullable(Of Boolean)
        'Επιστρέφει True αν ΟΛΟΙ ΟΙ μαθητές ΔΕΝ έχουν ενεργές παραγγελίες και False αν έστω και ΕΝΑΣ έχει ενεργή παραγγελία
        'Επιστρέφει Nothing σε περίπτωση σφάλματος 
        Dim rValue As Nullable(Of Boolean)
        rValue = Nothing
        Try
            Dim ActiveStdOrderID As Nullable(Of Integer) = GetStudentActiveOrder(UsersRealIDsToCheck, myServ)
            If ActiveStdOrderID IsNot Nothing Then
                ' A negative count from several matches also lands on False.
                If ActiveStdOrderID = 0 Then
                    rValue = True
                Else
                    rValue = False
                End If
            Else
                rValue = Nothing
            End If
        Catch ex As Exception
            MsgBox("AllStudentsHaveNoActiveOrder : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return rValue
    End Function

    ''' <summary>
    ''' Finds student orders that are executed, not cancelled and flagged active, with an account
    ''' expiry in the future, seconds left, and either no ValidUntilDT or one already past. It runs
    ''' without a transaction argument. Returns 0 for none, the order ID for one, minus the count
    ''' for several (two matches give -2), and Nothing after an error, which is also shown in a
    ''' message box.
    ''' </summary>
    Public Function GetStudentActiveOrder(cboUserRealID As String, ByRef myServ As mySQLServer) As Nullable(Of Integer)
        Dim rValue As Nullable(Of Integer)
        rValue = Nothing
        Try
            ' Only comma-separated parts that parse as Long survive, trimmed; for example, "12,
            ' 7,abc" becomes "12,7". If none survive, the IN () list is empty, which MySQL
            ' rejects, so the result is Nothing with an error box.
            Dim safeUserRealIDs As String = String.Join(",", If(cboUserRealID, "").Split(","c).Select(Function(idPart) idPart.Trim()).Where(Function(idPart) Long.TryParse(idPart, Nothing)))
            Dim mySql As String = "SELECT o.ID as `ActiveOrderID` FROM garnero_sales.tblOrdersStudents os INNER JOIN garnero_sales.tblOrders o ON os.cboOrdersID = o.ID" &
                    " WHERE `ActiveOrder` = 1 AND `ExpireDTOfAccount` > now() AND `SecondsSpent` < `SecondsBought` AND `OrderExecuted` = 1 AND `OrderCancelled` = 0 AND (`ValidUntilDT` IS NULL OR `ValidUntilDT` < now()) AND os.cboUserRealID in (" & safeUserRealIDs & ")"
            Dim ErrMsg As String = ""
            Dim StudentActiveOrderTable As DataTable
            StudentActiveOrderTable = myServ.GetDataTable(mySql, Nothing, ErrMsg, False)
            ' Errors are detected through ErrMsg rather than through a Nothing table.
            If ErrMsg = "" Then
                If StudentActiveOrderTable.Rows.Count = 0 Then
                    rValue = 0
                Else
                    If StudentActiveOrderTable.Rows.Count = 1 Then
                        rValue = StudentActiveOrderTable.Rows(0).Item("ActiveOrderID")
                    Else
                        ' The negative count lets callers tell several matches apart from a single
                        ' order ID, which is always positive.
                        rValue = -StudentActiveOrderTable.Rows.Count
                    End If
                End If
            Else
                MsgBox("GetStudentActiveOrder : " & ErrMsg)
            End If
        Catch ex As Exception
            MsgBox("GetStudentActiveOrder : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return rValue
    End Function

#End Region

#End Region

End Module
