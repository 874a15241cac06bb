' Runs the main menu form's news feed, its menu buttons that open other tool windows, and its
' order, subscription and student panels, which are filled from a shared DataSet. LoadNewsFeed
' puts the news items visible to the logged-in user into NewsFeedDT and builds a fresh feed
' control. The control's refresh, display and click events come back to handlers that insert or
' update that user's properties row for an item and keep NewsFeedDT in step. Panel data flows
' through PanelDSDataLoadeder: when a table finishes loading or reloading,
' PanelDSDataLoaded_DataTableLoaded binds the matching list to that PanelDS table by name. Paying
' and ordering ask the loader to reload tables, which brings control back to that same handler.
Imports ADODB
Imports galtaNix
Imports selleZo
Imports FileDownload
Imports sTools
Imports GMAppObjs
Imports frmTools
Imports Microsoft.Office.Interop
Imports System.Threading
Imports dbMaintainance
Imports SMTools
Imports OrdTools

Partial Public Class MenuForm
    Inherits System.Windows.Forms.Form

#Region " News Feed "
    ''' <summary>
    ''' Raised through the form's own ReLoadNewsFeed event. It passes False for the flag that
    ''' LoadNewsFeed hands to the NewsFeed control's constructor.
    ''' </summary>
    Private Sub MenuForm_ReLoadNewsFeed() Handles Me.ReLoadNewsFeed
        ''Load newsfeed
        Me.LoadNewsFeed(False)
    End Sub

    ''' <summary>
    ''' Rebuilds the feed from scratch on every call. It removes any existing feed control, queries
    ''' the visible items into NewsFeedDT, then creates, wires and shows a new control. NewsFeedDT
    ''' is the cache that the display and click handlers search and update, so every reload replaces
    ''' whatever those handlers wrote into it.
    ''' </summary>
    Private Sub LoadNewsFeed(ByVal AddTimesDisplayedForEachNewsItemDisplayed As Boolean)
        ' The feed control always carries the fixed name gmNewsFeedCreated, so at most one feed
        ' lives on the form. The old one is hidden and unregistered from the resizer before
        ' Dispose, and Dispose also removes it from Me.Controls.
        If Me.Controls.ContainsKey("gmNewsFeedCreated") = True Then
            Me.Controls("gmNewsFeedCreated").Visible = False
            Me.myResizer.UnloadContainerControl("gmNewsFeedCreated")
            Me.Controls("gmNewsFeedCreated").Dispose()
        End If

        ' A new connection object is built on each call, with the same arguments that the display
        ' and click handlers use.
        Dim myApplicationServer As New sTools.mySQLServer(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.LSMYLESSONAPPS_DB, False)
        Dim newsFeedSql As String
        Dim SelectErr As String = ""

        ' The LEFT JOIN keeps items that have no properties row for this user; those items get
        ' NULL in every np column, including NewsPropertiesID, which is aliased from np.ID.
        ' Expired means VisibilityEndDT is in the past; NULL or the 1753-01-01 value never
        ' expires. Default-visible items show unless the user's VisibleForUser is 0, and
        ' default-hidden items show only when it is exactly 1. Example: an item with
        ' DefaultVisibility 0 and a row inserted with VisibleForUser 2 stays hidden.
        newsFeedSql = "SELECT *, `np`.`ID` as `NewsPropertiesID` FROM `garnero_applications`.`tblGMApp_News` as `n` LEFT JOIN `garnero_applications`.`tblGMUser_NewsProperties` as `np` ON (`n`.`ID` = `np`.`cboGMAppNewsID` AND `np`.`cboUsersID` = @cboUsersID) WHERE (`TotalInvisible`=0) AND (`UploadDT` <= now()) AND (`VisibilityEndDT` is null OR `VisibilityEndDT` = '1753-01-01 00:00:00' OR `VisibilityEndDT` >= now()) AND ((`DefaultVisibility` = 1 and (`VisibleForUser` is null or `VisibleForUser` <> 0)) or (`DefaultVisibility` = 0 AND `VisibleForUser` = 1)) ORDER BY `UploadDT` DESC"
        ' GetParamArrayList takes name/value pairs padded with empty strings, and only the first
        ' pair is filled here. SelectErr comes back empty on success, and the next steps rely on
        ' that.
        Me.NewsFeedDT = myApplicationServer.GetDataTable(newsFeedSql, myApplicationServer.GetParamArrayList("@cboUsersID", GMApplication.myApp.UserLoggedIn.UserAppRow("cboUsersID"), "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""), SelectErr)
        ' These position and size numbers match the ones given to the resizer below, so the
        ' control starts where the resizer expects it.
        Dim myNewsFeed = New galtaNix.NewsFeed(103, 780, 235, 550, "Ροή νέων", AddTimesDisplayedForEachNewsItemDisplayed)
        ' On a query error the new control is never added. The old one is already disposed, so the
        ' form is left with no feed until the next reload.
        If SelectErr = "" Then
            ' The control stays hidden while it is named, wired and loaded, and it is only made
            ' visible after the resizer has registered it.
            myNewsFeed.Visible = False
            myNewsFeed.Name = "gmNewsFeedCreated"
            AddHandler myNewsFeed.NewsItemClicked, AddressOf gmNewsFeedCreated_NewsItemClicked
            AddHandler myNewsFeed.NewsFeedRefreshClicked, AddressOf gmNewsFeedCreated_NewsFeedRefreshClicked
            AddHandler myNewsFeed.NewsItemDisplayed, AddressOf gmNewsFeedCreated_NewsItemDisplayed
            ' The item limit is the NewsFeedLimit column of the first row of the cached
            ' tblGMApp_Params table.
            myNewsFeed.LoadFeed(Me.NewsFeedDT, GMApplication.myApp.AppDS.Tables("tblGMApp_Params")(0)("NewsFeedLimit"))
            ' This call puts the control on the form, because the next step finds it by name in
            ' Me.Controls.
            Me.myResizer.AddControlToResizeableForm(myNewsFeed, "gmNewsFeedCreated", 103, 780, 235, 550)
            Me.Controls("gmNewsFeedCreated").Visible = True
        Else
            MsgBox("LoadNewsFeed : Σφάλμα κατά την φόρτωση του news feed : " & SelectErr, MsgBoxStyle.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' The refresh button reruns the whole query and replaces the control, so any state held by the
    ''' control is lost.
    ''' </summary>
    Private Sub gmNewsFeedCreated_NewsFeedRefreshClicked()
        Me.LoadNewsFeed(False)
    End Sub

    ''' <summary>
    ''' Counts one display of an item for the logged-in user. With no properties row yet, it inserts
    ''' one that has VisibleForUser 2, TimesOpened 0 and TimesDisplayed 1. With a row, it increments
    ''' TimesDisplayed on the server. Either way the cached row in NewsFeedDT is kept usable by the
    ''' click handler.
    ''' </summary>
    Private Sub gmNewsFeedCreated_NewsItemDisplayed(ByVal NewsItemID As Integer)
        Try
            Dim myApplicationServer As New sTools.mySQLServer(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.LSMYLESSONAPPS_DB, False)
            Dim newsFeedSql As String
            Dim CMDErr As String = ""
            Dim NewID As Integer

            Dim rowDetailsDR As DataRow
            ' Filters the cached feed rows by the item's ID and takes the first match. The lookup
            ' only works for items from the last LoadNewsFeed.
            rowDetailsDR = Me.NewsFeedDT.Select("ID = " & NewsItemID)(0)
            If rowDetailsDR IsNot Nothing Then
                ' A DBNull NewsPropertiesID means the LEFT JOIN found no properties row for this
                ' user and item.
                If IsDBNull(rowDetailsDR("NewsPropertiesID")) Then
                    ''Δεν υπάρχει εγγραφή στα properties του νέου για το συγκεκριμένο χρήστη, οπότε εισάγουμε μία
                    newsFeedSql = "INSERT INTO `garnero_applications`.`tblGMUser_NewsProperties` (`cboUsersID`, `cboGMAppNewsID`, `VisibleForUser`, `TimesOpened`, `TimesDisplayed`) VALUES (@cboUsersID, @NewsID, 2, 0, 1)"

                    ' The cached row is filled before the INSERT runs. If the INSERT fails,
                    ' NewsPropertiesID stays DBNull, so the next display of the same item tries
                    ' the INSERT again.
                    rowDetailsDR("cboUsersID") = GMApplication.myApp.UserLoggedIn.UserAppRow("cboUsersID")
                    rowDetailsDR("cboGMAppNewsID") = NewsItemID
                    rowDetailsDR("VisibleForUser") = 2
                    rowDetailsDR("TimesOpened") = 0
                    rowDetailsDR("TimesDisplayed") = 1

                    ' With True as the last argument, the result is treated as the new row's ID.
                    ' Any value above zero is stored back into the cache; anything else is
                    ' reported together with CMDErr.
                    NewID = myApplicationServer.ExecuteSqlCommand(newsFeedSql, myApplicationServer.GetParamArrayList("@cboUsersID", GMApplication.myApp.UserLoggedIn.UserAppRow("cboUsersID"), "NewsID", NewsItemID, "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""), CMDErr, True)
                    If NewID > 0 Then
                        ''Εισήχθη επιτυχώς η εγγραφή των properties του νέου, οπότε καταγράφουμε το same id στο σχετικό field του νέου στην πηγή των νέων (στο datasource τους)
                        rowDetailsDR("NewsPropertiesID") = NewID
                    Else
                        MsgBox("gmNewsFeedCreated_NewsItemDisplayed.Σφάλμα στην εισαγωγή των ιδιοτήτων του νέου : " & CMDErr, MsgBoxStyle.Exclamation)
                    End If
                Else
                    ' The increment happens in SQL, so the cached TimesDisplayed is neither read
                    ' nor changed on this path.
                    newsFeedSql = "UPDATE `garnero_applications`.`tblGMUser_NewsProperties` SET `TimesDisplayed` = `TimesDisplayed` + 1 WHERE ID = @NewsPropertiesID"

                    ' The result is compared with 1, the single properties row that the ID should
                    ' match. Any other count shows a message, and the cache is left as it was.
                    If myApplicationServer.ExecuteSqlCommand(newsFeedSql, myApplicationServer.GetParamArrayList("@cboUsersID", GMApplication.myApp.UserLoggedIn.UserAppRow("cboUsersID"), "@NewsPropertiesID", rowDetailsDR("NewsPropertiesID"), "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""), CMDErr, False) <> 1 Then
                        MsgBox("gmNewsFeedCreated_NewsItemDisplayed.Σφάλμα στην ενημέρωση των ιδιοτήτων του νέου : " & CMDErr, MsgBoxStyle.Exclamation)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Every exception, including one from the row lookup, ends as a message box and is not
            ' rethrown to the feed control.
            MsgBox("gmNewsFeedCreated_NewsItemDisplayed : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Records that the user opened an item, then rebuilds the feed. With no properties row, it
    ''' inserts one with TimesOpened 1 and TimesDisplayed 1. With a row, it increments TimesOpened.
    ''' The feed is reloaded only after a successful write, and the reload disposes the very control
    ''' that raised this click.
    ''' </summary>
    Private Sub gmNewsFeedCreated_NewsItemClicked(ByVal NewsItemID As Integer, ByVal ItemUrlToLink As String)
        Try
            ''Επισήμανση ότι η εγγραφή ότι ο συγκεκριμένος χρήστης έχει ανοίξει τον συγκεκριμένο νέο
            GMApplication.OpenGartaNixPageInMembersArea(ItemUrlToLink)

            ' The page is opened before any database work, so a failure below only produces a
            ' message; the page is already open.
            Dim myApplicationServer As New sTools.mySQLServer(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.LSMYLESSONAPPS_DB, False)
            Dim newsFeedSql As String
            Dim CMDErr As String = ""
            Dim NewID As Integer

            Dim rowDetailsDR As DataRow
            ' Same lookup as in the display handler: the first cached row whose ID equals the
            ' clicked item.
            rowDetailsDR = Me.NewsFeedDT.Select("ID = " & NewsItemID)(0)
            If rowDetailsDR IsNot Nothing Then
                If IsDBNull(rowDetailsDR("NewsPropertiesID")) Then
                    ''Δεν υπάρχει εγγραφή στα properties του νέου για το συγκεκριμένο χρήστη, οπότε εισάγουμε μία
                    newsFeedSql = "INSERT INTO `garnero_applications`.`tblGMUser_NewsProperties` (`cboUsersID`, `cboGMAppNewsID`, `VisibleForUser`, `TimesOpened`, `TimesDisplayed`) VALUES (@cboUsersID, @NewsID, 2, 1, 1)"

                    rowDetailsDR("cboUsersID") = GMApplication.myApp.UserLoggedIn.UserAppRow("cboUsersID")
                    rowDetailsDR("cboGMAppNewsID") = NewsItemID
                    rowDetailsDR("VisibleForUser") = 2
                    rowDetailsDR("TimesOpened") = 1
                    rowDetailsDR("TimesDisplayed") = 1

                    ' Same INSERT path as the display handler, except that TimesOpened starts at
                    ' 1.
                    NewID = myApplicationServer.ExecuteSqlCommand(newsFeedSql, myApplicationServer.GetParamArrayList("@cboUsersID", GMApplication.myApp.UserLoggedIn.UserAppRow("cboUsersID"), "NewsID", NewsItemID, "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""), CMDErr, True)
                    ' On success the feed is reloaded at once, so the NewsPropertiesID just cached
                    ' is replaced by the database's own value on the next query.
                    If NewID > 0 Then
                        ''Εισήχθη επιτυχώς η εγγραφή των properties του νέου, οπότε καταγράφουμε το same id στο σχετικό field του νέου στην πηγή των νέων (στο datasource τους)
                        rowDetailsDR("NewsPropertiesID") = NewID

                        ''Ξαναφορτώνουμε τα νέα του χρήστη, γιατί προφανώς έχει αλλάξει κάτι στην ροή δεδομένου ότι ο χρήστης τώρα άνοιξε το νέο
                        Me.LoadNewsFeed(False)
                    Else
                        ' On a failed INSERT there is no reload, and the cached row keeps DBNull
                        ' in NewsPropertiesID.
                        MsgBox("gmNewsFeedCreated_NewsItemClicked.Σφάλμα στην εισαγωγή ή ενημέρωση των ιδιοτήτων του νέου : " & CMDErr, MsgBoxStyle.Exclamation)
                    End If
                Else
                    ''Υπάρχει εγγραφή στα properties του νέου για το συγκεκριμένο χρήστη, οπότε κατ' αρχάς ενημερώνουμε το field του datasource του feed
                    ''και μετά την αντίστοιχη εγγραφή των properties

                    ''Περίεργο, πανομοιότυπος κώδικας με το gmNewsFeedCreated_NewsItemDisplayed, αλλά λόγω ενός bug της myWebBrowser 
                    ''έγινε έτσι η δουλεία για εύκολο διόρθωμα στο μέλλον
                    If rowDetailsDR("TimesDisplayed") = 0 Then
                        ' A click implies the item was shown, so a cached zero is raised to 1
                        ' before it is written back.
                        rowDetailsDR("TimesDisplayed") = 1
                    End If

                    ' TimesOpened is incremented on the server, but TimesDisplayed is set to the
                    ' cached value. Example: a cached 0 is written as 1, and a cached 4 is written
                    ' as 4.
                    newsFeedSql = "UPDATE `garnero_applications`.`tblGMUser_NewsProperties` SET `TimesOpened` = `TimesOpened` + 1, `TimesDisplayed` = @TimesDisplayed WHERE ID = @NewsPropertiesID"

                    ' Three name/value pairs are filled this time. Exactly one updated row counts
                    ' as success and triggers the reload.
                    If myApplicationServer.ExecuteSqlCommand(newsFeedSql, myApplicationServer.GetParamArrayList("@cboUsersID", GMApplication.myApp.UserLoggedIn.UserAppRow("cboUsersID"), "@TimesDisplayed", rowDetailsDR("TimesDisplayed"), "@NewsPropertiesID", rowDetailsDR("NewsPropertiesID"), "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""), CMDErr, False) = 1 Then
                        ''Ξαναφορτώνουμε τα νέα του χρήστη, γιατί προφανώς έχει αλλάξει κάτι στην ροή δεδομένου ότι ο χρήστης τώρα άνοιξε το νέο
                        Me.LoadNewsFeed(False)
                    Else
                        ' A failed update leaves the feed as it is; the cached TimesDisplayed may
                        ' already have been raised to 1.
                        MsgBox("gmNewsFeedCreated_NewsItemClicked.Σφάλμα στην εισαγωγή ή ενημέρωση των ιδιοτήτων του νέου : " & CMDErr, MsgBoxStyle.Exclamation)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Exceptions, including one from opening the page, are reported and swallowed.
            MsgBox("gmNewsFeedCreated_NewsItemClicked : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' The wait cursor covers only the construction and Show of the manager form. Show does not
    ''' block, so the cursor resets as soon as the window appears.
    ''' </summary>
    Private Sub m_ProductCodeManagement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_ProductCodeManagement.Click
        Me.Cursor = Cursors.WaitCursor
        Dim myGlobalProductCodesManager As New GlobalProductCodesManager(GMApplication.myApp, Me)
        myGlobalProductCodesManager.Show()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Every click creates a new non-modal window, so several copies can be open at once; the same
    ''' holds for the menu handlers below.
    ''' </summary>
    Private Sub m_StudentManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_StudentManager.Click
        Dim myStudentManagerForm As New SMTools.StudentManagerForm(GMApplication.myApp, Me)
        myStudentManagerForm.Show()
    End Sub

    Private Sub m_ProductSetupParams_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_ProductSetupParams.Click
        ' This form and several others below get only the server host, users and passwords from
        ' the application object.
        Dim myAvailableProductsManager As New GlobalManager.AvailableProductsManager(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords)
        myAvailableProductsManager.Show()
    End Sub

    Private Sub m_ProductsStatistics_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_ProductsStatistics.Click
        Dim myStatisticsCenter As New GlobalManager.StatisticsCenter(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords)
        myStatisticsCenter.Show()
    End Sub

    Private Sub m_ServerMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_ServerMonitor.Click
        Dim formServerMonitor As New RecordingForm(GMApplication.myApp)
        formServerMonitor.Show()
    End Sub

    Private Sub m_dbMaintainance_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_dbMaintainance_Button.Click
        ' The form is kept in the MaintainanceForm field, and each click replaces the reference
        ' with a new instance.
        Me.MaintainanceForm = New dbMaintainance.MaintainanceMenu(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords)
        Me.MaintainanceForm.Show()
    End Sub

    Private Sub m_UsersManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_UsersManager.Click
        ' The users manager is opened against the users database and starts maximised.
        Dim myForm As New selleZo.UsersGlobalManagerForm(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords, sTools.mySQLServer.mySQLServers.LSUSERS_DB, "")
        myForm.WindowState = FormWindowState.Maximized
        myForm.Show()
    End Sub

    Private Sub m_EduPlansCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_EduPlansCalc.Click
        ' Also receives mylesson_ldbName and opens maximised, unlike the control panel below,
        ' which opens in the normal window state.
        Dim formEduPlansCalc As New EduPlansCalc(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords, GMApplication.myApp.mylesson_ldbName)
        formEduPlansCalc.WindowState = FormWindowState.Maximized
        formEduPlansCalc.Show()
    End Sub

    Private Sub m_CenterControlPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_CenterControlPanel.Click
        Dim formCenterControlPanel As New CenterControlPanelForm(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords, GMApplication.myApp.mylesson_ldbName)
        formCenterControlPanel.WindowState = FormWindowState.Normal
        formCenterControlPanel.Show()
    End Sub

    Private Sub m_SalesPromotionManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_SalesPromotionManager.Click
        Dim formSalesPromotion As New SalesPromotionForm(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords)
        formSalesPromotion.Show()
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the order dialog closes. Only a successful order reloads the unpaid
    ''' list, and that reload finishes in PanelDSDataLoaded_DataTableLoaded.
    ''' </summary>
    Private Sub OrderCredit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrderCredit.Click
        Dim myOrderCredits As OrdTools.CreditOrderForm = New OrdTools.CreditOrderForm(cboClientID, GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords)
        myOrderCredits.ShowDialog()
        If myOrderCredits.OrderPlacedOk = True Then
            Me.PanelDSDataLoadeder.ReloadDataTable("tblNotPaidOrdersList")
        End If
    End Sub

#Region "PanelDS Methods"
    ''' <summary>
    ''' Binds a freshly loaded PanelDS table to its list, chosen by table name; unknown names are
    ''' ignored. Every branch hides the panel, waits, rebinds DataSource, DisplayMember and
    ''' ValueMember through ThreadSafeControls, and shows the panel again. An empty table leaves its
    ''' panel untouched, except the unpaid list, which also resets its sums.
    ''' </summary>
    Private Sub PanelDSDataLoaded_DataTableLoaded(ByVal DataTableName As String) Handles PanelDSDataLoadeder.DataTableLoaded
        If DataTableName = "tblNotPaidOrdersList" Then
            If Me.PanelDS.Tables("tblNotPaidOrdersList").Rows.Count > 0 Then
                Me.myResizer.ThreadSafeControls.SetVisible(Me.NotPaidOrdersPanel, False)
                ' DoEvents and a 10 ms sleep run between hiding the panel and rebinding it; the
                ' same step repeats in each branch below.
                Application.DoEvents()
                System.Threading.Thread.Sleep(10)

                ' Items show OrderDisplay and carry the order ID as their value, which is the
                ' column PayOrdersButton_Click later reads.
                Me.myResizer.ThreadSafeControls.SetDataSource(Me.NotPaidOrdersList, Me.PanelDS.Tables("tblNotPaidOrdersList"))
                Me.myResizer.ThreadSafeControls.SetDisplayMember(Me.NotPaidOrdersList, "OrderDisplay")
                Me.myResizer.ThreadSafeControls.SetValueMember(Me.NotPaidOrdersList, "ID")

                Me.myResizer.ThreadSafeControls.SetVisible(Me.NotPaidOrdersPanel, True)

                ''Υπολογισμός σύνολου αθροισμάτων παραγγελιών και αθροισμάτων επιλεγμένων παραγγελιών
                Me.NotPaidOrdersAllSum = 0
                ' Both sums are rebuilt from zero on every load, from the list items rather than
                ' the table rows.
                Me.NotPaidOrdersSelectedSum = 0
                ' Each item adds its OrderTotalSum to the overall sum, and checked items also add
                ' it to the selected sum.
                For NotPaidOrdersCounter As Integer = 0 To Me.NotPaidOrdersList.Items.Count - 1

                    If Me.NotPaidOrdersList.GetItemChecked(NotPaidOrdersCounter) = True Then
                        ''Αν η συγκεκριμένη παραγγελία είναι επιλεγμένη τότε προσθέτουμε στα αθροίσματα των επιλεγμένων
                        Me.NotPaidOrdersSelectedSum += CType(Me.NotPaidOrdersList.Items.Item(NotPaidOrdersCounter), System.Data.DataRowView).Item("OrderTotalSum")
                    End If

                    ' Example: items of 10.50 and 20.25 with only the first checked give a
                    ' selected sum of 10.5 and an overall sum of 30.75.
                    Me.NotPaidOrdersAllSum += CType(Me.NotPaidOrdersList.Items.Item(NotPaidOrdersCounter), System.Data.DataRowView).Item("OrderTotalSum")
                Next

                ' Rounding to two decimals is done once on the totals, not on each item.
                Me.NotPaidOrdersAllSum = Math.Round(Me.NotPaidOrdersAllSum, 2)
                Me.NotPaidOrdersSelectedSum = Math.Round(Me.NotPaidOrdersSelectedSum, 2)
                ' The label reads selected over overall, for example 10.5€ / 30.75€.
                Me.myResizer.ThreadSafeControls.SetText(Me.NotPaidOrdersSumsLabel, Me.NotPaidOrdersSelectedSum & "€" & " / " & Me.NotPaidOrdersAllSum & "€")
                ''Ολοκλήρωση υπολογισμού σύνολου αθροισμάτων παραγγελιών και αθροισμάτων επιλεγμένων παραγγελιών
            Else
                Me.NotPaidOrdersAllSum = 0
                Me.NotPaidOrdersSelectedSum = 0
                ' With no unpaid orders, both sums are zeroed and the label shows a placeholder
                ' instead of amounts.
                Me.myResizer.ThreadSafeControls.SetText(Me.NotPaidOrdersSumsLabel, "- | -")
            End If
        ElseIf DataTableName = "tblPendingPaymentConfirmationOrdersList" Then
            ' The pending-confirmation list only rebinds; it keeps no sums.
            If Me.PanelDS.Tables("tblPendingPaymentConfirmationOrdersList").Rows.Count > 0 Then
                Me.myResizer.ThreadSafeControls.SetVisible(Me.PendingPaymentConfirmationOrdersListPanel, False)
                Application.DoEvents()
                System.Threading.Thread.Sleep(10)

                Me.myResizer.ThreadSafeControls.SetDataSource(Me.PendingPaymentConfirmationOrdersList, Me.PanelDS.Tables("tblPendingPaymentConfirmationOrdersList"))
                Me.myResizer.ThreadSafeControls.SetDisplayMember(Me.PendingPaymentConfirmationOrdersList, "OrderDisplay")
                Me.myResizer.ThreadSafeControls.SetValueMember(Me.PendingPaymentConfirmationOrdersList, "ID")

                Me.myResizer.ThreadSafeControls.SetVisible(Me.PendingPaymentConfirmationOrdersListPanel, True)
            End If
        ElseIf DataTableName = "tblConfirmedOrdersList" Then
            ' The confirmed list uses the same display and value columns as the other order lists.
            If Me.PanelDS.Tables("tblConfirmedOrdersList").Rows.Count > 0 Then
                Me.myResizer.ThreadSafeControls.SetVisible(Me.ConfirmedOrdersListPanel, False)
                Application.DoEvents()
                System.Threading.Thread.Sleep(10)

                Me.myResizer.ThreadSafeControls.SetDataSource(Me.ConfirmedOrdersList, Me.PanelDS.Tables("tblConfirmedOrdersList"))
                Me.myResizer.ThreadSafeControls.SetDisplayMember(Me.ConfirmedOrdersList, "OrderDisplay")
                Me.myResizer.ThreadSafeControls.SetValueMember(Me.ConfirmedOrdersList, "ID")

                Me.myResizer.ThreadSafeControls.SetVisible(Me.ConfirmedOrdersListPanel, True)
            End If
        ElseIf DataTableName = "tblProductCodesGlobal" Then
            If Me.PanelDS.Tables("tblProductCodesGlobal").Rows.Count > 0 Then
                ' The loaded flag is false while the list is rebinding and becomes true only after
                ' the panel is shown again. Callers that reload this table also set it false
                ' before asking.
                Me.ProductCodesExpiredListLoaded = False
                Me.myResizer.ThreadSafeControls.SetVisible(Me.SubscriptionCodesPanel, False)
                Application.DoEvents()
                System.Threading.Thread.Sleep(10)
                ' The old selection is cleared only when a data source was already bound, before
                ' the new table replaces it.
                If (Not Me.SubscriptionCodesList.DataSource Is Nothing) Then
                    Me.SubscriptionCodesList.ClearSelected()
                End If
                Me.myResizer.ThreadSafeControls.SetDataSource(Me.SubscriptionCodesList, Me.PanelDS.Tables("tblProductCodesGlobal"))
                Me.myResizer.ThreadSafeControls.SetDisplayMember(Me.SubscriptionCodesList, "CodeDisplay")
                Me.myResizer.ThreadSafeControls.SetValueMember(Me.SubscriptionCodesList, "ID")
                Me.myResizer.ThreadSafeControls.SetVisible(Me.SubscriptionCodesPanel, True)

                Me.ProductCodesExpiredListLoaded = True
            End If
        ElseIf DataTableName = "tblUsers" Then
            If Me.PanelDS.Tables("tblUsers").Rows.Count > 0 Then
                ' Same flag pattern as the subscription codes, using StudentsExpiredListLoaded.
                Me.StudentsExpiredListLoaded = False
                Me.myResizer.ThreadSafeControls.SetVisible(Me.StudentsPanel, False)
                Application.DoEvents()
                System.Threading.Thread.Sleep(10)
                If (Not Me.StudentsList.DataSource Is Nothing) Then
                    Me.StudentsList.ClearSelected()
                End If
                Me.myResizer.ThreadSafeControls.SetDataSource(Me.StudentsList, Me.PanelDS.Tables("tblUsers"))
                Me.myResizer.ThreadSafeControls.SetDisplayMember(Me.StudentsList, "StudentDisplay")
                ' Students use RealID as their value, not ID.
                Me.myResizer.ThreadSafeControls.SetValueMember(Me.StudentsList, "RealID")
                Me.myResizer.ThreadSafeControls.SetVisible(Me.StudentsPanel, True)

                Me.StudentsExpiredListLoaded = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reload starts need no work; all binding happens when the reload finishes.
    ''' </summary>
    Private Sub PanelDSDataLoadeder_DataTableReloadStart(ByVal DataTableName As String) Handles PanelDSDataLoadeder.DataTableReloadStart

    End Sub

    Private Sub PanelDSDataLoadeder_DataTableReloadFinished(ByVal DataTableName As String) Handles PanelDSDataLoadeder.DataTableReloadFinished
        ' Sends finished reloads through the same binding code as first loads, so both cases set
        ' up the lists the same way.
        Me.PanelDSDataLoaded_DataTableLoaded(DataTableName)
    End Sub
#End Region

#Region "Form Events"
    Private Sub MenuForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Resize can fire while the form is still being built; the ResizerInit check keeps the
        ' resizer idle until it is set up.
        If Me.ResizerInit = True Then
            Me.myResizer.ResizeCurrentForm()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Pays the checked unpaid orders. It joins their IDs into a list, asks the server whether any
    ''' of them fails the payable check, and only then opens the payment dialog. A declared payment
    ''' reloads the four affected tables. With nothing checked, the method does nothing.
    ''' </summary>
    Private Sub PayOrdersButton_Click(sender As Object, e As EventArgs) Handles PayOrdersButton.Click
        Try
            If Me.NotPaidOrdersList.CheckedItems.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                Dim NotPaidOrdersListCheckedItemsArr() As String
                ' The array is sized to the checked count, so its indexes match the CheckedItems
                ' indexes.
                ReDim NotPaidOrdersListCheckedItemsArr(Me.NotPaidOrdersList.CheckedItems.Count - 1)

                For NotPaidOrdersCounter As Integer = 0 To Me.NotPaidOrdersList.CheckedItems.Count - 1
                    NotPaidOrdersListCheckedItemsArr(NotPaidOrdersCounter) = CType(Me.NotPaidOrdersList.CheckedItems.Item(NotPaidOrdersCounter), System.Data.DataRowView).Item("ID")
                Next
                ' Example: checked IDs 15 and 22 become "15,22", which goes inside the IN list of
                ' the check query.
                Dim NotPaidOrdersListCheckedItems As String = String.Join(",", NotPaidOrdersListCheckedItemsArr)

                ''Ελέγχουμε αν τουλάχιστον μία από τις παραγγελίες που επιλέξαμε είχε δηλωθεί και ως πληρωμένη, οπότε σταματάμε την διαδικασία για 
                ''να καθαρίσει με ανανέωση ο πίνακας των ανεξόφλητων παραγγελιών.
                Dim SelectSQL As String = "SELECT * FROM `garnero_sales`.`tblOrders` WHERE ID IN (" & NotPaidOrdersListCheckedItems & ")" &
                    " AND (`OrderStatus` <= 2 OR `OrderCancelled` = 1)"
                ' Any checked order whose OrderStatus is 2 or less, or that is cancelled, is
                ' returned by the check. Payment goes ahead only when the check returns no rows.
                Dim SelectErr As String = ""
                Dim CurrentUnPaidNotCancelledOrdersDT As System.Data.DataTable
                CurrentUnPaidNotCancelledOrdersDT = GMApplication.myApp.AppServ.GetDataTable(SelectSQL, Nothing, SelectErr)

                ' The cursor is restored before any dialog or message appears.
                Me.Cursor = Cursors.Default
                If SelectErr = "" Then
                    If CurrentUnPaidNotCancelledOrdersDT.Rows.Count = 0 Then
                        ' The dialog receives the checked IDs as strings together with
                        ' cboClientID.
                        Dim PayDetailsDlg As New OrdTools.PayDetailsForm(NotPaidOrdersListCheckedItemsArr, cboClientID, GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords)
                        PayDetailsDlg.ShowDialog()
                        ' After a declared payment, the subscription and student flags are reset
                        ' before their reloads, as the refresh button does. The two order lists
                        ' are reloaded as well.
                        If PayDetailsDlg.PaymentDeclared = True Then
                            ''Reload Subscriptions
                            Me.ProductCodesExpiredListLoaded = False
                            Me.PanelDSDataLoadeder.ReloadDataTable("tblProductCodesGlobal")

                            ''Reload Students
                            Me.StudentsExpiredListLoaded = False
                            Me.PanelDSDataLoadeder.ReloadDataTable("tblUsers")

                            ''Reload Unpaid Orders
                            Me.PanelDSDataLoadeder.ReloadDataTable("tblNotPaidOrdersList")

                            ''Reload Pending Payment Confirmation Orders
                            Me.PanelDSDataLoadeder.ReloadDataTable("tblPendingPaymentConfirmationOrdersList")
                        End If
                    Else
                        ' Nothing is reloaded here; the user is told to press the unpaid list's
                        ' refresh button.
                        MsgBox("Μία ή περισσότερες από τις παραγγελίες που επιλέξατε έχουν ήδη δηλωθεί ότι πληρώθηκαν ή έχουν ακυρωθεί. Πατήστε ok εδώ και κατόπιν πατήστε το κουμπί της ανανέωσης στο παράθυρο των ανεξόφλητων παραγγελιών ώστε να αφαιρεθούν αυτές οι παραγγελίες.", MsgBoxStyle.Information)
                    End If
                Else
                    MsgBox("Σφάλμα κατά τον έλεγχο αν οι παραγγελίες που επιλέχθηκαν μπορούν να προχωρήσουν σε πληρωμή : " & SelectErr, MsgBoxStyle.Exclamation)
                End If
                Me.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            ' The cursor is reset in the handler too, so a failure after the wait cursor was set
            ' does not leave it showing.
            Me.Cursor = Cursors.Default
            MsgBox("PayOrdersButton_Click : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub OrderStudentPacket_Click(sender As Object, e As EventArgs) Handles OrderStudentPacket.Click
        ' Works like the credit order: a modal dialog, and a reload of the unpaid list only when
        ' the order was placed.
        Dim orderStudentPacketDlt As OrdTools.PrepaidStudentPacketOrderForm = New OrdTools.PrepaidStudentPacketOrderForm(GMApplication.myApp.mySQLServerHost, GMApplication.myApp.mySQLUsers, GMApplication.myApp.mySQLUsersPasswords, MenuForm.cboClientID)
        orderStudentPacketDlt.ShowDialog()
        If orderStudentPacketDlt.OrderPlacedOk = True Then
            Me.PanelDSDataLoadeder.ReloadDataTable("tblNotPaidOrdersList")
        End If
    End Sub

    ''' <summary>
    ''' Same reload as after a payment, limited to the subscription codes table.
    ''' </summary>
    Private Sub SubscriptionCodesRefreshButton_Click(sender As Object, e As EventArgs) Handles SubscriptionCodesRefreshButton.Click
        ''Reload Subscriptions
        Me.ProductCodesExpiredListLoaded = False
        Me.PanelDSDataLoadeder.ReloadDataTable("tblProductCodesGlobal")
    End Sub


End Class
