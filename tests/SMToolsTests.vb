Imports galtaNix
Imports Microsoft.Win32
Imports SMTools
Imports sTools

' The Global Manager signed in as the seeded user, as MenuForm_Load builds it (GMApplication.myApp), with
' client 100 of db/seed.sql as the centre the user runs (tblGMUser_CentersAdmin, read by the student
' manager's constructor).
Public Class SMToolsFixture
    Inherits SToolsFixture
    Implements IDisposable

    Const AppRegPathKey As String = "Software\GartaNix\1"
    ReadOnly AppPath As String = Path.Combine(Path.GetTempPath(), "gnx-app-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly App As AppData
    Public ReadOnly Athina As mySQLServer = Server(mySQLServer.mySQLServers.garnero_athina)

    Public Sub New()
        Directory.CreateDirectory(AppPath)
        File.WriteAllText(Path.Combine(AppPath, "conn_gm.db"), File.ReadAllText(Path.Combine(BinDir, "conn_gm.db")).Replace("127.0.0.1", Database.Host))
        Using k = Registry.CurrentUser.CreateSubKey(AppRegPathKey)
            k.SetValue("AppPath", AppPath)
            k.SetValue("LocalMYSQLConn", "gartanix")
            k.SetValue("VersionInstalled", "/GlobalManager/0.0.0.0")
        End Using
        WhenShown(Of LogInForm)(Sub(frm)
                                    frm.Controls.Find("Username", True)(0).Text = "gmadmin"
                                    frm.Controls.Find("Password", True)(0).Text = "gmadmin"
                                    CType(frm.Controls.Find("EnterButton", True)(0), Button).PerformClick()
                                End Sub)
        App = New AppData(UsersApps.ApplicationsGlobal, "conn_gm.db", True, UsagePassword, "0.0.0.0")
        If Not App.ApplicationInitOk Then Throw New Exception(App.ErrorMessage)
        App.UserLoggedIn.UserAppDS.Tables("tblGMUser_CentersAdmin").Rows.Add()("cboCenterCode") = 100
        GMAppObjs.GMApplication.myApp = App
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.CurrentUser.DeleteSubKeyTree(AppRegPathKey, False)
        Directory.Delete(AppPath, True)
    End Sub
End Class

' The student manager's jobs, from its buttons, on the students of centre 14000 (emptied before each
' test).
Public Class SMToolsTests
    Implements IClassFixture(Of SMToolsFixture), IDisposable
    Const Centre As Integer = 14000
    Private ReadOnly f As SMToolsFixture
    Private ReadOnly Manager As StudentManagerForm

    Public Sub New(fixture As SMToolsFixture)
        f = fixture
        Run("DELETE FROM tblUsers WHERE cboKodikosKentrou = " & Centre)
        Manager = New StudentManagerForm(f.App, New Form)
        Manager.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Form In Application.OpenForms.Cast(Of Form)().ToList()
            Form.Close()
        Next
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

    ' A student of the centre; ExpireDate is dd/mm/yyyy text, as the code keeps it.
    Private Sub AddStudent(UserName As String, Optional ExpireDate As String = "31/12/2030", Optional More As String = "")
        Run("INSERT INTO tblUsers (ID, UserName, Password, Name, SurName, Phones, MaxHours, TotalHours, StartDate, ExpireDate, cboKodikosKentrou" & If(More = "", "", ", " & More.Split("="c)(0)) & ") " &
            "VALUES (1 + (SELECT IFNULL(MAX(u.ID), 0) FROM tblUsers u), '" & UserName & "', 'pw', 'Maria', 'Papa', '2101234567', 40, 2, '01/01/2024', '" & ExpireDate & "', " & Centre & If(More = "", "", ", " & More.Split("="c)(1)) & ")")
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
        Find(Of TextBox)(Manager, "Kentro").Text = CStr(Centre)
        Click(Manager, "StudentsOfKentro")
        Grid().ClearSelection()
        For Each r As DataGridViewRow In Grid().Rows
            If UserNames.Contains(CStr(r.Cells("UserName").Value)) Then r.Selected = True
        Next
    End Sub

    ' J1: the centre's students (an expired account left out while "hide disabled" is ticked, as it
    ' opens), then all of them, a search over all students and the whole list.
    <Fact>
    Public Sub ListsAndSearchesStudents()
        AddStudent("smlist1")
        AddStudent("smlist2", "01/01/2020")
        Find(Of TextBox)(Manager, "Kentro").Text = CStr(Centre)
        Click(Manager, "StudentsOfKentro")
        Assert.Equal({"smlist1"}, Listed())
        Find(Of CheckBox)(Manager, "DoNotShowDisabledStudents").Checked = False
        Click(Manager, "StudentsOfKentro")
        Assert.Equal({"smlist1", "smlist2"}, Listed())

        Find(Of TextBox)(Manager, "Kentro").Text = ""
        Find(Of TextBox)(Manager, "UsernameFilter").Text = "smlist2"
        Click(Manager, "StudentsMatching")
        Assert.Equal({"smlist2"}, Listed())

        Click(Manager, "AllStudents")
        Assert.Contains("smlist1", Listed())
        Assert.Contains("smlist2", Listed())
    End Sub
End Class
