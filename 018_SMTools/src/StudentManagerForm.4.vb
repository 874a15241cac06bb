Imports sTools.StringTools
Imports sTools.ErrorTools
Imports sTools.MySQLTools
Imports cTools.ControlTools
Imports cTools.ArrayListTools
Imports cTools.DateTimeTools
Imports frmTools.frmToolsLib
Imports galtaNix.galtaNixLib
Imports System.IO.Directory
Imports FileDownload.DownloadTools
Imports sessionTools.SessionTools
Imports dbOnlineControls

Partial Public Class StudentManagerForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds students who still have access but whose latest visit ended at least the chosen number
    ''' of days ago, and shows them in the student grid with a caption. The logged-in user's
    ''' AccessToAllStudents flag picks the query. Users with the flag can limit the list to one
    ''' center or see every center. Other users see only the students assigned to them through
    ''' single-student and center selections. Each query pairs a student with their highest-ID visit
    ''' at the same center, groups the rows by UserName and then filters on the computed inactivity
    ''' in an outer query.
    ''' </summary>
    Private Sub StudentsInActive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StudentsInActive.Click
        Me.Cursor = Cursors.WaitCursor

        Dim mySQLStr As String
        Dim mydt As DataTable = Nothing
        Dim msg1 As String
        Dim daysInactive As Integer
        Dim cboKKentro As Integer
        Dim tmpint As Integer
        Dim errmsg As String = ""

        daysInactive = Convert.ToInt32(InActiveDaysLimit.Value)
        ' An empty center box becomes -1, which the check below reads as "no center filter". Val
        ' reads leading digits and gives 0 for text with no leading digits, so "12abc" filters on
        ' center 12 and "abc" filters on center 0.
        If Kentro.Text = "" Then
            cboKKentro = -1
        Else
            cboKKentro = Int(Val(Kentro.Text))
        End If

        ' Only the first row of the user's parameter table is read, and its Object value is used
        ' directly as the condition.
        If myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params")(0).Item("AccessToAllStudents") Then
            If cboKKentro >= 0 Then
                ' DaysInActive and HasAccess are aliases, so they can only be filtered in the
                ' outer query around the grouped subquery. A student with no visits gets a NULL
                ' VisitEnd and a NULL DaysInActive, so the ">=" test fails and they are left out.
                ' HasAccess is true only when Suspend, Finished and Stopped are all false. The
                ' stored day/month/year text dates are parsed with STR_TO_DATE so they can be
                ' compared and subtracted.
                mySQLStr = "SELECT * FROM " & _
                            "(SELECT * FROM " & _
                            "(SELECT DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive, " & _
                            "Name, SurName, Phones, UserName, Password, tblUsers.TotalHours, MaxHours, StudentType, (not Suspend AND not Finished AND not Stopped) as HasAccess, tblVisits.VisitEnd AS LastSession, " & _
                            "STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate, " & _
                            "DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, " & _
                            "tblUsers.IsFrozen as `Παγωμένος`, tblUsers.FrozenDT as `Ημ Παγώματος`, " & _
                            "tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`, tblUsers.ID, " & _
                            "tblUsers.cboKodikosKentrou as KentroID, StudentClass, " & _
                            "OtherInfo, RealID, FirstSyncDate as AccountCreated " & _
                            "FROM tblUsers LEFT JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou)) " & _
                            "WHERE tblUsers.cboKodikosKentrou = @cbokk " & _
                            "ORDER BY UserName ASC, tblVisits.ID DESC) as mytemptable GROUP BY mytemptable.UserName ORDER BY mytemptable.LastSession DESC) as t2 " & _
                            "WHERE DaysInActive >= @daysinactive AND HasAccess = TRUE"
                ' Both values are sent as strings in name/value pairs. errmsg is passed to the
                ' call, and its text is shown if no table comes back.
                mydt = myS.GetDataTable(mySQLStr, myS.GetParamArrayList("@cbokk", CStr(cboKKentro), "@daysinactive", CStr(daysInactive)), errmsg)
                ' The caption names the day limit and the center number taken from the box.
                msg1 = "Μαθητές που δεν έχουν κάνει μάθημα για " & daysInactive & " ή περισσότερες μέρες και είναι του κέντρου " & cboKKentro
            Else
                ' Same query as the center branch but without the center condition, so students
                ' from every center are listed. KentroID comes first here so the center column
                ' leads the grid.
                mySQLStr = "SELECT * FROM " & _
                            "(SELECT * FROM " & _
                            "(SELECT DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive, " & _
                            "tblUsers.cboKodikosKentrou as KentroID, Name, SurName, Phones, UserName, Password, tblUsers.TotalHours, MaxHours, StudentType, (not Suspend AND not Finished AND not Stopped) as HasAccess, tblVisits.VisitEnd AS LastSession, " & _
                            "STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate, " & _
                            "DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, " & _
                            "StudentClass, tblUsers.IsFrozen as `Παγωμένος`, tblUsers.FrozenDT as `Ημ Παγώματος`, " & _
                            "tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`, tblUsers.ID, " & _
                            "OtherInfo, " & _
                            "RealID, FirstSyncDate as AccountCreated " & _
                            "FROM tblUsers LEFT JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou)) " & _
                            "ORDER BY UserName ASC, tblVisits.ID DESC) as mytemptable GROUP BY mytemptable.UserName ORDER BY mytemptable.LastSession DESC) as t2 " & _
                            "WHERE DaysInActive >= @daysinactive AND HasAccess = TRUE"
                mydt = myS.GetDataTable(mySQLStr, myS.GetParamArrayList("@daysinactive", CStr(daysInactive)), errmsg)
                msg1 = "Μαθητές που δεν έχουν κάνει μάθημα για " & daysInactive & " ή περισσότερες μέρες"
            End If
        Else
            ' The user's own ID chooses which of their selection rows apply in the subqueries
            ' below.
            tmpint = myApp.UserLoggedIn.UserAppRow.Item("ID")
            ' A student is included when their RealID is picked singly (Selection=1) or belongs to
            ' a picked center. The student is dropped when they are excluded singly or through a
            ' center (Selection=0), so an exclusion overrides an inclusion. Only this branch also
            ' requires TotalHours below MaxHours and a parsed ExpireDate after today. For example,
            ' a student with 40 of 40 hours is hidden here but would still appear for a user with
            ' full access.
            mySQLStr = "SELECT * FROM " & _
                        "(SELECT * FROM " & _
                        "(SELECT tblUsers.cboKodikosKentrou as KentroID, Name, SurName, Phones, UserName, Password, tblUsers.TotalHours, MaxHours, StudentType," & _
                        "(not Suspend AND not Finished AND not Stopped) as HasAccess, tblVisits.VisitEnd AS LastSession, " & _
                        "STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, " & _
                        "STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate," & _
                        "DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, " & _
                        "DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive, StudentClass, " & _
                        "tblUsers.IsFrozen as `Παγωμένος`, tblUsers.FrozenDT as `Ημ Παγώματος`, " & _
                        "tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`, tblUsers.ID, " & _
                        "OtherInfo, " & _
                        "RealID, FirstSyncDate as AccountCreated " & _
                        "FROM tblUsers LEFT JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou)) " & _
                        "WHERE ((RealID IN (SELECT cboStudentRealID FROM garnero_applications.tblGMUser_SingleStudentsSelect WHERE cboUsersID  = " & tmpint & " AND Selection=1) " & _
                        "OR RealID IN (SELECT RealID FROM garnero_athina.tblUsers WHERE cboKodikosKentrou IN " & _
                        "(SELECT cboCenterCode FROM garnero_applications.tblGMUser_CenterStudentsSelect WHERE cboUsersID = " & tmpint & " AND Selection=1))) AND NOT (RealID IN (SELECT cboStudentRealID FROM garnero_applications.tblGMUser_SingleStudentsSelect WHERE cboUsersID = " & tmpint & " AND Selection=0) OR RealID IN (SELECT RealID FROM garnero_athina.tblUsers WHERE cboKodikosKentrou IN (SELECT cboCenterCode FROM garnero_applications.tblGMUser_CenterStudentsSelect WHERE  cboUsersID = " & tmpint & " AND Selection = 0)))) " & _
                        "ORDER BY UserName ASC, tblVisits.ID DESC) as mytemptable GROUP BY mytemptable.UserName ORDER BY mytemptable.LastSession DESC) as t2 " & _
                        "WHERE DaysInActive >= @daysinactive AND HasAccess = TRUE AND TotalHours < MaxHours AND ExpireDate > CURDATE()"
            mydt = myS.GetDataTable(mySQLStr, myS.GetParamArrayList("@daysinactive", CStr(daysInactive)), errmsg)
            ' No center is named in this caption because the user's selections decide which
            ' students appear.
            msg1 = "Μαθητές που δεν έχουν κάνει μάθημα για " & daysInactive & " ή περισσότερες μέρες"
        End If

        ' Nothing means the query returned no table. An empty result still goes to the grid with
        ' its caption.
        If Not mydt Is Nothing Then
            Call SetStudentGrid(mydt, msg1)
        Else
            ' The method name is put in front of the error text so the message shows where the
            ' failure came from.
            MsgBox("StudentsInActive_Click. " & errmsg)
        End If

        ' The cursor is restored after the grid or the message has been shown.
        Me.Cursor = Cursors.Default
    End Sub
End Class
