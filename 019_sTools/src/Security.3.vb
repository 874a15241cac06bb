' Keeps the server-side record of which global product codes are in concurrent use and how each
' code session ends, working on MySQL tables through the myServer helpers or a direct
' MySqlConnection. A background routine adds a code to the concurrent table, adds usage to its
' statistics, records the session, and then checks expiry and the beacon rule, leaving the outcome
' in ExitSignalFired_. The exit routine closes the session row and removes the code again. A
' cleanup routine deletes concurrent rows whose activity and last session are both older than an
' idle limit, and another routine stores a snapshot of server load. Every public method except
' CheckBeaconStatus first requires IsUsagePasswordOk.
Imports MySql.Data.MySqlClient

Partial Public Class Security

    ''' <summary>
    ''' Name of the concurrent-codes table. It is pasted into the SQL text of the cleanup and
    ''' removal queries, while only the values in those queries are bound as parameters.
    ''' </summary>
    Private tblConcurrentProductCodes As String

    ''' <summary>
    ''' Written by the statistics thread inside SyncLock Me, so other threads read a whole value.
    ''' </summary>
    Private ProductCodeConcurrenyStatus As CodeConcurreny

    ''' <summary>
    ''' ID of the session row that RecordGlobalProductCodeExit marks as a successful exit. It is
    ''' reset to -1 once that exit has run.
    ''' </summary>
    Private curProductSessionID As Integer
    Private curProductSessionEnded As Boolean

    ''' <summary>
    ''' Cleared only when the exit update hits exactly one session row.
    ''' </summary>
    Public SessionStarted As Boolean

    ''' <summary>
    ''' Returns True when the lookup query ran without error, even if nothing was deleted. It
    ''' returns False (the Boolean default) when the usage password check fails.
    ''' </summary>
    Public Function RemoveOldConcurrentGlobalProductCodes(Optional ByVal IdleSeconds As Integer = 11 * 60, Optional ByVal ShowProgressInfo As Boolean = False, Optional ByVal SupressErrorMessages As Boolean = False, Optional ByRef ErrorMessage As String = "") As Boolean
        Dim LimitDateTime As DateTime
        Dim utcLimitDateTime As DateTime
        If Not IsUsagePasswordOk() Then
            Exit Function
        End If
        Dim ErrMsg As String = ""
        ErrorMessage = ""
        Dim RetFlag As Boolean = False
        Dim fProgress As ProgressForm
        Dim onlineTime As New onlineDateTime
        Try
            If ShowProgressInfo Then
                fProgress = New ProgressForm
                fProgress.Status.Text = "Άνοιγμα της βάσης δεδομένων"
                fProgress.StartPosition = FormStartPosition.CenterParent
                fProgress.Show()
            End If

            If ShowProgressInfo Then
                fProgress.Status.Text = "RemoveOldConcurrentGlobalProductCodes. Η βάση δεδομένων άνοιξε κανονικά"
                Application.DoEvents()
            End If

            ' Two online readings are taken. The first is compared with LastActivityDateTime, and
            ' the second with the UTC-adjusted session end in the per-row query.
            LimitDateTime = onlineTime.GetOnlineDateTime(True, True, 2, UseOnlyWebPageForDateTime)
            utcLimitDateTime = onlineTime.GetOnlineDateTime(False, True, 2, UseOnlyWebPageForDateTime)

            If ShowProgressInfo Then
                fProgress.Status.Text = "RemoveOldConcurrentGlobalProductCodes. Πήρα την online ημερομηνία και ώρα."
                Application.DoEvents()
            End If

            ' Both limits move back by IdleSeconds. With the default 11 * 60 = 660 seconds, a
            ' reading of 10:20:00 gives a limit of 10:09:00.
            LimitDateTime = LimitDateTime.AddSeconds(-IdleSeconds)
            utcLimitDateTime = utcLimitDateTime.AddSeconds(-IdleSeconds)

            If ShowProgressInfo Then
                fProgress.Status.Text = "Διαγραφή των κωδικών που έχουν μείνει στους concurrent"
                Application.DoEvents()
            End If

            'First step is to find the concurrent rows whose LastActivityDateTime is older than LimitDateTime
            Dim SqlStr As String
            Dim dtConcurrentGlobalProductCodes As DataTable
            ' Only the value is bound. The table name comes from the tblConcurrentProductCodes
            ' field.
            SqlStr = "SELECT * FROM `" & tblConcurrentProductCodes & "` WHERE  `LastActivityDateTime` <  @datelimit"
            dtConcurrentGlobalProductCodes = myServer.GetDataTable(SqlStr, myServer.GetParamArrayList("@datelimit", MySQLServer.ConvertDateTimeToMySQLNullable(LimitDateTime)), ErrMsg)
            Dim DeletedCodesCount As Integer = 0
            'For each one check if its last session has ended before the idle limit
            Dim i As Integer
            Dim dtProductCodeLastSession As DataTable
            ' ErrMsg is checked only after the first query. Errors from the later per-row queries
            ' do not change RetFlag.
            If ErrMsg = "" Then
                If dtConcurrentGlobalProductCodes IsNot Nothing Then
                    For i = 0 To dtConcurrentGlobalProductCodes.Rows.Count - 1
                        ' The inner query takes the newest session (highest ID) for this global
                        ' code. The outer query shifts its SessionEnd by UTCMinutesDifference
                        ' minutes, and HAVING keeps the row only if that time is before the UTC
                        ' limit. A code with no session, a NULL SessionEnd or a recent session
                        ' gives zero rows, so its concurrent row is kept.
                        SqlStr = "SELECT DATE_ADD(`SessionEnd`, INTERVAL `UTCMinutesDifference` MINUTE) as DTToCheck FROM (SELECT * FROM `tblProductCodesSessions` as `pcs` WHERE `pcs`.`cboProductCodesGlobalID` = @pcgID ORDER BY `pcs`.`ID` DESC LIMIT 1) as `LastSession` HAVING `DTToCheck` < @utcDTToCheck"
                        dtProductCodeLastSession = myServer.GetDataTable(SqlStr, myServer.GetParamArrayList("@utcDTToCheck", MySQLServer.ConvertDateTimeToMySQLNullable(utcLimitDateTime), "@pcgID", CStr(dtConcurrentGlobalProductCodes.Rows(i).Item("cboProductCodesGlobalID"))), ErrMsg)
                        If dtProductCodeLastSession IsNot Nothing Then
                            ' Exactly one row means the last session ended before the idle limit,
                            ' so the concurrent entry counts as abandoned.
                            If dtProductCodeLastSession.Rows.Count = 1 Then
                                SqlStr = "DELETE FROM `" & tblConcurrentProductCodes & "` WHERE `ID` = @ID LIMIT 1"
                                ' The count adds the affected-row result of each delete, and LIMIT
                                ' 1 caps each delete at one row.
                                DeletedCodesCount += myServer.ExecuteSqlCommand(SqlStr, myServer.GetParamArrayList("@ID", CStr(dtConcurrentGlobalProductCodes.Rows(i).Item("ID"))), ErrMsg)
                            End If
                        End If
                    Next
                End If
                RetFlag = True
            Else
                RetFlag = False
                ErrorMessage = ErrMsg
                If ShowProgressInfo Then
                    fProgress.Status.Text = "Σφάλμα στην εύρεση των κωδικών : " & ErrMsg
                End If
            End If
            If ShowProgressInfo Then
                fProgress.Status.Text = "Κωδικοί που διαγράφηκαν : " & DeletedCodesCount
                Application.DoEvents()
            End If

            If ShowProgressInfo Then
                fProgress.Close()
                fProgress.Dispose()
            End If

        Catch ex As Exception
            RetFlag = False
            ErrorMessage = ex.Message
            If Not SupressErrorMessages Then
                MsgBox("RemoveOldConcurrentGlobalProductCodes. " & ex.Message)
            End If
        End Try
        Return RetFlag
    End Function

    ''' <summary>
    ''' Returns True only when the main tblServerLoad row was inserted and every parameter row was
    ''' written without an exception.
    ''' </summary>
    Public Function RecordServerLoadMoment(Optional ByVal ShowProgressInfo As Boolean = False, Optional ByVal SuppressErrorMessages As Boolean = False, Optional ByRef ErrorMessage As String = "") As Boolean
        If Not IsUsagePasswordOk() Then
            Exit Function
        End If
        Dim RetFlag As Boolean = False
        Dim RowsInserted As Integer
        Dim fProgress As ProgressForm
        Dim onlineTime As New onlineDateTime
        Dim concurrePCC As Integer = 0
        Dim concurrePCD As Integer = 0
        Dim gPCC As Integer = 0
        Dim h As Hashtable = New Hashtable
        ErrorMessage = ""
        Try
            If ShowProgressInfo Then
                fProgress = New ProgressForm
                fProgress.Status.Text = "Ανοίγω την βάση δεδομένων"
                fProgress.StartPosition = FormStartPosition.CenterParent
                fProgress.Show()
                Application.DoEvents()
            End If

            ' Opens its own connection and uses direct MySqlCommand objects rather than the
            ' myServer helpers. A Nothing connection skips all work and returns False.
            Dim Conn As MySqlConnection = myServer.ReturnConnection(True, SuppressErrorMessages)

            If Conn IsNot Nothing Then
                If ShowProgressInfo Then
                    fProgress.Status.Text = "RecordServerLoadMoment. Η βάση δεδομένων άνοιξε κανονικά"
                    Application.DoEvents()
                End If

                'Insert the main server load moment
                Dim SqlStr As String = "INSERT INTO `tblServerLoad` (`Moment`) VALUES (@ondt)"
                Dim Cmd As New MySqlCommand(SqlStr, Conn)
                ' The moment is bound as a formatted text value ("yyyy-MM-dd HH:mm:ss") instead of
                ' a DateTime.
                Cmd.Parameters.AddWithValue("@ondt", onlineTime.GetOnlineDateTime(True, True, 2, UseOnlyWebPageForDateTime).ToString("yyyy-MM-dd HH:mm:ss"))
                RowsInserted = Cmd.ExecuteNonQuery()
                If ShowProgressInfo Then
                    fProgress.Status.Text = "Το ερώτημα εισαγωγής εγγραφής στον tblServerLoad επέστρεψε ότι εισήχθησαν " & RowsInserted & " εγγραφές."
                    Application.DoEvents()
                End If
                If RowsInserted = 1 Then
                    ' The new tblServerLoad key is kept so that every parameter row below can
                    ' point at this moment.
                    Dim InsertedServerLoadID As Integer = Cmd.LastInsertedId
                    Cmd.Dispose()

                    'count the total products in concurrent table
                    SqlStr = "SELECT COUNT(*) AS cc FROM `tblConcurrentProductCodes`"
                    Cmd = New MySqlCommand(SqlStr, Conn)
                    Dim rd As MySqlDataReader = Cmd.ExecuteReader()
                    If ShowProgressInfo Then
                        fProgress.Status.Text = "Εκτελέστηκε το ερώτημα που μετράει τους κωδικούς που βρίσκονται μέσα στον tblConcurrentProductCodes"
                        Application.DoEvents()
                    End If
                    ' COUNT(*) always returns one row, so HasRows guards only the read. The
                    ' counter stays 0 if nothing is read.
                    If rd.HasRows Then
                        rd.Read()
                        concurrePCC = CInt(rd.Item("cc"))
                    End If
                    ' Hashtable.Add throws on a repeated key. Each key is added once here, and a
                    ' collision would end in the Catch with False.
                    h.Add("ConcurrentProductCodesCount", concurrePCC)

                    ' Each reader must be closed before the next command runs on the same
                    ' connection, because the connection allows only one open reader at a time.
                    rd.Close()
                    Cmd.Dispose()

                    'count the currently downloading products
                    SqlStr = "SELECT COUNT(*) AS ccd FROM `tblConcurrentProductCodes` WHERE `IsDownloading` = 1"
                    Cmd = New MySqlCommand(SqlStr, Conn)
                    rd = Cmd.ExecuteReader()
                    If rd.HasRows Then
                        rd.Read()
                        concurrePCD = CInt(rd.Item("ccd"))
                    End If
                    h.Add("ConcurrentProductCodesDownloading", concurrePCD)

                    rd.Close()
                    Cmd.Dispose()

                    'count the total products in global table
                    SqlStr = "SELECT COUNT(*) AS gc FROM `tblProductCodesGlobal`"
                    Cmd = New MySqlCommand(SqlStr, Conn)
                    rd = Cmd.ExecuteReader()
                    If rd.HasRows Then
                        rd.Read()
                        gPCC = CInt(rd.Item("gc"))
                    End If
                    h.Add("GlobalProductCodesCount", gPCC)

                    rd.Close()
                    Cmd.Dispose()

                    'Show Global Status
                    'Threads_connected, Threads_running, Max_Used_Connections, Connections, Bytes_sent, Bytes_Received
                    SqlStr = "SHOW GLOBAL STATUS WHERE Variable_name = 'Threads_connected' OR Variable_name = 'Threads_running' OR Variable_name = 'Max_Used_Connections' OR Variable_name = 'Connections' OR Variable_name = 'Bytes_sent' OR Variable_name = 'Bytes_Received' OR Variable_name = 'UpTime'"
                    Cmd = New MySqlCommand(SqlStr, Conn)
                    rd = Cmd.ExecuteReader()
                    If rd.HasRows Then
                        While rd.Read()
                            h.Add(rd.Item("Variable_name"), rd.Item("Value"))
                        End While
                    End If

                    rd.Close()
                    Cmd.Dispose()

                    Dim bytesSend As Long = h.Item("Bytes_sent")
                    Dim bytesReceived As Long = h.Item("Bytes_received")
                    Dim uptime As Long = h.Item("Uptime")
                    ' Keeps the rate division from dividing by zero. For example, 3,600,000 bytes
                    ' sent with an uptime of 3600 seconds gives 1000.0 per second.
                    If uptime = 0 Then
                        uptime = 1
                    End If
                    ' Rounded to one decimal and stored as Single alongside the raw counters.
                    Dim bytesSendPerSec As Single = Math.Round(bytesSend / uptime, 1)
                    Dim bytesReceivedPerSec As Single = Math.Round(bytesReceived / uptime, 1)
                    h.Add("BytesSendPerSecond", bytesSendPerSec)
                    h.Add("BytesReceivedPerSecond", bytesReceivedPerSec)

                    If ShowProgressInfo Then
                        fProgress.Status.Text = "Τα δεδομένα που πρέπει να καταγραφούν υπάρχουν και ξεκινάει η διαδικασία καταγραφής."
                        Application.DoEvents()
                    End If

                    ' Writes one tblServerLoadParams row per Hashtable entry, all linked to
                    ' InsertedServerLoadID. Hashtable order is unspecified, so the rows do not
                    ' arrive in a fixed order.
                    For Each de As DictionaryEntry In h
                        If ShowProgressInfo Then
                            fProgress.Status.Text = "Καταγράφεται η παράμετρος " & de.Key.ToString
                            Application.DoEvents()
                        End If

                        SqlStr = "INSERT INTO `tblServerLoadParams` (`cboServerLoadID`, `ParamName`, `ParamValue`) VALUES (@slID, @pn, @pv)"
                        Cmd = New MySqlCommand(SqlStr, Conn)
                        Cmd.Parameters.AddWithValue("@slID", InsertedServerLoadID)
                        Cmd.Parameters.AddWithValue("@pn", de.Key)
                        Cmd.Parameters.AddWithValue("@pv", de.Value)

                        RowsInserted = Cmd.ExecuteNonQuery()

                        Cmd.Dispose()
                    Next

                    If ShowProgressInfo Then
                        fProgress.Status.Text = "Η καταγραφή των παραμέτρων ολοκληρώθηκε."
                        Application.DoEvents()
                    End If

                    RetFlag = True
                End If
                Conn.Close()
            End If

            If ShowProgressInfo Then
                fProgress.Close()
                fProgress.Dispose()
            End If
        Catch ex As Exception
            RetFlag = False
            ErrorMessage = ex.Message
            If Not SuppressErrorMessages Then
                MsgBox("RecordServerLoadMoment. " & ex.Message)
            End If
        End Try
        Return RetFlag
    End Function

    ''' <summary>
    ''' Closes the current code session. It returns True only when the session row was marked as a
    ''' successful exit and exactly one concurrent row was removed; otherwise it returns False.
    ''' </summary>
    Public Function RecordGlobalProductCodeExit(ByVal prcoID As Integer, ByVal SecsToAdd As Integer, ByVal IsDownloading As Boolean, ByVal KBDownloaded As Integer, CheckCurrentPCWhenActivatingCode As Boolean)
        If Not IsUsagePasswordOk() Then
            Return False
        End If
        Dim ErrMsg As String = ""
        Dim RetFlag = False
        Dim EndedSuccessfull As Boolean = False
        Dim RowsEffected As Integer
        Dim RetFlagConcurrent As Boolean
        Try
            ' Final statistics are recorded first, before the session ID below is cleared.
            RecordGlobalProductCodeProgressStatistics(prcoID, SecsToAdd, IsDownloading, KBDownloaded, False, CheckCurrentPCWhenActivatingCode)
            Dim sqlStr As String = "UPDATE `garnero_athina`.`tblProductCodesSessions` SET `SuccessfullExit`=1 WHERE `ID` = @SessionID LIMIT 1"
            ' Marks the row held in curProductSessionID. If no row matches, SessionStarted and the
            ' registry value are left unchanged.
            RowsEffected = myServer.ExecuteSqlCommand(sqlStr, myServer.GetParamArrayList("@SessionID", curProductSessionID), ErrMsg)
            If RowsEffected = 1 Then
                SessionStarted = False
                ' The ActiveCodeSession value is removed from the current user's GartaNixMainKey.
                ' If the key or the value is absent, the call throws and the Catch returns False,
                ' which skips the concurrent removal.
                Using rKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(GartaNixMainKey, True)
                    rKey.DeleteValue("ActiveCodeSession")
                End Using
                EndedSuccessfull = True
            End If
            ' Runs whether or not the update hit a row, so the session is treated as ended and its
            ' ID becomes -1.
            curProductSessionEnded = True
            curProductSessionID = -1

            'delete the prco from concurrent
            RetFlagConcurrent = RemoveGlobalProductCodeFromConcurrent(prcoID)

            If EndedSuccessfull And RetFlagConcurrent Then
                RetFlag = True
            End If
        Catch
            RetFlag = False
        End Try
        Return RetFlag
    End Function

    ''' <summary>
    ''' Deletes every concurrent row for the code, but reports True only when exactly one row was
    ''' removed. Zero rows, or two or more, give False even though the rows are gone.
    ''' </summary>
    Public Function RemoveGlobalProductCodeFromConcurrent(ByVal prcoID As Integer) As Boolean
        If Not IsUsagePasswordOk() Then
            Return False
        End If
        Dim ErrMsg As String = ""
        Dim RowsEffected As Integer
        Dim RetFlag As Boolean = False
        Dim SqlStr As String = "DELETE FROM `" & tblConcurrentProductCodes & "` WHERE `cboProductCodesGlobalID` = @prcoID"
        RowsEffected = myServer.ExecuteSqlCommand(SqlStr, myServer.GetParamArrayList("prcoID", prcoID), ErrMsg)
        If RowsEffected = 1 Then
            RetFlag = True
        End If
        Return RetFlag
    End Function

    ''' <summary>
    ''' Works out whether a School license may run under the beacon rule. All four outputs are reset
    ''' first. The class field ErrorMessage is cleared before each lookup, so errors from
    ''' GetClientBeaconRec and the IP check can be detected afterwards.
    ''' </summary>
    Public Sub CheckBeaconStatus(ByRef BeaconOk As Boolean, ByRef IsVerifiedinSchool As Boolean, ByRef BeaconMessageToShow As String, ByRef BeaconShortMessage As String)
        BeaconOk = False
        IsVerifiedinSchool = False
        BeaconMessageToShow = ""
        BeaconShortMessage = ""
        ' The beacon check applies only when the UseBeacon parameter is on and the code's platform
        ' is School; every other case is allowed at once.
        If GPApp_Params("UseBeacon") And InternalProductCodeInfoDataRec("ProductPlatform") = "School" Then
            ErrorMessage = ""
            Dim br As DataRow = GetClientBeaconRec(InternalProductCodeInfoDataRec("cboKentroID"))
            If ErrorMessage = "" Then
                If br IsNot Nothing Then
                    If br.Item("Status") = 0 Then 'Status 0 means ignore the beacon
                        BeaconOk = True
                    Else
                        'Check Status 1 center
                        ErrorMessage = ""
                        ' An IP address matching the center's beacon addresses within
                        ' MaxSecondsSessionIsConsideredAlive allows use and marks it as verified
                        ' in school, whatever the status is.
                        If IsCurrentIPAddressInValidCenterBeaconIPAddresses(InternalProductCodeInfoDataRec("cboKentroID"), GPApp_Params("MaxSecondsSessionIsConsideredAlive")) Then
                            BeaconOk = True
                            IsVerifiedinSchool = True
                        ElseIf ErrorMessage = "" Then
                            ' Only reached when the IP check failed without an error. Status
                            ' values other than 1 and 2 leave BeaconOk False and set no message.
                            If br.Item("Status") = 1 Then
                                'this is the case the signal from the teacher has stopped in the center network
                                'Check if we are in the beacon grace period

                                Dim GraceEndDT As DateTime = CDate(br.Item("StrictBeaconStartDT"))
                                Dim onlineTime As New onlineDateTime
                                Dim NowDT As DateTime = onlineTime.GetOnlineDateTime(True, True, 2, UseOnlyWebPageForDateTime)
                                ' For example, with a grace end of 10:00, a reading of 09:59 is
                                ' allowed with a warning and 10:01 is blocked. Both messages
                                ' include the grace end time.
                                If NowDT <= GraceEndDT Then
                                    BeaconMessageToShow = "Προσοχή!! Για την λειτουργία των School αδειών θα πρέπει να είναι ανοιχτός ο Global Manager σε κάποιον υπολογιστή του φροντιστηρίου. Αυτή τη στιγμή δεν είναι ανοιχτός. Θα επιτρέπεται η ενεργοποίηση School αδειών χωρίς τον Global Manager ανοιχτό μέχρι την " & CStr(GraceEndDT) & ". Μετά από αυτή την ημερομηνία οι School άδειες δεν θα λειτουργούν χωρίς τον Global Manager ανοιχτό. Καλό είναι να ξεκινήσετε από τώρα να έχετε συνεχώς ανοιχτό τον Global Manager ώστε να μην δημιουργηθούν προβλήματα μετά την παραπάνω ημερομηνία."
                                    BeaconShortMessage = "Ανοίξτε τον Global Manager. Έχετε περιθώριο έως τις " & CStr(GraceEndDT)
                                    BeaconOk = True
                                Else
                                    BeaconMessageToShow = "Η περίοδος που είχατε το δικαίωμα να χρησιμοποιήσετε School άδειες χωρίς τον Global Manager ενεργό έληξε. Ανοίξτε τον Global Manager σε οποιονδήποτε υπολογιστή του φροντιστηρίου σας και κατόπιν δοκιμάστε να μπείτε ξανά. Ο Global Manager θα πρέπει να είναι ανοιχτός συνεχώς ή τουλάχιστον για το διάστημα που θέλετε να λειτουργήσουν School άδειες"
                                    BeaconShortMessage = "Ανοίξτε τον Global Manager. Είχατε περιθώριο μέχρι τις " & CStr(GraceEndDT) & " που εξαντλήθηκε."
                                End If
                            ElseIf br.Item("Status") = 2 Then
                                ' Status 2 blocks use outside the center, with a long message and
                                ' a short one.
                                BeaconMessageToShow = "Αυτός ο School κωδικός δεν μπορεί να ενεργοποιηθεί σε χώρο εκτός του φροντιστηρίου. Αν είστε μέσα στο φροντιστήριο τότε θα πρέπει να ανοίξετε τον Global Manager σε οποιονδήποτε υπολογιστή εντός του φροντιστηρίου και να τον αφήσετε ανοιχτό για όσο διάστημα θέλετε να δουλέψετε με School άδειες. Όταν ο Global Manager είναι ανοιχτός δοκιμάστε ξανά να μπείτε στην πλατφόρμα. Αν ο Global Manager είναι ανοιχτός και παρόλα αυτά εμφανίζεται αυτό το μήνυμα, κλείστε τον και ανοίξτε τον πάλι."
                                BeaconShortMessage = "Αυτή η άδεια δεν επιτρέπεται να χρησιμοποιηθεί εκτός φροντιστηρίου."
                            End If

                        Else
                            ' The IP check reported an error, so use is blocked and the error text
                            ' is added to the message.
                            BeaconMessageToShow = "Δεν ήταν δυνατό να ενεργοποιηθεί ο κωδικός γιατί κάποιο σφάλμα εμπόδισε την ταυτοποίηση της IP διεύθυσης του υπολογιστή. Το πιο πιθανό είναι ότι πρόκειται για κάτι προσωρινό. Δοκιμάστε ξανά σε μερικά λεπτά. Σφάλμα : " & ErrorMessage
                        End If
                    End If
                Else
                    'there is not any entry for the beacon, so center server has never started
                    BeaconOk = True
                End If
            Else
                ' The beacon record lookup failed, so use is blocked and the error text is shown.
                BeaconMessageToShow = "Δεν ήταν δυνατό να ενεργοποιηθεί ο κωδικός εξ' αιτίας ενός σφάλματος. Το πιο πιθανό είναι ότι πρόκειται για κάτι προσωρινό. Δοκιμάστε ξανά σε μερικά λεπτά. Σφάλμα : " & ErrorMessage
            End If
        Else
            BeaconOk = True
        End If
    End Sub

    ''' <summary>
    ''' Thread entry point taking an Object, which must be a PrCodeSessionInfo. The cast sits
    ''' outside the Try, so a wrong type throws out of the thread. The outcome is left in
    ''' ExitSignalFired_: True means the code must stop.
    ''' </summary>
    Public Sub RecordGlobalProductCodeProgressStatisticsThread_New(ByVal info As Object)
        If Not IsUsagePasswordOk() Then
            Exit Sub
        End If
        Dim RowsEffected As Integer
        Dim retFlag = False
        Dim ErrMsg As String = ""
        Dim PRCOSessionInfo As PrCodeSessionInfo = CType(info, PrCodeSessionInfo)
        Dim tmpProductCodeConcurrenyStatus As CodeConcurreny = CodeConcurreny.ActiveOnCurrentPC
        ' The code is marked as concurrent before the statistics update. Its result is required
        ' later for the session to be recorded.
        Dim ag As Boolean = SetGlobalProductCodeAsConcurrent(PRCOSessionInfo.prcoID, PRCOSessionInfo.IsDownloading)
        SyncLock Me
            ProductCodeConcurrenyStatus = tmpProductCodeConcurrenyStatus
        End SyncLock
        Try
            ' MySQL applies single-table UPDATE assignments from left to right, so the averages
            ' use the already increased TotalTimeUsed. For example, 100 + 20 seconds over 4
            ' TotalDays gives UsagePerDay 30.0.
            Dim sqlStr As String = "UPDATE `" & tblProductCodesStatistics & "` SET `TotalTimeUsed`=`TotalTimeUsed`+@secstoadd, `UsagePerDay` = ROUND(`TotalTimeUsed`/`TotalDays`,1), `UsagePerWorkingDay` = ROUND(`TotalTimeUsed`/`WorkingDays`,1), `UsagePerSession` = ROUND(`TotalTimeUsed`/`TotalSessions`,1), `KBDownloaded`=`KBDownloaded`+@KBDownloaded WHERE `cboProductCodesGlobalID` = @prcoID LIMIT 1"
            RowsEffected = myServer.ExecuteSqlCommand(sqlStr, myServer.GetParamArrayList("@secstoadd", PRCOSessionInfo.SecsToAdd, "@prcoID", PRCOSessionInfo.prcoID, "@KBDownloaded", PRCOSessionInfo.KBDownloaded), ErrMsg)
            ' Needs exactly one statistics row updated and a successful concurrent mark; otherwise
            ' retFlag stays False.
            If RowsEffected = 1 And ag Then
                Dim ss As Boolean = RecordProductCodeSession(PRCOSessionInfo.KBDownloaded)
                If ss Then
                    ' Only an Active state lets the session continue; an expired or suspended code
                    ' ends with retFlag False.
                    Dim Status As CodeStates = IsGlobalProductCodeExpiredOrSuspened(PRCOSessionInfo.prcoID)
                    If Status = CodeStates.Active Then
                        retFlag = True
                    End If
                Else
                    retFlag = False
                    ProductCodeConcurrenyStatus = CodeConcurreny.ExceptionError
                End If
                If retFlag = True Then
                    Dim beaconOk As Boolean = False
                    Dim verifiedInSchool As Boolean = False
                    Dim BeaconMessage As String = ""
                    Dim BeaconShortMessage As String = ""

                    'new beacon code to block the license for new session until beacon conditions are met
                    CheckBeaconStatus(beaconOk, verifiedInSchool, BeaconMessage, BeaconShortMessage)
                    ' Stored on the class so later code can see whether this session was verified
                    ' inside the school.
                    IsVerifiedinSchool = verifiedInSchool

                    If beaconOk = False Then
                        If Not BeaconMessage = "" Then
                            ' The notice is shown only if no exit signal has fired yet. The dialog
                            ' is modal, so this thread waits until it closes.
                            If Not ExitSignalFired_ Then
                                Dim f As New frmTools.WaitForm(BeaconShortMessage, 15, False, 0, 100, 0.85)
                                f.TopMost = True
                                f.ShowDialog()
                            End If
                        End If
                        retFlag = False
                    End If
                End If
            End If
        Catch
            retFlag = False
        End Try
        ' Keeps retFlag only when the local status equals ActiveOnCurrentPC; any other value
        ' forces False.
        If Not (Not (tmpProductCodeConcurrenyStatus = CodeConcurreny.ActiveOnCurrentPC)) Then
            retFlag = retFlag And True
        Else
            retFlag = False
        End If
        SyncLock Me
            ' Every failure path above, including exceptions, ends here with the exit signal set
            ' to True.
            ExitSignalFired_ = Not retFlag
        End SyncLock
    End Sub

End Class
