Imports System.Net
Imports dbMaintainance
Imports sTools

' The maintenance tools as MaintainanceMenu (the Global Manager's db maintenance button) opens them,
' on the rows of db/seed.sql's centre 200.
Public Class DbMaintainanceTests
    Implements IClassFixture(Of SToolsFixture), IDisposable

    Private ReadOnly f As SToolsFixture
    Private ReadOnly Athina, Sales As mySQLServer
    Private ReadOnly Menu As MaintainanceMenu

    Public Sub New(fixture As SToolsFixture)
        f = fixture
        Athina = f.Server(mySQLServer.mySQLServers.mylessons)
        Sales = f.Server(mySQLServer.mySQLServers.mylessons_sales)
        Menu = New MaintainanceMenu(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords)
        Menu.Show()
    End Sub

    ' Clicks the menu's button; the tool it opened.
    Private Function Open(Of T As Form)(Button As String) As T
        Find(Of Button)(Menu, Button).PerformClick()
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    Private Shared Function Value(Server As mySQLServer, Sql As String) As Object
        Return Server.GetDataTable(Sql).Rows(0)(0)
    End Function

    ' The records check: each of its counts finds the seeded faults and a lesson of no session
    ' (red where one is worth attention), TotalHoursCalc is recalculated between the two
    ' hours-difference counts, and a check's "Εμφάνιση" shows its rows.
    <Fact>
    Public Sub RecordsCheckCountsTheSeededFaults()
        Dim frm = Open(Of RecordsDataCheckForm)("RecordsDataCheck")
        Dim Seen As New List(Of String)
        Athina.ExecuteSqlCommand("INSERT INTO `tblLessons` (`cboVisitID`, `cboKodikosKentrou`, `StartDateTime`, `EndDateTime`) VALUES (999999, 200, NOW(), NOW())")
        Try
            Using ClosingMsgBoxes(Seen)
                Find(Of Button)(frm, "StartCheck").PerformClick()
            End Using
        Finally
            Athina.ExecuteSqlCommand("DELETE FROM `tblLessons` WHERE `cboVisitID` = 999999")
        End Try
        Assert.Empty(Seen)
        For Each Check In {"stExceededMaxHours", "stTotalHoursInvalid", "StudentsWithTotalHoursWithoutVisits", "SessionsInvalidVisitStartEnd", "SessionsInvalidTotalHours",
                           "SessionsInvalidTotalHoursTotalSecondsDiff", "LessonsWithoutSessions", "LessonsInvalidStartEndDateTime", "LessonsInvalidTotalSeconds",
                           "LessonsZeroTotalSeconds", "LessonsWithOutEnotita", "LessonsWithOutSubCategory", "StudentsWithHoursDiffBefore", "StudentsWithHoursDiffAfter",
                           "KentraWithStudentsStillWorkingOldPlatform", "StudentsStillWorkingOldPlatform"}
            Dim Count = Find(Of Label)(frm, Check & "_Label")
            Assert.Matches("^: [1-9][0-9]*$", Count.Text)
            Assert.Equal(If(Check.StartsWith("StudentsWithHoursDiff") OrElse Check = "LessonsZeroTotalSeconds", Drawing.Color.Black, Drawing.Color.Red), Count.ForeColor)
        Next
        Assert.Equal(26.0, CDbl(Value(Athina, "SELECT `TotalHoursCalc` FROM `tblUsers` WHERE `RealID` = 9001")))

        Dim Shown As DataTable = Nothing
        WhenShown(Of GridDisplayForm)(Sub(g)
                                          Shown = CType(Find(Of DataGridView)(g, "myGrid").DataSource, DataTable)
                                          g.Close()
                                      End Sub)
        Find(Of Button)(frm, "stExceededMaxHours_Button").PerformClick()
        Assert.Contains("maint_over", Shown.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("UserName"))))
    End Sub

    ' The hours check of one student, updating without a question and marking the old sessions that
    ' don't count: the Global Monitor session counts 1.5 hours by its lessons, the old one its hour,
    ' the old one without lessons is left out; the report shows, then the end message.
    <Fact>
    Public Sub HoursCheckRecalculatesAStudentsHours()
        Dim frm = Open(Of UserHoursCheckForm)("UsersHoursCheck")
        Find(Of RadioButton)(frm, "SingleUsernameCheck").Checked = True
        Find(Of TextBox)(frm, "UserNameToCheck").Text = "maint_hours"
        Find(Of RadioButton)(frm, "UpdateAll").Checked = True
        Find(Of CheckBox)(frm, "SetExcludedSessions").Checked = True
        Find(Of RadioButton)(frm, "ReportUsernamesAndSessions").Checked = True
        Dim Report As New List(Of String), Seen As New List(Of String)
        Using ReportCloser = Closing(Function(w) TypeOf w Is frmTools.MsgBoxRich, Function(w) w.Controls.Find("RichMessageBox", True)(0).Text, Report), MsgBoxCloser = ClosingMsgBoxes(Seen)
            Find(Of Button)(frm, "StartCheck").PerformClick()
            PumpUntil(Function() Seen.Count > 0, 60)
        End Using
        Assert.Equal({"Ο έλεγχος έφτασε στο τέλος του."}, Seen.ToArray())
        Assert.Contains("<b>maint_hours</b> (κέντρο 200) : αποθηκευμένες 9, υπολογισμένες 2.5", Assert.Single(Report))
        Assert.Equal(2.5, CDbl(Value(Athina, "SELECT `TotalHours` FROM `tblUsers` WHERE `RealID` = 9003")))
        Assert.Equal("905", String.Join(",", Athina.GetDataTable("SELECT `ID` FROM `tblVisits` WHERE `cboStudentRealID` = 9003 AND `ExcludedFromTotalHours` = 1").Rows.Cast(Of DataRow).Select(Function(r) r(0))))
    End Sub

    ' Fix grades over the *_Grades tables: counting lists the rows of students who no longer exist
    ' and deletes none; fixing deletes as many, and the grades of existing students stay.
    <Fact>
    Public Sub FixGradesCountsThenDeletesTheGradesOfNoStudent()
        Dim frm = Open(Of FixAllGrades)("GradesFix")
        Dim Listed = Find(Of ListBox)(frm, "GradesFixed").Items
        Dim Seen As New List(Of String)
        Using ClosingMsgBoxes(Seen)
            Find(Of CheckBox)(frm, "OnlyCount").Checked = True
            Find(Of Button)(frm, "StartButton").PerformClick()
            Assert.Equal(1L, Value(Athina, "SELECT COUNT(*) FROM `tblExample_Grades` WHERE `cboUserRealID` = 999999"))
            Find(Of CheckBox)(frm, "OnlyCount").Checked = False
            Find(Of Button)(frm, "StartButton").PerformClick()
        End Using
        Assert.Empty(Seen)
        Assert.Equal(2, Listed.Count)
        Assert.Matches("^tblexample_grades > [1-9][0-9]*$", CStr(Listed(0)).ToLower())
        Assert.Equal(Listed(0), Listed(1))
        Assert.Equal(0L, Value(Athina, "SELECT COUNT(*) FROM `tblExample_Grades` WHERE `cboUserRealID` = 999999"))
        Assert.Equal(1L, Value(Athina, "SELECT COUNT(*) FROM `tblExample_Grades` WHERE `cboUserRealID` = 9001"))
    End Sub

    ' A stored query picked, edited and saved in tblGM_SpecialQueries, then run: the grid shows its rows,
    ' which the export shows in Excel. A query of no description, picked after it, shows none.
    <Fact>
    Public Sub StoredQueryIsSavedAndRun()
        Dim frm As SpecialQueriesForm
        Athina.ExecuteSqlCommand("INSERT INTO `tblGM_SpecialQueries` (`ID`, `Title`, `Description`) VALUES (2, 'Χωρίς περιγραφή', NULL)")
        Try
            frm = Open(Of SpecialQueriesForm)("SpecialQueries")
        Finally
            Athina.ExecuteSqlCommand("DELETE FROM `tblGM_SpecialQueries` WHERE `ID` = 2")
        End Try
        Dim Selector = Find(Of ComboBox)(frm, "SpQuerySelector")
        Dim Sql = "SELECT `UserName` FROM `tblUsers` WHERE `cboKodikosKentrou` = 200 ORDER BY `UserName`"
        Dim Seen As New List(Of String)
        Using ClosingMsgBoxes(Seen)
            Selector.SelectedIndex = -1
            Selector.SelectedValue = 1
            Selector.SelectedValue = 2
            Assert.Equal("", Find(Of TextBox)(frm, "SpQueryDescription").Text)
            Selector.SelectedValue = 1
            Find(Of TextBox)(frm, "SqlCommand").Text = Sql
            Find(Of Button)(frm, "SaveChanges").PerformClick()
            Find(Of Button)(frm, "DisplayQueryButton").PerformClick()
            Find(Of Button)(frm, "ExportToExcelButton").PerformClick()
        End Using
        Assert.Empty(Seen)
        Assert.Equal(Sql, Value(Athina, "SELECT `SqlStr` FROM `tblGM_SpecialQueries` WHERE `ID` = 1"))
        Assert.Equal("Μαθητές κέντρου", Value(Athina, "SELECT `Title` FROM `tblGM_SpecialQueries` WHERE `ID` = 1"))
        Dim Rows = CType(Find(Of DataGridView)(frm, "DataGridDisplay").DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))
        Assert.Equal({"maint_home", "maint_hours", "maint_left", "maint_novisits", "maint_over"}, Rows.ToArray())
        Assert.Equal("Πλήθος εγγραφών : 5", Find(Of Label)(frm, "CountLabel").Text)
        Dim Sheet = ShownSheet()
        Assert.Equal({"UserName", "maint_home", "maint_over"}, {Sheet(1, 1), Sheet(2, 1), Sheet(6, 1)})
    End Sub

    ' The return of the hours left on expired home-student orders: listed before its calculation, the
    ' order shows its session; in test mode the calculation shows the order's hours (10 bought, 1.5
    ' used, counted 2) and writes nothing; then it writes them, and the return credits them to the
    ' centre's packet once.
    <Fact>
    Public Sub HomeReturnHoursComputesInTestModeThenReturnsThem()
        Dim frm = Open(Of HomeReturnHoursForm)("HomeResellerReturnHours")
        Dim Grid = Find(Of DataGridView)(frm, "myDataGrid")
        Dim Order = "SELECT `HoursCalculated`, `HoursToReturn`, `HoursReturnedToPacket` FROM `tblOrdersStudents` WHERE `ID` = 900"
        Dim Seen As New List(Of String)
        Using ClosingMsgBoxes(Seen)
            Find(Of Button)(frm, "ShowOrdersWithReturnOptionButton").PerformClick()
            Grid.CurrentCell = Grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) CInt(r.Cells("osID").Value) = 900).Cells(0)
            Find(Of Button)(frm, "ShowVisitsButton").PerformClick()
            Dim Sessions = Application.OpenForms.OfType(Of dbOnlineControls.QueryPresenterForm)().Last()
            Assert.Equal(1, CType(Find(Of DataGridView)(Sessions, "DataGridDisplay").DataSource, DataTable).Rows.Count)
            Sessions.Close()

            Find(Of Button)(frm, "CalcReturnHours").PerformClick()
            Dim Calculated = CType(Grid.DataSource, DataTable).Select("osID = 900").Single()
            Assert.Equal({8.0, 8.5, 1.5}, {CDbl(Calculated("HoursToReturn")), CDbl(Calculated("HoursBalance")), CDbl(Calculated("RealHoursCalculated"))})
            Assert.Equal({False, 0, False}, Sales.GetDataTable(Order).Rows(0).ItemArray)

            Find(Of CheckBox)(frm, "CalcReturnHoursTestMode").Checked = False
            Find(Of Button)(frm, "CalcReturnHours").PerformClick()
            Assert.Equal({True, 8, False}, Sales.GetDataTable(Order).Rows(0).ItemArray)
            Find(Of Button)(frm, "ReturnHoursCalced").PerformClick()
            Find(Of Button)(frm, "ReturnHoursCalced").PerformClick()
        End Using
        Assert.Equal({True, 8, True}, Sales.GetDataTable(Order).Rows(0).ItemArray)
        Assert.Equal(58, CInt(Value(Sales, "SELECT `HoursLeft` FROM `tblClientsStudentPrepaidPackets` WHERE `ID` = 900")))
        Assert.Equal({"Δεν βρέθηκαν εγγραφές που να περιέχουν υπολογισμένες ώρες που δεν έχουν επιστραφεί."}, Seen.ToArray())
    End Sub

    ' The auto-fill on the plan database at its designer path, \\fileserver.example\Share\Βάση Ερωτήσεων\…
    ' (the folder that .ci/run makes here): the plan picked by name gives each unit of the student the
    ' values of its columns that tblEnotitesUsers has.
    <Fact>
    Public Sub AutoFillGivesAStudentsUnitsThePlansValues()
        Dim Built = Path.Combine(Path.GetTempPath(), "gnx-plans-" & Guid.NewGuid().ToString("N") & ".mdb")
        Using conn As New Odbc.OdbcConnection("Driver={Microsoft Access Driver (*.mdb)};Database=" & Built)
            conn.Open()
            For Each Statement In {"CREATE TABLE tblCompleteAutoFillPlans (ID INTEGER PRIMARY KEY, CompleteAutoFillPlanName TEXT, Visible INTEGER, UsePlan INTEGER, cboEduPlanID INTEGER, MaxHours INTEGER)",
                                   "INSERT INTO tblCompleteAutoFillPlans VALUES (1, 'Πλήρες', -1, -1, 7, 20), (2, 'Βασικό', -1, 0, 0, 5)"}
                Using cmd As New Odbc.OdbcCommand(Statement, conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Dim Plans = "/fileserver.example/Share/Βάση Ερωτήσεων/Ερωτήσεις2-Full.mdb"
        File.Copy(Built, Plans, True)
        File.Delete(Built)
        Dim Units = "SELECT `Visible`, `UsePlan`, `cboEduPlanID`, `MaxHours` FROM `tblEnotitesUsers` WHERE `cboUserRealID` = 9002"
        Dim Seen As New List(Of String)
        Try
            Using ClosingMsgBoxes(Seen)
                Dim frm = Open(Of AutoFillUsersForm)("AutoFillStudents")
                Dim Plan = Find(Of ComboBox)(frm, "CompleteAutoFillPlanID")
                Plan.SelectedIndex = Plan.FindStringExact("Πλήρες")
                Find(Of RadioButton)(frm, "SingleUserName").Checked = True
                Find(Of TextBox)(frm, "SingleUserNameToAutoFill").Text = "maint_novisits"
                Find(Of Button)(frm, "StartAutoFill").PerformClick()
            End Using
            Assert.Empty(Seen)
            Dim Filled = Athina.GetDataTable(Units).Rows.Cast(Of DataRow)
            Assert.Equal(2, Filled.Count)
            Assert.All(Filled, Sub(r) Assert.Equal({True, True, 7, 20.0}, r.ItemArray))
        Finally
            File.Delete(Plans)
            Athina.ExecuteSqlCommand("UPDATE `tblEnotitesUsers` SET `Visible` = 0, `UsePlan` = 0, `cboEduPlanID` = 0, `MaxHours` = 0 WHERE `cboUserRealID` = 9002")
        End Try
    End Sub

    ' The menu's e-mail test sends its notice from the support account through smtp.gmail.com:587
    ' with STARTTLS, which .ci/run points at this machine: the mail reaches the SMTP server there,
    ' whose certificate this machine trusts (.ci/run).
    <Fact>
    Public Sub EmailTestReachesTheLocalSmtpServer()
        Dim Address = Dns.GetHostAddresses("smtp.gmail.com").First()
        Assert.True(IPAddress.IsLoopback(Address), "smtp.gmail.com must name this machine (.ci/run writes it into /etc/hosts)")
        Using Smtp As New MailServer(Address.ToString(), 587, True)
            Find(Of Button)(Menu, "emailTestButton").PerformClick()
            Dim Mail = Assert.Single(Smtp.Received())
            Assert.Contains("X-RcptTo: sales@exampleedu.example, support@exampleedu.example", Mail)
            Assert.Contains("text/html", Mail)
        End Using
    End Sub

    ' What the Global Manager's recording form runs every few minutes: a student whose last activity
    ' and last visit, left open, ended before the idle limit is logged out (ID6 says so, the
    ' concurrent row goes); a student active now stays.
    <Fact>
    Public Sub CheckStudentsLeftLoggedInLogsOutAStudentWhoseVisitWasLeftOpen()
        Athina.ExecuteSqlCommand("INSERT INTO `tblConcurrentUserNames` (`UserName`, `LastActivityDateTime`) VALUES ('maint_hours', NOW())")
        Try
            Dim dbm As New dbMaintainance.dbMaintainance("", f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords)
            Dim Message As String = Nothing
            Assert.True(dbm.CheckStudentsLeftLoggedIn(660, True, Message), Message)
            Dim Concurrent = "SELECT COUNT(*) FROM `tblConcurrentUserNames` WHERE `UserName` = "
            Assert.Equal(0L, Value(Athina, Concurrent & "'maint_left'"))
            Assert.Equal(1L, Value(Athina, Concurrent & "'maint_hours'"))
        Finally
            Athina.ExecuteSqlCommand("DELETE FROM `tblConcurrentUserNames` WHERE `UserName` = 'maint_hours'")
        End Try
        Assert.Equal("5 200 maint_left Logged Out", f.Enc.DecryptString(CStr(Value(Athina, "SELECT `ID6` FROM `tblUsers` WHERE `RealID` = 9005"))))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each w In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Assembly Is GetType(MaintainanceMenu).Assembly).ToList()
            w.Close()
        Next
    End Sub
End Class
