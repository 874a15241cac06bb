Imports sTools
Imports dbOnlineControls

Public Class DbOnlineControlsTests
    Implements IClassFixture(Of SToolsFixture)
    Private ReadOnly f As SToolsFixture
    Private ReadOnly Athina As mySQLServer

    Public Sub New(fixture As SToolsFixture)
        f = fixture
        Athina = f.Server(mySQLServer.mySQLServers.garnero_athina)
        For Each Statement In {"DELETE FROM tblSchools", "DELETE FROM tblSchoolsFollowups", "DELETE FROM mylesson_schemas.tbl_Relations"}
            Athina.ExecuteSqlCommand(Statement)
        Next
    End Sub

    Private Function Names() As String()
        Return Athina.GetDataTable("SELECT Name FROM tblSchools ORDER BY ID").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray()
    End Function

    ' The grid as SalesPromotionForm opens it, shown and loaded.
    Private Function OpenGrid(Table As String, RowsPerPage As Integer) As dbEnDataGridForm
        Dim frm As New dbEnDataGridForm(mySQLServer.mySQLServers.mySQLServerMySQLC, "", "garnero_athina", Table, "", True, True, True, RowsPerPage, f.mySQLServerHost, f.mySQLUsers, f.mySQLUsersPasswords)
        frm.Show()
        WaitLoaded(frm)
        Return frm
    End Function

    ' The grid takes a new load only once the thread of the previous one has ended.
    Private Shared Sub WaitLoaded(frm As Form)
        Dim LoadThread = GetType(dbEnDataGrid).GetField("LoadThread", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim Loader = Find(Of dbEnDataGrid)(frm, "EnchancedDataGrid")
        PumpUntil(Function() Find(Of Label)(frm, "RecordCount").Text <> "Record Count" AndAlso Grid(frm).Enabled AndAlso
                      Not CType(LoadThread.GetValue(Loader), Threading.Thread).IsAlive)
    End Sub

    Private Shared Function Grid(frm As Form) As DataGridView
        Return Find(Of DataGridView)(frm, "myDataGridView")
    End Function

    Private Shared Function Shown(frm As Form) As String()
        Return Grid(frm).Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Name").Value)).ToArray()
    End Function

    Private Shared Sub SelectRow(frm As Form, Name As String)
        Dim g = Grid(frm)
        g.ClearSelection()
        g.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("Name").Value) = Name).Selected = True
    End Sub

    ' The record form that New and Edit open: types the name, saves, closes.
    Private Shared Sub TypeNameAndSave(Name As String)
        WhenShown(Of dbSingleRecCreateEditForm)(
            Sub(rec)
                Find(Of TextBox)(rec, "Name").Text = Name
                Find(Of Button)(rec, "SaveButton").PerformClick()
                rec.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub TableEditorListsPagesAddsEditsAndDeletesRows()
        For Each Name In {"Alpha", "Beta", "Gamma"}
            Athina.ExecuteSqlCommand("INSERT INTO tblSchools (Name) VALUES (@Name)", Athina.GetParamArrayList("@Name", Name))
        Next
        Dim frm = OpenGrid("tblSchools", 2)
        Assert.Equal({"Alpha", "Beta"}, Shown(frm))

        Find(Of Button)(frm, "NextPage").PerformClick()
        WaitLoaded(frm)
        Assert.Equal({"Gamma"}, Shown(frm))
        Find(Of Button)(frm, "PrevPage").PerformClick()
        WaitLoaded(frm)

        TypeNameAndSave("Delta")
        Find(Of Button)(frm, "NewRecord").PerformClick()
        WaitLoaded(frm)
        Assert.Equal({"Alpha", "Beta", "Gamma", "Delta"}, Names())

        SelectRow(frm, "Beta")
        TypeNameAndSave("Bravo")
        Find(Of Button)(frm, "EditRecord").PerformClick()
        WaitLoaded(frm)
        Assert.Equal({"Alpha", "Bravo", "Gamma", "Delta"}, Names())
        Assert.Equal({"Alpha", "Bravo"}, Shown(frm))

        SelectRow(frm, "Alpha")
        AnswerMsgBox(Nothing, "Yes")
        Find(Of Button)(frm, "DeleteRecords").PerformClick()
        WaitLoaded(frm)
        Assert.Equal({"Bravo", "Gamma", "Delta"}, Names())
        frm.Close()

        ' A contact whose school (an integer) is left empty is stored with school 0, and no box shows.
        Dim Contacts = OpenGrid("tblSchoolsContacts", 20)
        Dim Seen As New List(Of String)
        Try
            Using ClosingMsgBoxes(Seen)
                TypeNameAndSave("Anna")
                Find(Of Button)(Contacts, "NewRecord").PerformClick()
            End Using
            WaitLoaded(Contacts)
            Assert.Empty(Seen)
            Assert.Equal(0, CInt(Athina.GetDataTable("SELECT cboSchoolID FROM tblSchoolsContacts WHERE Name = 'Anna'").Rows(0)(0)))
        Finally
            Athina.ExecuteSqlCommand("DELETE FROM tblSchoolsContacts WHERE Name = 'Anna'")
            Contacts.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TableEditorShowsRelatedNamesPicksThemFromASearchListAndKeepsRowsThatOthersDependOn()
        Dim AlphaID = Athina.ExecuteSqlCommand("INSERT INTO tblSchools (Name) VALUES ('Alpha')", Nothing, "", True)
        Dim BetaID = Athina.ExecuteSqlCommand("INSERT INTO tblSchools (Name) VALUES ('Beta')", Nothing, "", True)
        Athina.ExecuteSqlCommand("INSERT INTO tblSchoolsFollowups (cboSchoolID, Notes) VALUES (" & AlphaID & ", 'call back')")
        Athina.ExecuteSqlCommand("INSERT INTO mylesson_schemas.tbl_Relations (cboDatabase, cboTable, cboField, RelatedDatabase, RelatedTable, RelatedField, RelatedMainValueField, RelatedMainValueFieldName) " &
                                 "VALUES ('garnero_athina', 'tblSchoolsFollowups', 'cboSchoolID', 'garnero_athina', 'tblSchools', 'ID', 'Name', 'School')")
        Dim SchemaID = Athina.ExecuteSqlCommand("INSERT INTO mylesson_schemas.tbl_Schema (DatabaseName, TableName, FieldName, ExtendedControlType) VALUES ('garnero_athina', 'tblSchoolsFollowups', 'cboSchoolID', 1)", Nothing, "", True)
        Athina.ExecuteSqlCommand("INSERT INTO mylesson_schemas.tbl_c_SearchListBox (cboSchemaID, AllDataSQLSelect, DisplayField, ValueField) VALUES (" & SchemaID & ", 'SELECT ID, Name FROM tblSchools', 'Name', 'ID')")

        Dim Followups = OpenGrid("tblSchoolsFollowups", 20)
        Dim g = Grid(Followups)
        Assert.False(g.Columns.Contains("cboSchoolID"))
        Assert.Equal("Alpha", g.Rows(0).Cells("School").Value)
        WhenShown(Of dbSingleRecCreateEditForm)(
            Sub(rec)
                Dim School = Find(Of SearchListBox)(rec, "cboSchoolID")
                Find(Of TextBox)(School, "SearchStr").Text = "Bet"
                School.SelectedIndex = 0
                Find(Of TextBox)(rec, "Notes").Text = "visit"
                Find(Of Button)(rec, "SaveButton").PerformClick()
                rec.Close()
            End Sub)
        Find(Of Button)(Followups, "NewRecord").PerformClick()
        WaitLoaded(Followups)
        Assert.Equal(BetaID, CInt(Athina.GetDataTable("SELECT cboSchoolID FROM tblSchoolsFollowups WHERE Notes = 'visit'").Rows(0)(0)))
        Assert.Equal("Beta", g.Rows(1).Cells("School").Value)
        Followups.Close()

        Dim Schools = OpenGrid("tblSchools", 20)
        SelectRow(Schools, "Alpha")
        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "Yes", "OK")
        Find(Of Button)(Schools, "DeleteRecords").PerformClick()
        Assert.Equal({"Alpha", "Beta"}, Names())
        Assert.Contains("other records in other tables depend on it", Seen(1))
        Schools.Close()
    End Sub

    <Fact>
    Public Sub QueryPresenterShowsAQueryRerunsItsEditedTextAndExportsTheRowsToExcel()
        For Each Name In {"Alpha", "Beta"}
            Athina.ExecuteSqlCommand("INSERT INTO tblSchools (Name) VALUES (@Name)", Athina.GetParamArrayList("@Name", Name))
        Next
        Dim frm As New QueryPresenterForm(Athina, "Schools", "SELECT Name FROM tblSchools ORDER BY ID")
        frm.Show()
        Dim g = Find(Of DataGridView)(frm, "DataGridDisplay")
        Assert.Equal(2, CType(g.DataSource, DataTable).Rows.Count)
        Find(Of TextBox)(frm, "SqlCommand").Text = "SELECT Name FROM tblSchools WHERE Name = 'Beta'"
        Find(Of Button)(frm, "DisplayQueryButton").PerformClick()
        Assert.Equal(1, CType(g.DataSource, DataTable).Rows.Count)

        Find(Of Button)(frm, "ExportToExcelButton").PerformClick()
        Dim Sheet = ShownSheet()
        Assert.Equal({"Name", "Beta"}, {Sheet(1, 1), Sheet(2, 1)})
        frm.Close()
    End Sub
End Class
