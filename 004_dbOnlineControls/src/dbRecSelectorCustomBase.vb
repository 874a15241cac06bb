' Base for a record-selector user control that holds a database connection object, a DataTable of
' loaded records and the names of its value and display columns. Subclasses override the two load
' functions; the base versions load nothing. The New and Delete buttons only raise events, so the
' container decides what they do. Either SetupServer overload supplies the connection and sets
' ServerIsSetup.
Imports sTools
Imports frmTools
Public Class dbRecSelectorCustomBase

    Protected Friend myServ As sTools.mySQLServer
    Protected Friend mySQLServer As sTools.mySQLServer.mySQLServers
    Protected Friend ExternalMySqlServer As String
    ''' <summary>
    ''' Returned by ControlDT as the same reference, so callers see later changes to this table.
    ''' </summary>
    Protected Friend RecordsDT As DataTable
    Protected Friend ServerIsSetup As Boolean
    Protected Friend RecordsListLoaded As Boolean
    Protected Friend _DataValueMember As String
    Protected Friend _DataDisplayMember As String

    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    Public ReadOnly Property ControlDT() As DataTable
        Get
            Return RecordsDT
        End Get
    End Property

    Public ReadOnly Property SearchString() As String
        Get
            ' Read live from the search box each time, so the value follows whatever the user has
            ' typed.
            Return SearchText.Text
        End Get
    End Property

    Public Property DataValueMember() As String
        Get
            Return _DataValueMember
        End Get
        Set(ByVal value As String)
            _DataValueMember = value
        End Set
    End Property

    Public Property DataDisplayMember() As String
        Get
            Return _DataDisplayMember
        End Get
        Set(ByVal value As String)
            _DataDisplayMember = value
        End Set
    End Property

    Public Property NewButtonVisible() As Boolean
        Get
            Return NewRecord.Visible
        End Get
        Set(ByVal value As Boolean)
            NewRecord.Visible = value
        End Set
    End Property

    Public Property DeleteButtonVisible() As Boolean
        Get
            Return DeleteRecord.Visible
        End Get
        Set(ByVal value As Boolean)
            DeleteRecord.Visible = value
        End Set
    End Property
    Public Event NewRecordButtonPressed()
    Public Event DeleteRecordButtonPressed()
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Private Sub dbRecSelectorCustomBase_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim myBr As New SolidBrush(Color.DarkGreen)
        Dim myGraph As Graphics = e.Graphics
        ' Places the band just below the New button; with Top 5 and Height 23 the band starts at y
        ' = 30 and is 2 pixels tall across the full control width.
        Dim myY As Integer = NewRecord.Top + NewRecord.Height + 2
        myGraph.FillRectangle(myBr, New Rectangle(0, myY, Me.Width, 2))
        ' A new brush is made on every paint, so it is released here; the paint graphics belong to the caller.
        myBr.Dispose()

    End Sub
    Public Overridable Function LoadDataRecords() As Boolean
        ' Nothing converts to False for a Boolean, so the base reports False unless a subclass
        ' overrides this.
        Return Nothing
    End Function

    Public Overridable Function LoadAgainOnlySelectedRecord() As Boolean
        ' Also returns False here; subclasses supply the real reload of the current record.
        Return Nothing
    End Function
    Private Sub NewRecord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewRecord.Click
        RaiseEvent NewRecordButtonPressed()
    End Sub

    Private Sub DeleteRecord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteRecord.Click
        RaiseEvent DeleteRecordButtonPressed()
    End Sub

    Public Sub SetupServer(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, ByVal mySQLServer As sTools.mySQLServer.mySQLServers, Optional ByVal ExternalMySqlServer As String = "")
        Me.mySQLServer = mySQLServer
        Me.ExternalMySqlServer = ExternalMySqlServer
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords

        myServ = New sTools.mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", Me.mySQLServer, False)
        ' Only when the server selector equals 0 is the external server name applied, which is
        ' empty unless the caller passed one.
        If (Me.mySQLServer = 0) Then myServ.SetExternalmySQLServer(Me.ExternalMySqlServer)
        ServerIsSetup = True

    End Sub

    ''' <summary>
    ''' Adopts an existing connection object as is; the host, user and password fields keep whatever
    ''' values they had before.
    ''' </summary>
    Public Sub SetupServer(ByVal myServ As sTools.mySQLServer)
        Me.myServ = myServ
        ServerIsSetup = True

    End Sub

End Class
