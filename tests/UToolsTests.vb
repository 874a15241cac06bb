Imports System.Data.Odbc
Imports sTools
Imports uTools

Public Class UToolsTests
    Implements IClassFixture(Of SToolsFixture), IDisposable
    Private ReadOnly f As SToolsFixture
    Private ReadOnly Athina As mySQLServer
    Private ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "gnx-utools-" & Guid.NewGuid().ToString("N"))

    Public Sub New(fixture As SToolsFixture)
        f = fixture
        Athina = f.Server(mySQLServer.mySQLServers.garnero_athina)
        Directory.CreateDirectory(Work)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Form In Application.OpenForms.Cast(Of Form)().ToList()
            Form.Close()
        Next
        Directory.Delete(Work, True)
    End Sub

    Private Sub Run(ParamArray Statements() As String)
        For Each Statement In Statements
            Dim rm As String = ""
            Athina.ExecuteSqlCommand(Statement, Nothing, rm)
            Assert.True(rm = "", rm)
        Next
    End Sub

    ' A student of centre 12000 with two visits, the newest with two lessons.
    Private Sub AddStudentWithVisits(UserID As Integer, UserName As String)
        Run("INSERT INTO tblUsers (ID, UserName, Password, Name, SurName, Phones, TotalHours, TotalDays, MaxHours, ExpireDate, cboKodikosKentrou) " &
            "VALUES (" & UserID & ", '" & UserName & "', 'pw" & UserID & "', 'Maria', 'Papa', '2101234567', 3, 2, 40, '31/12/2030', 12000)",
            "INSERT IGNORE INTO tblSMEnotites (ID, Name) VALUES (1, 'Word')",
            "INSERT IGNORE INTO tblSMSubCategories (ID, SubCategoryName) VALUES (1, 'Fonts')")
        For Each Visit In {"2024-03-01 10:00:00", "2024-03-08 10:00:00"}
            Run("INSERT INTO tblVisits (cboStudentID, cboKodikosKentrou, VisitStart, TotalHours) VALUES (" & UserID & ", 12000, '" & Visit & "', 1.5)",
                "INSERT INTO tblLessons (cboVisitID, cboEnotitaID, cboSubCategoryID, StartDateTime, EndDateTime, TotalSeconds, Info) " &
                "SELECT MAX(ID), 1, 1, '" & Visit & "', '" & Visit & "', 125, 'lesson of " & Visit & "' FROM tblVisits WHERE cboStudentID = " & UserID)
        Next
        Run("INSERT INTO tblLessons (cboVisitID, cboEnotitaID, cboSubCategoryID, StartDateTime, TotalSeconds, Info) " &
            "SELECT MAX(ID), 1, 1, '2024-03-08 10:30:00', 60, 'second lesson' FROM tblVisits WHERE cboStudentID = " & UserID)
    End Sub

    Private Shared Function Lessons(Report As Form) As String()
        Return Find(Of DataGridView)(Report, "LessonsOfVisit").Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Πληροφορίες").Value)).ToArray()
    End Function

    ' As StudentManagerForm opens it (SingleStudent): the student's data with contact and password,
    ' the visits newest first, the newest visit's lessons, a lesson's details on double click.
    <Fact>
    Public Sub StudentReportShowsAStudentsVisitsAndTheirLessons()
        AddStudentWithVisits(501, "report501")
        Dim Report As New StudentReport("report501", f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, StudentReport.ReportModes.SingleStudent)
        Report.Show()
        PumpUntil(Function() Lessons(Report).Length > 0)
        Dim Visits = Find(Of DataGridView)(Report, "VisitsTitles")
        Assert.Equal({"08/03/2024 στις 10:00:00", "01/03/2024 στις 10:00:00"}, Visits.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Έναρξη").Value)).ToArray())
        Assert.Equal({"lesson of 2024-03-08 10:00:00", "second lesson"}, Lessons(Report))
        Dim Info = Find(Of TextBox)(Report, "UserInfo").Text
        Assert.Contains("Επώνυμο : Papa", Info)
        Assert.Contains("Επικοινωνία : 2101234567", Info)
        Assert.Contains("Κωδικός : pw501", Info)

        Visits.CurrentCell = Visits.Rows(1).Cells(1)
        Assert.Equal({"lesson of 2024-03-01 10:00:00"}, Lessons(Report))
    End Sub

    ' The student's own view leaves out contact and password and opens on the visit before the
    ' current one.
    <Fact>
    Public Sub StudentReportForTheStudentHidesContactAndPasswordAndOpensOnThePreviousVisit()
        AddStudentWithVisits(502, "report502")
        Dim Report As New StudentReport("report502", f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, StudentReport.ReportModes.ViewedByStudent)
        Report.Show()
        PumpUntil(Function() Lessons(Report).Length > 0)
        Assert.Equal({"lesson of 2024-03-01 10:00:00"}, Lessons(Report))
        Dim Info = Find(Of TextBox)(Report, "UserInfo").Text
        Assert.DoesNotContain("2101234567", Info)
        Assert.DoesNotContain("pw502", Info)
    End Sub

    ' As StudentManagerForm opens it: the student's units from the platform's local database, each
    ' with the marks of its reviewed work from tblPartMembersStats, opened level by level.
    <Fact>
    Public Sub GradeBookShowsAStudentsMarksByUnitLessonTestSetAndQuestion()
        Dim LocalDB = Path.Combine(Work, "lsDB.mdb")
        Using conn As New OdbcConnection("Driver={Microsoft Access Driver (*.mdb)};Database=" & LocalDB)
            conn.Open()
            For Each Statement In {"CREATE TABLE tblEnotites (ID INTEGER PRIMARY KEY, Name TEXT)", "INSERT INTO tblEnotites VALUES (1, 'Word'), (2, 'Excel')",
                                   "CREATE TABLE tblLessons (ID INTEGER PRIMARY KEY, cboEnotitaID INTEGER, cboSubCategoryID INTEGER, ViewOrder INTEGER, Description TEXT)",
                                   "INSERT INTO tblLessons VALUES (10, 1, 7, 1, 'Fonts')",
                                   "CREATE TABLE tblTests (ID INTEGER PRIMARY KEY, cboSubCategoryID INTEGER, ViewOrder INTEGER, Name TEXT)",
                                   "INSERT INTO tblTests VALUES (100, 7, 1, 'Test A')",
                                   "CREATE TABLE tblQuestions (ID INTEGER PRIMARY KEY, CustomID INTEGER, cboTestID INTEGER, ViewOrder INTEGER, Question TEXT)",
                                   "INSERT INTO tblQuestions VALUES (1, 1000, 100, 1, 'Which font?'), (2, 1001, 100, 2, 'Bold?')",
                                   "CREATE TABLE tblQuestionsActions (ID INTEGER PRIMARY KEY, cboQuestionCustomID INTEGER, ActionExecuteTime INTEGER, cboActionID INTEGER, qaCustomID INTEGER)",
                                   "CREATE TABLE tblActions (ID INTEGER PRIMARY KEY, MoreDataTable TEXT)"}
                Using cmd As New OdbcCommand(Statement, conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Run("INSERT INTO tblUsers (ID, UserName, cboKodikosKentrou) VALUES (601, 'grades601', 12000)",
            "INSERT INTO tblEnotitesUsers (cboUserID, cboKodikosKentrou, cboEnotitaID) VALUES (601, 12000, 1)")
        ' Question 1002's work is not reviewed yet, so its marks count nowhere.
        For Each Stat In {"1000, 5, 1, 1, 3", "1001, 6, 1, 1, 4", "1002, 7, 1, 0, 5"}
            Run("INSERT INTO tblPartMembersStats (cboUserRealID, cboEnotitaID, cboLessonID, cboTestSetID, cboQuestionsCustomID, cboActivityTableID, IsComplete, ReviewState, MarksGained, MaxMarks, ActivityTableName) " &
                "SELECT RealID, 1, 10, 100, " & Stat & ", 5, 'tblUnits' FROM tblUsers WHERE ID = 601")
        Next

        Dim Book As New StudentGradeBook("grades601", LocalDB, "<DB_PASSWORD>", mySQLServer.mySQLServers.AGEIOY, f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords)
        Book.Show()
        Dim Tree = Find(Of TreeView)(Book, "EduTree")
        Dim Unit = Assert.Single(Tree.Nodes.Cast(Of TreeNode)())
        Assert.Equal("Word > 70% [ 7 / 10 ]", Unit.Text)
        Unit.Expand()
        Dim Lesson = Assert.Single(Unit.Nodes.Cast(Of TreeNode)())
        Assert.Equal("Fonts > 70% [ 7 / 10 ]", Lesson.Text)
        Lesson.Expand()
        Dim TestSet = Assert.Single(Lesson.Nodes.Cast(Of TreeNode)())
        Assert.Equal("Test A > 70% [ 7 / 10 ]", TestSet.Text)
        TestSet.Expand()
        Assert.Equal({"Which font? > 60% [ 3 / 5 ]", "Bold? > 80% [ 4 / 5 ]"}, TestSet.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
    End Sub
End Class
