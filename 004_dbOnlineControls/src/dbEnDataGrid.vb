Imports System.Threading
Imports frmTools
Imports sTools
Imports MySql.Data.MySqlClient

Public Class dbEnDataGrid

    ''' <summary>
    ''' Name of a column that ApplyDataGridSource removes from every loaded table before binding, so
    ''' it is never shown in the grid.
    ''' </summary>
    Public Const RowUpdateField As String = "RowUpdate"

    ''' <summary>
    ''' Runs the data queries (SELECT and DELETE) against the chosen server, while schemaServer only
    ''' reads the tbl_Relations lookup table.
    ''' </summary>
    Private myServ As mySQLServer
    Private schemaServer As mySQLServer
    ''' <summary>
    ''' Holds the most recent load result. It is written on the loader thread and read on the UI
    ''' thread, so any change that touches it from another thread must respect LockObject and the
    ''' Invoke in LoadDataInGridThread.
    ''' </summary>
    Private gridDT As DataTable
    ''' <summary>
    ''' Holds the tbl_Relations rows for this table, loaded once by InitControl. Its
    ''' RelatedMainValueFieldName column is filled in there and is later used to find the display
    ''' column for each foreign key.
    ''' </summary>
    Private SchemaDT As DataTable
    ''' <summary>
    ''' The full SELECT that every load runs. It ends with the LIMIT clause whenever paging is on,
    ''' and ShowDataInPosition relies on that clause being the last part of the string.
    ''' </summary>
    Private DataSelectSqlStr As String
    Dim Connection As mySQLServer.mySQLServers
    Dim CustomConnection As String
    Dim DataTable As String
    Dim DatabaseName As String
    Dim AllowNew, AllowEdit, AllowDelete As Boolean
    Dim LoadThread As Thread
    ''' <summary>
    ''' A value of 0 or less means no paging. CurStartRowNumber is the LIMIT offset of the page
    ''' currently shown.
    ''' </summary>
    Private RowsPerPage As Integer
    Private CurStartRowNumber As Integer

    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    ' Synchronization object for multi thread block
    Private Shared LockObject As New Object

    Public Delegate Sub MainThreadWork()

    ''' <summary>
    ''' Must run before any button or paging handler is used, because it creates the server objects
    ''' and the query those handlers depend on. It builds DataSelectSqlStr from the relations table,
    ''' WHERE condition and page size, then starts the first background load.
    ''' </summary>
    Public Sub InitControl(ByVal Connection As mySQLServer.mySQLServers, ByVal CustomConnection As String, ByVal DatabaseName As String, ByVal TableName As String, ByVal WhereCondition As String, ByVal AllowNew As Boolean, ByVal AllowEdit As Boolean, ByVal AllowDelete As Boolean, ByVal RowsPerPage As Integer,
                           ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)

        Dim sqlKomanda As String
        Dim sqlFieldList As String
        Dim sqlInnerJoinList As String
        Dim errMsg As String = ""
        Me.RowsPerPage = RowsPerPage
        Me.DatabaseName = DatabaseName
        Me.DataTable = TableName
        Me.Connection = Connection
        Me.CustomConnection = CustomConnection
        Me.AllowNew = AllowNew
        Me.AllowEdit = AllowEdit
        Me.AllowDelete = AllowDelete
        Me.NewRecord.Visible = AllowNew
        Me.EditRecord.Visible = AllowEdit
        Me.DeleteRecords.Visible = AllowDelete
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords

        ' Resize components to fit inside UserControl
        myDataGridView.Width = Me.Width * 0.95
        LoadingLabel.Width = myDataGridView.Width
        ' Centres the grid at 95% of the control's width. For example, a 400-pixel-wide control
        ' gives a 380-pixel grid with Left = 10. The loading label is laid exactly over the grid.
        myDataGridView.Left = (Me.Width - myDataGridView.Width) / 2
        LoadingLabel.Left = myDataGridView.Left
        myDataGridView.Height = Me.Height - myDataGridView.Top - 5
        LoadingLabel.Height = myDataGridView.Height

        ' Initialize mySQL Server connection classes
        myServ = New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", Connection, False)
        ' For the Custom choice, the connection string supplied by the caller replaces the server
        ' preset.
        If Connection = mySQLServer.mySQLServers.Custom Then myServ.SetExternalmySQLServer(CustomConnection)
        schemaServer = New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, UsagePassword:="00105105400100104<5<:04Z4<51049", SetmySQLServer:=mySQLServer.mySQLServers.Schema)

        ' Read database schema table
        Dim sqlSchemaKomanda As String = "SELECT * FROM `tbl_Relations` WHERE cboDatabase = '" & MySqlHelper.EscapeString(If(Me.DatabaseName, "")) & "' AND cboTable = '" & MySqlHelper.EscapeString(If(Me.DataTable, "")) & "'"
        ' Each row describes one field of this table (cboField) that points to RelatedField in
        ' RelatedTable, and names the column (RelatedMainValueField) to show instead of the raw
        ' key.
        SchemaDT = schemaServer.GetDataTable(sqlSchemaKomanda, schemaServer.GetParamArrayList, errMsg)

        sqlKomanda = ""
        If SchemaDT IsNot Nothing AndAlso SchemaDT.Rows.Count > 0 Then
            ' Now recreate the SELECT sql command to add the inner joins
            sqlFieldList = ""
            sqlInnerJoinList = ""
            ' Each relation gets the alias t0, t1 and so on. For example, row 0 with cboField
            ' CityID, RelatedTable Cities, RelatedField ID, RelatedMainValueField Name and no
            ' header name adds "t0.Name, " to the field list and "INNER JOIN `Cities` as t0 ON
            ' t.CityID = t0.ID " to the join list.
            For i = 0 To SchemaDT.Rows.Count - 1
                Dim hRow As DataRow = SchemaDT.Rows(i)
                Dim strHeaderName As String = gDBTools.GetFieldValueIfNotDBNull(hRow, "RelatedMainValueFieldName")
                If strHeaderName <> "" Then
                    sqlFieldList = sqlFieldList & "t" & i & "." & hRow("RelatedMainValueField") & " as " & strHeaderName & ", "
                Else
                    sqlFieldList = sqlFieldList & "t" & i & "." & hRow("RelatedMainValueField") & ", "
                    ' With no alias given, the column comes back under its own field name, so that
                    ' name is stored here. This lets ApplyDataGridSource look the column up by
                    ' RelatedMainValueFieldName in either case.
                    hRow("RelatedMainValueFieldName") = hRow("RelatedMainValueField")
                End If
                sqlInnerJoinList = sqlInnerJoinList & "INNER JOIN `" & hRow("RelatedTable") & "` as t" & i & " ON t." & hRow("cboField") & " = t" & i & "." & hRow("RelatedField") & " "
            Next

            ' Remove last comma from field list
            sqlFieldList = sqlFieldList.Substring(0, sqlFieldList.Length - 2)
            sqlInnerJoinList = sqlInnerJoinList.Substring(0, sqlInnerJoinList.Length - 1)

            sqlKomanda = "SELECT t.*"
            ' The main table is aliased t to match the "t." prefix used in every ON clause.
            sqlKomanda = sqlKomanda & ", " & sqlFieldList & " FROM " & Me.DataTable & " as t "
            sqlKomanda = sqlKomanda & sqlInnerJoinList
        End If

        ' If no related fields were found then reset commnad back to SELECT * ...
        If sqlKomanda = "" Then
            sqlKomanda = "SELECT * FROM " & Me.DataTable
        End If

        ' WHERE is appended after the joins and before LIMIT, which keeps LIMIT at the end of the
        ' string.
        If WhereCondition <> "" Then
            sqlKomanda &= " WHERE " & WhereCondition
        End If

        If Me.RowsPerPage > 0 Then
            ' Starts at offset 0, so the first page shows rows 1 to RowsPerPage.
            sqlKomanda &= " LIMIT 0," & Me.RowsPerPage
            NextPage.Enabled = True
            PrevPage.Enabled = True
        Else
            NextPage.Enabled = False
            PrevPage.Enabled = False
        End If
        CurStartRowNumber = 0
        RowsPerPageSet.Text = Me.RowsPerPage
        Me.DataSelectSqlStr = sqlKomanda

        ' Call the main pocedure for refreshing data in the data grid here
        LoadDataInGrid()

    End Sub

    ''' <summary>
    ''' Disables the grid and shows the loading label only when no load is running. A new worker
    ''' thread is started on every call, and the Sleep after Refresh gives the label time to paint
    ''' before the thread starts.
    ''' </summary>
    Private Sub LoadDataInGrid()
        ' Launch it in a separate thread. While a load is still running, this one waits on the
        ' shared lock and then reads the current query.
        If LoadThread Is Nothing OrElse Not LoadThread.IsAlive Then
            myDataGridView.Enabled = False
            LoadingLabel.Visible = True
            Me.Refresh()
            Thread.Sleep(10)
        End If
        ' The field keeps only the newest thread, so the IsAlive check above looks at the latest
        ' load only.
        LoadThread = New Thread(AddressOf LoadDataInGridThread)
        LoadThread.Start()
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. LockObject is Shared, so loads from all instances of this control
    ''' run one at a time. Invoke waits for ApplyDataGridSource to finish while the lock is still
    ''' held, so a following load cannot replace gridDT while it is being bound.
    ''' </summary>
    Private Sub LoadDataInGridThread()
        ' To avoid heap problems on servers remove any execution of this code using a syncronized
        ' core block.
        SyncLock (LockObject)

            Try
                Dim errMsg As String = ""
                gridDT = myServ.GetDataTable(DataSelectSqlStr, myServ.GetParamArrayList, errMsg)

                If gridDT IsNot Nothing Then
                    Dim mtw As MainThreadWork = AddressOf ApplyDataGridSource
                    ' Apply on the control's own thread once its handle exists; otherwise HandleCreated applies it
                    If Me.IsHandleCreated AndAlso Not Me.IsDisposed Then
                        Me.Invoke(mtw)
                    End If
                Else
                    MsgBox("LoadDataInGridThread (data grid load error) [sql = " & DataSelectSqlStr & "] : " & errMsg)
                End If

            Catch ex As Exception
                MsgBox("LoadDataInGrid (error) : " & ex.Message, MsgBoxStyle.Exclamation)
            End Try

        End SyncLock

    End Sub

    ''' <summary>
    ''' Runs on the UI thread. It folds each foreign key column into its display column, drops
    ''' RowUpdateField, binds the table and shows the row count.
    ''' </summary>
    Private Sub ApplyDataGridSource()
        Try
            If gridDT IsNot Nothing Then
                If SchemaDT IsNot Nothing AndAlso SchemaDT.Rows.Count > 0 Then
                    ' Hide remaining fields that are related and that are not the related field that was set up as display name
                    For i = 0 To gridDT.Columns.Count - 1 - SchemaDT.Rows.Count
                        Dim Col As DataColumn = gridDT.Columns(i)
                        For j = 0 To SchemaDT.Rows.Count - 1
                            Dim hRow As DataRow = SchemaDT.Rows(j)
                            If Col.ColumnName = hRow("cboField") Then
                                gridDT.Columns(hRow("RelatedMainValueFieldName").ToString).SetOrdinal(Col.Ordinal)
                                gridDT.Columns.Remove(Col)
                            End If
                        Next
                    Next
                End If
                ' Hide the RowUpdateField field
                If gridDT.Columns.Contains(RowUpdateField) Then gridDT.Columns.Remove(gridDT.Columns(RowUpdateField))

                myDataGridView.DataSource = gridDT
                RecordCount.Text = gridDT.Rows.Count
            End If
        Catch ex As Exception
            MsgBox("ApplyDataGridSource (error) : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        ' This sits outside the Try, so the grid is re-enabled and the label hidden even when
        ' binding throws.
        myDataGridView.Enabled = True
        LoadingLabel.Visible = False
        Me.Refresh()
        Thread.Sleep(10)
    End Sub

    Private Sub dbEnDataGrid_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated
        ' Apply data that was loaded before the control had a window handle
        If gridDT IsNot Nothing Then ApplyDataGridSource()
    End Sub

    Private Sub SearchTextBox_TextChanged(sender As Object, e As EventArgs) Handles SearchTextBox.TextChanged
        ' Filters the loaded table into a separate result and leaves gridDT as it is. RecordCount
        ' then shows the filtered count, which NextPage_Click also reads.
        Dim FilteredDT As DataTable = gDBTools.SearchDataTable(gridDT, SearchTextBox.Text)
        If FilteredDT IsNot Nothing Then
            myDataGridView.DataSource = FilteredDT
            RecordCount.Text = FilteredDT.Rows.Count
        End If
    End Sub

    Private Sub NewRecord_Click(sender As Object, e As EventArgs) Handles NewRecord.Click
        Dim newRecForm As New dbSingleRecCreateEditForm(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, Connection, CustomConnection, DatabaseName, DataTable)
        newRecForm.ShowDialog()
        ' The grid is reloaded only if the dialog reports that something changed.
        If newRecForm.ChangeMade Then LoadDataInGrid()
    End Sub

    Private Sub EditRecord_Click(sender As Object, e As EventArgs) Handles EditRecord.Click
        If myDataGridView.SelectedRows.Count = 1 Then
            ' Requires a column named ID in the grid. ApplyDataGridSource keeps it unless it is
            ' listed as a cboField.
            Dim recID As Integer = myDataGridView.SelectedRows(0).Cells("ID").Value
            Dim newRecForm As New dbSingleRecCreateEditForm(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, Connection, CustomConnection, DatabaseName, DataTable, recID)
            newRecForm.ShowDialog()
            If newRecForm.ChangeMade Then LoadDataInGrid()
        Else
            ' Warning message that you can edit only one record at a time
            MsgBox("This option can edit only one record at a time. Please select only one record.", MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub RefreshButton_Click(sender As Object, e As EventArgs) Handles RefreshButton.Click
        LoadDataInGrid()
    End Sub

    Private Sub DeleteRecords_Click(sender As Object, e As EventArgs) Handles DeleteRecords.Click
        Dim errMsg As String = ""
        Dim DeleteCondition As String = ""
        Dim anyRecDeleted As Boolean = False
        If myDataGridView.SelectedRows.Count > 0 Then
            ' Warning message before deleting
            If MsgBox("You are going to delete one or more records. This is an action that cannot be undone. Are you sure you want to continue?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                MsgBox("Delete was aborted. No records were affected.", MsgBoxStyle.Information)
                Exit Sub
            End If
            ' Each selected row is checked and deleted on its own. A blocked or failed row does
            ' not stop the others, and the grid is reloaded once at the end if any delete
            ' succeeded.
            For i = 0 To myDataGridView.SelectedRows.Count - 1
                Dim recID As Integer = myDataGridView.SelectedRows(i).Cells("ID").Value
                ' Now check if the target record has other records on other tables that reference it
                If Not HasDependingRecords(Me.DataTable, recID) Then
                    ' If no depending record were found then go ahead and delete the selected records
                    Dim sqlKomanda As String = "DELETE FROM " & Me.DataTable & " WHERE ID = " & recID & " LIMIT 1"
                    Dim RecsAffected As Integer = myServ.ExecuteSqlCommand(sqlKomanda, myServ.GetParamArrayList, errMsg)

                    ' LIMIT 1 caps the delete at one row, so any count other than 1 means it did
                    ' not go through and is reported along with errMsg.
                    If RecsAffected <> 1 Then
                        MsgBox("DeleteRecords_Click (RecsAffected = " & RecsAffected & ": " & errMsg, MsgBoxStyle.Exclamation)
                    Else
                        ' This flag will trigger refresh of grid values
                        anyRecDeleted = True
                    End If
                Else
                    ' If there are depending records then we cannot delete these ...
                    MsgBox("The record with ID = " & recID & " was not deleted because other records in other tables depend on it. You need to delete these records first.", MsgBoxStyle.Exclamation)
                End If
            Next
            If anyRecDeleted Then LoadDataInGrid()
        End If
    End Sub

    ''' <summary>
    ''' Works the other way from InitControl's lookup: it finds relations where the current table is
    ''' the related table, then checks each referencing table for a row whose field equals rowID. It
    ''' returns True on the first match or on any failed query, and False when it falls through to
    ''' the end with no Return.
    ''' </summary>
    Private Function HasDependingRecords(ByVal TableName As String, ByVal rowID As Integer) As Boolean
        Dim errMsg As String = ""
        ' Find if any records on other tables depend on this record that we
        ' intend to delete

        ' First find if there are any dependencies
        Dim sqlSchemaKomanda As String = "SELECT * FROM `tbl_Relations` WHERE RelatedDatabase = '" & MySqlHelper.EscapeString(If(Me.DatabaseName, "")) & "' AND RelatedTable = '" & MySqlHelper.EscapeString(If(Me.DataTable, "")) & "'"
        Dim SchemaDT As DataTable = schemaServer.GetDataTable(sqlSchemaKomanda, schemaServer.GetParamArrayList, errMsg)

        If SchemaDT IsNot Nothing Then
            If SchemaDT.Rows.Count > 0 Then

                ' If dependencies where found then define the check loop and start checking
                For Each SchemaRow As DataRow In SchemaDT.Rows
                    Dim sqlKomanda As String = "SELECT * FROM " & SchemaRow("cboTable") & " WHERE " & SchemaRow("cboField") & " = " & rowID
                    Dim CheckDT As DataTable = myServ.GetDataTable(sqlKomanda, myServ.GetParamArrayList, errMsg)
                    ' A check query that returns Nothing counts as a dependency, so a failed check
                    ' blocks the delete.
                    If CheckDT Is Nothing OrElse CheckDT.Rows.Count > 0 Then Return True
                Next

            End If
        Else
            If errMsg <> "" Then MsgBox("HasDependingRecords (error) : " & errMsg, MsgBoxStyle.Exclamation)
            ' A failed relations query blocks the delete even when no error text came back.
            Return True
        End If

        'Everything checks and we may proceed with the deletion.
    End Function

    Private Sub DeleteRecordsDepending(ByVal TableName As String, ByVal RowID As Integer)
        ' This sub is disabled for now ...
    End Sub

    Private Sub NextPage_Click(sender As Object, e As EventArgs) Handles NextPage.Click
        ' make sure the full page was loaded and that is not the last page before enabling paging to next page
        If RecordCount.Text = Me.RowsPerPage Then
            CurStartRowNumber += Me.RowsPerPage
            ShowDataInPosition(CurStartRowNumber, Me.RowsPerPage)
        End If
    End Sub

    Private Sub PrevPage_Click(sender As Object, e As EventArgs) Handles PrevPage.Click
        If CurStartRowNumber >= 0 Then
            ' Steps back one page and clamps at the first. For example, an offset of 20 with 50
            ' rows per page gives -30, which becomes 0.
            CurStartRowNumber -= Me.RowsPerPage
            If CurStartRowNumber < 0 Then CurStartRowNumber = 0
            ShowDataInPosition(CurStartRowNumber, Me.RowsPerPage)
        End If
    End Sub

    ''' <summary>
    ''' Swaps the tail after the last " LIMIT " for the new offset and count, then reloads. For
    ''' example, "SELECT * FROM x LIMIT 0,50" called with (50, 50) becomes "SELECT * FROM x LIMIT
    ''' 50,50". Calling with (0, 0) removes the clause and turns paging off, and a query with no
    ''' LIMIT gets one appended and paging turned back on.
    ''' </summary>
    Private Sub ShowDataInPosition(ByVal StartRec As Integer, ByVal RowsToShow As Integer)
        Dim lastPos As Integer = Me.DataSelectSqlStr.LastIndexOf(" LIMIT ")
        If lastPos > 0 Then
            If StartRec <> 0 Or RowsToShow <> 0 Then
                Me.DataSelectSqlStr = Me.DataSelectSqlStr.Substring(0, lastPos) & " LIMIT " & StartRec & "," & RowsToShow
            Else
                ' If parameters are zero then disable paging
                Me.DataSelectSqlStr = Me.DataSelectSqlStr.Substring(0, lastPos)
                NextPage.Enabled = False
                PrevPage.Enabled = False
            End If
        ElseIf StartRec <> 0 Or RowsToShow <> 0 Then
            Me.DataSelectSqlStr &= " LIMIT " & StartRec & "," & RowsToShow
            NextPage.Enabled = True
            PrevPage.Enabled = True
        End If
        LoadDataInGrid()
    End Sub

    Private Sub myDataGridView_ColumnHeaderMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles myDataGridView.ColumnHeaderMouseDoubleClick
        MsgBox("Double Click")
    End Sub

    Private Sub myDataGridView_ColumnSortModeChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles myDataGridView.ColumnSortModeChanged
        MsgBox("Sort Changed")
    End Sub

    Private Sub RowsPerPageSet_KeyUp(sender As Object, e As KeyEventArgs) Handles RowsPerPageSet.KeyUp
        ' The new page size takes effect only when Enter is pressed.
        If e.KeyCode = Keys.Return Then
            UpdateRowsPerPage()
        End If
    End Sub

    ''' <summary>
    ''' Non-numeric and negative text is ignored. A positive value sets the page size and returns to
    ''' the first page. Zero removes the LIMIT and shows every row, while leaving RowsPerPage
    ''' unchanged.
    ''' </summary>
    Private Sub UpdateRowsPerPage()
        If Not IsNumeric(RowsPerPageSet.Text) Then Exit Sub
        If RowsPerPageSet.Text > 0 Then
            Me.RowsPerPage = RowsPerPageSet.Text
            CurStartRowNumber = 0
            ShowDataInPosition(CurStartRowNumber, Me.RowsPerPage)
        ElseIf RowsPerPageSet.Text = 0 Then
            ShowDataInPosition(0, 0)
        End If
    End Sub

End Class
