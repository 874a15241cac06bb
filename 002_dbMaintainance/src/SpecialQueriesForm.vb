' Lets the user browse, filter, edit, run and export stored SQL queries held in the
' tblGM_SpecialQueries table. LoadQueries fills two DataTables: every query row, and the distinct
' non-empty group names. The search box and the group list never query the server again; they
' filter those in-memory tables and rebind the query selector to a copy. Choosing a query fills
' the editors from the full table, saving writes the editors back and reloads, and running shows
' the query's result in a grid that can be sent to a new Excel workbook. FormIsLoading suppresses
' the selection handlers while the lists are being rebound.
Imports dbOnlineControls
Imports sTools
Imports System.Object
Imports Excel = Microsoft.Office.Interop.Excel
Imports MySql.Data.MySqlClient
Imports cTools.cTools_0
Imports emTools.emTools_0

Public Class SpecialQueriesForm
    Inherits frmTools.BaseResizerForm
    ''' <summary>
    ''' Full, unfiltered set of query rows from the last LoadQueries; the filters and the ID lookup
    ''' all read from this table, not from the filtered copies bound to the selector.
    ''' </summary>
    Dim SpQueriesDT As DataTable
    ''' <summary>
    ''' Distinct group names from the last LoadQueries; GroupsSearchBox filters this table.
    ''' </summary>
    Dim sqGroupsDT As DataTable

    Dim myServer As mySQLServer
    ''' <summary>
    ''' Set while the lists are being rebound, so that the SelectedValueChanged and
    ''' SelectedIndexChanged handlers do nothing during binding.
    ''' </summary>
    Dim FormIsLoading As Boolean
    ''' <summary>
    ''' Kept so that EditQueriesTableButton_Click can open the grid editor with the same host and
    ''' credentials.
    ''' </summary>
    Public mySQLServerHost, mySQLUsers, mySQLUsersPasswords As String

    Public Sub New(mySQLConnectionString As String, mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String)
        MyBase.New(50, False, False) 'Αρχικοποίηση της φόρμας

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        ' With an empty connection string the server object is built from the host, user and
        ' password; otherwise it is built as the default server and then pointed at the given
        ' connection string.
        If mySQLConnectionString = "" Then
            myServer = New sTools.mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.customServer, False)
        Else
            myServer = New sTools.mySQLServer("", "", "",
                                              "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.defaultServer, False) 'επιλογή του default server εντολής της myServer
            myServer.SetExternalmySQLServer(mySQLConnectionString)
        End If
        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Nothing))
        ' Add any initialization after the InitializeComponent() call.
        myResizer.LoadControls()
    End Sub

    Private Sub SpecialQueriesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' LoadQueries sets and clears the flag itself as well; setting it here too keeps the whole
        ' Load event covered.
        FormIsLoading = True
        LoadQueries()
        FormIsLoading = False
    End Sub

    ''' <summary>
    ''' Reloads both tables from the server and rebinds the selector and the group list, replacing
    ''' any filter that was in effect. SaveChanges_Click and ReloadQueriesButton_Click call it again
    ''' after the first load.
    ''' </summary>
    Private Sub LoadQueries()
        FormIsLoading = True
        Try
            Dim stResult, stSql As String
            stSql = "SELECT * FROM `tblGM_SpecialQueries` ORDER BY `Title` ASC"
            stResult = ""
            ' A Nothing result means the read failed, and stResult then carries the message shown
            ' below.
            SpQueriesDT = myServer.GetDataTable(stSql, Nothing, stResult, False, -1, False, Nothing, Nothing)
            If Not SpQueriesDT Is Nothing Then
                SpQuerySelector.DataSource = SpQueriesDT
                SpQuerySelector.DisplayMember = "Title"
                SpQuerySelector.ValueMember = "ID"
            Else
                MsgBox("SpecialQueriesForm_Load : Σφάλμα κατά την ανάκτηση των εγγραφών του tblGM_SpecialQueries > " & stResult, MsgBoxStyle.Exclamation)
            End If
            ' The group list is loaded only when the first read left stResult empty, so a failed
            ' query read also leaves the groups unbound.
            If stResult = "" Then
                ' Θα δημιουργήσω και το dataset για τα groups
                stSql = "SELECT DISTINCT `sqGroup` FROM `tblGM_SpecialQueries` WHERE `sqGroup` <> '' ORDER BY `sqGroup` ASC"
                sqGroupsDT = myServer.GetDataTable(stSql, Nothing, stResult, False, -1, False, Nothing, Nothing)
                If Not sqGroupsDT Is Nothing Then
                    GroupsListBox.DataSource = sqGroupsDT
                    GroupsListBox.DisplayMember = "sqGroup"
                    GroupsListBox.ValueMember = "sqGroup"
                    ' Binding can leave the first item selected; this clears it so that no group
                    ' filter is active after a load.
                    If GroupsListBox.Items.Count > 0 Then GroupsListBox.SetSelected(0, False)
                Else
                    MsgBox("SpecialQueriesForm_Load : Σφάλμα κατά την εύρεση των groups του tblGM_SpecialQueries > " & stResult, MsgBoxStyle.Exclamation)
                End If
            End If
        Catch ex As Exception
            MsgBox("SpecialQueriesForm_Load : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        FormIsLoading = False
    End Sub

    Private Sub SaveChanges_Click(sender As Object, e As EventArgs) Handles SaveChanges.Click
        Try
            Dim stSql, stResult As String
            Dim nQueryID As Integer
            Dim SelectedGroupNamesBuffer() As String ' Θα γραφτύν αν αλλάξουν οι εγγραφές του tblGM_SpecialQueries εσκεμμένα
            Dim nResultCode As Integer
            Dim x As Integer
            SaveChanges.Enabled = False
            stResult = ""
            ' The ID of the edited record is read before anything is rebound, because LoadQueries
            ' replaces the selector's data source.
            nQueryID = SpQuerySelector.SelectedValue
            ' The group selection is saved before the update because LoadQueries rebinds
            ' GroupsListBox and drops it. The groups are restored by name, and a group that no
            ' longer exists after the save is skipped.
            ReDim SelectedGroupNamesBuffer(GroupsListBox.SelectedIndices.Count - 1)
            If GroupsListBox.SelectedItems.Count > 0 Then
                ReDim SelectedGroupNamesBuffer(GroupsListBox.SelectedIndices.Count - 1)
                For x = 0 To GroupsListBox.SelectedIndices.Count - 1
                    SelectedGroupNamesBuffer(x) = GroupsListBox.GetItemText(GroupsListBox.SelectedItems(x))
                Next
            End If
            stSql = "UPDATE `tblGM_SpecialQueries` SET `Title`=@curTitle,`Description`=@curDescription,`SqlStr`=@curSqlStr, `sqGroup` = @sqGroup WHERE `ID` = @curID"
            ' Parameters are passed as name/value pairs: ID, Title, Description, SqlStr and
            ' sqGroup, each taken from its editor. The remaining empty strings fill out the rest
            ' of the argument list.
            nResultCode = myServer.ExecuteSqlCommand(stSql, myServer.GetParamArrayList("@curID", nQueryID, "@curTitle", SqQueryTitle.Text, "@curDescription", SpQueryDescription.Text, "@curSqlStr", SqlCommand.Text, "@sqGroup", GroupTextBox.Text, "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""), stResult, False, Nothing, Nothing, -1)
            ' Only a result code of 1 is treated as success; any other code shows stResult.
            If nResultCode = 1 Then
                ' FormIsLoading is clear again once LoadQueries returns. Each SetSelected below
                ' therefore runs the group filter, and setting SelectedValue then refills the
                ' editors from the reloaded row.
                LoadQueries()
                If Not SelectedGroupNamesBuffer Is Nothing Then
                    If SelectedGroupNamesBuffer.Count > 0 Then
                        For x = 0 To SelectedGroupNamesBuffer.Count - 1
                            Dim GroupIndex As Integer = GroupsListBox.FindStringExact(SelectedGroupNamesBuffer(x))
                            If GroupIndex >= 0 Then GroupsListBox.SetSelected(GroupIndex, True)
                        Next
                    End If
                End If
                ' The query is selected again by ID, not by position, because the reload orders
                ' rows by Title and the title may just have changed.
                SpQuerySelector.SelectedValue = nQueryID
            Else
                MsgBox("Σφάλμα κατά την ενημέρωση της εγγραφής : " & stResult, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox("SaveChanges_Click : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        SaveChanges.Enabled = True
    End Sub

    Private Sub SpQuerySelector_SelectedValueChanged(sender As Object, e As EventArgs) Handles SpQuerySelector.SelectedValueChanged
        Try
            If Not FormIsLoading Then
                If Not SpQuerySelector.DataSource Is Nothing Then
                    If Not SpQuerySelector.SelectedValue Is Nothing Then
                        Dim selectedRows() As DataRow
                        ' The lookup uses the full SpQueriesDT, so it works whatever filtered copy
                        ' the selector is bound to. The editors change only when exactly one row
                        ' has that ID; otherwise they keep their previous contents.
                        selectedRows = SpQueriesDT.Select("ID = " & SpQuerySelector.SelectedValue)
                        If selectedRows.Count = 1 Then
                            DisplayQueryButton.Enabled = True
                            SaveChanges.Enabled = True
                            SqQueryTitle.Text = selectedRows(0).Item("Title").ToString()
                            SpQueryDescription.Text = selectedRows(0).Item("Description").ToString()
                            SqlCommand.Text = selectedRows(0).Item("SqlStr").ToString()
                            GroupTextBox.Text = selectedRows(0).Item("sqGroup").ToString()
                            SaveChanges.Enabled = True
                        End If

                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("SpQuerySelector_SelectedValueChanged : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub DisplayQueryButton_Click(sender As Object, e As EventArgs) Handles DisplayQueryButton.Click
        Dim myDataTable As DataTable = Nothing
        Dim stResultDataTable As String = ""

        Try
            ' The statement in the SqlCommand editor is run as shown, including unsaved edits,
            ' with arguments 600 and True where LoadQueries passes -1 and False.
            myDataTable = myServer.GetDataTable(SqlCommand.Text, Nothing, stResultDataTable, False, 600, True, Nothing, Nothing)
            If Not myDataTable Is Nothing Then
                ' Export is enabled only after a query has returned a table, so the grid has
                ' columns to write.
                ExportToExcelButton.Enabled = True
                DataGridDisplay.DataSource = myDataTable
                CountLabel.Text = "Πλήθος εγγραφών : " & myDataTable.Rows.Count
            Else
                MsgBox("DisplayQueryButton_Click : Σφάλμα κατά την εκτέλεση του τρέχοντος ερωτήματος > " & stResultDataTable, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox("DisplayQueryButton_Click : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the grid into the active sheet of a new, visible Excel workbook. Row 1 holds the
    ''' names of the visible columns, and the data starts in row 2, using Excel's 1-based cell
    ''' indexes.
    ''' </summary>
    Private Sub ExportToExcelButton_Click(sender As Object, e As EventArgs) Handles ExportToExcelButton.Click
        Try
            Dim xlApp As Excel.Application = New Excel.Application
            Dim xlCell As System.Windows.Forms.DataGridViewCell
            Dim xlWSheet As Excel.Worksheet = New Excel.Worksheet
            Dim xlcolumn As System.Windows.Forms.DataGridViewColumn
            Dim xlrow As System.Windows.Forms.DataGridViewRow
            Dim RowCount As Integer
            Dim ColCount As Integer
            Dim iRow As Integer

            RowCount = 1
            ColCount = 1
            ' iRow is the real row. They can be diferent while the first export line is not the first line in data grid view but the caption.
            iRow = RowCount

            xlApp.Visible = True
            xlApp.Workbooks.Add(Type.Missing)
            xlWSheet = xlApp.ActiveWorkbook.ActiveSheet

            ' Hidden columns are skipped both here and in the cell loops, so headers and values
            ' stay lined up. For example, three visible columns fill columns 1 to 3 in every row.
            For Each xlcolumn In DataGridDisplay.Columns
                If xlcolumn.Visible Then
                    xlWSheet.Cells(RowCount, ColCount) = xlcolumn.Name
                    ColCount += 1
                End If
            Next

            ' If any rows are selected, only those rows are exported. For example, two selected
            ' rows go to sheet rows 2 and 3, and all other rows are left out.
            If DataGridDisplay.SelectedRows.Count > 0 Then
                For Each xlrow In DataGridDisplay.SelectedRows
                    RowCount = RowCount + 1
                    ColCount = 1
                    For Each xlCell In xlrow.Cells
                        If xlCell.Visible Then
                            xlWSheet.Cells(RowCount, ColCount) = xlCell.Value
                            ColCount += 1
                        End If
                    Next
                Next
            Else
                For Each xlrow In DataGridDisplay.Rows
                    ' The grid's placeholder row for adding a new record holds no data and is not
                    ' exported.
                    If xlrow.IsNewRow Then Continue For
                    RowCount = RowCount + 1
                    ColCount = 1
                    For Each xlCell In xlrow.Cells
                        If xlCell.Visible Then
                            xlWSheet.Cells(RowCount, ColCount) = xlCell.Value
                            ColCount += 1
                        End If
                    Next
                Next
            End If
            ' Set iRow in the desired row 
            iRow = RowCount - 1

        Catch ex As Exception
            MsgBox("ExportToExcelButton_Click : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Filters the queries by text found in either the title or the group. The * at each end makes
    ''' it a contains-match, so an empty box matches every row whose Title or sqGroup is not null.
    ''' </summary>
    Private Sub SearchBox_TextChanged(sender As Object, e As EventArgs) Handles sqSearchBox.TextChanged
        Try
            Dim myResult() As DataRow = SpQueriesDT.Select("Title LIKE '*" & EscapeLikeValue(sqSearchBox.Text) & "*' OR sqGroup LIKE '*" & EscapeLikeValue(sqSearchBox.Text) & "*'")
            If Not myResult Is Nothing Then
                ' The count is checked first because CopyToDataTable throws on an empty set of
                ' rows.
                If myResult.Count > 0 Then
                    SpQuerySelector.DataSource = myResult.CopyToDataTable
                    SpQuerySelector.DisplayMember = "Title"
                    SpQuerySelector.ValueMember = "ID"
                Else ' Αποξήλωση
                    SpQuerySelector.DataSource = Nothing
                    DisplayQueryButton.Enabled = False
                    SaveChanges.Enabled = False
                    SpQueryDescription.Text = ""
                    SqlCommand.Text = ""
                End If
                ' The bold label shows which filter was applied last. This handler makes the
                ' text-search label bold and the group label regular, and the group handlers do
                ' the reverse.
                sqSearchBoxLabel.Font = New System.Drawing.Font(sqSearchBoxLabel.Font.Name, sqSearchBoxLabel.Font.Size, System.Drawing.FontStyle.Bold) ' Αλλαγή του style του label της searchbox
                GroupsSearchBoxLabel.Font = New System.Drawing.Font(GroupsSearchBoxLabel.Font.Name, GroupsSearchBoxLabel.Font.Size, System.Drawing.FontStyle.Regular) ' Αλλαγή του style του label της searchbox των groups
            End If
        Catch ex As Exception
            MsgBox("SearchBox_TextChanged : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Shows only the queries whose group is one of the selected groups. When no group is selected,
    ''' it applies the text search instead.
    ''' </summary>
    Private Sub GroupsListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles GroupsListBox.SelectedIndexChanged
        Try
            If Not FormIsLoading Then
                If Not GroupsListBox.DataSource Is Nothing Then
                    If Not GroupsListBox.SelectedValue Is Nothing Then
                        Dim SelectionString As String = ""
                        Dim nIndex As Integer
                        ' Δημιουργία του selection string
                        For nIndex = 0 To GroupsListBox.SelectedItems.Count - 1
                            ' Each selected item is a bound row, and index 0 is its only column,
                            ' sqGroup. Apostrophes are doubled for the filter expression; for
                            ' example, groups A and B give "sqGroup = 'A' OR sqGroup = 'B'".
                            SelectionString &= "sqGroup = '" & GroupsListBox.SelectedItems(nIndex)(0).ToString().Replace("'", "''") & "'"
                            If nIndex < GroupsListBox.SelectedItems.Count - 1 Then
                                SelectionString &= " OR "
                            End If
                        Next

                        ' Group matches are exact, not LIKE patterns, so only rows whose sqGroup
                        ' equals a selected name are kept.
                        Dim myResult() As DataRow = SpQueriesDT.Select(SelectionString)
                        If Not myResult Is Nothing Then
                            If myResult.Count > 0 Then
                                SpQuerySelector.DataSource = myResult.CopyToDataTable
                                SpQuerySelector.DisplayMember = "Title"
                                SpQuerySelector.ValueMember = "ID"
                            Else ' Αποξήλωση
                                SpQuerySelector.DataSource = Nothing
                                DisplayQueryButton.Enabled = False
                                SaveChanges.Enabled = False
                                SpQueryDescription.Text = ""
                                SqlCommand.Text = ""
                            End If
                        End If
                        sqSearchBoxLabel.Font = New System.Drawing.Font(sqSearchBoxLabel.Font.Name, sqSearchBoxLabel.Font.Size, System.Drawing.FontStyle.Regular) ' Αλλαγή του style του label της searchbox
                        GroupsSearchBoxLabel.Font = New System.Drawing.Font(GroupsSearchBoxLabel.Font.Name, GroupsSearchBoxLabel.Font.Size, System.Drawing.FontStyle.Bold) ' Αλλαγή του style του label της searchbox των groups
                    Else
                        ' Runs when the list is bound but nothing is selected, so the selector
                        ' falls back to the text filter instead of keeping the last group filter.
                        SearchBox_TextChanged(sender, e)
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("GroupsListBox_SelectedIndexChanged : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub GroupsSearchBox_TextChanged(sender As Object, e As EventArgs) Handles GroupsSearchBox.TextChanged
        Try
            ' Filters only the group list, not the queries. The selector keeps its current
            ' contents until a group is chosen.
            Dim myResult() As DataRow = sqGroupsDT.Select("sqGroup LIKE '*" & EscapeLikeValue(GroupsSearchBox.Text) & "*'")
            If Not myResult Is Nothing Then
                If myResult.Count > 0 Then
                    GroupsListBox.DataSource = myResult.CopyToDataTable
                    GroupsListBox.DisplayMember = "sqGroup"
                    GroupsListBox.ValueMember = "sqGroup"
                Else ' Αποξήλωση
                    ' With no matching groups the list is unbound, and
                    ' GroupsListBox_SelectedIndexChanged then does nothing because its DataSource
                    ' check fails.
                    GroupsListBox.DataSource = Nothing
                End If
                sqSearchBoxLabel.Font = New System.Drawing.Font(sqSearchBoxLabel.Font.Name, sqSearchBoxLabel.Font.Size, System.Drawing.FontStyle.Regular) ' Αλλαγή του style του label της searchbox
                GroupsSearchBoxLabel.Font = New System.Drawing.Font(GroupsSearchBoxLabel.Font.Name, GroupsSearchBoxLabel.Font.Size, System.Drawing.FontStyle.Bold) ' Αλλαγή του style του label της searchbox των groups
            End If
        Catch ex As Exception
            MsgBox("GroupsSearchBox_TextChanged : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub EditQueriesTableButton_Click(sender As Object, e As EventArgs) Handles EditQueriesTableButton.Click
        ' Opens the table in a modal grid editor using the stored host and credentials. Edits made
        ' there reach this form only after ReloadQueriesButton or a save calls LoadQueries.
        Dim EditQueriesForm As New dbEnDataGridForm(mySQLServer.mySQLServers.customServer, "", "garnero_athina", "tblGM_SpecialQueries", "", True, True, True, 0, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
        EditQueriesForm.ShowDialog()
    End Sub

    Private Sub ReloadQueriesButton_Click(sender As Object, e As EventArgs) Handles ReloadQueriesButton.Click
        LoadQueries()
    End Sub

    Private Sub SpQuerySelector_TextChanged(sender As Object, e As EventArgs) Handles SpQuerySelector.TextChanged
        ' Typed text that matches no item leaves SelectedIndex at -1, and saving is blocked
        ' because there is no record ID to update.
        If SpQuerySelector.SelectedIndex = -1 Then
            SaveChanges.Enabled = False
        Else
            SaveChanges.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Escapes user text for a DataTable LIKE pattern placed inside single quotes. Brackets are
    ''' wrapped so they match literally, and apostrophes are doubled so they don't end the string.
    ''' </summary>
    Private Function EscapeLikeValue(value As String) As String
        Dim sb As New System.Text.StringBuilder()
        For Each c As Char In value
            If c = "["c OrElse c = "]"c Then
                ' For example, "a[b]" becomes "a[[]b[]]", and "O'Neil" becomes "O''Neil" through
                ' the branch below.
                sb.Append("[").Append(c).Append("]")
            ElseIf c = "'"c Then
                sb.Append("''")
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString()
    End Function
End Class
