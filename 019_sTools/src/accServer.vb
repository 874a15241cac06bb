Imports System.Data.Odbc

''' <summary>
''' The local Access database of the learning platform (lsDB.mdb and the question banks): its
''' tables are read through the Access ODBC driver of the version set. Here that driver is the
''' stand-in engine that stubs/Access registers under the Access driver's names.
''' </summary>
Public Class accServer

    Public Enum dbVersions
        dbV2003
        Access2010
    End Enum

    Private LocalDatabaseFullPath As String = ""
    Private LocalDatabasePassword As String = ""
    Private dbVersion As dbVersions = dbVersions.dbV2003

#Region "Error Handling"

    Private ErrorMessage As String

    Public Function GetErrorMessage() As String
        SyncLock Me
            GetErrorMessage = ErrorMessage
            ErrorMessage = ""
        End SyncLock
    End Function

#End Region

    Public Sub SetLocalDatabaseFullPath(ByVal FullPath As String, ByVal Password As String)
        LocalDatabaseFullPath = FullPath
        LocalDatabasePassword = Password
    End Sub

    Public Sub SetdbVersion(ByVal Version As dbVersions)
        dbVersion = Version
    End Sub

    Private Function GetConnectionString() As String
        Dim Driver As String = "Microsoft Access Driver (*.mdb)"
        If dbVersion = dbVersions.Access2010 Then Driver = "Microsoft Access Driver (*.mdb, *.accdb)"
        ' The driver opens the file itself, so the path takes this system's separator.
        Dim FullPath As String = LocalDatabaseFullPath.Replace("\"c, IO.Path.DirectorySeparatorChar)
        ' Dbq and Pwd are the Access driver's keys; Database and NoCreat (open, never create) are
        ' the stand-in engine's. Its driver has no wide entry points, through which unixODBC keeps
        ' only the low byte of each char, so Database takes the path as a SQLite URI, in UTF-8
        ' percent-encoded.
        Return "Driver={" & Driver & "};Dbq=" & FullPath & ";Pwd=" & LocalDatabasePassword & ";Database=file:" & Uri.EscapeDataString(FullPath) & ";NoCreat=1"
    End Function

    ''' <summary>
    ''' Fills dt with a new table of what SqlStr selects. On failure dt stays as it was, the
    ''' reason goes to GetErrorMessage and the result is False.
    ''' </summary>
    Public Function GetLocalDataTable(ByVal SqlStr As String, ByRef dt As DataTable) As Boolean
        Try
            Using conn As New OdbcConnection(GetConnectionString())
                Dim da As New OdbcDataAdapter(SqlStr, conn)
                Dim theDataTable As New DataTable
                da.Fill(theDataTable)
                dt = theDataTable
            End Using
            Return True
        Catch ex As Exception
            ErrorMessage = "GetLocalDataTable : " & ex.Message
            Return False
        End Try
    End Function

End Class
