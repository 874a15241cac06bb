' Handles the menu form's background refresh signals, news editing, bulk checking of unpaid orders
' and placing orders for new students and subscription codes. Progress reports from BeaconWorker
' decide which tables PanelDSDataLoadeder reloads. Order dialogs are modal, and the affected
' tables are reloaded only when a dialog reports OrderPlacedOk. Expired-list flags are cleared
' before the tables behind them are reloaded. The renew buttons place no order and only show
' guidance messages.
Imports dbOnlineControls
Imports sTools
Imports GMAppObjs.GMApplication
Imports sTools.IEMManagement
Imports SMTools.SMTools
Imports galtaNix
Imports sTools.dbDS

Imports GMAppObjs.dbMethods
Imports OrdTools
Imports sTools.mySQLDS
Imports sTools.mySqlBackup

Partial Public Class MenuForm
    Inherits System.Windows.Forms.Form

    Public Delegate Sub ReLoadNewsFeedEventHandler()

    ''' <summary>
    ''' The progress value is a signal code, not a percentage. A value of 1 reloads the news feed
    ''' with True, and every other value reloads it with False. A value of 2 also reloads five
    ''' tables, so it gives LoadNewsFeed(False) followed by those reloads.
    ''' </summary>
    Private Sub BeaconWorker_ProgressChanged(sender As Object, e As ComponentModel.ProgressChangedEventArgs) Handles BeaconWorker.ProgressChanged
        Me.Cursor = Cursors.WaitCursor
        Try
            If e.ProgressPercentage = 1 Then
                LoadNewsFeed(True)
            Else
                LoadNewsFeed(False)
            End If
            If e.ProgressPercentage = 2 Then
                PanelDSDataLoadeder.ReloadDataTable("tblNotPaidOrdersList")
                PanelDSDataLoadeder.ReloadDataTable("tblPendingPaymentConfirmationOrdersList")
                PanelDSDataLoadeder.ReloadDataTable("tblConfirmedOrdersList")
                ' The flag is cleared before tblProductCodesGlobal is reloaded, which marks the
                ' expired code list as not loaded.
                ProductCodesExpiredListLoaded = False
                PanelDSDataLoadeder.ReloadDataTable("tblProductCodesGlobal")
                ' The expired students list is marked as not loaded before tblUsers is reloaded.
                StudentsExpiredListLoaded = False
                PanelDSDataLoadeder.ReloadDataTable("tblUsers")

            End If
        Catch ex As Exception
            MsgBox("BeaconWorker_ProgressChanged : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        ' This sits after the Try, so the cursor is restored even when an exception was caught and
        ' shown.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub m_NewsManagement_Click(sender As Object, e As EventArgs) Handles m_NewsManagement.Click
        ' Opens a modal grid editor on tblGMApp_News with the application's host and credentials.
        ' The feed is not reloaded after the dialog closes.
        Dim myEnGrid = New dbEnDataGridForm(mySQLServer.mySQLServers.garnero_applications, "", "garnero_applications", "tblGMApp_News", "", True, True, True, 0, myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords)
        myEnGrid.ShowDialog()
    End Sub

    Private Sub SelectAllNotPaidOrders_CheckedChanged(sender As Object, e As EventArgs) Handles SelectAllNotPaidOrders.CheckedChanged
        Dim switchChk = False
        ' sender is read late-bound, so the raising control must expose a Checked property.
        switchChk = CBool(sender.checked)
        For inx As Integer = 0 To NotPaidOrdersList.Items.Count - 1
            ' Every item ends up matching the check box, and only items whose state differs are
            ' set.
            If NotPaidOrdersList.GetItemChecked(inx) <> switchChk Then NotPaidOrdersList.SetItemChecked(inx, switchChk)
        Next
    End Sub

#Region "Παραγγελίες-ανανεώσεις από ένα εταιρικό-εκπαιδευτικό κέντρο"



    Private Sub OrderSingleStudentsNew_Click(sender As Object, e As EventArgs) Handles OrderSingleStudentsNew.Click
        Dim OrderForm As OrdTools.StudentsOrderForm
        ' The argument before last comes from the NewStudentOrder column of the first
        ' tblGMApp_Params row, so that table must hold at least one row.
        OrderForm = New OrdTools.StudentsOrderForm(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, cboClientID, OrdTools.StudentsOrderForm.StudentOrderType.NewStudent, Nothing, myApp.AppDS.Tables("tblGMApp_Params")(0)("NewStudentOrder"), myApp.mylesson_ldbName)
        OrderForm.ShowDialog()
        ' OrderPlacedOk is read after the modal dialog closes, and when it is false nothing is
        ' reloaded.
        If OrderForm.OrderPlacedOk Then
            Me.Cursor = Cursors.WaitCursor
            PanelDSDataLoadeder.ReloadDataTable("tblNotPaidOrdersList")
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub OrderSingleStudentRenew_Click(sender As Object, e As EventArgs) Handles OrderSingleStudentRenew.Click
        ' No order is placed. Existing student accounts are renewed from the main screen or the
        ' students list, not by creating a new account.
        MsgBox("Η ανανέωση μαθητών γίνεται από την αρχική οθόνη του Global Manager εκεί που φαίνονται οι λογαριασμοί μαθητών που έληξαν ή θα λήξουν. " & vbCrLf &
               "Αν ο μαθητής που σας ενδιαφέρει δεν βρίσκεται εκεί τότε πρέπει να ανοίξετε τους μαθητές σας (κουμπί μαθητές) και να τον εντοπίσετε εκεί και να κάνετε από εκεί την ανανέωση." & vbCrLf &
               "Αν χρειάζεστε περισσότερη βοήθεια ανοίξτε το κουμπί Παραγγελίες > Βοήθεια > Συχνές ερωτήσεις > Πως ανανεώνω έναν λογαριασμό μαθητή" & vbCrLf &
               "ΠΑΡΑΚΑΛΟΥΜΕ ΜΗΝ ΔΗΜΙΟΥΡΓΗΣΕΤΕ ΝΕΟ ΛΟΓΑΡΙΑΣΜΟ ΜΑΘΗΤΗ ΓΙΑ ΝΑ ΑΝΑΝΕΩΣΕΤΕ ΕΝΑΝ ΛΟΓΑΡΙΑΣΜΟ ΠΟΥ ΥΠΑΡΧΕΙ ΗΔΗ.", MsgBoxStyle.Information)
    End Sub

    Private Sub OrderSubscriptionCodeNew_Click(sender As Object, e As EventArgs) Handles OrderSubscriptionCodeNew.Click
        Dim OrderForm As OrdTools.SubscriptionCodesOrderForm
        OrderForm = New OrdTools.SubscriptionCodesOrderForm(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, cboClientID, OrdTools.SubscriptionCodesOrderForm.SubscriptionCodesOrderType.NewCodes, Nothing)
        OrderForm.ShowDialog()
        If OrderForm.OrderPlacedOk Then
            ' As in the beacon handler's case 2, the flag is cleared before tblProductCodesGlobal
            ' is reloaded. The cursor is not changed during these reloads.
            ProductCodesExpiredListLoaded = False
            PanelDSDataLoadeder.ReloadDataTable("tblNotPaidOrdersList")
            PanelDSDataLoadeder.ReloadDataTable("tblProductCodesGlobal")
        End If
    End Sub
    Private Sub OrderSubscriptionCodeReNew_Click(sender As Object, e As EventArgs) Handles OrderSubscriptionCodeReNew.Click
        ' Only shows guidance: existing subscription codes are renewed from the main screen or the
        ' codes list, not by ordering new codes.
        MsgBox("Η ανανέωση κωδικών γίνεται από την αρχική οθόνη του Global Manager εκεί που φαίνονται οι συνδρομητικοί κωδικοί που έληξαν ή θα λήξουν. " & vbCrLf &
               "Αν ο κωδικός που σας ενδιαφέρει δεν βρίσκεται εκεί τότε πρέπει να ανοίξετε τους κωδικούς σας (κουμπί κωδικοί) και να τον εντοπίσετε εκεί και να κάνετε από εκεί την ανανέωση." & vbCrLf &
               "Αν χρειάζεστε περισσότερη βοήθεια ανοίξτε το κουμπί Παραγγελίες > Βοήθεια > Συχνές ερωτήσεις > Πως ανανεώνω έναν συνδρομητικό κωδικό" & vbCrLf &
               "ΠΑΡΑΚΑΛΟΥΜΕ ΜΗΝ ΔΗΜΙΟΥΡΓΗΣΕΤΕ ΝΕΟ ΚΩΔΙΚΟ ΓΙΑ ΝΑ ΑΝΑΝΕΩΣΕΤΕ ΕΝΑΝ ΚΩΔΙΚΟ ΠΟΥ ΥΠΑΡΧΕΙ ΗΔΗ.", MsgBoxStyle.Information)
    End Sub


#End Region


End Class
