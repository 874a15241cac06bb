Imports MySql.Data
Imports MySql.Data.MySqlClient

<ComClass(StudentManager.ClassId, StudentManager.InterfaceId, StudentManager.EventsId)> _
Public Class StudentManager

#Region "COM GUIDs"
    Public Const ClassId As String = "e2b09be4-89af-47dc-9990-d2af6886b41c"
    Public Const InterfaceId As String = "2e9264d4-10af-4d15-b098-aab640bcf725"
    Public Const EventsId As String = "e61c4d48-ac00-4f3f-a9d0-f4257129ce29"
#End Region

#Region "Variables, Constants and Initializations"

    Private ErrorMessage As String

    Private myS As sTools.mySQLServer
    Private Enc As sTools.Encrypt
    Private onDT As sTools.onlineDateTime

    Private UsagePassword As String

    Private cManager As cTools.CodesManager

    Private tblUsers As String = "tblUsers"
    Private tblEnotitesUsers As String = "tblEnotitesUsers"
    Private tblEnotitesValidation As String = "tblEnotitesValidation"
    Private tblVisits As String = "tblVisits"
    Private tblLessons As String = "tblLessons"

    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

#End Region

#Region "Initialize and dispose"

    Private UseOnlyWebPageForDateTime As Boolean

    Public Sub New(mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String, UsagePassword As String, Optional UseOnlyWebPageForDateTime As Boolean = True)
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        Me.UseOnlyWebPageForDateTime = UseOnlyWebPageForDateTime
        myS = New sTools.mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, sTools.Encrypt.GetMyEncrDecrPass)
        Enc = New sTools.Encrypt(sTools.Encrypt.GetMyEncrDecrPass)
        cManager = New cTools.CodesManager(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, sTools.Encrypt.GetMyEncrDecrPass)
        onDT = New sTools.onlineDateTime()
        Me.UsagePassword = UsagePassword

    End Sub
#End Region

#Region "Class Properties"

    Public Function GetErrorMessage() As String
        SyncLock Me
            GetErrorMessage = ErrorMessage
        End SyncLock
    End Function

#End Region

#Region "Functions"

    ' Sql string that returns list of all visible students with expire dates inside one week of today
    Public Shared Function StudentsForRenewalSqlStr(cboClientID As Integer) As String
        StudentsForRenewalSqlStr = "SELECT CONCAT(`UserName`, ' (', `Name`, ' ', `SurName`, ') - Ημ.Ληξ:', `ExpireDate`, ' - Ώρες:', `TotalHours`, '/', `MaxHours`) as StudentDisplay, TotalHours,MaxHours,STR_TO_DATE(`ExpireDate`, '%d/%m/%Y') as `ExpireDateDT`,`RealID`,`ut`.`ID`,`Name`,`SurName`,`UserName`,`Suspend`,`Finished`,`Stopped`,`cboKodikosKentrou` " & _
                                    "FROM `garnero_athina`.`tblUsers` as `ut` " & _
                                    "WHERE (`cboKodikosKentrou` = " & cboClientID & ") AND `ut`.`IsFrozen` = 0  " & _
                                    "AND ((`TotalHours` < `MaxHours` AND (STR_TO_DATE(`ExpireDate`, '%d/%m/%Y') >= DATE_SUB(now(), INTERVAL 1 WEEK) AND STR_TO_DATE(`ExpireDate`, '%d/%m/%Y') <= DATE_ADD(now(), INTERVAL 1 WEEK)) " & _
                                    "OR (`TotalHours` >= `MaxHours`-5 AND (SELECT `VisitEnd` FROM `tblVisits` WHERE `cboStudentID` = ut.`ID` AND `cboKodikosKentrou` = ut.`cboKodikosKentrou` ORDER BY `ID` DESC LIMIT 1) >= DATE_SUB(now(), INTERVAL 1 WEEK)))) " & _
                                    "AND ((SELECT COUNT(ord.`ID`) FROM `garnero_sales`.`tblOrders` as `ord` INNER JOIN `garnero_sales`.`tblOrdersStudents` as `ordS` ON `ord`.`ID` = `ordS`.`cboOrdersID` " & _
                                    "WHERE `ord`.`OrderStatus` > 1 AND `ordS`.`cboUserRealID` = `ut`.`RealID`)=0) " & _
                                    "ORDER BY STR_TO_DATE(`ExpireDate`, '%d/%m/%Y') ASC"
    End Function

    ' Checks if the student(s) is(are) expired and can be renewed
    ' With the new order method (NewStudentOrder) a renewal of a student still running waits behind
    ' the active order (OrdersTools.ExecuteSingleStudentOrder), so the student need not be expired.
    Public Shared Function AreAllStudentsExpiredAndCanBeRenewed(StudentsRealIDsStr As String, UsersListDT As DataTable, Optional NewStudentOrder As Boolean = False) As Boolean
        AreAllStudentsExpiredAndCanBeRenewed = False
        Try
            Dim uRows() As DataRow
            uRows = UsersListDT.Select("RealID IN (" & StudentsRealIDsStr & ")")
            If uRows.Count > 0 Then
                Dim ExpiredForRenewal As Boolean = True
                Dim onDT As New sTools.onlineDateTime
                Dim onlineDateTime As DateTime = onDT.GetOnlineDateTime(True, True, 2, False)
                For j = 0 To uRows.Count - 1
                    If Not (NewStudentOrder OrElse uRows(j)("ExpireDateDT") <= onlineDateTime OrElse uRows(j)("TotalHours") >= uRows(j)("MaxHours") - 0.6) Then
                        ExpiredForRenewal = False
                        Exit For
                    End If
                Next
                AreAllStudentsExpiredAndCanBeRenewed = ExpiredForRenewal
            Else
                AreAllStudentsExpiredAndCanBeRenewed = False
            End If
        Catch ex As Exception
            MsgBox("AreAllStudentsExpiredAndCanBeRenewed : " & ex.Message, MsgBoxStyle.Exclamation)
            AreAllStudentsExpiredAndCanBeRenewed = False
        End Try
    End Function

    ' This function should be used internally only
    Private Shared Function ProduceRandomPassword(LettersCount As Integer, TotalCount As Integer) As String
        ProduceRandomPassword = ""
        Dim i As Integer
        Dim aletter As Char
        Dim num As Integer

        For i = 1 To LettersCount
            Do
                aletter = Chr(NextSecureInt(97, 122))
            Loop While aletter = "l" OrElse aletter = "o"
            ProduceRandomPassword &= aletter
        Next
        For i = LettersCount + 1 To TotalCount
            num = NextSecureInt(1, 9)
            ProduceRandomPassword &= num
        Next
        Return ProduceRandomPassword
    End Function

    ' Returns a uniformly distributed integer in [minValue, maxValue) from a cryptographic random source
    Private Shared Function NextSecureInt(minValue As Integer, maxValue As Integer) As Integer
        Dim range As UInteger = CUInt(maxValue - minValue)
        Dim limit As UInteger = UInteger.MaxValue - (UInteger.MaxValue Mod range)
        Dim bytes(3) As Byte
        Dim value As UInteger
        Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider()
            Do
                rng.GetBytes(bytes)
                value = BitConverter.ToUInt32(bytes, 0)
            Loop While value >= limit
        End Using
        Return minValue + CInt(value Mod range)
    End Function

    ' Produces a string taking into account all the necessary characteracteristics based on both name and surname and the characteristics of the random function to prodcue a random seed similar to the password produced.
    ' NOTE : This function should be used internally only
    Private Shared Function CombineToProduceUsername(StudentName As String, StudentSurname As String, UsernameLength As Integer) As String
        Dim Username As String = ""
        Try
            Dim username1 As String = ""
            If StudentName.Length + StudentSurname.Length <= UsernameLength Then
                username1 = StudentSurname & StudentName
            Else
                Dim str1 As Random = New Random(Now.Millisecond)
                Dim PercentAmount As Single = str1.Next(600, 800) / 1000.0
                Dim SurnameLength As Integer = StudentSurname.Length * PercentAmount
                If SurnameLength >= UsernameLength Then SurnameLength = UsernameLength * PercentAmount
                If SurnameLength + StudentName.Length >= UsernameLength Then
                    If StudentSurname.Length >= SurnameLength Then
                        username1 &= StudentSurname.Substring(0, SurnameLength)
                    Else
                        username1 &= StudentSurname
                    End If
                    Dim MaxNameLength As Integer = UsernameLength - username1.Length
                    If StudentName.Length >= MaxNameLength Then
                        username1 &= StudentName.Substring(0, MaxNameLength)
                    Else
                        username1 &= StudentName
                    End If
                Else
                    username1 &= StudentName
                    Dim MaxSurNameLength As Integer = UsernameLength - username1.Length
                    If StudentSurname.Length >= MaxSurNameLength Then
                        username1 = StudentSurname.Substring(0, MaxSurNameLength) & username1
                    Else
                        username1 = StudentSurname & username1
                    End If
                End If
            End If
            Username = username1
        Catch ex As Exception
            MsgBox("CombineToProduceUsername : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return Username
    End Function

    ' Produces a string taking into account all the necessary characteracteristics based on both name and surname and the characteristics of the random function to prodcue a random seed similar to the password produced.
    Public Shared Function ProduceUsernamePassword(mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String, StudentName As String, StudentSurname As String, ByRef UserName As String, ByRef Password As String, Optional CheckIfUsernameExists As Boolean = True, Optional BaseUsernameLength As Integer = 10, Optional TotalPasswordLength As Integer = 6, Optional PasswordLetterPositionsCount As Integer = 2) As Boolean

        ProduceUsernamePassword = False

        Try
            Dim AllowedLettersStr As String = "!@#$%^&*()_+-={}|;:'"",<.>/?`~¨΄\[\]\\"
            StudentName = System.Text.RegularExpressions.Regex.Replace(StudentName, "[" & AllowedLettersStr & "]", String.Empty).ToLower
            StudentSurname = System.Text.RegularExpressions.Regex.Replace(StudentSurname, "[" & AllowedLettersStr & "]", String.Empty).ToLower

            Dim grk(0 To 24, 0 To 1) As String
            grk(0, 0) = "αά" : grk(0, 1) = "a"
            grk(1, 0) = "β" : grk(1, 1) = "v"
            grk(2, 0) = "γ" : grk(2, 1) = "g"
            grk(3, 0) = "δ" : grk(3, 1) = "d"
            grk(4, 0) = "εέ" : grk(4, 1) = "e"
            grk(5, 0) = "ζ" : grk(5, 1) = "z"
            grk(6, 0) = "ηή" : grk(6, 1) = "i"
            grk(7, 0) = "θ" : grk(7, 1) = "th"
            grk(8, 0) = "ιίϊΐ" : grk(8, 1) = "i"
            grk(9, 0) = "κ" : grk(9, 1) = "k"
            grk(10, 0) = "λ" : grk(10, 1) = "l"
            grk(11, 0) = "μ" : grk(11, 1) = "m"
            grk(12, 0) = "ν" : grk(12, 1) = "n"
            grk(13, 0) = "ξ" : grk(13, 1) = "ks"
            grk(14, 0) = "οό" : grk(14, 1) = "o"
            grk(15, 0) = "π" : grk(15, 1) = "p"
            grk(16, 0) = "ρ" : grk(16, 1) = "r"
            grk(17, 0) = "σς" : grk(17, 1) = "s"
            grk(18, 0) = "τ" : grk(18, 1) = "t"
            grk(19, 0) = "υύϋΰ" : grk(19, 1) = "u"
            grk(20, 0) = "φ" : grk(20, 1) = "f"
            grk(21, 0) = "χ" : grk(21, 1) = "x"
            grk(22, 0) = "ψ" : grk(22, 1) = "ps"
            grk(23, 0) = "ωώ" : grk(23, 1) = "o"
            grk(24, 0) = " " : grk(24, 1) = ""

            For i = 0 To UBound(grk, 1)
                StudentName = System.Text.RegularExpressions.Regex.Replace(StudentName, "[" & grk(i, 0) & "]", grk(i, 1))
            Next
            For i = 0 To UBound(grk, 1)
                StudentSurname = System.Text.RegularExpressions.Regex.Replace(StudentSurname, "[" & grk(i, 0) & "]", grk(i, 1))
            Next

            Dim UsernameTmp As String = CombineToProduceUsername(StudentName, StudentSurname, BaseUsernameLength)
            Dim PasswordTmp As String = ProduceRandomPassword(PasswordLetterPositionsCount, TotalPasswordLength)
            If CheckIfUsernameExists Then
                Dim myS As New sTools.mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, sTools.Encrypt.GetMyEncrDecrPass)
                Dim mysErr As String = ""
                Dim mysqlStr As String = ""
                mysqlStr = "SELECT `UserName` FROM `garnero_athina`.`tblUsers` WHERE `UserName` LIKE @username"
                Dim FoundUsersDT As DataTable = myS.GetDataTable(mysqlStr, myS.GetParamArrayList("@username", UsernameTmp & "%"), mysErr, False, -1)
                If FoundUsersDT IsNot Nothing Then
                    If FoundUsersDT.Rows.Count > 0 Then
                        Dim UsernameTesting As String = UsernameTmp
                        Dim i As Integer = 1
                        Dim bQuit As Boolean = False
                        Do
                            Dim uRows() As DataRow = FoundUsersDT.Select("UserName = '" & UsernameTesting & "'")
                            If uRows.Count = 0 Then
                                UsernameTmp = UsernameTesting
                                bQuit = True
                            Else
                                UsernameTesting = UsernameTmp & i
                                i += 1
                            End If
                        Loop Until bQuit
                    End If
                    UserName = UsernameTmp
                    Password = PasswordTmp
                    ProduceUsernamePassword = True
                Else
                    MsgBox("Σφάλμα κατά τον έλεγχο της μοναδικότητας του username : " & mysErr, MsgBoxStyle.Exclamation)
                End If
            Else
                UserName = UsernameTmp
                Password = PasswordTmp
                ProduceUsernamePassword = True
            End If
        Catch ex As Exception
            MsgBox("ProduceUsernamePassword : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Function

    ' Checks if this user has been created already
    Public Function UserExists(Username As String) As Boolean
        If Not IsUsagePasswordOK() Then Return False
        UserExists = False
        Dim mysErr As String = ""
        Dim uDataTable As DataTable

        Dim ExpectedResultCount As Integer = 1

        uDataTable = myS.GetDataTable("SELECT `RealID` FROM " & tblUsers & " WHERE `UserName` = @username", myS.GetParamArrayList("@username", Username), mysErr, False)
        If uDataTable IsNot Nothing Then
            If uDataTable.Rows.Count = ExpectedResultCount Then
                UserExists = True
            End If
        End If

    End Function

    Public Function UserExists(RealID As Integer) As Boolean
        If Not IsUsagePasswordOK() Then Return False
        UserExists = False
        Dim mysErr As String = ""
        Dim uDataTable As DataTable
        uDataTable = myS.GetDataTable("SELECT `RealID` FROM " & tblUsers & " WHERE `RealID` = '" & RealID & "'", Nothing, mysErr, False)
        If uDataTable IsNot Nothing Then
            If uDataTable.Rows.Count = 1 Then
                UserExists = True
            End If
        End If
    End Function

    ' Converts a non-null data row into a hashtable
    Private Function ConvertRowToHashTable(r As DataRow) As Hashtable
        Try
            Dim UserFields As New Hashtable
            For i = 0 To r.Table.Columns.Count - 1
                If Not IsDBNull(r.Item(r.Table.Columns(i).ColumnName)) Then
                    UserFields.Add(r.Table.Columns(i).ColumnName, r.Item(r.Table.Columns(i).ColumnName))
                End If
            Next
            Return UserFields
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ' Produces the next available username given the username body (eg alexisi from alexisi342)
    Public Function GetNextSerialUserName(UserNameBody As String) As String
        GetNextSerialUserName = ""
        Dim mysErr As String = ""
        Dim uDataTable As DataTable
        Dim mysqlStr As String = "SELECT UserName FROM `tblUsers` WHERE `UserName` LIKE @usernamebody ORDER BY `tblUsers`.`RealID`  DESC LIMIT 1"
        uDataTable = myS.GetDataTable(mysqlStr, myS.GetParamArrayList("@usernamebody", UserNameBody & "%"), mysErr, False)
        If uDataTable IsNot Nothing Then
            If uDataTable.Rows.Count = 1 Then
                Dim LastUserName As String = uDataTable.Rows(0).Item("UserName")
                Dim i As Integer = Int(Val(LastUserName.Substring(UserNameBody.Length, LastUserName.Length - UserNameBody.Length))) + 1
                GetNextSerialUserName = UserNameBody & i
            End If
        End If
    End Function

    ' Produces a random password of the course !!##$$@@!!##
    Public Function GetRandomPassword() As String
        Dim str As String = ""

        For i = 1 To 4
            Dim x As Integer = NextSecureInt(1, 9)
            str = str & x & x
        Next

        GetRandomPassword = str

    End Function

    ' Checks if this user has been created already and returns records from the online database
    Public Function GetUserData(UserName As String, ByRef UserFields As Hashtable, ByRef UserEnotites As DataTable) As Boolean
        If Not IsUsagePasswordOK() Then Return False
        GetUserData = False

        Dim mysErr As String = ""
        Dim uDataTable As DataTable

        Dim ExpectedResultCount As Integer = 1

        uDataTable = myS.GetDataTable("SELECT * FROM `" & tblUsers & "` WHERE `UserName` = @username", myS.GetParamArrayList("@username", UserName), mysErr, False)
        If uDataTable IsNot Nothing AndAlso uDataTable.Rows.Count = ExpectedResultCount Then
            UserFields = ConvertRowToHashTable(uDataTable.Rows(0))
            If UserFields IsNot Nothing Then
                UserEnotites = myS.GetDataTable("SELECT * FROM `" & tblEnotitesUsers & "` WHERE `cboUserID` = @uid AND `cboKodikosKentrou` = @cboKodikosKentrou ORDER BY `cboEnotitaID`", myS.GetParamArrayList("@uid", UserFields("ID"), "@cboKodikosKentrou", UserFields("cboKodikosKentrou")), mysErr, False)
                If UserEnotites IsNot Nothing Then
                    GetUserData = True
                Else
                    ErrorMessage = "Δεν ήταν δυνατό να διαβαστούν οι ενότητες του μαθητή. " & mysErr
                End If
            Else
                ErrorMessage = "Δεν ήταν δυνατό να διαβαστούν τα δεδομένα του μαθητή."
            End If
        Else
            ErrorMessage = "Δεν βρέθηκε μαθητής με username " & UserName
        End If

    End Function

#Region "Users' CRUD"

    ' WARNING this function should be used internally only to avoid false usage. For instance when deleting user with userID = 0 deletes all unassigned enotites
    Private Function DeleteAllUserEnotites(userID As Integer, cboKodikosKentrou As Integer, Optional myServ As sTools.mySQLServer = Nothing, Optional myConn As MySqlConnection = Nothing, Optional myTrans As MySqlTransaction = Nothing) As Boolean
        Try
            Dim myS0 As sTools.mySQLServer
            If myServ Is Nothing Then
                myS0 = myS
            Else
                myS0 = myServ
            End If
            Dim mysErr As String = ""
            Dim mysqlStr As String = "DELETE FROM `" & tblEnotitesUsers & "` WHERE `cboUserID` = @userid AND `cboKodikosKentrou` = @cboKodikosKentrou"
            Dim rowsAffected As Integer = myS0.ExecuteSqlCommand(mysqlStr, myS.GetParamArrayList("@userid", userID, "@cboKodikosKentrou", cboKodikosKentrou), mysErr, False, myConn, myTrans)
            If mysErr = "" Then
                DeleteAllUserEnotites = True
            Else
                DeleteAllUserEnotites = False
                ErrorMessage = "DeleteAllUserEnotites. " & mysErr
            End If
        Catch ex As Exception
            If myTrans IsNot Nothing Then myTrans.Rollback()
            ErrorMessage = "DeleteAllUserEnotites. " & ex.Message
        End Try
    End Function

    ' Changes the enotites of the student
    Private Function SetUserEnotites(ExistingUserID As Integer, ExistingcboKodikosKentrou As Integer, userID As Integer, cboKodikosKentrou As Integer, cboUserRealID As Integer, StudentEnotites As DataTable,
                                     ByRef rm As String,
                                     Optional myServ As sTools.mySQLServer = Nothing,
                                     Optional myConn As MySqlConnection = Nothing, Optional myTrans As MySqlTransaction = Nothing) As Boolean
        SetUserEnotites = False
        Try
            Dim myS0 As sTools.mySQLServer
            If myServ Is Nothing Then
                myS0 = myS
            Else
                myS0 = myServ
            End If
            If DeleteAllUserEnotites(ExistingUserID, ExistingcboKodikosKentrou, myS0, myConn, myTrans) Then
                If StudentEnotites.Rows.Count = 0 Then Return True
                ' Changes every chosen enotita for the student
                Dim id2 As String
                id2 = Enc.EncryptString(0)
                Dim str0 As String = "INSERT INTO `" & tblEnotitesUsers & "` (`cboEnotitaID`, `cboUserRealID`, `cboUserID`, `cboKodikosKentrou`, `Sign`, `ID2`, `Visible`, `Accessible`, `UsePlan`, `cboEduPlanID`, `Complete`, `Certified`, `Bought`, `ActivatedBefore`, `WebAccessible`, `HomeAccessible`) VALUES "
                Dim i As Integer
                For i = 0 To StudentEnotites.Rows.Count - 1
                    str0 &= "(@cboEnotitaID" & i & ", @cboUserRealID, @cboUserID, @cboKodikosKentrou, @Sign" & i & ", @id2, @Visible" & i & ", @Accessible" & i & ", @useplan" & i & ", @cboeduplanid" & i & ", 0, 0, 0, 0, -1, -1),"
                Next
                str0 = str0.Remove(str0.Length - 1, 1)
                Dim PList As New ArrayList
                Dim CurrentlyUsingParam As sTools.mySQLServer.SqlParam
                CurrentlyUsingParam.ParamName = "@cboUserID"
                CurrentlyUsingParam.ParamValue = userID
                PList.Add(CurrentlyUsingParam)
                CurrentlyUsingParam.ParamName = "@cboUserRealID"
                CurrentlyUsingParam.ParamValue = cboUserRealID
                PList.Add(CurrentlyUsingParam)
                CurrentlyUsingParam.ParamName = "@cboKodikosKentrou"
                CurrentlyUsingParam.ParamValue = cboKodikosKentrou
                PList.Add(CurrentlyUsingParam)
                CurrentlyUsingParam.ParamName = "@id2"
                CurrentlyUsingParam.ParamValue = id2
                PList.Add(CurrentlyUsingParam)
                For i = 0 To StudentEnotites.Rows.Count - 1
                    CurrentlyUsingParam.ParamName = "@cboEnotitaID" & i
                    CurrentlyUsingParam.ParamValue = StudentEnotites.Rows(i).Item("cboEnotitaID")
                    PList.Add(CurrentlyUsingParam)
                    Dim Sign As String = Enc.EncryptString(StudentEnotites.Rows(i).Item("cboEnotitaID") & " " & userID & " " & cboKodikosKentrou)
                    CurrentlyUsingParam.ParamName = "@Sign" & i
                    CurrentlyUsingParam.ParamValue = Sign
                    PList.Add(CurrentlyUsingParam)
                    CurrentlyUsingParam.ParamName = "@useplan" & i
                    CurrentlyUsingParam.ParamValue = sTools.mySQLServer.ConvertBooleanToMySqlValue(StudentEnotites.Rows(i).Item("UsePlan"), -1)
                    PList.Add(CurrentlyUsingParam)
                    CurrentlyUsingParam.ParamName = "@cboeduplanid" & i
                    CurrentlyUsingParam.ParamValue = StudentEnotites.Rows(i).Item("cboEduPlanID")
                    PList.Add(CurrentlyUsingParam)
                    CurrentlyUsingParam.ParamName = "@Visible" & i
                    CurrentlyUsingParam.ParamValue = sTools.mySQLServer.ConvertBooleanToMySqlValue(StudentEnotites.Rows(i).Item("Visible"), -1)
                    PList.Add(CurrentlyUsingParam)
                    CurrentlyUsingParam.ParamName = "@Accessible" & i
                    CurrentlyUsingParam.ParamValue = sTools.mySQLServer.ConvertBooleanToMySqlValue(StudentEnotites.Rows(i).Item("Accessible"), -1)
                    PList.Add(CurrentlyUsingParam)
                Next
                Dim rowsAffected = myS0.ExecuteSqlCommand(str0, PList, rm, False, myConn, myTrans)
                If rowsAffected > 0 Then
                    SetUserEnotites = True
                Else
                    SetUserEnotites = False
                    rm = "Δεν ήταν δυνατό να αποθηκευτούν οι ενότητες που επιλέξατε. Έτσι ο χρήστης αυτή τη στιγμή δεν έχει πρόσβαση σε καμία ενότητα. " &
                        "Δοκιμάστε ν' αποθηκεύσετε  πάλι ώστε ν' αποθηκευτούν και οι ενότητες. " & rm
                End If
            Else
                SetUserEnotites = False
                rm = "Δεν ήταν δυνατό να διαγραφούν οι ενότητες από τον " & tblEnotitesUsers & " και γι' αυτό και δεν αποθηκεύτηκαν εκεί οι αλλαγές."
            End If
        Catch ex As Exception
            If myTrans IsNot Nothing Then myTrans.Rollback()
            SetUserEnotites = False
            rm = "Σφάλμα κατά την τοποθέτηση των ενοτήτων του μαθητή : " & ex.Message
        End Try
    End Function

    ' Creates the user in the online databases
    Public Function CreateUser(fName As String, SurName As String, Phones As String, UserName As String, Password As String, Suspend As Boolean, Finished As Boolean, Stopped As Boolean,
                               DisableReason As String, StudentMessage As String, StrictEduPath As Boolean, StudentType As Integer, MaxHours As Integer, ExpireDate As Date, cboKodikosKentrou As Integer, OtherInfo As String, SpecialCategory As String, StudentEnotites As DataTable, ByRef uIDCreated As Integer, ByRef uRealIDCreated As Integer,
                               Optional myServ As sTools.mySQLServer = Nothing,
                               Optional myConn As MySqlConnection = Nothing, Optional myTrans As MySqlTransaction = Nothing) As Boolean
        If Not IsUsagePasswordOK() Then Return False
        CreateUser = False
        Try
            uIDCreated = -1
            If fName <> "" And SurName <> "" And UserName <> "" And Password <> "" And MaxHours > 0 And cboKodikosKentrou >= 0 Then
                If Not UserExists(UserName) Then
                    ' Insert the data into the database
                    Dim mysErr As String = ""
                    Dim rowsAffected As Integer = 0
                    Dim uID As Integer = 0
                    Dim myS0 As sTools.mySQLServer
                    If myServ Is Nothing Then
                        myS0 = myS
                    Else
                        myS0 = myServ
                    End If
                    Dim onDateTime As String = onDT.GetMySQLOnlineDateTime(UseOnlyWebPageForDateTime)

                    Dim SuspVal As Integer = 0 : If Suspend Then SuspVal = True
                    Dim FinVal As Integer = 0 : If Finished Then FinVal = True
                    Dim StopVal As Integer = 0 : If Stopped Then StopVal = True
                    Dim StrictVal As Integer = 0 : If StrictEduPath Then StrictVal = True

                    rowsAffected = myS0.ExecuteSqlCommand("INSERT INTO " & tblUsers & " (ID, Name, SurName, Phones, UserName, Password, Suspend, Finished, Stopped, DisableReason, StudentMessage, StrictEduPath, StudentType, MaxHours, ExpireDate, cboKodikosKentrou, MaxHoursLimit, ID1, ID2, ID3, Sign, ID4, ID5, ID6, TotalHours, TotalDays, StartDate, EndDate, HomeStudent, FirstSyncDate, LastValidationDate, LastSyncDate, OtherInfo, SpecialCategory) " &
                                                          "VALUES (@uid, @name, @surname, @phones, @username, @password, @suspend, @finished, @stopped, @disablereason, @studentmessage, @strictedupath, @studenttype, @maxhours, @expiredate, @cbokodikoskentrou, @maxhourslimit, @id1, @id2, @id3, @sign, @id4, @id5, @id6, 0, 0, '31/12/2099', '1/1/1900', -1, @currentdate, @currentdate, @currentdate, @otherinfo, @SpecialCategory)",
                        myS.GetParamArrayList("@uid", 0, "@name", fName, "@surname", SurName, "@phones", Phones, "@username", UserName, "@password", Password, "@suspend", SuspVal, "@finished", FinVal, "@stopped", StopVal, "@disablereason", DisableReason, "@studentmessage", StudentMessage, "@strictedupath", StrictVal, "@studenttype", StudentType, "@maxhours", MaxHours, "@expiredate", ExpireDate.ToString("dd/MM/yyyy"), "@cbokodikoskentrou", cboKodikosKentrou, "@maxhourslimit", MaxHours, "@id1", "", "@id2", "", "@id3", "", "@sign", "", "@id4", "", "@id5", "", "@id6", "", "@currentdate", onDateTime, "@otherinfo", OtherInfo, "@SpecialCategory", SpecialCategory), mysErr, True, myConn, myTrans)
                    If rowsAffected > 0 Then
                        Dim encMaxHours, encExpireDate, encTotalDays, encTotalHoursLimit, encSign, encSign1, encSign2 As String
                        uID = rowsAffected
                        encMaxHours = Enc.EncryptString(MaxHours)
                        encExpireDate = Enc.EncryptString(ExpireDate.ToString("dd/MM/yyyy"))
                        encTotalDays = Enc.EncryptString(0)
                        encTotalHoursLimit = Enc.EncryptString(MaxHours)
                        encSign = Enc.EncryptString(uID & " " & UserName)
                        encSign1 = Enc.EncryptString(uID & " " & UserName & " " & Password)
                        encSign2 = Enc.EncryptString(uID & " " & cboKodikosKentrou & " " & UserName & " Logged Out")
                        ' Update the rest fields
                        rowsAffected = myS0.ExecuteSqlCommand("UPDATE " & tblUsers & " SET `ID`=@uRealID, `ID1`=@id1, `ID2`=@id2, `ID3`=@id3, `Sign`=@sign, `ID4`=@id4, `ID5`=@id5, `ID6`=@id6 WHERE `RealID` = @uRealID LIMIT 1",
                                                             myS.GetParamArrayList("@uRealID", uID, "@id1", encMaxHours, "@id2", encExpireDate, "@id3", encTotalDays, "@sign", encSign, "@id4", encSign1, "@id5", encTotalHoursLimit, "@id6", encSign2), mysErr, False, myConn, myTrans)
                        If rowsAffected = 1 Then
                            uIDCreated = uID
                            uRealIDCreated = uID
                            If SetUserEnotites(uID, cboKodikosKentrou, uID, cboKodikosKentrou, uID, StudentEnotites, mysErr, myS0, myConn, myTrans) Then
                                If mysErr = "" Then
                                    If SetUserHelpVideoOptions(uID, 0, 0, 0, 0, 0, 0, 0, 0, 0, myServ, myConn, myTrans, True) Then
                                        CreateUser = True
                                    Else
                                        CreateUser = False
                                        ErrorMessage = "CreateUser. " & ErrorMessage
                                    End If
                                Else
                                    CreateUser = False
                                    ErrorMessage = "CreateUser. " & mysErr
                                End If
                            Else
                                CreateUser = False
                                ErrorMessage = "Όλα τα δεδομένα του χρήστη αποθηκεύτηκαν χωρίς πρόβλημα αλλά όχι οι ενότητες : " & mysErr
                            End If
                        Else
                            CreateUser = False
                            ErrorMessage = "CreateUser. " & mysErr
                        End If
                    Else
                        CreateUser = False
                        ErrorMessage = "CreateUser. " & mysErr
                    End If
                Else
                    CreateUser = False
                    ErrorMessage = "Το όνομα χρήστη " & UserName & " υπάρχει ήδη. Θα πρέπει να το αλλάξετε ώστε να αποθηκεύσετε αυτόν τον χρήστη."
                End If
            Else
                CreateUser = False
                ErrorMessage = "Κανένα από τα στοιχεία του μαθητή δεν μπορεί να είναι κενό (όνομα, επώνυμο, username, password). Επίσης δεν είναι δυνατό οι ώρες να είναι μηδέν ή λιγότερες ούτε ο κωδικός του κέντρου να είναι μικρότερος από το μηδέν." &
                               "Διορθώστε όποια από τα πεδία δεν συμφωνούν με τα παραπάνω και δοκιμάστε ξανά. Ο χρήστης δεν αποθηκεύτηκε."
            End If
        Catch ex As Exception
            If myTrans IsNot Nothing Then myTrans.Rollback()
            CreateUser = False
            ErrorMessage = "Σφάλμα κατά την δημιουργία του μαθητή : " & ex.Message
        End Try
    End Function

#Region "Sets users settings"

    ' Creates the user preferences for showing help videos online sql table entry
    Public Function SetUserHelpVideoOptions(cboUserRealID As Integer,
                                            ProductHelpVideoVisible As Integer,
                                            PracticeTestHelpVideoVisible As Integer,
                                            ExamTestHelpVideoVisible As Integer,
                                            FirstTimesProductHelpVideoBehavior As Integer,
                                            FirstTimesProductHelpVideoCount As Integer,
                                            FirstTimesPracticeTestHelpVideoBehavior As Integer,
                                            FirstTimesPracticeTestHelpVideoCount As Integer,
                                            FirstTimesExamTestHelpVideoBehavior As Integer,
                                            FirstTimesExamTestHelpVideoCount As Integer,
                                            Optional myServ As sTools.mySQLServer = Nothing,
                                            Optional myConn As MySqlConnection = Nothing, Optional myTrans As MySqlTransaction = Nothing, Optional OnCreateRejectAllParamsGivenAndSetDefaultFromOnlineTable As Boolean = False) As Boolean
        SetUserHelpVideoOptions = False
        Try
            Dim myS0 As sTools.mySQLServer
            If myServ Is Nothing Then
                myS0 = myS
            Else
                myS0 = myServ
            End If
            Dim mysErr As String = ""
            Dim mysqlStr As String = "SELECT `ID` FROM `garnero_athina`.`tblUsersParams_HelpVideos` WHERE `cboUserRealID` = '" & cboUserRealID & "'"
            Dim mytbl As DataTable
            mytbl = myS0.GetDataTable(mysqlStr, Nothing, mysErr, False, -1, False, myConn, myTrans)
            If mytbl IsNot Nothing Then
                Dim rowsAffected As Integer
                If mytbl.Rows.Count = 0 Then
                    If Not OnCreateRejectAllParamsGivenAndSetDefaultFromOnlineTable Then
                        mysqlStr = "INSERT INTO `garnero_athina`.`tblUsersParams_HelpVideos` (`cboUserRealID`, `ProductHelpVideoVisible`, `PracticeTestHelpVideoVisible`, `ExamTestHelpVideoVisible`, `FirstTimesProductHelpVideoBehavior`, `FirstTimesProductHelpVideoCount`, `FirstTimesPracticeTestHelpVideoBehavior`, `FirstTimesPracticeTestHelpVideoCount`, `FirstTimesExamTestHelpVideoBehavior`, `FirstTimesExamTestHelpVideoCount`) VALUES (@cboUserRealID, @ProductHelpVideoVisible, @PracticeTestHelpVideoVisible, @ExamTestHelpVideoVisible, @FirstTimesProductHelpVideoBehavior, @FirstTimesProductHelpVideoCount, @FirstTimesPracticeTestHelpVideoBehavior, @FirstTimesPracticeTestHelpVideoCount, @FirstTimesExamTestHelpVideoBehavior, @FirstTimesExamTestHelpVideoCount)"
                        rowsAffected = myS0.ExecuteSqlCommand(mysqlStr, myS0.GetParamArrayList("@cboUserRealID", cboUserRealID, "@ProductHelpVideoVisible", ProductHelpVideoVisible, "@PracticeTestHelpVideoVisible", PracticeTestHelpVideoVisible, "@ExamTestHelpVideoVisible", ExamTestHelpVideoVisible, "@FirstTimesProductHelpVideoBehavior", FirstTimesProductHelpVideoBehavior, "@FirstTimesProductHelpVideoCount", FirstTimesProductHelpVideoCount, "@FirstTimesPracticeTestHelpVideoBehavior", FirstTimesPracticeTestHelpVideoBehavior, "@FirstTimesPracticeTestHelpVideoCount", FirstTimesPracticeTestHelpVideoCount, "@FirstTimesExamTestHelpVideoBehavior", FirstTimesExamTestHelpVideoBehavior, "@FirstTimesExamTestHelpVideoCount", FirstTimesExamTestHelpVideoCount), mysErr, False, myConn, myTrans)
                    Else
                        mysqlStr = "INSERT INTO `garnero_athina`.`tblUsersParams_HelpVideos` (`cboUserRealID`) VALUES (@cboUserRealID)"
                        rowsAffected = myS0.ExecuteSqlCommand(mysqlStr, myS0.GetParamArrayList("@cboUserRealID", cboUserRealID), mysErr, False, myConn, myTrans)
                    End If
                Else
                    mysqlStr = "UPDATE `garnero_athina`.`tblUsersParams_HelpVideos` SET `ProductHelpVideoVisible`= @ProductHelpVideoVisible, `PracticeTestHelpVideoVisible`=@PracticeTestHelpVideoVisible, `ExamTestHelpVideoVisible`=@ExamTestHelpVideoVisible, `FirstTimesProductHelpVideoBehavior`=@FirstTimesProductHelpVideoBehavior, `FirstTimesProductHelpVideoCount`=@FirstTimesProductHelpVideoCount, `FirstTimesPracticeTestHelpVideoBehavior`=@FirstTimesPracticeTestHelpVideoBehavior, `FirstTimesPracticeTestHelpVideoCount`=@FirstTimesPracticeTestHelpVideoCount, `FirstTimesExamTestHelpVideoBehavior`=@FirstTimesExamTestHelpVideoBehavior, `FirstTimesExamTestHelpVideoCount`=@FirstTimesExamTestHelpVideoCount WHERE `cboUserRealID` = '" & cboUserRealID & "'"
                    rowsAffected = myS0.ExecuteSqlCommand(mysqlStr, myS0.GetParamArrayList("@ProductHelpVideoVisible", ProductHelpVideoVisible, "@PracticeTestHelpVideoVisible", PracticeTestHelpVideoVisible, "@ExamTestHelpVideoVisible", ExamTestHelpVideoVisible, "@FirstTimesProductHelpVideoBehavior", FirstTimesProductHelpVideoBehavior, "@FirstTimesProductHelpVideoCount", FirstTimesProductHelpVideoCount, "@FirstTimesPracticeTestHelpVideoBehavior", FirstTimesPracticeTestHelpVideoBehavior, "@FirstTimesPracticeTestHelpVideoCount", FirstTimesPracticeTestHelpVideoCount, "@FirstTimesExamTestHelpVideoBehavior", FirstTimesExamTestHelpVideoBehavior, "@FirstTimesExamTestHelpVideoCount", FirstTimesExamTestHelpVideoCount), mysErr, False, myConn, myTrans)
                End If
                If rowsAffected = 1 Then
                    SetUserHelpVideoOptions = True
                Else
                    ErrorMessage = "SetUserHelpVideoOptions : Σφάλμα κατά την εισαγωγή/ενημέρωση των παραμέτρων για τα βίντεο βοήθειας = " & mysErr
                End If
            Else
                ErrorMessage = "SetUserHelpVideoOptions : Σφάλμα κατά την αναζήτηση των των παραμέτρων για τα βίντεο βοήθειας = " & mysErr
            End If
        Catch ex As Exception
            SetUserHelpVideoOptions = False
            If myTrans IsNot Nothing Then myTrans.Rollback()
            ErrorMessage = "SetUserHelpVideoOptions : " & ex.Message
        End Try
    End Function

    Public Function SetUserEduplanOptions(cboUserRealID As Integer,
                                          ForceOptions As Boolean,
                                          CertOption As Integer,
                                          LevelOption As Integer,
                                          TargetOption As Integer,
                                          Optional myServ As sTools.mySQLServer = Nothing,
                                          Optional myConn As MySqlConnection = Nothing, Optional myTrans As MySqlTransaction = Nothing) As Boolean
        SetUserEduplanOptions = False
        Try
            Dim myS0 As sTools.mySQLServer
            If myServ Is Nothing Then
                myS0 = myS
            Else
                myS0 = myServ
            End If
            Dim mysErr As String = ""
            Dim mysqlStr As String = "SELECT `ID` FROM `garnero_athina`.`tblUsersEduPlanOptions` WHERE `cboUserRealID` = '" & cboUserRealID & "'"
            Dim mytbl As DataTable
            mytbl = myS0.GetDataTable(mysqlStr, Nothing, mysErr, False, -1, False, myConn, myTrans)
            If mytbl IsNot Nothing Then
                Dim rowsAffected As Integer
                If mytbl.Rows.Count = 0 Then
                    mysqlStr = "INSERT INTO `garnero_athina`.`tblUsersEduPlanOptions` (`cboUserRealID`, `ForceOptions`, `CertOption`, `LevelOption`, `TargetOption`) VALUES (@cboUserRealID, @ForceOptions, @CertOption, @LevelOption, @TargetOption)"
                    rowsAffected = myS0.ExecuteSqlCommand(mysqlStr, myS0.GetParamArrayList("@cboUserRealID", cboUserRealID, "@ForceOptions", sTools.mySQLServer.ConvertBooleanToMySqlValue(ForceOptions, 1), "@CertOption", CertOption, "@LevelOption", LevelOption, "@TargetOption", TargetOption), mysErr, False, myConn, myTrans)
                Else
                    mysqlStr = "UPDATE `garnero_athina`.`tblUsersEduPlanOptions` SET `ForceOptions`= @ForceOptions, `CertOption`=@CertOption, `LevelOption`=@LevelOption, `TargetOption`=@TargetOption WHERE `cboUserRealID` = '" & cboUserRealID & "'"
                    rowsAffected = myS0.ExecuteSqlCommand(mysqlStr, myS0.GetParamArrayList("@ForceOptions", sTools.mySQLServer.ConvertBooleanToMySqlValue(ForceOptions, 1), "@CertOption", CertOption, "@LevelOption", LevelOption, "@TargetOption", TargetOption), mysErr, False, myConn, myTrans)
                End If
                If rowsAffected = 1 Then
                    SetUserEduplanOptions = True
                Else
                    ErrorMessage = "SetUserEduplanOptions : Σφάλμα κατά την εισαγωγή/ενημέρωση του εκπαιδευτικού πλάνου = " & mysErr
                End If
            Else
                ErrorMessage = "SetUserEduplanOptions : Σφάλμα κατά την αναζήτηση των δεδομένων του εκπαιδευτικού πλάνου = " & mysErr
            End If
        Catch ex As Exception
            SetUserEduplanOptions = False
            If myTrans IsNot Nothing Then myTrans.Rollback()
            ErrorMessage = "SetUserEduplanOptions : " & ex.Message
        End Try
    End Function

    Public Function SetUserAthinaOptions(cboUserRealID As Integer,
                                         VideoLessonsEnabled As Boolean,
                                         LessonsVideoAnswersEnabled As Boolean,
                                         ExamTestsVideoAnswersEnabled As Boolean,
                                         Optional myServ As sTools.mySQLServer = Nothing,
                                         Optional myConn As MySqlConnection = Nothing, Optional myTrans As MySqlTransaction = Nothing) As Boolean
        SetUserAthinaOptions = False
        Try
            Dim myS0 As sTools.mySQLServer
            If myServ Is Nothing Then
                myS0 = myS
            Else
                myS0 = myServ
            End If
            Dim mysErr As String = ""
            Dim mysqlStr As String = "SELECT `ID` FROM `garnero_athina`.`tblUsersAthinaOptions` WHERE `cboUserRealID` = '" & cboUserRealID & "'"
            Dim mytbl As DataTable
            mytbl = myS0.GetDataTable(mysqlStr, Nothing, mysErr, False, -1, False, myConn, myTrans)
            If mytbl IsNot Nothing Then
                Dim rowsAffected As Integer
                If mytbl.Rows.Count = 0 Then
                    mysqlStr = "INSERT INTO `garnero_athina`.`tblUsersAthinaOptions` (`cboUserRealID`, `VideoLessonsEnabled`, `LessonsVideoAnswersEnabled`, `ExamTestsVideoAnswersEnabled`) VALUES (@cboUserRealID, @VideoLessonsEnabled, @LessonsVideoAnswersEnabled, @ExamTestsVideoAnswersEnabled)"
                    rowsAffected = myS0.ExecuteSqlCommand(mysqlStr, myS0.GetParamArrayList("@cboUserRealID", cboUserRealID, "@VideoLessonsEnabled", sTools.mySQLServer.ConvertBooleanToMySqlValue(VideoLessonsEnabled, 1), "@LessonsVideoAnswersEnabled", sTools.mySQLServer.ConvertBooleanToMySqlValue(LessonsVideoAnswersEnabled, 1), "@ExamTestsVideoAnswersEnabled", sTools.mySQLServer.ConvertBooleanToMySqlValue(ExamTestsVideoAnswersEnabled, 1)), mysErr, False, myConn, myTrans)
                Else
                    mysqlStr = "UPDATE `garnero_athina`.`tblUsersAthinaOptions` SET `VideoLessonsEnabled`= @VideoLessonsEnabled, `LessonsVideoAnswersEnabled`=@LessonsVideoAnswersEnabled, `ExamTestsVideoAnswersEnabled`=@ExamTestsVideoAnswersEnabled WHERE `cboUserRealID` = '" & cboUserRealID & "'"
                    rowsAffected = myS0.ExecuteSqlCommand(mysqlStr, myS0.GetParamArrayList("@VideoLessonsEnabled", sTools.mySQLServer.ConvertBooleanToMySqlValue(VideoLessonsEnabled, 1), "@LessonsVideoAnswersEnabled", sTools.mySQLServer.ConvertBooleanToMySqlValue(LessonsVideoAnswersEnabled, 1), "@ExamTestsVideoAnswersEnabled", sTools.mySQLServer.ConvertBooleanToMySqlValue(ExamTestsVideoAnswersEnabled, 1)), mysErr, False, myConn, myTrans)
                End If
                If rowsAffected = 1 Then
                    SetUserAthinaOptions = True
                Else
                    ErrorMessage = "SetUserAthinaOptions : Σφάλμα κατά την εισαγωγή/ενημέρωση του εκπαιδευτικού πλάνου = " & mysErr
                End If
            Else
                ErrorMessage = "SetUserAthinaOptions : Σφάλμα κατά την αναζήτηση των δεδομένων του εκπαιδευτικού πλάνου = " & mysErr
            End If
        Catch ex As Exception
            SetUserAthinaOptions = False
            If myTrans IsNot Nothing Then myTrans.Rollback()
            ErrorMessage = "SetUserAthinaOptions : " & ex.Message
        End Try
    End Function

#End Region

    ' Extends the user
    Public Function UserExtend(uRealID As Integer, uID As Integer, ucboKodikosKentrou As Integer, CurUserProductCode As String, NewMaxHours As Integer, NewExpireDate As Date, StudentType As Integer, NewcboAvailableProductsID As Integer,
                               StudentEnotitesDT As DataTable, ByRef cboProductCodesGlobalIDUpdated As Integer,
                               Optional myServ As sTools.mySQLServer = Nothing, Optional myConn As MySqlConnection = Nothing, Optional myTrans As MySqlTransaction = Nothing) As Boolean
        UserExtend = False
        Try
            Dim myS0 As sTools.mySQLServer
            If myServ Is Nothing Then
                myS0 = myS
            Else
                myS0 = myServ
            End If
            Dim mysErr As String = ""
            Dim encMaxHours, encExpireDate, encTotalHoursLimit As String
            encMaxHours = Enc.EncryptString(NewMaxHours)
            encExpireDate = Enc.EncryptString(NewExpireDate.ToString("dd/MM/yyyy"))
            encTotalHoursLimit = Enc.EncryptString(NewMaxHours)
            Dim mysqlstr As String = "UPDATE `garnero_athina`.`tblUsers` SET `MaxHours`=@maxhours, `MaxHoursLimit`=@maxhours, `ExpireDate`=@ExpireDate, `OtherInfo`=@OtherInfo, `StudentType`=@StudentType, `ID1`=@id1, `ID2`=@id2, `ID5`=@id5, `Suspend`=0, `Finished`=0, `Stopped`=0 WHERE `RealID` = @uRealID LIMIT 1"
            Dim rowsAffected As Integer = myS0.ExecuteSqlCommand(mysqlstr,
                                                           myS0.GetParamArrayList("@maxhours", NewMaxHours, "@ExpireDate", NewExpireDate.ToString("dd/MM/yyyy"), "@OtherInfo", CurUserProductCode, "@StudentType", StudentType, "@uRealID", uRealID, "@id1", encMaxHours, "@id2", encExpireDate, "@id5", encTotalHoursLimit), mysErr, False, myConn, myTrans)
            cboProductCodesGlobalIDUpdated = -1
            If rowsAffected = 1 Then
                If SetUserEnotites(uID, ucboKodikosKentrou, uID, ucboKodikosKentrou, uRealID, StudentEnotitesDT, mysErr, myS0, myConn, myTrans) Then
                    If CurUserProductCode <> "" Then
                        mysqlstr = "SELECT `ID` FROM `garnero_athina`.`tblProductCodesGlobal` WHERE `ProductCode` = @ProductCode"
                        Dim cpDT As DataTable = myS0.GetDataTable(mysqlstr, myS0.GetParamArrayList("@ProductCode", CurUserProductCode), mysErr, False, -1, False, myConn, myTrans)
                        If cpDT IsNot Nothing Then
                            If cpDT.Rows.Count = 1 Then
                                cboProductCodesGlobalIDUpdated = cpDT.Rows(0).Item("ID")
                                mysqlstr = "UPDATE `garnero_athina`.`tblProductCodesGlobal` SET `cboAvailableProductsID` = @cboAvailableProductsID, `ExpireDate` = @ExpireDate WHERE `ID` = '" & cpDT.Rows(0).Item("ID") & "'"
                                If cManager.UpdateProductCode(cpDT.Rows(0).Item("ID"), mysqlstr, myS0.GetParamArrayList("@ExpireDate", NewExpireDate.ToString("yyyy/MM/dd"), "@cboAvailableProductsID", NewcboAvailableProductsID), myS0, myConn, myTrans) Then
                                    UserExtend = True
                                Else
                                    ErrorMessage = "Σφάλμα κατά την ενημέρωση της ημερομηνίας λήξης του συσχετισμένου κωδικού προϊόντος. Σφάλμα : " & cManager.GetErrorMessage
                                End If
                            End If
                        Else
                            ErrorMessage = "Σφάλμα κατά την αναζήτηση του συσχετιζόμενου κωδικού προϊόντος. Σφάλμα : " & mysErr
                        End If
                    Else
                        UserExtend = True
                    End If
                Else
                    ErrorMessage = "Σφάλμα κατά την ενημέρωση των ενοτήτων του μαθητή : " & mysErr
                End If
            Else
                ErrorMessage = "Σφάλμα κατά την επέκταση του λογαριασμού του μαθητή : " & mysErr
            End If
        Catch ex As Exception
            UserExtend = False
            If myTrans IsNot Nothing Then myTrans.Rollback()
            ErrorMessage = "UserExtend : " & ex.Message
        End Try
    End Function

    ' Connects to a teacher the new student
    Public Function ConnectUserWithTeacher(UserRealID As Integer, TeacherID As Integer) As Boolean
        ConnectUserWithTeacher = False
        Try
            Dim str0 As String = "INSERT INTO `garnero_applications`.`tblGMUser_SingleStudentsSelect` (`cboUsersID`, `cboStudentRealID`, `Selection`) VALUES (@TeacherID, @UserRealID, 1)"
            Dim mysErr As String = ""
            Dim rowsAffected As Integer = myS.ExecuteSqlCommand(str0, myS.GetParamArrayList("@TeacherID", TeacherID, "@UserRealID", UserRealID), mysErr)
            If rowsAffected = 1 Then
                ConnectUserWithTeacher = True
            Else
                ErrorMessage = "ConnectUserWithTeacher (σφάλμα στην εισαγωγή της σύνδεσης) : " & mysErr
            End If
        Catch ex As Exception
            ErrorMessage = "ConnectUserWithTeacher : " & ex.Message
        End Try
    End Function

    ' Copies the user to create and new one that is almost identical
    Public Function CopyUser(ByRef UserFields As Hashtable, ByRef UserEnotites As DataTable, NewName As String, NewSurName As String, NewPhones As String, NewUserName As String, NewPassword As String, NewExpireDate As Date, ProductCodeToCopy As String, TeacherToConnect As Integer) As Boolean
        CopyUser = False
        Try
            If NewUserName <> "" Then
                If Not UserExists(NewUserName) Then
                    If NewName = "" Then NewName = UserFields("Name")
                    If NewSurName = "" Then NewSurName = UserFields("SurName")
                    If NewPhones = "" Then NewPhones = UserFields("Phones")
                    If NewPassword = "" Then NewPassword = UserFields("Password")
                    If NewExpireDate = Nothing Then NewExpireDate = DateAdd(DateInterval.Year, 1, Now)
                    Dim cRow As DataRow = Nothing
                    Dim tmpcManager As New cTools.CodesManager(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, sTools.Encrypt.GetMyEncrDecrPass)
                    Dim newCode As String = ""
                    Dim newCodeID, newUID, newuRealID As Integer
                    ' First get the properties of the code to copy
                    If tmpcManager.GetProductCodeData(ProductCodeToCopy, cRow) Then
                        ' Then try to create the new one
                        If tmpcManager.CreateOnlineCode(cTools.CodesManager.CodeCreationTypes.ForStudentAuthorAndKampa, cRow.Item("cboAvailableProductsID"), cRow.Item("cboKentroID"), 0, NewExpireDate, cRow.Item("KBToDownloadAllowed"), cRow.Item("HoursLimit"), "", "", "", newCode, newCodeID) Then
                            ' Then try to create the new user. Note that his code will be the one created above
                            If CreateUser(NewName, NewSurName, NewPhones, NewUserName, NewPassword, UserFields("Suspend"), UserFields("Finished"), UserFields("Stopped"), UserFields("DisableReason"), UserFields("StudentMessage"), UserFields("StrictEduPath"), UserFields("StudentType"), UserFields("MaxHours"), NewExpireDate, UserFields("cboKodikosKentrou"), newCode, UserFields("SpecialCategory"), UserEnotites, newUID, newuRealID) Then
                                ' If needed, connect the new user to the desired teacher
                                If TeacherToConnect > 0 Then
                                    If ConnectUserWithTeacher(newuRealID, TeacherToConnect) Then
                                        CopyUser = True
                                    End If
                                Else
                                    CopyUser = True
                                End If
                            Else
                                ' Try to remove the entry from tblProductCodesGlobal
                                If tmpcManager.DeleteProductCode(newCodeID) Then
                                    ErrorMessage = "StudentManager.CopyUser : Σφάλμα κατά την δημιουργία του μαθητή. Ο κωδικός προϊόντος που είχε δημιουργηθεί διαγράφηκε επιτυχώς. > " & ErrorMessage
                                Else
                                    ErrorMessage = "StudentManager.CopyUser : Σφάλμα κατά την δημιουργία του μαθητή. Ο κωδικός προϊόντος που είχε δημιουργηθεί (" & newCode & ") δεν ήταν δυνατό να διαγραφεί (σφάλμα : " & tmpcManager.GetErrorMessage & "). > " & ErrorMessage
                                End If
                            End If
                        Else
                            ErrorMessage = "StudentManager.CopyUser (κπ - δημιουργία) > " & tmpcManager.GetErrorMessage
                        End If
                    Else
                        ErrorMessage = "StudentManager.CopyUser (κπ - ανάσυρση) > " & tmpcManager.GetErrorMessage
                    End If
                Else
                    ErrorMessage = "StudentManager.CopyUser : Το username " & NewUserName & " υπάρχει ήδη και δεν είναι δυνατό να δημιουργηθεί αντίγραφο μ' αυτό. Δεν δημιουργήθηκε ούτε username ούτε κωδικός προϊόντος."
                End If
            Else
                ErrorMessage = "StudentManager.CopyUser : Δεν είναι δυνατό το νέο username να είναι κενό. Δεν δημιουργήθηκε ούτε username ούτε κωδικός προϊόντος."
            End If
        Catch ex As Exception
            ErrorMessage = "StudentManager.CopyUser (error) : " & ex.Message
        End Try
    End Function

    ' Updates the user in the online databases
    Public Function UpdateUser(ExistingUserName As String, ExistinguID As Integer, ExistingcboKodikosKentrou As Integer, ExistinguRealID As Integer, fName As String, SurName As String, Phones As String, UserName As String, Password As String, Suspend As Boolean, Finished As Boolean, Stopped As Boolean,
                               DisableReason As String, StudentMessage As String, StrictEduPath As Boolean, StudentType As Integer, MaxHours As Integer, ExpireDate As Date, cboKodikosKentrou As Integer, OtherInfo As String, SpecialCategory As String,
                               StudentEnotites As DataTable, Optional myServ As sTools.mySQLServer = Nothing, Optional myConn As MySqlConnection = Nothing, Optional myTrans As MySqlTransaction = Nothing) As Boolean
        If Not IsUsagePasswordOK() Then Return False
        Try
            If UserExists(ExistingUserName) Then
                If ExistingUserName = UserName OrElse (ExistingUserName <> UserName AndAlso Not UserExists(UserName)) Then
                    ' Update the data into the database
                    Dim mysErr As String = ""
                    Dim encMaxHours, encExpireDate, encTotalHoursLimit, encSign, encSign1, encSign2 As String
                    encMaxHours = Enc.EncryptString(MaxHours)
                    encExpireDate = Enc.EncryptString(ExpireDate.ToString("dd/MM/yyyy"))
                    encTotalHoursLimit = Enc.EncryptString(MaxHours)
                    encSign = Enc.EncryptString(ExistinguID & " " & UserName)
                    encSign1 = Enc.EncryptString(ExistinguID & " " & UserName & " " & Password)
                    encSign2 = Enc.EncryptString(ExistinguID & " " & cboKodikosKentrou & " " & UserName & " Logged Out")
                    Dim onDateTime As String = onDT.GetMySQLOnlineDateTime(UseOnlyWebPageForDateTime)
                    Dim SuspVal As Integer = 0 : If Suspend Then SuspVal = True
                    Dim FinVal As Integer = 0 : If Finished Then FinVal = True
                    Dim StopVal As Integer = 0 : If Stopped Then StopVal = True
                    Dim StrictVal As Integer = 0 : If StrictEduPath Then StrictVal = True
                    Dim myS0 As sTools.mySQLServer
                    If myServ Is Nothing Then
                        myS0 = myS
                    Else
                        myS0 = myServ
                    End If
                    Dim rowsAffected As Integer = myS0.ExecuteSqlCommand("UPDATE " & tblUsers & " SET `Name` = @fname, `SurName` = @surname, `Phones` = @phones, `UserName` = @username, `Password` = @password, `Suspend` = @suspend, `Finished` = @finished, `Stopped` = @stopped, `DisableReason` = @disablereason, `StudentMessage` = @studentmessage, `StrictEduPath` = @strictedupath, `StudentType` = @studenttype, `MaxHours` = @maxhours, `ExpireDate` = @expiredate, `cboKodikosKentrou` = @cbokodikoskentrou, `MaxHoursLimit` = @maxhourslimit, `ID1` = @id1, `ID2` = @id2, `Sign` = @sign, `ID4` = @id4, `ID5` = @id5, `ID6` = @id6, `OtherInfo` = @otherinfo, `SpecialCategory` = @SpecialCategory WHERE `UserName` = @oldusername LIMIT 1",
                                                                                    myS0.GetParamArrayList("@fname", fName, "@surname", SurName, "@phones", Phones, "@username", UserName, "@password", Password, "@suspend", SuspVal, "@finished", FinVal, "@stopped", StopVal, "@disablereason", DisableReason, "@studentmessage", StudentMessage, "@strictedupath", StrictVal, "@studenttype", StudentType, "@maxhours", MaxHours, "@expiredate", ExpireDate.ToString("dd/MM/yyyy"), "@cbokodikoskentrou", cboKodikosKentrou, "@maxhourslimit", MaxHours, "@id1", encMaxHours, "@id2", encExpireDate, "@sign", encSign, "@id4", encSign1, "@id5", encTotalHoursLimit, "@id6", encSign2, "@oldusername", ExistingUserName, "@otherinfo", OtherInfo, "@SpecialCategory", SpecialCategory), mysErr, False, myConn, myTrans)
                    If rowsAffected = 1 Then
                        If SetUserEnotites(ExistinguID, ExistingcboKodikosKentrou, ExistinguID, cboKodikosKentrou, ExistinguRealID, StudentEnotites, mysErr, myS0, myConn, myTrans) Then
                            UpdateUser = True
                        Else
                            UpdateUser = False
                            ErrorMessage = "Η εγγραφή του μαθητή ενημερώθηκε. " & mysErr
                        End If
                    Else
                        UpdateUser = False
                        ErrorMessage = "Σφάλμα κατά την διαδικασία της ενημέρωσης. " & mysErr
                    End If
                Else
                    UpdateUser = False
                    ErrorMessage = "Το όνομα χρήστη " & UserName & " υπάρχει ήδη και δεν μπορείτε να το χρησιμοποιήσετε. Δεν μπορεί να γίνει η ενημέρωση."
                End If
            Else
                UpdateUser = False
                ErrorMessage = "Το όνομα χρήστη " & ExistingUserName & " δεν υπάρχει. Δεν μπορεί να γίνει η ενημέρωση."
            End If
        Catch ex As Exception
            UpdateUser = False
            If myTrans IsNot Nothing Then myTrans.Rollback()
            ErrorMessage = "UpdateUser : " & ex.Message
        End Try
    End Function

    ' Updates the user expiration and maxhours in the online databases
    Public Function UpdateUserExpireDateAndMaxHours(UserRealID As Integer, ExpireDate As Date, MaxHours As Integer,
                                                    Optional myServ As sTools.mySQLServer = Nothing,
                                                    Optional myConn As MySqlConnection = Nothing, Optional myTrans As MySqlTransaction = Nothing) As Boolean
        If Not IsUsagePasswordOK() Then Return False
        Try
            If UserExists(UserRealID) Then
                Dim mysErr As String = ""
                Dim encMaxHours, encExpireDate, encTotalDays As String
                encMaxHours = Enc.EncryptString(MaxHours)
                encExpireDate = Enc.EncryptString(ExpireDate.ToString("dd/MM/yyyy"))
                encTotalDays = encMaxHours
                Dim plist As ArrayList
                Dim mysqlstr As String
                Dim myS0 As sTools.mySQLServer
                If myServ Is Nothing Then
                    myS0 = myS
                Else
                    myS0 = myServ
                End If
                mysqlstr = "UPDATE " & tblUsers & " SET `ExpireDate` = @expiredate, `MaxHours` = @maxhours, `MaxHoursLimit`= @maxhours, `ID1`= @id1, `ID2` = @id2, `ID5` = @id5 WHERE `RealID` = '" & UserRealID & "' LIMIT 1"
                plist = myS0.GetParamArrayList("@expiredate", ExpireDate.ToString("dd/MM/yyyy"), "@maxhours", MaxHours, "@id1", encMaxHours, "@id2", encExpireDate, "@id5", encTotalDays)
                Dim rowsAffected As Integer = myS0.ExecuteSqlCommand(mysqlstr, plist, mysErr, False, myConn, myTrans)
                If rowsAffected = 1 Then
                    UpdateUserExpireDateAndMaxHours = True
                Else
                    UpdateUserExpireDateAndMaxHours = False
                    ErrorMessage = "Σφάλμα κατά την διαδικασία της ενημέρωσης. " & mysErr
                End If
            Else
                UpdateUserExpireDateAndMaxHours = False
                ErrorMessage = "Ο χρήστης με RealID " & UserRealID & " δεν υπάρχει. Δεν μπορεί να γίνει η ενημέρωση."
            End If
        Catch ex As Exception
            If myTrans IsNot Nothing Then myTrans.Rollback()
            ErrorMessage = "UpdateUserExpireDateAndMaxHours : " & ex.Message
        End Try
    End Function

    ' Deletes a new user in the online databases
    Public Function DeleteUserWithUserName(UserName As String) As Boolean
        If Not IsUsagePasswordOK() Then Return False

        DeleteUserWithUserName = False

    End Function

    ' Deletes a new user in the online databases. Please do check that every active session of the user is closed!
    Public Function DeleteUser(UserID As Integer, cboKodikosKentrou As Integer, cboStudentRealID As Integer, ProductCodeConnected As String, Optional ConnToUse As MySqlConnection = Nothing, Optional TransactionToUse As MySqlTransaction = Nothing) As Boolean
        If Not IsUsagePasswordOK() Then Return False

        DeleteUser = False

        Dim rowsAffected As Integer
        Dim mysErr As String = ""

        ' First delete all lessons of all visits of this user on this KodikosKentrou
        Dim mysqlstr As String
        mysqlstr = "DELETE " & tblVisits & ", " & tblLessons & " FROM " & tblVisits & " INNER JOIN " & tblLessons & " ON " & tblVisits & ".ID = " & tblLessons & ".cboVisitID WHERE " & tblVisits & ".cboStudentID = @userid AND " & tblVisits & ".cboKodikosKentrou = @cbokodikoskentrou"
        rowsAffected = myS.ExecuteSqlCommand(mysqlstr, myS.GetParamArrayList("@userid", UserID, "@cbokodikoskentrou", cboKodikosKentrou), mysErr, False, ConnToUse, TransactionToUse)
        If mysErr = "" Then
            ' Then delete all the visits of this user on this KodikosKentrou
            mysqlstr = "DELETE FROM " & tblVisits & " WHERE cboStudentID = @userid AND cboKodikosKentrou = @cbokodikoskentrou"
            rowsAffected = myS.ExecuteSqlCommand(mysqlstr, myS.GetParamArrayList("@userid", UserID, "@cbokodikoskentrou", cboKodikosKentrou), mysErr, False, ConnToUse, TransactionToUse)
            If mysErr = "" Then
                ' Then delete all user's enotites
                mysqlstr = "DELETE FROM " & tblEnotitesUsers & " WHERE cboUserID = @userid AND cboKodikosKentrou = @cboKodikosKentrou"
                rowsAffected = myS.ExecuteSqlCommand(mysqlstr, myS.GetParamArrayList("@userid", UserID, "@cbokodikoskentrou", cboKodikosKentrou), mysErr, False, ConnToUse, TransactionToUse)
                If mysErr = "" Then
                    ' Then delete all student's connections with technical book assignment to teachers
                    mysqlstr = "DELETE FROM `garnero_applications`.`tblGMUser_SingleStudentsSelect` WHERE `cboStudentRealID` = " & cboStudentRealID
                    rowsAffected = myS.ExecuteSqlCommand(mysqlstr, Nothing, mysErr, False, ConnToUse, TransactionToUse)
                    If mysErr = "" Then
                        ' Then delete all student's settings for Homework application
                        mysqlstr = "DELETE FROM `garnero_athina`.`tblUsersAthinaOptions` WHERE `cboUserRealID` = " & cboStudentRealID
                        rowsAffected = myS.ExecuteSqlCommand(mysqlstr, Nothing, mysErr, False, ConnToUse, TransactionToUse)
                        If mysErr = "" Then
                            ' Then delete all student's settings for Edupath
                            mysqlstr = "DELETE FROM `garnero_athina`.`tblUsersEduPlanOptions` WHERE `cboUserRealID` = " & cboStudentRealID
                            rowsAffected = myS.ExecuteSqlCommand(mysqlstr, Nothing, mysErr, False, ConnToUse, TransactionToUse)
                            If mysErr = "" Then
                                ' Then delete all student's settings for the user params tables
                                Dim tblUserParams As DataSet = myS.GetAllDataTablesWithNameFormat("tblUsersParams_%", "WHERE `cboUserRealID` = " & cboStudentRealID)
                                Dim k As Integer
                                For k = 0 To tblUserParams.Tables.Count - 1
                                    mysqlstr = "DELETE FROM `garnero_athina`.`" & tblUserParams.Tables(k).TableName & "` WHERE `cboUserRealID` = " & cboStudentRealID
                                    rowsAffected = myS.ExecuteSqlCommand(mysqlstr, Nothing, mysErr, False, ConnToUse, TransactionToUse)
                                    If mysErr <> "" Then
                                        ErrorMessage = "Σφάλμα στην διαγραφή των σχετικών εγγραφών του μαθητή από τον πίνακα " & tblUserParams.Tables(k).TableName & " : " & mysErr
                                        Exit For
                                    End If
                                Next
                                If mysErr = "" Then
                                    mysqlstr = "DELETE FROM " & tblUsers & " WHERE ID = @userid AND cboKodikosKentrou = @cboKodikosKentrou LIMIT 1"
                                    rowsAffected = myS.ExecuteSqlCommand(mysqlstr, myS.GetParamArrayList("@userid", UserID, "@cbokodikoskentrou", cboKodikosKentrou), mysErr, False, ConnToUse, TransactionToUse)
                                    If mysErr = "" Then
                                        If ProductCodeConnected <> "" Then
                                            mysqlstr = "SELECT * FROM `tblProductCodesGlobal` WHERE `ProductCode` = @ProductCode"
                                            Dim tProds As DataTable = myS.GetDataTable(mysqlstr, myS.GetParamArrayList("@ProductCode", ProductCodeConnected), mysErr, False, -1, False, ConnToUse, TransactionToUse)
                                            If tProds IsNot Nothing Then
                                                If tProds.Rows.Count = 1 Then
                                                    If cManager.DeleteProductCode(tProds.Rows(0).Item("ID"), ConnToUse, TransactionToUse) Then
                                                        DeleteUser = True
                                                    Else
                                                        MsgBox("Σφάλμα κατά την διαγραφή του συσχετισμένου κωδικού προϊόντος. Σφάλμα : " & cManager.GetErrorMessage, MsgBoxStyle.Exclamation)
                                                    End If
                                                ElseIf mysErr = "" Then
                                                    DeleteUser = True
                                                Else
                                                    MsgBox("Σφάλμα κατά την αναζήτηση του συσχετιζόμενου κωδικού προϊόντος. Σφάλμα : " & mysErr, MsgBoxStyle.Exclamation)
                                                End If
                                            End If
                                        Else
                                            DeleteUser = True
                                        End If
                                    Else
                                        DeleteUser = False
                                        ErrorMessage = "Σφάλμα κατά την διαγραφή της εγγραφής του μαθητή. Δοκιμάστε ξανά. [" & mysErr & "]"
                                    End If
                                Else
                                    DeleteUser = False
                                End If
                            Else
                                DeleteUser = False
                                ErrorMessage = "Σφάλμα κατά την διαγραφή των ρυθμίσεων του εκπαιδευτικού πλάνου του μαθητή. Δοκιμάστε ξανά. [" & mysErr & "]"
                            End If
                        Else
                            DeleteUser = False
                            ErrorMessage = "Σφάλμα κατά την διαγραφή των ρυθμίσεων της πλατφόρμας Αθηνά του μαθητή. Δοκιμάστε ξανά. [" & mysErr & "]"
                        End If
                    Else
                        DeleteUser = False
                        ErrorMessage = "Σφάλμα κατά την διαγραφή των συνδέσεων του μαθητή με καθηγητές. Δοκιμάστε ξανά. [" & mysErr & "]"
                    End If
                Else
                    DeleteUser = False
                    ErrorMessage = "Σφάλμα κατά την διαγραφή των ενοτήτων του μαθητή. Δοκιμάστε ξανά. [" & mysErr & "]"
                End If
            Else
                DeleteUser = False
                ErrorMessage = "Σφάλμα κατά την διαγραφή των sessions του μαθητή. Δοκιμάστε ξανά. [" & mysErr & "]"
            End If
        Else
            DeleteUser = False
            ErrorMessage = "Σφάλμα κατά την διαγραφή των sessions και εκπαιδευτικών αντικειμένων. Δοκιμάστε ξανά. [" & mysErr & "]"
        End If

    End Function

    ' Deletes a new user in the online databases. Please do check that every active session of the user is closed!
    Public Function DeleteUserEduHistory(UserID As Integer, cboKodikosKentrou As Integer, UserName As String) As Boolean
        If Not IsUsagePasswordOK() Then Return False

        DeleteUserEduHistory = False

        Dim rowsAffected As Integer
        Dim mysErr As String = ""

        ' First delete all lessons of all visits of this user on this KodikosKentrou
        Dim mysqlstr As String
        mysqlstr = "DELETE " & tblVisits & ", " & tblLessons & " FROM " & tblVisits & " INNER JOIN " & tblLessons & " ON " & tblVisits & ".ID = " & tblLessons & ".cboVisitID WHERE " & tblVisits & ".cboStudentID = @userid AND " & tblVisits & ".cboKodikosKentrou = @cbokodikoskentrou"
        rowsAffected = myS.ExecuteSqlCommand(mysqlstr, myS.GetParamArrayList("@userid", UserID, "@cbokodikoskentrou", cboKodikosKentrou), mysErr)
        If mysErr = "" Then
            ' Then delete all the visits of this user on this KodikosKentrou
            mysqlstr = "DELETE FROM " & tblVisits & " WHERE cboStudentID = @userid AND cboKodikosKentrou = @cbokodikoskentrou"
            rowsAffected = myS.ExecuteSqlCommand(mysqlstr, myS.GetParamArrayList("@userid", UserID, "@cbokodikoskentrou", cboKodikosKentrou), mysErr)
            If mysErr = "" Then
                If ResetUser(UserName) Then
                    DeleteUserEduHistory = True
                Else
                    ErrorMessage = "SMTools.StudentManager.DeleteUserEduHistory : Σφάλμα κατά τον μηδενισμό των ωρών του μαθητή. [" & ErrorMessage & "]"
                End If
            Else
                DeleteUserEduHistory = False
                ErrorMessage = "SMTools.StudentManager.DeleteUserEduHistory : Σφάλμα κατά την διαγραφή των sessions του μαθητή. Δοκιμάστε ξανά. [" & mysErr & "]"
            End If
        Else
            DeleteUserEduHistory = False
            ErrorMessage = "SMTools.StudentManager.DeleteUserEduHistory : Σφάλμα κατά την διαγραφή των sessions και εκπαιδευτικών αντικειμένων. Δοκιμάστε ξανά. [" & mysErr & "]"
        End If

    End Function

    ' Deletes a new user in the online databases
    Public Function ResetUser(UserName As String) As Boolean
        ResetUser = False
        If UserExists(UserName) Then
            Dim mysErr As String = ""
            Dim mysqlstr As String
            Dim rowsAffected As Integer
            mysqlstr = "UPDATE tblUsers SET TotalHours = 0, TotalDays = 0, StartDate = '31/12/2099', EndDate = '1/1/1900', ID3 = '" & Enc.EncryptString(0) & "' WHERE UserName = @username"
            rowsAffected = myS.ExecuteSqlCommand(mysqlstr, myS.GetParamArrayList("@username", UserName), mysErr)
            If rowsAffected = 1 Then
                ResetUser = True
            Else
                ErrorMessage = "SMTools.StudentManager.ResetUser : Πρόβλημα με την ενημέρωση της εγγραφής > " & mysErr
            End If
        Else
            ErrorMessage = "SMTools.StudentManager.ResetUser : Το Username " & UserName & " δεν υπάρχει."
        End If
    End Function

    Public Function DeleteStudentGrades(UserRealID As Integer) As Boolean
        Dim mysErr As String = ""
        Dim drTables As DataTable
        Dim mysqlstr = "SELECT TABLE_NAME FROM information_schema.TABLES where table_schema = ""garnero_athina"" AND TABLE_NAME LIKE ""%_Grades"""
        Dim rowsAffected As Integer
        Dim i As Integer
        Dim IsEmpty As Boolean = True
        drTables = myS.GetDataTable(mysqlstr, myS.GetParamArrayList("x", "x"), mysErr, False)
        If drTables IsNot Nothing Then

            ' Διαγραφή από τον tblPartMemberStats
            mysqlstr = "DELETE FROM `tblPartMembersStats` WHERE `cboUserRealID` = " & UserRealID
            rowsAffected = myS.ExecuteSqlCommand(mysqlstr, myS.GetParamArrayList("x", "x"), mysErr)
            If mysErr <> "" Then
                MsgBox("Κατά την διαγραφή των κεντρικών στατιστικών από τον πίνακα tblPartMemberStats δημιουργήθηκε το σφάλμα : " & mysErr &
                       "η διαδικασία θα συνεχίσει αλλά ίσως χρειαστεί να την εκκινήσετε ξανά ώστε να διαγραφούν όλα τα δεδομένα.", MsgBoxStyle.Exclamation)
            Else
                If rowsAffected > 0 Then IsEmpty = False
            End If

            For i = 0 To drTables.Rows.Count - 1
                mysqlstr = "DELETE FROM " & drTables.Rows(i).Item("TABLE_NAME") & " WHERE cboUserRealID = " & UserRealID
                rowsAffected = myS.ExecuteSqlCommand(mysqlstr, myS.GetParamArrayList("x", "x"), mysErr)
                If mysErr <> "" Then
                    MsgBox("Κατά την διαγραφή των βαθμολογιών από τον πίνακα " & drTables.Rows(i).Item("TABLE_NAME") & " δημιουργήθηκε το σφάλμα : " & mysErr &
                           "η διαδικασία θα συνεχίσει αλλά ίσως χρειαστεί να την εκκινήσετε ξανά ώστε να διαγραφούν όλα τα δεδομένα.", MsgBoxStyle.Exclamation)
                Else
                    If rowsAffected > 0 Then IsEmpty = False
                End If
            Next
            DeleteStudentGrades = True
            If IsEmpty Then
                MsgBox("Οι βαθμολογίες του μαθητή ήταν ήδη κενές και δεν χρειάστηκε να γίνει διαγραφή", MsgBoxStyle.Information)
            Else
                MsgBox("Οι βαθμολογίες του μαθητή διαγράφηκαν με επιτυχία.", MsgBoxStyle.Information)
            End If
        End If
    End Function

#End Region

    Private Function IsUsagePasswordOK() As Boolean
        IsUsagePasswordOK = False
        If UsagePassword = sTools.Encrypt.GetMyEncrDecrPass Then IsUsagePasswordOK = True
    End Function

#End Region

End Class
