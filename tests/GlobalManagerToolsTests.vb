Imports sTools
Imports Telerik.WinControls.UI

' The Global Manager's toolbar tools, each opened from MenuForm as the user clicks it, with one result
' of each on the form or in the database. Rows a test adds are removed after it.
<Collection("GlobalManager")>
Public Class GlobalManagerToolsTests
    Implements IClassFixture(Of SToolsFixture), IDisposable
    Private ReadOnly f As SToolsFixture
    Private ReadOnly Cleanup As New List(Of Action)

    Public Sub New(fixture As SToolsFixture)
        f = fixture
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
        For Each Undo In Cleanup
            Undo()
        Next
    End Sub

    ' Runs Sql on the database, and Undo after the test.
    Private Sub Add(Db As mySQLServer.mySQLServers, Sql As String, Undo As String)
        Dim Serv = f.Server(Db)
        Cleanup.Add(Sub() Serv.ExecuteSqlCommand(Undo, Nothing, ""))
        Dim ErrMsg As String = ""
        Serv.ExecuteSqlCommand(Sql, Nothing, ErrMsg)
        Assert.True(ErrMsg = "", ErrMsg)
    End Sub

    Private Shared Function ClickTool(Menu As Form, Item As String) As Form
        Dim Before = Application.OpenForms.Cast(Of Form)().ToList()
        Find(Of ToolStrip)(Menu, "GlobalMenu").Items(Item).PerformClick()
        Application.DoEvents()
        Return Application.OpenForms.Cast(Of Form)().Last(Function(frm) Not Before.Contains(frm))
    End Function

    Private Shared Function Click(Parent As Form, Name As String) As Form
        Dim Before = Application.OpenForms.Cast(Of Form)().ToList()
        Find(Of Button)(Parent, Name).PerformClick()
        Application.DoEvents()
        Return Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(frm) Not Before.Contains(frm))
    End Function

    Private Shared Function Column(Grid As DataGridView, Name As String) As String()
        Return Grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(Name).Value)).ToArray()
    End Function

    ' Maintenance → records check: a student with negative hours is listed among the invalid totals.
    <Fact>
    Public Sub MaintenanceRecordsCheckListsAStudentWithInvalidHours()
        Add(mySQLServer.mySQLServers.garnero_athina, "INSERT INTO tblUsers (UserName, cboKodikosKentrou, TotalHours, MaxHours) VALUES ('gm_negative', 1501, -2, 10)", "DELETE FROM tblUsers WHERE UserName = 'gm_negative'")
        Dim Menu = SignIn("gmadmin", "gmadmin")
        Dim Check = Click(ClickTool(Menu, "m_dbMaintainance_Button"), "RecordsDataCheck")
        Click(Check, "StartCheck")
        Dim Listed As String() = Nothing
        WhenShown(Of dbMaintainance.GridDisplayForm)(Sub(frm)
                                                          Listed = Column(Find(Of DataGridView)(frm, "myGrid"), "UserName")
                                                          frm.Close()
                                                      End Sub)
        Click(Check, "stTotalHoursInvalid_Button")
        Assert.Contains("gm_negative", Listed)
    End Sub

    <Fact>
    Public Sub UsersManagerListsTheSeededUsers()
        Dim Manager = ClickTool(SignIn("gmadmin", "gmadmin"), "m_UsersManager")
        Dim Listed = CType(Find(Of RadListControl)(Manager, "RecordList").DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("DisplayName")))
        Assert.Contains("Διαχειριστής Global Manager(gmadmin)", Listed)
        Assert.Contains("Κέντρου Διαχειριστής(ccpadmin)", Listed)
    End Sub

    ' The centre administrator's students button: all of centre 100's students (tblGMUser_CenterStudentsSelect),
    ' the expired ones too once "hide disabled" is cleared, and no other centre's; nor, in the inactive, active
    ' and last created lists, a student made and seen today of a centre excluded for the user (Selection 0).
    <Fact>
    Public Sub StudentManagerListsTheStudentsOfTheUsersCentre()
        Add(mySQLServer.mySQLServers.garnero_athina, "INSERT INTO garnero_applications.tblGMUser_CenterStudentsSelect (cboUsersID, cboCenterCode, Selection) VALUES (1400, 1600, 0)", "DELETE FROM garnero_applications.tblGMUser_CenterStudentsSelect WHERE cboUsersID = 1400 AND cboCenterCode = 1600")
        Add(mySQLServer.mySQLServers.garnero_athina, "INSERT INTO tblUsers (ID, UserName, cboKodikosKentrou, TotalHours, MaxHours, ExpireDate, FirstSyncDate) VALUES (1601, 'gm_excluded', 1600, 0, 10, '31/12/2099', NOW()); INSERT INTO tblVisits (cboStudentID, cboKodikosKentrou, VisitStart, VisitEnd) VALUES (1601, 1600, NOW(), NOW())",
            "DELETE FROM tblVisits WHERE cboStudentID = 1601 AND cboKodikosKentrou = 1600; DELETE FROM tblUsers WHERE UserName = 'gm_excluded'")
        Dim Manager = ClickTool(SignIn("centreadmin", "centreadmin"), "m_StudentManager")
        Find(Of CheckBox)(Manager, "DoNotShowDisabledStudents").Checked = False
        Click(Manager, "AllStudents")
        Dim Grid = Find(Of DataGridView)(Manager, "StudentsGrid")
        Assert.Contains("papadopoulosg", Column(Grid, "UserName"))
        Assert.All(Column(Grid, "KentroID"), Sub(Kentro) Assert.Equal("100", Kentro))
        ' A list that finds no student says so and keeps the grid's rows.
        Dim Seen As New List(Of String)
        Using ClosingMsgBoxes(Seen)
            For Each List In {"StudentsInActive", "StudentsActive", "StudentsLastCreated"}
                Click(Manager, List)
                Assert.DoesNotContain("gm_excluded", Column(Grid, "UserName"))
            Next
        End Using
        Assert.All(Seen, Sub(Message) Assert.Equal("Δεν υπάρχουν μαθητές", Message))
    End Sub

    ' The centre administrator's account-type change on the centre's flex Cert students of db/seed.sql: the
    ' selector shows each student's package, and the one chosen there goes on the student's last order.
    <Fact>
    Public Sub TheCentreAdministratorChangesTheAccountTypeOfTheCentresFlexStudents()
        Dim Sales = f.Server(mySQLServer.mySQLServers.garnero_sales)
        Dim Packages = Function() CStr(Sales.GetDataTable("SELECT GROUP_CONCAT(CONCAT_WS(', ', cboStudentProductsID, cboStudentProductsEducationsID, cboStudentProductsEducationsVersionsID) ORDER BY cboOrdersID SEPARATOR ' / ') FROM tblOrdersStudents WHERE cboOrdersID IN (1406, 1407)").Rows(0)(0))
        Cleanup.Add(Sub() Sales.ExecuteSqlCommand("UPDATE tblOrdersStudents SET cboStudentProductsID = 19, cboStudentProductsEducationsID = 34, cboStudentProductsEducationsVersionsID = 58 WHERE cboOrdersID = 1406;" &
                                                  "UPDATE tblOrdersStudents SET cboStudentProductsID = 20, cboStudentProductsEducationsID = 37, cboStudentProductsEducationsVersionsID = 61 WHERE cboOrdersID = 1407", Nothing, ""))
        Assert.Equal("19, 34, 58 / 20, 37, 61", Packages())
        Dim Manager = ClickTool(SignIn("centreadmin", "centreadmin"), "m_StudentManager")
        Assert.True(Find(Of Button)(Manager, "UserModifyAccount").Visible)
        Click(Manager, "AllStudents")
        Dim Grid = Find(Of DataGridView)(Manager, "StudentsGrid")
        Grid.ClearSelection()
        For Each Row As DataGridViewRow In Grid.Rows
            Row.Selected = {"flexb2", "flexb1"}.Contains(CStr(Row.Cells("UserName").Value))
        Next
        ' Each student is given the other's package.
        Dim Choices As New Dictionary(Of String, Integer) From {{"Νικολάου Ελένη" & vbNewLine & "Ευπαθείς, Target B2", 3}, {"Δημητρίου Κώστας" & vbNewLine & "Κανονικό, Target C1/C2", 0}}
        SMToolsTests.ChoosePackages(Choices)
        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "OK")
        Click(Manager, "UserModifyAccount")
        Assert.Empty(Choices)
        Assert.Equal(2, Assert.Single(Seen).Split({"Το πακέτο του μαθητή άλλαξε σε"}, StringSplitOptions.None).Length - 1)
        Assert.Equal("20, 37, 61 / 19, 34, 58", Packages())
    End Sub

    ' The calculator's hours of the units it names (db/seed.sql): lessons and (weighted by level)
    ' exercises of the certification and level, whole hours plus one. The report goes to Word.
    <Fact>
    Public Sub EduPlansCalcCountsTheHoursOfEachUnitAndReportsThemInWord()
        Dim Calc = ClickTool(SignIn("gmadmin", "gmadmin"), "m_EduPlansCalc")
        Find(Of ComboBox)(Calc, "Cert").SelectedIndex = 0
        Click(Calc, "CalcButton")
        ' 1.5 h of lessons, 0.5 h of exercises and 0.75 h more for the beginner: 2.75 h, so 3 hours;
        ' half an hour of lessons gives 1.
        Assert.Equal("3 ώρες", Find(Of Label)(Calc, "EnotitaHours_806").Text)
        Assert.Equal("1 ώρες", Find(Of Label)(Calc, "EnotitaHours_823").Text)
        Assert.Equal("17 ώρες", Find(Of Label)(Calc, "MinHoursCalced").Text)
        Find(Of TextBox)(Calc, "StudentName").Text = "Maria"
        Click(Calc, "ReportButton")
        Dim Report = File.ReadAllLines(ShownFile("Document"))
        Assert.Contains("Σύνολο ωρών πλάνου : 17", Report)
        Dim Rows = Report.Where(Function(l) l.Contains(vbTab)).Select(Function(l) l.Split(vbTab)).ToArray()
        Assert.Equal(7, Rows.Length)
        Assert.Equal({"Word", "3 ώρες"}, {Rows(0)(0), Rows(0)(3)})
    End Sub

    ' The centre's administrator changes a setting, saves, and sees it when the panel opens again; the
    ' centre's custom GUI (db/seed.sql), paid up, is open with its launcher colour.
    <Fact>
    Public Sub CentreControlPanelSavesTheCentresSettingsAndLoadsThemAgain()
        Dim Menu = SignIn("ccpadmin", "ccpadmin")
        Dim Panel = ClickTool(Menu, "m_CenterControlPanel")
        Assert.True(Find(Of Panel)(Panel, "customGUIPanel").Enabled)
        Assert.Equal(Drawing.Color.FromArgb(31, 78, 121).ToArgb(), Find(Of Label)(Panel, "plBackColorLabel").BackColor.ToArgb())
        Dim ForceEduPlan = Find(Of CheckBox)(Panel, "ForceEduPlan")
        Assert.True(Find(Of Button)(Panel, "SaveChanges").Visible)
        Assert.False(ForceEduPlan.Checked)
        ForceEduPlan.Checked = True
        Click(Panel, "SaveChanges")
        Panel.Close()
        Assert.Equal(True, f.Server(mySQLServer.mySQLServers.garnero_athina).GetDataTable("SELECT ForceEduPlan FROM tblGPApp_CenterParams_General WHERE cboKodikosKentrouID = 1500").Rows(0)(0))
        Panel = ClickTool(Menu, "m_CenterControlPanel")
        Assert.True(Find(Of CheckBox)(Panel, "ForceEduPlan").Checked)
    End Sub

    <Fact>
    Public Sub SalesPromotionShowsTheSchools()
        Add(mySQLServer.mySQLServers.garnero_athina, "INSERT INTO tblSchools (ID, Name) VALUES (1500, 'Γυμνάσιο Δοκιμής')", "DELETE FROM tblSchools WHERE ID = 1500")
        Dim Promotion = ClickTool(SignIn("gmadmin", "gmadmin"), "m_SalesPromotionManager")
        Dim Shown As String() = Nothing
        WhenShown(Of dbOnlineControls.dbEnDataGridForm)(Sub(frm)
                                                             PumpUntil(Function() Find(Of DataGridView)(frm, "myDataGridView").Rows.Count > 0)
                                                             Shown = Column(Find(Of DataGridView)(frm, "myDataGridView"), "Name")
                                                             frm.Close()
                                                         End Sub)
        Click(Promotion, "SchoolsList")
        Assert.Contains("Γυμνάσιο Δοκιμής", Shown)
    End Sub

    <Fact>
    Public Sub SalesDepartmentListsTheOrdersOfACentre()
        Add(mySQLServer.mySQLServers.garnero_sales, "INSERT INTO tblOrders (ID, cboClientID, OrderStatus, OrderPlacedDT, NetSum, cboOrderTypesID) VALUES (1500, 1503, 3, NOW(), 40, 1)", "DELETE FROM tblOrders WHERE ID = 1500")
        Dim Monitor = ClickTool(SignIn("gmadmin", "gmadmin"), "m_SalesDepartment")
        Dim Types = Find(Of CheckedListBox)(Monitor, "OrdersTypesToInclude")
        PumpUntil(Function() Types.Items.Count > 0 AndAlso Types.CheckedItems.Count = Types.Items.Count)
        Find(Of CheckBox)(Monitor, "CentersFilterOn").Checked = True
        Find(Of TextBox)(Monitor, "CentersToInclude").Text = "1503"
        Click(Monitor, "ShowOrders")
        Dim Orders = Find(Of ListBox)(Monitor, "OrdersList").Items.Cast(Of DataRowView)()
        Assert.Equal({1500}, Orders.Select(Function(r) CInt(r("ID"))).ToArray())
    End Sub
End Class
