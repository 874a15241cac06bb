' Fills a selector list with users, choosing one of three MySQL queries depending on whether a
' fixed ID list or a search text is present. LoadDataRecords builds the query, loads it through
' the inherited server object into RecordsDT, and binds DisplayName as the shown text and ID as
' the value. It reports failure by returning False and showing the server's error message.
Imports sTools.StringTools
Imports sTools.mySQLServer
Imports MySql.Data.MySqlClient

Public Class UsersListSelector
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


    End Sub

    ''' <summary>
    ''' Returns True only when GetDataTable leaves errMsg empty; DefaultClientsID takes precedence
    ''' over SearchString, which is ignored whenever an ID list is set.
    ''' </summary>
    Public Overrides Function LoadDataRecords() As Boolean
        Dim RetVal As Boolean = False
        Dim errMsg As String = ""
        Dim listStr As String = ""
        Dim sqlStr As String

        If DefaultClientsID Is Nothing Then
            If Me.SearchString = "" Then
                sqlStr = "SELECT ID, CONCAT (`LastName`, ' ', `FirstName`, '(', `Username`, ')') as `DisplayName` FROM `garnero_applications`.`tblUsers` ORDER BY LastName"
            Else
                Dim searchStr As String = MySqlHelper.EscapeString(Me.SearchString)
                ' Two searches are merged: users linked through tblGMUser_CentersAdmin to a client
                ' whose TitleDec matches, and users whose own name, username, phone, email or
                ' deactivation reason matches; UNION drops users found by both.
                sqlStr = "(SELECT `u`.`ID`, CONCAT (`u`.`LastName`, ' ', `u`.`FirstName`, '(', `u`.`Username`, ')') as `DisplayName` FROM `garnero_applications`.`tblUsers` as `u` INNER JOIN `garnero_applications`.`tblGMUser_CentersAdmin` as `ca` ON `u`.`ID` = `ca`.`cboUsersID` INNER JOIN `garnero_athina`.`tblClients` as `c` ON `c`.`ID` = `ca`.`cboCenterCode` WHERE `c`.`TitleDec` LIKE '%" & _
                         searchStr & "%') UNION (SELECT ID, CONCAT (`LastName`, ' ', `FirstName`, '(', `Username`, ')') as `DisplayName` FROM `garnero_applications`.`tblUsers` WHERE `FirstName` LIKE '%" & searchStr & "%' OR `LastName` " & _
                         "LIKE '%" & searchStr & "%' OR `Username` LIKE '%" & searchStr & "%' OR `Phone` LIKE '%" & searchStr & "%' OR `email` LIKE '%" & searchStr & "%' OR `DeactivationReason` LIKE '%" & searchStr & "%' ORDER BY LastName)"
            End If
        Else
            Dim usersStr As String = ""
            ' For IDs 3 and 7 this builds "3,7,", which is trimmed below to "3,7" for the IN list.
            For Each id As Integer In Me.DefaultClientsID
                usersStr = usersStr & id & ","
            Next
            ' Drops the trailing comma. An empty DefaultClientsID leaves usersStr empty, so NULL
            ' is used and the query returns no rows.
            If usersStr <> "" Then
                usersStr = usersStr.Substring(0, usersStr.Length - 1)
            Else
                usersStr = "NULL"
            End If

            ' The table name has no schema, so it resolves against the connection's current
            ' database.
            sqlStr = "SELECT `ID`, CONCAT (`LastName`, ' ', `FirstName`, '(', `Username`, ')') as `DisplayName` FROM `tblUsers` WHERE `ID` IN (" & usersStr & ") ORDER BY `DisplayName`"
        End If

        Me.RecordsDT = Me.myServ.GetDataTable(sqlStr, Nothing, errMsg, False, -1, False, Nothing, Nothing)
        Me.DataDisplayMember = "DisplayName"
        Me.DataValueMember = "ID"

        If errMsg = "" Then
            RetVal = True
        Else
            MsgBox("Σφάλμα κατά την ανάκτηση των χρηστών : " & errMsg, MsgBoxStyle.Exclamation)
        End If
        Return RetVal
    End Function


End Class
