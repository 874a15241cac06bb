''' <summary>
''' Lets the user pick a complete auto-fill plan and apply it to one typed user name or to each user
''' name returned by a typed SQL query. The constructor stores the MySQL host and credentials, opens
''' the local database, binds the plan list and builds the MySQL server object. Pressing start
''' reapplies the local database path and password, then runs AutoFillThread synchronously on the
''' click, which makes a fresh dbMaintainance and calls CompleteAutoFillStudent per user with the
''' selected plan ID and the shared LocalDB.
''' </summary>
Public Class AutoFillUsersForm
    Dim dbM As dbMaintainance
    Dim LocalDB As sTools.accServer
    Dim myServ As sTools.mySQLServer

    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        LocalDB = New sTools.accServer
        ' Path and password are read here from the designer defaults, and read again from
        ' those boxes when start is pressed.
        LocalDB.SetLocalDatabaseFullPath(LocalDBPath.Text, LocalDBPassword.Text)
        Dim dt As DataTable = Nothing
        Dim sqlS As String = "SELECT * FROM tblCompleteAutoFillPlans ORDER BY CompleteAutoFillPlanName ASC"
        ' On failure the plan list stays unbound, so SelectedValue is Nothing and CInt turns it
        ' into 0 when a run starts.
        If LocalDB.GetLocalDataTable(sqlS, dt) = True Then
            CompleteAutoFillPlanID.DataSource = dt
            ' The ID column becomes SelectedValue, which AutoFillThread passes to
            ' CompleteAutoFillStudent as the plan ID.
            CompleteAutoFillPlanID.ValueMember = "ID"
            CompleteAutoFillPlanID.DisplayMember = "CompleteAutoFillPlanName"
        Else
            MsgBox("AutoFillUsersForm.New > " & LocalDB.GetErrorMessage)
        End If

        myServ = New sTools.mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")
    End Sub

    Private Sub AutoFillThread()
        dbM = New dbMaintainance("", mySQLServerHost, mySQLUsers, mySQLUsersPasswords)

        If SingleUserName.Checked = True Then
            dbM.CompleteAutoFillStudent(SingleUserNameToAutoFill.Text, CInt(CompleteAutoFillPlanID.SelectedValue), LocalDB)
        ElseIf KentroUserNames.Checked = True Then
            MsgBox("not implemented yet", MsgBoxStyle.Information)
        ElseIf SqlSelectUsernames.Checked = True Then

            Dim dt As DataTable = Nothing
            Dim errorMessage As String = ""

            ' The text box is run as the query, so its result must have a UserName column.
            dt = myServ.GetDataTable(SqlUsernames.Text, myServ.GetParamArrayList("x", "x"), errorMessage)
            If dt Is Nothing = False Then
                ' Users are processed one after another in row order, each bracketed by
                ' timestamped console lines.
                For i As Integer = 0 To dt.Rows.Count - 1
                    Console.WriteLine(Now() & " > Started : " & dt.Rows(i).Item("UserName"))
                    dbM.CompleteAutoFillStudent(CStr(dt.Rows(i).Item("UserName")), CInt(CompleteAutoFillPlanID.SelectedValue), LocalDB)
                    Console.WriteLine(Now() & " > Ended : " & dt.Rows(i).Item("UserName"))
                    Console.WriteLine("---------------------------------------------------")
                Next
            Else
                MsgBox("#1 : " & errorMessage)
            End If
        End If

    End Sub

    Private Sub StartAutoFill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartAutoFill.Click
        ' Re-reading the boxes here lets edits made after the form opened take effect for this
        ' run.
        LocalDB.SetLocalDatabaseFullPath(LocalDBPath.Text, LocalDBPassword.Text)
        AutoFillThread()
    End Sub

    Private Sub AutoFillUsersForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

    End Sub
End Class
