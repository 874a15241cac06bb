Imports System.Threading

''' <summary>
''' The maintenance checks of the students' data (tblUsers, tblVisits, tblLessons), the per-student
''' hours check, the grades clean-up, the auto-fill of a student from a plan and the removal of
''' students left logged in. Every query runs on the default server of sTools.mySQLServer, or on the
''' connection string given to New when it is not empty.
''' </summary>
Public Class dbMaintainance

    Public Enum UserHoursUpdateOptions
        AllWithoutQuestion = 0
        AskIfDifferrenceBigger = 1
        AskEveryTime = 2
        UpdateIfDifferenceSmaller = 3
        DoNotUpdate = 4
    End Enum

    Public Enum SessionCheckOptions
        All = 0
        Unsuccessfull = 1
    End Enum

    Public Enum ReportOptions
        ShowOnlyUsernames = 0
        ShowUsernamesAndSessions = 1
        ShowUsernamesSessionsAndEduObjects = 2
    End Enum

    Public Enum SessionAnalysisReport
        Simple = 0
        DetailedOnlyForExcluded = 1
        Detailed = 2
    End Enum

    Private ErrorMessage As String
    Private myS As sTools.mySQLServer
    Private Enc As sTools.Encrypt
    Private onDT As sTools.onlineDateTime

    ' Η τεχνολογία Global Monitor ξεκίνησε στις 18/8/2012
    Private Const GlobalMonitorStartDate As String = "2012-08-18"
    Private Const LessonFields As String = "l.`ID`, l.`cboVisitID`, l.`cboKodikosKentrou`, l.`cboEnotitaID`, l.`cboSubCategoryID`, l.`StartDateTime`, l.`EndDateTime`, l.`TotalSeconds`, l.`Info`"
    Private Const VisitFields As String = "`ID`, `cboStudentID`, `cboKodikosKentrou`, `VisitStart`, `VisitEnd`, `TotalHours`, `TotalSeconds`, `SuccessfullExit`"

    ' Preferences of the hours check, set by UserHoursCheckForm
    Private PrefUserHoursUpdate As UserHoursUpdateOptions = UserHoursUpdateOptions.DoNotUpdate
    Private PrefUserHoursDiff As Double = 0
    Private PrefSessionCheck As SessionCheckOptions = SessionCheckOptions.All
    Private PrefReportOptions As ReportOptions = ReportOptions.ShowOnlyUsernames
    Private PrefDiffHoursToPrintRed As Double = 99999
    Private PrefUpdateExcludedSessions As Boolean = False
    Private PrefSessionAnalysisReport As SessionAnalysisReport = SessionAnalysisReport.Simple
    Private PrefDoNotReportSessionsAndLessonsIfHoursSame As Boolean = False
    Private PrefDoNotUpdateIfHoursLess As Boolean = False

    Private CheckFinished As Boolean = True
    Private StopCheckSignal As Boolean = False
    Private CheckStudentsSQL As String
    Private CheckStudentsParams As ArrayList

    ''' <summary>
    ''' An empty connection string connects with the host, users and passwords given; otherwise the
    ''' connection string is used as it is.
    ''' </summary>
    Public Sub New(ByVal mySQLConnectionString As String, ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)
        If mySQLConnectionString = "" Then
            myS = New sTools.mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")
        Else
            myS = New sTools.mySQLServer("", "", "", "00105105400100104<5<:04Z4<51049")
            myS.SetExternalmySQLServer(mySQLConnectionString)
        End If
        Enc = New sTools.Encrypt("00105105400100104<5<:04Z4<51049")
        onDT = New sTools.onlineDateTime
        ErrorMessage = ""
    End Sub

    Public Function GetErrorMessage() As String
        SyncLock Me
            GetErrorMessage = ErrorMessage
        End SyncLock
    End Function

#Region "Records data checks"

    ''' <summary>
    ''' Fills ResultTable with the rows the query returns and returns their count, or -1 with
    ''' ErrorMessage set.
    ''' </summary>
    Private Function GetCheckTable(ByVal SqlStr As String, ByVal Params As ArrayList, ByRef ResultTable As DataTable) As Integer
        Dim rm As String = ""
        ResultTable = myS.GetDataTable(SqlStr, Params, rm)
        If ResultTable Is Nothing OrElse rm <> "" Then
            ErrorMessage = "dbMaintainance : " & If(rm <> "", rm, myS.ErrorMessage)
            Return -1
        End If
        Return ResultTable.Rows.Count
    End Function

    'Μαθητές που έχουν HoursToGo < -0.084 (5 λεπτά) και η τελευταία τους επίσκεψη είναι μετά την 28/8/2012
    Public Function GetStudentsExceededMaxHours(ByRef ResultTable As DataTable) As Integer
        Return GetCheckTable("SELECT u.`ID`, u.`RealID`, u.`UserName`, u.`cboKodikosKentrou`, u.`MaxHoursLimit`, u.`TotalHours`, (u.`MaxHoursLimit` - u.`TotalHours`) AS `HoursToGo`, MAX(v.`VisitEnd`) AS `LastVisitEnd` " &
                             "FROM `tblUsers` AS u INNER JOIN `tblVisits` AS v ON (v.`cboStudentID` = u.`ID` AND v.`cboKodikosKentrou` = u.`cboKodikosKentrou`) " &
                             "WHERE (u.`MaxHoursLimit` - u.`TotalHours`) < @HoursToGoLimit GROUP BY u.`ID`, u.`cboKodikosKentrou` HAVING `LastVisitEnd` > @LastVisitLimit",
                             myS.GetParamArrayList("@HoursToGoLimit", "-0.084", "@LastVisitLimit", "2012-08-28"), ResultTable)
    End Function

    Public Function GetStudentsTotalHoursInvalid(ByRef ResultTable As DataTable) As Integer
        Return GetCheckTable("SELECT `ID`, `RealID`, `UserName`, `cboKodikosKentrou`, `TotalHours`, `MaxHours` FROM `tblUsers` WHERE `TotalHours` < 0 OR `TotalHours` > @MaxValidHours",
                             myS.GetParamArrayList("@MaxValidHours", "500"), ResultTable)
    End Function

    Public Function GetStudentsWithTotalHoursWithoutVisits(ByRef ResultTable As DataTable) As Integer
        Return GetCheckTable("SELECT u.`ID`, u.`RealID`, u.`UserName`, u.`cboKodikosKentrou`, u.`TotalHours` FROM `tblUsers` AS u WHERE u.`TotalHours` > 0 AND NOT EXISTS " &
                             "(SELECT v.`ID` FROM `tblVisits` AS v WHERE v.`cboStudentID` = u.`ID` AND v.`cboKodikosKentrou` = u.`cboKodikosKentrou`)", Nothing, ResultTable)
    End Function

    Public Function GetSessionsInvalidVisitStartEnd(ByRef ResultTable As DataTable) As Integer
        Return GetCheckTable("SELECT " & VisitFields & " FROM `tblVisits` WHERE `VisitStart` < @GMStart OR `VisitEnd` < @GMStart " &
                             "OR `VisitStart` > DATE_ADD(CURDATE(), INTERVAL 1 DAY) OR `VisitEnd` > DATE_ADD(CURDATE(), INTERVAL 1 DAY)",
                             myS.GetParamArrayList("@GMStart", GlobalMonitorStartDate), ResultTable)
    End Function

    Public Function GetSessionsInvalidTotalHours(ByRef ResultTable As DataTable) As Integer
        Return GetCheckTable("SELECT " & VisitFields & " FROM `tblVisits` WHERE `TotalHours` < 0 OR `TotalHours` > @MaxValidHours",
                             myS.GetParamArrayList("@MaxValidHours", "20"), ResultTable)
    End Function

    ' TotalHours 0.5 δίνει 1800, οπότε TotalSeconds 1799 ή 1801 μετράει
    Public Function GetSessionsInvalidTotalHoursTotalSecondsDiff(ByRef ResultTable As DataTable) As Integer
        Return GetCheckTable("SELECT " & VisitFields & " FROM `tblVisits` WHERE ROUND(`TotalHours` * 3600) <> `TotalSeconds`", Nothing, ResultTable)
    End Function

    Public Function GetLessonsWithoutSessions(ByRef ResultTable As DataTable) As Integer
        Return GetCheckTable("SELECT " & LessonFields & " FROM `tblLessons` AS l LEFT JOIN `tblVisits` AS v ON v.`ID` = l.`cboVisitID` WHERE v.`ID` IS NULL", Nothing, ResultTable)
    End Function

    Public Function GetLessonsInvalidStartEndDateTime(ByRef ResultTable As DataTable) As Integer
        Return GetCheckTable("SELECT " & LessonFields & " FROM `tblLessons` AS l WHERE l.`StartDateTime` < @GMStart OR l.`EndDateTime` < @GMStart " &
                             "OR l.`StartDateTime` > DATE_ADD(CURDATE(), INTERVAL 1 DAY) OR l.`EndDateTime` > DATE_ADD(CURDATE(), INTERVAL 1 DAY)",
                             myS.GetParamArrayList("@GMStart", GlobalMonitorStartDate), ResultTable)
    End Function

    Public Function GetLessonsInvalidTotalSeconds(ByRef ResultTable As DataTable) As Integer
        Return GetCheckTable("SELECT " & LessonFields & " FROM `tblLessons` AS l WHERE l.`TotalSeconds` < 0 OR l.`TotalSeconds` > @MaxValidSeconds",
                             myS.GetParamArrayList("@MaxValidSeconds", "36000"), ResultTable)
    End Function

    'Μόνο όσα δημιουργήθηκαν μέσα στην εβδομάδα που πέρασε
    Public Function GetLessonsZeroTotalSeconds(ByRef ResultTable As DataTable) As Integer
        Return GetCheckTable("SELECT " & LessonFields & " FROM `tblLessons` AS l WHERE l.`TotalSeconds` = 0 AND l.`StartDateTime` >= DATE_SUB(NOW(), INTERVAL 7 DAY)", Nothing, ResultTable)
    End Function

    Public Function GetLessonsWithOutEnotita(ByRef ResultTable As DataTable) As Integer
        Return GetCheckTable("SELECT " & LessonFields & " FROM `tblLessons` AS l LEFT JOIN `tblSMEnotites` AS e ON e.`ID` = l.`cboEnotitaID` WHERE e.`ID` IS NULL", Nothing, ResultTable)
    End Function

    Public Function GetLessonsWithOutSubCategory(ByRef ResultTable As DataTable) As Integer
        Return GetCheckTable("SELECT " & LessonFields & " FROM `tblLessons` AS l LEFT JOIN `tblSMSubCategories` AS s ON s.`ID` = l.`cboSubCategoryID` WHERE s.`ID` IS NULL", Nothing, ResultTable)
    End Function

    ' Οι ώρες συγκρίνονται με 4 δεκαδικά, όσα κρατά και ο υπολογισμός
    Public Function GetStudentsWithHoursDiff(ByRef ResultTable As DataTable) As Integer
        Return GetCheckTable("SELECT `ID`, `RealID`, `UserName`, `cboKodikosKentrou`, `TotalHours`, `TotalHoursCalc`, (`TotalHours` - `TotalHoursCalc`) AS `HoursDiff` FROM `tblUsers` WHERE ROUND(`TotalHours`, 4) <> ROUND(`TotalHoursCalc`, 4)",
                             Nothing, ResultTable)
    End Function

    ''' <summary>
    ''' Recalculates TotalHoursCalc, as the sum of the TotalHours of the student's sessions that the
    ''' hours check has not excluded, only for the students whose TotalHours differs from it. Returns
    ''' the students updated, or -1.
    ''' </summary>
    Public Function UpdateStudentsWithHoursDiffTotalHoursCalc() As Integer
        Dim rm As String = ""
        Dim rowsAffected As Integer = myS.ExecuteSqlCommand("UPDATE `tblUsers` AS u SET u.`TotalHoursCalc` = ROUND((SELECT IFNULL(SUM(v.`TotalHours`), 0) FROM `tblVisits` AS v " &
                                                            "WHERE v.`cboStudentID` = u.`ID` AND v.`cboKodikosKentrou` = u.`cboKodikosKentrou` AND v.`ExcludedFromTotalHours` = 0), 4) " &
                                                            "WHERE ROUND(u.`TotalHours`, 4) <> ROUND(u.`TotalHoursCalc`, 4)", Nothing, rm)
        If rowsAffected < 0 Then
            ErrorMessage = "UpdateStudentsWithHoursDiffTotalHoursCalc : " & If(rm <> "", rm, myS.ErrorMessage)
            Return -1
        End If
        Return rowsAffected
    End Function

    ' Παλιές (όχι Global) άδειες: sessions μετά την έναρξη της Global Monitor που ενημερώνουν ακόμα το eduObjects
    Public Function GetKentraWithStudentsStillWorkingOldPlatform(ByRef ResultTable As DataTable) As Integer
        Return GetCheckTable("SELECT `cboKodikosKentrou`, COUNT(DISTINCT `cboStudentID`) AS `Students`, COUNT(`ID`) AS `Sessions`, MAX(`VisitEnd`) AS `LastVisitEnd` " &
                             "FROM `tblVisits` WHERE `VisitStart` >= @GMStart AND `eduObjects` > 0 GROUP BY `cboKodikosKentrou`",
                             myS.GetParamArrayList("@GMStart", GlobalMonitorStartDate), ResultTable)
    End Function

    Public Function GetStudentsStillWorkingOldPlatform(ByRef ResultTable As DataTable) As Integer
        Return GetCheckTable("SELECT u.`ID`, u.`RealID`, u.`UserName`, u.`cboKodikosKentrou`, COUNT(v.`ID`) AS `Sessions`, MAX(v.`VisitEnd`) AS `LastVisitEnd` " &
                             "FROM `tblVisits` AS v INNER JOIN `tblUsers` AS u ON (v.`cboStudentID` = u.`ID` AND v.`cboKodikosKentrou` = u.`cboKodikosKentrou`) " &
                             "WHERE v.`VisitStart` >= @GMStart AND v.`eduObjects` > 0 GROUP BY u.`ID`, u.`cboKodikosKentrou`",
                             myS.GetParamArrayList("@GMStart", GlobalMonitorStartDate), ResultTable)
    End Function

#End Region

#Region "Grades"

    ''' <summary>
    ''' The *_Grades tables of the database the server connects to (column TABLE_NAME), or Nothing.
    ''' </summary>
    Public Function GetGradesTables() As DataTable
        Dim rm As String = ""
        Dim dt As DataTable = myS.GetDataTable("SELECT `TABLE_NAME` FROM information_schema.TABLES WHERE `TABLE_SCHEMA` = DATABASE() AND `TABLE_NAME` LIKE '%\_Grades'", Nothing, rm)
        If dt Is Nothing OrElse rm <> "" Then
            ErrorMessage = "GetGradesTables : " & If(rm <> "", rm, myS.ErrorMessage)
            Return Nothing
        End If
        Return dt
    End Function

    ''' <summary>
    ''' Counts, or deletes when OnlyCount is False, the grade rows whose cboUserRealID belongs to no
    ''' student in tblUsers. Returns that number, or -1.
    ''' </summary>
    Public Function FixGradesForTable(ByVal TableName As String, ByVal OnlyCount As Boolean) As Integer
        Dim rm As String = ""
        Dim FromStr As String = " FROM `" & TableName & "` AS g LEFT JOIN `tblUsers` AS u ON u.`RealID` = g.`cboUserRealID` WHERE u.`RealID` IS NULL"
        If OnlyCount Then
            Dim dt As DataTable = myS.GetDataTable("SELECT COUNT(*) AS `GradesCount`" & FromStr, Nothing, rm)
            If dt IsNot Nothing AndAlso rm = "" Then Return CInt(dt.Rows(0)("GradesCount"))
        Else
            Dim rowsAffected As Integer = myS.ExecuteSqlCommand("DELETE g" & FromStr, Nothing, rm)
            If rowsAffected >= 0 Then Return rowsAffected
        End If
        ErrorMessage = "FixGradesForTable (" & TableName & ") : " & If(rm <> "", rm, myS.ErrorMessage)
        Return -1
    End Function

#End Region

#Region "Auto fill"

    ''' <summary>
    ''' Fills the student's units (tblEnotitesUsers) from the plan, its row of tblCompleteAutoFillPlans
    ''' in the local database: every column of the plan that tblEnotitesUsers also has (such as
    ''' Visible, Accessible, UsePlan, cboEduPlanID, Complete) is written into each unit of the student.
    ''' </summary>
    Public Function CompleteAutoFillStudent(ByVal UserName As String, ByVal CompleteAutoFillPlanID As Integer, ByVal LocalDB As sTools.accServer) As Boolean
        Dim rm As String = ""
        Try
            Dim PlanDT As DataTable = Nothing
            If LocalDB.GetLocalDataTable("SELECT * FROM tblCompleteAutoFillPlans WHERE ID = " & CompleteAutoFillPlanID, PlanDT) = False OrElse PlanDT.Rows.Count <> 1 Then
                ErrorMessage = "CompleteAutoFillStudent : Δεν βρέθηκε το πλάνο " & CompleteAutoFillPlanID & ". " & LocalDB.GetErrorMessage
                Return False
            End If
            Dim UnitsDT As DataTable = myS.GetDataTable("SELECT * FROM `tblEnotitesUsers` WHERE 1 = 0", Nothing, rm)
            If UnitsDT Is Nothing Then
                ErrorMessage = "CompleteAutoFillStudent : " & rm
                Return False
            End If
            Dim Params As ArrayList = myS.GetParamArrayList("@username", UserName)
            Dim SetStr As String = ""
            For Each c As DataColumn In PlanDT.Columns
                If c.ColumnName <> "ID" AndAlso UnitsDT.Columns.Contains(c.ColumnName) Then
                    SetStr &= If(SetStr = "", "", ", ") & "e.`" & c.ColumnName & "` = @p" & Params.Count
                    Params.Add(New sTools.mySQLServer.SqlParam With {.ParamName = "@p" & Params.Count, .ParamValue = CStr(PlanDT.Rows(0)(c))})
                End If
            Next
            If myS.ExecuteSqlCommand("UPDATE `tblEnotitesUsers` AS e INNER JOIN `tblUsers` AS u ON (e.`cboUserID` = u.`ID` AND e.`cboKodikosKentrou` = u.`cboKodikosKentrou`) " &
                                     "SET " & SetStr & " WHERE u.`UserName` = @username", Params, rm) < 0 Then
                ErrorMessage = "CompleteAutoFillStudent (" & UserName & ") : " & rm
                Return False
            End If
            Return True
        Catch ex As Exception
            ErrorMessage = "CompleteAutoFillStudent : " & ex.Message
            Return False
        End Try
    End Function

#End Region

#Region "Students left logged in"

    ''' <summary>
    ''' Logs out the students of tblConcurrentUserNames whose LastActivityDateTime is before the
    ''' online time less IdleSeconds and whose last session also ended, shifted by its
    ''' UTCMinutesDifference, before the UTC time less IdleSeconds: their ID6 says "Logged Out" and
    ''' their concurrent row is deleted. Returns False only when the concurrent rows can't be read.
    ''' </summary>
    Public Function CheckStudentsLeftLoggedIn(ByVal IdleSeconds As Integer, ByVal SupressErrorMessages As Boolean, ByRef ReturnMessage As String) As Boolean
        Dim ErrMsg As String = ""
        ReturnMessage = ""
        Try
            Dim LimitDateTime As DateTime = onDT.GetOnlineDateTime(True, True, 2, True).AddSeconds(-IdleSeconds)
            Dim utcLimitDateTime As DateTime = onDT.GetOnlineDateTime(False, True, 2, True).AddSeconds(-IdleSeconds)
            Dim ConcurrentDT As DataTable = myS.GetDataTable("SELECT c.`ID`, c.`UserName`, u.`ID` AS `UserID`, u.`cboKodikosKentrou` FROM `tblConcurrentUserNames` AS c " &
                                                             "INNER JOIN `tblUsers` AS u ON u.`UserName` = c.`UserName` WHERE c.`LastActivityDateTime` < @datelimit",
                                                             myS.GetParamArrayList("@datelimit", sTools.mySQLServer.ConvertDateTimeToMySQLNullable(LimitDateTime)), ErrMsg)
            If ConcurrentDT Is Nothing OrElse ErrMsg <> "" Then
                ReturnMessage = "CheckStudentsLeftLoggedIn : " & ErrMsg
                ErrorMessage = ReturnMessage
                Return False
            End If
            For Each c As DataRow In ConcurrentDT.Rows
                Dim LastSessionDT As DataTable = myS.GetDataTable("SELECT DATE_ADD(`VisitEnd`, INTERVAL `UTCMinutesDifference` MINUTE) AS `DTToCheck` FROM (SELECT * FROM `tblVisits` " &
                                                                  "WHERE `cboStudentID` = @userid AND `cboKodikosKentrou` = @kk ORDER BY `ID` DESC LIMIT 1) AS `LastSession` HAVING `DTToCheck` < @utcDTToCheck",
                                                                  myS.GetParamArrayList("@userid", CStr(c("UserID")), "@kk", CStr(c("cboKodikosKentrou")),
                                                                                        "@utcDTToCheck", sTools.mySQLServer.ConvertDateTimeToMySQLNullable(utcLimitDateTime)), ErrMsg)
                If LastSessionDT IsNot Nothing AndAlso LastSessionDT.Rows.Count = 1 Then
                    myS.ExecuteSqlCommand("UPDATE `tblUsers` SET `ID6` = @logoutstring, `cboPCsRecordedIDLoggedIn` = 0 WHERE `ID` = @userid AND `cboKodikosKentrou` = @kk LIMIT 1",
                                          myS.GetParamArrayList("@logoutstring", Enc.EncryptString(CStr(c("UserID")) & " " & CStr(c("cboKodikosKentrou")) & " " & CStr(c("UserName")) & " Logged Out"),
                                                                "@userid", CStr(c("UserID")), "@kk", CStr(c("cboKodikosKentrou"))), ErrMsg)
                    myS.ExecuteSqlCommand("DELETE FROM `tblConcurrentUserNames` WHERE `ID` = @ID LIMIT 1", myS.GetParamArrayList("@ID", CStr(c("ID"))), ErrMsg)
                End If
            Next
            Return True
        Catch ex As Exception
            ReturnMessage = "CheckStudentsLeftLoggedIn : " & ex.Message
            ErrorMessage = ReturnMessage
            If Not SupressErrorMessages Then MsgBox(ReturnMessage, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

#End Region

#Region "User hours check"

    Public Sub SetPrefUserHoursUpdate(ByVal Value As UserHoursUpdateOptions)
        PrefUserHoursUpdate = Value
    End Sub

    Public Sub SetPrefUserHoursDiff(ByVal Hours As Double)
        PrefUserHoursDiff = Hours
    End Sub

    Public Sub SetPrefSessionCheck(ByVal Value As SessionCheckOptions)
        PrefSessionCheck = Value
    End Sub

    Public Sub SetPrefReportOptions(ByVal Value As ReportOptions)
        PrefReportOptions = Value
    End Sub

    Public Sub SetPrefDiffHoursToPrintRed(ByVal Hours As Double)
        PrefDiffHoursToPrintRed = Hours
    End Sub

    Public Sub SetPrefUpdateExcludedSessions(ByVal Value As Boolean)
        PrefUpdateExcludedSessions = Value
    End Sub

    Public Sub SetPrefSessionAnalysisReport(ByVal Value As SessionAnalysisReport)
        PrefSessionAnalysisReport = Value
    End Sub

    Public Sub SetPrefDoNotReportSessionsAndLessonsIfHoursSame(ByVal Value As Boolean)
        PrefDoNotReportSessionsAndLessonsIfHoursSame = Value
    End Sub

    Public Sub SetPrefDoNotUpdateIfHoursLess(ByVal Value As Boolean)
        PrefDoNotUpdateIfHoursLess = Value
    End Sub

    Public Function IsCheckFinished() As Boolean
        SyncLock Me
            Return CheckFinished
        End SyncLock
    End Function

    Public Sub SendStopCheckSignal()
        SyncLock Me
            StopCheckSignal = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' Starts the hours check on its own thread for all students, else the student with UserName,
    ''' else the students of the centre KodikosKentrouID, else the students StudentsSelectSQL returns
    ''' (tblUsers rows). At the end the report shows in a MsgBoxRich.
    ''' </summary>
    Public Function StartUserHoursCheck(ByVal UserName As String, ByVal KodikosKentrouID As String, ByVal StudentsSelectSQL As String, ByVal AllStudents As Boolean) As Boolean
        If Not AllStudents AndAlso UserName = "" AndAlso KodikosKentrouID = "" AndAlso StudentsSelectSQL = "" Then
            ErrorMessage = "Δεν επιλέξατε τους μαθητές του ελέγχου."
            Return False
        End If
        SyncLock Me
            If Not CheckFinished Then
                ErrorMessage = "Ο έλεγχος εκτελείται ήδη."
                Return False
            End If
            CheckFinished = False
            StopCheckSignal = False
        End SyncLock
        Dim SelectStr As String = "SELECT `ID`, `UserName`, `cboKodikosKentrou`, `TotalHours` FROM `tblUsers`"
        CheckStudentsParams = Nothing
        If AllStudents Then
            CheckStudentsSQL = SelectStr & " ORDER BY `UserName`"
        ElseIf UserName <> "" Then
            CheckStudentsSQL = SelectStr & " WHERE `UserName` = @username"
            CheckStudentsParams = myS.GetParamArrayList("@username", UserName)
        ElseIf KodikosKentrouID <> "" Then
            CheckStudentsSQL = SelectStr & " WHERE `cboKodikosKentrou` = @kk ORDER BY `UserName`"
            CheckStudentsParams = myS.GetParamArrayList("@kk", KodikosKentrouID)
        Else
            CheckStudentsSQL = StudentsSelectSQL
        End If
        Dim CheckThread As New Thread(AddressOf UserHoursCheckThread)
        CheckThread.SetApartmentState(ApartmentState.STA)
        CheckThread.Start()
        Return True
    End Function

    Private Sub UserHoursCheckThread()
        Dim Report As New System.Text.StringBuilder
        Try
            Dim rm As String = ""
            Dim StudentsDT As DataTable = myS.GetDataTable(CheckStudentsSQL, CheckStudentsParams, rm)
            If StudentsDT Is Nothing OrElse rm <> "" Then
                ErrorMessage = "UserHoursCheck : " & rm
                Report.Append("<p style=""color:red"">" & Net.WebUtility.HtmlEncode(ErrorMessage) & "</p>")
            Else
                For Each Student As DataRow In StudentsDT.Rows
                    If StopCheckSignal Then
                        Report.Append("<p><b>Ο έλεγχος διακόπηκε.</b></p>")
                        Exit For
                    End If
                    CheckStudentHours(Student, Report)
                Next
            End If
            Dim ReportBox As New frmTools.MsgBoxRich("<html><body>" & Report.ToString & "</body></html>", "Έλεγχος των ωρών εκπαίδευσης " & Now.ToString, frmTools.MsgBoxRich.IconsToShow.Information)
            ReportBox.ShowDialog()
        Catch ex As Exception
            ErrorMessage = "UserHoursCheck : " & ex.Message
        End Try
        SyncLock Me
            CheckFinished = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' Recalculates one student's hours from the sessions and their edu objects, updates them per
    ''' the preferences and appends the student's part of the report. Sessions marked
    ''' ExcludedFromTotalHours are not counted.
    ''' </summary>
    Private Sub CheckStudentHours(ByVal Student As DataRow, ByVal Report As System.Text.StringBuilder)
        Dim rm As String = ""
        Dim UserID As String = CStr(Student("ID"))
        Dim KK As String = CStr(Student("cboKodikosKentrou"))
        Dim UserName As String = CStr(Student("UserName"))
        Dim StoredHours As Double = CDbl(Student("TotalHours"))

        'Sessions της παλιάς τεχνολογίας που δεν πρέπει να μετρήσουν: χωρίς εκπαιδευτικά αντικείμενα,
        'με ώρες περισσότερες από όσες μπορεί να έχει ένα session (λήψη υλικού) ή με ώρες που δεν συμφωνούν με τα δευτερόλεπτα
        If PrefUpdateExcludedSessions Then
            myS.ExecuteSqlCommand("UPDATE `tblVisits` AS v SET v.`ExcludedFromTotalHours` = 1 WHERE v.`cboStudentID` = @userid AND v.`cboKodikosKentrou` = @kk " &
                                  "AND (v.`VisitStart` < @GMStart OR v.`eduObjects` > 0) AND (NOT EXISTS (SELECT l.`ID` FROM `tblLessons` AS l WHERE l.`cboVisitID` = v.`ID`) " &
                                  "OR v.`TotalHours` > 20 OR ROUND(v.`TotalHours` * 3600) <> v.`TotalSeconds`)",
                                  myS.GetParamArrayList("@userid", UserID, "@kk", KK, "@GMStart", GlobalMonitorStartDate), rm)
            If rm <> "" Then Report.Append("<p style=""color:red"">" & Net.WebUtility.HtmlEncode(UserName & " : " & rm) & "</p>")
        End If

        Dim SessionsDT As DataTable = myS.GetDataTable("SELECT " & VisitFields & ", `eduObjects`, `eduTotalHours`, `ExcludedFromTotalHours` FROM `tblVisits` " &
                                                       "WHERE `cboStudentID` = @userid AND `cboKodikosKentrou` = @kk ORDER BY `ID`",
                                                       myS.GetParamArrayList("@userid", UserID, "@kk", KK), rm)
        Dim LessonsDT As DataTable = Nothing
        If SessionsDT IsNot Nothing Then
            LessonsDT = myS.GetDataTable("SELECT " & LessonFields & " FROM `tblLessons` AS l INNER JOIN `tblVisits` AS v ON l.`cboVisitID` = v.`ID` " &
                                         "WHERE v.`cboStudentID` = @userid AND v.`cboKodikosKentrou` = @kk ORDER BY l.`ID`",
                                         myS.GetParamArrayList("@userid", UserID, "@kk", KK), rm)
        End If
        If SessionsDT Is Nothing OrElse LessonsDT Is Nothing Then
            Report.Append("<p style=""color:red"">" & Net.WebUtility.HtmlEncode(UserName & " : " & rm) & "</p>")
            Exit Sub
        End If

        Dim SessionsReport As New System.Text.StringBuilder
        Dim NewHours As Double = 0
        For Each s As DataRow In SessionsDT.Rows
            Dim SessionHours As Double = CDbl(s("TotalHours"))
            Dim FinalHours As Double = SessionHours
            Dim VisitStart As DateTime = CDate(s("VisitStart"))
            Dim VisitEnd As DateTime = CDate(s("VisitEnd"))
            Dim IsOld As Boolean = (VisitStart < CDate(GlobalMonitorStartDate)) OrElse CInt(s("eduObjects")) > 0
            Dim SessionLessons() As DataRow = LessonsDT.Select("cboVisitID = " & CStr(s("ID")), "ID ASC")
            If PrefSessionCheck = SessionCheckOptions.All OrElse CInt(s("SuccessfullExit")) = 0 Then
                Dim CalcStart As DateTime = VisitStart
                Dim CalcEnd As DateTime = VisitEnd
                'Global Monitor: από την έναρξη του πρώτου μέχρι την λήξη του τελευταίου εκπαιδευτικού αντικειμένου
                If Not IsOld AndAlso SessionLessons.Length > 0 Then
                    CalcStart = CDate(SessionLessons(0)("StartDateTime"))
                    CalcEnd = CDate(SessionLessons(0)("EndDateTime"))
                    For Each l As DataRow In SessionLessons
                        If CDate(l("StartDateTime")) < CalcStart Then CalcStart = CDate(l("StartDateTime"))
                        If CDate(l("EndDateTime")) > CalcEnd Then CalcEnd = CDate(l("EndDateTime"))
                    Next
                End If
                If IsOld OrElse SessionLessons.Length > 0 Then
                    Dim CalcHours As Double = Math.Round((CalcEnd - CalcStart).TotalSeconds / 3600, 4)
                    If CalcHours > SessionHours OrElse CalcStart <> VisitStart OrElse CalcEnd <> VisitEnd OrElse Math.Abs(CalcHours - SessionHours) > 1 OrElse SessionHours < 0 Then
                        FinalHours = CalcHours
                    End If
                End If
            End If
            Dim Excluded As Boolean = CInt(s("ExcludedFromTotalHours")) <> 0
            If Not Excluded Then NewHours += FinalHours

            Dim Mark As String
            If Not Excluded Then
                Mark = "<span style=""color:green"">&#10004;</span>"
            ElseIf FinalHours = 0 Then
                Mark = "<span style=""color:red;font-size:small"">x</span>"
            Else
                Mark = "<span style=""color:red;font-size:x-large;font-weight:bold"">&#10008;</span>"
            End If
            SessionsReport.Append("<li>" & Mark & " Session " & CStr(s("ID")) & " : " & SessionHours.ToString("0.####") & " &rarr; " & FinalHours.ToString("0.####"))
            If PrefSessionAnalysisReport = SessionAnalysisReport.Detailed OrElse (PrefSessionAnalysisReport = SessionAnalysisReport.DetailedOnlyForExcluded AndAlso Excluded) Then
                SessionsReport.Append(" (" & VisitStart.ToString & " - " & VisitEnd.ToString & ", ")
                If IsOld Then
                    SessionsReport.Append("παλιά, eduObjects " & CStr(s("eduObjects")) & ", eduTotalHours " & CStr(s("eduTotalHours")) & ")")
                Else
                    SessionsReport.Append("GlobalMonitor)")
                End If
            End If
            If PrefReportOptions = ReportOptions.ShowUsernamesSessionsAndEduObjects AndAlso SessionLessons.Length > 0 Then
                SessionsReport.Append("<ul>")
                For Each l As DataRow In SessionLessons
                    SessionsReport.Append("<li>" & CStr(l("ID")) & " : " & CDate(l("StartDateTime")).ToString & " - " & CDate(l("EndDateTime")).ToString & ", " & CStr(l("TotalSeconds")) & " sec, " &
                                          Net.WebUtility.HtmlEncode(CStr(l("Info") & "")) & "</li>")
                Next
                SessionsReport.Append("</ul>")
            End If
            SessionsReport.Append("</li>")
        Next
        NewHours = Math.Round(NewHours, 4)

        Dim HoursDiff As Double = NewHours - StoredHours
        Dim HoursSame As Boolean = Math.Round(StoredHours, 4) = NewHours
        Dim DoUpdate As Boolean = False
        If Not HoursSame AndAlso Not (PrefDoNotUpdateIfHoursLess AndAlso NewHours < StoredHours) Then
            Dim Question As String = "Ο μαθητής " & UserName & " έχει " & StoredHours.ToString("0.####") & " ώρες και υπολογίστηκαν " & NewHours.ToString("0.####") & ". Να γίνει ενημέρωση;"
            Select Case PrefUserHoursUpdate
                Case UserHoursUpdateOptions.AllWithoutQuestion
                    DoUpdate = True
                Case UserHoursUpdateOptions.AskIfDifferrenceBigger
                    DoUpdate = (Math.Abs(HoursDiff) <= PrefUserHoursDiff) OrElse (MsgBox(Question, MsgBoxStyle.YesNo) = MsgBoxResult.Yes)
                Case UserHoursUpdateOptions.AskEveryTime
                    DoUpdate = (MsgBox(Question, MsgBoxStyle.YesNo) = MsgBoxResult.Yes)
                Case UserHoursUpdateOptions.UpdateIfDifferenceSmaller
                    DoUpdate = (Math.Abs(HoursDiff) < PrefUserHoursDiff)
            End Select
        End If
        Dim UpdateResult As String = ""
        If DoUpdate Then
            If myS.ExecuteSqlCommand("UPDATE `tblUsers` SET `TotalHours` = @totalhours, `ID3` = @id3 WHERE `ID` = @userid AND `cboKodikosKentrou` = @kk LIMIT 1",
                                     myS.GetParamArrayList("@totalhours", sTools.mySQLServer.ConvertDoubleToMySqlString(NewHours), "@id3", Enc.EncryptString(CStr(NewHours)),
                                                           "@userid", UserID, "@kk", KK), rm) = 1 Then
                UpdateResult = ", ενημερώθηκε"
            Else
                UpdateResult = ", σφάλμα ενημέρωσης : " & rm
            End If
        End If

        Dim Colour As String = "black"
        If Math.Abs(HoursDiff) > PrefDiffHoursToPrintRed Then Colour = "red"
        Report.Append("<p style=""color:" & Colour & """><b>" & Net.WebUtility.HtmlEncode(UserName) & "</b> (κέντρο " & KK & ") : αποθηκευμένες " & StoredHours.ToString("0.####") &
                      ", υπολογισμένες " & NewHours.ToString("0.####") & ", διαφορά " & HoursDiff.ToString("0.####") & Net.WebUtility.HtmlEncode(UpdateResult) & "</p>")
        If PrefReportOptions <> ReportOptions.ShowOnlyUsernames AndAlso Not (PrefDoNotReportSessionsAndLessonsIfHoursSame AndAlso HoursSame) Then
            Report.Append("<ul>" & SessionsReport.ToString & "</ul>")
        End If
    End Sub

#End Region

End Class
