' MenuForm event handlers that drive the order and renewal side of the main menu. They open order
' dialogs, refresh the panel tables through PanelDSDataLoadeder, and enable the renew and pay
' buttons from the checked list items. They also open help, price-list and news pages, and run the
' background beacon loop. Each renew path checks a "list loaded" flag
' (ProductCodesExpiredListLoaded or StudentsExpiredListLoaded) before acting, and every refresh
' path clears that flag before reloading the table behind it. A successful order dialog always
' ends with a reload of tblNotPaidOrdersList, so the unpaid-orders panel shows the new order.
' BeaconWorker runs on its own thread until StopBeacon is set, writing one heartbeat row per
' center code of an admin user.
Imports GMAppObjs
Imports sTools
Imports MySql.Data.MySqlClient
Imports frmTools
Imports OrdTools
Imports System.ComponentModel
Imports System.Threading

Partial Public Class MenuForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reloads only the unpaid-orders table; the selected and total sums shown in
    ''' NotPaidOrdersSumsLabel are maintained elsewhere, by the ItemCheck handler and by whatever
    ''' sets NotPaidOrdersAllSum.
    ''' </summary>
    Private Sub RefreshNotPaidOrdersButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshNotPaidOrdersButton.Click
        PanelDSDataLoadeder.ReloadDataTable("tblNotPaidOrdersList")
    End Sub

    Private Sub m_SalesDepartment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_SalesDepartment.Click
        ' Opened modeless with Show, so several monitor windows can be open at once, and this form
        ' does not reload anything after it closes.
        Dim myOrdersPaymentsMonitorForm As New OrdersPaymentsMonitorForm(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords, GMApplication.myApp)
        myOrdersPaymentsMonitorForm.Show()
    End Sub

    Private Sub SubscriptionCodesList_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubscriptionCodesList.SelectedValueChanged
        ' The flag check keeps the button disabled while the codes table is being reloaded,
        ' because every refresh path clears the flag first.
        If ProductCodesExpiredListLoaded AndAlso Me.SubscriptionCodesList.CheckedItems.Count > 0 Then
            Dim CodesList As String = ""
            For i = 0 To Me.SubscriptionCodesList.CheckedItems.Count - 1
                CodesList &= CType(Me.SubscriptionCodesList.CheckedItems(i), DataRowView)("ID") & ","
            Next
            ' Removes the trailing comma from the joined IDs, so checked IDs 5 and 8 give "5,8"
            ' and the filter "ID IN (5,8)".
            CodesList = CodesList.TrimEnd(CType(",", Char))
            Dim dr() As DataRow = Me.PanelDS.Tables("tblProductCodesGlobal").Select("ID IN (" & CodesList & ")")
            If dr.Count > 0 Then
                Dim allAllowRenewBeforeEnd As Boolean = True
                Dim myOnlineDateTime As New sTools.onlineDateTime
                Dim currDT As DateTime = Now
                ' The online time is fetched at most once per event, and only when a checked code
                ' does not allow renewal before its end; codes that allow it never trigger the
                ' network call.
                Dim firstTime As Boolean = False
                For i = 0 To dr.Count - 1
                    If Not dr(i).Item("AllowRenewBeforeEnd") Then
                        If Not firstTime Then
                            Me.Cursor = Cursors.WaitCursor
                            currDT = myOnlineDateTime.GetOnlineDateTime(True, True, 2, False)
                            firstTime = True
                            Me.Cursor = Cursors.Default
                        End If

                        ' A code that does not allow early renewal blocks the button unless it is
                        ' already expired or has used up its hours. A HoursLimit of -1 means no
                        ' hour limit, so only the expiry date counts. For example, HoursLimit 20
                        ' with HoursUsed 20 makes it renewable; HoursLimit -1 with a future
                        ' ExpireDate does not.
                        If Not (dr(i).Item("ExpireDate") < currDT OrElse (dr(i).Item("HoursLimit") <> -1 AndAlso dr(i).Item("HoursLimit") <= dr(i).Item("HoursUsed"))) Then
                            allAllowRenewBeforeEnd = False
                            Exit For
                        End If
                    End If
                Next
                ' The button is enabled only when no checked code failed the check above; one
                ' blocking code disables it for the whole selection.
                Me.RenewSubscriptionCodesButton.Enabled = allAllowRenewBeforeEnd
            Else
                Me.RenewSubscriptionCodesButton.Enabled = False
            End If
        Else
            Me.RenewSubscriptionCodesButton.Enabled = False
        End If
    End Sub

    Private Sub RenewSubscriptionCodesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RenewSubscriptionCodesButton.Click
        If ProductCodesExpiredListLoaded AndAlso Me.SubscriptionCodesList.CheckedItems.Count > 0 Then
            ' The upper bound is Count - 1, so the array has exactly one slot per checked item, in
            ' checked order.
            Dim OrdersIDs(Me.SubscriptionCodesList.CheckedItems.Count - 1) As Integer
            For i = 0 To Me.SubscriptionCodesList.CheckedItems.Count - 1
                OrdersIDs(i) = CType(Me.SubscriptionCodesList.CheckedItems(i), DataRowView)("ID")
            Next
            ' Passes the checked code IDs and the RenewCodes mode; the dialog is modal, so the
            ' reload below runs only after it closes.
            Dim myOrderForm As New SubscriptionCodesOrderForm(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords, cboClientID, SubscriptionCodesOrderForm.SubscriptionCodesOrderType.RenewCodes, OrdersIDs)
            myOrderForm.ShowDialog()
            If myOrderForm.OrderPlacedOk Then
                Me.Cursor = Cursors.WaitCursor
                ' Clearing the flag before the reload makes the selection handler keep the renew
                ' button disabled until the list is marked loaded again.
                ProductCodesExpiredListLoaded = False
                PanelDSDataLoadeder.ReloadDataTable("tblNotPaidOrdersList")
                PanelDSDataLoadeder.ReloadDataTable("tblProductCodesGlobal")
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    Private Sub StudentsList_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StudentsList.SelectedValueChanged
        If StudentsExpiredListLoaded AndAlso Me.StudentsList.CheckedItems.Count > 0 Then
            Dim StudentssList As String = ""
            For i = 0 To Me.StudentsList.CheckedItems.Count - 1
                ' Students are identified by RealID, not ID; the same column is used for the IDs
                ' passed to the order form.
                StudentssList &= CType(Me.StudentsList.CheckedItems(i), DataRowView)("RealID") & ","
            Next
            StudentssList = StudentssList.TrimEnd(CType(",", Char))
            Dim libAllowNewStudentOrder As Boolean = GMApplication.myApp.AppDS.Tables("tblGMApp_Params")(0)("NewStudentOrder")
            ' The renew decision is delegated to StudentManager, with the comma-joined RealIDs,
            ' the users table and the application's NewStudentOrder parameter read from the first
            ' params row.
            Me.RenewStudentsButton.Enabled = SMTools.StudentManager.AreAllStudentsExpiredAndCanBeRenewed(StudentssList, Me.PanelDS.Tables("tblUsers"), libAllowNewStudentOrder)
        Else
            Me.RenewStudentsButton.Enabled = False
        End If
    End Sub

    Private Sub StudentsRefreshButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StudentsRefreshButton.Click
        Me.Cursor = Cursors.WaitCursor
        ' Clears the flag before reloading, so selection events raised during the reload leave
        ' RenewStudentsButton disabled.
        StudentsExpiredListLoaded = False
        PanelDSDataLoadeder.ReloadDataTable("tblUsers")
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub RenewStudentsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RenewStudentsButton.Click
        If StudentsExpiredListLoaded AndAlso Me.StudentsList.CheckedItems.Count > 0 Then
            Dim StudentsIDs(Me.StudentsList.CheckedItems.Count - 1) As Integer
            For i = 0 To Me.StudentsList.CheckedItems.Count - 1
                StudentsIDs(i) = CType(Me.StudentsList.CheckedItems(i), DataRowView)("RealID")
            Next
            ' Gets the same NewStudentOrder parameter used when enabling the button, together with
            ' the lesson database name, so the dialog and the button check agree on the rule.
            Dim myOrderForm As New StudentsOrderForm(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords, cboClientID, StudentsOrderForm.StudentOrderType.RenewStudent, StudentsIDs, GMApplication.myApp.AppDS.Tables("tblGMApp_Params")(0)("NewStudentOrder"), GMApplication.myApp.mylesson_ldbName)
            myOrderForm.ShowDialog()
            If myOrderForm.OrderPlacedOk Then
                Me.Cursor = Cursors.WaitCursor
                ' Reuses the public refresh, which reloads both the unpaid-orders and users
                ' tables.
                RefreshUsersOrders()
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Public so other forms can refresh after placing student orders; the flag is cleared before
    ''' either reload starts.
    ''' </summary>
    Public Sub RefreshUsersOrders()
        StudentsExpiredListLoaded = False
        PanelDSDataLoadeder.ReloadDataTable("tblNotPaidOrdersList")
        PanelDSDataLoadeder.ReloadDataTable("tblUsers")
    End Sub

    ''' <summary>
    ''' Counterpart of RefreshUsersOrders for subscription codes: it clears the codes flag and
    ''' reloads unpaid orders plus the global codes table.
    ''' </summary>
    Public Sub RefreshSubscriptionCodesOrders()
        ProductCodesExpiredListLoaded = False
        PanelDSDataLoadeder.ReloadDataTable("tblNotPaidOrdersList")
        PanelDSDataLoadeder.ReloadDataTable("tblProductCodesGlobal")
    End Sub

    Private Sub NotPaidOrdersList_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles NotPaidOrdersList.ItemCheck
        Try
            ' ItemCheck fires before CheckedItems changes, so Count still holds the old state. The
            ' button stays enabled if this item is being checked or if more than one was already
            ' checked. Unchecking the only checked item (Count = 1) disables it.
            PayOrdersButton.Enabled = e.NewValue = CheckState.Checked OrElse NotPaidOrdersList.CheckedItems.Count > 1

            Dim drv As System.Data.DataRowView = CType(CType(sender, CheckedListBox).Items(e.Index), System.Data.DataRowView)
            If e.NewValue = CheckState.Checked Then
                ' Adds or subtracts the row's total, keeping a running sum instead of re-summing
                ' all checked rows on each click.
                NotPaidOrdersSelectedSum += drv("OrderTotalSum")
            Else
                NotPaidOrdersSelectedSum -= drv("OrderTotalSum")
            End If
            ' Rounds to cents after each change so repeated add and subtract steps do not leave
            ' floating-point remainders in the label.
            NotPaidOrdersSelectedSum = Math.Round(NotPaidOrdersSelectedSum, 2)
            ' Set through ThreadSafeControls, and shown as "selected€ / all€".
            myResizer.ThreadSafeControls.SetText(Me.NotPaidOrdersSumsLabel, NotPaidOrdersSelectedSum & "€ / " & NotPaidOrdersAllSum & "€")
        Catch ex As Exception
            ' Any failure, such as a missing OrderTotalSum, is shown to the user instead of
            ' leaving the event unhandled; a sum change made before the failure stays in place.
            MsgBox("NotPaidOrdersList_ItemCheck : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub SchoolStudentsService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchoolStudentsService.Click
        ' Only the client ID is passed here, unlike the renew forms, which also take a list of IDs
        ' and an order type.
        Dim myOrderForm As New SchoolStudentsServiceOrderForm(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords, cboClientID)
        myOrderForm.ShowDialog()
        If myOrderForm.OrderPlacedOk Then
            PanelDSDataLoadeder.ReloadDataTable("tblNotPaidOrdersList")
        End If
    End Sub

    ''' <summary>
    ''' Both pending and confirmed lists are reloaded, because an order confirmed since the last
    ''' load moves from one list to the other.
    ''' </summary>
    Private Sub RefreshPendingPaymentConfirmationOrdersListButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshPendingPaymentConfirmationOrdersListButton.Click
        PanelDSDataLoadeder.ReloadDataTable("tblPendingPaymentConfirmationOrdersList")
        PanelDSDataLoadeder.ReloadDataTable("tblConfirmedOrdersList")
    End Sub

    ''' <summary>
    ''' Reloads the same two tables as the pending-list refresh, in the opposite order.
    ''' </summary>
    Private Sub RefreshConfirmedOrdersListButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshConfirmedOrdersListButton.Click
        PanelDSDataLoadeder.ReloadDataTable("tblConfirmedOrdersList")
        PanelDSDataLoadeder.ReloadDataTable("tblPendingPaymentConfirmationOrdersList")
    End Sub

    Private Sub BanksURL_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BanksURL.LinkClicked
        ' The link's LinkData holds the URL, which Process.Start hands to the system's default
        ' handler.
        Process.Start(CStr(e.Link.LinkData))
    End Sub

    Private Sub customGUIService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles customGUIService.Click
        Dim myOrderForm As New CustomGUIServiceOrderForm(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords, cboClientID)
        myOrderForm.ShowDialog()
        If myOrderForm.OrderPlacedOk Then
            PanelDSDataLoadeder.ReloadDataTable("tblNotPaidOrdersList")
        End If
    End Sub

    Private Sub HowToUseGlobalManagerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HowToUseGlobalManagerToolStripMenuItem.Click
        ' Every help menu item reads its page address from the first row of tblGMApp_HelpParams
        ' and opens it through OpenGartaNixPageInMembersArea.
        GMApplication.OpenGartaNixPageInMembersArea(GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams")(0)("GlobalManagerHowToUseUrl"))
    End Sub

    Private Sub HelpSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpSearchToolStripMenuItem.Click
        Dim help As String = InputBox("Πληκτρολογήστε αυτό που ψάχνετε", "Αναζήτηση βοήθειας")
        ' The query is URL-escaped and a site restriction is appended to the configured search
        ' URL. Cancelling the InputBox returns an empty string, so the search still opens, with
        ' only the restriction.
        Process.Start(GMApplication.myApp.AppDS.Tables("tblGMApp_Params")(0)("GoogleSearchUrl") & Uri.EscapeDataString(help) & "+site%3Avendor-site.example")
    End Sub

    Private Sub ΑγοράΣυνδρομητικούΚωδικούToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ΑγοράΣυνδρομητικούΚωδικούToolStripMenuItem.Click
        GMApplication.OpenGartaNixPageInMembersArea(GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams")(0)("HowToBuyNewSubscriptionCodeUrl"))
    End Sub

    Private Sub ΑνανέωσηΣυνδρομητικούΚωδικούToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ΑνανέωσηΣυνδρομητικούΚωδικούToolStripMenuItem.Click
        GMApplication.OpenGartaNixPageInMembersArea(GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams")(0)("HowToUpdateSubscriptionCodeUrl"))
    End Sub

    Private Sub ΑγοράΝέουΛογαριασμούΜαθητήToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ΑγοράΝέουΛογαριασμούΜαθητήToolStripMenuItem.Click
        GMApplication.OpenGartaNixPageInMembersArea(GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams")(0)("HowToBuyNewHomeStudentUrl"))
    End Sub

    Private Sub ΑνανέωσηΛογαριασμούΜαθητήToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ΑνανέωσηΛογαριασμούΜαθητήToolStripMenuItem.Click
        GMApplication.OpenGartaNixPageInMembersArea(GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams")(0)("HowToUpdateHomeStudentUrl"))
    End Sub

    Private Sub ΠωςΕκτυπώνωΤοέγγραφοΟδηγιώνΕνόςΜαθητήToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ΠωςΕκτυπώνωΤοέγγραφοΟδηγιώνΕνόςΜαθητήToolStripMenuItem.Click
        GMApplication.OpenGartaNixPageInMembersArea(GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams")(0)("HowToPrintInstructionsForStudentUrl"))
    End Sub

    Private Sub gmNewsFeed_NewsItemClicked(ByVal NewsItemID As Integer, ByVal ItemUrlToLink As String) Handles gmNewsFeed.NewsItemClicked
        ' News items carry their own target URL, which opens the same way as the help pages.
        GMApplication.OpenGartaNixPageInMembersArea(ItemUrlToLink)
    End Sub

    Private Sub PriceListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PriceListToolStripMenuItem.Click
        ' The price-list address comes from tblGMApp_Params rather than the help params table.
        GMApplication.OpenGartaNixPageInMembersArea(GMApplication.myApp.AppDS.Tables("tblGMApp_Params")(0)("PricelistLinkUrl"))
    End Sub

    Private Sub BeaconWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BeaconWorker.DoWork
        Try
            Dim mysqlCmd As String
            Dim dt As DataTable
            Dim ErrDesc As String = ""
            Dim i As Integer
            ' Two connections are used: the SchoolBranch server holds the beacon rows, while the
            ' Global server supplies the user's center codes.
            Dim sqlServer As New mySQLServer(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.SchoolBranch, False)
            Dim sqlServerGE As New mySQLServer(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.Global, False)
            Dim myOnlineDateTime As New sTools.onlineDateTime
            Dim currIPAddress As String
            Dim ProgressCounter As Integer = 0
            Dim sleepSeconds As Integer
            Dim successfull As Boolean
            ' The first progress report sends 1 and every later one sends 2, so the progress
            ' handler can tell the first beacon pass apart.
            Dim NextStepValue As Integer = 1
            ' The initial value is overwritten before any sleep, because each pass sets
            ' sleepSeconds from its own outcome.
            sleepSeconds = CInt(GMApplication.myApp.AppDS.Tables("tblGMApp_Params")(0)("SecondsBetweenBeaconUpdates"))
            ' Only admin users run the beacon; for everyone else the worker returns at once.
            If GMApplication.myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params")(0)("IsAdminUser") Then
                mysqlCmd = "SELECT * FROM `tblGMUser_CenterCodesSelect` WHERE `cboUsersID` = " & GMApplication.myApp.UserLoggedIn.UserAppRow("cboUsersID")
                dt = sqlServerGE.GetDataTable(mysqlCmd, Nothing, ErrDesc, False, -1, False, Nothing, Nothing)
                ' With no center codes for this user, the loop never starts and the worker ends.
                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 AndAlso Not Me.StopBeacon Then
                    ' The outer loop restarts the inner one after any non-abort exception, so the
                    ' beacon keeps running until StopBeacon is set.
                    Do
                        Try
                            Do
                                successfull = False
                                If Not Me.StopBeacon Then
                                    Me.BeaconWorker.ReportProgress(NextStepValue)
                                    NextStepValue = 2
                                    ' The public IP is fetched once per pass, and every center
                                    ' code's row in this pass is matched against that one address.
                                    currIPAddress = myOnlineDateTime.GetInternetIPAddress(GMApplication.myApp.AppDS.Tables("tblGMApp_Params")(0)("IPUrl"), "https://www.vendor-site.example/ip.php")
                                    Dim SuccessfullTableUpdates As Integer = 0
                                    For i = 0 To dt.Rows.Count - 1
                                        mysqlCmd = "SELECT * FROM `tblGM_Beacon` WHERE `cboCenterCode` = @CenterCode AND `GMUserID` = @GMUserID AND `LastIPAddress` = @curIPAddress"
                                        ' One beacon row is kept per center code, user and IP
                                        ' address. A changed IP finds no row and so gets a new
                                        ' one, not an update of the old one.
                                        Dim dtBeacon As DataTable = sqlServer.GetDataTable(mysqlCmd, sqlServer.GetParamArrayList("@CenterCode", dt.Rows(i)("cboCenterCode"), "@GMUserID", GMApplication.myApp.UserLoggedIn.UserAppRow("cboUsersID"), "@curIPAddress", currIPAddress), ErrDesc, True, -1, False, Nothing, Nothing)
                                        If (Not dtBeacon Is Nothing) And Not Me.StopBeacon Then
                                            Dim curDateTime As DateTime = myOnlineDateTime.GetOnlineDateTime(False, True, 2, True)
                                            Dim currDT As String = myOnlineDateTime.ConvertDateTimeToMySQL(curDateTime)
                                            Dim currMinutesDifference As Integer = myOnlineDateTime.GetUTCMinutesDifference()
                                            ' No matching row means an insert; otherwise the first
                                            ' matching row's timestamp and UTC offset are updated
                                            ' by its ID.
                                            If dtBeacon.Rows.Count = 0 Then
                                                mysqlCmd = "INSERT INTO `tblGM_Beacon` (`cboCenterCode`, `GMUserID`, `LastIPAddress`, `LastUpdateDT`, `LocalTimeMinutesDifference`) VALUES (@cboCenterCode, @GMUserID, @curIPAddress, @LastUpdateDT, @LocalTimeMinutesDifference)"
                                                ' Counts as success only when exactly one row is
                                                ' affected.
                                                If sqlServer.ExecuteSqlCommand(mysqlCmd, sqlServer.GetParamArrayList("@cboCenterCode", dt.Rows(i)("cboCenterCode"), "@GMUserID", GMApplication.myApp.UserLoggedIn.UserAppRow("cboUsersID"), "@curIPAddress", currIPAddress, "@LastUpdateDT", currDT, "@LocalTimeMinutesDifference", currMinutesDifference), ErrDesc, False, Nothing, Nothing, -1, False, False) = 1 Then
                                                    SuccessfullTableUpdates += 1
                                                End If
                                            Else
                                                mysqlCmd = "UPDATE `tblGM_Beacon` SET `LastUpdateDT`=@LastUpdateDT, `LocalTimeMinutesDifference`=@LocalTimeMinutesDifference WHERE `ID` = @ID"
                                                If sqlServer.ExecuteSqlCommand(mysqlCmd, sqlServer.GetParamArrayList("@LastUpdateDT", currDT, "@LocalTimeMinutesDifference", currMinutesDifference, "@ID", dtBeacon.Rows(0)("ID")), ErrDesc, False, Nothing, Nothing, -1, False, False) = 1 Then
                                                    SuccessfullTableUpdates += 1
                                                End If
                                            End If
                                        End If
                                        If Me.StopBeacon Then
                                            Exit For
                                        End If
                                    Next
                                    ' A pass succeeds only if every center code was written. A
                                    ' failed query, one skipped row, or a StopBeacon break
                                    ' mid-loop all mark it as failed.
                                    If SuccessfullTableUpdates = dt.Rows.Count Then
                                        successfull = True
                                    End If
                                End If
                                If Not Me.StopBeacon Then
                                    If successfull Then
                                        ' After success the configured interval is read again and
                                        ' the failure counter is reset.
                                        sleepSeconds = CInt(GMApplication.myApp.AppDS.Tables("tblGMApp_Params")(0)("SecondsBetweenBeaconUpdates"))
                                        ProgressCounter = 0
                                    Else
                                        ' Failures are retried after 10 seconds. Once more than 5
                                        ' consecutive passes fail, the sixth and every later
                                        ' failure shows the connection warning, which closes after
                                        ' 20 seconds.
                                        sleepSeconds = 10
                                        ProgressCounter += 1
                                        If ProgressCounter > 5 Then
                                            Dim myMsgBox As New MyMsgBox("Πρόβλημα σύνδεσης στο internet", "<html>Υπάρχει κάποιο πρόβλημα στην σύνδεσή σας στο internet αυτή τη στιγμή ή κάτι καταναλώνει πολύ bandwidth π.χ. ενημερώσεις των windows ή λήψη μεγάλων αρχείων.Αν το πρόβλημα δεν αποκατασταθεί μέσα στα επόμενα λεπτά θα σταματήσει η λειτουργία των School συνδρομητικών αδειών σας." & vbCrLf & "Δείτε περισσότερες πληροφορίες στην σελίδα <a href=""https://www.vendor-site.example/αποτυχία-ενεργοποίησης-school-άδειας-λόγω/"">Αποτυχία ενεργοποίσης School αδειών</a></html>", True, 20)
                                            myMsgBox.ShowDialog()
                                            If GMApplication.myApp.DebugMode Then
                                                ' The SQL error text is shown only in debug mode, in
                                                ' addition to the warning.
                                                MsgBox("Σφάλμα του φάρου : " & ErrDesc, MsgBoxStyle.Exclamation)
                                            End If
                                        End If
                                    End If
                                    Dim i2 As Integer = 0
                                    ' Sleeps in one-second steps so StopBeacon is noticed within a
                                    ' second. Because the loop exits only when i2 exceeds
                                    ' sleepSeconds, a 10-second wait runs 11 steps.
                                    Do
                                        System.Threading.Thread.Sleep(1000)
                                        i2 += 1
                                    Loop Until Me.StopBeacon Or i2 > sleepSeconds
                                End If
                            Loop While Not Me.StopBeacon
                        Catch te As Threading.ThreadAbortException
                        Catch ex As Exception
                            'ΔΕΝ αφήνουμε να σταματήσει ο φάρος, επειδή ήρθε κάποιο σφάλμα
                            Dim myMsgBox As New MyMsgBox("Σφάλμα φάρου", ex.Message, True, 10)
                            ' The error dialog is given 10 seconds before the outer loop starts a
                            ' new pass.
                            myMsgBox.ShowDialog()
                            Console.WriteLine(ex.Message)
                        End Try
                    Loop While Not Me.StopBeacon
                End If
            End If
        Catch te As Threading.ThreadAbortException
        Catch ex As Exception
            ' Only failures outside the beacon loop reach here, such as a missing parameter row or
            ' a failed center-code query; the beacon does not restart after this message.
            MsgBox("Συνέβη ένα σφάλμα κατά την εκκίνηση του νήματος φάρου. Θα πρέπει να κλείσετε τον Global Manager και να τον ανοίξετε ξανά. Σφάλμα : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

End Class
