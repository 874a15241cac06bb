' Shows a data grid for one table inside a resizable form. The constructor only stores the
' connection choice, the custom connection, the database, table and filter, the paging and
' permission settings, and the server credentials. The Load handler then passes all of them to the
' grid's InitControl in the same order. After that it asks the resizer to reload its controls. The
' window title is the table name.
Imports System.Windows.Forms

Public Class dbEnDataGridForm
    Inherits frmTools.BaseResizerForm
    Private Connection As sTools.mySQLServer.mySQLServers
    Private CustomConnection As String
    Private DatabaseName As String
    Private TableName As String
    Private WhereCondition As String
    Private RowsPerPage As Integer
    Private AllowNew As Boolean
    Private AllowEdit As Boolean
    Private AllowDelete As Boolean
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    Public Sub New(Connection As sTools.mySQLServer.mySQLServers, CustomConnection As String, DatabaseName As String, TableName As String, WhereCondition As String, AllowNew As Boolean, AllowEdit As Boolean, AllowDelete As Boolean, RowsPerPage As Integer, mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String)
        ' The base form is built with fixed arguments before the designer creates any controls.
        MyBase.New(50, False)
        ' This call is required by the designer.
        InitializeComponent()
        ' This must run after InitializeComponent, because the designer only assigns
        ' BackgroundImage inside that call.
        Me.myResizer.SetBackgroundImage(Me.BackgroundImage)
        ' Add any initialization after the InitializeComponent() call.
        Me.Connection = Connection
        Me.CustomConnection = CustomConnection
        Me.DatabaseName = DatabaseName
        Me.TableName = TableName
        Me.AllowNew = AllowNew
        Me.AllowEdit = AllowEdit
        Me.AllowDelete = AllowDelete
        Me.RowsPerPage = RowsPerPage
        Me.WhereCondition = WhereCondition
        Me.Text = TableName
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
    End Sub

    Private Sub dbEnDataGridForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The grid is set up only when the form loads, so every setting has already been stored by
        ' the constructor when InitControl reads it.
        EnchancedDataGrid.InitControl(Me.Connection, CustomConnection, DatabaseName, TableName, WhereCondition, AllowNew, AllowEdit, AllowDelete, RowsPerPage, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
        'call the loadcontrols anyway to fix the close button
        Me.myResizer.LoadControls()
    End Sub
End Class
