Imports System.Data.Odbc
Imports SMTools
Imports sTools
Imports Telerik.WinControls.UI
Imports Excel = Microsoft.Office.Interop.Excel

' The Global Manager signed in as OrdTools' tests sign in, with client 100 of db/seed.sql as the centre
' the user runs (tblGMUser_CentersAdmin, which the student manager's constructor reads).
Public Class SMToolsFixture
    Inherits OrdToolsFixture
    Public ReadOnly Athina As mySQLServer = Server(mySQLServer.mySQLServers.garnero_athina)

    Public Sub New()
        App.UserLoggedIn.UserAppDS.Tables("tblGMUser_CentersAdmin").Rows.Add()("cboCenterCode") = 100
    End Sub
End Class

' The student manager's jobs, from its buttons, on the students of centre 14000 (emptied before each
' test), under the Greek culture of its users (dd/mm/yyyy dates).
Public Class SMToolsTests
    Implements IClassFixture(Of SMToolsFixture), IDisposable
    Const Centre As Integer = 14000
    Private ReadOnly f As SMToolsFixture
    Private ReadOnly Manager As StudentManagerForm
    Private ReadOnly Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    Public Sub New(fixture As SMToolsFixture)
        f = fixture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("el-GR")
        Run("DELETE FROM tblUsers WHERE cboKodikosKentrou = " & Centre)
        Manager = New StudentManagerForm(f.App, New Form)
        Manager.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Form In Application.OpenForms.Cast(Of Form)().ToList()
            Form.Close()
        Next
        Threading.Thread.CurrentThread.CurrentCulture = Culture
    End Sub

    Private Sub Run(ParamArray Statements() As String)
        For Each Statement In Statements
            Dim rm As String = ""
            f.Athina.ExecuteSqlCommand(Statement, Nothing, rm)
            Assert.True(rm = "", rm)
        Next
    End Sub

    Private Function Value(Sql As String) As Object
        Return f.Athina.GetDataTable(Sql).Rows(0)(0)
    End Function

    ' A student of the centre with units 1001 and 1002, as CreateUser leaves it (ID = RealID); ExpireDate is
    ' dd/mm/yyyy text, as the code keeps it. Returns the RealID.
    Private Function AddStudent(UserName As String, Optional ExpireDate As String = "31/12/2030", Optional OtherInfo As String = "") As Integer
        Run("INSERT INTO tblUsers (UserName, Password, Name, SurName, Phones, MaxHours, TotalHours, StartDate, ExpireDate, cboKodikosKentrou, OtherInfo, StudentClass, StudentMessage) " &
            "VALUES ('" & UserName & "', 'pw', 'Maria', 'Papa', '2101234567', 40, 2, '01/01/2024', '" & ExpireDate & "', " & Centre & ", '" & OtherInfo & "', '', '')",
            "UPDATE tblUsers SET ID = RealID WHERE UserName = '" & UserName & "'",
            "INSERT INTO tblEnotitesUsers (cboUserID, cboKodikosKentrou, cboEnotitaID, Visible, `Accessible`) SELECT u.ID, " & Centre & ", e.ID, -1, -1 FROM tblUsers u, tblSMEnotites e WHERE UserName = '" & UserName & "' AND e.ID IN (1001, 1002)")
        Return CInt(Value("SELECT RealID FROM tblUsers WHERE UserName = '" & UserName & "'"))
    End Function

    Private Function Units(RealID As Integer) As String
        Return CStr(Value("SELECT IFNULL(GROUP_CONCAT(cboEnotitaID ORDER BY cboEnotitaID), '') FROM tblEnotitesUsers WHERE cboUserID = " & RealID & " AND cboKodikosKentrou = " & Centre))
    End Function

    ' A product code of the centre, as the student's OtherInfo names it.
    Private Sub AddCode(Code As String)
        Run("INSERT INTO tblProductCodesGlobal (ProductCode, cboKentroID, ExpireDate) VALUES ('" & Code & "', " & Centre & ", '2030-12-31')")
    End Sub

    Private Sub Click(frm As Form, Name As String)
        Find(Of Button)(frm, Name).PerformClick()
    End Sub

    Private Function Grid() As DataGridView
        Return Find(Of DataGridView)(Manager, "StudentsGrid")
    End Function

    Private Function Listed() As String()
        Return Grid().Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("UserName").Value)).OrderBy(Function(s) s).ToArray()
    End Function

    ' Lists the centre's students and selects those named.
    Private Sub SelectStudents(ParamArray UserNames() As String)
        SelectStudentsOf(Centre, UserNames)
    End Sub

    ' Lists a centre's students of db/seed.sql, ended accounts too, and selects those named.
    Private Sub SelectSeededStudents(Kentro As Integer, ParamArray UserNames() As String)
        Find(Of CheckBox)(Manager, "DoNotShowDisabledStudents").Checked = False
        SelectStudentsOf(Kentro, UserNames)
    End Sub

    Private Sub SelectStudentsOf(Kentro As Integer, UserNames() As String)
        Find(Of TextBox)(Manager, "Kentro").Text = CStr(Kentro)
        Click(Manager, "StudentsOfKentro")
        Grid().ClearSelection()
        For Each r As DataGridViewRow In Grid().Rows
            If UserNames.Contains(CStr(r.Cells("UserName").Value)) Then r.Selected = True
        Next
    End Sub

    Private Function Opened(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ' Ticks or clears a unit in the student editor's tree as a click on its box does.
    Private Sub TickUnit(Editor As Form, UnitID As Integer, Optional Checked As Boolean = True)
        Dim Tree = Find(Of TreeView)(Editor, "EnotitesTree")
        Dim Node = Tree.Nodes("e" & UnitID)
        Node.Checked = Checked
        GetType(TreeView).GetMethod("OnNodeMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Tree, {New TreeNodeMouseClickEventArgs(Node, MouseButtons.Left, 1, 0, 0)})
    End Sub

    ' The full editor, opened by CreateStudent or EditStudent, once its worker thread has loaded it.
    Private Function Editor() As CreateEditUsernameForm
        Dim frm = Opened(Of CreateEditUsernameForm)()
        PumpUntil(Function() frm.ControlBox AndAlso frm.Enabled AndAlso Find(Of TreeView)(frm, "EnotitesTree").Nodes.Count > 0)
        Return frm
    End Function

    ' J2: a student made in the full editor, with the units ticked, the signed fields, a help-video row and
    ' a demo product code of the product chosen among those holding the units.
    <Fact>
    Public Sub CreatesAStudent()
        Click(Manager, "CreateStudent")
        Dim frm = Editor()
        Find(Of TextBox)(frm, "_Name").Text = "Nikos"
        Find(Of TextBox)(frm, "SurName").Text = "Georgiou"
        Find(Of TextBox)(frm, "Phones").Text = "2107654321"
        Find(Of TextBox)(frm, "Username").Text = "smcreate"
        Find(Of TextBox)(frm, "Password").Text = "secret"
        Find(Of TextBox)(frm, "cboKodikosKentrou").Text = CStr(Centre)
        Find(Of NumericUpDown)(frm, "MaxHours").Value = 30
        Find(Of ComboBox)(frm, "StudentType").SelectedValue = 1
        TickUnit(frm, 1001)
        TickUnit(frm, 1003)
        Find(Of CheckBox)(frm, "CreateProductCode").Checked = True
        Find(Of RadioButton)(frm, "DefaultDemoParams").Checked = True
        Dim Products As String() = Nothing
        WhenShown(Of SelectProductWithEnotitaForm)(Sub(Choice)
                                                       Dim List = Find(Of ListBox)(Choice, "ProductsList")
                                                       Products = List.Items.Cast(Of DataRowView)().Select(Function(r) CStr(r("ProductName"))).ToArray()
                                                       List.SelectedValue = 100
                                                       Click(Choice, "OkButton")
                                                   End Sub)
        Click(frm, "CreateSaveUser")
        Assert.Contains("Αγγλικά B2", Products)

        Dim User = f.Athina.GetDataTable("SELECT * FROM tblUsers WHERE UserName = 'smcreate'").Rows(0)
        Assert.Equal("Georgiou", User("SurName"))
        Assert.Equal(Centre, CInt(User("cboKodikosKentrou")))
        Assert.Equal(30.0, CDbl(User("MaxHours")))
        Assert.Equal(1, CInt(User("StudentType")))
        Assert.Equal(Today.AddDays(365).ToString("dd/MM/yyyy"), User("ExpireDate"))
        Assert.Equal(User("RealID"), User("ID"))
        Assert.Equal(User("ID") & " smcreate secret", f.Enc.DecryptString(CStr(User("ID4"))))
        Assert.Equal("1001,1003", Units(CInt(User("ID"))))
        Assert.Equal(1L, Value("SELECT COUNT(*) FROM tblUsersParams_HelpVideos WHERE cboUserRealID = " & User("RealID")))
        Dim Code = f.Athina.GetDataTable("SELECT * FROM tblProductCodesGlobal WHERE ProductCode = '" & CStr(User("OtherInfo")) & "'").Rows(0)
        Assert.Equal(100, CInt(Code("cboAvailableProductsID")))
        Assert.Equal(Centre, CInt(Code("cboKentroID")))
        Assert.Equal(Today.AddDays(15), Code("ExpireDate"))
    End Sub

    ' J3: the full editor (EditStudentType 1) changes the student's fields, signs and units; a new expiry
    ' date reaches the product code in OtherInfo.
    <Fact>
    Public Sub EditsAStudentInTheFullEditor()
        AddCode("SMEDIT-CODE")
        Dim RealID = AddStudent("smedit", OtherInfo:="SMEDIT-CODE")
        SelectStudents("smedit")
        Click(Manager, "EditStudent")
        Dim frm = Editor()
        Assert.Equal("Papa", Find(Of TextBox)(frm, "SurName").Text)
        Find(Of TextBox)(frm, "SurName").Text = "Edited"
        Find(Of NumericUpDown)(frm, "MaxHours").Value = 50
        Find(Of DateTimePicker)(frm, "ExpireDate").Value = New Date(2031, 6, 30)
        Assert.True(Find(Of TreeView)(frm, "EnotitesTree").Nodes("e1002").Checked)
        TickUnit(frm, 1002, False)
        TickUnit(frm, 1003)
        ' A username already taken is refused with a message, and the editor is usable again.
        AddStudent("smtaken")
        Find(Of TextBox)(frm, "Username").Text = "smtaken"
        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "OK")
        Click(frm, "CreateSaveUser")
        Assert.Equal({"Σφάλμα κατά την ενημέρωση του μαθητή. Το όνομα χρήστη smtaken υπάρχει ήδη και δεν μπορείτε να το χρησιμοποιήσετε. Δεν μπορεί να γίνει η ενημέρωση."}, Seen)
        Assert.True(frm.Enabled)
        Find(Of TextBox)(frm, "Username").Text = "smedit"
        Click(frm, "CreateSaveUser")

        Dim User = f.Athina.GetDataTable("SELECT * FROM tblUsers WHERE RealID = " & RealID).Rows(0)
        Assert.Equal("Edited", User("SurName"))
        Assert.Equal("30/06/2031", User("ExpireDate"))
        Assert.Equal("50", f.Enc.DecryptString(CStr(User("ID1"))))
        Assert.Equal("30/06/2031", f.Enc.DecryptString(CStr(User("ID2"))))
        Assert.Equal("1001,1003", Units(RealID))
        Assert.Equal(New Date(2031, 6, 30), Value("SELECT ExpireDate FROM tblProductCodesGlobal WHERE ProductCode = 'SMEDIT-CODE'"))
    End Sub

    ' J4: the client editor (EditStudentType 2, for an administrator) sets the class, the message, the
    ' state and which units are visible, and the student's platform options chosen in OrdTools'
    ' extra-options form.
    <Fact>
    Public Sub EditsAStudentInTheClientEditor()
        Dim RealID = AddStudent("smclient")
        Dim Params = f.App.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)
        Params("EditStudentType") = 2
        Try
            SelectStudents("smclient")
            Click(Manager, "EditStudent")
        Finally
            Params("EditStudentType") = 1
        End Try
        Dim frm = Opened(Of ClientEditUsernameForm)()
        Assert.True(frm.Visible)
        Find(Of TextBox)(frm, "StudentClass").Text = "B2 evening"
        Find(Of TextBox)(frm, "StudentMessage").Text = "See you on Monday"
        Find(Of RadioButton)(frm, "Finished").Checked = True
        Dim List = Find(Of CheckedListBox)(frm, "EnotitesVisible")
        Assert.Equal(2, List.Items.Count)
        List.SetItemChecked(1, False)
        ' It opens after its notes that the certificates, levels and targets are its built-in ones.
        Dim Notes As New List(Of String)
        AnswerMsgBox(Notes, "OK", "OK", "OK")
        WhenShown(Function(Options) TypeOf Options Is OrdTools.AthinaExtraOptionsForm AndAlso Notes.Count = 3 AndAlso Not Application.OpenForms.Cast(Of Form)().Any(Function(m) m.GetType().Name = "MessageBoxForm"),
                  Sub(Options)
                      Find(Of CheckBox)(Options, "VideoLessonsEnabled").Checked = False
                      Click(Options, "OkButton")
                  End Sub)
        Click(frm, "AthinaExtraOptionsButton")
        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "OK")
        Click(frm, "SendChanges")
        Assert.Equal({"Η αποθήκευση έγινε με επιτυχία."}, Seen)

        Dim User = f.Athina.GetDataTable("SELECT * FROM tblUsers WHERE RealID = " & RealID).Rows(0)
        Assert.Equal("B2 evening", User("StudentClass"))
        Assert.Equal("See you on Monday", User("StudentMessage"))
        Assert.True(CBool(User("Finished")))
        Assert.Equal("1001", Value("SELECT GROUP_CONCAT(cboEnotitaID) FROM tblEnotitesUsers WHERE Visible <> 0 AND cboUserID = " & RealID))
        Assert.Equal("0 1", Value("SELECT CONCAT(VideoLessonsEnabled <> 0, ' ', LessonsVideoAnswersEnabled <> 0) FROM tblUsersAthinaOptions WHERE cboUserRealID = " & RealID))
        Assert.Equal(1L, Value("SELECT COUNT(*) FROM tblUsersEduPlanOptions WHERE cboUserRealID = " & RealID))

        ' A user who is not an administrator changes the message only: the student stays finished.
        frm.Close()
        Dim UserParams = f.App.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params")(0)
        Dim WasAdmin = UserParams("IsAdminUser")
        UserParams("IsAdminUser") = False
        Params("EditStudentType") = 2
        Try
            Click(Manager, "EditStudent")
        Finally
            Params("EditStudentType") = 1
            UserParams("IsAdminUser") = WasAdmin
        End Try
        frm = Opened(Of ClientEditUsernameForm)()
        Find(Of TextBox)(frm, "StudentMessage").Text = "Lesson moved"
        AnswerMsgBox(Seen, "OK")
        Click(frm, "SendChanges")
        frm.Close()
        Assert.Equal("Lesson moved", Value("SELECT StudentMessage FROM tblUsers WHERE RealID = " & RealID))
        Assert.True(CBool(Value("SELECT Finished FROM tblUsers WHERE RealID = " & RealID)))
    End Sub

    ' J5: the selected students go with their visits, lessons, units, options and product code.
    <Fact>
    Public Sub DeletesStudents()
        AddCode("SMDEL-CODE")
        Dim RealID = AddStudent("smdel1", OtherInfo:="SMDEL-CODE")
        AddStudent("smdel2")
        AddStudent("smkeep")
        Run("INSERT INTO tblVisits (cboStudentID, cboStudentRealID, cboKodikosKentrou, VisitStart) VALUES (" & RealID & ", " & RealID & ", " & Centre & ", NOW())",
            "INSERT INTO tblLessons (cboVisitID, cboEnotitaID) SELECT MAX(ID), 1001 FROM tblVisits WHERE cboStudentID = " & RealID,
            "INSERT INTO tblUsersParams_HelpVideos (cboUserRealID) VALUES (" & RealID & ")")
        SelectStudents("smdel1", "smdel2")
        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "Yes", "OK")
        Click(Manager, "DeleteStudent")
        Assert.Equal("Οι επιλεγμένοι μαθητές διαγράφηκαν με επιτυχία.", Seen.Last())

        Assert.Equal("smkeep", Value("SELECT GROUP_CONCAT(UserName) FROM tblUsers WHERE cboKodikosKentrou = " & Centre))
        Assert.Equal("", Units(RealID))
        Assert.Equal(0L, Value("SELECT COUNT(*) FROM tblVisits WHERE cboStudentID = " & RealID))
        Assert.Equal(0L, Value("SELECT COUNT(*) FROM tblLessons l LEFT JOIN tblVisits v ON v.ID = l.cboVisitID WHERE v.ID IS NULL"))
        Assert.Equal(0L, Value("SELECT COUNT(*) FROM tblUsersParams_HelpVideos WHERE cboUserRealID = " & RealID))
        Assert.Equal(0L, Value("SELECT COUNT(*) FROM tblProductCodesGlobal WHERE ProductCode = 'SMDEL-CODE'"))
    End Sub

    ' J10: the ticked fields of the selected students, and the expiry of their product codes.
    <Fact>
    Public Sub MassEditsStudents()
        AddCode("SMMASS-CODE")
        Dim One = AddStudent("smmass1", OtherInfo:="SMMASS-CODE")
        Dim Two = AddStudent("smmass2")
        AddStudent("smmass3")
        SelectStudents("smmass1", "smmass2")
        Click(Manager, "MassEditStudents")
        Dim frm = Opened(Of MassEditUsernames)()
        Find(Of CheckBox)(frm, "HoursAreChanged").Checked = True
        Find(Of NumericUpDown)(frm, "UserHours").Value = 60
        Find(Of CheckBox)(frm, "EndDateIsChanged").Checked = True
        Find(Of DateTimePicker)(frm, "UserEndDate").Value = New Date(2032, 1, 15)
        Find(Of CheckBox)(frm, "CurrentStateIsChanged").Checked = True
        Find(Of RadioButton)(frm, "UserSuspended").Checked = True
        Find(Of CheckBox)(frm, "StudentClassChanged").Checked = True
        Find(Of TextBox)(frm, "StudentClass").Text = "C1"
        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "OK")
        Click(frm, "ApplyChanges")
        Assert.Equal({"Όλοι οι μαθητές που επιλέξατε ενημερώθηκαν σωστά."}, Seen)

        For Each User As DataRow In f.Athina.GetDataTable("SELECT * FROM tblUsers WHERE RealID IN (" & One & ", " & Two & ")").Rows
            Assert.Equal(60.0, CDbl(User("MaxHours")))
            Assert.Equal("60", f.Enc.DecryptString(CStr(User("ID1"))))
            Assert.Equal("15/01/2032", User("ExpireDate"))
            Assert.True(CBool(User("Suspend")))
            Assert.Equal("C1", User("StudentClass"))
        Next
        Assert.Equal(40.0, Value("SELECT MaxHours FROM tblUsers WHERE UserName = 'smmass3'"))
        Assert.Equal(New Date(2032, 1, 15), Value("SELECT ExpireDate FROM tblProductCodesGlobal WHERE ProductCode = 'SMMASS-CODE'"))
    End Sub

    ' J21: freezing keeps the days left and ends the account (and its code) today; the frozen list shows
    ' it; unfreezing gives the days back from today. An expired account has no days to freeze.
    <Fact>
    Public Sub FreezesListsAndUnfreezesStudents()
        AddCode("SMFROZEN-CODE")
        Dim RealID = AddStudent("smfrozen", Today.AddDays(10).ToString("dd/MM/yyyy"), "SMFROZEN-CODE")
        AddStudent("smexpired", "01/01/2020")
        Find(Of CheckBox)(Manager, "DoNotShowDisabledStudents").Checked = False
        SelectStudents("smfrozen")
        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "OK")
        Click(Manager, "UserFreeze")
        Assert.Equal({"Οι επιλεγμένοι λογαριασμοί παγώθηκαν."}, Seen)
        Dim User = f.Athina.GetDataTable("SELECT * FROM tblUsers WHERE RealID = " & RealID).Rows(0)
        Assert.True(CBool(User("IsFrozen")))
        Assert.Equal(10, CInt(User("DaysLeftWhenFrozen")))
        Assert.Equal(Today.ToString("dd/MM/yyyy"), User("ExpireDate"))
        Assert.Equal(Today.ToString("dd/MM/yyyy"), f.Enc.DecryptString(CStr(User("ID2"))))
        Assert.Equal(Today, Value("SELECT ExpireDate FROM tblProductCodesGlobal WHERE ProductCode = 'SMFROZEN-CODE'"))

        Click(Manager, "FrozenUsers")
        Assert.Contains("smfrozen", Listed())
        Assert.DoesNotContain("smexpired", Listed())

        SelectStudents("smfrozen", "smexpired")
        Seen.Clear()
        AnswerMsgBox(Seen, "OK")
        Click(Manager, "UserUnFreeze")
        Assert.Equal({"Δημιουργήθηκαν τα παρακάτω προβλήματα : " & vbCr & "smexpired : Ο λογαριασμός δεν είναι παγωμένος." & vbCr}, Seen)
        User = f.Athina.GetDataTable("SELECT * FROM tblUsers WHERE RealID = " & RealID).Rows(0)
        Assert.False(CBool(User("IsFrozen")))
        Assert.Equal(Today.AddDays(10).ToString("dd/MM/yyyy"), User("ExpireDate"))
        Assert.Equal(Today.AddDays(10), Value("SELECT ExpireDate FROM tblProductCodesGlobal WHERE ProductCode = 'SMFROZEN-CODE'"))

        SelectStudents("smexpired")
        Seen.Clear()
        AnswerMsgBox(Seen, "OK")
        Click(Manager, "UserFreeze")
        Assert.Equal({"Δημιουργήθηκαν τα παρακάτω προβλήματα : " & vbCr & "smexpired : Ο λογαριασμός έχει ήδη λήξει, δεν έχει μέρες για να παγώσουν." & vbCr}, Seen)
        Assert.Equal(0, CInt(Value("SELECT IsFrozen FROM tblUsers WHERE UserName = 'smexpired'")))
    End Sub

    ' J20: the selected students' open visits are marked as ended, so they can sign in elsewhere.
    <Fact>
    Public Sub DisconnectsStudents()
        Dim RealID = AddStudent("smonline")
        Run("INSERT INTO tblVisits (cboStudentID, cboStudentRealID, cboKodikosKentrou, VisitStart, SuccessfullExit) VALUES " &
            "(" & RealID & ", " & RealID & ", " & Centre & ", NOW(), 0), (" & RealID & ", " & RealID & ", " & Centre & ", NOW(), 1)")
        SelectStudents("smonline")
        AnswerMsgBox(Nothing, "Yes", "OK")
        Click(Manager, "UserDisconnect")
        Assert.Equal("0:1,1:0", Value("SELECT GROUP_CONCAT(SuccessfullExit, ':', ErrorExitConfirmed ORDER BY SuccessfullExit) FROM tblVisits WHERE cboStudentRealID = " & RealID))
    End Sub

    ' J18: an expired student opens the renewal order form of the user's centre, which takes the product,
    ' education, version and units of the student's last order and can be placed as it opens; a student
    ' still running is refused.
    <Fact>
    Public Sub RenewsAnExpiredStudent()
        Dim RealID = AddStudent("smrenew", "01/01/2024")
        AddStudent("smrunning")
        Dim OrderID = f.Sales.ExecuteSqlCommand("INSERT INTO tblOrders (cboClientID, cboOrderTypesID, OrderStatus, OrderActivatedDT) VALUES (" & Centre & ", 4, 1, '2023-01-01')", Nothing, "", True)
        f.Sales.ExecuteSqlCommand("INSERT INTO tblOrdersStudents (cboOrdersID, cboStudentProductsID, cboStudentProductsEducationsID, cboStudentProductsEducationsVersionsID, EnotitesSelected, ExtraOptionsDataTable, cboUserRealID) VALUES (" & OrderID & ", 1, 1, 1, '1001,1002', '', " & RealID & ")")
        Find(Of CheckBox)(Manager, "DoNotShowDisabledStudents").Checked = False

        SelectStudents("smrunning")
        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "OK")
        Click(Manager, "UserExtendAccount")
        Assert.StartsWith("Ένας ή περισσότεροι από τους μαθητές που επιλέξατε δεν μπορούν ν' ανανεωθούν", Assert.Single(Seen))

        SelectStudents("smrenew")
        Dim Chosen As String = Nothing
        WhenShown(Of OrdTools.StudentsOrderForm)(Sub(frm)
                                                     PumpUntil(Function() frm.Enabled)
                                                     Chosen = String.Join(" ", {"StudentProducts", "StudentProductsEducations", "StudentProductsEducationsVersions"}.Select(Function(n) Find(Of ListBox)(frm, n).SelectedValue)) & " " &
                                                         String.Join(",", Find(Of CheckedListBox)(frm, "StudentProductsEducationsVersionsEnotites").CheckedItems.Cast(Of DataRowView)().Select(Function(r) r("EnotitaID"))) & " " &
                                                         Find(Of Button)(frm, "OrderPlacement").Enabled
                                                     frm.Close()
                                                 End Sub)
        Click(Manager, "UserExtendAccount")
        Assert.Equal("1 1 1 1001,1002 True", Chosen)
    End Sub

    ' J17: the selected students are linked to the teacher picked in the list, once, and unlinked.
    <Fact>
    Public Sub AssignsATeacherToStudents()
        Dim One = AddStudent("smteach1")
        Dim Two = AddStudent("smteach2")
        Dim Apps = f.Server(mySQLServer.mySQLServers.garnero_applications)
        Apps.ExecuteSqlCommand("DELETE FROM tblGMUser_SingleStudentsSelect WHERE cboStudentRealID IN (" & One & ", " & Two & ")")
        SelectStudents("smteach1")
        Click(Manager, "TeacherAssign")
        Dim frm = Opened(Of AssignTeachersToStudentsForm)()
        Find(Of RadListControl)(frm, "RecordList").SelectedValue = 1
        AnswerMsgBox(Nothing, "OK")
        Click(frm, "AttachTeachers")
        frm.StudentsID = New ArrayList From {One, Two}
        AnswerMsgBox(Nothing, "OK")
        Click(frm, "AttachTeachers")
        Dim Links = Function() CStr(Apps.GetDataTable("SELECT IFNULL(GROUP_CONCAT(cboStudentRealID ORDER BY cboStudentRealID), '') FROM tblGMUser_SingleStudentsSelect WHERE cboUsersID = 1 AND Selection = 1 AND cboStudentRealID IN (" & One & ", " & Two & ")").Rows(0)(0))
        Assert.Equal(One & "," & Two, Links())

        AnswerMsgBox(Nothing, "OK")
        Click(frm, "CancelAttachTeachers")
        Assert.Equal("", Links())
    End Sub

    ' J8: copies of the selected student from the rows of a new Excel list, each with its own new code
    ' of the template's product, the template's units, hours, contact and state, and linked to the teacher.
    <Fact>
    Public Sub MassProducesStudentsFromATemplate()
        Run("INSERT INTO tblProductCodesGlobal (ProductCode, cboAvailableProductsID, cboKentroID, ExpireDate, KBToDownloadAllowed, HoursLimit) VALUES ('SMTEMPLATE-CODE', 100, " & Centre & ", '2030-12-31', 256000, -1)")
        AddStudent("smtemplate", OtherInfo:="SMTEMPLATE-CODE")
        Run("UPDATE tblUsers SET DisableReason = 'unpaid' WHERE UserName = 'smtemplate'")
        SelectStudents("smtemplate")
        Click(Manager, "MassProduction")
        Dim frm = Opened(Of MassUserProduction)()
        Click(frm, "CreateExcelPrototype")
        Dim Sheet As Excel.Worksheet = Excel.Application.Instances.Last().ActiveSheet
        Assert.Equal("UserName", Sheet.Range("C1").Value)
        For Each Row In {({"2", "Eleni", "Ioannou", "smcopy1", "pw1"}), ({"3", "", "Kotsi", "smcopy2", ""})}
            Sheet.Range("A" & Row(0)).Value = Row(1)
            Sheet.Range("B" & Row(0)).Value = Row(2)
            Sheet.Range("C" & Row(0)).Value = Row(3)
            Sheet.Range("D" & Row(0)).Value = Row(4)
        Next
        Find(Of CheckBox)(frm, "ConnectWithTeacher").Checked = True
        Find(Of RadListControl)(frm, "RecordList").SelectedValue = 1
        Click(frm, "LaunchMassProduction")

        Dim Copies = f.Athina.GetDataTable("SELECT * FROM tblUsers WHERE UserName LIKE 'smcopy%' ORDER BY UserName")
        Assert.Equal(2, Copies.Rows.Count)
        Assert.Equal({"Eleni Ioannou pw1", "Maria Kotsi "}, Copies.Rows.Cast(Of DataRow)().Select(Function(r) r("Name") & " " & r("SurName") & " " & If(r("Password") = "pw1", "pw1", "")).ToArray())
        For Each Copy As DataRow In Copies.Rows
            Assert.Equal(40.0, CDbl(Copy("MaxHours")))
            Assert.Equal("2101234567", Copy("Phones"))
            Assert.Equal("unpaid", Copy("DisableReason"))
            Assert.Equal("1001,1002", Units(CInt(Copy("RealID"))))
            Assert.NotEqual("SMTEMPLATE-CODE", Copy("OtherInfo"))
            Assert.Equal(100, CInt(Value("SELECT cboAvailableProductsID FROM tblProductCodesGlobal WHERE ProductCode = '" & CStr(Copy("OtherInfo")) & "'")))
            Assert.Equal(1L, f.Server(mySQLServer.mySQLServers.garnero_applications).GetDataTable("SELECT COUNT(*) FROM tblGMUser_SingleStudentsSelect WHERE cboUsersID = 1 AND cboStudentRealID = " & Copy("RealID")).Rows(0)(0))
        Next
    End Sub

    ' J9: the flex accounts typed into the file of the workbook that the student manager shows: a demo
    ' (a B1 and a B2 code, ten units) and a three-month B1 (one code, the five B1 units), each marked
    ' "ok" in column F.
    <Fact>
    Public Sub MassProducesFlexStudentsFromAnExcelList()
        WhenShown(Function(f) f.GetType().Name = "MessageBoxForm",
            Sub(Box)
                For Each Row In {({"2", "Eleni", "Flexi", "2101111111", CStr(Centre), "flexDemoB1B2"}), ({"3", "Nikos", "Flexou", "", CStr(Centre), "flexB1-3m"})}
                    File.AppendAllLines(ShownFile("Book"), "ABCDE".Select(Function(c, i) c & Row(0) & vbTab & Row(i + 1)))
                Next
                AnswerMsgBox(Nothing, "OK")
                Box.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick()
            End Sub)
        Try
            Click(Manager, "CustomMassUserProduction")
            Dim Sheet = ShownSheet()
            Assert.Equal({"ok", "ok", "Όλοι οι λογαριασμοί δημιουργήθηκαν με επιτυχία"}, {Sheet(2, 6), Sheet(3, 6), Sheet(5, 6)})
            Dim Made = f.Athina.GetDataTable("SELECT * FROM garnero_athina.tblUsers WHERE cboKodikosKentrou = " & Centre & " ORDER BY Name")
            Assert.Equal({"Eleni Flexi 2101111111 flexDemoB1B2", "Nikos Flexou  flexB1-3m"}, Made.Rows.Cast(Of DataRow)().Select(Function(r) r("Name") & " " & r("SurName") & " " & r("Phones") & " " & r("SpecialCategory")).ToArray())
            Assert.Equal("1101,1102,1103,1104,1105,1151,1152,1153,1154,1155", Units(CInt(Made.Rows(0)("RealID"))))
            Assert.Equal("1151,1152,1153,1154,1155", Units(CInt(Made.Rows(1)("RealID"))))
            Assert.Equal("56,61,61", CStr(Value("SELECT GROUP_CONCAT(cboAvailableProductsID ORDER BY cboAvailableProductsID) FROM tblProductCodesGlobal WHERE cboAvailableProductsID IN (56, 61) AND cboKentroID = " & Centre)))
        Finally
            Run("DELETE FROM tblEnotitesUsers WHERE cboKodikosKentrou = " & Centre,
                "DELETE FROM tblUsersParams_HelpVideos WHERE cboUserRealID IN (SELECT RealID FROM tblUsers WHERE cboKodikosKentrou = " & Centre & ")",
                "DELETE FROM tblUsers WHERE cboKodikosKentrou = " & Centre,
                "DELETE FROM tblProductCodesGlobal WHERE cboKentroID = " & Centre)
        End Try
    End Sub

    ' J14: the selected student's marks go from tblPartMembersStats and every %_Grades table; another
    ' student's stay.
    <Fact>
    Public Sub CleansUpAStudentsGrades()
        Dim RealID = AddStudent("smgrades")
        Dim Other = AddStudent("smgradesother")
        For Each Student In {RealID, Other}
            Run("INSERT INTO tblPartMembersStats (cboUserRealID, MarksGained) VALUES (" & Student & ", 5)",
                "INSERT INTO tblExample_Grades (cboUserRealID) VALUES (" & Student & ")")
        Next
        SelectStudents("smgrades")
        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "Yes", "OK")
        Click(Manager, "CleanupGrades")
        Assert.Equal("Οι βαθμολογίες του μαθητή διαγράφηκαν με επιτυχία.", Seen.Last())
        For Each Table In {"tblPartMembersStats", "tblExample_Grades"}
            Assert.Equal(CStr(Other), CStr(Value("SELECT GROUP_CONCAT(cboUserRealID) FROM " & Table & " WHERE cboUserRealID IN (" & RealID & ", " & Other & ")")))
        Next
    End Sub

    ' J11: the grid's columns and the selected rows go to a new workbook of the Excel stand-in.
    <Fact>
    Public Sub ExportsTheSelectedStudentsToExcel()
        AddStudent("smexport1")
        AddStudent("smexport2")
        SelectStudents("smexport2")
        Click(Manager, "ExportStudents")
        Dim Sheet = ShownSheet()
        Dim Column = Grid().Columns("UserName").DisplayIndex + 1
        Assert.Equal("UserName", Sheet(1, Column))
        Assert.Equal("smexport2", Sheet(2, Column))
        Assert.Null(Sheet(3, Column))
    End Sub

    ' J6: the report of the student's visits (uTools' staff view) and the history of the sessions that
    ' the platform recorded under the student's product code.
    <Fact>
    Public Sub OpensAStudentsReportAndSessionHistory()
        AddCode("SMHIST-CODE")
        AddStudent("smhist", OtherInfo:="SMHIST-CODE")
        Run("UPDATE tblUsers SET SurName = 'Historidis' WHERE UserName = 'smhist'",
            "INSERT INTO tbl_s_Sessions (cboProductCodesGlobalID, SessionStartDTUtc, SessionTotalSeconds) SELECT ID, '2024-05-01 10:00:00', 600 FROM tblProductCodesGlobal WHERE ProductCode = 'SMHIST-CODE'")
        SelectStudents("smhist")
        Click(Manager, "StudentReport")
        Dim Report = Opened(Of uTools.StudentReport)()
        PumpUntil(Function() Find(Of TextBox)(Report, "UserInfo").Text.Contains("Επώνυμο : Historidis"))

        Click(Manager, "StudentSessionReport")
        Dim Sessions = Find(Of DataGridView)(Opened(Of sessionTools.SessionViewerFrm)(), "SessionsGrid")
        Assert.Equal(New Date(2024, 5, 1, 10, 0, 0), Assert.Single(Sessions.Rows.Cast(Of DataGridViewRow)()).Cells("Έναρξη (UTC)").Value)
    End Sub

    ' J7: the usage summary of the selected students (centre 200's maint_hours of db/seed.sql): total
    ' hours and the hours of their lessons in each unit over all visits.
    <Fact>
    Public Sub ReportsTheUsageOfStudents()
        SelectSeededStudents(200, "maint_hours")
        Click(Manager, "UserUsageReportBtn")
        Dim Text = Find(Of RichTextBox)(Opened(Of UserUsageReport)(), "ReportText").Text
        Assert.Contains("Ωρολόγος Γιάννης (maint_hours)", Text)
        Assert.Contains("Συνολικές ώρες χρήσης της πλατφόρμας : " & CSng(Value("SELECT TotalHours FROM tblUsers WHERE UserName = 'maint_hours'")) & vbLf, Text)
        Assert.Contains("    Ενότητα Α : 2,00" & vbLf & "    Ενότητα Β : 0,50" & vbLf, Text)
    End Sub

    ' J13: the student's finished activities that wait for marks; the one chosen opens in the grading
    ' form of its kind (a text written after reading, with the student's answer) and, once marked,
    ' leaves the list. The mark is typed into its box, whose text is what is saved.
    <Fact>
    Public Sub CorrectsAStudentsActivity()
        Dim RealID = AddStudent("smcorrect")
        Dim Work = Path.Combine(Path.GetTempPath(), "gnx-smc-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Work)
        f.App.EssentialsPath = Work
        Using conn As New OdbcConnection("Driver={Microsoft Access Driver (*.mdb)};Database=" & Path.Combine(Work, "lsDB.mdb"))
            conn.Open()
            For Each Statement In {"CREATE TABLE tblReadAndThenWrite (ID INTEGER PRIMARY KEY, MaxMarks INTEGER)", "INSERT INTO tblReadAndThenWrite VALUES (7, 20)"}
                Using cmd As New OdbcCommand(Statement, conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Run("INSERT INTO tblPartMembersStats (cboUserRealID, ActivityPartMembersTableName, cboActivityPartMembersTableID, PartMembersExtendedStatsTableName, MaxMarks, IsComplete, ReviewState, DateTimeCompleted) " &
            "VALUES (" & RealID & ", 'tblReadAndThenWrite', 7, 'tblExample_ExtendedStats', 20, 1, 0, NOW())",
            "INSERT INTO tblExample_ExtendedStats (cboUserRealID, cboPartMembersStatsID, StudentsAnswer) SELECT " & RealID & ", MAX(ID), 'My town is small.' FROM tblPartMembersStats WHERE cboUserRealID = " & RealID)
        SelectStudents("smcorrect")
        Dim Answer As String = Nothing, Left As Integer = -1
        WhenShown(Of StudentActivitiesToCorrect)(Sub(List)
                                                     WhenShown(Of c_ReadAndThenWrite)(Sub(frm)
                                                                                          Answer = Find(Of Control)(frm, "StudentAnswerControl").Text
                                                                                          Find(Of NumericUpDown)(frm, "MarksGiven").Controls.OfType(Of TextBox)().Single().Text = "15"
                                                                                          Click(frm, "SubmitButton")
                                                                                          frm.Close()
                                                                                      End Sub)
                                                     Click(List, "CorrectButton")
                                                     Left = Find(Of DataGridView)(List, "ActivitiesGrid").Rows.Count
                                                     List.Close()
                                                 End Sub)
        Click(Manager, "CorrectTasks")
        Directory.Delete(Work, True)
        Assert.Equal("My town is small.", Answer)
        Assert.Equal(0, Left)
        Assert.Equal("15 2", Value("SELECT CONCAT(MarksGained, ' ', ReviewState) FROM tblPartMembersStats WHERE cboUserRealID = " & RealID))
    End Sub

    ' J12: the selected student's grade book, with the units named in the platform's local database
    ' beside the manager's essentials; another student's marks count nowhere.
    <Fact>
    Public Sub OpensTheSelectedStudentsGradeBook()
        Dim RealID = AddStudent("smbook")
        Dim Other = AddStudent("smbookother")
        Dim Work = Path.Combine(Path.GetTempPath(), "gnx-smc-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Work)
        Dim Essentials = f.App.EssentialsPath
        f.App.EssentialsPath = Work
        Using conn As New OdbcConnection("Driver={Microsoft Access Driver (*.mdb)};Database=" & Path.Combine(Work, "lsDB.mdb"))
            conn.Open()
            For Each Statement In {"CREATE TABLE tblEnotites (ID INTEGER PRIMARY KEY, Name TEXT)", "INSERT INTO tblEnotites VALUES (1001, 'Word')",
                                   "CREATE TABLE tblLessons (cboEnotitaID INTEGER, ViewOrder INTEGER)", "CREATE TABLE tblTests (cboSubCategoryID INTEGER, ViewOrder INTEGER)", "CREATE TABLE tblQuestions (cboTestID INTEGER, ViewOrder INTEGER)",
                                   "CREATE TABLE tblQuestionsActions (ID INTEGER)", "CREATE TABLE tblActions (ID INTEGER)"}
                Using cmd As New OdbcCommand(Statement, conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        For Each Stat In {RealID & ", 3", Other & ", 1"}
            Run("INSERT INTO tblPartMembersStats (cboUserRealID, MarksGained, cboEnotitaID, cboLessonID, cboTestSetID, cboQuestionsCustomID, cboActivityTableID, ActivityTableName, IsComplete, ReviewState, MaxMarks) VALUES (" & Stat & ", 1001, 1, 1, 1, 1, 'tblUnits', 1, 1, 5)")
        Next
        Dim Units As String() = Nothing
        WhenShown(Of uTools.StudentGradeBook)(Sub(Book)
                                                  Units = Find(Of TreeView)(Book, "EduTree").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
                                                  Book.Close()
                                              End Sub)
        Try
            SelectStudents("smbook")
            Click(Manager, "GradesBook")
            Assert.Equal({"Word > 60% [ 3 / 5 ]"}, Units)
        Finally
            f.App.EssentialsPath = Essentials
            Directory.Delete(Work, True)
            Run("DELETE FROM tblPartMembersStats WHERE cboUserRealID IN (" & RealID & ", " & Other & ")")
        End Try
    End Sub

    ' J16: the selected students' signatures are written anew from their rows: expiry, hours, password
    ' and the signed-out state (centre 200's students of db/seed.sql, whose ID is not their RealID).
    <Fact>
    Public Sub ReSignsStudents()
        SelectSeededStudents(200, "maint_over", "maint_hours")
        Click(Manager, "MassUserSign")
        Dim User = f.Athina.GetDataTable("SELECT * FROM tblUsers WHERE RealID = 9001").Rows(0)
        Assert.Equal("31/12/2020", f.Enc.DecryptString(CStr(User("ID2"))))
        Assert.Equal("10", f.Enc.DecryptString(CStr(User("ID5"))))
        Assert.Equal("1 maint_over pass9001", f.Enc.DecryptString(CStr(User("ID4"))))
        Assert.Equal("1 200 maint_over Logged Out", f.Enc.DecryptString(CStr(User("ID6"))))
        Assert.Equal("1 maint_over", f.Enc.DecryptString(CStr(User("Sign"))))
        Assert.Equal("3 maint_hours", f.Enc.DecryptString(CStr(Value("SELECT Sign FROM tblUsers WHERE RealID = 9003"))))
        Assert.Equal("", CStr(Value("SELECT IFNULL(Sign, '') FROM tblUsers WHERE UserName = 'maint_novisits'")))
    End Sub

    ' J19: the account-type change looks up each student's last order. For the flex Cert packages the
    ' selector opens and the package chosen there goes on that order (Cancel leaves it); another
    ' product's student is left as it is, and a student without orders is told so.
    <Fact>
    Public Sub ModifiesTheAccountTypeOfFlexCertStudents()
        Dim Orders As New Dictionary(Of String, String) From {{"smmodify", "1, 1, 1"}, {"smflex1", "19, 34, 58"}, {"smflex2", "20, 37, 61"}, {"smflex3", "19, 35, 59"}}
        Dim RealIDs As New Dictionary(Of String, Integer)
        For Each Student In Orders
            RealIDs(Student.Key) = AddStudent(Student.Key)
            Dim OrderID = f.Sales.ExecuteSqlCommand("INSERT INTO tblOrders (cboClientID, cboOrderTypesID, OrderStatus, OrderActivatedDT) VALUES (" & Centre & ", 4, 1, '2023-01-01')", Nothing, "", True)
            f.Sales.ExecuteSqlCommand("INSERT INTO tblOrdersStudents (cboOrdersID, cboStudentProductsID, cboStudentProductsEducationsID, cboStudentProductsEducationsVersionsID, EnotitesSelected, ExtraOptionsDataTable, cboUserRealID) VALUES (" & OrderID & ", " & Student.Value & ", '1001,1002', '', " & RealIDs(Student.Key) & ")")
        Next
        AddStudent("smnoorder")
        ' Each selector is answered by the current package that it shows: smflex1 takes row 3, smflex2 row 0, smflex3 cancels.
        Dim Choices As New Dictionary(Of String, Integer) From {{"Papa Maria" & vbNewLine & "Ευπαθείς, Target B2", 3}, {"Papa Maria" & vbNewLine & "Κανονικό, Target C1/C2", 0}, {"Papa Maria" & vbNewLine & "Ευπαθείς , Target C1/C2", -1}}
        ChoosePackages(Choices)
        SelectStudents("smmodify", "smnoorder", "smflex1", "smflex2", "smflex3")
        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "OK")
        Click(Manager, "UserModifyAccount")
        Dim Text = Assert.Single(Seen)
        Assert.Empty(Choices)
        Assert.Contains("Student Real ID : " & RealIDs("smmodify") & vbCrLf & "Αυτή η διαδικασία έχει υλοποιηθεί μόνο για τους μαθητές των ευπαθών ή κανονικών ομάδων για το flex Cert", Text)
        Assert.Contains("Δεν βρέθηκαν εγγραφές στις παραγγελίες γι' αυτόν τον μαθητή.", Text)
        Assert.Contains("Student Real ID : " & RealIDs("smflex1") & vbCrLf & "Το πακέτο του μαθητή άλλαξε σε : Κανονικό, Target C1/C2", Text)
        Assert.Contains("Student Real ID : " & RealIDs("smflex2") & vbCrLf & "Το πακέτο του μαθητή άλλαξε σε : Ευπαθείς, Target B2", Text)
        Assert.Contains("Student Real ID : " & RealIDs("smflex3") & vbCrLf & "Η αλλαγή ακυρώθηκε.", Text)
        Assert.Equal("1, 1, 1 / 20, 37, 61 / 19, 34, 58 / 19, 35, 59", CStr(f.Sales.GetDataTable("SELECT GROUP_CONCAT(CONCAT_WS(', ', cboStudentProductsID, cboStudentProductsEducationsID, cboStudentProductsEducationsVersionsID) ORDER BY ID SEPARATOR ' / ') FROM tblOrdersStudents WHERE cboUserRealID IN (" & String.Join(",", RealIDs.Values) & ")").Rows(0)(0)))
    End Sub

    ' Answers each account-type selector that shows by the student and current package that it names:
    ' the row of Choices to take, or -1 to cancel. Each answered selector leaves Choices.
    Friend Shared Sub ChoosePackages(Choices As Dictionary(Of String, Integer))
        Dim Choose As Action(Of UserModifyAccountSelector) = Nothing
        Choose = Sub(Selector)
                     Dim Current = Find(Of Label)(Selector, "StudentNameLabel").Text
                     Dim Choice = Choices(Current)
                     Choices.Remove(Current)
                     If Choices.Count > 0 Then WhenShown(Of UserModifyAccountSelector)(Choose)
                     Find(Of ListBox)(Selector, "ListBox1").SelectedIndex = Choice
                     Find(Of Button)(Selector, If(Choice < 0, "CancelButton", "OkButton")).PerformClick()
                 End Sub
        WhenShown(Of UserModifyAccountSelector)(Choose)
    End Sub

    ' J15: with the new method on, the instructions template (fetched from the remote path that
    ' tblGMAPP_Params names, here a local folder) is filled in for each selected student and saved as a
    ' PDF in the folder chosen in the options dialog.
    <Fact>
    Public Sub WritesTheStudentsInstructions()
        AddStudent("smpdf")
        Dim Work = Path.Combine(Path.GetTempPath(), "gnx-smc-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(Work, "remote"))
        Directory.CreateDirectory(Path.Combine(Work, "out"))
        File.WriteAllText(Path.Combine(Work, "remote", "Instructions.docx"), "User <<UserName>> password <<Password>> until <<ExpireDate>>" & vbCr)
        Run("DELETE FROM tblGPApp_CenterParams_General WHERE cboKodikosKentrouID = 100",
            "INSERT INTO tblGPApp_CenterParams_General (cboKodikosKentrouID, customGUIEnabled, customGUIEnabledUntilDT) VALUES (100, 0, NOW())")
        Dim AppParams = f.App.AppDS.Tables("tblGMAPP_Params")(0)
        Dim SMParams = f.App.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)
        Dim Saved = {AppParams("InstructionsDocumentName"), AppParams("InstructionsDocumentRemotePath"), SMParams("StudentInstrutionsNewMethodEnabled"), SMParams("StudentInstructionsNewMethodEnabledByUser"), f.App.EssentialsPath}
        f.App.EssentialsPath = Work
        AppParams("InstructionsDocumentName") = "Instructions<cc>.docx"
        AppParams("InstructionsDocumentRemotePath") = New Uri(Path.Combine(Work, "remote")).AbsoluteUri
        SMParams("StudentInstrutionsNewMethodEnabled") = True
        SMParams("StudentInstructionsNewMethodEnabledByUser") = True
        Try
            WhenShown(Of StudentInstructionsNewMethodOptionsForm)(Sub(Options)
                                                                      Find(Of TextBox)(Options, "StudentInstructionsSaveFolder").Text = Path.Combine(Work, "out")
                                                                      Find(Of CheckBox)(Options, "StudentInstructionsOpenPDF").Checked = False
                                                                      Click(Options, "Button1")
                                                                  End Sub)
            SelectStudents("smpdf")
            Click(Manager, "StudentInstructionsPDF")
            Assert.StartsWith("User smpdf password pw until 31/12/2030", File.ReadAllText(Path.Combine(Work, "out", "Papa Maria - smpdf.pdf")))
        Finally
            AppParams("InstructionsDocumentName") = Saved(0)
            AppParams("InstructionsDocumentRemotePath") = Saved(1)
            SMParams("StudentInstrutionsNewMethodEnabled") = Saved(2)
            SMParams("StudentInstructionsNewMethodEnabledByUser") = Saved(3)
            f.App.EssentialsPath = CStr(Saved(4))
            Directory.Delete(Work, True)
        End Try
    End Sub

    ' J1: the centre's students (an expired account left out while "hide disabled" is ticked, as it
    ' opens), then all of them; those absent for days, those active lately, those online now and those
    ' created lately; a search over all students and the whole list.
    <Fact>
    Public Sub ListsAndSearchesStudents()
        Dim Absent = AddStudent("smlist1")
        AddStudent("smlist2", "01/01/2020")
        Dim Online = AddStudent("smlist3")
        Run("UPDATE tblUsers SET FirstSyncDate = DATE_SUB(NOW(), INTERVAL 2 DAY) WHERE UserName = 'smlist1'",
            "UPDATE tblUsers SET FirstSyncDate = DATE_SUB(NOW(), INTERVAL 100 DAY) WHERE UserName IN ('smlist2', 'smlist3')",
            "INSERT INTO tblVisits (cboStudentID, cboKodikosKentrou, VisitStart, VisitEnd) SELECT ID, cboKodikosKentrou, DATE_SUB(NOW(), INTERVAL 20 DAY), DATE_SUB(NOW(), INTERVAL 20 DAY) FROM tblUsers WHERE UserName = 'smlist1'",
            "INSERT INTO tblVisits (cboStudentID, cboKodikosKentrou, VisitStart, VisitEnd) VALUES (" & Online & ", " & Centre & ", NOW(), NOW())",
            "DELETE FROM tblConcurrentUserNames WHERE UserName LIKE 'smlist%'",
            "INSERT INTO tblConcurrentUserNames (UserName, LastActivityDateTime) VALUES ('smlist3', NOW())")
        Find(Of TextBox)(Manager, "Kentro").Text = CStr(Centre)
        Click(Manager, "StudentsOfKentro")
        Assert.Equal({"smlist1", "smlist3"}, Listed())
        Find(Of CheckBox)(Manager, "DoNotShowDisabledStudents").Checked = False
        Click(Manager, "StudentsOfKentro")
        Assert.Equal({"smlist1", "smlist2", "smlist3"}, Listed())

        Find(Of NumericUpDown)(Manager, "InActiveDaysLimit").Value = 10
        Click(Manager, "StudentsInActive")
        Assert.Equal({"smlist1"}, Listed())
        Find(Of NumericUpDown)(Manager, "ActiveDaysLimit").Value = 5
        Click(Manager, "StudentsActive")
        Assert.Equal({"smlist3"}, Listed())
        ' The lists read each student's latest visit: one two days ago, after the 20-day one, makes smlist1 active.
        Dim Later = f.Athina.ExecuteSqlCommand("INSERT INTO tblVisits (cboStudentID, cboKodikosKentrou, VisitStart, VisitEnd) VALUES (" & Absent & ", " & Centre & ", DATE_SUB(NOW(), INTERVAL 2 DAY), DATE_SUB(NOW(), INTERVAL 2 DAY))", Nothing, "", True)
        Try
            Dim Seen As New List(Of String)
            AnswerMsgBox(Seen, "OK")
            Click(Manager, "StudentsInActive")
            Assert.Equal({"Δεν υπάρχουν μαθητές"}, Seen)
            Click(Manager, "StudentsActive")
            Assert.Equal({"smlist1", "smlist3"}, Listed())
        Finally
            Run("DELETE FROM tblVisits WHERE ID = " & Later)
        End Try
        Click(Manager, "StudentsOnline")
        Assert.Equal({"smlist3"}, Listed())
        Find(Of NumericUpDown)(Manager, "LastCreatedDaysLimit").Value = 7
        Click(Manager, "StudentsLastCreated")
        Assert.Equal({"smlist1"}, Listed())

        Find(Of TextBox)(Manager, "Kentro").Text = ""
        Find(Of TextBox)(Manager, "UsernameFilter").Text = "smlist2"
        Click(Manager, "StudentsMatching")
        Assert.Equal({"smlist2"}, Listed())

        Click(Manager, "AllStudents")
        Assert.Contains("smlist1", Listed())
        Assert.Contains("smlist2", Listed())
    End Sub
End Class
