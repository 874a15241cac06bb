''' <summary>
''' Runs an admin screen for user accounts, where a list control and an edit/create control get the
''' same server settings and this form links them through their events. Picking a record in the list
''' loads it into the editor and keeps its ID in curcboUsersID. That ID gates the buttons that open
''' grid dialogs for the user's parameter tables, and for center data found through
''' GetClientIDForUserID. Saving reloads the list, while deleting clears the kept ID, removes the
''' user's rows from the related tables in one batch and then removes the user row itself.
''' </summary>
Public Class UsersGlobalManagerForm
    Inherits frmTools.BaseResizerForm
    ''' <summary>
    ''' Separate connection that the form uses for its own lookup and delete queries; the list and
    ''' editor controls are set up with the same settings but hold their own.
    ''' </summary>
    Private myServ As sTools.mySQLServer
#Region "Vars"
    Private mySQLServer As sTools.mySQLServer.mySQLServers
    Private ExternalMySqlServer As String
    ''' <summary>
    ''' ID of the user loaded in the editor, or -1 when none is loaded; every button handler that
    ''' opens a dialog requires a value above zero.
    ''' </summary>
    Private curcboUsersID As Integer
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String
#End Region
#Region "Initialization"
    ''' <summary>
    ''' The two child controls must receive the server settings before the form loads, because the
    ''' Load handler asks the list to fetch its records at once.
    ''' </summary>
    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, ByVal mySQLServer As sTools.mySQLServer.mySQLServers, Optional ByVal ExternalMySqlServer As String = "")
        MyBase.New(50, False, False)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Nothing))
        myResizer.LoadControls()

        'System
        Me.mySQLServer = mySQLServer
        curcboUsersID = -1
        Me.ExternalMySqlServer = ExternalMySqlServer

        'Set the server
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        SingleUserEditCreate.SetupServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, Me.mySQLServer, Me.ExternalMySqlServer)
        UsersList.SetupServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, Me.mySQLServer, Me.ExternalMySqlServer)
        ' The extra argument given to the internal connection is passed through unchanged.
        myServ = New sTools.mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", Me.mySQLServer, False)
        ' The external host name is applied only in external-server mode; in the other modes the
        ' optional argument is ignored.
        If Me.mySQLServer = sTools.mySQLServer.mySQLServers.mySQLExternal Then
            myServ.SetExternalmySQLServer(Me.ExternalMySqlServer)
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Looks up the center code linked to a user in the centers-admin table, or returns -1 when
    ''' there is no link. For example, a user with rows for centers 12 and 40 gets 12 back, because
    ''' only the first returned row is read.
    ''' </summary>
    Private Function GetClientIDForUserID(ByVal cboUserID As Integer) As Integer
        Dim sSQL As String = ""
        Dim err As String = ""
        Dim retValue As Integer = -1

        Try
            'Get the center that the user works for
            sSQL = "SELECT * FROM `garnero_applications`.`tblGMUser_CentersAdmin` WHERE `cboUsersID` = " & cboUserID
            ' A failed query is expected to come back as Nothing, which falls through to the -1
            ' result below.
            Dim dt As DataTable = myServ.GetDataTable(sSQL, Nothing, err, False, -1, False, Nothing, Nothing)

            If Not dt Is Nothing Then
                If dt.Rows.Count = 1 Then
                    'Get the center's ID
                    Dim ClientID As Integer = CInt(dt.Rows(0)("cboCenterCode"))
                    retValue = ClientID
                ElseIf dt.Rows.Count > 1 Then
                    'Get the center's ID
                    Dim ClientID As Integer = CInt(dt.Rows(0)("cboCenterCode"))
                    retValue = ClientID
                Else
                    retValue = -1
                End If
            Else
                retValue = -1
            End If

        Catch ex As Exception
            ' On an exception a message box is shown and retValue stays -1, because it is assigned
            ' only after the conversion succeeds, so callers treat the error as no center found.
            MsgBox("GetClientIDForUserID error : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return retValue

    End Function

#Region "Form load events"
    Private Sub UsersManagerForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The list is filled once when the form opens; later refreshes come from the save and
        ' delete handlers.
        UsersList.LoadRecords()

    End Sub

#End Region

#Region "New/Edit/Save records"
    Private Sub NewUser() Handles UsersList.NewRecordButtonPressed
        ' Clearing the ID makes the parameter buttons refuse to work while a new, unsaved user is
        ' being entered.
        curcboUsersID = -1
        SingleUserEditCreate.SetupForNewRecord()
    End Sub
    Private Sub EditUser() Handles UsersList.RecordSelected
        ' The editor is loaded before the ID is stored, and both use the same list value, which
        ' must convert to an integer.
        SingleUserEditCreate.SetupForEditRecord(CInt(UsersList.CurrentRecordValue))
        curcboUsersID = CInt(UsersList.CurrentRecordValue)
    End Sub
    Private Sub NewUserAdded() Handles SingleUserEditCreate.NewRecordSaved
        UsersList.LoadRecords()
        ' After an insert, no user is selected, so the user must pick the new record from the
        ' reloaded list before opening its parameters.
        curcboUsersID = -1
    End Sub
    Private Sub UserEdited() Handles SingleUserEditCreate.EditRecordSaved
        UsersList.LoadRecords()
    End Sub
    Private Sub DeleteUser() Handles UsersList.DeleteRecordButtonPressed
        If UsersList.CurrentRecordValue Is Nothing = False Then
            ' Nothing is removed unless the user answers Yes to the warning that related records
            ' will also be deleted.
            Dim myres As MsgBoxResult = MsgBox("Η διαγραφή του χρήστη θα έχει ως αποτέλεσμα και την διαγραφή όλων των συσχετιζόμενων εγγραφών. Θέλετε σίγουρα να γίνει η διαγραφή αυτού του χρήστη; Η ενέργεια αυτή δεν μπορεί να αναιρεθεί.", MsgBoxStyle.YesNo)
            If myres = MsgBoxResult.Yes Then
                'Make sure you nullify the current user ID, so that no insertions are made inadvertently
                curcboUsersID = -1
                Dim sSQL As String
                Dim err As String = ""
                Dim succcount As Integer = 0


                sSQL = ""
                ' Child tables that hold rows for the user; they are emptied before the user row
                ' so no related records are left pointing at a missing user.
                Dim tbls() As String = {"tblUsersApps", "tblUsersAppsSessions", "tblGMUser_CenterCodesSelect", "tblGMUser_CenterStudentsSelect", "tblGMUser_CM_Params", "tblGMUser_Params", "tblGMUser_ProductsAccess", "tblGMUser_SingleCodesSelect", "tblGMUser_SingleStudentsSelect", "tblGMUser_SM_Params", "tblGMUser_SPM_Params", "tblGMUser_CentersAdmin", "tblGMUser_CCP_Params"}
                Dim i As Integer = 0
                For i = 0 To tbls.Count - 1
                    ' The sessions table names its user column cboUserID, without the s, so it
                    ' needs its own statement text.
                    If tbls(i) <> "tblUsersAppsSessions" Then
                        ' All thirteen statements are joined into one string and sent as a single
                        ' command, with one @userID parameter shared by every statement.
                        sSQL = sSQL & "DELETE FROM " & tbls(i) & " WHERE cboUsersID = @userID;"
                    Else
                        sSQL = sSQL & "DELETE FROM " & tbls(i) & " WHERE cboUserID = @userID;"
                    End If
                Next
                ' The first name/value pair supplies the user ID; all the remaining arguments are
                ' passed as empty strings.
                Dim affected As Integer = myServ.ExecuteSqlCommand(sSQL, myServ.GetParamArrayList("@userID", CStr(UsersList.CurrentRecordValue), "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""), err, False, Nothing, Nothing, -1)
                ' Success is judged only by the error text staying empty, not by how many rows
                ' were removed, since a user may have no rows in some tables.
                If err = "" Then
                    succcount = tbls.Count
                Else
                    MsgBox("Σφάλμα κατά την προσπάθεια διαγραφής των σχετικών εγγραφών του χρήστη. Μέρος των εγγραφών μπορεί να έχουν διαγραφεί. Δοκιμάστε να διαγράψετε ξανά τον χρήστη ώστε να ολοκληρωθεί η διαγραφή. Είναι πιθανό ο χρήστης αυτή τη στιγμή να μην είναι λειτουργικός. Σφάλμα που προέκυψε : " & err, MsgBoxStyle.Exclamation)
                    succcount = 0
                End If


                ' The user row is deleted only when the whole related-records batch reported no
                ' error; otherwise the user row is kept so the delete can be retried.
                If succcount = tbls.Count Then
                    'delete the user's record itself
                    sSQL = "DELETE FROM `tblUsers` WHERE `ID` = @ID"
                    err = ""
                    affected = myServ.ExecuteSqlCommand(sSQL, myServ.GetParamArrayList("@ID", CStr(UsersList.CurrentRecordValue), "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""), err, False, Nothing, Nothing, -1)
                    ' Exactly one removed row counts as success; zero rows, for example after a
                    ' parallel delete, shows the failure message with any error text.
                    If affected = 1 Then
                        UsersList.LoadRecords()
                        ' The editor is hidden because it may still show the deleted user, whose
                        ' ID was already cleared above.
                        SingleUserEditCreate.Hide()
                    Else
                        MsgBox("Δεν ήταν δυνατό να διαγραφεί αυτός ο χρήστης, ενώ έχουν διαγραφεί με επιτυχία οι σχετικές εγγραφές. Θα πρέπει να προσπαθήσετε να τον διαγράψετε ξανά γιατί αυτή τη στιγμή δεν είναι λειτουργικός. Σφάλμα που προέκυψε : " & err, MsgBoxStyle.OkOnly)
                    End If
                End If
            End If
        End If
    End Sub
#End Region

#Region "Open params form"
    Private Sub GMUser_Params_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GMUser_Params.Click
        ' Each parameter dialog is a grid bound to one table and filtered by the stored user ID,
        ' and it is disposed after the modal dialog closes.
        If curcboUsersID > 0 Then
            Dim frmParams As dbOnlineControls.dbEnDataGridForm
            frmParams = New dbOnlineControls.dbEnDataGridForm(sTools.mySQLServer.mySQLServers.mySQLApplication, "", "garnero_applications", "tblGMUser_Params", "cboUsersID = " & curcboUsersID, False, True, True, 0, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
            frmParams.ShowDialog()
            frmParams.Dispose()
        Else
            MsgBox("Επιλέξτε έναν χρήστη πρώτα.", MsgBoxStyle.Information)
        End If
    End Sub
    Private Sub GMUser_CM_Params_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GMUser_CM_Params.Click
        If curcboUsersID > 0 Then
            Dim frmParams As dbOnlineControls.dbEnDataGridForm
            frmParams = New dbOnlineControls.dbEnDataGridForm(sTools.mySQLServer.mySQLServers.mySQLApplication, "", "garnero_applications", "tblGMUser_CM_Params", "cboUsersID = " & curcboUsersID, False, True, True, 0, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
            frmParams.ShowDialog()
            frmParams.Dispose()
        Else
            MsgBox("Επιλέξτε έναν χρήστη πρώτα.", MsgBoxStyle.Information)
        End If
    End Sub
    Private Sub GMUser_SM_Params_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GMUser_SM_Params.Click
        If curcboUsersID > 0 Then
            Dim frmParams As dbOnlineControls.dbEnDataGridForm
            frmParams = New dbOnlineControls.dbEnDataGridForm(sTools.mySQLServer.mySQLServers.mySQLApplication, "", "garnero_applications", "tblGMUser_SM_Params", "cboUsersID = " & curcboUsersID, False, True, True, 0, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
            frmParams.ShowDialog()
            frmParams.Dispose()
        Else
            MsgBox("Επιλέξτε έναν χρήστη πρώτα.", MsgBoxStyle.Information)
        End If
    End Sub
    Private Sub GMUser_CentersAdmin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GMUser_CentersAdmin.Click
        If curcboUsersID > 0 Then
            Dim frmParams As dbOnlineControls.dbEnDataGridForm
            ' Unlike the other parameter grids, this one passes True as the sixth constructor
            ' argument.
            frmParams = New dbOnlineControls.dbEnDataGridForm(sTools.mySQLServer.mySQLServers.mySQLApplication, "", "garnero_applications", "tblGMUser_CentersAdmin", "cboUsersID = " & curcboUsersID, True, True, True, 0, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
            frmParams.ShowDialog()
            frmParams.Dispose()
        Else
            MsgBox("Επιλέξτε έναν χρήστη πρώτα.", MsgBoxStyle.Information)
        End If
    End Sub


    Private Sub ClientStrategyButton_Click(sender As System.Object, e As System.EventArgs) Handles ClientStrategyButton.Click
        If curcboUsersID > 0 Then
            ' The center code linked to the user is used as the client ID in the sales database; a
            ' result of 0 is still accepted because only negative values mean failure.
            Dim ClientID As Integer = GetClientIDForUserID(curcboUsersID)
            If ClientID >= 0 Then
                Dim frmParams As dbOnlineControls.dbEnDataGridForm
                frmParams = New dbOnlineControls.dbEnDataGridForm(sTools.mySQLServer.mySQLServers.mySQLSales, "", "garnero_sales", "tblClientsPaymentsOptions", "cboClientID = " & ClientID, False, True, True, 0, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
                frmParams.ShowDialog()
                frmParams.Dispose()
            Else
                MsgBox("Σφάλμα κατά την εύρεση του ID του πελάτη.", MsgBoxStyle.Exclamation)
            End If
        Else
            MsgBox("Επιλέξτε έναν χρήστη πρώτα.", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub CenterParamsButton_Click(sender As System.Object, e As System.EventArgs) Handles CenterParamsButton.Click
        If curcboUsersID > 0 Then
            Dim ClientID As Integer = GetClientIDForUserID(curcboUsersID)
            If ClientID >= 0 Then
                Dim frmParams As dbOnlineControls.dbEnDataGridForm
                ' The same center code is used to filter by the center code column of a table in
                ' the data database.
                frmParams = New dbOnlineControls.dbEnDataGridForm(sTools.mySQLServer.mySQLServers.mySQLData, "", "garnero_athina", "tblGPApp_CenterParams_General", "cboKodikosKentrouID = " & ClientID, False, True, True, 0, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
                frmParams.ShowDialog()
                frmParams.Dispose()
            Else
                MsgBox("Σφάλμα κατά την εύρεση του ID του πελάτη.", MsgBoxStyle.Exclamation)
            End If
        Else
            MsgBox("Επιλέξτε έναν χρήστη πρώτα.", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub CenterBeacon_Click(sender As System.Object, e As System.EventArgs) Handles CenterBeacon.Click
        If curcboUsersID > 0 Then
            Dim ClientID As Integer = GetClientIDForUserID(curcboUsersID)
            If ClientID >= 0 Then
                Dim frmBeacon As dbOnlineControls.dbEnDataGridForm
                ' Here the filter column is cboCenterCode, still taking the value from the
                ' admin-link lookup.
                frmBeacon = New dbOnlineControls.dbEnDataGridForm(sTools.mySQLServer.mySQLServers.mySQLData, "", "garnero_athina", "tblClients_NeedBeacon", "cboCenterCode = " & ClientID, False, True, True, 0, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
                frmBeacon.ShowDialog()
                frmBeacon.Dispose()
            Else
                MsgBox("Σφάλμα κατά την εύρεση του ID του πελάτη.", MsgBoxStyle.Exclamation)
            End If
        Else
            MsgBox("Επιλέξτε έναν χρήστη πρώτα.", MsgBoxStyle.Information)
        End If
    End Sub

#End Region

    Private Sub SetOrderSystemButton_Click(sender As System.Object, e As System.EventArgs) Handles SetOrderSystemButton.Click
        ' The lookup runs before the check, even when no user is selected. The order-system dialog
        ' opens only when the user ID is positive and a center code was found, and otherwise the
        ' click does nothing and shows no message.
        Dim ClientID As Integer = GetClientIDForUserID(curcboUsersID)
        If (curcboUsersID > 0) And (ClientID >= 0) Then
            Dim frm As New OrderSystemSetForm(ClientID, curcboUsersID, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
            frm.ShowDialog()
            frm.Dispose()
        End If

    End Sub
End Class
