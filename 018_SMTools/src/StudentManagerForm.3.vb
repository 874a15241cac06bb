Imports frmTools
Imports sTools
Imports galtaNix
Imports MySql.Data.MySqlClient

Partial Public Class StudentManagerForm
    Inherits System.Windows.Forms.Form

#Region "Private Data"
#End Region

#Region "StudentsOfKentro_Click"
    Private Sub StudentsOfKentro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StudentsOfKentro.Click
        ' The wait cursor set here is restored at the end of the handler on every branch,
        ' including the error-message branches, unless an exception escapes first.
        Me.Cursor = Cursors.WaitCursor

        ' TABLE DECLARATION
        Dim Students As String
        Dim KID As System.Data.DataTable

        ' DO NOT SHOW DISABLED STUDENTS
        Dim condString As String = ""
        ' When the checkbox is ticked, the filter keeps only students whose ExpireDate text, read
        ' as day/month/year, is today or later, who have none of Suspend, Finished or Stopped set,
        ' and whose TotalHours is still below MaxHours. The string starts with AND because it is
        ' appended to a WHERE clause that already exists.
        If DoNotShowDisabledStudents.Checked Then
            condString = " AND STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') >= NOW() AND (not Suspend AND not Finished AND not Stopped) AND tblUsers.TotalHours < tblUsers.MaxHours "
        End If
        ' The LEFT JOIN pairs each user with visits of the same student at the same centre, and
        ' the WHERE keeps either no visit (tblVisits.ID IS NULL) or only the visit with the
        ' largest ID, so each user yields one row. Students with no visits still appear, with a
        ' null LastSession. Text dates are converted with STR_TO_DATE. TotalDays is EndDate minus
        ' StartDate in days, so dates 30 days apart give 30. DaysInActive counts days from the
        ' last visit's end to now. The outer query re-sorts by LastSession, newest first.
        Students = "SELECT * FROM " _
                 & "(SELECT RealID, Name, SurName, Phones, UserName, Password, tblUsers.TotalHours, MaxHours, StudentType, (not Suspend AND not Finished AND not Stopped) as Active, tblVisits.VisitEnd AS LastSession," _
                 & " STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate," _
                 & " DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive," _
                 & " tblUsers.IsFrozen as `Παγωμένος`, tblUsers.FrozenDT as `Ημ Παγώματος`, tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`," _
                 & " tblUsers.ID, tblUsers.cboKodikosKentrou as KentroID, SpecialCategory, StudentClass, OtherInfo, FirstSyncDate as AccountCreated FROM tblUsers" _
                 & " LEFT JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou)" _
                 & " WHERE tblUsers.cboKodikosKentrou = @cbokk AND (tblVisits.ID IS NULL OR tblVisits.ID = (SELECT MAX(lv.ID) FROM tblVisits lv WHERE lv.cboStudentID = tblUsers.ID AND lv.cboKodikosKentrou = tblUsers.cboKodikosKentrou))" & condString & " ORDER BY UserName ASC, tblVisits.ID DESC) as mytemptable" _
                 & " ORDER BY mytemptable.LastSession DESC"

        Dim errstr As String = ""

        ' Val reads only the leading numeric part of the text, so "12abc" gives 12 and non-numeric
        ' or empty text gives 0. That 0 passes the check below and queries centre 0. Int rounds
        ' down, so "-0.5" becomes -1 and is rejected.
        Dim idk As Integer = Int(Val(Kentro.Text))
        If (idk >= 0) Then
            ' The centre code is bound as the @cbokk parameter. A Nothing result is treated as
            ' failure, and errstr then carries the message that is shown.
            KID = myS.GetDataTable(Students, myS.GetParamArrayList("@cbokk", idk), errstr)
            If Not KID Is Nothing Then
                SetStudentGrid(KID, "Μαθητές του κέντρου " & idk)
            Else
                MsgBox("StudentsOfKentro_Click. " & errstr)
            End If
        Else
            MsgBox("Ο κωδικός του κέντρου που δώσατε είναι λάθος")
        End If

        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "Finally close"
    Private Sub StudentManagerForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing this form raises the menu form so it is on top again.
        MenuForm.BringToFront()
    End Sub
#End Region

    Private Sub StudentManagerForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Resize events are ignored until ResizerInit is set, so myResizer is only called once
        ' that flag is true.
        If (ResizerInit) Then myResizer.ResizeCurrentForm()
    End Sub

    ''' <summary>
    ''' Substring search over several student columns. Its scope depends on the user's
    ''' AccessToAllStudents flag and on whether a centre code is typed in Kentro.
    ''' </summary>
    Private Sub StudentsMatching_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StudentsMatching.Click
        '*** Find Students whose name,surname,username,phones match the search criterium
        Me.Cursor = Cursors.WaitCursor

        ' TABLE DECLARATION
        Dim Students As String
        Dim Title As String
        Dim ST As System.Data.DataTable = Nothing
        Dim errstr As String = ""
        Dim KenID As Integer


        Dim SearchString As String = UsernameFilter.Text

        ' If Kentro is not "" get its ID
        If Kentro.Text <> "" Then
            KenID = Int(Val(Kentro.Text))
        Else
            KenID = -1
        End If

        ' HOW AM I SELECTING USERS? Using which middle table is this app?
        If (SearchString <> "") Then

            ' DO NOT SHOW DISABLED STUDENTS
            Dim condString As String = ""
            If DoNotShowDisabledStudents.Checked Then
                ' This is the same active-student filter as in StudentsOfKentro_Click. It starts
                ' with AND because each query below already has a WHERE clause.
                condString = " AND STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') >= NOW() AND (not Suspend AND not Finished AND not Stopped) AND tblUsers.TotalHours < tblUsers.MaxHours "
            End If

            ' The flag comes from the first row of tblGMUser_Params in the logged-in user's
            ' dataset. When true, any student may be searched; otherwise only students in the
            ' user's own selection lists.
            If (myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params")(0)("AccessToAllStudents")) Then
                If KenID >= 0 Then 'Use oly specific Kentro's Students
                    ' Here the latest-visit condition sits inside the LEFT JOIN's ON clause rather
                    ' than the WHERE, so users without visits keep a row with null visit columns.
                    ' The outer GROUP BY UserName leaves one row per username before sorting by
                    ' LastSession, newest first.
                    Students = "SELECT * FROM " _
                             & "(SELECT RealID, Name, SurName, Phones, UserName, Password, tblUsers.TotalHours, MaxHours, StudentType, (not Suspend AND not Finished AND not Stopped) as Active, tblVisits.VisitEnd AS LastSession," _
                             & " STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate," _
                             & " DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive," _
                             & " tblUsers.IsFrozen as `Παγωμένος`, tblUsers.FrozenDT as `Ημ Παγώματος`, tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`," _
                             & " tblUsers.ID, tblUsers.cboKodikosKentrou as KentroID, OtherInfo, SpecialCategory, StudentClass," _
                             & " FirstSyncDate as AccountCreated FROM tblUsers" _
                             & " LEFT JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou))" _
                             & " WHERE (tblUsers.cboKodikosKentrou = @cbokk) " _
                             & "AND (tblUsers.UserName LIKE @searchstr OR tblUsers.Name LIKE @searchstr OR tblUsers.SurName LIKE @searchstr OR tblUsers.Phones LIKE @searchstr OR tblUsers.OtherInfo LIKE @searchstr OR tblUsers.SpecialCategory LIKE @searchstr OR tblUsers.StudentClass LIKE @searchstr)" _
                             & condString _
                             & " ORDER BY UserName ASC, tblVisits.ID DESC) as mytemptable" _
                             & " GROUP BY mytemptable.UserName ORDER BY mytemptable.LastSession DESC"
                    ' The search text is wrapped in % on both sides, making LIKE a substring
                    ' match, so "ann" matches "Joanna". The same parameter is tested against seven
                    ' columns, and a row matching any one of them is kept.
                    ST = myS.GetDataTable(Students, myS.GetParamArrayList("@cbokk", KenID, "@searchstr", "%" & SearchString & "%"), errstr)
                    Title = "Μαθητές που περιέχουν [" & SearchString & "] και είναι του κέντρου " & CStr(KenID)
                Else ' Use all of Students in myu database
                    ' This is the all-centres variant: it has no @cbokk condition, and KentroID is
                    ' the first column so the centre of each hit is visible.
                    Students = "SELECT * FROM " _
                             & "(SELECT tblUsers.cboKodikosKentrou as KentroID, RealID, Name, SurName, Phones, UserName, Password, tblUsers.TotalHours, MaxHours, StudentType, (not Suspend AND not Finished AND not Stopped) as Active, tblVisits.VisitEnd AS LastSession," _
                             & " STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate, " _
                             & " DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive," _
                             & " tblUsers.IsFrozen as `Παγωμένος`, tblUsers.FrozenDT as `Ημ Παγώματος`, tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`," _
                             & " tblUsers.ID, OtherInfo, SpecialCategory, StudentClass, FirstSyncDate as AccountCreated FROM tblUsers" _
                             & " LEFT JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou))" _
                             & " WHERE (tblUsers.UserName LIKE @searchstr OR tblUsers.Name LIKE @searchstr OR tblUsers.SurName LIKE @searchstr OR tblUsers.Phones LIKE @searchstr OR tblUsers.OtherInfo LIKE @searchstr OR tblUsers.SpecialCategory LIKE @searchstr OR tblUsers.StudentClass LIKE @searchstr)" _
                             & condString _
                             & " ORDER BY UserName ASC, tblVisits.ID DESC) as mytemptable" _
                             & " GROUP BY mytemptable.UserName ORDER BY mytemptable.LastSession DESC"
                    ST = myS.GetDataTable(Students, myS.GetParamArrayList("@searchstr", "%" & SearchString & "%"), errstr)
                    Title = "Μαθητές που περιέχουν [" & SearchString & "]"
                End If
            Else
                ' The logged-in user's ID picks which selection rows below apply to this user.
                Dim uid As Integer = myApp.UserLoggedIn.UserAppRow("ID")
                ' A student is visible if their RealID is included individually (Selection=1) or
                ' belongs to a centre included for this user (Selection=1), and is not excluded
                ' individually or by centre (Selection=0). For example, with centre 5 included and
                ' one of its students excluded individually, that student is hidden while the rest
                ' of centre 5 shows. This search covers six columns, not StudentClass.
                Students = "SELECT * FROM " _
                         & "(SELECT tblUsers.cboKodikosKentrou as KentroID, Name, SurName, Phones, UserName, Password, tblUsers.TotalHours, MaxHours, StudentType,(not Suspend AND not Finished AND not Stopped) as Active, tblVisits.VisitEnd AS LastSession," _
                         & " STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate," _
                         & "DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive," _
                         & " tblUsers.SpecialCategory, tblUsers.IsFrozen as `Παγωμένος`, tblUsers.FrozenDT as `Ημ Παγώματος`, tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`, tblUsers.ID, OtherInfo, RealID, FirstSyncDate as AccountCreated FROM tblUsers" _
                         & " LEFT JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou))" _
                         & " WHERE (tblUsers.UserName LIKE @searchstr OR tblUsers.Name LIKE @searchstr OR tblUsers.SurName LIKE @searchstr OR tblUsers.Phones LIKE @searchstr OR tblUsers.OtherInfo LIKE @searchstr OR tblUsers.SpecialCategory LIKE @searchstr) " _
                         & condString _
                         & "AND ((RealID IN (SELECT cboStudentRealID FROM garnero_applications.tblGMUser_SingleStudentsSelect WHERE cboUsersID  = " & uid & " AND Selection=1) OR RealID IN (SELECT RealID FROM garnero_athina.tblUsers WHERE cboKodikosKentrou IN (SELECT cboCenterCode FROM garnero_applications.tblGMUser_CenterStudentsSelect WHERE cboUsersID = " & uid & " AND Selection=1))) AND NOT (RealID IN (SELECT cboStudentRealID FROM garnero_applications.tblGMUser_SingleStudentsSelect WHERE cboUsersID = " & uid & " AND Selection=0) OR RealID IN (SELECT RealID FROM garnero_athina.tblUsers WHERE cboKodikosKentrou IN (SELECT cboCenterCode FROM garnero_applications.tblGMUser_CenterStudentsSelect WHERE  cboUsersID = " & uid & " AND Selection = 0))))" _
                         & " ORDER BY UserName ASC, tblVisits.ID DESC) as mytemptable" _
                         & " GROUP BY mytemptable.UserName ORDER BY mytemptable.LastSession DESC"
                ' Only @searchstr is bound as a parameter; the user ID is already part of the SQL
                ' text as an integer.
                ST = myS.GetDataTable(Students, myS.GetParamArrayList("@searchstr", "%" & SearchString & "%"), errstr)
                Title = "Μαθητές που περιέχουν [" & SearchString & "]"
            End If

            ' All three search branches end here, sharing the same grid display and error message.
            If Not ST Is Nothing Then
                SetStudentGrid(ST, Title)
            Else
                MsgBox("StudentsMatching_Click. " & errstr)
            End If


        Else
            ' An empty search box runs no query and only shows a hint.
            MsgBox("Πληκτρολογήστε το όνομα, επώνυμο, username ή τηλέφωνο, email του μαθητή προς αναζήτηση.")

        End If
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Lists every student the user may see, with no search text, newest last session first.
    ''' </summary>
    Private Sub AllStudents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllStudents.Click
        Me.Cursor = Cursors.WaitCursor
        ' TABLE DECLARATION
        Dim Students As String
        Dim ST As System.Data.DataTable = Nothing
        Dim errstr As String = ""
        Dim condString As String = ""

        ' DO NOT SHOW DISABLED STUDENTS
        If DoNotShowDisabledStudents.Checked Then
            ' Unlike the other handlers, this filter has no leading AND or WHERE; each branch
            ' below adds the joining keyword its query needs.
            condString = " STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') >= NOW() AND (not Suspend AND not Finished AND not Stopped) AND tblUsers.TotalHours < tblUsers.MaxHours "
        End If

        ' HOW AM I SELECTING USERS? Using which middle table is this app?
        If (myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params")(0)("AccessToAllStudents")) Then
            ' The unrestricted query has no other WHERE, so the filter needs the keyword itself.
            ' If the box is unchecked, condString stays empty and the LEFT JOIN runs straight into
            ' ORDER BY.
            If DoNotShowDisabledStudents.Checked Then
                condString = " WHERE" & condString
            End If
            ' The join and grouping logic match the search queries, but there is no text
            ' condition, so all users come back with their latest visit.
            Students = "SELECT * FROM " _
                     & "(SELECT tblUsers.cboKodikosKentrou as KentroID, Name, SurName, Phones, UserName, Password, tblUsers.TotalHours, MaxHours, StudentType, (not Suspend AND not Finished AND not Stopped) as Active, tblVisits.VisitEnd AS LastSession," _
                     & " STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate," _
                     & " DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive, StudentClass," _
                     & " tblUsers.IsFrozen as `Παγωμένος`, tblUsers.FrozenDT as `Ημ Παγώματος`, tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`, tblUsers.ID, OtherInfo, RealID, FirstSyncDate as AccountCreated FROM tblUsers" _
                     & " LEFT JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou)) " & condString _
                     & "ORDER BY UserName ASC, tblVisits.ID DESC) as mytemptable" _
                     & " GROUP BY mytemptable.UserName ORDER BY mytemptable.LastSession DESC"

            ' The SQL has no placeholders, so the parameter pair passed here is not referenced by
            ' the query.
            ST = myS.GetDataTable(Students, myS.GetParamArrayList("x", "x"), errstr)
        Else
            If DoNotShowDisabledStudents.Checked Then
                ' Here the filter sits between WHERE and the selection clause, so it needs a
                ' trailing AND. When unchecked, WHERE is followed directly by the selection
                ' clause.
                condString &= " AND "
            End If

            Dim uid As Integer = myApp.UserLoggedIn.UserAppRow("ID")
            ' This uses the same include/exclude rule over individual and centre selections as the
            ' restricted search, applied to all of this user's students.
            Students = "SELECT * FROM " _
                     & "(SELECT tblUsers.cboKodikosKentrou as KentroID, Name, SurName, Phones, UserName, Password, tblUsers.TotalHours, MaxHours, StudentType,(not Suspend AND not Finished AND not Stopped) as Active, tblVisits.VisitEnd AS LastSession," _
                     & " STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate,DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive, StudentClass," _
                     & " tblUsers.IsFrozen as `Παγωμένος`, tblUsers.FrozenDT as `Ημ Παγώματος`, tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`, tblUsers.ID, OtherInfo, RealID, FirstSyncDate as AccountCreated FROM tblUsers" _
                     & " LEFT JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou))" _
                     & " WHERE " & condString & "((RealID IN (SELECT cboStudentRealID FROM garnero_applications.tblGMUser_SingleStudentsSelect WHERE cboUsersID  = " & uid & " AND Selection=1) OR RealID IN (SELECT RealID FROM garnero_athina.tblUsers WHERE cboKodikosKentrou IN (SELECT cboCenterCode FROM garnero_applications.tblGMUser_CenterStudentsSelect WHERE cboUsersID = " & uid & " AND Selection=1))) AND NOT (RealID IN (SELECT cboStudentRealID FROM garnero_applications.tblGMUser_SingleStudentsSelect WHERE cboUsersID = " & uid & " AND Selection=0) OR RealID IN (SELECT RealID FROM garnero_athina.tblUsers WHERE cboKodikosKentrou IN (SELECT cboCenterCode FROM garnero_applications.tblGMUser_CenterStudentsSelect WHERE  cboUsersID = " & uid & " AND Selection = 0))))" _
                     & " ORDER BY UserName ASC, tblVisits.ID DESC) as mytemptable" _
                     & " GROUP BY mytemptable.UserName ORDER BY mytemptable.LastSession DESC"
            ST = myS.GetDataTable(Students, myS.GetParamArrayList("x", "x"), errstr)
        End If

        ' Both branches share this display. The grid title is fixed whether or not the
        ' active-student filter was used.
        If Not ST Is Nothing Then
            SetStudentGrid(ST, "Όλοι οι μαθητές χωρίς κανένα περιορισμό")
        Else
            MsgBox("StudentsMatching_Click. " & errstr)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub EditStudent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditStudent.Click
        Me.Cursor = Cursors.WaitCursor
        ' Exactly one selected row is required; no selection and multiple selections each get
        ' their own message.
        If StudentsGrid.SelectedRows.Count = 1 Then
            ' The username is read from the CurrentRow cell named UserName, a column that every
            ' query in this file selects.
            Dim UsernameToEdit As String = StudentsGrid.CurrentRow.Cells("UserName").Value
            ' EditStudentType from tblGMUser_SM_Params picks the editor. A value of 1 without
            ' Shift opens CreateEditUsernameForm in edit mode; 1 with Shift held, or 2, opens
            ' ClientEditUsernameForm; any other value shows a no-access message.
            If (myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("EditStudentType") = 1) AndAlso (Not My.Computer.Keyboard.ShiftKeyDown) Then
                Dim aForm As New CreateEditUsernameForm(CreateEditUsernameForm.FormModes.EditMode, myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, UsernameToEdit)
                ' The cursor is reset before Show because the editor opens modelessly and this
                ' handler returns at once.
                Me.Cursor = Cursors.Default
                aForm.Show()
            ElseIf (myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("EditStudentType") = 2) Or ((myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("EditStudentType") = 1) AndAlso (My.Computer.Keyboard.ShiftKeyDown)) Then
                ' The user's IsAdminUser flag from tblGMUser_Params is passed along with the
                ' server connection settings.
                Dim aForm As New ClientEditUsernameForm(UsernameToEdit, myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params")(0)("IsAdminUser"), myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords)
                Me.Cursor = Cursors.Default
                aForm.Show()
            Else
                MsgBox("Δεν σας έχει δοθεί πρόσβαση στην δυνατότητα επεξεργασίας μαθητή.", MsgBoxStyle.Information)
            End If
        ElseIf StudentsGrid.SelectedRows.Count = 0 Then
            MsgBox("Επιλέξτε πρώτα τον μαθητή που θέλετε να επεξεργαστείτε.")
        Else
            MsgBox("Επιλέξετε έναν μόνο μαθητή για να επεξεργαστείτε τα δεδομένα του.")
        End If
        Me.Cursor = Cursors.Default
    End Sub


End Class
