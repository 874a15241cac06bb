' A Windows form for one client and one user that loads that client's credit settings and that
' user's visibility flags from MySQL, shows them, and writes the edited values back. The
' constructor builds a data loader that fills the shared AllData set with seven queries, and a
' separate server object used only for writing. Load starts the asynchronous read; AllDataLoaded
' copies the results into the controls and enables Apply; Apply builds one batch of UPDATE
' statements from the controls and runs it; closing the form stops the load thread.
Imports MySql.Data.MySqlClient
Public Class OrderSystemSetForm

    ''' <summary>
    ''' Client and user keys. They are set once in the constructor and used in every query's WHERE
    ''' clause, both when reading and in Apply.
    ''' </summary>
    Private cboClientID, cboUserID As Integer
    ''' <summary>
    ''' Receives the seven result tables, each under the name given to the loader, so the rest of
    ''' the form can look tables up by name.
    ''' </summary>
    Private AllData As DataSet

    ''' <summary>
    ''' Declared WithEvents so that its AllDataLoaded event reaches the handler below.
    ''' </summary>
    Private WithEvents myDataLoader As sTools.mySQLDataLoader

    Public mySQLServerHost, mySQLUsers, mySQLUsersPasswords As String

    Private myServ As sTools.mySQLServer

    Public Sub New(ByVal cboClientID As Integer, ByVal cboUserID As Integer, ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)

        ' This call is required by the designer.
        InitializeComponent()

        Me.cboClientID = cboClientID
        Me.cboUserID = cboUserID


        ' Add any initialization after the InitializeComponent() call.
        '
        AllData = New DataSet

        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords

        ' The query array and the table-name array are matched by position: the first query fills
        ' tblOrderPaymentStrategies, and so on through the seventh. Reordering one array without
        ' the other would put the wrong rows under a name that AllDataLoaded reads.
        myDataLoader = New sTools.mySQLDataLoader("00105105400100104<5<:04Z4<51049", AllData, _
        New String() {"SELECT * FROM `garnero_sales`.`tblOrderPaymentStrategies`", _
                        "SELECT * FROM `garnero_sales`.`tblOrderPlacementStrategies`", _
                    "SELECT * FROM `garnero_sales`.`tblClientsPaymentsOptions` WHERE `cboClientID` = " & Me.cboClientID, _
                      "SELECT * FROM `garnero_applications`.`tblGMUser_Params` WHERE `cboUsersID` = " & Me.cboUserID, _
                      "SELECT * FROM `garnero_applications`.`tblGMUser_CM_Params` WHERE `cboUsersID` = " & Me.cboUserID, _
                  "SELECT * FROM `garnero_applications`.`tblGMUser_SM_Params` WHERE `cboUsersID` = " & Me.cboUserID, _
    "SELECT * FROM `garnero_athina`.`tblClients_NeedBeacon` WHERE `cboCenterCode` = " & Me.cboClientID},
        New String() {"tblOrderPaymentStrategies", "tblOrderPlacementStrategies", "tblClientsPaymentsOptions", "tblGMUser_Params", "tblGMUser_CM_Params", "tblGMUser_SM_Params", "tblClients_NeedBeacon"}, sTools.mySQLServer.mySQLServers.CustomServer, Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "", False, -1, 30, False)
        ' Executes the UPDATE batch built in ApplyButton_Click; the loader above is used only for
        ' reading.
        myServ = New sTools.mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.DevServer, False)

    End Sub

    Private Sub OrderSystemSetForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stops any load still running so the loader does not go on working after the form has
        ' closed.
        If myDataLoader IsNot Nothing Then
            myDataLoader.StopDataLoadThread()
        End If

    End Sub


    Private Sub OrderSystemSetForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Data is loaded only when the client key is zero or more and the user key is above zero.
        ' Otherwise the form opens with no data loaded.
        If Me.cboClientID >= 0 AndAlso Me.cboUserID > 0 Then
            myDataLoader.StartDataLoadASync()

        End If
    End Sub

    ''' <summary>
    ''' Runs when the loader finishes. Every control is set through the myResizer.ThreadSafeControls
    ''' helpers instead of directly. Only row 0 of each table is read. If a user-params table or the
    ''' beacon table is empty, Rows(0) throws, and the Catch block reports the error.
    ''' </summary>
    Private Sub myDataLoader_AllDataLoaded() Handles myDataLoader.AllDataLoaded
        Try
            ' With no payment-options row for the client, nothing is filled in and Apply is not
            ' enabled here. A warning message asks the user to create the record first.
            If AllData.Tables("tblClientsPaymentsOptions").Rows.Count > 0 Then
                myResizer.ThreadSafeControls.SetChecked(SetCreditPolicy, True)
                ' Both combo boxes show StrategyExplanation and keep Strategy as their value. This
                ' lets the stored strategy numbers in the following lines select the matching
                ' entry.
                myResizer.ThreadSafeControls.SetDataSource(CreditStrategyOnOrderPlacement, AllData.Tables("tblOrderPlacementStrategies"))
                myResizer.ThreadSafeControls.SetValueMember(CreditStrategyOnOrderPlacement, "Strategy")
                myResizer.ThreadSafeControls.SetDisplayMember(CreditStrategyOnOrderPlacement, "StrategyExplanation")
                myResizer.ThreadSafeControls.SetDataSource(CreditStrategyOnOrderPayment, AllData.Tables("tblOrderPaymentStrategies"))
                myResizer.ThreadSafeControls.SetValueMember(CreditStrategyOnOrderPayment, "Strategy")
                myResizer.ThreadSafeControls.SetDisplayMember(CreditStrategyOnOrderPayment, "StrategyExplanation")
                myResizer.ThreadSafeControls.SetSelectedValue(CreditStrategyOnOrderPlacement, CInt(AllData.Tables("tblClientsPaymentsOptions").Rows(0)("CreditStrategyOnOrderPlacement")))
                myResizer.ThreadSafeControls.SetSelectedValue(CreditStrategyOnOrderPayment, CInt(AllData.Tables("tblClientsPaymentsOptions").Rows(0)("CreditStrategyOnOrderPayment")))
                myResizer.ThreadSafeControls.SetValue(CreditDaysOnOrderPlacement, CDbl(AllData.Tables("tblClientsPaymentsOptions").Rows(0)("CreditDaysOnOrderPlacement")))
                myResizer.ThreadSafeControls.SetValue(CreditDaysOnOrderPayment, CDbl(AllData.Tables("tblClientsPaymentsOptions").Rows(0)("CreditDaysOnOrderPayment")))
                myResizer.ThreadSafeControls.SetValue(FPA, CDbl(AllData.Tables("tblClientsPaymentsOptions").Rows(0)("FPA")))
                myResizer.ThreadSafeControls.SetChecked(NoInvoiceClient, CBool(AllData.Tables("tblClientsPaymentsOptions").Rows(0)("NoInvoiceClient")))
                myResizer.ThreadSafeControls.SetValue(CreditSum, CDbl(AllData.Tables("tblClientsPaymentsOptions").Rows(0)("CreditSum")))

                ' The box is checked only when all four flags are on: ClientOrdersVisible true,
                ' CCPVisible equal to 1, RenewSubscriptionCodesVisible true and
                ' UserExtendAccountVisible true. For example, if only CCPVisible is 0, the box is
                ' unchecked.
                myResizer.ThreadSafeControls.SetChecked(OrderButtonsEnable, If(Not CBool(AllData.Tables("tblGMUser_Params").Rows(0)("ClientOrdersVisible")) OrElse Not _
                                                        AllData.Tables("tblGMUser_Params").Rows(0)("CCPVisible") = 1 OrElse Not CBool(AllData.Tables("tblGMUser_CM_Params").Rows(0)("RenewSubscriptionCodesVisible")) OrElse Not CBool(AllData.Tables("tblGMUser_SM_Params").Rows(0)("UserExtendAccountVisible")), False, True))
                ' A Status of 0 shows the beacon box already checked. Any other status hides it
                ' and leaves it unchecked, so Apply will not write the beacon update.
                If AllData.Tables("tblClients_NeedBeacon").Rows(0)("Status") = 0 Then
                    myResizer.ThreadSafeControls.SetVisible(BeaconEnable, True)
                    myResizer.ThreadSafeControls.SetChecked(BeaconEnable, True)
                Else
                    myResizer.ThreadSafeControls.SetVisible(BeaconEnable, False)
                    myResizer.ThreadSafeControls.SetChecked(BeaconEnable, False)
                End If

                myResizer.ThreadSafeControls.SetEnabled(ApplyButton, True)
            Else
                MsgBox("Δεν υπάρχει εγγραφή για την πιστωτική πολιτική αυτού του πελάτη. Δημιουργήστε πρώτα την εγγραφή.", MsgBoxStyle.Exclamation)

            End If

        Catch ex As Exception
            MsgBox("myDataLoader_AllDataLoaded : " & ex.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

    ''' <summary>
    ''' Builds one string of semicolon-separated UPDATE statements and sends it in a single call.
    ''' The user-params updates are always included, so the batch is never empty.
    ''' </summary>
    Private Sub ApplyButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        Dim strSQL As String = ""
        Dim rowsAffectedCount As Integer
        Dim strError As String = ""

        ' Checking the box writes 1 to all four flags and also sets BeaconActive to 1. Unchecking
        ' writes 0 to the four flags and leaves BeaconActive unchanged.
        If OrderButtonsEnable.Checked Then
            strSQL &= "UPDATE `garnero_applications`.`tblGMUser_Params` SET `ClientOrdersVisible` = '1', `CCPVisible` = '1', `BeaconActive` = '1' WHERE `tblGMUser_Params`.`cboUsersID` = " & Me.cboUserID & ";"
            strSQL &= "UPDATE `garnero_applications`.`tblGMUser_CM_Params` SET  `RenewSubscriptionCodesVisible` =  '1' WHERE  `tblGMUser_CM_Params`.`cboUsersID` = " & Me.cboUserID & ";"
            strSQL &= "UPDATE `garnero_applications`.`tblGMUser_SM_Params` SET  `UserExtendAccountVisible` =  '1' WHERE  `tblGMUser_SM_Params`.`cboUsersID` = " & Me.cboUserID & ";"
        Else
            strSQL &= "UPDATE `garnero_applications`.`tblGMUser_Params` SET `ClientOrdersVisible` = '0', `CCPVisible` = '0' WHERE `tblGMUser_Params`.`cboUsersID` = " & Me.cboUserID & ";"
            strSQL &= "UPDATE `garnero_applications`.`tblGMUser_CM_Params` SET  `RenewSubscriptionCodesVisible` =  '0' WHERE  `tblGMUser_CM_Params`.`cboUsersID` = " & Me.cboUserID & ";"
            strSQL &= "UPDATE `garnero_applications`.`tblGMUser_SM_Params` SET  `UserExtendAccountVisible` =  '0' WHERE  `tblGMUser_SM_Params`.`cboUsersID` = " & Me.cboUserID & ";"
        End If
        ' The credit-policy row is updated only when SetCreditPolicy is checked. AllDataLoaded
        ' checks it whenever a payment-options row exists. Numbers pass through the sTools
        ' converters only for NoInvoiceClient and CreditSum; the other values are inserted as the
        ' controls return them.
        If SetCreditPolicy.Checked Then
            strSQL &= "UPDATE `garnero_sales`.`tblClientsPaymentsOptions` SET  `CreditStrategyOnOrderPlacement` =  '" & CreditStrategyOnOrderPlacement.SelectedValue & "', " & _
                        "`CreditStrategyOnOrderPayment` =  '" & CreditStrategyOnOrderPayment.SelectedValue & "', " & _
                        "`CreditDaysOnOrderPlacement` =  '" & CreditDaysOnOrderPlacement.Value & "', " & _
                        "`CreditDaysOnOrderPayment` =  '" & CreditDaysOnOrderPayment.Value & "', " & _
                        "`NoInvoiceClient`='" & sTools.mySQLServer.ConvertBooleanToMySqlValue(NoInvoiceClient.Checked, 1) & "', " & _
                      "`FPA` = '" & FPA.Value & "', `CreditSum` = '" & sTools.mySQLServer.ConvertDoubleToMySqlString(CreditSum.Value) & "' " & _
                      "WHERE  `tblClientsPaymentsOptions`.`cboClientID` = " & Me.cboClientID & ";"
        End If

        ' Sets Status to 1 and sets StrictBeaconStartDT to exactly 30 days after the moment Apply
        ' is clicked.
        If BeaconEnable.Checked Then
            strSQL &= "UPDATE `garnero_athina`.`tblClients_NeedBeacon` SET  `Status` = '1', `StrictBeaconStartDT` =  '" & _
                sTools.mySQLServer.ConvertDateTimeToMySQLNullable(DateAdd(DateInterval.Day, 30, Now)) & "' WHERE  `tblClients_NeedBeacon`.`cboCenterCode` = " & Me.cboClientID & ";"
        End If
        ' Any positive count is reported as success. Zero or less shows the message that
        ' ExecuteSqlCommand placed in strError.
        rowsAffectedCount = Me.myServ.ExecuteSqlCommand(strSQL, Nothing, strError, False, Nothing, Nothing, -1)
        If rowsAffectedCount > 0 Then
            MsgBox("Η εφαρμογή έγινε με επιτυχία.", MsgBoxStyle.Information)
        Else ' error occurred
            MsgBox("Σφάλμα κατά την διαδικασία της εφαρμογής : " & strError, MsgBoxStyle.Exclamation)
        End If

    End Sub

End Class
