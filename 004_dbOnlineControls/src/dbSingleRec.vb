' Builds an edit form for one database row at runtime and writes the user's changes back with a
' parameterized UPDATE or INSERT. InitializeControl must run first: it sets ID and RecordExists,
' creates the two server objects and calls LoadControlData, which fills recDT, curRow, SchemaDT
' and cDS for the later methods to read. Configuration rows in tbl_Schema and the tbl_c_ tables
' can replace a column's generic input with a SearchListBox. Each input's change event sets the
' dirty flag. SaveRecord goes to the database only while that flag is set, picks UPDATE or INSERT
' by RecordExists, and clears the flag on success. The Save and Cancel buttons only raise events,
' so the host decides when to call SaveRecord.
Imports sTools
Imports sTools.mySQLServer
Imports frmTools.gFormTools
Imports sTools.gDBTools
Imports sTools.gStringTools
Imports Telerik.WinControls

''' <summary>
''' Inputs are created inside RecordControlsPanel and named after their column. Focusing,
''' GetControlValue and the ID refresh after an insert all find them again by that name.
''' </summary>
Public Class dbSingleRec
    ''' <summary>
    ''' Subtracted from the control's width to give the width of every label and input. For example,
    ''' a control 400 wide gets inputs 370 wide.
    ''' </summary>
    Private Const WidthMargin As Integer = 30
    ''' <summary>
    ''' schemaServer always uses the MySchema connection and reads tbl_Schema and the tbl_c_ tables.
    ''' myServer uses the caller's connection for the record itself, the information_schema table
    ''' list and SearchListBox data.
    ''' </summary>
    Private schemaServer As mySQLServer
    Private myServer As mySQLServer
    Private dbControlsWidth As Integer
    ''' <summary>
    ''' Chooses the server for myServer. Only External makes InitControl apply CustomConnection.
    ''' </summary>
    Private Connection As mySQLServers
    Private CustomConnection As String
    ''' <summary>
    ''' After a successful load, recDT holds exactly one row and curRow points to it. curRow is the
    ''' baseline HasColumnChanged compares against, and UpdateRecord refreshes it after a successful
    ''' save.
    ''' </summary>
    Private recDT As DataTable
    Private curRow As DataRow
    ''' <summary>
    ''' SchemaDT holds the tbl_Schema rows for TableName. cDS gets one table per tbl_c_ table, which
    ''' CreateNewControl looks up by name.
    ''' </summary>
    Private SchemaDT As DataTable
    Private cDS As DataSet
    Private DatabaseName As String
    Private TableName As String
    ''' <summary>
    ''' Is -1 for a new record until InsertRecord replaces it with the key the insert returns. It
    ''' also goes into the WHERE clause of UPDATE.
    ''' </summary>
    Private ID As Integer
    Private CancelButtonPressed As Boolean
    Private RecordExists As Boolean
    Private InitRow As DataRow

    ''' <summary>
    ''' Set by ControlValueChanged. Cleared by InitControl and by a successful SaveRecord.
    ''' </summary>
    Private IsRecordDirty_ As Boolean
    Public ReadOnly Property IsRecordDirty() As Boolean
        Get
            Return IsRecordDirty_
        End Get
    End Property

    ''' <summary>
    ''' The control saves nothing on a button click. The host handles these events and calls
    ''' SaveRecord itself.
    ''' </summary>
    Public Event SaveButtonPressedEvent()
    Public Event CancelButtonPressedEvent()

    ''' <summary>
    ''' Compared with the ExtendedControlType column of tbl_Schema: 0 keeps the type-based input,
    ''' and 1 asks for a SearchListBox.
    ''' </summary>
    Enum ExtendedControlTypes
        NormalControlType
        SearchListBox
    End Enum

    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    Public Property dbConnection As mySQLServers
        Get
            dbConnection = Connection
        End Get
        Set(value As mySQLServers)
            Connection = value
        End Set
    End Property

    Public Property dbCustomConnection As String
        Get
            dbCustomConnection = CustomConnection
        End Get
        Set(value As String)
            CustomConnection = value
        End Set
    End Property

    Public Property dbDatabaseName As String
        Get
            dbDatabaseName = DatabaseName
        End Get
        Set(value As String)
            DatabaseName = value
        End Set
    End Property

    Public Property dbTableName As String
        Get
            dbTableName = TableName
        End Get
        Set(value As String)
            TableName = value
        End Set
    End Property

    Public Property dbRecID As Integer
        Get
            dbRecID = ID
        End Get
        Set(value As Integer)
            ID = value
        End Set
    End Property

    ''' <summary>
    ''' SaveRecord uses this to choose UPDATE (True) or INSERT (False). InsertRecord sets it to True
    ''' after a successful insert.
    ''' </summary>
    Public Property dbRecordExists As Boolean
        Get
            dbRecordExists = RecordExists
        End Get
        Set(value As Boolean)
            RecordExists = value
        End Set
    End Property

    ''' <summary>
    ''' New-record overload. ID -1 sends LoadControlData down the "WHERE ID = 0" path, which adds an
    ''' empty row to edit.
    ''' </summary>
    Public Sub InitializeControl(mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String, Connection As mySQLServers, CustomConnection As String, DatabaseName As String, TableName As String)
        Me.ID = -1
        Me.RecordExists = False
        Me.InitControl(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, Connection, CustomConnection, DatabaseName, TableName)
    End Sub

    ''' <summary>
    ''' Existing-record overload. LoadControlData loads the row with this ID and requires exactly
    ''' one match.
    ''' </summary>
    Public Sub InitializeControl(mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String, Connection As mySQLServers, CustomConnection As String, DatabaseName As String, TableName As String, ID As Integer)
        Me.ID = ID
        Me.RecordExists = True
        Me.InitControl(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, Connection, CustomConnection, DatabaseName, TableName)
    End Sub

    Private Sub InitControl(mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String, Connection As mySQLServers, CustomConnection As String, DatabaseName As String, TableName As String)
        ' A fresh DataSet on each initialization keeps tbl_c_ tables from an earlier load out of
        ' the lookups.
        cDS = New DataSet
        Me.Connection = Connection
        Me.DatabaseName = DatabaseName
        Me.TableName = TableName
        Me.CancelButtonPressed = False
        Me.IsRecordDirty_ = False

        myServer = New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", Connection, False)
        ' For an External connection, the server object is redirected to the caller's
        ' CustomConnection string.
        If Connection = mySQLServers.External Then
            myServer.SetExternalmySQLServer(CustomConnection)
        End If

        ' The configuration tables are read through the MySchema connection whatever Connection
        ' the caller chose.
        schemaServer = New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServers.MySchema, False)

        ' Runs last because it needs both server objects, TableName, DatabaseName and the reset
        ' dirty flag.
        LoadControlData()
    End Sub

    ''' <summary>
    ''' Loads the record, reads the configuration tables, and stacks a label plus an input for each
    ''' column inside RecordControlsPanel. Every failure ends in a message box instead of an
    ''' exception.
    ''' </summary>
    Private Sub LoadControlData()
        Dim sql As String
        Dim ErrMsg As String
        Dim curCol As DataColumn
        Dim curCtrl As Control
        Dim fromX As Integer
        Dim fromY As Integer
        Dim FirstFieldName As String
        Dim schemaDT2 As DataTable

        Try
            ErrMsg = ""
            ' Widths come from the control's current Width, so the host must size the control
            ' before calling InitializeControl.
            Me.RecordControlsPanel.Width = Me.Width
            dbControlsWidth = Me.Width - WidthMargin
            ' Only a positive ID loads a stored row. Any other value queries ID 0, which gives the
            ' column structure; an empty row is then appended. If ID 0 did return a row, the count
            ' check below would find 2 and show its message.
            If ID > 0 Then
                sql = "SELECT * FROM " & TableName & " WHERE ID = " & ID
                recDT = myServer.GetDataTable(sql, myServer.GetParamArrayList("x", "x", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""), ErrMsg, False, -1, False, Nothing, Nothing)
            Else
                sql = "SELECT * FROM " & TableName & " WHERE ID = 0"
                recDT = myServer.GetDataTable(sql, myServer.GetParamArrayList("x", "x", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""), ErrMsg, False, -1, False, Nothing, Nothing)
                If Not recDT Is Nothing Then
                    curRow = recDT.NewRow
                    recDT.Rows.Add(curRow)
                End If
            End If

            ' RowUpdate gets no input. Because UpdateRecord and InsertRecord walk recDT's columns,
            ' it is also left out of both statements.
            If Not recDT Is Nothing AndAlso recDT.Columns.Contains("RowUpdate") Then
                recDT.Columns.Remove(recDT.Columns("RowUpdate"))
            End If

            If Not recDT Is Nothing Then
                ' Zero rows (the ID was not found) or several rows produce a message and no
                ' inputs.
                If recDT.Rows.Count = 1 Then
                    sql = "SELECT * FROM tbl_Schema WHERE TableName = '" & TableName & "'"
                    SchemaDT = schemaServer.GetDataTable(sql, myServer.GetParamArrayList("x", "x", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""), ErrMsg, False, -1, False, Nothing, Nothing)
                    If Not SchemaDT Is Nothing Then
                        ' Lists every table whose name starts with tbl_c_. The backslashes make
                        ' the underscores literal in LIKE, where a bare underscore would match any
                        ' character.
                        sql = "SELECT TABLE_NAME FROM information_schema.TABLES where table_schema = " & Chr(34) & "mylesson_schemas" & Chr(34) & " AND TABLE_NAME LIKE 'tbl\_c\_%'"
                        Dim tablesDT As DataTable = myServer.GetDataTable(sql, myServer.GetParamArrayList("x", "x", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""), ErrMsg, False, -1, False, Nothing, Nothing)
                        If Not tablesDT Is Nothing Then
                            For Each tableRow As DataRow In tablesDT.Rows
                                ' Keeps only the rows of each tbl_c_ table whose cboSchemaID
                                ' belongs to a tbl_Schema entry for this database and table.
                                sql = "SELECT * FROM `" & tableRow("TABLE_NAME") & "` WHERE `cboSchemaID` IN " &
                                        "(SELECT ID FROM `tbl_Schema` WHERE DatabaseName = '" & DatabaseName & "' AND TableName = '" & TableName & "')"
                                schemaDT2 = schemaServer.GetDataTable(sql, myServer.GetParamArrayList("x", "x", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""), ErrMsg, False, -1, False, Nothing, Nothing)
                                If Not schemaDT2 Is Nothing Then
                                    cDS.Tables.Add(schemaDT2)
                                End If
                            Next
                        End If
                    End If

                    ' fromY is passed ByRef as TopYReached, so each label and input moves it down.
                    ' Example: a label of height h at y=5 puts its input at 5+h+5.
                    curRow = recDT.Rows(0)
                    fromX = 5
                    fromY = 5
                    For FieldNr As Integer = 0 To recDT.Columns.Count - 1
                        curCol = recDT.Columns(FieldNr)
                        curCtrl = CreateFieldLabel(fromX, fromY, curCol, fromY)
                        If Not curCtrl Is Nothing Then
                            ' Holds the name of the first column's input. It gets focus once all
                            ' inputs are built.
                            If FieldNr = 0 Then
                                FirstFieldName = curCol.ColumnName
                            End If
                            Me.Controls(RecordControlsPanel.Name).Controls.Add(curCtrl)
                        End If
                        curCtrl = CreateNewControl(fromX, fromY, curCol, curRow, fromY)
                        If Not curCtrl Is Nothing Then
                            Me.Controls(RecordControlsPanel.Name).Controls.Add(curCtrl)
                        End If
                    Next
                    ' Both buttons sit on one line directly below the last input.
                    SaveButton.Top = fromY
                    CancelAndCloseButton.Top = fromY
                    fromY += SaveButton.Height
                    ' The input named after the first column gets focus, provided one was created.
                    If Not RecordControlsPanel.Controls(FirstFieldName) Is Nothing Then
                        RecordControlsPanel.Controls(FirstFieldName).Select()
                    End If
                Else
                    MsgBox("Rows found = " & recDT.Rows.Count & " instead of 1.", MsgBoxStyle.Exclamation)
                End If
            Else
                ' recDT is Nothing only when the record query failed, so the message comes from
                ' the ErrMsg the server filled.
                MsgBox(ErrMsg)
            End If

        Catch ex As Exception
            MsgBox("LoadControlData: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the caption label for a column, named column &amp; "_Label" so it never clashes with
    ''' the input's name. It reports the next free Y as TopY + label height + 5.
    ''' </summary>
    Private Function CreateFieldLabel(ByVal LeftX As Integer, ByVal TopY As Integer, ByVal fromColumn As DataColumn, ByRef TopYReached As Integer) As Label
        CreateFieldLabel = Nothing
        Dim newLabel As Label = Nothing

        newLabel = New Label
        newLabel.Left = LeftX
        newLabel.Top = TopY
        newLabel.Width = dbControlsWidth
        newLabel.Text = fromColumn.ColumnName
        newLabel.Name = fromColumn.ColumnName & "_Label"
        CreateFieldLabel = newLabel
        TopYReached = TopY + newLabel.Height + 5
    End Function

    ''' <summary>
    ''' Shared by every input. It is attached only after the initial value is set, so loading never
    ''' marks the record dirty.
    ''' </summary>
    Private Sub ControlValueChanged(sender As Object, e As EventArgs)
        IsRecordDirty_ = True
    End Sub

    ''' <summary>
    ''' First tries an extended control described in tbl_Schema. If none is built, it falls back to
    ''' an input chosen by the column's .NET type. It returns Nothing for unsupported types, leaving
    ''' TopYReached unchanged.
    ''' </summary>
    Private Function CreateNewControl(ByVal LeftX As Integer, ByVal TopY As Integer, ByVal fromColumn As DataColumn, ByVal curRow As DataRow, ByRef TopYReached As Integer) As Control
        CreateNewControl = Nothing

        Dim FieldFound As Boolean = True
        ' Exactly one tbl_Schema row must match the field name. No match or a duplicate falls back
        ' to the type-based input.
        If Not SchemaDT Is Nothing AndAlso SchemaDT.Rows.Count > 0 Then 'Check if there is an extended control type for this field in tbl_Schema
            Dim rowsFound() As DataRow = SchemaDT.Select("FieldName = '" & fromColumn.ColumnName & "'")
            If rowsFound.Count = 1 Then
                If Not rowsFound(0)("ExtendedControlType") = ExtendedControlTypes.NormalControlType Then 'An other control type than a generic one is specified
                    Select Case rowsFound(0)("ExtendedControlType")
                        Case ExtendedControlTypes.SearchListBox
                            If Me.cDS.Tables.Contains("tbl_c_SearchListBox") Then
                                ' The SearchListBox settings row is matched by the tbl_Schema
                                ' row's ID and must also be unique.
                                Dim rowsFound_SearchListBox() As DataRow = Me.cDS.Tables("tbl_c_SearchListBox").Select("cboSchemaID = " & rowsFound(0)("ID"))
                                If rowsFound_SearchListBox.Count = 1 Then
                                    Dim errMsg As String = ""
                                    CreateNewControl = New SearchListBox
                                    CType(CreateNewControl, SearchListBox).Left = LeftX
                                    CType(CreateNewControl, SearchListBox).Top = TopY
                                    CType(CreateNewControl, SearchListBox).Width = dbControlsWidth

                                    ' The list contents come from the SQL text stored in the
                                    ' AllDataSQLSelect column, run on the record's server.
                                    Dim ListBoxDT As DataTable = Me.myServer.GetDataTable(rowsFound_SearchListBox(0)("AllDataSQLSelect"), Me.myServer.GetParamArrayList("x", "x", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""), errMsg, False, -1, False, Nothing, Nothing)
                                    If Not ListBoxDT Is Nothing Then
                                        CType(CreateNewControl, SearchListBox).ListBoxDT = ListBoxDT
                                        CType(CreateNewControl, SearchListBox).ListBoxDisplayMember = rowsFound_SearchListBox(0)("DisplayField")
                                        CType(CreateNewControl, SearchListBox).ListBoxValueMember = rowsFound_SearchListBox(0)("ValueField")
                                        ' DBNull and 0 both become 0, which leaves the list with
                                        ' no selection. Only a positive key is preselected.
                                        Dim SelectedValue As Integer = GetNullableValue(Of Integer)(curRow(fromColumn.ColumnName), 0)
                                        If SelectedValue > 0 Then
                                            CType(CreateNewControl, SearchListBox).SelectedValue = SelectedValue
                                        End If
                                        AddHandler CType(CreateNewControl, SearchListBox).SelectedValueChanged, AddressOf ControlValueChanged
                                    End If
                                    ' The name is set even when the list query fails, so
                                    ' GetControlValue can still find the control.
                                    CreateNewControl.Name = fromColumn.ColumnName
                                End If
                            End If
                    End Select
                End If
                ' Once an extended control exists, FieldFound = False skips the type-based branch
                ' below. The next row goes 15 below this control.
                If Not CreateNewControl Is Nothing Then
                    TopYReached = TopY + CreateNewControl.Height + 15
                    FieldFound = False
                End If
            End If
        End If

        If FieldFound Then
            If fromColumn.DataType Is GetType(Int64) Or fromColumn.DataType Is GetType(Int32) Or fromColumn.DataType Is GetType(Int16) Or fromColumn.DataType Is GetType(Byte) _
                Or fromColumn.DataType Is GetType(String) Or fromColumn.DataType Is GetType(SByte) Or fromColumn.DataType Is GetType(Single) Or fromColumn.DataType Is GetType(Double) Or fromColumn.DataType Is GetType(Decimal) Then
                CreateNewControl = New System.Windows.Forms.TextBox
                CType(CreateNewControl, Windows.Forms.TextBox).Left = LeftX
                CType(CreateNewControl, Windows.Forms.TextBox).Top = TopY
                CType(CreateNewControl, Windows.Forms.TextBox).Width = dbControlsWidth
                If fromColumn.DataType Is GetType(String) Then
                    ' Strings longer than 100 characters get a multiline box a quarter of the
                    ' width tall. For example, width 370 gives CInt(92.5), and with banker's
                    ' rounding that is 92.
                    If fromColumn.MaxLength > 100 Then
                        CType(CreateNewControl, Windows.Forms.TextBox).Multiline = True
                        CType(CreateNewControl, Windows.Forms.TextBox).Height = CInt(dbControlsWidth / 4)
                        CType(CreateNewControl, Windows.Forms.TextBox).ScrollBars = ScrollBars.Vertical
                    End If
                End If
                ' Auto-increment columns such as the key are shown but cannot be edited.
                ' InsertRecord and UpdateRecord never write ID.
                If fromColumn.AutoIncrement Then
                    CType(CreateNewControl, Windows.Forms.TextBox).ReadOnly = True
                End If
                CType(CreateNewControl, Windows.Forms.TextBox).Text = GetFieldValueIfNotDBNull(curRow, fromColumn.ColumnName, False)
                AddHandler CType(CreateNewControl, Windows.Forms.TextBox).TextChanged, AddressOf ControlValueChanged
                CreateNewControl.Name = fromColumn.ColumnName
            ElseIf fromColumn.DataType Is GetType(DateTime) Then
                CreateNewControl = New System.Windows.Forms.DateTimePicker
                CType(CreateNewControl, Windows.Forms.DateTimePicker).Left = LeftX
                CType(CreateNewControl, Windows.Forms.DateTimePicker).Top = TopY
                CType(CreateNewControl, Windows.Forms.DateTimePicker).Width = dbControlsWidth
                ' A DBNull date shows as the picker's MinDate. HasColumnChanged maps a DBNull
                ' baseline to the same minimum, so an untouched empty date does not count as a
                ' change.
                CType(CreateNewControl, Windows.Forms.DateTimePicker).Value = GetNullableValue(Of DateTime)(curRow(fromColumn.ColumnName), CType(CreateNewControl, Windows.Forms.DateTimePicker).MinDate)
                CType(CreateNewControl, Windows.Forms.DateTimePicker).Format = DateTimePickerFormat.Custom
                ' The Custom format is also the marker GetControlValue uses to treat this picker
                ' as a date rather than a time.
                CType(CreateNewControl, Windows.Forms.DateTimePicker).CustomFormat = "dddd, dd MMM yyyy HH:mm:ss"
                AddHandler CType(CreateNewControl, Windows.Forms.DateTimePicker).ValueChanged, AddressOf ControlValueChanged
                CreateNewControl.Name = fromColumn.ColumnName
            ElseIf fromColumn.DataType Is GetType(TimeSpan) Then
                CreateNewControl = New System.Windows.Forms.DateTimePicker
                CType(CreateNewControl, Windows.Forms.DateTimePicker).Left = LeftX
                CType(CreateNewControl, Windows.Forms.DateTimePicker).Top = TopY
                CType(CreateNewControl, Windows.Forms.DateTimePicker).Width = dbControlsWidth
                Dim interval As TimeSpan
                Dim TimeSpanMidnight As New TimeSpan(0, 0, 0)
                ' A TimeSpan column is shown as MinDate plus the interval. For example, 08:30:00
                ' shows as MinDate's date with a time of 08:30:00, and DBNull shows as midnight.
                interval = GetNullableValue(Of TimeSpan)(curRow(fromColumn.ColumnName), TimeSpanMidnight)
                Dim TimeOfDayValue As DateTime
                TimeOfDayValue = CType(CreateNewControl, Windows.Forms.DateTimePicker).MinDate + interval
                CType(CreateNewControl, Windows.Forms.DateTimePicker).Value = TimeOfDayValue
                ' The Time format tells GetControlValue to read only hour, minute and second from
                ' this picker.
                CType(CreateNewControl, Windows.Forms.DateTimePicker).Format = DateTimePickerFormat.Time
                AddHandler CType(CreateNewControl, Windows.Forms.DateTimePicker).ValueChanged, AddressOf ControlValueChanged
                CreateNewControl.Name = fromColumn.ColumnName
            ElseIf fromColumn.DataType Is GetType(Boolean) Then
                CreateNewControl = New System.Windows.Forms.CheckBox
                CType(CreateNewControl, Windows.Forms.CheckBox).Left = LeftX
                CType(CreateNewControl, Windows.Forms.CheckBox).Top = TopY
                CType(CreateNewControl, Windows.Forms.CheckBox).Checked = CType(GetFieldValueIfNotDBNull(curRow, fromColumn.ColumnName, True), Boolean)
                AddHandler CType(CreateNewControl, Windows.Forms.CheckBox).CheckedChanged, AddressOf ControlValueChanged
                CreateNewControl.Name = fromColumn.ColumnName
            Else
                ' The column still gets its label but no input. Because TopYReached is not
                ' advanced, the next label lands at the same Y.
                MsgBox("This data type (" & fromColumn.DataType.ToString & " is not supported yet.", MsgBoxStyle.Exclamation)
            End If

            If Not CreateNewControl Is Nothing Then
                TopYReached = TopY + CreateNewControl.Height + 15
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True without touching the database when nothing was edited. The dirty flag is
    ''' cleared only when UPDATE or INSERT reports success.
    ''' </summary>
    Public Function SaveRecord() As Boolean
        If Me.IsRecordDirty_ Then
            If Me.RecordExists Then
                SaveRecord = UpdateRecord()
            Else
                SaveRecord = InsertRecord()
            End If
            If SaveRecord Then
                Me.IsRecordDirty_ = False
            End If
        Else
            SaveRecord = True
        End If
    End Function

    ''' <summary>
    ''' Builds an UPDATE that lists only the columns whose input differs from curRow. Each column
    ''' gets a parameter named @ plus the column name.
    ''' </summary>
    Private Function UpdateRecord() As Boolean
        Dim sql As String
        Dim curCol As DataColumn
        Dim ErrMsg As String = ""
        Dim RecsInserted As Integer
        Dim AnyColumnChanged As Boolean = False
        Dim SqlUpdate As mySQLServer.SqlParam
        Dim ParamsNew As New ArrayList

        UpdateRecord = False
        Try
            sql = "UPDATE " & TableName & " SET "
            For FieldNr As Integer = 0 To recDT.Columns.Count - 1
                curCol = recDT.Columns(FieldNr)
                If HasColumnChanged(curCol) Then
                    sql = sql & "`" & curCol.ColumnName & "` = @" & curCol.ColumnName & ", "
                    SqlUpdate.ParamName = "@" & curCol.ColumnName
                    SqlUpdate.ParamValue = GetControlValue(curCol.ColumnName)
                    ParamsNew.Add(SqlUpdate)
                    AnyColumnChanged = True
                End If
            Next
            ' If the user edited a value and then restored it, nothing differs. The method then
            ' returns False without a query, so SaveRecord returns False and the record stays
            ' dirty.
            If AnyColumnChanged Then
                ' Drops the trailing ", ". For example, "UPDATE t SET `Name` = @Name, " becomes
                ' "UPDATE t SET `Name` = @Name".
                sql = sql.Substring(0, sql.Length - 2)
                sql = sql & " WHERE ID = " & ID

                RecsInserted = myServer.ExecuteSqlCommand(sql, ParamsNew, ErrMsg, False, Nothing, Nothing, -1, False, False)
                ' Success means exactly one affected row. Any other count shows the count and the
                ' server's error text.
                If RecsInserted = 1 Then
                    For FieldNr As Integer = 0 To recDT.Columns.Count - 1
                        curCol = recDT.Columns(FieldNr)
                        If curCol.ColumnName <> "ID" Then
                            ' The baseline is refreshed with display-form values (MySqlValue
                            ' False), which are the form HasColumnChanged compares against on the
                            ' next save.
                            curRow(curCol.ColumnName) = GetControlValue(curCol.ColumnName, False)
                        End If
                    Next
                    UpdateRecord = True
                Else
                    MsgBox("UpdateRecord (RecsUpdated = " & RecsInserted & ") : " & ErrMsg, MsgBoxStyle.Exclamation)
                End If
            End If
        Catch ex As Exception
            MsgBox("UpdateRecord (error) : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Builds an INSERT over every column except ID, with one parameter per column.
    ''' </summary>
    Private Function InsertRecord() As Boolean
        Dim sql As String
        Dim sql2 As String
        Dim curCol As DataColumn
        Dim ErrMsg As String = ""
        Dim SqlInsert As mySQLServer.SqlParam
        Dim ParamsNew As New ArrayList

        InsertRecord = False
        Try
            sql = "INSERT INTO " & TableName & " ("
            sql2 = "VALUES ("
            Dim TmpID As Integer
            For FieldNr As Integer = 0 To recDT.Columns.Count - 1
                curCol = recDT.Columns(FieldNr)
                If curCol.ColumnName <> "ID" Then
                    sql = sql & "`" & curCol.ColumnName & "`, "
                    sql2 = sql2 & "@" & curCol.ColumnName & ", "
                    SqlInsert.ParamName = "@" & curCol.ColumnName
                    SqlInsert.ParamValue = GetControlValue(curCol.ColumnName)
                    ParamsNew.Add(SqlInsert)
                End If
            Next
            ' Trims both trailing separators and joins the two lists. For example, columns A and B
            ' give "INSERT INTO t (`A`, `B`) VALUES (@A, @B) ".
            sql = sql.Substring(0, sql.Length - 2)
            sql = sql & ") "
            sql2 = sql2.Substring(0, sql2.Length - 2)
            sql2 = sql2 & ") "
            sql = sql & sql2
            ' The result is read as the new record's key, and only a value greater than 0 counts
            ' as success.
            TmpID = myServer.ExecuteSqlCommand(sql, ParamsNew, ErrMsg, True, Nothing, Nothing, -1, False, False)
            If TmpID > 0 Then
                Me.ID = TmpID
                ' Shows the new key in the input named "ID", so the table is expected to have an
                ' ID column with an input.
                Me.Controls(RecordControlsPanel.Name).Controls("ID").Text = ID
                InsertRecord = True
                Me.RecordExists = True
            Else
                MsgBox("InsertRecord : " & ErrMsg, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox("InsertRecord (error) : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' MySqlValue True gives database parameter values: numbers as text, dates converted for MySQL,
    ''' H:M:S times and "1"/"0" booleans. False gives display-form values for comparison with curRow
    ''' and for storing in it. An unsupported control or an error leaves "".
    ''' </summary>
    Private Function GetControlValue(ByVal ControlName As String, Optional ByVal MySqlValue As Boolean = True) As Object
        Dim CurCtrl As Control
        Dim onDT As New onlineDateTime
        GetControlValue = ""

        Try
            CurCtrl = Me.Controls(RecordControlsPanel.Name).Controls(ControlName)
            ' The checks compare exact runtime types, so an input whose type matches none of them
            ' falls to the final message.
            If CurCtrl.GetType Is GetType(TextBox) Then
                Dim dataColumn As DataColumn = recDT.Columns(ControlName)
                If dataColumn.DataType Is GetType(String) Then
                    GetControlValue = CType(CurCtrl, TextBox).Text
                ElseIf dataColumn.DataType Is GetType(Int64) Or dataColumn.DataType Is GetType(Int32) Or dataColumn.DataType Is GetType(Int16) Or dataColumn.DataType Is GetType(Byte) Or dataColumn.DataType Is GetType(SByte) Then
                    ' Non-numeric text makes Convert.ToInt64 throw. The catch below shows a
                    ' message, and the value stays "". Empty text gives 0.
                    If CType(CurCtrl, TextBox).Text <> "" Then
                        GetControlValue = Convert.ToInt64(CType(CurCtrl, TextBox).Text).ToString
                    End If
                    If GetControlValue = "" Then
                        GetControlValue = 0
                    End If
                ElseIf dataColumn.DataType Is GetType(Single) Or dataColumn.DataType Is GetType(Double) Or dataColumn.DataType Is GetType(Decimal) Then
                    If MySqlValue Then
                        If CType(CurCtrl, TextBox).Text <> "" Then
                            GetControlValue = mySQLServer.ConvertDoubleToMySqlString(Convert.ToDouble(CType(CurCtrl, TextBox).Text))
                            If GetControlValue = "" Then
                                GetControlValue = 0
                            End If
                        Else
                            ' Empty text is sent as "0" instead of an empty parameter.
                            GetControlValue = "0"
                        End If
                    Else
                        GetControlValue = CType(CurCtrl, TextBox).Text
                        If GetControlValue = "" Then
                            GetControlValue = 0
                        End If
                    End If
                End If
            ElseIf CurCtrl.GetType Is GetType(DateTimePicker) Then
                If MySqlValue Then
                    If CType(CurCtrl, DateTimePicker).Format = DateTimePickerFormat.Custom Then
                        GetControlValue = onDT.ConvertDateTimeToMySQL(CType(CurCtrl, DateTimePicker).Value)
                    ElseIf CType(CurCtrl, DateTimePicker).Format = DateTimePickerFormat.Time Then
                        Dim varDate As DateTime = CType(CurCtrl, DateTimePicker).Value
                        ' The parts are not zero-padded. For example, 08:05:03 is sent as "8:5:3".
                        GetControlValue = varDate.Hour & ":" & varDate.Minute & ":" & varDate.Second
                    Else
                        MsgBox("DateTimePicker with format = " & CType(CurCtrl, DateTimePicker).Format & ". Only custom and time are supported.")
                    End If
                Else
                    If CType(CurCtrl, DateTimePicker).Format = DateTimePickerFormat.Custom Then
                        GetControlValue = CType(CurCtrl, DateTimePicker).Value.ToString
                    ElseIf CType(CurCtrl, DateTimePicker).Format = DateTimePickerFormat.Time Then
                        Dim varDate As DateTime = CType(CurCtrl, DateTimePicker).Value
                        ' Returned as a TimeSpan so its string form, such as "08:05:03", matches a
                        ' TimeSpan read from the row.
                        GetControlValue = New TimeSpan(varDate.Hour, varDate.Minute, varDate.Second)
                    Else
                        MsgBox("DateTimePicker with format = " & CType(CurCtrl, DateTimePicker).Format & ". Only custom and time are supported.")
                    End If
                End If
            ElseIf CurCtrl.GetType Is GetType(CheckBox) Then
                If MySqlValue Then
                    If CType(CurCtrl, CheckBox).Checked Then
                        GetControlValue = "1"
                    Else
                        GetControlValue = "0"
                    End If
                Else
                    GetControlValue = CType(CurCtrl, CheckBox).Checked.ToString
                End If
            ElseIf CurCtrl.GetType Is GetType(SearchListBox) Then
                ' The value is returned as-is, whatever type the list's value member holds.
                GetControlValue = CType(CurCtrl, SearchListBox).SelectedValue
            Else
                MsgBox("This control type (" & CurCtrl.GetType().ToString & " is not supported yet.", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox("GetControlValue (error) : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return GetControlValue
    End Function

    ''' <summary>
    ''' Compares the input and curRow as text, using the display form of GetControlValue on one side
    ''' and GetFieldValueIfNotDBNull on the other. ID is never reported as changed.
    ''' </summary>
    Private Function HasColumnChanged(ByVal curCol As DataColumn) As Boolean
        HasColumnChanged = False
        Dim ColumnChanged As Boolean = False
        If curCol.ColumnName <> "ID" Then
            Dim ControlValue As String = GetControlValue(curCol.ColumnName, False).ToString
            Dim RowValue As String = GetFieldValueIfNotDBNull(curRow, curCol.ColumnName, False)
            If curCol.DataType Is GetType(DateTime) AndAlso IsDBNull(curRow(curCol.ColumnName)) Then
                ' DateTimePicker.MinimumDateTime is the picker's default MinDate, the value shown
                ' at load for a DBNull date, so an untouched empty date compares equal.
                RowValue = DateTimePicker.MinimumDateTime.ToString
            End If
            If ControlValue <> RowValue Then
                ColumnChanged = True
            End If
        End If
        HasColumnChanged = ColumnChanged
    End Function

    Private Sub CancelAndCloseButton_Click(sender As Object, e As EventArgs) Handles CancelAndCloseButton.Click
        RaiseEvent CancelButtonPressedEvent()
    End Sub

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        RaiseEvent SaveButtonPressedEvent()
    End Sub
End Class
