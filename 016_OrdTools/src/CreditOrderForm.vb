' Lets a client place an order that adds a chosen amount of prepaid credit to their account. The
' constructor prepares a mySQLDataLoader that fills OrderDS with an empty orders schema, order
' type 1, an empty credit schema and the client's payment-options row. Load starts that loader in
' the background and shows an explanatory HTML text. When the loader raises AllDataLoaded, the
' handler builds the guidance label from the payment options and may enable the order button.
' Clicking the button waits for loading to finish, then writes the order and its credit row inside
' one transaction, which is committed together or rolled back.
Imports dbOnlineControls
Imports sTools
Imports MySql.Data.MySqlClient
Imports frmTools

Public Class CreditOrderForm

    ''' <summary>
    ''' Public so code holding the form can read, after it closes, whether the credit order was
    ''' committed; it becomes True only after TransactionEnd succeeds.
    ''' </summary>
    Public OrderPlacedOk As Boolean
    Dim OrderDS As DataSet
    Dim LoadOrderDataSetThread As Threading.Thread
    Dim LoadOrderDataSetFinished As Boolean
    ''' <summary>
    ''' A negative value means no client, so no loader is created and Load closes the form straight
    ''' away.
    ''' </summary>
    Dim cboClientID As Integer
    Dim CanClientPlaceOrder As Boolean
    ''' <summary>
    ''' ExecuteLevel and ValidUntilDT are only passed into GetWhatToDoAfterOrderPlacementText in the
    ''' AllDataLoaded handler.
    ''' </summary>
    Dim ExecuteLevel As OrdersTools.OrderExecuteLevels
    Dim ValidUntilDT As Nullable(Of Date)
    ''' <summary>
    ''' Declared WithEvents so that myDataLoader_AllDataLoaded can attach to the loader's
    ''' AllDataLoaded event through Handles.
    ''' </summary>
    Private WithEvents myDataLoader As mySQLDataLoader

    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String


    Public Sub New(cboClientID As Integer, ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)
        MyBase.New(50, False, False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.myResizer.SetBackgroundImage(Me.myResizer.CreateBlankBackground(Brushes.Beige))
        Me.myResizer.LoadControls()

        OrderDS = New DataSet
        ' The button stays disabled until AllDataLoaded confirms that the client may place an
        ' order.
        Me.OrderPlacement.Enabled = False
        OrderPlacedOk = False
        Me.LoadOrderDataSetFinished = False

        Me.cboClientID = cboClientID

        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords

        If cboClientID >= 0 Then

            ' The WHERE 1=0 queries return no rows, so those tables bring only their column
            ' schema. Order type 1 matches the cboOrderTypesID written by the insert in
            ' OrderPlacement_Click.
            Dim tblConstructorsSQL() As String = {
                                                            "SELECT * FROM `garnero_sales`.`tblOrders` WHERE 1=0",
                                                            "SELECT * FROM `garnero_sales`.`tblOrdersTypes` WHERE ID = " & 1,
                                                            "SELECT * FROM `garnero_sales`.`tblOrdersClientCredit` WHERE 1=0",
                                                            "SELECT * FROM `garnero_sales`.`tblClientsPaymentsOptions` WHERE cboClientID = " & cboClientID
                                                                                    }
            ' These names pair by index with the SQL array above; each query's result is stored in
            ' OrderDS under the name at the same position.
            Dim tblConstructorsDataTables() As String = {
                                                            "tblOrders",
                                                            "tblOrdersTypes",
                                                            "tblOrdersClientCredit",
                                                            "tblClientsPaymentsOptions"
                                                                                    }

            ' The loader is only created here. Loading does not begin until Load calls
            ' StartDataLoadASync.
            myDataLoader = New mySQLDataLoader("00105105400100104<5<:04Z4<51049", OrderDS, tblConstructorsSQL, tblConstructorsDataTables, mySQLServer.mySQLServers.OnlineSales, Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "", False, -1, 30, False)

        End If

    End Sub

    Private Sub CreditOrderForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Console.WriteLine("Form_Closing > " & Now())
        ' The Nothing check covers a negative client ID, where the constructor never created a
        ' loader.
        If myDataLoader IsNot Nothing Then myDataLoader.StopDataLoadThread()
    End Sub

    Private Sub CreditOrderForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If cboClientID >= 0 Then
            myDataLoader.StartDataLoadASync()
            ' The text explains that bought credit can pay for later product orders at once, and
            ' that the credit is activated after sales confirms the payment.
            Me.MessageBrowser.DocumentText = "<html><body bgcolor=""#E6E6E6""><font face=""Calibri"" size=""2"">" &
                "Μετά την αγορά πιστωτικού υπολοίπου θα έχετε τη δυνατότητα να κάνετε παραγγελίες προϊόντων που θα χρεώνονται άμεσα στο διαθέσιμο πιστωτικό υπόλοιπό σας." &
                " " &
                "<br><br>" &
                "Έτσι θα έχετε τις παραγγελίες αυτές έτοιμες και ενεργοποιημένες τη στιγμή που τις κάνετε χωρίς καμία καθυστέρηση." &
                " " &
                "<br><br>" &
                "Η παραγγελία πιστωτικού υπολοίπου γίνεται με την πληρωμή του ποσού που σας ενδιαφέρει με έναν από τους διαθέσιμους τρόπους πληρωμής και την δήλωση αυτής της πληρωμής εδώ." &
                "<br><br>" &
                "Αφού γίνει η επιβεβαίωση της πληρωμής από το τμήμα πωλήσεων θα ενεργοποιηθεί το πιστωτικό σας υπόλοιπο και θα μπορείτε να κάνετε άμεσα αγορές μέχρι το όριο αυτό." &
                "</font></body></html>"
        Else
            Me.Close()
        End If
    End Sub

    Private Sub OrderPlacement_Click(sender As Object, e As EventArgs) Handles OrderPlacement.Click
        Me.Cursor = Cursors.WaitCursor
        ' Blocks the UI under a wait cursor until every table has loaded; a False result means at
        ' least one table failed to load.
        Dim LoadSucceded As Boolean = myDataLoader.WaitForAllDataTablesToLoad
        Me.Cursor = Cursors.Default
        If LoadSucceded Then
            ' A zero or negative amount is refused before any database work starts.
            If CreditSum.Value > 0 Then
                ' Exactly one payment-options row is required, so both zero rows and several rows
                ' block the order, as in AllDataLoaded.
                If OrderDS.Tables("tblClientsPaymentsOptions").Rows.Count = 1 Then

                    ' These start as Nothing so the Finally rollback can receive them even if the
                    ' transaction never started.
                    Dim conn As MySqlConnection = Nothing
                    Dim trans As MySqlTransaction = Nothing
                    Try
                        Dim errMsg As String = ""
                        Dim lastSQLExecuted As String = ""

                        Dim mySQLServer1 As New mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.OnlineSales, False)

                        If mySQLServer1.TransactionStart(conn, trans, errMsg) Then
                            Dim UTCDTNow As New sTools.onlineDateTime
                            ' Both the client ID and the amount go in as parameters. Tax is 0 and
                            ' the order type is 1, so NetSum alone holds the credit amount.
                            lastSQLExecuted = "INSERT INTO `garnero_sales`.`tblOrders` (`cboClientID`, `OrderPlacedDT`, `NetSum`, `FPA`, `OrderStatus`, `OrderExecuted`, `CreditUsed`, `InvoiceNeeded`, `InvoiceIssued`, `cboInvoicesID`, `cboOrderTypesID`) " &
                            "VALUES (@cboClientID, now(), @NetSum, 0, '3', '0', '0', '0', '0', NULL, '1');"

                            Dim result2 As Integer = mySQLServer1.ExecuteSqlCommand(lastSQLExecuted, mySQLServer1.GetParamArrayList("@cboClientID", cboClientID, "@NetSum", mySQLServer.ConvertDoubleToMySqlString(CreditSum.Value)), errMsg, True, conn, trans, -1, False, False)

                            If result2 > 0 Then


                                lastSQLExecuted = "INSERT INTO `garnero_sales`.`tblOrdersClientCredit` (`cboOrdersID`, `CreditToAdd`) VALUES (@cboOrdersID, @NetSum);"

                                ' The first insert's return value is passed as cboOrdersID, so the
                                ' credit row is tied to the order just written. Both inserts share
                                ' conn and trans.
                                Dim result3 As Integer = mySQLServer1.ExecuteSqlCommand(lastSQLExecuted, mySQLServer1.GetParamArrayList("@cboOrdersID", result2, "@NetSum", mySQLServer.ConvertDoubleToMySqlString(CreditSum.Value)), errMsg, True, conn, trans, -1, False, False)

                                If result3 > 0 Then

                                    ' OrderPlacedOk is set only after the commit succeeds. If the
                                    ' commit fails the flag stays False, and the Finally block
                                    ' rolls back.
                                    If mySQLServer1.TransactionEnd(conn, trans, errMsg) Then
                                        OrderPlacedOk = True
                                        MsgBox("Η παραγγελία σας τοποθετήθηκε με επιτυχία.")
                                        Me.Close()
                                    End If


                                End If
                            End If


                        End If

                        ' Any step that filled errMsg ends here with a generic retry message, and
                        ' the form stays open.
                        If errMsg <> "" Then
                            MsgBox("Δεν ήταν δυνατό να τοποθετηθεί η παραγγελία σας. Δοκιμάστε ξανά.", vbExclamation)
                        End If

                    Catch ex As Exception
                        MsgBox("OrderPlacement_Click : " & ex.Message, vbCritical)
                    Finally
                        ' Runs on every path out of the Try, including exceptions, so any
                        ' uncommitted inserts are rolled back.
                        If Not OrderPlacedOk Then OrdersTools.RollbackTransaction(conn, trans)
                    End Try

                Else
                    ' Repeats the AllDataLoaded response for a missing or ambiguous credit policy,
                    ' showing a message that none is defined for this client and disabling the
                    ' button.
                    Me.myResizer.ThreadSafeControls.SetText(Me.WhatToDoLabel, "Δεν μπορείτε να προχωρήσετε σε αγορές γιατί δεν έχει οριστεί πιστωτική πολιτική ακόμα για το φροντιστήριό σας. Παρακαλούμε επικοινωνήστε μαζί μας.")
                    CanClientPlaceOrder = False
                    Me.OrderPlacement.Enabled = False
                    Exit Sub
                End If
            Else
                MsgBox("Η παραγγελία θα πρέπει να έχει πιστωτικό υπόλοιπο μεγαλύτερο των 0€", vbExclamation)
            End If
        Else
            MsgBox("Δεν ήταν δυνατό να φορτωθούν όλα τα δεδομένα για την διεκπεραίωση αυτής της παραγγελίας. " & vbNewLine & "Κλείστε το παράθυρο και δοκιμάστε ξανά.", vbExclamation)
        End If
    End Sub

    Private Sub myDataLoader_AllDataLoaded() Handles myDataLoader.AllDataLoaded
        If OrderDS.Tables("tblClientsPaymentsOptions").Rows.Count = 1 Then
            ' Rows(0) of tblOrdersTypes is read without a check, so the order-type row loaded for
            ' ID 1 must exist.
            Dim CreditOnOrderPlacement As Boolean = gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblOrdersTypes").Rows(0), "CanBeActivatedBeforeConfirm", False)
            Dim CreditCanBeUsed As Boolean = gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblOrdersTypes").Rows(0), "CanBePaidWithCredit", False)

            ' A DBNull field falls back to False, which converts to 0 for Integer and Single. For
            ' example, a null CreditSum yields 0.
            Dim CreditValUsage As Integer = gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "CreditStrategyOnOrderPlacement", False)
            Dim CreditValDays As Integer = gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "CreditDaysOnOrderPlacement", False)
            Dim CreditSum As Single = gDBTools.GetFieldValueIfNotDBNull(OrderDS.Tables("tblClientsPaymentsOptions").Rows(0), "CreditSum", False)

            Dim DontMailMeAndWillCallYou As Boolean
            ' Control updates go through ThreadSafeControls. In this class, CanClientPlaceOrder is
            ' assigned only False, so this call is the only place its True value can come from.
            Me.myResizer.ThreadSafeControls.SetText(Me.WhatToDoLabel, OrdersTools.GetWhatToDoAfterOrderPlacementText(CreditOnOrderPlacement, CreditCanBeUsed, False, CreditValUsage, CreditValDays, CreditSum, 0, Me.CanClientPlaceOrder, Me.ExecuteLevel, Me.ValidUntilDT, DontMailMeAndWillCallYou, Nothing))

            If CanClientPlaceOrder Then Me.myResizer.ThreadSafeControls.SetEnabled(Me.OrderPlacement, True)
        Else
            Me.myResizer.ThreadSafeControls.SetText(Me.WhatToDoLabel, "Δεν μπορείτε να προχωρήσετε σε αγορές γιατί δεν έχει οριστεί πιστωτική πολιτική ακόμα για το φροντιστήριό σας. Παρακαλούμε επικοινωνήστε μαζί μας.")
            CanClientPlaceOrder = False
            ' Mirrors the click handler's response when the payment-options row count is not
            ' exactly 1.
            Me.OrderPlacement.Enabled = False
            Exit Sub
        End If
    End Sub
End Class
