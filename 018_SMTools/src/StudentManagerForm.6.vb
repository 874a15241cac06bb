Imports galtaNix
Imports uTools
Imports sTools
Imports MySql.Data.MySqlClient

Partial Public Class StudentManagerForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the student grid with students whose latest visit ended within ActiveDaysLimit days
    ''' and whose account is not suspended, finished or stopped. Which query runs depends on the
    ''' logged-in user's permission flag and on whether Kentro holds a code.
    ''' </summary>
    Private Sub StudentsActive_Click(sender As Object,
                                         e As EventArgs) Handles StudentsActive.Click
        Me.Cursor = Cursors.WaitCursor
        Dim CurrentGridLegend As String
        Dim DaysInActive As Integer
        Dim ActiveStudentsDT As DataTable
        Dim Kentro_ As Integer
        Dim myerr As String = ""
        Dim mySQL As String
        ' The control value becomes the day limit. For example, 30 keeps students whose last visit
        ' ended 0 to 30 days ago, because DATEDIFF(NOW(), VisitEnd) counts whole calendar days.
        DaysInActive = Convert.ToInt32(ActiveDaysLimit.Value)
        ' Val reads the leading number of the text and Int drops any fraction, so "12abc" gives 12
        ' and "7.9" gives 7. Text with no leading digits, such as "abc", gives 0, which is still a
        ' non-negative code and is used as a filter.
        If (Kentro.Text <> "") Then
            Kentro_ = Int(Val(Kentro.Text))
        Else
            ' A blank box gives -1, which the branch below treats as no code filter.
            Kentro_ = -1
        End If
        ' The permission flag is read from the first row of tblGMUser_Params. ElementAtOrDefault
        ' yields Nothing when that table has no rows, and indexing Nothing throws. Users with the
        ' flag see every student, optionally narrowed by Kentro. All other users see only the
        ' students granted by their selection lists.
        If CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params").AsEnumerable().ElementAtOrDefault(0)("AccessToAllStudents")) Then
            ' Any negative value, including the -1 from an empty box, skips the cboKodikosKentrou
            ' condition.
            If Kentro_ >= 0 Then
                ' The ON clause pairs each tblUsers row only with the visit of highest ID for the
                ' same student and code, so LastSession is that visit's VisitEnd. A student with
                ' no visits keeps NULL there, which makes DaysInActive NULL; NULL <= @daysinactive
                ' is never true, so that student never passes the outer filter. The inner ORDER BY
                ' and the GROUP BY UserName leave one row per UserName, ordered by newest session
                ' first. StartDate, ExpireDate and EndDate are parsed from day/month/year text.
                mySQL = "SELECT * FROM (SELECT * FROM " +
            "(SELECT " +
                "DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive, " +
                "Name, " +
                "SurName, " +
                "Phones, " +
                "UserName, " +
                "Password, " +
                "tblUsers.TotalHours, " +
                "MaxHours, " +
                "StudentType, " +
                "(not Suspend AND not Finished AND not Stopped) as HasAccess, " +
                "tblVisits.VisitEnd AS LastSession, " +
                "STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, " +
                "STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate, " +
                "DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, " +
                "tblUsers.IsFrozen as `Παγωμένος`, " +
                "tblUsers.FrozenDT as `Ημ Παγώματος`, " +
                "tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`, " +
                "tblUsers.ID, " +
                "StudentClass, " +
                 "tblUsers.cboKodikosKentrou as KentroID, " +
                "OtherInfo, " +
                "RealID, " +
                "FirstSyncDate as AccountCreated " +
            "FROM tblUsers LEFT JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou)) " +
            "WHERE tblUsers.cboKodikosKentrou = @cbokk " +
            "ORDER BY UserName ASC, tblVisits.ID DESC) as mytemptable " +
        "GROUP BY mytemptable.UserName ORDER BY mytemptable.LastSession DESC) as t2 WHERE " +
            "DaysInActive <= @daysinactive AND " +
            "HasAccess = TRUE"

                ' Both placeholders are bound by name. A Nothing result signals failure and leaves
                ' the reason in myerr, which is checked after all branches.
                ActiveStudentsDT = myS.GetDataTable(mySQL, myS.GetParamArrayList("@cbokk", Kentro_, "@daysinactive", DaysInActive), myerr, False, -1, False, Nothing, Nothing)
                ' The caption includes the day limit and the code, so the grid shows which filter
                ' produced it.
                CurrentGridLegend = "Μαθητές που έχουν κάνει μάθημα τις τελευταίες " + DaysInActive.ToString + " μέρες" + " και είναι του κέντρου " + Kentro_.ToString
            Else
                ' This is the same query without the cboKodikosKentrou condition, so students of
                ' every code are listed. KentroID is moved to the first column. TotalDays is the
                ' day count from StartDate to EndDate; for example, the 1st to the 31st of one
                ' month gives 30.
                mySQL = "SELECT * FROM (SELECT * FROM " +
                "(SELECT " +
                        "DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive, " +
                        "tblUsers.cboKodikosKentrou as KentroID, " +
                        "Name, " +
                        "SurName, " +
                        "Phones, " +
                        "UserName, " +
                        "Password, " +
                        "tblUsers.TotalHours, " +
                        "MaxHours, " +
                        "StudentType, " +
                        "(not Suspend AND not Finished AND not Stopped) as HasAccess, " +
                        "tblVisits.VisitEnd AS LastSession, " +
                        "STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, " +
                        "STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate, " +
                        "DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, " +
                        "tblUsers.IsFrozen as `Παγωμένος`, " +
                        "tblUsers.FrozenDT as `Ημ Παγώματος`, " +
                        "tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`, " +
                        "tblUsers.ID, " +
                        "StudentClass, " +
                        "OtherInfo, " +
                        "RealID, " +
                        "FirstSyncDate as AccountCreated " +
                "FROM tblUsers LEFT JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou)) " +
                "ORDER BY UserName ASC, tblVisits.ID DESC) as mytemptable " +
                "GROUP BY mytemptable.UserName ORDER BY mytemptable.LastSession DESC) as t2 WHERE " +
                    "DaysInActive <= @daysinactive AND " +
                    "HasAccess = TRUE"


                ' Only @daysinactive is bound, because this SQL has no @cbokk placeholder.
                ActiveStudentsDT = myS.GetDataTable(mySQL, myS.GetParamArrayList("@daysinactive", DaysInActive), myerr, False, -1, False, Nothing, Nothing)
                CurrentGridLegend = "Μαθητές που έχουν κάνει μάθημα τις τελευταίες " + DaysInActive.ToString + " μέρες"
            End If
        Else
            ' The ID of the logged-in user's application row keys all four selection-list lookups
            ' in the query below.
            Dim UserAppID As Integer = myApp.UserLoggedIn.UserAppRow("ID")
            ' A student is included if their RealID was chosen individually with Selection=1, or
            ' if it belongs to a code chosen with Selection=1. A student is excluded by the same
            ' two lists with Selection=0. The NOT wraps both exclusions, so an exclusion overrides
            ' an inclusion. For example, a student whose code is included but who is individually
            ' marked 0 is left out. Unlike the other branches, this one also requires TotalHours <
            ' MaxHours and an ExpireDate after today.
            mySQL = "SELECT * FROM (SELECT * FROM " +
            "(SELECT " +
                "tblUsers.cboKodikosKentrou as KentroID, " +
                "Name, SurName, " +
                "Phones, UserName, " +
                "Password, " +
                "tblUsers.TotalHours, " +
                "MaxHours, " +
                "StudentType,(not Suspend AND not Finished AND not Stopped) as HasAccess, " +
                "tblVisits.VisitEnd AS LastSession, " +
                "STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, " +
                "STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate," +
                "DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, " +
                "DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive, " +
                "tblUsers.IsFrozen as `Παγωμένος`, " +
                "tblUsers.FrozenDT as `Ημ Παγώματος`, " +
                "tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`, " +
                "tblUsers.ID, " +
                "StudentClass, " +
                "OtherInfo, " +
                "RealID, " +
                "FirstSyncDate as AccountCreated " +
                "FROM tblUsers LEFT JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou)) " +
                "WHERE ((RealID IN (SELECT cboStudentRealID FROM garnero_applications.tblGMUser_SingleStudentsSelect WHERE cboUsersID  = @userappid AND Selection=1) OR RealID IN (SELECT RealID FROM garnero_athina.tblUsers WHERE cboKodikosKentrou IN (SELECT cboCenterCode FROM garnero_applications.tblGMUser_CenterStudentsSelect WHERE cboUsersID = @userappid AND Selection=1))) " +
                "AND NOT (RealID IN (SELECT cboStudentRealID FROM garnero_applications.tblGMUser_SingleStudentsSelect WHERE cboUsersID = @userappid AND Selection=0) " +
                    "OR RealID IN (SELECT RealID FROM garnero_athina.tblUsers WHERE cboKodikosKentrou IN (SELECT cboCenterCode FROM garnero_applications.tblGMUser_CenterStudentsSelect WHERE " +
                    " cboUsersID = @userappid AND Selection = 0)))) " +
                "ORDER BY UserName ASC, tblVisits.ID DESC) as mytemptable " +
            "GROUP BY mytemptable.UserName ORDER BY mytemptable.LastSession DESC) as t2 WHERE " +
                "DaysInActive <= @daysinactive AND " +
                "HasAccess = TRUE AND " +
                "TotalHours < MaxHours AND " +
                "ExpireDate > CURDATE()"

            ' @userappid appears four times in the SQL but is bound once by name, alongside the
            ' day limit.
            ActiveStudentsDT = myS.GetDataTable(mySQL, myS.GetParamArrayList("@daysinactive", DaysInActive, "@userappid", UserAppID), myerr, False, -1, False, Nothing, Nothing)
            ' The caption has no code part because Kentro.Text plays no role in this branch.
            CurrentGridLegend = "Μαθητές που έχουν κάνει μάθημα τις τελευταίες " + DaysInActive.ToString + " μέρες"
        End If
        ' When the query fails, the grid keeps its previous contents and only the error text is
        ' shown.
        If (ActiveStudentsDT IsNot Nothing) Then
            SetStudentGrid(ActiveStudentsDT, CurrentGridLegend)
        Else
            MsgBox("StudentsActive_Click. " + myerr)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lists students whose UserName appears in tblConcurrentUserNames, each with their latest
    ''' visit. It uses the same permission split and Kentro handling as the active-students handler,
    ''' but has no day limit and no access filter.
    ''' </summary>
    Private Sub StudentsOnline_Click(sender As Object,
                                         e As EventArgs) Handles StudentsOnline.Click
        Me.Cursor = Cursors.WaitCursor
        Dim Kentro_ As Integer
        Dim myerr As String = ""
        Dim mySQL As String
        Dim CurrentGridLegend As String
        Dim CurrentStudentsDT As DataTable
        ' As before, a blank box gives -1, and text with no leading number gives 0.
        If (Kentro.Text <> "") Then
            Kentro_ = Int(Val(Kentro.Text))
        Else
            Kentro_ = -1
        End If
        ' The same first-row permission flag decides between the all-students queries and the
        ' selection-list query.
        If CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params").AsEnumerable().ElementAtOrDefault(0)("AccessToAllStudents")) Then
            If Kentro_ >= 0 Then
                ' The INNER JOIN with tblVisits drops students who have no visit at all. The INNER
                ' JOIN with tblConcurrentUserNames keeps only usernames present in that table,
                ' which is why UserName is qualified with tblUsers. The access expression is named
                ' Active here and is only displayed, not filtered on, so suspended, finished or
                ' stopped students still appear.
                mySQL = "SELECT * FROM " +
                "(SELECT " +
                    "Name, " +
                    "SurName, " +
                    "Phones, " +
                    "tblUsers.UserName, " +
                    "Password, " +
                    "tblUsers.TotalHours, " +
                    "MaxHours, " +
                    "StudentType, " +
                    "(not Suspend AND not Finished AND not Stopped) as Active, " +
                    "tblVisits.VisitEnd AS LastSession,  " +
                    "STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, " +
                    "STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate, " +
                    "DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, " +
                    "DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive, " +
                    "tblUsers.IsFrozen as `Παγωμένος`, " +
                    "tblUsers.FrozenDT as `Ημ Παγώματος`, " +
                    "tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`, " +
                     "tblUsers.ID, " +
                     "tblUsers.cboKodikosKentrou as KentroID, " +
                    "StudentClass, " +
                    "OtherInfo, " +
                    "RealID, " +
                    "FirstSyncDate as AccountCreated " +
                "FROM tblUsers INNER JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou)) " +
                "INNER JOIN tblConcurrentUserNames ON tblUsers.UserName = tblConcurrentUserNames.UserName " +
                "WHERE (tblUsers.cboKodikosKentrou = @cbokk) " +
                    "ORDER BY UserName ASC, tblVisits.ID DESC)" +
                " as mytemptable GROUP BY mytemptable.UserName ORDER BY mytemptable.LastSession DESC"

                ' Only @cbokk is bound. A Nothing result leaves the reason in myerr.
                CurrentStudentsDT = myS.GetDataTable(mySQL, myS.GetParamArrayList("@cbokk", Kentro_), myerr, False, -1, False, Nothing, Nothing)
                ' The caption includes the code used as the filter.
                CurrentGridLegend = "Μαθητές που βρίσκονται online αυτή τη στιγμή" + " και είναι του κέντρου " + Kentro_.ToString
            Else
                ' This is the same online query without any code condition, so it contains no
                ' placeholders.
                mySQL = "SELECT * FROM " +
                         "(SELECT " +
                             "tblUsers.cboKodikosKentrou as KentroID, " +
                             "Name, " +
                             "SurName, " +
                             "Phones, " +
                             "tblUsers.UserName, " +
                             "Password, " +
                             "tblUsers.TotalHours, " +
                             "MaxHours, " +
                             "StudentType, " +
                             "(not Suspend AND not Finished AND not Stopped) as Active, " +
                             "tblVisits.VisitEnd AS LastSession,  " +
                             "STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, " +
                             "STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate, " +
                             "DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, " +
                             "DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive, " +
                             "StudentClass, " +
                             "tblUsers.IsFrozen as `Παγωμένος`, " +
                             "tblUsers.FrozenDT as `Ημ Παγώματος`, " +
                             "tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`, " +
                             "tblUsers.ID, " +
                             "OtherInfo, " +
                             "RealID, " +
                             "FirstSyncDate as AccountCreated " +
                         "FROM tblUsers INNER JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou)) " +
                         "INNER JOIN tblConcurrentUserNames ON tblUsers.UserName = tblConcurrentUserNames.UserName " +
                         "ORDER BY UserName ASC, tblVisits.ID DESC)" +
                         " as mytemptable GROUP BY mytemptable.UserName ORDER BY mytemptable.LastSession DESC"
                ' The SQL has no placeholders, so the "x" pair given here matches none of them.
                CurrentStudentsDT = myS.GetDataTable(mySQL, myS.GetParamArrayList("x", "x"), myerr, False, -1, False, Nothing, Nothing)
                CurrentGridLegend = "Μαθητές που βρίσκονται online αυτή τη στιγμή"
            End If
        Else
            ' The application row ID keys the four selection-list subqueries.
            Dim UserAppID As Integer = myApp.UserLoggedIn.UserAppRow("ID")
            ' The inclusion and exclusion rules are the same as in the restricted active-students
            ' query: exclusions with Selection=0 override inclusions with Selection=1. There is no
            ' hours or expiry condition here. Students must still have at least one visit and
            ' appear in tblConcurrentUserNames.
            mySQL = "SELECT * FROM (SELECT " +
                    "tblUsers.cboKodikosKentrou as KentroID, " +
                    "Name, " +
                    "SurName, " +
                    "Phones, " +
                    "tblUsers.UserName, " +
                    "Password, " +
                    "tblUsers.TotalHours, " +
                    "MaxHours, " +
                    "StudentType," +
                    "(not Suspend AND not Finished AND not Stopped) as Active, " +
                    "tblVisits.VisitEnd AS LastSession, " +
                    "STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, " +
                    "STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate," +
                    "DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, " +
                    "DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive, " +
                    "StudentClass, " +
                    "tblUsers.IsFrozen as `Παγωμένος`, " +
                    "tblUsers.FrozenDT as `Ημ Παγώματος`, " +
                    "tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`, " +
                    "tblUsers.ID, " +
                    "OtherInfo, " +
                    "RealID, " +
                    "FirstSyncDate as AccountCreated " +
                "FROM tblUsers INNER JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou)) " +
                "INNER JOIN tblConcurrentUserNames ON tblUsers.UserName = tblConcurrentUserNames.UserName " +
                "WHERE ((RealID IN (SELECT cboStudentRealID FROM garnero_applications.tblGMUser_SingleStudentsSelect WHERE cboUsersID  = @userappid AND Selection=1) OR RealID IN (SELECT RealID FROM garnero_athina.tblUsers WHERE cboKodikosKentrou IN (SELECT cboCenterCode FROM garnero_applications.tblGMUser_CenterStudentsSelect WHERE cboUsersID = @userappid AND Selection=1))) " +
                "AND NOT (RealID IN (SELECT cboStudentRealID FROM garnero_applications.tblGMUser_SingleStudentsSelect WHERE cboUsersID = @userappid AND Selection=0) " +
                "OR RealID IN (SELECT RealID FROM garnero_athina.tblUsers WHERE cboKodikosKentrou IN (SELECT cboCenterCode FROM garnero_applications.tblGMUser_CenterStudentsSelect WHERE " +
                " cboUsersID = @userappid AND Selection = 0)))) " +
                "ORDER BY tblUsers.UserName ASC, tblVisits.ID DESC)" +
                " as mytemptable GROUP BY mytemptable.UserName ORDER BY mytemptable.LastSession DESC"
            ' @userappid is bound once and fills all four occurrences.
            CurrentStudentsDT = myS.GetDataTable(mySQL, myS.GetParamArrayList("@userappid", UserAppID), myerr, False, -1, False, Nothing, Nothing)
            CurrentGridLegend = "Μαθητές που βρίσκονται online αυτή τη στιγμή"
        End If
        ' On success the grid is replaced by the online list. On failure the previous grid stays
        ' and myerr is shown.
        If (CurrentStudentsDT IsNot Nothing) Then
            SetStudentGrid(CurrentStudentsDT, CurrentGridLegend)
        Else
            MsgBox("StudentsActive_Click. " + myerr)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the create/edit form in CreateMode with the stored connection settings and an empty
    ''' final argument. Show is non-modal, so this handler returns at once and does not reload the
    ''' grid when the form closes.
    ''' </summary>
    Private Sub CreateStudent_Click(sender As Object, e As EventArgs) Handles CreateStudent.Click
        Dim myEditStudentForm As CreateEditUsernameForm = New CreateEditUsernameForm(CreateEditUsernameForm.FormModes.CreateMode, myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, "")
        myEditStudentForm.Show()
    End Sub

    ''' <summary>
    ''' Deletes the student of every selected grid row through one StudentManager after a single
    ''' confirmation. Each failure is recorded with its username, and all failures are reported
    ''' together at the end.
    ''' </summary>
    Private Sub DeleteStudent_Click(sender As Object, e As EventArgs) Handles DeleteStudent.Click
        Dim uUserName As String
        Dim uID As Integer
        Dim uKentroID As Integer
        Dim uRealID As Integer
        Dim uOtherInfo As String
        Dim ActionResult As MsgBoxResult
        Dim NoSuccess As Integer = 0
        Dim myErr() As String
        Dim iser As Integer = 0
        Dim TotalStudents As Integer
        Dim i As Integer
        If (StudentsGrid.SelectedRows.Count > 0) Then
            ' Initialize array of possible errors with max limit equal to the Grid Count
            TotalStudents = StudentsGrid.SelectedRows.Count
            ' ReDim with the count gives indexes 0 to TotalStudents, which is one more slot than
            ' the largest possible number of failures, so iser stays inside the array.
            ReDim myErr(TotalStudents)
            ' With one row selected, the prompt names its username. With several, the prompt
            ' states how many will be deleted.
            If (StudentsGrid.SelectedRows.Count = 1) Then
                uUserName = CType(StudentsGrid.SelectedRows.Item(0).Cells("UserName").Value, String)
                ActionResult = MsgBox("Η διαγραφή ενός μαθητή θα διαγράψει και όλα τα στοιχεία που συσχετίζονται μ' αυτόν (sessions, εκπαιδευτικά αντικείμενα). " + vbCr +
                                         "ΔΕΝ είναι δυνατό να αναιρεθεί αυτή η ενέργεια." + vbCr +
                                         "Θέλετε σίγουρα να γίνει η διαγραφή του μαθητή με Username " + uUserName, MsgBoxStyle.YesNo + MsgBoxStyle.Information)
            Else
                ActionResult = MsgBox("Πρόκειται να διαγραφούν " + StudentsGrid.SelectedRows.Count.ToString + " μαθητές! " + vbCr +
                                         "Η διαγραφή κάθε μαθητή θα διαγράψει και όλα τα στοιχεία που συσχετίζονται μ' αυτόν (sessions, εκπαιδευτικά αντικείμενα). " + vbCr +
                                         "ΔΕΝ είναι δυνατό να αναιρεθεί αυτή η ενέργεια." + vbCr +
                                         "Θέλετε σίγουρα να γίνει η διαγραφή αυτών των μαθητών.", MsgBoxStyle.YesNo + MsgBoxStyle.Information)
            End If
            ' Any answer other than Yes leaves every student untouched and shows no further
            ' message.
            If (ActionResult = MsgBoxResult.Yes) Then
                ' One StudentManager handles the whole batch. It receives the connection settings,
                ' a fixed string and True.
                Dim myStudentManager As StudentManager = New StudentManager(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", True)
                ' Deleting Student Data
                For i = 0 To StudentsGrid.SelectedRows.Count - 1
                    ' Each selected row must supply UserName, ID, KentroID, RealID and OtherInfo
                    ' cells, which every grid query above selects. A DBNull in a cell cast to
                    ' Integer makes CType throw and stops the loop.
                    uUserName = CType(StudentsGrid.SelectedRows.Item(i).Cells("UserName").Value, String)
                    uID = CType(StudentsGrid.SelectedRows.Item(i).Cells("ID").Value, Integer)
                    uKentroID = CType(StudentsGrid.SelectedRows.Item(i).Cells("KentroID").Value, Integer)
                    uRealID = CType(StudentsGrid.SelectedRows.Item(i).Cells("RealID").Value, Integer)
                    uOtherInfo = CType(StudentsGrid.SelectedRows.Item(i).Cells("OtherInfo").Value, String)
                    ' NoSuccess counts the deletions for which DeleteUser returned True. A False
                    ' return stores "username : message" at the next free error slot.
                    If (myStudentManager.DeleteUser(uID, uKentroID, uRealID, uOtherInfo, Nothing, Nothing)) Then
                        NoSuccess += 1
                    Else
                        myErr(iser) = uUserName + " : " + myStudentManager.GetErrorMessage()
                        iser += 1
                    End If
                Next
                ' For example, with 3 rows selected and 1 failure, NoSuccess is 2 and iser is 1.
                ' The error branch then lists one line, and the two successful deletions remain in
                ' effect.
                If (NoSuccess = TotalStudents) Then
                    ' Successful deletion of all selected students
                    If (TotalStudents > 1) Then
                        MsgBox("Οι επιλεγμένοι μαθητές διαγράφηκαν με επιτυχία.", MsgBoxStyle.Information)
                    Else
                        MsgBox("Ο μαθητής διαγράφηκε με επιτυχία.", MsgBoxStyle.Information)
                    End If
                Else
                    ' There was some error on some of the students' deletion
                    Dim ErrMessage As String
                    ' The header is followed by one line per recorded failure.
                    ErrMessage = "Δημιουργήθηκαν τα παρακάτω προβλήματα με την διαγραφή συγκεκριμένων μαθητών : " + vbCr
                    ' Only the first iser slots hold messages; later slots are never read.
                    For i = 0 To iser - 1
                        ErrMessage = ErrMessage & myErr(i) & vbCr
                    Next
                    MsgBox(ErrMessage, MsgBoxStyle.Exclamation)
                End If
            End If
        Else
            ' This point is reached only when no rows are selected, so the prompt always appears
            ' here.
            If (StudentsGrid.SelectedRows.Count = 0) Then
                MsgBox("Επιλέξτε πρώτα τον μαθητή που θέλετε να διαγράψετε.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a separate SingleStudent report window for each selected row, keyed only by that row's
    ''' UserName. When no rows are selected, nothing opens.
    ''' </summary>
    Private Sub StudentReport_Click(sender As Object, e As EventArgs) Handles StudentReport.Click
        Me.Cursor = Cursors.WaitCursor

        Dim i As Integer
        Dim uUserName As String

        If (StudentsGrid.SelectedRows.Count > 0) Then
            For i = 0 To StudentsGrid.SelectedRows.Count - 1
                uUserName = CType(StudentsGrid.SelectedRows.Item(i).Cells("UserName").Value, String)
                ' Each report gets its own connection settings and is shown non-modally, so
                ' several windows can be open at once.
                Dim myStudentReport As uTools.StudentReport = New uTools.StudentReport(uUserName, myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, uTools.StudentReport.ReportModes.SingleStudent)
                myStudentReport.Show()
            Next
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds one usage report window for all selected rows. Each row's RealID, names, username and
    ''' TotalHours are loaded into uData and passed to AddStudentRealID, and the form is shown once
    ''' after the loop.
    ''' </summary>
    Private Sub UserUsageReportBtn_Click(sender As Object, e As EventArgs) Handles UserUsageReportBtn.Click
        Dim i As Integer
        Dim uData As New UserUsageReport.UserData
        If (StudentsGrid.SelectedRows.Count > 0) Then
            ' The form is created only when at least one row is selected, so an empty selection
            ' opens nothing.
            Dim myUserUsageReportForm As New UserUsageReport(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords)
            For i = 0 To StudentsGrid.SelectedRows.Count - 1
                uData.RealID = CType(StudentsGrid.SelectedRows.Item(i).Cells("RealID").Value, Integer)
                uData.uName = CType(StudentsGrid.SelectedRows.Item(i).Cells("Name").Value, String)
                uData.uSurName = CType(StudentsGrid.SelectedRows.Item(i).Cells("SurName").Value, String)
                uData.uUserName = CType(StudentsGrid.SelectedRows.Item(i).Cells("UserName").Value, String)
                ' The TotalHours cell is converted to Single; a DBNull there makes CType throw
                ' before the form is shown.
                uData.TotalHours = CType(StudentsGrid.SelectedRows.Item(i).Cells("TotalHours").Value, Single)
                myUserUsageReportForm.AddStudentRealID(uData)
            Next
            myUserUsageReportForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Mass account creation needs exactly one selected row, whose UserName becomes the template.
    ''' Zero rows or several rows each produce their own warning, and nothing opens.
    ''' </summary>
    Private Sub MassProduction_Click(sender As Object,
                                         e As EventArgs) Handles MassProduction.Click
        Dim UsernameTemplate As String = ""
        Dim GoOn As Boolean = True
        If StudentsGrid.SelectedRows.Count = 1 Then
            ' The cell value is assigned directly to the String template.
            UsernameTemplate = StudentsGrid.SelectedRows.Item(0).Cells("UserName").Value
        ElseIf StudentsGrid.SelectedRows.Count = 0 Then
            UsernameTemplate = ""
            GoOn = False
            MsgBox("Πρέπει να επιλέξετε το username που θ' αποτελέσει το πρότυπο για την μαζική δημιουργία λογαριασμών.", MsgBoxStyle.Exclamation)
        Else
            GoOn = False
            MsgBox("Μπορείτε να επιλέξετε ένα username μόνο ως πρότυπο. Δεν μπορείτε να έχετε επιλεγμένα 2 ή περισσότερα usernames.", MsgBoxStyle.Exclamation)
        End If

        ' GoOn is True only in the single-row case. MassUserProduction then gets the template and
        ' the stored connection settings and is shown non-modally.
        If GoOn Then
            Dim myMassUserProduction As MassUserProduction = New MassUserProduction(UsernameTemplate,
                                                                                        myApp.mySQLServerHost,
                                                                                        myApp.mySQLUsers,
                                                                                        myApp.mySQLUsersPasswords)
            myMassUserProduction.Show()
        End If
    End Sub
End Class
