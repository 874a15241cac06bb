Partial Public Class StudentManagerForm
    Inherits System.Windows.Forms.Form

#Region "Frozen accounts"
    Private Sub FrozenUsers_Click(sender As Object, e As EventArgs) Handles FrozenUsers.Click
        Me.Cursor = Cursors.WaitCursor

        Dim ST As DataTable
        Dim errstr As String = ""
        Dim condString As String = ""
        Dim KenID As Integer = -1
        Dim UserAppID As Integer = -1

        ' Frozen accounts have expired on purpose, so the "hide disabled students" filter is not
        ' applied here.
        If myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params")(0)("AccessToAllStudents") Then
            If Kentro.Text <> "" Then
                KenID = Int(Val(Kentro.Text))
                condString = " AND tblUsers.cboKodikosKentrou = @cbokk"
            End If
        Else
            UserAppID = myApp.UserLoggedIn.UserAppRow("ID")
            condString = " AND ((RealID IN (SELECT cboStudentRealID FROM garnero_applications.tblGMUser_SingleStudentsSelect WHERE cboUsersID = @userappid AND Selection=1) OR RealID IN (SELECT RealID FROM garnero_athina.tblUsers WHERE cboKodikosKentrou IN (SELECT cboCenterCode FROM garnero_applications.tblGMUser_CenterStudentsSelect WHERE cboUsersID = @userappid AND Selection=1))) AND NOT (RealID IN (SELECT cboStudentRealID FROM garnero_applications.tblGMUser_SingleStudentsSelect WHERE cboUsersID = @userappid AND Selection=0) OR RealID IN (SELECT RealID FROM garnero_athina.tblUsers WHERE cboKodikosKentrou IN (SELECT cboCenterCode FROM garnero_applications.tblGMUser_CenterStudentsSelect WHERE cboUsersID = @userappid AND Selection = 0))))"
        End If

        Dim Students As String = "SELECT * FROM " _
                 & "(SELECT tblUsers.cboKodikosKentrou as KentroID, Name, SurName, Phones, UserName, Password, tblUsers.TotalHours, MaxHours, StudentType, (not Suspend AND not Finished AND not Stopped) as Active, tblVisits.VisitEnd AS LastSession," _
                 & " STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate," _
                 & " DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive, StudentClass," _
                 & " tblUsers.IsFrozen as `Παγωμένος`, tblUsers.FrozenDT as `Ημ Παγώματος`, tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`, tblUsers.ID, OtherInfo, RealID, FirstSyncDate as AccountCreated FROM tblUsers" _
                 & " LEFT JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou))" _
                 & " WHERE tblUsers.IsFrozen <> 0" & condString _
                 & " ORDER BY UserName ASC, tblVisits.ID DESC) as mytemptable" _
                 & " GROUP BY mytemptable.UserName ORDER BY mytemptable.LastSession DESC"

        ST = myS.GetDataTable(Students, myS.GetParamArrayList("@cbokk", KenID, "@userappid", UserAppID), errstr)

        If ST IsNot Nothing Then
            SetStudentGrid(ST, "Παγωμένοι λογαριασμοί")
        Else
            MsgBox("FrozenUsers_Click. " & errstr)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub UserFreeze_Click(sender As Object, e As EventArgs) Handles UserFreeze.Click
        SetSelectedStudentsFrozen(True)
    End Sub

    Private Sub UserUnFreeze_Click(sender As Object, e As EventArgs) Handles UserUnFreeze.Click
        SetSelectedStudentsFrozen(False)
    End Sub

    ''' <summary>
    ''' Each selected student is frozen or unfrozen on its own; a failure is listed and the rest go
    ''' on.
    ''' </summary>
    Private Sub SetSelectedStudentsFrozen(ByVal Freeze As Boolean)
        If StudentsGrid.SelectedRows.Count = 0 Then
            MsgBox("Δεν επιλέξατε κανένα μαθητή")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Dim myStudentManager As New StudentManager(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", True)
        Dim ErrMessage As String = ""
        Dim Done As Boolean

        For Each row As DataGridViewRow In StudentsGrid.SelectedRows
            If Freeze Then
                Done = myStudentManager.FreezeUser(CInt(row.Cells("RealID").Value))
            Else
                Done = myStudentManager.UnFreezeUser(CInt(row.Cells("RealID").Value))
            End If
            If Not Done Then ErrMessage &= row.Cells("UserName").Value & " : " & myStudentManager.GetErrorMessage() & vbCr
        Next
        Me.Cursor = Cursors.Default

        If ErrMessage <> "" Then
            MsgBox("Δημιουργήθηκαν τα παρακάτω προβλήματα : " & vbCr & ErrMessage, MsgBoxStyle.Exclamation)
        ElseIf Freeze Then
            MsgBox("Οι επιλεγμένοι λογαριασμοί παγώθηκαν.", MsgBoxStyle.Information)
        Else
            MsgBox("Οι επιλεγμένοι λογαριασμοί ξεπαγώθηκαν.", MsgBoxStyle.Information)
        End If
    End Sub
#End Region

#Region "Session history"
    ' The platform records a student's sessions under the product code in the student's OtherInfo; one
    ' viewer opens per selected student, with the session report settings of the user, as the codes
    ' manager opens one per code.
    Private Sub StudentSessionReport_Click(sender As Object, e As EventArgs) Handles StudentSessionReport.Click
        Me.Cursor = Cursors.WaitCursor

        Dim CodeDT As DataTable
        Dim errstr As String = ""
        For Each row As DataGridViewRow In StudentsGrid.SelectedRows
            CodeDT = myS.GetDataTable("SELECT `ID` FROM `tblProductCodesGlobal` WHERE `ProductCode` = @ProductCode", myS.GetParamArrayList("@ProductCode", row.Cells("OtherInfo").Value & ""), errstr)
            If CodeDT IsNot Nothing AndAlso CodeDT.Rows.Count = 1 Then
                Dim SessionLoader As New sessionTools.SessionViewerFrm(myS, sessionTools.SessionViewerFrm.PivotIDTypes.ProductCodeGlobal, CodeDT.Rows(0)("ID"), myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("SessionReportShowSearchTools"), myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("SessionReportShowExtraSessionInfo"), False, myApp.mylesson_ldbName)
                SessionLoader.Show()
            Else
                MsgBox("Δεν βρέθηκε ο κωδικός προϊόντος του μαθητή " & row.Cells("UserName").Value & ", οπότε δεν υπάρχει ιστορικό. " & errstr, MsgBoxStyle.Information)
            End If
        Next
        Me.Cursor = Cursors.Default
    End Sub
#End Region

End Class
