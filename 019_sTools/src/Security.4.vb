' Records how a global product code is used against a MySQL database, and keeps a local cache of
' setup parameters. RecordGlobalProductCodeProgressStatistics packs its arguments into a
' PrCodeSessionInfo and starts a worker thread, which it may wait for. It then reports success by
' reading ProductCodeConcurrenyStatus under SyncLock Me. The worker writes that field and
' ExitSignalFired_ under the same lock. The _OLD worker checks that the code is registered to this
' PC, marks it concurrent through SetGlobalProductCodeAsConcurrent, and adds time and kilobytes to
' the statistics row. Most methods return early when IsUsagePasswordOk fails.
Imports System.Drawing
Imports System.Threading


Partial Public Class Security


    ''' <summary>
    ''' Gates every setup-parameter read and write in this file: while False, setters do nothing,
    ''' ReturnSetupParam yields an empty string and GetSetupParam yields False with an empty value.
    ''' </summary>
    Dim SetupParamsLoaded As Boolean

    ''' <summary>
    ''' Table name spliced into the centre credentials query in
    ''' GetKentroIDUsernameAndPasswordFromGlobalProductCode.
    ''' </summary>
    Dim tblKodikoiKentron As String

    ''' <summary>
    ''' When this is anything but Active, RecordGlobalProductCodeProgressStatistics always runs its
    ''' worker synchronously.
    ''' </summary>
    Dim ProductCodeState As CodeStates

    ''' <summary>
    ''' The activation update sends PlatformVersion from here, but it takes the Windows and screen
    ''' text directly from My.Computer.
    ''' </summary>
    Public WindowsVersion, PlatformVersion, ScreenResolution As String

#Region "ConcurrencyControl"
    ''' <summary>
    ''' Thread entry point taking Object so it can be started with an argument; info must hold a
    ''' PrCodeSessionInfo. It returns nothing, so its only outputs are ProductCodeConcurrenyStatus
    ''' and ExitSignalFired_.
    ''' </summary>
    Public Sub RecordGlobalProductCodeProgressStatisticsThread_OLD(ByVal info As Object)

        ' An early exit here leaves both shared fields as they were, so a waiting caller reads the
        ' status left by an earlier run.
        If IsUsagePasswordOk() = False Then Exit Sub

        Dim oRowCount As Integer
        Dim IsFinalized As Boolean = False

        Dim msg As String = ""

        Dim discoveredPCConcurrency As CodeConcurreny
        Dim myprcsi As PrCodeSessionInfo = CType(info, PrCodeSessionInfo)

        discoveredPCConcurrency = IsGlobalProductCodeRegisteredToCurrentPC(myprcsi.prcoID)

        ' The status is published before any database work, so a caller that joins this thread
        ' always sees at least this value.
        SyncLock Me
            ProductCodeConcurrenyStatus = discoveredPCConcurrency
        End SyncLock

        Dim IsConcurrentFlagSet As Boolean
        ' The concurrency row is written only when the code is active on this PC. Otherwise the
        ' flag is forced True so the statistics update below still runs, and the check after the
        ' Try then makes the result a failure anyway.
        If discoveredPCConcurrency = CodeConcurreny.ActiveOnCurrentPC Then
            IsConcurrentFlagSet = SetGlobalProductCodeAsConcurrent(myprcsi.prcoID, myprcsi.IsDownloading)
        Else
            'If the current global product code is not active on the current PC then skip the concurrency control
            IsConcurrentFlagSet = True
        End If

        Try

            ' MySQL applies single-table SET assignments left to right, so the averages divide the
            ' already incremented TotalTimeUsed. Example: 3000 stored plus 600 seconds over 4
            ' TotalDays gives UsagePerDay 900.0.
            Dim query As String = "UPDATE `" & tblProductCodesStatistics & "` " & _
                "SET `TotalTimeUsed`=`TotalTimeUsed`+@secstoadd, " & _
                "`UsagePerDay` = ROUND(`TotalTimeUsed`/`TotalDays`,1), " & _
                "`UsagePerWorkingDay` = ROUND(`TotalTimeUsed`/`WorkingDays`,1), " & _
                "`UsagePerSession` = ROUND(`TotalTimeUsed`/`TotalSessions`,1), " & _
                "`KBDownloaded`=`KBDownloaded`+@KBDownloaded " & _
                "WHERE `cboProductCodesGlobalID` = @prcoID " & _
                "LIMIT 1"

            oRowCount = myServer.ExecuteSqlCommand(query, myServer.GetParamArrayList( _
                                                    "@secstoadd", myprcsi.SecsToAdd, _
                                                    "@prcoID", myprcsi.prcoID, _
                                                    "@KBDownloaded", myprcsi.KBDownloaded), msg)

            ' Requires exactly one statistics row updated and a successful concurrency write
            ' before a session is recorded.
            If oRowCount = 1 And IsConcurrentFlagSet = True Then

                'Αν βρήκαμε 1 row που πληρεί τις προϋποθέσεις και ο κωδικός είναι μοναδικός, τότε καταγράφουμε ένα session
                If RecordProductCodeSession(myprcsi.KBDownloaded) Then

                    ' Only an Active state finalizes; an expired or suspended code leaves
                    ' IsFinalized False with the status still ActiveOnCurrentPC, so this worker
                    ' signals exit.
                    If IsGlobalProductCodeExpiredOrSuspened(myprcsi.prcoID) = CodeStates.Active Then
                        'Perfect case. ProductCode is validated.
                        IsFinalized = True
                    End If

                Else
                    IsFinalized = False
                    ' This status makes RecordGlobalProductCodeProgressStatistics return False for
                    ' this run.
                    ProductCodeConcurrenyStatus = CodeConcurreny.ExceptionError
                End If

                If IsFinalized Then
                    Dim BeaconOK As Boolean = False
                    Dim BeaconUninstall As Boolean = False
                    Dim stopCode As String = ""
                    Dim errMsg As String = ""
                    ' The three values come back ByRef. BeaconUninstall is copied to
                    ' IsVerifiedinSchool whether or not the beacon is OK.
                    CheckBeaconStatus(BeaconOK, BeaconUninstall, stopCode, errMsg)
                    IsVerifiedinSchool = BeaconUninstall

                    If BeaconOK = False Then
                        ' The wait form is modal and shown on this worker thread, so a synchronous
                        ' caller blocked in Join waits until it closes. It is skipped when there
                        ' is no stop code or when exit has already been signalled.
                        If stopCode <> "" AndAlso ExitSignalFired_ = False Then
                            Dim frmW As New frmTools.WaitForm(errMsg, 15, False, 0, 100, 0.85)
                            frmW.TopMost = True
                            frmW.ShowDialog()
                        End If
                        IsFinalized = False
                    End If
                End If

            End If
        Catch
            ' Any database or beacon exception is swallowed and counts as a failed check.
            IsFinalized = False
        End Try

        ' Applied after the Try so that no path through it can finalize a code that is not active
        ' on this PC.
        If discoveredPCConcurrency <> CodeConcurreny.ActiveOnCurrentPC Then
            IsFinalized = False
        End If

        'Τα παρακάτω τα απαιτεί η φύση της threaded κλήσης της Sub.
        SyncLock Me
            ' True here means the check failed; it is written under the same lock the caller uses.
            ExitSignalFired_ = Not (IsFinalized)
        End SyncLock
    End Sub

#End Region

#Region "SYNC/ASYNC Version"

    ''' <summary>
    ''' Returns True when the shared status equals ActiveOnCurrentPC. In async mode it returns at
    ''' once, so the value may still be the one from an earlier run.
    ''' CheckCurrentPCWhenActivatingCode picks between the _OLD and _New workers.
    ''' </summary>
    Public Function RecordGlobalProductCodeProgressStatistics(ByVal prcoID As Integer, ByVal SecsToAdd As Integer, _
                                ByVal IsDownloading As Boolean, ByVal KBDownloaded As Integer, _
                                ByVal RunAsAsyncThread As Boolean, _
                                ByVal CheckCurrentPCWhenActivatingCode As Boolean _
                                                             ) As Boolean

        If IsUsagePasswordOk() = False Then Return False

        ' A code that is not active is always checked synchronously, so the caller gets this run's
        ' result.
        If ProductCodeState <> CodeStates.Active Then
            RunAsAsyncThread = False
        End If

        'Start a new thread.
        Dim prcsi As PrCodeSessionInfo
        ' The worker receives these values as its Object argument and casts them back.
        prcsi.prcoID = prcoID
        prcsi.SecsToAdd = SecsToAdd
        prcsi.IsDownloading = IsDownloading
        prcsi.KBDownloaded = KBDownloaded

        Dim progress As Thread
        If CheckCurrentPCWhenActivatingCode = False Then
            progress = New System.Threading.Thread(AddressOf RecordGlobalProductCodeProgressStatisticsThread_New)
        Else
            progress = New System.Threading.Thread(AddressOf RecordGlobalProductCodeProgressStatisticsThread_OLD)
        End If

        progress.Start(prcsi)

        'Make the calling thread wait for it if sync.
        If RunAsAsyncThread = False Then
            ' Join blocks until the worker ends, including any modal form it shows.
            progress.Join()
        End If

        Dim resultVal As Boolean
        ' Read under the same lock the worker writes under.
        SyncLock Me
            resultVal = (ProductCodeConcurrenyStatus = CodeConcurreny.ActiveOnCurrentPC)
        End SyncLock

        Return resultVal

    End Function

    ''' <summary>
    ''' Δηλώστε το πρόγραμμα ως Active (πρόγραμμα σε εξέλιξη).<para/>
    ''' Ουσιαστικά αντιμετωπίζει το concurrency problem.<para/>
    ''' </summary>
    Public Function SetGlobalProductCodeAsConcurrent(ByVal prcoID As Integer, ByVal IsDownloading As Boolean) As Boolean

        ' Upserts this product code's row in the concurrency table. It reads the product's
        ' available-product and PC IDs from the global table, then updates an existing row or
        ' inserts a new one, stamped with the online time. It returns True only when exactly one
        ' row is affected. The whole body runs inside SyncLock Me, so it is serialized with the
        ' status reads and writes in the worker and the caller.
        If IsUsagePasswordOk() = False Then Return False

        SyncLock Me

            Dim oRowCount As Integer
            Dim IsFinalized As Boolean

            Dim dt As DataTable
            Dim q, msg As String

            Dim msd As onlineDateTime
            Dim NPrKey As Integer

            Dim err As String

            IsFinalized = False
            msd = New onlineDateTime

            ' err marks the last step reached and appears in the exception message; for example, a
            ' failure while writing reports marker 8.
            err = "0"
            Dim ocIDkey As Integer
            msg = ""

            Try
                err = "1"

                ' Unless exactly one global row matches, the method returns False without setting
                ' ErrorMessage.
                q = "SELECT * FROM `" & tblProductCodesGlobal & "` " & _
                    "WHERE `ID` = " & prcoID

                dt = myServer.GetDataTable(q, myServer.GetParamArrayList("x", "x"), msg)

                If dt IsNot Nothing Then

                    err = "3"

                    If dt.Rows.Count = 1 Then

                        'Αν δεν βρεθεί εγγραφή στο ConcurrentProductCodes --> insert new
                        ocIDkey = dt.Rows(0)("cboAvailableProductsID")
                        ' pcID is not declared in this method, so the PC ID read here outlives the
                        ' call.
                        pcID = dt.Rows(0)("cboPCsRecordedID")

                        q = "SELECT `ID` FROM `" & tblConcurrentProductCodes & "` " & _
                            "WHERE `cboProductCodesGlobalID` = @prcoID"

                        dt = myServer.GetDataTable(q, myServer.GetParamArrayList( _
                                                            "@prcoID", prcoID), msg, False, 180)

                        If dt IsNot Nothing Then
                            ' Exactly one existing row is updated by its ID; any other count,
                            ' including several, leads to an insert.
                            If dt.Rows.Count = 1 Then
                                err = "7"

                                NPrKey = dt.Rows(0)("ID")

                                q = "UPDATE `" & tblConcurrentProductCodes & "` " & _
                                    "SET `cboProductCodesGlobalID` = @prcoID, " & _
                                    "`cboAvailableProductsID` = @avprID, " & _
                                    "`cboPCsRecordedID` = @pcID, " & _
                                    "`LastActivityDateTime` = @curDT, " & _
                                    "`IsDownloading` = @IsDownloading " & _
                                    "WHERE `ID` = @curID " & _
                                    "LIMIT 1"

                            Else
                                q = "INSERT INTO `" & tblConcurrentProductCodes & "` " & _
                                    "(`cboProductCodesGlobalID`, `cboAvailableProductsID`, " & _
                                    "`cboPCsRecordedID`, `LastActivityDateTime`, `IsDownloading`) " & _
                                    "VALUES (@prcoID, @avprID, @pcID, @curDT, @IsDownloading)"
                            End If

                            err = "8"

                            ' One parameter list serves both statements; the insert ignores
                            ' @curID, leaving NPrKey at 0. The timestamp is formatted for a MySQL
                            ' DATETIME.
                            oRowCount = myServer.ExecuteSqlCommand(q, myServer.GetParamArrayList( _
                                                                   "@prcoID", prcoID, _
                                                                   "@avprID", ocIDkey, _
                                                                   "@pcID", pcID, _
                                                                   "@curDT", msd.GetOnlineDateTime(True, True, 2, UseOnlyWebPageForDateTime).ToString("yyyy-MM-dd HH:mm:ss"), _
                                                                   "@curID", NPrKey, _
                                                                   "@IsDownloading", IsDownloading), _
                                                                   msg)

                            err = "11"

                            If oRowCount = 1 Then
                                IsFinalized = True
                            End If

                            err = "12"

                        Else
                            ErrorMessage = "SetGlobalProductCodeAsConcurrent (ConcurrentProductCodes) :" & msg
                        End If

                    Else
                        IsFinalized = False
                    End If

                Else
                    ErrorMessage = "SetGlobalProductCodeAsConcurrent (ProductCode) :" & msg
                End If

            Catch ex As Exception
                IsFinalized = False
                ErrorMessage = "SetGlobalProductCodeAsConcurrent (ErrorMarker : " & err & ") : " & ex.Message
                ' The message box also appears when this runs on the worker thread.
                MsgBox("SetGlobalProductCodeAsConcurrent (ErrorMarker : " & err & ") : " & ex.Message)
            End Try

            Return IsFinalized

        End SyncLock

    End Function

    ''' <summary>
    ''' Two-step lookup: reads cboKentroID from the product's global row, then decrypts UserName and
    ''' Password from the centre table. The ByRef outputs change only when both queries return
    ''' exactly one row; otherwise they keep the caller's values and the result is False.
    ''' ErrorMessage is set only for a query returning Nothing or an exception.
    ''' </summary>
    Function GetKentroIDUsernameAndPasswordFromGlobalProductCode(ByVal prcoID As Integer, _
            ByRef KodikosKentrou As Integer, ByRef kUsername As String, ByRef kPassword As String) As Boolean


        If IsUsagePasswordOk() = False Then Return False

        Dim dt As DataTable
        Dim q, msg As String

        msg = ""
        GetKentroIDUsernameAndPasswordFromGlobalProductCode = False

        Try

            'Διαλέγουμε το KodikoKentrou από το pCodesGlobal
            q = "SELECT `cboKentroID` FROM `" & tblProductCodesGlobal & "` " & _
                "WHERE `ID` = @prcoID"

            dt = myServer.GetDataTable(q, myServer.GetParamArrayList( _
                                                    "@prcoID", prcoID), msg)

            If dt IsNot Nothing Then

                If dt.Rows.Count = 1 Then

                    Dim NKodikosKentrou As Integer
                    Dim Username, Password As String

                    'Μετα με τον κωδικό Κέντρου βλέπουμε το username και το password στον πίνακα κέντρων
                    NKodikosKentrou = dt.Rows(0)("cboKentroID")
                    q = "SELECT `UserName`, `Password` FROM `" & tblKodikoiKentron & "` WHERE ID = @kentroid"

                    dt = myServer.GetDataTable(q, myServer.GetParamArrayList(
                                                "@kentroid", NKodikosKentrou), msg)

                    If dt IsNot Nothing Then

                        If dt.Rows.Count = 1 Then

                            Username = Enc.DecryptString(dt.Rows(0)("UserName"), False)
                            Password = Enc.DecryptString(dt.Rows(0)("Password"), False)

                            KodikosKentrou = NKodikosKentrou
                            kUsername = Username
                            kPassword = Password

                            GetKentroIDUsernameAndPasswordFromGlobalProductCode = True

                        End If

                    Else
                        ErrorMessage = "GetKentroIDUsernameAndPasswordFromGlobalProductCode (kkDT) : " & msg
                    End If

                End If

            Else
                ErrorMessage = "GetKentroIDUsernameAndPasswordFromGlobalProductCode (pDT) : " & msg
            End If


        Catch ex As Exception
            ErrorMessage = "GetKentroIDUsernameAndPasswordFromGlobalProductCode (error) : " & ex.Message
            GetKentroIDUsernameAndPasswordFromGlobalProductCode = False
        End Try
    End Function

    ''' <summary>
    ''' Marks the code concurrent, then updates the statistics row or creates it with every counter
    ''' at 1. Returns True only when one row was written and the concurrency step succeeded.
    ''' </summary>
    Public Function RecordGlobalProductCodeActivationStatistics(ByVal prcoID As Integer, ByVal IsDownloading As Boolean) As Boolean

        If IsUsagePasswordOk() = False Then Return False

        Dim oRowCount As Integer
        Dim IsFinalized As Boolean = False

        Dim dt As DataTable
        Dim q, msg As String

        Dim currentDate, dbFirstSession, dbLastSession As Date
        Dim msd As onlineDateTime

        Dim NPrKey As Integer

        msd = New onlineDateTime

        Dim timeQUsed As Boolean
        ' Done before the statistics so the concurrency row is stamped even if the statistics
        ' write fails; its result is checked only at the end.
        timeQUsed = SetGlobalProductCodeAsConcurrent(prcoID, IsDownloading)

        Try

            currentDate = msd.GetOnlineDateTime(True, True, 2, UseOnlyWebPageForDateTime)

            'Διαλέγουμε την εγγραφή που αντιστοιχεί στο prodcode
            q = "SELECT * FROM `" & tblProductCodesStatistics & "` " & _
                "WHERE `cboProductCodesGlobalID` = @prcoID"

            msg = ""
            dt = myServer.GetDataTable(q, myServer.GetParamArrayList( _
                                                            "@prcoID", prcoID), msg)

            Dim TotalSessions, CTotalDays, WorkingDays As Integer
            Dim SessionsPerDay, SessionsPerWorkingDay As Single
            Dim oRow As DataRow

            If dt IsNot Nothing Then
                ' When several rows match, only the first is used.
                If dt.Rows.Count > 0 Then
                    'Παίρνοντας μόνο την πρώτη εγγραφή βλέπουμε την ημερομηνία των πρώτων και των τελευταίων συνεδριών
                    oRow = dt.Rows(0)
                    NPrKey = oRow("ID")

                    dbFirstSession = oRow("FirstSession")
                    dbLastSession = oRow("LastSession")

                    TotalSessions = oRow("TotalSessions") + 1

                    ' Computed from the stored first and last sessions before LastSession moves to
                    ' now. Stored sessions four days apart give 5, even if this session starts a
                    ' new day.
                    CTotalDays = DateDiff(DateInterval.Day, dt.Rows(0).Item("FirstSession"), dt.Rows(0).Item("LastSession")) + 1

                    WorkingDays = dt.Rows(0).Item("WorkingDays")
                    'Αν η LastSession < currentDate τότε το LastSession = currentDate
                    If dbLastSession < currentDate Then
                        dbLastSession = currentDate
                        WorkingDays = dt.Rows(0).Item("WorkingDays") + 1
                    End If

                    ' Math.Round to one digit rounds midpoints to even. Example: 12 sessions over
                    ' 5 days gives 2.4, and over 4 working days gives 3.
                    SessionsPerDay = Math.Round(TotalSessions / CTotalDays, 1)
                    SessionsPerWorkingDay = Math.Round(TotalSessions / WorkingDays, 1)

                    q = "UPDATE `" & tblProductCodesStatistics & "` " & _
                            "SET `LastSession` = @ls, `TotalSessions` = @ts, " & _
                            "`TotalDays` = @tDays, `WorkingDays` = @wDays, " & _
                            "`SessionsPerDay` = @sPerDay, `SessionsPerWorkingDay` = @sPerWorkingDay, " & _
                            "`LastSessionPlatformVersion` = @PlatformVersion, " & _
                            "`WindowsVersion` = @WindowsVersion, " & _
                            "`ScreenResolution` = @ScreenResolution " & _
                            "WHERE `ID` = @curID LIMIT 1"

                    ' The form is created only to obtain a Graphics whose DpiX goes into the
                    ' resolution text, such as 1920x1080 (96 dpi); both are disposed right after
                    ' the write.
                    Dim ProgressForm As New ProgressForm
                    Dim formGraphics As Graphics
                    formGraphics = ProgressForm.CreateGraphics()


                    oRowCount = myServer.ExecuteSqlCommand(q, myServer.GetParamArrayList( _
                                           "@ls", myServer.ConvertDateTimeToMySQLNullable(dbLastSession), _
                                           "@ts", CStr(TotalSessions), _
                                           "@tDays", CStr(CTotalDays), _
                                           "@wDays", CStr(WorkingDays), _
                                           "@sPerDay", CStr(SessionsPerDay), _
                                           "@sPerWorkingDay", CStr(SessionsPerWorkingDay), _
                                           "@PlatformVersion", PlatformVersion, _
                                           "@WindowsVersion", My.Computer.Info.OSFullName, _
                                           "@ScreenResolution", My.Computer.Screen.Bounds.Width & "x" & _
                                                                My.Computer.Screen.Bounds.Height & " (" & _
                                                                formGraphics.DpiX & " dpi)", _
                                           "@curID", NPrKey), msg)

                    formGraphics.Dispose()
                    ProgressForm.Dispose()

                Else

                    ' A first session sets FirstSession and LastSession to now with sessions, days
                    ' and working days all 1; the average columns are not set here.
                    q = "INSERT INTO `" & tblProductCodesStatistics & "` " & _
                            "(`cboProductCodesGlobalID`, `FirstSession`, `LastSession`, `TotalSessions`, `TotalDays`, `WorkingDays`) " & _
                            " VALUES (@prcoID, @fs, @ls, 1, 1, 1)"

                    dbFirstSession = currentDate
                    dbLastSession = dbFirstSession

                    oRowCount = myServer.ExecuteSqlCommand(q, myServer.GetParamArrayList( _
                                         "@fs", myServer.ConvertDateTimeToMySQLNullable(dbFirstSession), _
                                         "@ls", myServer.ConvertDateTimeToMySQLNullable(dbLastSession), _
                                         "@prcoID", prcoID), msg)

                End If
            Else
                ' A failed read only shows a message in debug mode; oRowCount stays 0, so the
                ' method returns False.
                If DebugMode Then _
                MsgBox("Σφάλμα στην ανάκτηση της εγγραφής των στατιστικών του κωδικού με ID = " & prcoID & " : " & msg, MsgBoxStyle.Exclamation)
            End If

            If oRowCount = 1 And timeQUsed = True Then
                IsFinalized = True
            End If

        Catch ex As Exception
            IsFinalized = False
            If DebugMode Then _
            MsgBox("RecordGlobalProductCodeActivationStatistics : " & ex.Message, MsgBoxStyle.Critical)
        End Try

        Return IsFinalized

    End Function
#End Region

#Region "Setup Parameters (tblSetupParams)"

    ''' <summary>
    ''' Reads the named value under the given key in HKEY_CURRENT_USER and copies a non-empty value
    ''' into the cache through SetSetupParam, which also needs the cache loaded. An empty value
    ''' leaves the cache unchanged, and regErr is not examined.
    ''' </summary>
    Public Sub LoadSetupParamFromRegistryIfExists(ByVal SetupParamName As String, ByVal GartaNixMainKey As String)
        Dim regErr As String = ""
        Dim regpcID As String = WindowsTools.RegistryTools.GetRegistryKeyValue(Of String)(GartaNixMainKey, SetupParamName, "", regErr, WindowsTools.RegistryTools.RegRootNames.HKEY_CURRENT_USER)
        If Not regpcID = "" Then SetSetupParam(SetupParamName, regpcID)
    End Sub

    ''' <summary>
    ''' Ενημερώνει μία παράμετρο. Τα δεδομένα είναι from Cache.
    ''' Η ενημέρωση δεν γίνεται στην βάση αλλά στο PC μόνο.
    ''' </summary>
    ''' <param name="SetupParamName">Το όνομα της παραμέτρου</param>
    ''' <param name="NewValue">Η νέα τιμή</param>
    Public Sub SetSetupParam(ByVal SetupParamName As String, ByVal NewValue As String)
        ' Only the in-memory cache changes; exceptions go into ErrorMessage and are not rethrown.
        If IsUsagePasswordOk() = False Then Exit Sub

        Try
            If SetupParamsLoaded AndAlso Not SetupParams Is Nothing Then
                SetupParams(SetupParamName) = NewValue
            End If
        Catch ex As Exception
            ErrorMessage = "SetSetupParam : " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Επιστρέφει την τιμή SetupParamValue της παραμέτρου SetupParamName από το cache.
    ''' </summary>
    ''' <param name="SetupParamName">Το όνομα της παραμέτρου</param>
    ''' <returns>Το SetupParamValue ως String</returns>
    Public Function ReturnSetupParam(ByVal SetupParamName As String) As String
        If IsUsagePasswordOk() = False Then Return False
        Try
            ' Any exception from the lookup also yields an empty string.
            If SetupParamsLoaded AndAlso Not SetupParams Is Nothing Then
                Return SetupParams(SetupParamName)
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Επιστρέφει την τιμή SetupParamValue της παραμέτρου SetupParamName από το cache.
    ''' </summary>
    ''' <param name="SetupParamName">Το όνομα της παραμέτρου</param>
    ''' <param name="SetupParamValue">Το SetupParamValue ως String</param>
    ''' <returns>True or False</returns>
    Public Function GetSetupParam(ByVal SetupParamName As String, ByRef SetupParamValue As String) As Boolean
        ' True means only that the cache was loaded and the lookup did not throw.
        If IsUsagePasswordOk() = False Then Return False
        Try
            If SetupParamsLoaded AndAlso Not SetupParams Is Nothing Then
                ' The return value is set before the lookup, so an exception from SetupParams
                ' still ends with False through the Catch.
                GetSetupParam = True
                SetupParamValue = SetupParams(SetupParamName)
            Else
                GetSetupParam = False
                SetupParamValue = ""
            End If
        Catch ex As Exception
            SetupParamValue = ""
            GetSetupParam = False
        End Try
    End Function

#End Region

End Class
