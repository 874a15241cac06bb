Imports sTools
Imports cTools
Imports MySql.Data.MySqlClient
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography

''' <summary>
''' Every database call goes through myS unless a caller passes its own mySQLServer, connection and
''' transaction. The write methods hand those three on to each helper, so a whole create, extend or
''' update can run inside one transaction that the caller owns. Failures are reported by returning
''' False and leaving text in ErrorMessage, which callers read through GetErrorMessage.
''' </summary>
Public Class SingleUserTools

    ''' <summary>
    ''' Most failing paths set this, and GetErrorMessage reads it. Nothing in the class clears it,
    ''' so after a successful call it may still hold the text of an earlier failure. Read it only
    ''' after a method has returned False. Some paths return False without setting it, for example a
    ''' failed IsUsagePasswordOK check.
    ''' </summary>
    Private ErrorMessage As String
    Private myS As mySQLServer
    Private Enc As Encrypt
    Private onDT As onlineDateTime
    ''' <summary>
    ''' IsUsagePasswordOK compares this with a fixed literal before the gated public methods run. It
    ''' is also handed to the second instance that ResetUser builds, so both instances pass or fail
    ''' that check together.
    ''' </summary>
    Private UsagePassword As String
    Private cManager As cTools.CodesManager

    ''' <summary>
    ''' These table names are concatenated into SQL text. GetUserData, ResetUser, UserExtend and the
    ''' option methods spell table names out literally, so changing a value here does not reach
    ''' those queries.
    ''' </summary>
    Private tblUsers As String
    Private tblEnotitesUsers As String
    Private tblEnotitesValidation As String
    Private tblVisits As String
    Private tblLessons As String


    ''' <summary>
    ''' These are kept public and unchanged so that ResetUser can build a second instance against
    ''' the same server and login.
    ''' </summary>
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String
    ''' <summary>
    ''' This is handed to onlineDateTime.GetMySQLOnlineDateTime whenever a row needs a timestamp. It
    ''' defaults to True when the constructor argument is omitted.
    ''' </summary>
    Private UseOnlyWebPageForDateTime As Boolean

    ''' <summary>
    ''' The server, encryption and codes-manager helpers are built from the same connection settings
    ''' and the same fixed key string. Values that Enc encrypts here therefore use the same key the
    ''' other two helpers were given.
    ''' </summary>
    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, ByVal UsagePassword As String, Optional UseOnlyWebPageForDateTime As Boolean = True)
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        Me.UseOnlyWebPageForDateTime = UseOnlyWebPageForDateTime
        ' myS is the default server for every method whose myServ argument is Nothing. DeleteUser,
        ' GetUserData, ResetUser, DeleteUserEduHistory and DeleteStudentGrades always use it.
        myS = New mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")
        Enc = New Encrypt("00105105400100104<5<:04Z4<51049")
        cManager = New CodesManager(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")
        onDT = New onlineDateTime
        Me.UsagePassword = UsagePassword
        ' These five names are set once here, and the rest of the class only reads them.
        tblUsers = "tblUsers"
        tblEnotitesUsers = "tblEnotitesUsers"
        tblEnotitesValidation = "tblEnotitesValidation"
        tblVisits = "tblVisits"
        tblLessons = "tblLessons"

    End Sub

    ''' <summary>
    ''' Returns True only when exactly one tblUsers row has this UserName. It returns False for zero
    ''' rows, for several rows, for a failed query (a Nothing table) and for a failed usage-password
    ''' check. The query's error text in rm is discarded, so a lookup error looks the same to the
    ''' caller as a missing user.
    ''' </summary>
    Public Function UserExists(ByVal Username As String) As Boolean
        UserExists = False
        If IsUsagePasswordOK() = False Then Exit Function

        UserExists = False
        Dim rm As String = ""
        Dim dt As DataTable
        dt = myS.GetDataTable("SELECT `RealID` FROM " & tblUsers & " WHERE `UserName` = @username", myS.GetParamArrayList("@username", Username), rm)
        If dt IsNot Nothing Then
            If dt.Rows.Count = 1 Then
                UserExists = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Follows the same rule as the name overload but is keyed on RealID.
    ''' UpdateUserExpireDateAndMaxHours uses this overload because it only receives the RealID.
    ''' </summary>
    Public Function UserExists(ByVal RealID As Integer) As Boolean
        UserExists = False
        If IsUsagePasswordOK() = False Then Exit Function

        UserExists = False
        Dim rm As String = ""
        Dim dt As DataTable
        dt = myS.GetDataTable("SELECT `RealID` FROM " & tblUsers & " WHERE `RealID` = '" & RealID & "'", Nothing, rm)
        If dt IsNot Nothing Then
            If dt.Rows.Count = 1 Then
                UserExists = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Creates a student in three stages. First it inserts the tblUsers row with empty signature
    ''' columns. Then it writes the encrypted columns that depend on the new RealID. Finally it
    ''' writes the module rows and a default help-video row. On success, uIDCreated and
    ''' uRealIDCreated both hold the new RealID. Once the usage password passes, uIDCreated is set
    ''' to -1, and it stays -1 on every failure.
    ''' </summary>
    Public Function CreateUser(ByVal fName As String, _
                           ByVal SurName As String, _
                           ByVal Phones As String, _
                           ByVal UserName As String, _
                           ByVal Password As String, _
                           ByVal Suspend As Boolean, _
                           ByVal Finished As Boolean, _
                           ByVal Stopped As Boolean, _
                           ByVal DisableReason As String, _
                           ByVal StudentMessage As String, _
                           ByVal StrictEduPath As Boolean, _
                           ByVal StudentType As Integer, _
                           ByVal MaxHours As Integer, _
                           ByVal ExpireDate As Date, _
                           ByVal cboKodikosKentrou As Integer, _
                           ByVal OtherInfo As String, _
                           ByVal SpecialCategory As String, _
                           ByVal StudentEnotites As DataTable, _
                           ByRef uIDCreated As Integer, _
                           ByRef uRealIDCreated As Integer, _
                           Optional ByVal myServ As mySQLServer = Nothing, _
                           Optional ByVal myConn As MySqlConnection = Nothing, _
                           Optional ByVal myTrans As MySqlTransaction = Nothing) As Boolean

        CreateUser = False

        ' A wrong usage password returns False without setting ErrorMessage.
        If IsUsagePasswordOK() = False Then Exit Function

        CreateUser = False

        Try

            uIDCreated = -1

            ' All four name and login fields must be non-empty, MaxHours must be at least 1 and
            ' the center code must be 0 or more. Phones, DisableReason, StudentMessage, OtherInfo
            ' and SpecialCategory may be empty.
            If fName <> "" And SurName <> "" And UserName <> "" And Password <> "" And MaxHours > 0 And cboKodikosKentrou >= 0 Then


                ' The duplicate-name check runs through myS without the caller's connection or
                ' transaction.
                If UserExists(UserName) = False Then

                    Dim rm As String = ""
                    Dim result As Integer
                    Dim SQLQ As String
                    Dim MaxHoursEncrypted, ExpireDateEncrypted, TotalHoursEncrypted, TotalDaysEncrypted, StartDateEncrypted, EndDateEncrypted, id1, id5, id2, id3, sgn, id4, id6, OnDateTime As String
                    Dim susp, fin, [stop], sinpa As Integer

                    ' mysServ carries the inserts and updates below. The help-video call later
                    ' receives the original myServ, which that method also replaces with myS when
                    ' it is Nothing, so both reach the same server.
                    Dim mysServ As mySQLServer
                    If myServ Is Nothing Then
                        mysServ = myS
                    Else
                        mysServ = myServ
                    End If

                    ' One timestamp string is fetched here and reused for FirstSyncDate,
                    ' LastValidationDate and LastSyncDate, so the three are identical on a new
                    ' row.
                    OnDateTime = onDT.GetMySQLOnlineDateTime(UseOnlyWebPageForDateTime)


                    ' Booleans are stored as -1 for True and 0 for False, matching the -1 literal
                    ' used for HomeStudent.
                    susp = 0
                    If Suspend = True Then susp = -1
                    fin = 0
                    If Finished = True Then fin = -1
                    [stop] = 0
                    If Stopped = True Then [stop] = -1
                    sinpa = 0
                    If StrictEduPath = True Then sinpa = -1

                    ' ID is inserted as 0, and ID1 to ID6 and Sign as empty strings, because their
                    ' real values need the RealID this insert generates. TotalHours and TotalDays
                    ' start at 0, StartDate at 31/12/2099 and EndDate at 1/1/1900, the same values
                    ' ResetUser writes back later. ExpireDate is stored as dd/MM/yyyy text. The
                    ' code below treats the value returned by this call, made with the extra True
                    ' and -1 arguments, as the new row's RealID.
                    result = mysServ.ExecuteSqlCommand("INSERT INTO " & tblUsers & " " & _
                                "(ID, Name, SurName, Phones, UserName, Password, Suspend, Finished, Stopped, " & _
                                "DisableReason, StudentMessage, StrictEduPath, StudentType, MaxHours, " & _
                                "ExpireDate, cboKodikosKentrou, MaxHoursLimit, ID1, ID2, ID3, Sign, " & _
                                "ID4, ID5, ID6, TotalHours, TotalDays, StartDate, EndDate, HomeStudent, " & _
                                "FirstSyncDate, LastValidationDate, LastSyncDate, OtherInfo, SpecialCategory) VALUES (" & _
                                "@uid, " & _
                                "@name, " & _
                                "@surname, " & _
                                "@phones, " & _
                                "@username, " & _
                                "@password, " & _
                                "@suspend, " & _
                                "@finished, " & _
                                "@stopped, " & _
                                "@disablereason, " & _
                                "@studentmessage, " & _
                                "@strictedupath, " & _
                                "@studenttype, " & _
                                "@maxhours, " & _
                                "@expiredate, " & _
                                "@cbokodikoskentrou, " & _
                                "@maxhourslimit, " & _
                                "@id1, " & _
                                "@id2, " & _
                                "@id3, " & _
                                "@sign, " & _
                                "@id4, " & _
                                "@id5, " & _
                                "@id6, " & _
                                "0, " & _
                                "0, " & _
                                "'31/12/2099', " & _
                                "'1/1/1900', " & _
                                "-1, " & _
                                "@currentdate, " & _
                                "@currentdate, " & _
                                "@currentdate, " & _
                                "@otherinfo, " & _
                                "@SpecialCategory" & _
                                ")", myS.GetParamArrayList("@uid", 0, _
                                                           "@name", fName, _
                                                           "@surname", SurName, _
                                                           "@phones", Phones, _
                                                           "@username", UserName, _
                                                           "@password", Password, _
                                                           "@suspend", susp, _
                                                           "@finished", fin, _
                                                           "@stopped", [stop], _
                                                           "@disablereason", DisableReason, _
                                                           "@studentmessage", StudentMessage, _
                                                           "@strictedupath", sinpa, _
                                                           "@studenttype", StudentType, _
                                                           "@maxhours", MaxHours, _
                                                           "@expiredate", ExpireDate.ToString("dd/MM/yyyy"), _
                                                           "@cbokodikoskentrou", cboKodikosKentrou, _
                                                           "@maxhourslimit", MaxHours, _
                                                           "@id1", "", _
                                                           "@id2", "", _
                                                           "@id3", "", _
                                                           "@sign", "", _
                                                           "@id4", "", _
                                                           "@id5", "", _
                                                           "@id6", "", _
                                                           "@currentdate", OnDateTime, _
                                                           "@otherinfo", OtherInfo, _
                                                           "@SpecialCategory", SpecialCategory), _
                                                           rm, True, myConn, myTrans, -1)

                    ' A result of zero or less means the insert failed. Any larger value is taken
                    ' as the new RealID, for example 57, and MaxComputersDBAllowed simply holds
                    ' that same number from here on.
                    If result > 0 Then
                        Dim MaxComputersDBAllowed As Integer
                        MaxComputersDBAllowed = result

                        ' Each encrypted value pairs with a plain column: ID1 holds MaxHours, ID2
                        ' the expire date as dd/MM/yyyy, and ID3 the starting TotalHours of 0. ID5
                        ' also holds MaxHours, the same value that UserExtend and
                        ' UpdateUserExpireDateAndMaxHours later write there.
                        MaxHoursEncrypted = Enc.EncryptString(CStr(MaxHours))

                        ExpireDateEncrypted = Enc.EncryptString(ExpireDate.ToString("dd/MM/yyyy"))

                        TotalHoursEncrypted = Enc.EncryptString(CStr(0))

                        TotalDaysEncrypted = Enc.EncryptString(CStr(MaxHours))

                        ' The three identity strings all start with the RealID. With RealID 57,
                        ' user name papad and center 3, Sign encrypts "57 papad", ID4 encrypts "57
                        ' papad " followed by the password, and ID6 encrypts "57 3 papad Logged
                        ' Out". Changing the name, password or center without rebuilding them
                        ' would leave them describing the old values, which is why UpdateUser
                        ' recomputes all three.
                        sgn = Enc.EncryptString(CStr(MaxComputersDBAllowed) & " " & UserName)

                        id1 = Enc.EncryptString(CStr(MaxComputersDBAllowed) & " " & UserName & " " & Password)

                        id2 = Enc.EncryptString(CStr(MaxComputersDBAllowed) & " " & CStr(cboKodikosKentrou) & " " & UserName & " Logged Out")

                        ' Local id1 is written to column ID4 and local id2 to column ID6.
                        ' MaxHoursEncrypted, ExpireDateEncrypted, TotalHoursEncrypted and
                        ' TotalDaysEncrypted go to ID1, ID2, ID3 and ID5. The same statement sets
                        ' ID equal to RealID, so for users created here both identifiers match.
                        ' Exactly one affected row is required.
                        If mysServ.ExecuteSqlCommand("UPDATE " & tblUsers & " " & _
                                       "SET `ID`=@uRealID, " & _
                                       "`ID1`=@id1, " & _
                                       "`ID2`=@id2, " & _
                                       "`ID3`=@id3, " & _
                                       "`Sign`=@sign, " & _
                                       "`ID4`=@id4, " & _
                                       "`ID5`=@id5, " & _
                                       "`ID6`=@id6 " & _
                                       "WHERE `RealID` = @uRealID LIMIT 1", myS.GetParamArrayList("@uRealID", result, _
                                                           "@id1", MaxHoursEncrypted, _
                                                           "@id2", ExpireDateEncrypted, _
                                                           "@id3", TotalHoursEncrypted, _
                                                           "@sign", sgn, _
                                                           "@id4", id1, _
                                                           "@id5", TotalDaysEncrypted, _
                                                           "@id6", id2), rm, _
                                                           False, myConn, myTrans) = 1 Then

                            'store realid of the created student
                            uIDCreated = result
                            ' Both output values are the RealID, because the statement above has
                            ' just set ID to it.
                            uRealIDCreated = result


                            ' The old and new user/center pairs are identical here, so the delete
                            ' step inside SetUserEnotites normally finds nothing for a fresh ID
                            ' before it inserts the module rows.
                            If SetUserEnotites(MaxComputersDBAllowed, cboKodikosKentrou, MaxComputersDBAllowed, cboKodikosKentrou, result, StudentEnotites, rm, mysServ, myConn, myTrans) = True Then

                                ' SetUserEnotites can return True while rm still holds text,
                                ' either from its insert call or carried in from the update above.
                                ' Any non-empty rm is therefore treated as a failure too.
                                If rm = "" Then
                                    ' With the last flag set to True, SetUserHelpVideoOptions
                                    ' inserts a row holding only cboUserRealID. The nine zero
                                    ' arguments are ignored on that path and the table's column
                                    ' defaults apply. The first argument is the RealID.
                                    If SetUserHelpVideoOptions(MaxComputersDBAllowed, 0, 0, 0, 0, 0, 0, 0, 0, 0, myServ:=myServ, myConn:=myConn, myTrans:=myTrans, OnCreateRejectAllParamsGivenAndSetDefaultFromOnlineTable:=True) Then
                                        CreateUser = True
                                    Else
                                        CreateUser = False
                                        ' SetUserHelpVideoOptions has already written its reason
                                        ' to ErrorMessage, and this line only adds a prefix.
                                        ErrorMessage = "CreateUser. " & ErrorMessage
                                    End If
                                Else
                                    CreateUser = False
                                    ErrorMessage = "CreateUser. " & rm
                                End If
                            Else
                                CreateUser = False
                                ' By now the tblUsers row and its encrypted columns exist. A False
                                ' here therefore leaves a user without module rows unless the
                                ' caller rolls back its transaction.
                                ErrorMessage = "Όλα τα δεδομένα του χρήστη αποθηκεύτηκαν χωρίς πρόβλημα αλλά όχι οι ενότητες : " & rm
                            End If

                        Else
                            CreateUser = False
                            ErrorMessage = "CreateUser. " & rm
                        End If
                    Else
                        CreateUser = False
                        ErrorMessage = "CreateUser. " & rm
                    End If

                Else
                    CreateUser = False
                    ErrorMessage = "Το όνομα χρήστη " & UserName & " υπάρχει ήδη. Θα πρέπει να το αλλάξετε ώστε να αποθηκεύσετε αυτόν τον χρήστη."
                End If

            Else
                CreateUser = False
                ErrorMessage = "Κανένα από τα στοιχεία του μαθητή δεν μπορεί να είναι κενό (όνομα, επώνυμο, username, password). Επίσης δεν είναι δυνατό οι ώρες να είναι μηδέν ή λιγότερες ούτε ο κωδικός του κέντρου να είναι μικρότερος από το μηδέν." & _
                               "Διορθώστε όποια από τα πεδία δεν συμφωνούν με τα παραπάνω και δοκιμάστε ξανά. Ο χρήστης δεν αποθηκεύτηκε."
            End If

        Catch ex As Exception
            ' Only the exception path rolls back the caller's transaction here. Every other False
            ' leaves the transaction open for the caller to commit or roll back. After an
            ' exception the transaction has already been rolled back.
            If Not (myTrans Is Nothing) Then
                myTrans.Rollback()
            End If
            CreateUser = False
            ErrorMessage = "Σφάλμα κατά την δημιουργία του μαθητή : " & ex.Message
        End Try


    End Function

    ''' <summary>
    ''' Replaces a student's module rows. It first deletes every row under (ExistingUserID,
    ''' ExistingcboKodikosKentrou), then inserts one row per StudentEnotites row under (userID,
    ''' cboKodikosKentrou), with cboUserRealID attached to each. Keeping the two pairs separate lets
    ''' UpdateUser move a student's modules to another center in one call. Failure text goes to rm,
    ''' except what DeleteAllUserEnotites itself writes to ErrorMessage.
    ''' </summary>
    Private Function SetUserEnotites(ByVal ExistingUserID As Integer, _
                                    ByVal ExistingcboKodikosKentrou As Integer, _
                                    ByVal userID As Integer, ByVal cboKodikosKentrou As Integer, _
                                    ByVal cboUserRealID As Integer, _
                                    ByVal StudentEnotites As DataTable, _
                                    ByRef rm As String, _
                                    Optional ByVal myServ As mySQLServer = Nothing, _
                                    Optional ByVal myConn As MySqlConnection = Nothing, _
                                    Optional ByVal myTrans As MySqlTransaction = Nothing) As Boolean


        SetUserEnotites = False

        Try


            Dim sQ, Sign2 As String
            Dim i As Integer

            Dim b As mySQLServer
            If myServ Is Nothing Then
                b = myS
            Else
                b = myServ
            End If


            'αποθήκευση στον validation server
            If DeleteAllUserEnotites(ExistingUserID, ExistingcboKodikosKentrou, b, myConn, myTrans) = True Then

                ' An empty table is a valid request. After the delete the student simply has no
                ' modules, and True is returned without an insert.
                If StudentEnotites.Rows.Count = 0 Then
                    SetUserEnotites = True
                    Exit Function
                End If

                ' The shared @id2 value is the encryption of "0" and is the same for every module
                ' row.
                Sign2 = Enc.EncryptString(CStr(0))

                ' A single multi-row INSERT stores all modules in one statement. On every row,
                ' Complete, Certified, Bought and ActivatedBefore start at 0, and WebAccessible
                ' and HomeAccessible start at -1.
                sQ = "INSERT INTO `" & tblEnotitesUsers & "` (`cboEnotitaID`, `cboUserRealID`, `cboUserID`, `cboKodikosKentrou`, " & _
                    "`Sign`, `ID2`, `Visible`, `Accessible`, `UsePlan`, `cboEduPlanID`, `Complete`, `Certified`, `Bought`, `ActivatedBefore`, `WebAccessible`, `HomeAccessible`) VALUES "
                For i = 0 To StudentEnotites.Rows.Count - 1
                    ' Placeholders carry the row index, so three modules produce @cboEnotitaID0 to
                    ' @cboEnotitaID2, @Sign0 to @Sign2 and so on. The user, RealID, center and
                    ' @id2 placeholders are shared by all rows.
                    sQ = sQ & "(@cboEnotitaID" & i & ", @cboUserRealID, @cboUserID, @cboKodikosKentrou, @Sign" & i & ", @id2, @Visible" & i & ", @Accessible" & i & ", @useplan" & i & ", @cboeduplanid" & i & ", 0, 0, 0, 0, -1, -1),"
                Next
                ' Removes the comma after the last VALUES group. The empty case has already
                ' returned, so at least one group and its comma are always present here.
                sQ = sQ.Remove(sQ.Length - 1, 1)

                Dim params As ArrayList
                params = New ArrayList
                Dim p As mySQLServer.SqlParam

                p.ParamName = "@cboUserID"
                p.ParamValue = userID
                params.Add(p)
                p.ParamName = "@cboUserRealID"
                p.ParamValue = cboUserRealID
                params.Add(p)
                p.ParamName = "@cboKodikosKentrou"
                p.ParamValue = cboKodikosKentrou
                params.Add(p)
                p.ParamName = "@id2"
                p.ParamValue = Sign2
                params.Add(p)

                For i = 0 To StudentEnotites.Rows.Count - 1


                    ' Every StudentEnotites row must have the columns cboEnotitaID, UsePlan,
                    ' cboEduPlanID, Visible and Accessible. A missing column, or a DBNull that
                    ' CBool cannot convert, raises an exception that ends in the Catch below,
                    ' which rolls back the caller's transaction.
                    p.ParamName = "@cboEnotitaID" & i
                    p.ParamValue = StudentEnotites.Rows(i)("cboEnotitaID")
                    params.Add(p)

                    ' The per-module Sign ties module, user and center together: module 12 for
                    ' user 57 in center 3 encrypts "12 57 3". It uses the new userID and center,
                    ' so rows moved to another center get a signature that matches their new
                    ' center.
                    Sign2 = Enc.EncryptString(CStr(StudentEnotites.Rows(i)("cboEnotitaID") & " " & userID & " " & cboKodikosKentrou))
                    p.ParamName = "@Sign" & i
                    p.ParamValue = Sign2
                    params.Add(p)


                    p.ParamName = "@useplan" & i
                    ' UsePlan, Visible and Accessible all go through ConvertBooleanToMySqlValue
                    ' with -1 as the second argument. The option methods further down pass 1
                    ' instead.
                    p.ParamValue = mySQLServer.ConvertBooleanToMySqlValue(CBool(StudentEnotites.Rows(i)("UsePlan")), -1)
                    params.Add(p)

                    p.ParamName = "@cboeduplanid" & i
                    p.ParamValue = StudentEnotites.Rows(i)("cboEduPlanID")
                    params.Add(p)

                    p.ParamName = "@Visible" & i
                    p.ParamValue = mySQLServer.ConvertBooleanToMySqlValue(CBool(StudentEnotites.Rows(i)("Visible")), -1)
                    params.Add(p)

                    p.ParamName = "@Accessible" & i
                    p.ParamValue = mySQLServer.ConvertBooleanToMySqlValue(CBool(StudentEnotites.Rows(i)("Accessible")), -1)
                    params.Add(p)


                Next

                ' Any positive affected count is taken as success. The count is not compared with
                ' the number of modules sent.
                If b.ExecuteSqlCommand(sQ, params, rm, False, myConn, myTrans) > 0 Then
                    SetUserEnotites = True
                Else
                    SetUserEnotites = False
                    rm = "Δεν ήταν δυνατό να αποθηκευτούν οι ενότητες που επιλέξατε. Έτσι ο χρήστης αυτή τη στιγμή δεν έχει πρόσβαση σε καμία ενότητα. Δοκιμάστε ν' αποθηκεύσετε  πάλι ώστε ν' αποθηκευτούν και οι ενότητες. " & rm
                End If


            Else
                ' DeleteAllUserEnotites has already written its own reason to ErrorMessage, and rm
                ' gets a separate summary that names the table.
                rm = "Δεν ήταν δυνατό να διαγραφούν οι ενότητες από τον " & tblEnotitesUsers & " και γι' αυτό και δεν αποθηκεύτηκαν εκεί οι αλλαγές."
                Exit Function
            End If


        Catch ex As Exception
            If Not (myTrans Is Nothing) Then
                myTrans.Rollback()
            End If
            SetUserEnotites = False
            rm = "Σφάλμα κατά την τοποθέτηση των ενοτήτων του μαθητή : " & ex.Message
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Inserts or updates the single help-video settings row kept per RealID. A SELECT decides
    ''' which branch runs, and the INSERT or UPDATE must then report exactly one row. The
    ''' defaults-only flag matters only on the insert branch. When a row already exists, the nine
    ''' given values are always written.
    ''' </summary>
    Public Function SetUserHelpVideoOptions(ByVal cboUserRealID As Integer, _
                    ByVal ProductHelpVideoVisible As Integer, _
                    ByVal PracticeTestHelpVideoVisible As Integer, _
                    ByVal ExamTestHelpVideoVisible As Integer, _
                    ByVal FirstTimesProductHelpVideoBehavior As Integer, _
                    ByVal FirstTimesProductHelpVideoCount As Integer, _
                    ByVal FirstTimesPracticeTestHelpVideoBehavior As Integer, _
                    ByVal FirstTimesPracticeTestHelpVideoCount As Integer, _
                    ByVal FirstTimesExamTestHelpVideoBehavior As Integer, _
                    ByVal FirstTimesExamTestHelpVideoCount As Integer, _
                    Optional ByVal myServ As mySQLServer = Nothing, _
                    Optional ByVal myConn As MySqlConnection = Nothing, _
                    Optional ByVal myTrans As MySqlTransaction = Nothing, _
                    Optional ByVal OnCreateRejectAllParamsGivenAndSetDefaultFromOnlineTable As Boolean = False) As Boolean


        SetUserHelpVideoOptions = False

        Try

            Dim rr As String
            Dim sql As String
            Dim res As Integer
            Dim b As mySQLServer
            If myServ Is Nothing Then
                b = myS
            Else
                b = myServ
            End If


            rr = ""
            ' If several rows share this RealID, the update branch runs and the UPDATE changes all
            ' of them. Its count is then above 1, so the method returns False.
            sql = "SELECT `ID` FROM `garnero_athina`.`tblUsersParams_HelpVideos` WHERE `cboUserRealID` = '" & cboUserRealID & "'"

            Dim dt As DataTable = b.GetDataTable(sql, Nothing, rr, , , , myConn, myTrans)
            ' A Nothing table means the lookup failed, and its error text in rr goes to
            ' ErrorMessage.
            If dt Is Nothing = False Then

                If dt.Rows.Count = 0 Then
                    'do insert

                    If OnCreateRejectAllParamsGivenAndSetDefaultFromOnlineTable = False Then
                        sql = "INSERT INTO `garnero_athina`.`tblUsersParams_HelpVideos` (`cboUserRealID`, " & _
                        "`ProductHelpVideoVisible`, `PracticeTestHelpVideoVisible`, `ExamTestHelpVideoVisible`, " & _
                        "`FirstTimesProductHelpVideoBehavior`, `FirstTimesProductHelpVideoCount`, `FirstTimesPracticeTestHelpVideoBehavior`, " & _
                        "`FirstTimesPracticeTestHelpVideoCount`, `FirstTimesExamTestHelpVideoBehavior`, `FirstTimesExamTestHelpVideoCount`) " & _
                        "VALUES (@cboUserRealID, @ProductHelpVideoVisible, @PracticeTestHelpVideoVisible, @ExamTestHelpVideoVisible, " & _
                        "@FirstTimesProductHelpVideoBehavior, @FirstTimesProductHelpVideoCount, @FirstTimesPracticeTestHelpVideoBehavior, " & _
                        "@FirstTimesPracticeTestHelpVideoCount, @FirstTimesExamTestHelpVideoBehavior, @FirstTimesExamTestHelpVideoCount)"

                        res = b.ExecuteSqlCommand(sql, b.GetParamArrayList("@cboUserRealID", cboUserRealID, _
                                              "@ProductHelpVideoVisible", ProductHelpVideoVisible, _
                                              "@PracticeTestHelpVideoVisible", PracticeTestHelpVideoVisible, _
                                              "@ExamTestHelpVideoVisible", ExamTestHelpVideoVisible, _
                                              "@FirstTimesProductHelpVideoBehavior", FirstTimesProductHelpVideoBehavior, _
                                              "@FirstTimesProductHelpVideoCount", FirstTimesProductHelpVideoCount, _
                                              "@FirstTimesPracticeTestHelpVideoBehavior", FirstTimesPracticeTestHelpVideoBehavior, _
                                              "@FirstTimesPracticeTestHelpVideoCount", FirstTimesPracticeTestHelpVideoCount, _
                                              "@FirstTimesExamTestHelpVideoBehavior", FirstTimesExamTestHelpVideoBehavior, _
                                              "@FirstTimesExamTestHelpVideoCount", FirstTimesExamTestHelpVideoCount), rr, False, myConn, myTrans)

                    Else
                        ' Only cboUserRealID is written, so every other column takes the table's
                        ' default. CreateUser relies on this path by passing the flag as True.
                        sql = "INSERT INTO `garnero_athina`.`tblUsersParams_HelpVideos` " & _
                       "(`cboUserRealID`) VALUES (@cboUserRealID)"

                        res = b.ExecuteSqlCommand(sql, b.GetParamArrayList("@cboUserRealID", cboUserRealID), rr, False, myConn, myTrans)

                    End If


                Else
                    'Do update
                    sql = "UPDATE `garnero_athina`.`tblUsersParams_HelpVideos` " & _
                          "SET `ProductHelpVideoVisible`= @ProductHelpVideoVisible, " & _
                          "`PracticeTestHelpVideoVisible`=@PracticeTestHelpVideoVisible, " & _
                          "`ExamTestHelpVideoVisible`=@ExamTestHelpVideoVisible, " & _
                          "`FirstTimesProductHelpVideoBehavior`=@FirstTimesProductHelpVideoBehavior, " & _
                          "`FirstTimesProductHelpVideoCount`=@FirstTimesProductHelpVideoCount, " & _
                          "`FirstTimesPracticeTestHelpVideoBehavior`=@FirstTimesPracticeTestHelpVideoBehavior, " & _
                          "`FirstTimesPracticeTestHelpVideoCount`=@FirstTimesPracticeTestHelpVideoCount, " & _
                          "`FirstTimesExamTestHelpVideoBehavior`=@FirstTimesExamTestHelpVideoBehavior, " & _
                          "`FirstTimesExamTestHelpVideoCount`=@FirstTimesExamTestHelpVideoCount " & _
                          "WHERE `cboUserRealID` = '" & cboUserRealID & "'"

                    res = b.ExecuteSqlCommand(sql, b.GetParamArrayList("@ProductHelpVideoVisible", ProductHelpVideoVisible, _
                                              "@PracticeTestHelpVideoVisible", PracticeTestHelpVideoVisible, _
                                              "@ExamTestHelpVideoVisible", ExamTestHelpVideoVisible, _
                                              "@FirstTimesProductHelpVideoBehavior", FirstTimesProductHelpVideoBehavior, _
                                              "@FirstTimesProductHelpVideoCount", FirstTimesProductHelpVideoCount, _
                                              "@FirstTimesPracticeTestHelpVideoBehavior", FirstTimesPracticeTestHelpVideoBehavior, _
                                              "@FirstTimesPracticeTestHelpVideoCount", FirstTimesPracticeTestHelpVideoCount, _
                                              "@FirstTimesExamTestHelpVideoBehavior", FirstTimesExamTestHelpVideoBehavior, _
                                              "@FirstTimesExamTestHelpVideoCount", FirstTimesExamTestHelpVideoCount), rr, False, myConn, myTrans)

                End If


                ' Exactly one affected row is the only success value, for both the insert and the
                ' update branch.
                If res = 1 Then
                    SetUserHelpVideoOptions = True
                Else
                    ErrorMessage = "SetUserHelpVideoOptions : Σφάλμα κατά την εισαγωγή/ενημέρωση των παραμέτρων για τα βίντεο βοήθειας = " & rr
                End If

            Else
                ErrorMessage = "SetUserHelpVideoOptions : Σφάλμα κατά την αναζήτηση των των παραμέτρων για τα βίντεο βοήθειας = " & rr
            End If

        Catch ex As Exception
            SetUserHelpVideoOptions = False
            If Not (myTrans Is Nothing) Then
                myTrans.Rollback()
            End If
            ErrorMessage = "SetUserHelpVideoOptions : " & ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Uses the same insert-or-update pattern as SetUserHelpVideoOptions for the edu-plan options
    ''' row keyed by RealID. There is no defaults-only mode, so the four given values are written on
    ''' both branches. ForceOptions goes through ConvertBooleanToMySqlValue with 1, while
    ''' CertOption, LevelOption and TargetOption are stored as the Integers given.
    ''' </summary>
    Public Function SetUserEduplanOptions(ByVal cboUserRealID As Integer, _
                                          ByVal ForceOptions As Boolean, _
                                          ByVal CertOption As Integer, _
                                          ByVal LevelOption As Integer, _
                                          ByVal TargetOption As Integer, _
                                          Optional ByVal myServ As mySQLServer = Nothing, _
                                            Optional ByVal myConn As MySqlConnection = Nothing, _
                                            Optional ByVal myTrans As MySqlTransaction = Nothing) As Boolean


        SetUserEduplanOptions = False

        Try

            Dim rr As String
            Dim sql As String
            Dim res As Integer
            Dim b As mySQLServer
            If myServ Is Nothing Then
                b = myS
            Else
                b = myServ
            End If


            rr = ""
            sql = "SELECT `ID` FROM `garnero_athina`.`tblUsersEduPlanOptions` WHERE `cboUserRealID` = '" & cboUserRealID & "'"

            Dim dt As DataTable = b.GetDataTable(sql, Nothing, rr, , , , myConn, myTrans)
            If dt Is Nothing = False Then

                If dt.Rows.Count = 0 Then
                    'do insert

                    sql = "INSERT INTO `garnero_athina`.`tblUsersEduPlanOptions` (`cboUserRealID`, " & _
                    "`ForceOptions`, `CertOption`, `LevelOption`, `TargetOption`) VALUES (@cboUserRealID, " & _
                    "@ForceOptions, @CertOption, @LevelOption, @TargetOption)"

                    res = b.ExecuteSqlCommand(sql, b.GetParamArrayList("@cboUserRealID", cboUserRealID, _
                                          "@ForceOptions", mySQLServer.ConvertBooleanToMySqlValue(ForceOptions, 1), _
                                          "@CertOption", CertOption, _
                                          "@LevelOption", LevelOption, _
                                          "@TargetOption", TargetOption), rr, False, myConn, myTrans)
                Else
                    'Do update


                    sql = "UPDATE `garnero_athina`.`tblUsersEduPlanOptions` " & _
                          "SET `ForceOptions`= @ForceOptions, " & _
                          "`CertOption`=@CertOption, " & _
                          "`LevelOption`=@LevelOption, " & _
                          "`TargetOption`=@TargetOption " & _
                          "WHERE `cboUserRealID` = '" & cboUserRealID & "'"

                    res = b.ExecuteSqlCommand(sql, b.GetParamArrayList("@ForceOptions", mySQLServer.ConvertBooleanToMySqlValue(ForceOptions, 1), _
                                                                "@CertOption", CertOption, _
                                                                "@LevelOption", LevelOption, _
                                                                "@TargetOption", TargetOption), rr, False, myConn, myTrans)

                End If


                ' Any count other than 1, including 0, is treated as a failure, and the text in rr
                ' is put into ErrorMessage.
                If res = 1 Then
                    SetUserEduplanOptions = True
                Else
                    ErrorMessage = "SetUserEduplanOptions : Σφάλμα κατά την εισαγωγή/ενημέρωση του εκπαιδευτικού πλάνου = " & rr
                End If

            Else
                ErrorMessage = "SetUserEduplanOptions : Σφάλμα κατά την αναζήτηση των δεδομένων του εκπαιδευτικού πλάνου = " & rr
            End If

        Catch ex As Exception
            SetUserEduplanOptions = False
            If Not (myTrans Is Nothing) Then
                myTrans.Rollback()
            End If
            ErrorMessage = "SetUserEduplanOptions : " & ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Writes three settings rows for one RealID in a fixed order, each with the same
    ''' insert-or-update pattern. First come the three video flags, then FastTrack and its button,
    ''' then the cross-module test flags and RealExamSim. Each step must report exactly one row
    ''' before the next starts. A failure stops the chain and leaves the earlier tables written
    ''' unless the caller's transaction is rolled back.
    ''' </summary>
    Public Function SetUserAthinaOptions(ByVal cboUserRealID As Integer, _
                                          ByVal VideoLessonsEnabled As Boolean, _
                                          ByVal LessonsVideoAnswersEnabled As Boolean, _
                                          ByVal ExamTestsVideoAnswersEnabled As Boolean, _
                                          ByVal FastTrack As Integer, _
                                          ByVal FastTrackButtonVisible As Integer, _
                                          ByVal CrossEnotitesTestsEnabled As Integer, _
                                          ByVal CrossEnotitesTestsButtonVisible As Integer, _
                                          ByVal RealExamSim As Integer, _
                                          Optional ByVal myServ As mySQLServer = Nothing, _
                                            Optional ByVal myConn As MySqlConnection = Nothing, _
                                            Optional ByVal myTrans As MySqlTransaction = Nothing) As Boolean


        SetUserAthinaOptions = False

        Try

            Dim rr As String
            Dim sql As String
            Dim res As Integer
            Dim b As mySQLServer
            If myServ Is Nothing Then
                b = myS
            Else
                b = myServ
            End If


            rr = ""
            ' This first lookup covers only the three video flags. FastTrack and the general flags
            ' live in separate tables handled further down.
            sql = "SELECT `ID` FROM `garnero_athina`.`tblUsersAthinaOptions` WHERE `cboUserRealID` = '" & cboUserRealID & "'"

            Dim dt As DataTable = b.GetDataTable(sql, Nothing, rr, , , , myConn, myTrans)
            If dt Is Nothing = False Then

                If dt.Rows.Count = 0 Then
                    'do insert

                    sql = "INSERT INTO `garnero_athina`.`tblUsersAthinaOptions` (`cboUserRealID`, " & _
                    "`VideoLessonsEnabled`, `LessonsVideoAnswersEnabled`, `ExamTestsVideoAnswersEnabled`) VALUES (@cboUserRealID, " & _
                    "@VideoLessonsEnabled, @LessonsVideoAnswersEnabled, @ExamTestsVideoAnswersEnabled)"

                    ' The three Booleans go through ConvertBooleanToMySqlValue with 1. FastTrack,
                    ' the cross-module values and RealExamSim are later written as the Integers
                    ' given.
                    res = b.ExecuteSqlCommand(sql, b.GetParamArrayList("@cboUserRealID", cboUserRealID, _
                                          "@VideoLessonsEnabled", mySQLServer.ConvertBooleanToMySqlValue(VideoLessonsEnabled, 1), _
                                          "@LessonsVideoAnswersEnabled", mySQLServer.ConvertBooleanToMySqlValue(LessonsVideoAnswersEnabled, 1), _
                                          "@ExamTestsVideoAnswersEnabled", mySQLServer.ConvertBooleanToMySqlValue(ExamTestsVideoAnswersEnabled, 1)), rr, False, myConn, myTrans)
                Else
                    'Do update


                    sql = "UPDATE `garnero_athina`.`tblUsersAthinaOptions` " & _
                          "SET `VideoLessonsEnabled`= @VideoLessonsEnabled, " & _
                          "`LessonsVideoAnswersEnabled`=@LessonsVideoAnswersEnabled, " & _
                          "`ExamTestsVideoAnswersEnabled`=@ExamTestsVideoAnswersEnabled " & _
                          "WHERE `cboUserRealID` = '" & cboUserRealID & "'"

                    res = b.ExecuteSqlCommand(sql, b.GetParamArrayList("@VideoLessonsEnabled", mySQLServer.ConvertBooleanToMySqlValue(VideoLessonsEnabled, 1), _
                                                                "@LessonsVideoAnswersEnabled", mySQLServer.ConvertBooleanToMySqlValue(LessonsVideoAnswersEnabled, 1), _
                                                                       "@ExamTestsVideoAnswersEnabled", mySQLServer.ConvertBooleanToMySqlValue(ExamTestsVideoAnswersEnabled, 1)), rr, False, myConn, myTrans)
                End If


                If res = 1 Then

                    'FastTrack Options
                    sql = "SELECT `ID` FROM `garnero_athina`.`tblUsersParams_FastTrack` WHERE `cboUserRealID` = '" & cboUserRealID & "'"

                    ' Reached only after the first table has reported exactly one row.
                    Dim dt2 As DataTable = b.GetDataTable(sql, Nothing, rr, , , , myConn, myTrans)
                    If dt2 Is Nothing = False Then

                        ' res is reset to 0 before each later step, so that only this step's own
                        ' count decides whether the chain continues.
                        res = 0

                        If dt2.Rows.Count = 0 Then
                            'do insert

                            sql = "INSERT INTO `garnero_athina`.`tblUsersParams_FastTrack` (`cboUserRealID`, " & _
                            "`FastTrack`, `FastTrackButtonVisible`) VALUES (@cboUserRealID, " & _
                            "@FastTrack, @FastTrackButtonVisible)"

                            res = b.ExecuteSqlCommand(sql, b.GetParamArrayList("@cboUserRealID", cboUserRealID, _
                                                  "@FastTrack", FastTrack, _
                                                  "@FastTrackButtonVisible", FastTrackButtonVisible), rr, False, myConn, myTrans)
                        Else
                            'Do update


                            sql = "UPDATE `garnero_athina`.`tblUsersParams_FastTrack` " & _
                                  "SET `FastTrack` = @FastTrack, " & _
                                  "`FastTrackButtonVisible` = @FastTrackButtonVisible " & _
                                  "WHERE `cboUserRealID` = '" & cboUserRealID & "'"

                            res = b.ExecuteSqlCommand(sql, b.GetParamArrayList("@FastTrack", FastTrack, _
                                                                               "@FastTrackButtonVisible", FastTrackButtonVisible), rr, False, myConn, myTrans)
                        End If

                        ' The general-parameters step runs only when the FastTrack write has
                        ' reported exactly one row.
                        If res = 1 Then

                            'CrossEnotites Options
                            sql = "SELECT `ID` FROM `garnero_athina`.`tblUsersParams_General` WHERE `cboUserRealID` = '" & cboUserRealID & "'"

                            Dim dt3 As DataTable = b.GetDataTable(sql, Nothing, rr, , , , myConn, myTrans)
                            If dt3 Is Nothing = False Then

                                res = 0

                                If dt3.Rows.Count = 0 Then
                                    'do insert

                                    sql = "INSERT INTO `garnero_athina`.`tblUsersParams_General` (`cboUserRealID`, " & _
                                    "`CrossEnotitesTestsEnabled`, `CrossEnotitesTestsButtonVisible`, `RealExamSim`) VALUES (@cboUserRealID, " & _
                                    "@CrossEnotitesTestsEnabled, @CrossEnotitesTestsButtonVisible, @RealExamSim)"

                                    res = b.ExecuteSqlCommand(sql, b.GetParamArrayList("@cboUserRealID", cboUserRealID, _
                                                          "@CrossEnotitesTestsEnabled", CrossEnotitesTestsEnabled, _
                                                          "@CrossEnotitesTestsButtonVisible", CrossEnotitesTestsButtonVisible, _
                                                          "@RealExamSim", RealExamSim), rr, False, myConn, myTrans)
                                Else
                                    'Do update


                                    sql = "UPDATE `garnero_athina`.`tblUsersParams_General` " & _
                                          "SET `CrossEnotitesTestsEnabled` = @CrossEnotitesTestsEnabled, " & _
                                                                                                    "`CrossEnotitesTestsButtonVisible` = @CrossEnotitesTestsButtonVisible, " & _
                                                                                                    "`RealExamSim` = @RealExamSim " & _
                                                                                                    "WHERE `cboUserRealID` = '" & cboUserRealID & "'"

                                    res = b.ExecuteSqlCommand(sql, b.GetParamArrayList("@CrossEnotitesTestsEnabled", CrossEnotitesTestsEnabled, _
                                                                                       "@CrossEnotitesTestsButtonVisible", CrossEnotitesTestsButtonVisible, _
                                                                                       "@RealExamSim", RealExamSim), rr, False, myConn, myTrans)

                                End If

                                ' True is returned only here, once all three tables have each
                                ' reported exactly one row.
                                If res = 1 Then

                                    SetUserAthinaOptions = True
                                Else
                                    ErrorMessage = "SetUserAthinaOptions : Σφάλμα κατά την εισαγωγή/ενημέρωση των επιλογών user general =  " & rr
                                End If


                            Else
                                ErrorMessage = "SetUserAthinaOptions : Σφάλμα κατά την αναζήτηση των δεδομένων των επιλογών user general = " & rr
                            End If

                        Else

                            ErrorMessage = "SetUserAthinaOptions : Σφάλμα κατά την εισαγωγή/ενημέρωση των επιλογών fast track =  " & rr
                        End If
                    Else
                        ErrorMessage = "SetUserAthinaOptions : Σφάλμα κατά την αναζήτηση των δεδομένων των επιλογών fast track = " & rr
                    End If

                Else
                    ErrorMessage = "SetUserAthinaOptions : Σφάλμα κατά την εισαγωγή/ενημέρωση του εκπαιδευτικού πλάνου = " & rr
                End If

            Else
                ErrorMessage = "SetUserAthinaOptions : Σφάλμα κατά την αναζήτηση των δεδομένων του εκπαιδευτικού πλάνου = " & rr
            End If

        Catch ex As Exception
            SetUserAthinaOptions = False
            If Not (myTrans Is Nothing) Then
                myTrans.Rollback()
            End If
            ErrorMessage = "SetUserAthinaOptions : " & ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Renews a student's hours, expire date and student type on tblUsers by RealID and replaces
    ''' the module rows. When a product code is given, it also moves that code's row in
    ''' tblProductCodesGlobal to the new product and expire date. It does not check the usage
    ''' password and does not rebuild Sign, ID4 or ID6, because user name, password and center are
    ''' not changed here.
    ''' </summary>
    Public Function UserExtend(ByVal uRealID As Integer, ByVal uID As Integer, ByVal ucboKodikosKentrou As Integer, _
                               ByVal CurUserProductCode As String, _
                               ByVal NewMaxHours As Integer, ByVal NewExpireDate As Date, ByVal StudentType As Integer, ByVal NewcboAvailableProductsID As Integer, _
                               ByVal StudentEnotitesDT As DataTable, _
                               ByRef cboProductCodesGlobalIDUpdated As Integer, _
                               Optional ByVal myServ As mySQLServer = Nothing, _
                               Optional ByVal myConn As MySqlConnection = Nothing, _
                               Optional ByVal myTrans As MySqlTransaction = Nothing) As Boolean

        UserExtend = False


        Try

            Dim rm As String = ""
            Dim res As Integer
            Dim sql As String

            Dim b As mySQLServer
            If myServ Is Nothing Then
                b = myS
            Else
                b = myServ
            End If

            Dim mODecryp, pOption2Decryp, pOption5Decryp As String

            ' These three encrypted values follow CreateUser's column layout. ID1 and ID5 hold the
            ' new MaxHours and ID2 holds the new expire date as dd/MM/yyyy, so they stay in step
            ' with the plain MaxHours and ExpireDate set in the same statement.
            mODecryp = Enc.EncryptString(CStr(NewMaxHours))


            pOption2Decryp = Enc.EncryptString(NewExpireDate.ToString("dd/MM/yyyy"))


            pOption5Decryp = Enc.EncryptString(CStr(NewMaxHours))


            ' Besides the new limits, the update writes the product code into OtherInfo and sets
            ' Suspend, Finished and Stopped to 0, so an extended student is active again whatever
            ' those flags held before. MaxHoursLimit is set equal to MaxHours. TotalHours and ID3
            ' are left alone, so usage already counted carries over.
            sql = "UPDATE `garnero_athina`.`tblUsers` " & _
                  "SET `MaxHours`=@maxhours, " & _
                  "`MaxHoursLimit`=@maxhours, " & _
                  "`ExpireDate`=@ExpireDate, " & _
                  "`OtherInfo`=@OtherInfo, " & _
                  "`StudentType`=@StudentType, " & _
                  "`ID1`=@id1, " & _
                  "`ID2`=@id2, " & _
                  "`ID5`=@id5, " & _
                  "`Suspend`=0, " & _
                  "`Finished`=0, " & _
                  "`Stopped`=0 " & _
                  "WHERE `RealID` = @uRealID LIMIT 1"

            res = b.ExecuteSqlCommand(sql, b.GetParamArrayList("@maxhours", NewMaxHours, _
                                                             "@ExpireDate", NewExpireDate.ToString("dd/MM/yyyy"), _
                                                             "@OtherInfo", CurUserProductCode, _
                                                             "@StudentType", StudentType, _
                                                             "@uRealID", uRealID, _
                                                             "@id1", mODecryp, _
                                                             "@id2", pOption2Decryp, _
                                                             "@id5", pOption5Decryp), rm, False, myConn, myTrans)

            ' Stays -1 unless exactly one product-code row is found below, which tells the caller
            ' whether a code row was updated.
            cboProductCodesGlobalIDUpdated = -1

            If res = 1 Then

                ' Modules are replaced under the same user ID and center: the old rows are deleted
                ' and the set in StudentEnotitesDT is inserted.
                If SetUserEnotites(uID, ucboKodikosKentrou, uID, ucboKodikosKentrou, uRealID, StudentEnotitesDT, rm, b, myConn, myTrans) = True Then
                    ' An empty product code ends with success right after the module step.
                    If CurUserProductCode <> "" Then

                        'Περαιτέρω επέκταση των νέων cboProductCodesGlobalID στη βάση
                        sql = "SELECT `ID` FROM `garnero_athina`.`tblProductCodesGlobal` WHERE `ProductCode` = @productcode"

                        ' The code is looked up by its text to get its row ID. If zero or several
                        ' rows match, the function returns False without setting ErrorMessage, and
                        ' cboProductCodesGlobalIDUpdated stays -1.
                        Dim dt As DataTable = b.GetDataTable(sql, b.GetParamArrayList("@productcode", CurUserProductCode), rm, , , , myConn, myTrans)
                        If dt Is Nothing = False Then

                            If dt.Rows.Count = 1 Then

                                cboProductCodesGlobalIDUpdated = dt.Rows(0)("ID")

                                ' The statement and its parameters are passed to
                                ' cManager.UpdateProductCode together with the same server,
                                ' connection and transaction. The expire date here is formatted
                                ' yyyy/MM/dd, unlike the dd/MM/yyyy text stored in tblUsers.
                                sql = "UPDATE `garnero_athina`.`tblProductCodesGlobal` SET `cboAvailableProductsID` = @cboAvailableProductsID, `ExpireDate` = @ExpireDate WHERE `ID` = '" & dt.Rows(0)("ID") & _
                                "'"
                                If cManager.UpdateProductCode(dt.Rows(0)("ID"), sql, b.GetParamArrayList("@ExpireDate", NewExpireDate.ToString("yyyy/MM/dd"), _
                                                                                                         "@cboAvailableProductsID", NewcboAvailableProductsID), _
                                                                                                         b, myConn, myTrans) = True Then
                                    UserExtend = True
                                Else

                                    ' On failure, the codes manager's own error text is copied
                                    ' into ErrorMessage.
                                    ErrorMessage = "Σφάλμα κατά την ενημέρωση της ημερομηνίας λήξης του συσχετισμένου κωδικού προϊόντος. Σφάλμα : " & cManager.GetErrorMessage

                                End If

                            End If

                        Else

                            ErrorMessage = "Σφάλμα κατά την αναζήτηση του συσχετιζόμενου κωδικού προϊόντος. Σφάλμα : " & rm

                            Exit Function

                        End If

                    Else
                        UserExtend = True
                    End If

                Else
                    UserExtend = False
                    ErrorMessage = "Σφάλμα κατά την ενημέρωση των ενοτήτων του μαθητή : " & rm

                    Exit Function
                End If

            Else
                UserExtend = False
                ErrorMessage = "Σφάλμα κατά την επέκταση του λογαριασμού του μαθητή : " & rm

                Exit Function
            End If


        Catch ex As Exception
            UserExtend = False
            If Not (myTrans Is Nothing) Then
                myTrans.Rollback()
            End If
            ErrorMessage = "UserExtend : " & ex.Message

            Exit Function
        End Try



    End Function

    ''' <summary>
    ''' Copies one row into a Hashtable keyed by column name and skips DBNull columns. A NULL column
    ''' is therefore absent from the table, and reading that key returns Nothing rather than DBNull.
    ''' Any exception returns Nothing, which GetUserData treats as a read failure.
    ''' </summary>
    Private Function ConvertRowToHashTable(ByVal r As DataRow) As Hashtable
        Try
            Dim bcHsTbl As New Hashtable
            Dim ii As Integer
            For ii = 0 To r.Table.Columns.Count - 1
                If IsDBNull(r(r.Table.Columns(ii).ColumnName)) = False Then
                    bcHsTbl.Add(r.Table.Columns(ii).ColumnName, r(r.Table.Columns(ii).ColumnName))
                End If
            Next
            ConvertRowToHashTable = bcHsTbl
        Catch ex As Exception
            ConvertRowToHashTable = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Loads the user row by name into UserFields and the user's module rows into UserEnotites.
    ''' Modules are matched on the user's ID and center, not on RealID, and are sorted by
    ''' cboEnotitaID. An empty module list still counts as success. On failure the ByRef arguments
    ''' may already be overwritten, for example UserFields filled while UserEnotites is Nothing.
    ''' </summary>
    Public Function GetUserData(ByVal UserName As String, ByRef UserFields As Hashtable, ByRef UserEnotites As DataTable) As Boolean
        GetUserData = False

        If IsUsagePasswordOK() = False Then Exit Function

        GetUserData = False

        Dim rm As String = ""
        Dim datat As DataTable
        datat = myS.GetDataTable("SELECT * FROM `" & tblUsers & "` WHERE `UserName` = @username", myS.GetParamArrayList("@username", UserName), rm)
        ' Zero rows and several rows with this name are both reported as the user not being found.
        If datat IsNot Nothing AndAlso datat.Rows.Count = 1 Then
            UserFields = ConvertRowToHashTable(datat.Rows(0))
            If UserFields Is Nothing = False Then
                ' If ID or cboKodikosKentrou was NULL in the user row, it is missing from the
                ' Hashtable and Nothing is passed as that parameter's value.
                UserEnotites = myS.GetDataTable("SELECT * FROM `tblEnotitesUsers` WHERE `cboUserID` = @uid AND `cboKodikosKentrou` = @cboKodikosKentrou ORDER BY `cboEnotitaID`", myS.GetParamArrayList("@uid", UserFields("ID"), "@cboKodikosKentrou", UserFields("cboKodikosKentrou")), rm)
                If UserEnotites IsNot Nothing Then
                    GetUserData = True
                Else
                    ErrorMessage = "Δεν ήταν δυνατό να διαβαστούν οι ενότητες του μαθητή. " & rm
                End If
            Else
                ErrorMessage = "Δεν ήταν δυνατό να διαβαστούν τα δεδομένα του μαθητή."
            End If
        Else
            ErrorMessage = "Δεν βρέθηκε μαθητής με username " & UserName
        End If


    End Function

    ''' <summary>
    ''' Deletes every module row for one user ID and center. Success is judged only by an empty rm,
    ''' not by the row count, so deleting zero rows counts as success. On an exception the result
    ''' stays False and the caller's transaction is rolled back.
    ''' </summary>
    Private Function DeleteAllUserEnotites(ByVal userID As Integer, ByVal cboKodikosKentrou As Integer, _
                                           Optional ByVal myServ As mySQLServer = Nothing, _
                                            Optional ByVal myConn As MySqlConnection = Nothing, _
                                            Optional ByVal myTrans As MySqlTransaction = Nothing) As Boolean

        DeleteAllUserEnotites = False

        Try

            Dim sql As String
            Dim rm As String = ""

            Dim b As mySQLServer
            If myServ Is Nothing Then
                b = myS
            Else
                b = myServ
            End If

            sql = "DELETE FROM `" & tblEnotitesUsers & "` WHERE `cboUserID` = @userid AND `cboKodikosKentrou` = @cboKodikosKentrou"
            b.ExecuteSqlCommand(sql, myS.GetParamArrayList("@userid", userID, "@cboKodikosKentrou", cboKodikosKentrou), rm, False, myConn, myTrans)

            If rm = "" Then
                DeleteAllUserEnotites = True
            Else
                DeleteAllUserEnotites = False
                ErrorMessage = "DeleteAllUserEnotites. " & rm
            End If

        Catch ex As Exception
            If Not (myTrans Is Nothing) Then
                myTrans.Rollback()
            End If
            ErrorMessage = "DeleteAllUserEnotites. " & ex.Message

        End Try

    End Function

    ''' <summary>
    ''' Rewrites every editable tblUsers column of the row found by ExistingUserName, then replaces
    ''' its module rows. The user name may change only to one that no row already has. The ID and
    ''' RealID columns are not changed here, so ExistinguID and ExistinguRealID identify the same
    ''' student before and after the call.
    ''' </summary>
    Public Function UpdateUser(ByVal ExistingUserName As String, _
                               ByVal ExistinguID As Integer, ByVal ExistingcboKodikosKentrou As Integer, ByVal ExistinguRealID As Integer, _
                           ByVal fName As String, _
                           ByVal SurName As String, _
                           ByVal Phones As String, _
                           ByVal UserName As String, _
                           ByVal Password As String, _
                           ByVal Suspend As Boolean, _
                           ByVal Finished As Boolean, _
                           ByVal Stopped As Boolean, _
                           ByVal DisableReason As String, _
                           ByVal StudentMessage As String, _
                           ByVal StrictEduPath As Boolean, _
                           ByVal StudentType As Integer, _
                           ByVal MaxHours As Integer, _
                           ByVal ExpireDate As Date, _
                           ByVal cboKodikosKentrou As Integer, _
                           ByVal OtherInfo As String, _
                           ByVal SpecialCategory As String, _
                           ByVal StudentEnotites As DataTable, _
                           Optional ByVal myServ As mySQLServer = Nothing, _
                               Optional ByVal myConn As MySqlConnection = Nothing, _
                               Optional ByVal myTrans As MySqlTransaction = Nothing) As Boolean


        UpdateUser = False

        If IsUsagePasswordOK() = False Then Exit Function

        Try

            If UserExists(ExistingUserName) = True Then
                ' Keeping the same name skips the second lookup, while a new name must not exist
                ' yet. Both existence checks run through myS outside the caller's transaction.
                If ExistingUserName = UserName OrElse (ExistingUserName <> UserName AndAlso UserExists(UserName) = False) Then
                    Dim rm As String = ""
                    Dim result As Integer
                    Dim MaxHoursEncrypted, ExpireDateEncrypted, TotalHoursEncrypted, TotalDaysEncrypted, StartDateEncrypted, EndDateEncrypted As String
                    Dim id1, id5, id2, id3, sgn, id4, id6, SQL As String
                    Dim susp, fin, [stop], sinpa As Integer

                    ' ID1 gets MaxHours, ID2 the expire date, and ID5 MaxHours again through
                    ' TotalHoursEncrypted. ID3 is not in the UPDATE, so the encrypted usage
                    ' counter set at creation or by ResetUser is kept.
                    MaxHoursEncrypted = Enc.EncryptString(CStr(MaxHours))


                    ExpireDateEncrypted = Enc.EncryptString(ExpireDate.ToString("dd/MM/yyyy"))


                    TotalHoursEncrypted = Enc.EncryptString(CStr(MaxHours))


                    ' Sign, ID4 and ID6 are rebuilt from the existing ID plus the new name,
                    ' password and center. For example, ID 57 moving to center 5 as papad2 gives
                    ' "57 papad2", "57 papad2 " followed by the password, and "57 5 papad2 Logged
                    ' Out".
                    sgn = Enc.EncryptString(CStr(ExistinguID) & " " & UserName)

                    id1 = Enc.EncryptString(CStr(ExistinguID) & " " & UserName & " " & Password)

                    id2 = Enc.EncryptString(CStr(ExistinguID) & " " & CStr(cboKodikosKentrou) & " " & UserName & " Logged Out")

                    Dim OnDateTime As String = onDT.GetMySQLOnlineDateTime(UseOnlyWebPageForDateTime)

                    susp = 0
                    If Suspend = True Then susp = -1
                    fin = 0
                    If Finished = True Then fin = -1
                    [stop] = 0
                    If Stopped = True Then [stop] = -1
                    sinpa = 0
                    If StrictEduPath = True Then sinpa = -1

                    Dim b As mySQLServer
                    If myServ Is Nothing Then
                        b = myS
                    Else
                        b = myServ
                    End If

                    ' The row is found by the old user name because the new one is not stored yet.
                    ' LIMIT 1 caps the change at one row, and the code below requires exactly one
                    ' affected row.
                    SQL = "UPDATE " & tblUsers & " SET " & _
                   "`Name` = @fname, " & _
                   "`SurName` = @surname, " & _
                   "`Phones` = @phones, " & _
                   "`UserName` = @username, " & _
                   "`Password` = @password, " & _
                   "`Suspend` = @suspend, " & _
                   "`Finished` = @finished, " & _
                   "`Stopped` = @stopped, " & _
                   "`DisableReason` = @disablereason, " & _
                   "`StudentMessage` = @studentmessage, " & _
                   "`StrictEduPath` = @strictedupath, " & _
                   "`StudentType` = @studenttype, " & _
                   "`MaxHours` = @maxhours, " & _
                   "`ExpireDate` = @expiredate, " & _
                   "`cboKodikosKentrou` = @cbokodikoskentrou, " & _
                   "`MaxHoursLimit` = @maxhourslimit, " & _
                   "`ID1` = @id1, " & _
                   "`ID2` = @id2, " & _
                   "`Sign` = @sign, " & _
                   "`ID4` = @id4, " & _
                   "`ID5` = @id5, " & _
                   "`ID6` = @id6, " & _
                   "`OtherInfo` = @otherinfo, " & _
                   "`SpecialCategory` = @SpecialCategory " & _
                   "WHERE `UserName` = @oldusername LIMIT 1"

                    result = b.ExecuteSqlCommand(SQL, b.GetParamArrayList("@fname", fName, _
                                                                                    "@surname", SurName, _
                                                                                    "@phones", Phones, _
                                                                                    "@username", UserName, _
                                                                                    "@password", Password, _
                                                                                    "@suspend", susp, _
                                                                                    "@finished", fin, _
                                                                                    "@stopped", [stop], _
                                                                                    "@disablereason", DisableReason, _
                                                                                    "@studentmessage", StudentMessage, _
                                                                                    "@strictedupath", sinpa, _
                                                                                    "@studenttype", StudentType, _
                                                                                    "@maxhours", MaxHours, _
                                                                                    "@expiredate", ExpireDate.ToString("dd/MM/yyyy"), _
                                                                                    "@cbokodikoskentrou", cboKodikosKentrou, _
                                                                                    "@maxhourslimit", MaxHours, _
                                                                                    "@id1", MaxHoursEncrypted, _
                                                                                    "@id2", ExpireDateEncrypted, _
                                                                                    "@sign", sgn, _
                                                                                    "@id4", id1, _
                                                                                    "@id5", TotalHoursEncrypted, _
                                                                                    "@id6", id2, _
                                                                                    "@oldusername", ExistingUserName, _
                                                                                    "@otherinfo", OtherInfo, _
                                                                                    "@SpecialCategory", SpecialCategory), rm, False, myConn, myTrans)

                    If result = 1 Then

                        ' Old rows are deleted under the existing ID and the old center, then
                        ' inserted under the same ID with the new center, so a center change moves
                        ' the modules. For example, rows keyed (57, 3) become (57, 5).
                        If SetUserEnotites(ExistinguID, ExistingcboKodikosKentrou, ExistinguID, cboKodikosKentrou, ExistinguRealID, StudentEnotites, rm, b, myConn, myTrans) = True Then
                            UpdateUser = True
                        Else
                            UpdateUser = False
                            ' The message says the record was updated because the tblUsers change
                            ' has already been made before the module step failed.
                            ErrorMessage = "Η εγγραφή του μαθητή ενημερώθηκε. " & rm
                        End If

                    Else
                        UpdateUser = False
                        ErrorMessage = "Σφάλμα κατά την διαδικασία της ενημέρωσης. " & rm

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
            If Not (myTrans Is Nothing) Then
                myTrans.Rollback()
            End If
            ErrorMessage = "UpdateUser : " & ex.Message

        End Try


    End Function

    ''' <summary>
    ''' Updates only ExpireDate, MaxHours, MaxHoursLimit and their encrypted copies ID1, ID2 and ID5
    ''' for one RealID. Status flags, modules and product codes are left alone. The call is gated by
    ''' the usage password and first confirms that the RealID exists.
    ''' </summary>
    Public Function UpdateUserExpireDateAndMaxHours(ByVal UserRealID As Integer, _
                                                    ByVal ExpireDate As Date, ByVal MaxHours As Integer, _
                                                Optional ByVal myServ As mySQLServer = Nothing, _
                                                Optional ByVal myConn As MySqlConnection = Nothing, _
                                                Optional ByVal myTrans As MySqlTransaction = Nothing) As Boolean

        UpdateUserExpireDateAndMaxHours = False

        If IsUsagePasswordOK() = False Then Exit Function

        Try

            ' The RealID existence check runs through myS outside the caller's transaction.
            If UserExists(UserRealID) = True Then
                Dim rm As String = ""
                Dim result As Integer
                Dim MaxHoursEncrypted, ExpireDateEncrypted As String
                Dim id1, id5, id2 As String
                Dim SQL As String

                MaxHoursEncrypted = Enc.EncryptString(CStr(MaxHours))

                ExpireDateEncrypted = Enc.EncryptString(ExpireDate.ToString("dd/MM/yyyy"))

                ' ID1 and ID5 share one encrypted MaxHours string, following the layout CreateUser
                ' uses.
                id1 = MaxHoursEncrypted

                id2 = ExpireDateEncrypted

                id5 = MaxHoursEncrypted

                Dim b As mySQLServer
                If myServ Is Nothing Then
                    b = myS
                Else
                    b = myServ
                End If

                ' LIMIT 1 caps the change at one row, and the call succeeds only when exactly one
                ' row is reported.
                SQL = "UPDATE " & tblUsers & " SET " & _
               "`ExpireDate` = @expiredate, " & _
               "`MaxHours` = @maxhours, " & _
               "`MaxHoursLimit`= @maxhours, " & _
               "`ID1`= @id1, " & _
               "`ID2` = @id2, " & _
               "`ID5` = @id5 " & _
               "WHERE `RealID` = '" & UserRealID & "' LIMIT 1"


                result = b.ExecuteSqlCommand(SQL, b.GetParamArrayList("@expiredate", ExpireDate.ToString("dd/MM/yyyy"), _
                                                                                "@maxhours", MaxHours, _
                                                                                "@id1", MaxHoursEncrypted, _
                                                                                "@id2", ExpireDateEncrypted, _
                                                                                "@id5", id5), rm, False, myConn, myTrans)
                If result = 1 Then
                    UpdateUserExpireDateAndMaxHours = True
                Else
                    UpdateUserExpireDateAndMaxHours = False
                    ErrorMessage = "Σφάλμα κατά την διαδικασία της ενημέρωσης. " & rm

                End If
            Else
                UpdateUserExpireDateAndMaxHours = False
                ErrorMessage = "Ο χρήστης με RealID " & CStr(UserRealID) & " δεν υπάρχει. Δεν μπορεί να γίνει η ενημέρωση."

            End If
        Catch ex As Exception
            ' The Catch does not assign the result, which is still False from the first line.
            If Not (myTrans Is Nothing) Then
                myTrans.Rollback()
            End If
            ErrorMessage = "UpdateUserExpireDateAndMaxHours : " & ex.Message

        End Try


    End Function


    ''' <summary>
    ''' Removes a student and its dependent data in a fixed order. The order is: visits with
    ''' lessons, remaining visits, module rows, teacher links, the two options tables, every
    ''' tblUsersParams_ table, the tblUsers row, and finally the linked product code if one is
    ''' named. Each step runs only if the previous one left rm empty, so a failure stops the chain
    ''' and leaves the later data in place. All steps use myS, with the caller's connection and
    ''' transaction if given. There is no Catch, so exceptions reach the caller without a rollback
    ''' here.
    ''' </summary>
    Public Function DeleteUser(ByVal UserID As Integer, _
                               ByVal cboKodikosKentrou As Integer, _
                               ByVal cboStudentRealID As Integer, _
                               ByVal ProductCodeConnected As String, _
                               Optional ByVal ConnToUse As MySqlConnection = Nothing, _
                               Optional ByVal TransactionToUse As MySqlTransaction = Nothing) As Boolean

        If IsUsagePasswordOK() = False Then
            DeleteUser = False
            Exit Function
        End If

        Dim SQL As String
        DeleteUser = False
        Dim rm As String

        ' The multi-table DELETE removes visits together with their lessons. Because of the INNER
        ' JOIN, it only removes visits that have at least one lesson. The next statement removes
        ' the visits that have none.
        SQL = "DELETE " & tblVisits & ", " & tblLessons & " FROM " & tblVisits & " " & _
              "INNER JOIN " & tblLessons & " ON " & _
              tblVisits & ".ID = " & tblLessons & ".cboVisitID " & _
              "WHERE " & tblVisits & ".cboStudentID = @userid AND " & tblVisits & ".cboKodikosKentrou = @cbokodikoskentrou"
        myS.ExecuteSqlCommand(SQL, myS.GetParamArrayList("@userid", UserID, "@cbokodikoskentrou", cboKodikosKentrou), rm, , ConnToUse, TransactionToUse)

        If rm = "" Then

            SQL = "DELETE FROM " & tblVisits & " WHERE cboStudentID = @userid AND cboKodikosKentrou = @cbokodikoskentrou"
            myS.ExecuteSqlCommand(SQL, myS.GetParamArrayList("@userid", UserID, "@cbokodikoskentrou", cboKodikosKentrou), rm, , ConnToUse, TransactionToUse)

            If rm = "" Then
                SQL = "DELETE FROM " & tblEnotitesUsers & " WHERE cboUserID = @userid AND cboKodikosKentrou = @cboKodikosKentrou"
                myS.ExecuteSqlCommand(SQL, myS.GetParamArrayList("@userid", UserID, "@cbokodikoskentrou", cboKodikosKentrou), rm, , ConnToUse, TransactionToUse)

                If rm = "" Then

                    ' From this step on, rows are keyed by RealID instead of by user ID and
                    ' center.
                    SQL = "DELETE FROM `garnero_applications`.`tblGMUser_SingleStudentsSelect` WHERE `cboStudentRealID` = " & cboStudentRealID

                    myS.ExecuteSqlCommand(SQL, Nothing, rm, , ConnToUse, TransactionToUse)

                    If rm = "" Then
                        'delete from tblUsersAthinaOptions
                        SQL = "DELETE FROM `garnero_athina`.`tblUsersAthinaOptions` WHERE `cboUserRealID` = " & cboStudentRealID

                        myS.ExecuteSqlCommand(SQL, Nothing, rm, , ConnToUse, TransactionToUse)

                        If rm = "" Then
                            'delete from tblUserEduPlanOptions
                            SQL = "DELETE FROM `garnero_athina`.`tblUsersEduPlanOptions` WHERE `cboUserRealID` = " & cboStudentRealID

                            myS.ExecuteSqlCommand(SQL, Nothing, rm, , ConnToUse, TransactionToUse)

                            If rm = "" Then


                                'delete from garnero_athina.tblUserParams_%%%
                                Dim AthinaDS As DataSet = myS.GetAllDataTablesWithNameFormat("tblUsersParams_%", "WHERE `cboUserRealID` = " & cboStudentRealID)
                                Dim iii As Integer
                                For iii = 0 To AthinaDS.Tables.Count - 1

                                    SQL = "DELETE FROM `garnero_athina`.`" & AthinaDS.Tables(iii).TableName & "` WHERE `cboUserRealID` = " & cboStudentRealID

                                    myS.ExecuteSqlCommand(SQL, Nothing, rm, , ConnToUse, TransactionToUse)

                                    ' The first failing table stops the loop and puts its name in
                                    ' ErrorMessage. rm stays non-empty, which skips the user
                                    ' delete below.
                                    If rm <> "" Then
                                        ErrorMessage = "Σφάλμα στην διαγραφή των σχετικών εγγραφών του μαθητή από τον πίνακα " & AthinaDS.Tables(iii).TableName & " : " & rm
                                        Exit For
                                    End If
                                Next


                                If rm = "" Then

                                    ' The user row is deleted last, so if any dependent delete
                                    ' fails the student still exists and DeleteUser can be run
                                    ' again.
                                    SQL = "DELETE FROM " & tblUsers & " WHERE ID = @userid AND cboKodikosKentrou = @cboKodikosKentrou LIMIT 1"
                                    myS.ExecuteSqlCommand(SQL, myS.GetParamArrayList("@userid", UserID, "@cbokodikoskentrou", cboKodikosKentrou), rm, , ConnToUse, TransactionToUse)
                                    If rm = "" Then

                                        ' Failures in the product-code step are shown with MsgBox
                                        ' rather than stored in ErrorMessage, and the method
                                        ' returns False even though the student row has already
                                        ' been deleted.
                                        If ProductCodeConnected <> "" Then

                                            'επιχειρείται να διαγραφεί και ο κωδικός του προϊόντος που ήταν συνδεδεμένο
                                            SQL = "SELECT * FROM `tblProductCodesGlobal` WHERE `ProductCode` = @productcode"
                                            Dim d As DataTable = myS.GetDataTable(SQL, myS.GetParamArrayList("@productcode", ProductCodeConnected), rm, , , , ConnToUse, TransactionToUse)
                                            If d IsNot Nothing Then
                                                ' If no code matches and there was no lookup error,
                                                ' the call counts as success. A failed lookup that
                                                ' returns a Nothing table returns False without any
                                                ' message.
                                                If d.Rows.Count = 1 Then

                                                    'delete
                                                    If cManager.DeleteProductCode(d.Rows(0)("ID"), ConnToUse, TransactionToUse) = True Then
                                                        DeleteUser = True
                                                    Else
                                                        MsgBox("Σφάλμα κατά την διαγραφή του συσχετισμένου κωδικού προϊόντος. Σφάλμα : " & cManager.GetErrorMessage, MsgBoxStyle.Exclamation)
                                                    End If

                                                Else
                                                    If rm = "" Then
                                                        DeleteUser = True
                                                    Else
                                                        MsgBox("Σφάλμα κατά την αναζήτηση του συσχετιζόμενου κωδικού προϊόντος. Σφάλμα : " & rm, MsgBoxStyle.Exclamation)
                                                    End If
                                                End If
                                            End If
                                        Else
                                            DeleteUser = True
                                        End If
                                    Else
                                        DeleteUser = False
                                        ErrorMessage = "Σφάλμα κατά την διαγραφή της εγγραφής του μαθητή. Δοκιμάστε ξανά. [" & rm & "]"
                                    End If

                                Else
                                    DeleteUser = False
                                End If

                            Else
                                DeleteUser = False
                                ErrorMessage = "Σφάλμα κατά την διαγραφή των ρυθμίσεων του εκπαιδευτικού πλάνου του μαθητή. Δοκιμάστε ξανά. [" & rm & "]"
                            End If

                        Else

                            DeleteUser = False
                            ErrorMessage = "Σφάλμα κατά την διαγραφή των ρυθμίσεων της πλατφόρμας Αθηνά του μαθητή. Δοκιμάστε ξανά. [" & rm & "]"
                        End If
                    Else
                        DeleteUser = False
                        ErrorMessage = "Σφάλμα κατά την διαγραφή των συνδέσεων του μαθητή με καθηγητές. Δοκιμάστε ξανά. [" & rm & "]"
                    End If

                Else
                    DeleteUser = False
                    ErrorMessage = "Σφάλμα κατά την διαγραφή των ενοτήτων του μαθητή. Δοκιμάστε ξανά. [" & rm & "]"
                End If
            Else
                DeleteUser = False
                ErrorMessage = "Σφάλμα κατά την διαγραφή των sessions του μαθητή. Δοκιμάστε ξανά. [" & rm & "]"
            End If

        Else
            DeleteUser = False
            ErrorMessage = "Σφάλμα κατά την διαγραφή των sessions και εκπαιδευτικών αντικειμένων. Δοκιμάστε ξανά. [" & rm & "]"
        End If

    End Function

    ''' <summary>
    ''' Builds a login from Greek or Latin name text. It strips punctuation, lower-cases the text,
    ''' transliterates Greek to Latin and combines surname and name into a base user name.
    ''' Optionally it then adds a numeric suffix until the name is unused in tblUsers. The password
    ''' is random and does not depend on the name. Errors show a MsgBox and return False, leaving
    ''' UserName and Password unchanged.
    ''' </summary>
    Public Shared Function ProduceUsernamePassword(ByVal mySQLServerHost As String, _
                                                ByVal mySQLUsers As String, _
                                                ByVal mySQLUsersPasswords As String, _
                                                ByVal StudentName As String, ByVal StudentSurname As String, _
                                                        ByRef UserName As String, ByRef Password As String, _
                                                        Optional ByVal CheckIfUsernameExists As Boolean = True, _
                                                        Optional ByVal BaseUsernameLength As Integer = 10, _
                                                        Optional ByVal TotalPasswordLength As Integer = 6, _
                                                        Optional ByVal PasswordLetterPositionsCount As Integer = 2) As Boolean

        ProduceUsernamePassword = False

        Try

            ' These characters become a regex character class. The backslash escapes keep [, ] and
            ' \ literal inside the brackets.
            Dim spchar As String = "!@#$%^&*()_+-={}|;:'"",<.>/?`~¨΄\[\]\\"

            ' Lower-casing happens after stripping so that capital Greek letters reach the
            ' transliteration table, which lists only lower-case forms.
            StudentName = Regex.Replace(StudentName, "[" & spchar & "]", String.Empty)
            StudentName = StudentName.ToLower

            StudentSurname = Regex.Replace(StudentSurname, "[" & spchar & "]", String.Empty)
            StudentSurname = StudentSurname.ToLower


            ' Each row maps every character in its first string, accented forms included, to the
            ' Latin text in its second string. θ, ξ and ψ become two Latin letters, and spaces are
            ' dropped. Characters that are not listed, such as Latin letters and digits, pass
            ' through unchanged. So "Γιώργος" becomes "giorgos" and "Παπαδόπουλος" becomes
            ' "papadopoulos".
            Dim charsToReplace(,) As String = {{"αά", "a"}, {"β", "v"}, {"γ", "g"}, {"δ", "d"}, {"εέ", "e"}, _
                                               {"ζ", "z"}, {"ηή", "i"}, {"θ", "th"}, {"ιίϊΐ", "i"}, {"κ", "k"}, _
                                               {"λ", "l"}, {"μ", "m"}, {"ν", "n"}, {"ξ", "ks"}, {"οό", "o"}, _
                                               {"π", "p"}, {"ρ", "r"}, {"σς", "s"}, {"τ", "t"}, {"υύϋΰ", "u"}, _
                                               {"φ", "f"}, {"χ", "x"}, {"ψ", "ps"}, {"ωώ", "o"}, {" ", ""}}

            Dim c As Integer
            For c = 0 To UBound(charsToReplace)
                StudentName = Regex.Replace(StudentName, "[" & charsToReplace(c, 0) & "]", charsToReplace(c, 1))
            Next

            For c = 0 To UBound(charsToReplace)
                StudentSurname = Regex.Replace(StudentSurname, "[" & charsToReplace(c, 0) & "]", charsToReplace(c, 1))
            Next

            ' With the defaults, the base user name is at most 10 characters and the password is 6
            ' characters, 2 of them letters.
            Dim prUsername As String = SUTools.SingleUserTools.CombineToProduceUsername(StudentName, StudentSurname, BaseUsernameLength)
            Dim prPassword As String = SUTools.SingleUserTools.ProduceRandomPassword(PasswordLetterPositionsCount, TotalPasswordLength)

            If CheckIfUsernameExists = True Then
                ' As a shared method it has no instance to use, so it builds its own server helper
                ' from the connection arguments and the same key string the constructor uses.
                Dim myS As New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")

                Dim rm As String = ""
                Dim SQ As String = ""
                ' A prefix LIKE fetches every existing name that starts with the base, so the
                ' suffix search below runs in memory against one result set.
                SQ = "SELECT `UserName` FROM `garnero_athina`.`tblUsers` WHERE `UserName` LIKE @username"
                Dim dd As DataTable = myS.GetDataTable(SQ, myS.GetParamArrayList("@username", prUsername & "%"), rm)
                If dd Is Nothing = False Then
                    If dd.Rows.Count > 0 Then
                        'ελέγχεται η μοναδικότητα του παραγόμενου Username
                        Dim checkingUser As String = prUsername
                        Dim i As Integer = 1
                        Dim userNameok As Boolean = False
                        ' Tries the base name, then base1, base2 and so on, until a candidate is
                        ' not in the fetched list. If papadopogi and papadopogi1 exist, the result
                        ' is papadopogi2. The list is finite and each candidate is new, so the
                        ' loop always ends.
                        While userNameok = False
                            If dd.Select("UserName = '" & checkingUser & "'").Count = 0 Then
                                'το παραγόμενο username δεν υπάρχει
                                prUsername = checkingUser
                                userNameok = True
                            Else
                                'το παραγόμενο username υπάρχει
                                checkingUser = prUsername & CStr(i)
                                i += 1
                            End If
                        End While
                    End If

                    ' CreateUser repeats the existence check, so a name taken after this lookup is
                    ' still refused there.
                    UserName = prUsername
                    Password = prPassword
                    ProduceUsernamePassword = True
                Else
                    MsgBox("Σφάλμα κατά τον έλεγχο της μοναδικότητας του username : " & rm, MsgBoxStyle.Exclamation)
                End If
            Else
                UserName = prUsername
                Password = prPassword
                ProduceUsernamePassword = True
            End If


        Catch ex As Exception
            MsgBox("ProduceUsernamePassword : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Function

    ''' <summary>
    ''' Letters come first, then digits, so 2 letters with a total of 6 gives a result shaped like
    ''' kp3817. SecureRandomNext excludes its upper bound, so letters range from a to y and digits
    ''' from 1 to 8, and l or o is redrawn. If the total is below the letter count, the result
    ''' contains letters only.
    ''' </summary>
    Private Shared Function ProduceRandomPassword(ByVal LettersCount As Integer, ByVal TotalCount As Integer) As String
        ProduceRandomPassword = ""
        Try

            Dim pr As String = ""

            Dim x As Integer
            For x = 1 To LettersCount

                Dim randAlpha As Char
                Dim randInt As Integer

                randAlpha = Chr(SecureRandomNext(Asc("a"), Asc("z")))
                Do While randAlpha = "l" OrElse randAlpha = "o"
                    randAlpha = Chr(SecureRandomNext(Asc("a"), Asc("z")))
                Loop

                pr = pr & randAlpha
            Next

            For x = LettersCount + 1 To TotalCount
                Dim dblRand As Integer = SecureRandomNext(1, 9)
                pr = pr & CStr(dblRand)
            Next
            ProduceRandomPassword = pr

        Catch ex As Exception
            MsgBox("ProduceRandomPassword : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Draws four bytes from a new RNGCryptoServiceProvider, reads them as an unsigned 32-bit value
    ''' and maps it by remainder into the range minValue to maxValue - 1. For (1, 9), a value of 20
    ''' gives 1 + 20 mod 8 = 5. maxValue must be greater than minValue, because equal bounds make
    ''' the remainder a division by zero.
    ''' </summary>
    Private Shared Function SecureRandomNext(ByVal minValue As Integer, ByVal maxValue As Integer) As Integer
        Dim bytes(3) As Byte
        Using rng As New RNGCryptoServiceProvider
            rng.GetBytes(bytes)
        End Using
        Dim value As UInteger = BitConverter.ToUInt32(bytes, 0)
        Return minValue + CInt(value Mod CUInt(maxValue - minValue))
    End Function

    ''' <summary>
    ''' When name and surname together fit within UsernameLength, the result is the full surname
    ''' followed by the full name. Otherwise the result is exactly UsernameLength characters. A
    ''' random 60 to 79.9 percent of the surname length, reduced again if it reaches the limit, is
    ''' taken from the surname and the rest filled from the name. If that still leaves room, the
    ''' whole name is kept and prefixed with as much surname as fits.
    ''' </summary>
    Private Shared Function CombineToProduceUsername(ByVal StudentName As String, ByVal StudentSurname As String, ByVal UsernameLength As Integer) As String
        CombineToProduceUsername = ""

        Try
            Dim gennU As String = ""
            Dim randProportion As Single

            If StudentName.Length + StudentSurname.Length <= UsernameLength Then

                'παραγωγή username με πλήρες επώνυμο και όνομα
                gennU = StudentSurname & StudentName

            Else

                'παραγωγή username: έλεγχος αν το επώνυμο είναι αρκετά μεγάλο
                'ώστε να μην χρειαστεί καν το όνομα
                'εάν ναι τότε παραγωγή username με μερικούς χαρακτήρες
                'από το επώνυμο και όσους χρειάζονται από το όνομα
                'τότε επέλεξε χαρακτήρες αυτού του ποσοστού από το επώνυμο
                '(ώστε να μην καπελώνει το επώνυμο το όνομα)
                Dim rnd As New Random(Now.Millisecond)
                ' Random is seeded with the current millisecond, a value from 0 to 999. Next(600,
                ' 800) excludes 800, so the proportion lies between 0.6 and 0.799.
                randProportion = (rnd.Next(600, 800) / 1000)

                ' The Single product is rounded when it is stored in an Integer. For surname
                ' papadopoulos (12 letters) at 0.7 the product is 8.4, so 8 letters are used.
                Dim sLenProp As Integer = StudentSurname.Length * randProportion
                If sLenProp >= UsernameLength Then
                    sLenProp = CInt(UsernameLength * randProportion)
                End If

                'έλεγμος αν χρειάζεται όντως το όνομα μαζί με το επώνυμο
                'ώστε να βγει το username
                If sLenProp + StudentName.Length >= UsernameLength Then

                    '2. το μεγαλύτερο μέρος του username παράγεται απο το επώνυμο 60% έως 80%
                    'χαρακτήρες από το όνομα
                    If StudentSurname.Length >= sLenProp Then
                        ' Worked case with a limit of 10 for papadopoulos and giorgos: 8 surname
                        ' letters plus 7 name letters reach 10, so this branch takes papadopo and
                        ' fills the remaining 2 from the name, giving papadopogi.
                        gennU = gennU & StudentSurname.Substring(0, sLenProp)
                    Else
                        gennU = gennU & StudentSurname
                    End If

                    Dim NumberOfNameLetters As Integer = UsernameLength - gennU.Length
                    If StudentName.Length >= NumberOfNameLetters Then
                        gennU = gennU & StudentName.Substring(0, NumberOfNameLetters)
                    Else
                        gennU = gennU & StudentName
                    End If


                Else
                    '1. ολόκληρο το όνομα και το υπόλοιπο από το επώνυμο

                    gennU = gennU & StudentName


                    ' Reached when the surname share plus the whole name is still under the limit.
                    ' For papadopoulos at 0.6 the share is 7, and with name io the total is 9. So
                    ' io is kept and prefixed with the first 8 surname letters, giving papadopoio.
                    Dim NumberOfNameLetters As Integer = UsernameLength - gennU.Length
                    If StudentSurname.Length >= NumberOfNameLetters Then
                        gennU = StudentSurname.Substring(0, NumberOfNameLetters) & gennU
                    Else
                        gennU = StudentSurname & gennU
                    End If

                End If

            End If

            ' On an exception a MsgBox is shown and the result stays an empty string, which
            ' ProduceUsernamePassword then uses as the base name.
            CombineToProduceUsername = gennU

        Catch ex As Exception
            MsgBox("CombineToProduceUsername : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Function

    ''' <summary>
    ''' Διαγράφει από την υπηρεσία για τον μαθητή με cboKodikosKentrou : 
    ''' 1. Μηδενίζει ΜΟΝΑΔΙΚΑ τις ώρες χρήσης του σε επίπεδο μαθητή (TotalHours, TotalDays, StartDate, EndDate)
    ''' 2. Διαγράφει όλα τα sessions, lessons του μαθητή
    ''' 
    ''' Οι ώρες και η ημερομηνία λήξης δεν μηδενίζονται και μένουν όπως είναι
    ''' 
    ''' </summary>
    Public Function DeleteUserEduHistory(ByVal UserID As Integer, ByVal cboKodikosKentrou As Integer, ByVal UserName As String) As Boolean

        ' The user ID and center select the visits and lessons to delete, while the user name
        ' selects the tblUsers row to reset, so the caller must pass values belonging to the same
        ' student.
        If IsUsagePasswordOK() = False Then
            DeleteUserEduHistory = False
            Exit Function
        End If

        Dim SQL As String
        DeleteUserEduHistory = False
        Dim rm As String

        SQL = "DELETE " & tblVisits & ", " & tblLessons & " FROM " & tblVisits & " " & _
              "INNER JOIN " & tblLessons & " ON " & _
              tblVisits & ".ID = " & tblLessons & ".cboVisitID " & _
              "WHERE " & tblVisits & ".cboStudentID = @userid AND " & tblVisits & ".cboKodikosKentrou = @cbokodikoskentrou"
        ' No connection or transaction is passed to these deletes. If a later step fails, the rows
        ' already deleted stay deleted.
        myS.ExecuteSqlCommand(SQL, myS.GetParamArrayList("@userid", UserID, "@cbokodikoskentrou", cboKodikosKentrou), rm)

        If rm = "" Then

            SQL = "DELETE FROM " & tblVisits & " WHERE cboStudentID = @userid AND cboKodikosKentrou = @cbokodikoskentrou"
            myS.ExecuteSqlCommand(SQL, myS.GetParamArrayList("@userid", UserID, "@cbokodikoskentrou", cboKodikosKentrou), rm)

            If rm = "" Then

                ' ResetUser leaves its reason in this instance's ErrorMessage, which is then
                ' wrapped with this method's own prefix.
                If ResetUser(UserName) Then
                    DeleteUserEduHistory = True
                Else
                    ErrorMessage = "SMTools.StudentManager.DeleteUserEduHistory : Σφάλμα κατά τον μηδενισμό των ωρών του μαθητή. [" & ErrorMessage & "]"
                End If

            Else
                DeleteUserEduHistory = False
                ErrorMessage = "SMTools.StudentManager.DeleteUserEduHistory : Σφάλμα κατά την διαγραφή των sessions του μαθητή. Δοκιμάστε ξανά. [" & rm & "]"
            End If

        Else
            DeleteUserEduHistory = False
            ErrorMessage = "SMTools.StudentManager.DeleteUserEduHistory : Σφάλμα κατά την διαγραφή των sessions και εκπαιδευτικών αντικειμένων. Δοκιμάστε ξανά. [" & rm & "]"
        End If

    End Function

    ''' <summary>
    ''' Returns a user's usage counters to the values a new account gets in CreateUser: TotalHours
    ''' and TotalDays 0, StartDate 31/12/2099, EndDate 1/1/1900, and ID3 set to the encryption of
    ''' "0". Limits, expire date and modules are not touched. Exactly one updated row is required.
    ''' </summary>
    Public Function ResetUser(ByVal UserName As String) As Boolean

        ResetUser = False

        ' The existence check goes through a second instance built from this one's public settings
        ' and usage password. A wrong usage password therefore makes the check fail, and it is
        ' reported as a missing user name.
        Dim uT As New SUTools.SingleUserTools(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, UsagePassword, UseOnlyWebPageForDateTime)

        If uT.UserExists(UserName) = True Then

            Dim SQL As String
            Dim rm As String = ""

            SQL = "UPDATE tblUsers SET TotalHours = 0, TotalDays = 0, StartDate = '31/12/2099', EndDate = '1/1/1900', ID3 = @id3 WHERE UserName = @username"

            If myS.ExecuteSqlCommand(SQL, myS.GetParamArrayList("@id3", Enc.EncryptString(CStr(0)), "@username", UserName), rm) = 1 Then
                ResetUser = True
            Else
                ErrorMessage = "SMTools.StudentManager.ResetUser : Πρόβλημα με την ενημέρωση της εγγραφής > " & rm
            End If

        Else
            ErrorMessage = "SMTools.StudentManager.ResetUser : Το Username " & UserName & " δεν υπάρχει."
        End If

    End Function

    ''' <summary>
    ''' Deletes a RealID's rows from tblPartMembersStats and from every table in the schema whose
    ''' name matches %_Grades, where the LIKE underscore matches any single character. Errors on
    ''' individual tables are shown with MsgBox and the loop continues. A final MsgBox says whether
    ''' any rows were removed. If the table-list query fails, the method returns False without any
    ''' message. No usage-password check is made.
    ''' </summary>
    Public Function DeleteStudentGrades(ByVal UserRealID As Integer) As Boolean

        Dim SQL As String
        Dim i As Integer

        Dim rm As String = ""
        Dim dt As DataTable

        Dim rr As Integer
        ' Becomes False as soon as any delete reports removed rows, and it decides which closing
        ' message is shown.
        Dim AllGradesTablesEmpty As Boolean = True

        SQL = "SELECT TABLE_NAME FROM information_schema.TABLES where table_schema = ""garnero_athina"" AND TABLE_NAME LIKE ""%_Grades"""
        dt = myS.GetDataTable(SQL, myS.GetParamArrayList("x", "x"), rm)
        If dt IsNot Nothing Then

            SQL = "DELETE FROM `" & "tblPartMembersStats" & "` WHERE `cboUserRealID` = " & UserRealID
            rr = myS.ExecuteSqlCommand(SQL, myS.GetParamArrayList("x", "x"), rm)
            If rm <> "" Then
                ' A failure here is shown to the user, and the grades tables are still processed
                ' afterwards.
                MsgBox("Κατά την διαγραφή των κεντρικών στατιστικών από τον πίνακα tblPartMemberStats δημιουργήθηκε το σφάλμα : " & rm & "η διαδικασία θα συνεχίσει αλλά ίσως χρειαστεί να την εκκινήσετε ξανά ώστε να διαγραφούν όλα τα δεδομένα.", MsgBoxStyle.Exclamation)
            ElseIf rr > 0 Then
                AllGradesTablesEmpty = False
            End If

            For i = 0 To dt.Rows.Count - 1

                SQL = "DELETE FROM " & dt.Rows(i)("TABLE_NAME") & " WHERE cboUserRealID = " & UserRealID
                rr = myS.ExecuteSqlCommand(SQL, myS.GetParamArrayList("x", "x"), rm)
                If rm <> "" Then
                    MsgBox("Κατά την διαγραφή των βαθμολογιών από τον πίνακα " & dt.Rows(i)("TABLE_NAME") & " δημιουργήθηκε το σφάλμα : " & rm & "η διαδικασία θα συνεχίσει αλλά ίσως χρειαστεί να την εκκινήσετε ξανά ώστε να διαγραφούν όλα τα δεδομένα.", MsgBoxStyle.Exclamation)
                ElseIf rr > 0 Then
                    AllGradesTablesEmpty = False
                End If

            Next

            ' The result is True whenever the table list was read, whatever the individual deletes
            ' above returned.
            DeleteStudentGrades = True

            If AllGradesTablesEmpty = True Then
                MsgBox("Οι βαθμολογίες του μαθητή ήταν ήδη κενές και δεν χρειάστηκε να γίνει διαγραφή", MsgBoxStyle.Information)
            Else
                MsgBox("Οι βαθμολογίες του μαθητή διαγράφηκαν με επιτυχία.", MsgBoxStyle.Information)
            End If

        End If

    End Function

    ''' <summary>
    ''' Reads the last failure text under SyncLock Me. The text comes from the most recent failing
    ''' call, and successful calls do not clear it.
    ''' </summary>
    Public Function GetErrorMessage() As String
        SyncLock Me
            GetErrorMessage = ErrorMessage
        End SyncLock
    End Function

    ''' <summary>
    ''' Compares the constructor's UsagePassword with a fixed literal, the same literal passed as
    ''' the key string to the helpers in the constructor. UserExists, CreateUser, GetUserData,
    ''' UpdateUser, UpdateUserExpireDateAndMaxHours, DeleteUser and DeleteUserEduHistory return
    ''' False at once when this check fails. ResetUser reaches it only through the second instance
    ''' it builds.
    ''' </summary>
    Private Function IsUsagePasswordOK() As Boolean
        IsUsagePasswordOK = False
        If UsagePassword = "00105105400100104<5<:04Z4<51049" Then
            IsUsagePasswordOK = True
        End If
    End Function


End Class
