Imports sTools
Imports selleZo
Imports Telerik.WinControls.UI

Public Class SelleZoTests
    Implements IClassFixture(Of SToolsFixture), IDisposable
    Private ReadOnly f As SToolsFixture
    Private ReadOnly Apps As mySQLServer

    Public Sub New(fixture As SToolsFixture)
        f = fixture
        Apps = f.Server(mySQLServer.mySQLServers.garnero_applications)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Form In Application.OpenForms.Cast(Of Form)().ToList()
            Form.Close()
        Next
    End Sub

    Private Function AddUser(LastName As String, FirstName As String, UserName As String) As Integer
        Return Apps.ExecuteSqlCommand("INSERT INTO tblUsers (LastName, FirstName, Username, Password) VALUES (@l, @f, @u, 'pw')", Apps.GetParamArrayList("@l", LastName, "@f", FirstName, "@u", UserName), "", True)
    End Function

    ' The user manager as MenuForm opens it, shown.
    Private Function OpenManager() As UsersGlobalManagerForm
        Dim Manager As New UsersGlobalManagerForm(f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords, mySQLServer.mySQLServers.LSUSERS_DB)
        Manager.Show()
        Return Manager
    End Function

    Private Shared Function Listed(Manager As Form) As String()
        Return CType(Find(Of RadListControl)(Manager, "RecordList").DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("DisplayName"))).ToArray()
    End Function

    Private Shared Sub Pick(Manager As Form, UserID As Integer)
        Find(Of RadListControl)(Manager, "RecordList").SelectedValue = UserID
    End Sub

    Private Shared Sub Search(Manager As Form, Text As String)
        Find(Of TextBox)(Manager, "SearchText").Text = Text
        Find(Of Button)(Manager, "SearchButton").PerformClick()
    End Sub

    <Fact>
    Public Sub UserManagerCreatesEditsAndDeletesAUser()
        Dim Manager = OpenManager()
        Assert.Contains("Διαχειριστής Global Manager(gmadmin)", Listed(Manager))
        Dim Editor = Find(Of SingleGlobalManagerUserEditCreateRec)(Manager, "SingleUserEditCreate")

        Find(Of Button)(Manager, "NewRecord").PerformClick()
        Find(Of TextBox)(Editor, "LastName").Text = "Petrou"
        Find(Of TextBox)(Editor, "FirstName").Text = "Eleni"
        Find(Of TextBox)(Editor, "Username").Text = "epetrou"
        Find(Of TextBox)(Editor, "Password").Text = "pw1"
        Find(Of Button)(Editor, "SaveRecord").PerformClick()
        Dim UserID = CInt(Apps.GetDataTable("SELECT ID FROM tblUsers WHERE Username = 'epetrou' AND Password = 'pw1'").Rows(0)(0))
        Assert.Contains("Petrou Eleni(epetrou)", Listed(Manager))

        Pick(Manager, UserID)
        Assert.Equal("Eleni", Find(Of TextBox)(Editor, "FirstName").Text)
        Find(Of TextBox)(Editor, "Phone").Text = "2109999999"
        Find(Of Button)(Editor, "SaveRecord").PerformClick()
        Assert.Equal("2109999999", Apps.GetDataTable("SELECT Phone FROM tblUsers WHERE ID = " & UserID).Rows(0)(0))

        Apps.ExecuteSqlCommand("INSERT INTO tblGMUser_Params (cboUsersID) VALUES (" & UserID & "); INSERT INTO tblGMUser_CentersAdmin (cboUsersID, cboCenterCode) VALUES (" & UserID & ", 9100)")
        AnswerMsgBox(Nothing, "Yes")
        Find(Of Button)(Manager, "DeleteRecord").PerformClick()
        For Each Table In {"tblUsers WHERE ID", "tblGMUser_Params WHERE cboUsersID", "tblGMUser_CentersAdmin WHERE cboUsersID"}
            Assert.Equal(0, Apps.GetDataTable("SELECT * FROM " & Table & " = " & UserID).Rows.Count)
        Next
        Assert.DoesNotContain("Petrou Eleni(epetrou)", Listed(Manager))
    End Sub

    ' UsersListSelector's search: the user's own fields, or the title of a centre they run.
    <Fact>
    Public Sub UserManagerFindsUsersByNameOrByTheirCentre()
        AddUser("Zervou", "Anna", "azervou")
        Dim CentreAdmin = AddUser("Kostakis", "Kostas", "kkostakis")
        f.Server(mySQLServer.mySQLServers.garnero_athina).ExecuteSqlCommand("INSERT INTO tblClients (ID, Title, TitleDec) VALUES (9101, 'x', 'Kentro Patras')")
        Apps.ExecuteSqlCommand("INSERT INTO tblGMUser_CentersAdmin (cboUsersID, cboCenterCode) VALUES (" & CentreAdmin & ", 9101)")
        Dim Manager = OpenManager()
        Search(Manager, "Zerv")
        Assert.Equal({"Zervou Anna(azervou)"}, Listed(Manager))
        Search(Manager, "Patras")
        Assert.Equal({"Kostakis Kostas(kkostakis)"}, Listed(Manager))
    End Sub

    ' The settings buttons open the table editor on the selected user's rows, or on their
    ' centre's; with no user selected they only ask for one.
    <Fact>
    Public Sub UserManagerOpensTheUsersAndTheirCentresSettings()
        Dim UserID = AddUser("Lamprou", "Giannis", "glamprou")
        Apps.ExecuteSqlCommand("INSERT INTO tblGMUser_Params (cboUsersID) VALUES (" & UserID & "), (1); INSERT INTO tblGMUser_CentersAdmin (cboUsersID, cboCenterCode) VALUES (" & UserID & ", 9200)")
        f.Server(mySQLServer.mySQLServers.garnero_athina).ExecuteSqlCommand("INSERT INTO tblClients_NeedBeacon (cboCenterCode, Status) VALUES (9200, 0), (9201, 0)")
        Dim Manager = OpenManager()
        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "OK")
        Find(Of Button)(Manager, "GMUser_Params").PerformClick()
        Assert.Equal("Επιλέξτε έναν χρήστη πρώτα.", Assert.Single(Seen))

        Pick(Manager, UserID)
        Dim Shown As New List(Of String)
        For Each Settings In {"GMUser_Params", "CenterBeacon"}
            WhenShown(Of dbOnlineControls.dbEnDataGridForm)(
                Sub(g)
                    PumpUntil(Function() Find(Of Label)(g, "RecordCount").Text <> "Record Count")
                    Dim Rows = Find(Of DataGridView)(g, "myDataGridView").Rows.Cast(Of DataGridViewRow)()
                    Shown.Add(g.Text & ": " & String.Join(",", Rows.Select(Function(r) CStr(r.Cells(1).Value))))
                    g.Close()
                End Sub)
            Find(Of Button)(Manager, Settings).PerformClick()
        Next
        Assert.Equal({"tblGMUser_Params: " & UserID, "tblClients_NeedBeacon: 9200"}, Shown)
    End Sub

    ' OrderSystemSetForm from the manager, on db/seed.sql's centre administrator (centreadmin, centre 100):
    ' shows the centre's credit policy, the user's order rights (all on) and, on the form's own thread, the
    ' beacon box ticked; Apply writes the policy, and binds the centre to the beacon only while the box is
    ' ticked. The centre's policy and beacon are put back after.
    <Fact>
    Public Sub OrderSystemSetFormEnablesOrderingAndTheBeaconForTheUsersCentre()
        Dim Sales = f.Server(mySQLServer.mySQLServers.garnero_sales)
        Dim Athina = f.Server(mySQLServer.mySQLServers.garnero_athina)
        Dim Credit = CDec(Sales.GetDataTable("SELECT CreditSum FROM tblClientsPaymentsOptions WHERE cboClientID = 100").Rows(0)(0))
        Dim Manager = OpenManager()
        Pick(Manager, 1400)
        Dim Seen As New List(Of String)
        WhenShown(Of OrderSystemSetForm)(
            Sub(o)
                PumpUntil(Function() Find(Of Button)(o, "ApplyButton").Enabled)
                Assert.True(Find(Of CheckBox)(o, "OrderButtonsEnable").Checked)
                Dim Beacon = Find(Of CheckBox)(o, "BeaconEnable")
                Assert.True(Beacon.Visible AndAlso Beacon.Checked AndAlso Not Beacon.InvokeRequired)
                Assert.Equal(Credit, Find(Of NumericUpDown)(o, "CreditSum").Value)
                Find(Of ComboBox)(o, "CreditStrategyOnOrderPlacement").SelectedValue = 3
                Find(Of NumericUpDown)(o, "CreditDaysOnOrderPlacement").Value = 30
                AnswerMsgBox(Seen, "OK", "OK")
                Beacon.Checked = False
                Find(Of Button)(o, "ApplyButton").PerformClick()
                Assert.Equal(0, CInt(Athina.GetDataTable("SELECT Status FROM tblClients_NeedBeacon WHERE cboCenterCode = 100").Rows(0)(0)))
                Beacon.Checked = True
                Find(Of Button)(o, "ApplyButton").PerformClick()
                o.Close()
            End Sub)
        Try
            Find(Of Button)(Manager, "SetOrderSystemButton").PerformClick()

            Assert.Equal({"Η εφαρμογή έγινε με επιτυχία.", "Η εφαρμογή έγινε με επιτυχία."}, Seen)
            Dim Rights = Apps.GetDataTable("SELECT p.ClientOrdersVisible, p.CCPVisible, p.BeaconActive, cm.RenewSubscriptionCodesVisible, sm.UserExtendAccountVisible FROM tblGMUser_Params p, tblGMUser_CM_Params cm, tblGMUser_SM_Params sm " &
                                           "WHERE p.cboUsersID = 1400 AND cm.cboUsersID = 1400 AND sm.cboUsersID = 1400").Rows(0)
            Assert.All(Rights.ItemArray, Sub(v) Assert.Equal(1, Convert.ToInt32(v)))
            Dim Policy = Sales.GetDataTable("SELECT * FROM tblClientsPaymentsOptions WHERE cboClientID = 100").Rows(0)
            Assert.Equal({3, 30}, {CInt(Policy("CreditStrategyOnOrderPlacement")), CInt(Policy("CreditDaysOnOrderPlacement"))})
            Dim Beacon = Athina.GetDataTable("SELECT * FROM tblClients_NeedBeacon WHERE cboCenterCode = 100").Rows(0)
            Assert.Equal(1, CInt(Beacon("Status")))
            Assert.Equal(Today.AddDays(30), CDate(Beacon("StrictBeaconStartDT")).Date)
        Finally
            Sales.ExecuteSqlCommand("UPDATE tblClientsPaymentsOptions SET CreditStrategyOnOrderPlacement = 1, CreditDaysOnOrderPlacement = 0 WHERE cboClientID = 100")
            Athina.ExecuteSqlCommand("UPDATE tblClients_NeedBeacon SET Status = 0, StrictBeaconStartDT = NULL WHERE cboCenterCode = 100")
        End Try
    End Sub
End Class
