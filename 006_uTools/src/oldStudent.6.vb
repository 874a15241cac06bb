' Decides whether a student may use the program and records the login, logout and visit state that
' this decision depends on. CanILogInStudent runs a fixed chain of account checks: credentials,
' signature, validation, finished, stopped, suspended, already logged in, hours and days.
' LogInStudent then calls SetStudentInLogInStatus, which writes an encrypted status string and a
' PC ID to the users table and upserts a row in the concurrent-users table. SessionStart downloads
' the data, logs in, inserts and signs a visit row, and starts the update threads. Failures are
' reported through ErrorMessage and ImmediateExitReason, and each method first checks
' IsUsagePasswordOk and returns its default value when that is False.
Option Strict Off
Option Explicit On

Imports sTools

Partial Public Class oldStudent

    '***************************************************************
    '****************** Start Data Preparations ********************
    '***************************************************************
    Private Function IsLoggedIn_OLD() As Boolean
        ' When the usage check fails, the function exits before the assignment below, so it
        ' returns False, which here reads as "not logged in".
        If IsUsagePasswordOk = False Then Exit Function
        Dim StStr As String, mFlag As Boolean, sArr() As String, i As Integer

        ' The result defaults to logged in. Only a decrypted string that matches this student and
        ' ends in "Logged Out" turns it to False, so any mismatch or failure keeps the student
        ' counted as logged in.
        IsLoggedIn_OLD = True
        Try
            ' mFlag reports whether decryption succeeded; StLoginStatus is the stored status
            ' string that gets decrypted.
            StStr = Enc.DecryptString(StLoginStatus, mFlag)
            If mFlag = True Then
                sArr = StStr.Split(" "c)
                ' Exactly five space-separated tokens are expected: ID, centre code, username,
                ' "Logged" and "Out". Any other count keeps the True default, and so does a
                ' username that contains a space.
                If sArr.Count <> 5 Then
                    Exit Function
                End If
                ' Int(Val(...)) reads a leading number and turns a non-numeric token into 0, so
                ' "12abc" compares as 12 and "abc" compares as 0.
                If Int(Val(sArr(0))) = StID Then
                    If Int(Val(sArr(1))) = StKodikosKentrou Then
                        If sArr(2) = Username Then
                            If sArr(3) = "Logged" Then
                                If sArr(4) = "Out" Then
                                    IsLoggedIn_OLD = False
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' A status that cannot be decrypted is treated as logged in. The message is only
                ' recorded, so callers still see True.
                IsLoggedIn_OLD = True
                ErrorMessage = "IsLoggedIn_OLD: Δεν ήταν δυνατό να αποκρυπτογραφηθεί αν ο μαθητής είναι συνδεδεμένος (logged in) ή όχι"
            End If
        Catch ex As Exception
            IsLoggedIn_OLD = True
            ErrorMessage = "IsLoggedIn_OLD: Σφάλμα κατά τον έλεγχο της κατάστασης σύνδεσης του μαθητή (login status). " & ex.Message
        End Try
    End Function
    ''' <summary>
    ''' True only when this PC's online ID is known and equals the PC stored as the one the student
    ''' logged in on.
    ''' </summary>
    Private Function IsLoggedInOnCurrentPC() As Boolean
        If IsUsagePasswordOk = False Then Exit Function
        Dim PcID As Integer

        IsLoggedInOnCurrentPC = False
        PcID = SecurityTools.GetCurrentPCOnlineID
        ' An ID of 0 means the current PC could not be identified, so it never matches, even when
        ' StPCLoggedIn is also 0 after a logout.
        If PcID <> 0 Then
            If PcID = StPCLoggedIn Then
                IsLoggedInOnCurrentPC = True
            End If
        End If
    End Function
    Private Function HasHours() As Boolean
        If IsUsagePasswordOk = False Then Exit Function
        'Αν έχει ώρες. False αν τελείωσαν οι ώρες του χρήστη (άρα δεν έχει πρόσβαση)

        If (StMaxHours <= StTotalHoursReachedInSession) Or (StMaxHoursLimit <= StTotalHoursReachedInSession And StMaxHoursLimit <> 0) Then
            ' Example: StMaxHours 20, StMaxHoursLimit 15 and 15 hours reached gives False through
            ' the limit. With StMaxHoursLimit 0 the limit is ignored, so 15 of 20 hours gives
            ' True.
            HasHours = False
        Else
            HasHours = True
        End If

    End Function
    ''' <summary>
    ''' Days remain while the expiry date is not earlier than the current online date and time. An
    ''' expiry value that is not a date counts as unlimited.
    ''' </summary>
    Private Function HasDays() As Boolean
        If IsUsagePasswordOk = False Then Exit Function
        Dim dt As Date

        'Μέρες. Εδώ βλέπουμε αν ο χρήστης έχει ακόμα διαθέσιμες μέρες
        If IsDate(StExpireDate) = True Then
            ' The comparison uses onDT.GetOnlineDateTime rather than the local clock.
            dt = onDT.GetOnlineDateTime(True, True, 2, SecurityTools.UseOnlyWebPageForDateTime)
            ' Equal values still count as available, so an expiry at the exact current moment
            ' gives True.
            If StExpireDate >= dt Then
                HasDays = True
            Else
                HasDays = False
            End If
        Else
            HasDays = True
        End If

    End Function
    ''' <summary>
    ''' Reads ErrorMessage while holding a lock on this instance.
    ''' </summary>
    Public Function GetErrorMessage() As String
        SyncLock Me
            GetErrorMessage = ErrorMessage
        End SyncLock
    End Function
    ''' <summary>
    ''' Clears ErrorMessage under the same lock as GetErrorMessage, so a caller can clear it before
    ''' a call and afterwards read only the new message.
    ''' </summary>
    Public Sub ResetErrorMessage()
        SyncLock Me
            ErrorMessage = ""
        End SyncLock
    End Sub
    ''' <summary>
    ''' Runs the account checks in a fixed order and stops at the first failure, copying its message
    ''' into both ErrorMessage and ImmediateExitReason. The result is True only when every check
    ''' passes. DontCheckLoggedIn = True skips the already-logged-in test, and LogInStudent passes
    ''' False.
    ''' </summary>
    Public Function CanILogInStudent(DontCheckLoggedIn As Boolean) As Boolean
        If IsUsagePasswordOk = False Then Exit Function

        Dim ret As Boolean = False, FoundPasswordOk As Boolean = False, PasswordsErrorMessage As String
        'αν είναι μαθητής να δει την περίοδο χρήσης του κτλ
        'Αν θελήσει να συνδεθεί μέσα στον ίδιο υπολογιστή, επιτρέπεται, διαφορετικά όχι
        'να ελέγξει αν έχει φθάσει το όριο
        'αν έχει φθάσει το όριο ή το όριο που προβλέπει το πρόγραμμα τότε δεν μπορεί να συνεχίσει και πετάγεται έξω και θα ενημερωθεί αναλόγως

        PasswordsErrorMessage = ""
        ' Without assigned data the result is False and no message is set, so ErrorMessage keeps
        ' whatever value it had before.
        If DataAssigned = True Then
            ' AreCredentialsOk fills PasswordsErrorMessage, which is copied into both messages
            ' when the credentials fail.
            If AreCredentialsOk(PasswordsErrorMessage) Then
                If IsSignOk() Then
                    If IsValidated() Then
                        If IsFinished() = False Then
                            If HasStopped() = False Then
                                If IsSuspended() = False Then
                                    ' Because of OrElse, IsLoggedIn is not called at all when
                                    ' DontCheckLoggedIn is True.
                                    If DontCheckLoggedIn = True OrElse IsLoggedIn() = False Then
                                        FoundPasswordOk = True
                                    ElseIf IsLoggedInOnCurrentPC() = True Then
                                        FoundPasswordOk = True
                                    Else
                                        FoundPasswordOk = False
                                        ErrorMessage = "Ο χρήστης είναι ήδη συνδεδεμένος σε άλλον υπολογιστή. Δεν μπορείτε να συνδεθείτε εδώ πριν αποσυνδεθεί από τον άλλον υπολογιστή. (1)"
                                        ImmediateExitReason = "Ο χρήστης είναι ήδη συνδεδεμένος σε άλλον υπολογιστή. Δεν μπορείτε να συνδεθείτε εδώ πριν αποσυνδεθεί από τον άλλον υπολογιστή. (1)"
                                    End If
                                    ' Hours are checked before days, so an account that is out of
                                    ' both reports the hours message.
                                    If FoundPasswordOk = True Then
                                        'Βρήκε τον κωδικό που του αντιστοιχεί, κατά απόλυτη προτεραιότητα
                                        If HasHours() = True Then
                                            If HasDays() = True Then
                                                ret = True
                                            Else
                                                ErrorMessage = "Το διαθέσιμο χρονικό διάστημα του λογαριασμού σας έχει φτάσει στο τέλος του. Μπορείτε αν θέλετε να το ανανεώσετε ώστε να αποκτήσετε και πάλι πρόσβαση."
                                                ImmediateExitReason = "Το διαθέσιμο χρονικό διάστημα του λογαριασμού σας έχει φτάσει στο τέλος του. Μπορείτε αν θέλετε να το ανανεώσετε ώστε να αποκτήσετε και πάλι πρόσβαση."
                                            End If
                                        Else
                                            ErrorMessage = "Οι διαθέσιμες ώρες του λογαριασμού σας έχουν τελειώσει. Μπορείτε αν θέλετε να τις ανανεώσετε ώστε να αποκτήσετε και πάλι πρόσβαση."
                                            ImmediateExitReason = "Οι διαθέσιμες ώρες του λογαριασμού σας έχουν τελειώσει. Μπορείτε αν θέλετε να τις ανανεώσετε ώστε να αποκτήσετε και πάλι πρόσβαση."
                                        End If
                                    End If
                                Else
                                    'Μαθητής σε αναστολή
                                    ErrorMessage = "Ο χρήστης αυτός βρίσκεται σε αναστολή λειτουργίας και δεν έχει πλέον πρόσβαση."
                                    ImmediateExitReason = "Ο χρήστης αυτός βρίσκεται σε αναστολή λειτουργίας και δεν έχει πλέον πρόσβαση."
                                End If
                            Else
                                'Μαθητής που διέκοψε
                                ErrorMessage = "Ο χρήστης αυτός έχει διακόψει τα μαθήματά του και δεν έχει πλέον πρόσβαση."
                                ImmediateExitReason = "Ο χρήστης αυτός έχει διακόψει τα μαθήματά του και δεν έχει πλέον πρόσβαση."
                            End If
                        Else
                            'Τελείωσε
                            ErrorMessage = "Ο χρήστης αυτός έχει ολοκληρώσει τα μαθήματά του και δεν έχει πλέον πρόσβαση."
                            ImmediateExitReason = "Ο χρήστης αυτός έχει ολοκληρώσει τα μαθήματά του και δεν έχει πλέον πρόσβαση."
                        End If

                    Else
                        ErrorMessage = "Το username " & Username & " δεν έχει επικυρωθεί και γι' αυτό δεν μπορεί να χρησιμοποιηθεί ακόμα."
                        ImmediateExitReason = "Ο χρήστης αυτός δεν έχει επικυρωθεί"
                    End If
                Else
                    ErrorMessage = "Η ψηφιακή υπογραφή αυτού του χρήστη βρέθηκε παραποιημένη."
                    ImmediateExitReason = "Η ψηφιακή υπογραφή αυτού του χρήστη βρέθηκε παραποιημένη."
                End If
            Else
                ErrorMessage = PasswordsErrorMessage
                ImmediateExitReason = PasswordsErrorMessage
            End If
        Else
            ' Δεν είχαν ανατεθεί τα δεδομένα του χρήστη
            ret = False
        End If

        ' ret becomes True only on the innermost path, where HasHours and HasDays both pass.
        CanILogInStudent = ret
    End Function
    '***************************************************************
    '****************** End Data Preparations **********************
    '***************************************************************

    '***************************************************************
    '****************** Start - Student Login/Out ******************
    '***************************************************************
    Private Function RemoveStudentFromConcurrent() As Boolean
        ' Deletes at most one concurrent-users row for Username. The result is True once the
        ' command returns, whatever rc or Error1 hold.
        If IsUsagePasswordOk = False Then Exit Function

        Dim ret As Boolean = False, Error1 As String, ar As ArrayList, rc As Integer, em As String
        Error1 = ""
        rc = myServer.ExecuteSqlCommand("DELETE FROM `tblConcurrentUserNames` WHERE `UserName` = @username LIMIT 1", _
                                      myServer.GetParamArrayList("@username", Username), Error1)
        ret = True
        RemoveStudentFromConcurrent = ret

    End Function
    ''' <summary>
    ''' Upserts this username in the concurrent-users table. An existing single row gets its
    ''' LastActivityDateTime refreshed to the online time; otherwise a new row is inserted with that
    ''' time.
    ''' </summary>
    Private Function RegisterStudentAsConcurrent() As Boolean
        If IsUsagePasswordOk = False Then Exit Function

        Dim ret As Boolean = False, Error1 As String, rc As Integer, dTable As DataTable, ar As ArrayList, i As Integer, onid As Integer
        Error1 = ""
        'Έλεγχος για το αν υπάρχει το username
        dTable = myServer.GetDataTable("SELECT `ID` FROM " & tblConcurrentUserNames & " WHERE `UserName` = @username", _
                                       myServer.GetParamArrayList("@username", Username), Error1)
        ' Only exactly one matching row counts as existing. No rows, a failed query returning
        ' Nothing, or several rows all lead to the insert branch.
        If dTable IsNot Nothing AndAlso dTable.Rows.Count = 1 Then
            onid = CType(dTable.Rows(0).Item("ID"), Integer)
            'Το ενημερώνει
            rc = myServer.ExecuteSqlCommand("UPDATE `" & tblConcurrentUserNames & "` SET `LastActivityDateTime` = @lastdt WHERE `ID` = @curID LIMIT 1", _
                                            myServer.GetParamArrayList("@lastdt", onDT.GetMySQLOnlineDateTime(SecurityTools.UseOnlyWebPageForDateTime), "@curID", CStr(onid)), Error1)
            ' With the ID filter and LIMIT 1, success means exactly one affected row. Zero rows
            ' with an empty Error1 returns False without setting a message.
            If rc = 1 Then
                ret = True
            Else
                If Error1 <> "" Then
                    ErrorMessage = "Σφάλμα κατά την ενημέρωση του χρήστη ως τρέχων. " & Error1
                Else
                    'Δεν έκανε τίποτα
                End If
            End If
        Else
            rc = myServer.ExecuteSqlCommand("INSERT INTO `" & tblConcurrentUserNames & "` (`UserName`, `LastActivityDateTime`) VALUES (@username, @lastdt)", _
                                            myServer.GetParamArrayList("@username", Username, "@lastdt", onDT.GetMySQLOnlineDateTime(SecurityTools.UseOnlyWebPageForDateTime)), Error1)
            ' As in the update branch, only rc = 1 counts as success, and a silent zero-row result
            ' returns False.
            If rc = 1 Then
                ret = True
            Else
                If Error1 <> "" Then
                    ErrorMessage = "Σφάλμα κατά την δημιουργία του χρήστη ως τρέχων. " & Error1
                Else
                    'Δεν έκανε τίποτα
                End If
            End If
        End If
        RegisterStudentAsConcurrent = ret

    End Function
    ''' <summary>
    ''' Marks the student as logged in: it encrypts a status string, registers this PC, writes both
    ''' to the user row, then upserts the concurrent-users entry.
    ''' </summary>
    Private Function SetStudentInLogInStatus() As Boolean
        If IsUsagePasswordOk = False Then Exit Function
        Dim StStr As String, pcsID As Integer, rc As Integer, Error1 As String, sql As String

        Error1 = ""
        Try
            ' Example: centre 5, user "abc" and ID 12 give "5 abc 12 Logged In" before encryption.
            StStr = Enc.EncryptString(CStr(StKodikosKentrou) & " " & Username & " " & CStr(StID) & " Logged In")
            pcsID = SecurityTools.RegisterCurrentPC()
            ' RegisterCurrentPC signals failure with -1. Otherwise the returned ID is stored in
            ' cboPCsRecordedIDLoggedIn for this user.
            If pcsID <> -1 Then
                sql = "UPDATE `" & tblUsers & "` SET `ID6` = @loginstring, `cboPCsRecordedIDLoggedIn` = @myPCID WHERE `UserName` = @username LIMIT 1"
                rc = myServer.ExecuteSqlCommand(sql, myServer.GetParamArrayList("@loginstring", StStr, "@username", Username, "@myPCID", CStr(pcsID)), Error1)
                If rc = 1 Then
                    ' The user row has already been updated when this runs. If the
                    ' concurrent-users upsert fails, the function returns False and keeps the
                    ' message that RegisterStudentAsConcurrent set.
                    If RegisterStudentAsConcurrent() = False Then
                        Exit Function
                    End If
                    SetStudentInLogInStatus = True
                Else
                    SetStudentInLogInStatus = False
                    If Error1 <> "" Then ErrorMessage = Error1
                End If
            Else
                SetStudentInLogInStatus = False
                ErrorMessage = "SetStudentInLogInStatus. Σφάλμα κατά την καταγραφή της υπογραφής του υπολογιστή."
            End If
        Catch ex As Exception
            SetStudentInLogInStatus = False
            ErrorMessage = "Σφάλμα κατά την διάρκεια μετάβασης του χρήστη σε loggeg in. " & ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Marks the student as logged out: it writes an encrypted "Logged Out" string and PC ID 0 to
    ''' the user row, then removes the concurrent-users entry.
    ''' </summary>
    Public Function SetStudentInLogOutStatus() As Boolean
        If IsUsagePasswordOk = False Then Exit Function
        Dim StStr As String, pcsID As Integer, rc As Integer, Error1 As String, sql As String

        Error1 = ""
        Try
            ' Token order is ID, centre code, username, "Logged Out", for example "12 5 abc Logged
            ' Out". This is the five-token layout that IsLoggedIn_OLD parses.
            StStr = Enc.EncryptString(CStr(StID) & " " & CStr(StKodikosKentrou) & " " & Username & " Logged Out")
            If pcsID <> -1 Then
                sql = "UPDATE `" & tblUsers & "` SET `ID6` = @logoutstring, `cboPCsRecordedIDLoggedIn` = @myPCID WHERE `UserName` = @username LIMIT 1"
                ' Storing 0 as the PC means IsLoggedInOnCurrentPC cannot match it, because that
                ' check requires a non-zero current PC ID.
                rc = myServer.ExecuteSqlCommand(sql, myServer.GetParamArrayList("@logoutstring", StStr, "@username", Username, "@myPCID", CStr(0)), Error1)
                If rc = 1 Then
                    If RemoveStudentFromConcurrent() = False Then
                        Exit Function
                    End If
                    SetStudentInLogOutStatus = True
                Else
                    SetStudentInLogOutStatus = False
                    If Error1 <> "" Then ErrorMessage = Error1
                End If
            Else
                SetStudentInLogOutStatus = False
                ErrorMessage = "SetStudentInLogOutStatus. Σφάλμα κατά την καταγραφή της υπογραφής του υπολογιστή."
            End If
        Catch ex As Exception
            SetStudentInLogOutStatus = False
            ErrorMessage = "Σφάλμα κατά την διάρκεια μετάβασης του χρήστη σε loggeg out. " & ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Runs CanILogInStudent with the logged-in check enabled and, if it passes, records the login.
    ''' StudentIsLoggedIn mirrors the result, so it is reset to False when either step fails.
    ''' </summary>
    Public Function LogInStudent() As Boolean
        If IsUsagePasswordOk = False Then Exit Function

        Dim ret As Boolean = False
        If CanILogInStudent(False) = True Then
            If SetStudentInLogInStatus() = True Then
                ret = True
            End If
        Else
            ret = False
        End If
        StudentIsLoggedIn = ret
        LogInStudent = ret
    End Function
    ''' <summary>
    ''' StudentIsLoggedIn changes only when the logout write succeeds; on failure it keeps its
    ''' previous value.
    ''' </summary>
    Private Function LogOutStudent() As Boolean
        If IsUsagePasswordOk = False Then Exit Function

        Dim ret As Boolean = False
        If SetStudentInLogOutStatus() = True Then
            StudentIsLoggedIn = False
            ret = True
        End If
        LogOutStudent = ret
    End Function
    '***************************************************************
    '****************** End - Student Login/Out ********************
    '***************************************************************


    '******************************************************************
    '****************** Start - Student Visit Records ********************
    '******************************************************************
    Private Function SignVisitRecord(ByVal VisitID As Integer, ByRef rm As String, Optional ByVal StartTime As String = "", Optional ByVal EndTime As String = "") As Boolean
        ' Stores an encrypted signature of the visit ID and its start and end times in the visit
        ' row's Sign column. rm is ByRef and receives any database error text.
        If IsUsagePasswordOk = False Then Exit Function

        Dim ret As Boolean = False, sql As String, CryptStr As String, rc As Integer, isE As Boolean, dTable As DataTable
        ' If either time is missing, both are read from the visit row. If that row is not found
        ' exactly once, the given values, possibly empty, are used as they are.
        If StartTime = "" Or EndTime = "" Then
            dTable = myServer.GetDataTable("SELECT `StartTime`, `EndTime` FROM `" & tblVisits & "` WHERE `ID` = @id", _
                                           myServer.GetParamArrayList("@id", CStr(VisitID)), rm)
            If dTable IsNot Nothing Then
                If dTable.Rows.Count = 1 Then
                    StartTime = CStr(dTable.Rows(0).Item("StartTime"))
                    EndTime = CStr(dTable.Rows(0).Item("EndTime"))
                End If
            End If
        End If
        ' Example: visit 42 starting and ending at 10:15:00 is signed from "42 10:15:00 10:15:00".
        CryptStr = Enc.EncryptString(CStr(VisitID) & " " & StartTime & " " & EndTime, isE)
        ' When encryption fails, nothing is written and the result is False with no message.
        If isE = True Then
            rc = myServer.ExecuteSqlCommand("UPDATE `" & tblVisits & "` SET `Sign` = @sign WHERE `ID` = @id LIMIT 1", _
                                            myServer.GetParamArrayList("@sign", CryptStr, "@id", CStr(VisitID)), rm)
            If rc = 1 Then
                ret = True
            Else
                ret = False
                If rm <> "" Then
                    ErrorMessage = "SignVisitRecord. " & rm
                End If
            End If
        End If
        SignVisitRecord = ret
    End Function
    ''' <summary>
    ''' Starts a student session in a fixed order: download data, log in, read the online time,
    ''' insert and sign a visit row, record the root edu object, start the auto-update and edu
    ''' object management threads, store the encrypted visit ID in the registry, then count
    ''' sessions. Each failure stops the chain and tags ErrorMessage with a stage from SessionStart1
    ''' to SessionStart6.
    ''' </summary>
    Public Function SessionStart() As Boolean
        If IsUsagePasswordOk = False Then Exit Function
        Dim sql As String, Error2 As String, dt As String, ar As ArrayList, offmins As Integer, dts As Date, ret As Boolean, r As Microsoft.Win32.RegistryKey, myID As String, CryptStr As Boolean
        Error2 = ""
        ret = False
        ' DownloadStudentData reports success only through DataDownloaded. On failure, its
        ' ErrorMessage becomes ImmediateExitReason and ImmediateExit is raised.
        DownloadStudentData()
        If DataDownloaded = True Then
            If LogInStudent() = True Then
                'Get start date
                SessionStartDT = onDT.GetOnlineDateTime(True, True, 2, SecurityTools.UseOnlyWebPageForDateTime)
                ' A time not later than this fixed threshold is treated as a failed online fetch.
                ' It is reported as an internet problem and forces an immediate exit.
                If SessionStartDT > CDate("1/1/2012") Then
                    SessionLastUpdateDT = SessionStartDT ' Νέο.
                    ' The new visit starts with VisitStart equal to VisitEnd, StartTime equal to
                    ' EndTime, zero hours and seconds, and fixed flag values; the rest comes from
                    ' the parameters.
                    sql = "INSERT INTO `" & tblVisits & "` (`cboStudentRealID`, `cboStudentID`, `cboKodikosKentrou`, `VisitIP`, `VisitStart`, `VisitEnd`, `VisitDate`, `UTCMinutesDifference`, `StartTime`, `EndTime`, `SuccessfullExit`, `Present`, `Absent`, `Gone`, `VisitStatus`, `Sync`, `onlineID`, `TotalHours`, `eduObjects`, `eduTotalHours`, `TotalSeconds`, `VisitInfo`) VALUES (@cbostudentrealid, @cbostudentid, @cbokodikoskentrou, @visitip, @visitstart, @visitend, @visitdate, @UTCMinutesDifference, @starttime, @endtime, 0, -1, 0, -1, -1, -1, -1, 0, 0, 0, 0, '')"
                    ' offmins is the negation of GetUTCMinutesDifference, so a value of -120 is
                    ' stored as 120.
                    offmins = -onDT.GetUTCMinutesDifference()
                    cVisitIP = onDT.GetInternetIPAddress(IPUrl, "http://ip.example/ip.php")
                    ' The same HH:mm:ss string is used for both times and passed to
                    ' SignVisitRecord, so that method does not read the row back.
                    dt = SessionStartDT.ToString("HH:mm:ss")
                    ' VisitDate is formatted as dd-MM-yyyy, while VisitStart and VisitEnd use
                    ' ConvertDateTimeToMySQL.
                    ar = myServer.GetParamArrayList("@cbostudentrealid", CStr(StRealID), "@cbostudentid", CStr(StID), "@cbokodikoskentrou", CStr(StKodikosKentrou), "@visitip", cVisitIP, "@visitstart", onDT.ConvertDateTimeToMySQL(SessionStartDT), _
                                                    "@visitend", onDT.ConvertDateTimeToMySQL(SessionStartDT), "@visitdate", SessionStartDT.Date.ToString("dd-MM-yyyy"), "@UTCMinutesDifference", CStr(offmins), _
                                                    "@starttime", dt, "@endtime", dt)
                    cVisitID = myServer.InsertOneRow(sql, ar, Error2)
                    ' InsertOneRow returns -1 on failure, otherwise the new visit ID, which
                    ' cVisitID keeps for the later steps.
                    If cVisitID <> -1 Then
                        If SignVisitRecord(cVisitID, Error2, dt, dt) = True Then
                            ' StudentInSession is set here but overwritten with ret at the end, so
                            ' it ends True only if every later step succeeds.
                            StudentInSession = True
                            If SessionRecordEduObjectStart(PlatformEnotita, PlatformSubCategory, 0, "", 0, 1, EduObjectLevels.root, "") = True Then
                                If StartAutoUpdateThread() = True Then  'Αρχίζει την αυτόματη ανανέωση
                                    If StartSessionRecordEduObjectStartThreadManagement() = True Then
                                        ' The registry value uses its own encryptor instance with
                                        ' a fixed key rather than Enc.
                                        Dim encryptor As New sTools.Encrypt("00105105400100104<5<:04Z4<51049")
                                        Dim isEncrypted As Boolean, CurrentSessionString As String
                                        CurrentSessionString = encryptor.EncryptString(CStr(cVisitID), isEncrypted)
                                        If isEncrypted = True Then
                                            ' The value is written as ActiveUserSession under
                                            ' GartaNixMainKey in the current user's hive. If
                                            ' encryption fails, the registry is left unchanged and
                                            ' the session still succeeds.
                                            r = My.Computer.Registry.CurrentUser.OpenSubKey(GartaNixMainKey, True)
                                            r.SetValue("ActiveUserSession", CurrentSessionString, Microsoft.Win32.RegistryValueKind.String)
                                            r.Close()
                                        End If
                                        StudentSessionsCount = GetStudentSessionsCount()
                                        ret = True
                                    Else
                                        ' Stages 3 to 5 prefix the ErrorMessage already set by the
                                        ' failing helper, rather than a local error string.
                                        ErrorMessage = "SessionStart5. " & ErrorMessage
                                    End If
                                Else
                                    ErrorMessage = "SessionStart4. " & ErrorMessage
                                End If
                            Else
                                ErrorMessage = "SessionStart3. " & ErrorMessage
                                ret = False
                            End If
                        Else
                            ret = False
                            ' Stage 1 and 2 messages come from Error2, which InsertOneRow and
                            ' SignVisitRecord fill. An empty Error2 leaves ErrorMessage as it was.
                            If Error2 <> "" Then
                                ErrorMessage = "SessionStart2. " & Error2
                            End If
                        End If
                    Else
                        ret = False
                        If Error2 <> "" Then
                            ErrorMessage = "SessionStart1. " & Error2
                        End If
                    End If
                Else
                    ErrorMessage = "SessionStart6. Δεν ήταν δυνατό να ληφθεί η online ημερομηνία και ώρα."
                    ImmediateExitReason = "Δεν ήταν δυνατό να ληφθεί η online ημερομηνία και ώρα. Το πιο πιθανό είναι ότι έχετε κάποιο πρόβλημα με το internet. Το πρόγραμμα θα τερματιστεί."
                    ' Only this branch sets InternetConnectionProblem; a failed login returns
                    ' False without raising ImmediateExit.
                    InternetConnectionProblem = True
                    ImmediateExit = True
                End If
            Else
                ret = False
            End If
        Else
            ImmediateExitReason = ErrorMessage
            ImmediateExit = True
            ret = False
        End If
        StudentInSession = ret
        SessionStart = ret

    End Function

    ''' <summary>
    ''' Signs a lesson row from its ID and its visit, enotita and subcategory IDs. A value of -1 for
    ''' any of the three optional IDs makes all three be read from tblLessons first.
    ''' </summary>
    Private Function SignLessonRecord(ByVal LessonID As String, ByRef rm As String, Optional ByVal cboVisitID As Integer = -1, Optional ByVal cboEnotitaID As Integer = -1, Optional ByVal cboSubCategoryID As Integer = -1) As Boolean
        If IsUsagePasswordOk = False Then Exit Function

        Dim ret As Boolean = False, sql As String, CryptStr As String, rc As Integer, isE As Boolean, dTable As DataTable
        ' If the row is not found exactly once, the values passed in are kept, so -1 can end up in
        ' the signed string.
        If cboVisitID = -1 Or cboEnotitaID = -1 Or cboSubCategoryID = -1 Then
            dTable = myServer.GetDataTable("SELECT `cboVisitID`, `cboEnotitaID`, `cboSubCategoryID` FROM `" & tblLessons & "` WHERE `ID` = @lessonid", myServer.GetParamArrayList("@lessonid", LessonID), rm)
            If dTable IsNot Nothing Then
                If dTable.Rows.Count = 1 Then
                    cboVisitID = CType(dTable.Rows(0).Item("cboVisitID"), Integer)
                    cboEnotitaID = CType(dTable.Rows(0).Item("cboEnotitaID"), Integer)
                    cboSubCategoryID = CType(dTable.Rows(0).Item("cboSubCategoryID"), Integer)
                    ' id & cboVisitID & cboEnotitaID & cboSubCategoryID
                End If
            End If
        End If
        ' Example: lesson "7" in visit 42, enotita 3 and subcategory 5 is signed from "7 42 3 5".
        CryptStr = Enc.EncryptString(LessonID & " " & CStr(cboVisitID) & " " & CStr(cboEnotitaID) & " " & CStr(cboSubCategoryID), isE)
        If isE = True Then
            rc = myServer.ExecuteSqlCommand("UPDATE `" & tblLessons & "` SET `Sign` = @lsign WHERE `ID` = @lessonid LIMIT 1", _
                                            myServer.GetParamArrayList("@lsign", CryptStr, "@lessonid", LessonID), rm)
            ' As with visits, success means exactly one updated row. Otherwise rm carries the
            ' database error into ErrorMessage when it is not empty.
            If rc = 1 Then
                ret = True
            Else
                ret = False
                If rm <> "" Then
                    ErrorMessage = "SignLessonRecord. " & rm
                End If
            End If
        Else
            ret = False
        End If
        SignLessonRecord = ret
    End Function

    '******************************************************************
    '****************** End - Student Visit Records ********************
    '******************************************************************

    '***************************************************************************************************************
    '****************** Start - Student Visit - Lesson Eduobject Record - Session  ********************
    '***************************************************************************************************************


End Class
