''' <summary>
''' Shows one record of a table in the sRec control, for editing when an ID is given and for
''' creation when it is not. Beneath it, one dbEnDataGrid is shown for each related table listed in
''' tbl_Relations. The constructors store the connection settings, and InitializeForm queries the
''' relation rows into SchemaDT before Load initialises sRec and builds the grids from those rows.
''' Saving goes through SaveRecord, which is called by sRec's save button and again on closing
''' unless cancel was pressed. ChangeMade reports the outcome of the latest save.
''' </summary>
Public Class dbSingleRecCreateEditForm
    Inherits frmTools.BaseResizerForm

#Region "Variable Declaration"

    Private Const WidthMargin As Integer = 30
    Dim schemaServer As sTools.mySQLServer
    Dim SchemaDT As DataTable
    Dim Connection As sTools.mySQLServer.mySQLServers
    Dim CustomConnection As String
    Dim DatabaseName As String
    Dim TableName As String
    Dim ID As Integer
    ''' <summary>
    ''' Set only by the cancel handler; it makes FormClosing skip the save, so every other way of
    ''' closing saves the record.
    ''' </summary>
    Dim CancelButtonPressed As Boolean
    ''' <summary>
    ''' Holds the result of the most recent sRec.SaveRecord call, so a later failed save overwrites
    ''' an earlier success.
    ''' </summary>
    Dim RecordAddedOrEdited As Boolean

    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

#End Region

#Region "Properties"

    Public ReadOnly Property ChangeMade As Boolean
        Get
            Return RecordAddedOrEdited
        End Get
    End Property
#End Region

#Region "Form Events"
    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, ByVal Connection As sTools.mySQLServer.mySQLServers, ByVal CustomConnection As String, ByVal DatabaseName As String, ByVal TableName As String, ByVal ID As Integer)

        ' This call is required by the designer.
        MyBase.New(50, False)
        InitializeComponent()

        myResizer.SetBackgroundImage(Me.BackgroundImage)

        Me.ID = ID
        Me.Text = TableName & " [Edit]"
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        InitializeForm(Connection, CustomConnection, DatabaseName, TableName)
    End Sub

    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, ByVal Connection As sTools.mySQLServer.mySQLServers, ByVal CustomConnection As String, ByVal DatabaseName As String, ByVal TableName As String)

        ' This call is required by the designer.
        MyBase.New(50, False)
        InitializeComponent()
        myResizer.SetBackgroundImage(Me.BackgroundImage)

        ' -1 makes Load take the new-record path and gives each related grid a filter such as
        ' t.field=-1.
        ID = -1
        Me.Text = TableName & " [New]"
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        InitializeForm(Connection, CustomConnection, DatabaseName, TableName)
    End Sub

    ''' <summary>
    ''' Runs from both constructors after the designer setup and leaves SchemaDT filled for Load to
    ''' lay out.
    ''' </summary>
    Private Sub InitializeForm(ByVal Connection As sTools.mySQLServer.mySQLServers, ByVal CustomConnection As String, ByVal DatabaseName As String, ByVal TableName As String)
        Me.Connection = Connection
        Me.CustomConnection = CustomConnection
        Me.DatabaseName = DatabaseName
        Me.TableName = TableName
        CancelButtonPressed = False
        RecordAddedOrEdited = False
        schemaServer = New sTools.mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.Schema, False)
        Dim SQLText As String
        Dim errorText As String = ""
        ' The names are escaped and Nothing becomes an empty string, so the query always has both
        ' literals.
        SQLText = "SELECT * FROM `tbl_Relations` WHERE RelatedDatabase = '" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(Me.DatabaseName, "")) & "' AND RelatedTable = '" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(Me.TableName, "")) & "'"
        SchemaDT = schemaServer.GetDataTable(SQLText, schemaServer.GetParamArrayList("x", "x", "", "", "", "", "", "", "", "",
            "", "", "", "", "", "", "", "", "", "",
            "", "", "", "", "", "", "", "", "", "",
            "", "", "", "", "", "", "", "", "", "",
            "", "", "", "", "", "", "", "", "", "",
            "", "", "", "", "", "", "", "", "", "",
            "", "", "", "", "", "", "", "", "", "",
            "", "", "", "", "", "", "", "", "", "",
            "", "", "", "", "", "", "", "", "", "",
            "", "", "", "", "", "", "", "", "", ""), errorText, False, -1, False, Nothing, Nothing)
    End Sub

    Private Sub dbSingleRecCreateEditForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If CancelButtonPressed = False Then
            SaveRecord()
        End If

    End Sub

    Private Sub dbSingleRecCreateEditForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' An ID of 0 or below opens sRec without a record, for creation.
        If ID > 0 Then
            sRec.InitializeControl(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, Connection, CustomConnection, DatabaseName, TableName, ID)
        Else
            sRec.InitializeControl(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, Connection, CustomConnection, DatabaseName, TableName)
        End If

        If Not SchemaDT Is Nothing Then
            If SchemaDT.Rows.Count > 0 Then
                Dim areaHeight, areaHeightMargin As Integer
                ' Splits the panel height evenly: a 600-pixel panel with two relations gives grids
                ' 291 high at tops 0 and 300.
                areaHeight = CInt(ConnectedTables.Height / SchemaDT.Rows.Count * 0.97)
                areaHeightMargin = CInt(ConnectedTables.Height / SchemaDT.Rows.Count)
                ' Below 150 pixels each grid is fixed at 150 with 151 spacing; five relations on
                ' 600 pixels give tops 0, 151, 302, 453 and 604, past the panel's height.
                If areaHeight < 150 Then
                    areaHeight = 150
                    areaHeightMargin = 151
                End If
                Dim tCounter As Integer = 0
                For Each rt As DataRow In SchemaDT.Rows
                    Dim db As dbEnDataGrid
                    db = New dbEnDataGrid
                    db.Name = "dbEn" & rt.Item("ID")
                    db.Top = tCounter
                    db.Left = 0
                    db.Width = ConnectedTables.Width
                    db.Height = areaHeight
                    ' Each grid shows the relation's cboTable filtered where its cboField equals
                    ' this form's ID.
                    db.InitControl(Me.Connection, Me.CustomConnection, Me.DatabaseName, rt.Item("cboTable"), "t." & rt.Item("cboField") & "=" & ID, True, True, True, 1, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
                    Me.ConnectedTables.Controls.Add(db)
                    tCounter += areaHeightMargin
                Next
            End If
        End If
        myResizer.LoadControls()

        Me.WindowState = FormWindowState.Maximized
    End Sub
#End Region

#Region "Control Events"
    ''' <summary>
    ''' The flag is set before closing so FormClosing does not save.
    ''' </summary>
    Private Sub CancelButtonPressedEvent() Handles sRec.CancelButtonPressedEvent
        CancelButtonPressed = True
        Me.Close()
    End Sub

    Private Sub SaveButtonPressedEvent() Handles sRec.SaveButtonPressedEvent
        SaveRecord()
    End Sub

    ''' <summary>
    ''' Both the save button and FormClosing end here, so saving and then closing without cancel
    ''' calls sRec.SaveRecord twice.
    ''' </summary>
    Private Sub SaveRecord()
        RecordAddedOrEdited = sRec.SaveRecord()
    End Sub

#End Region

End Class
