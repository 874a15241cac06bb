Partial Public Class Security

    ''' <summary>
    ''' Reads the connection settings file of an application (for the Global Manager conn_gm.db), a
    ''' text file of Name=Value lines: Host, Users and Passwords, the accounts and their passwords
    ''' comma-separated and paired by position. Returns them encrypted with Encrypt, as mySQLServer
    ''' takes them. A Host of ServerOff is returned as it is: the application is switched off. With a
    ''' missing or unreadable file the values stay as they were and the result is False.
    ''' </summary>
    Public Shared Function GetServerConnectionCredentialsFromFileShared(ByVal ConnectionsFile As String, ByRef mySQLServerHost As String, ByRef mySQLUsers As String, ByRef mySQLUsersPasswords As String, Optional ByVal DebugMode As Boolean = False) As Boolean
        Try
            Dim Settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each SettingsLine As String In IO.File.ReadAllLines(ConnectionsFile)
                Dim i As Integer = SettingsLine.IndexOf("=")
                If i > 0 Then Settings(SettingsLine.Substring(0, i).Trim) = SettingsLine.Substring(i + 1).Trim
            Next

            Dim Enc As New Encrypt(Encrypt.GetMyEncrDecrPass())
            Dim EncryptList = Function(Values As String) String.Join(",", Values.Split(",").Select(Function(v) Enc.EncryptString(v.Trim)))

            Dim Users As String = EncryptList(Settings("Users"))
            Dim Passwords As String = EncryptList(Settings("Passwords"))
            If Settings("Host") = "ServerOff" Then
                mySQLServerHost = "ServerOff"
            Else
                mySQLServerHost = Enc.EncryptString(Settings("Host"))
            End If
            mySQLUsers = Users
            mySQLUsersPasswords = Passwords
            Return True
        Catch ex As Exception
            If DebugMode Then
                MsgBox("GetServerConnectionCredentialsFromFileShared : " & ex.Message, MsgBoxStyle.Exclamation)
            End If
            Return False
        End Try
    End Function

End Class
