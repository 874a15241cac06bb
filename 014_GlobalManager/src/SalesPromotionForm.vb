' Opens editable grids over three related tables in the same database, one per button. The
' constructor stores the server host, users and passwords, and every handler passes them on to the
' grid dialog. Each handler shows its dialog modally and disposes it once the user closes it, so
' no grid stays open between clicks.
Imports Microsoft.Office.Interop

Public Class SalesPromotionForm
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    ''' <summary>
    ''' The three connection values are kept in public fields and read on each click, so changing
    ''' them after construction affects the next dialog opened.
    ''' </summary>
    Public Sub New(ByVal mySQLServerHost As String,
                ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the grid is closed; Dispose is then needed because a form shown
    ''' modally is hidden, not disposed, when it closes.
    ''' </summary>
    Private Sub SchoolsList_Click(sender As Object, e As EventArgs) Handles SchoolsList.Click
        Dim dlg As New dbOnlineControls.dbEnDataGridForm(sTools.mySQLServer.mySQLServers.mySQLServerMySQLC,
                                                                "", "garnero_athina",
                                                                "tblSchools",
                                                                "", True, True, True, 20,
                                                                mySQLServerHost,
                                                                mySQLUsers, mySQLUsersPasswords)
        dlg.ShowDialog()
        dlg.Dispose()

    End Sub

    ''' <summary>
    ''' Same pattern as the schools list, but over the follow-ups table; only the table name differs
    ''' between the three handlers.
    ''' </summary>
    Private Sub FollowupsList_Click(sender As Object, e As EventArgs) Handles FollowupsList.Click
        Dim dlg As New dbOnlineControls.dbEnDataGridForm(sTools.mySQLServer.mySQLServers.mySQLServerMySQLC,
                                                                "", "garnero_athina",
                                                                "tblSchoolsFollowups",
                                                                "", True, True, True, 20,
                                                                mySQLServerHost,
                                                                mySQLUsers, mySQLUsersPasswords)
        dlg.ShowDialog()
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the contacts table with the same connection and dialog options, then releases the
    ''' dialog once it closes.
    ''' </summary>
    Private Sub ContactsList_Click(sender As Object, e As EventArgs) Handles ContactsList.Click
        Dim dlg As New dbOnlineControls.dbEnDataGridForm(sTools.mySQLServer.mySQLServers.mySQLServerMySQLC,
                                                                "", "garnero_athina",
                                                                "tblSchoolsContacts",
                                                                "", True, True, True, 20,
                                                                mySQLServerHost,
                                                                mySQLUsers, mySQLUsersPasswords)
        dlg.ShowDialog()
        dlg.Dispose()
    End Sub

End Class
