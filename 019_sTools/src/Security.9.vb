''' <summary>
''' The rest of Security: its construction and usage password, the tables, registry keys and server
''' that it works on (SetTables, SetRegKeys), this PC's record, and the state and session checks of
''' the product code in use.
''' </summary>
Partial Public Class Security

    Private UsagePassword As String

    ''' <summary>
    ''' The text of the last failure. Successful calls do not clear it.
    ''' </summary>
    Public ErrorMessage As String

    ''' <summary>
    ''' Set by each statistics check from the school beacon: True only when this PC's public IP is one
    ''' that the centre's beacon reported.
    ''' </summary>
    Public IsVerifiedinSchool As Boolean

    Public Sub New()
        GPApp_Params = New Hashtable
        ProductCodeIDAssigned = -1
        curProductSessionID = -1
        ' One usage counter per SessionInfo member, and one clock per SessionClocks member, each
        ' adding to the counter of the same name.
        ReDim CurCodeStatistics.UsageSessionInfo(SessionInfoValuesCount - 1)
        ReDim CurCodeStatistics.SessionClocks([Enum].GetValues(GetType(SessionClocks)).Length - 1)
        For Each Clock As SessionClocks In [Enum].GetValues(GetType(SessionClocks))
            CurCodeStatistics.SessionClocks(Clock).AssociatedWith = [Enum].Parse(GetType(SessionInfo), Clock.ToString)
        Next
    End Sub

    Private Function IsUsagePasswordOk() As Boolean
        If UsagePassword = "00105105400100104<5<:04Z4<51049" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Names the tables that the checks read and opens the server with the caller's encrypted host,
    ''' users and passwords. Nothing works until this is called with the usage password. AppName is
    ''' the calling program's name.
    ''' </summary>
    Public Sub SetTables(ByVal tblProductCodesGlobal As String, ByVal tblProductCodesStatistics As String, ByVal tblAvailableProducts As String,
                         ByVal tblPCsRecorded As String, ByVal tblProductsGeneralSetupParams As String, ByVal tblConcurrentProductCodes As String,
                         ByVal AppName As String, Optional ByVal mySQLServerHost As String = "", Optional ByVal mySQLUsers As String = "",
                         Optional ByVal mySQLUsersPasswords As String = "", Optional ByVal UsagePassword As String = "")
        Me.UsagePassword = UsagePassword
        If Not IsUsagePasswordOk() Then Exit Sub
        Me.tblProductCodesGlobal = tblProductCodesGlobal
        Me.tblProductCodesStatistics = tblProductCodesStatistics
        Me.tblAvailableProducts = tblAvailableProducts
        Me.tblPCsRecorded = tblPCsRecorded
        Me.tblProductsGeneralSetupParams = tblProductsGeneralSetupParams
        Me.tblConcurrentProductCodes = tblConcurrentProductCodes
        tblKodikoiKentron = "tblKodikoiKentron"
        tblClients_NeedBeacon = "tblClients_NeedBeacon"
        tblGM_Beacon = "tblGM_Beacon"
        Enc = New Encrypt(UsagePassword)
        myServer = New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, UsagePassword, mySQLServer.mySQLServers.mylessons, DebugMode)
    End Sub

    ''' <summary>
    ''' The HKCU keys of the platform (its cID, OnlineDiskFolder and version values) and of the
    ''' product codes installed on this PC.
    ''' </summary>
    Public Sub SetRegKeys(ByVal GartaNixRegKey As String, ByVal AvailableProductsRegKey As String)
        Me.GartaNixRegKey = GartaNixRegKey
        Me.AvailableProductsRegKey = AvailableProductsRegKey
    End Sub

    ''' <summary>
    ''' The ID of the product code whose data GetProductCodeInfoData loaded last, or -1.
    ''' </summary>
    Public Function GetProductCodeIDAssigned() As Integer
        Return ProductCodeIDAssigned
    End Function

    ''' <summary>
    ''' Returns this PC's tblPCsRecorded ID. A PC not yet recorded gets a new row with its five
    ''' hardware IDs, signed. Returns -1 when that fails.
    ''' </summary>
    Public Function RegisterCurrentPC() As Integer
        If Not IsUsagePasswordOk() Then Return -1
        Dim PCOnlineID As Integer = GetCurrentPCOnlineID()
        If PCOnlineID <> -1 Then Return PCOnlineID

        Dim Hd As New HardwareIDs
        Dim ErrMsg As String = ""
        PCOnlineID = myServer.ExecuteSqlCommand("INSERT INTO `" & tblPCsRecorded & "` (`PCName`, `CPUID`, `MotherboardID`, `MacAddressID`, `HardDiskID`) VALUES (@pcname, @cpuid, @mbid, @macad, @hdid)",
                                                myServer.GetParamArrayList("@pcname", Hd.GetPCNameCut, "@cpuid", Hd.GetCPUIDCut, "@mbid", Hd.GetMotherBoardIDCut, "@macad", Hd.GetMACAddressCut, "@hdid", Hd.GetHardDiskIDCut), ErrMsg, True)
        If PCOnlineID > 0 AndAlso SignPCsRecordedRecord(PCOnlineID) Then Return PCOnlineID
        ErrorMessage = "RegisterCurrentPC : " & ErrMsg
        Return -1
    End Function

    ''' <summary>
    ''' Decides the state of product code prcoID from its signed row: Suspended, Expired once its
    ''' ExpireDate is before the online date and time, HoursEnded once its HoursLimit (-1 for none)
    ''' is not above the hours used, else Active. A missing row or a failed sign check gives
    ''' NotDefined, and no online time or no server gives NoConnection. The state is kept for the next
    ''' statistics check, with the code's expiry date and KB limit.
    ''' </summary>
    Public Function IsGlobalProductCodeExpiredOrSuspened(ByVal prcoID As Integer) As CodeStates
        If Not IsUsagePasswordOk() Then Return CodeStates.NoConnection
        Dim State As CodeStates = CodeStates.NotDefined
        Dim ErrMsg As String = ""
        Try
            Dim qr As String = "SELECT pcg.`ExpireDate`, pcg.`Suspended`, pcg.`HoursLimit`, pcg.`KBToDownloadAllowed`, IFNULL(st.`TotalTimeUsed`, 0) AS `TotalTimeUsed` " &
                               "FROM `" & tblProductCodesGlobal & "` AS pcg LEFT JOIN `" & tblProductCodesStatistics & "` AS st ON st.`cboProductCodesGlobalID` = pcg.`ID` WHERE pcg.`ID` = @prcoID"
            Dim dt As DataTable = myServer.GetDataTable(qr, myServer.GetParamArrayList("@prcoID", prcoID), ErrMsg)
            If dt Is Nothing Then
                State = CodeStates.NoConnection
                ErrorMessage = "IsGlobalProductCodeExpiredOrSuspened : " & ErrMsg
            ElseIf dt.Rows.Count = 1 AndAlso IsGlobalProductCodeRecordSignOk(prcoID) Then
                Dim r As DataRow = dt.Rows(0)
                Dim onDT As New onlineDateTime
                Dim NowDT As Date = onDT.GetOnlineDateTime(True, True, 2, UseOnlyWebPageForDateTime)
                CurCodeExpireDate = r("ExpireDate")
                CodeKBLimit_ = r("KBToDownloadAllowed")
                If r("Suspended") Then
                    State = CodeStates.Suspended
                ElseIf NowDT <= #1/1/2010 12:00:01 AM# Then
                    ' onlineDateTime's answer when no time server could be reached.
                    State = CodeStates.NoConnection
                ElseIf CurCodeExpireDate < NowDT Then
                    State = CodeStates.Expired
                ElseIf r("HoursLimit") <> -1 AndAlso r("HoursLimit") <= r("TotalTimeUsed") / 3600 Then
                    State = CodeStates.HoursEnded
                Else
                    State = CodeStates.Active
                End If
            End If
        Catch ex As Exception
            State = CodeStates.ExceptionError
            ErrorMessage = "IsGlobalProductCodeExpiredOrSuspened : " & ex.Message
        End Try
        SyncLock Me
            ProductCodeState = State
        End SyncLock
        Return State
    End Function

    ''' <summary>
    ''' Records this run of the assigned product code in tblProductCodesSessions. The first call
    ''' opens the session row on the code's PC and notes its ID as ActiveCodeSession under the main
    ''' key. Every call moves the session end to the online time and writes the seconds so far, adds
    ''' KBDownloaded, and writes the usage counters of the session clocks.
    ''' </summary>
    Private Function RecordProductCodeSession(ByVal KBDownloaded As Integer) As Boolean
        If Not IsUsagePasswordOk() Then Return False
        Dim ErrMsg As String = ""
        Try
            Dim onDT As New onlineDateTime
            Dim NowDT As String = onDT.GetOnlineDateTime(True, True, 2, UseOnlyWebPageForDateTime).ToString("yyyy-MM-dd HH:mm:ss")
            If curProductSessionID <= 0 Then
                Dim SessionID As Integer = myServer.ExecuteSqlCommand("INSERT INTO `tblProductCodesSessions` (`cboProductCodesGlobalID`, `cboPCsRecordedID`, `SessionStart`, `SessionEnd`, `UTCMinutesDifference`, `PlatformVersion`, `WindowsVersion`, `ScreenResolution`) " &
                                                                      "VALUES (@prcoID, @pcID, @dt, @dt, @utcdiff, @PlatformVersion, @WindowsVersion, @ScreenResolution)",
                                                                      myServer.GetParamArrayList("@prcoID", ProductCodeIDAssigned, "@pcID", pcID, "@dt", NowDT, "@utcdiff", -onDT.GetUTCMinutesDifference(),
                                                                                                 "@PlatformVersion", PlatformVersion, "@WindowsVersion", My.Computer.Info.OSFullName,
                                                                                                 "@ScreenResolution", My.Computer.Screen.Bounds.Width & "x" & My.Computer.Screen.Bounds.Height), ErrMsg, True)
                If SessionID <= 0 Then
                    ErrorMessage = "RecordProductCodeSession : " & ErrMsg
                    Return False
                End If
                SyncLock Me
                    curProductSessionID = SessionID
                    curProductSessionEnded = False
                    SessionStarted = True
                    Array.Clear(CurCodeStatistics.UsageSessionInfo, 0, SessionInfoValuesCount)
                End SyncLock
                My.Computer.Registry.CurrentUser.CreateSubKey(GartaNixMainKey).SetValue("ActiveCodeSession", SessionID)
            End If

            For Each Clock As SessionClocks In [Enum].GetValues(GetType(SessionClocks))
                UpdateInfoFromSessionClock(Clock)
            Next
            Dim Params As ArrayList = myServer.GetParamArrayList("@dt", NowDT, "@kb", KBDownloaded, "@SessionID", curProductSessionID)
            Dim SetCounters As String = ""
            SyncLock Me
                For Each Info As SessionInfo In [Enum].GetValues(GetType(SessionInfo))
                    SetCounters &= ", `" & Info.ToString & "` = @" & Info.ToString
                    Params.Add(New mySQLServer.SqlParam With {.ParamName = "@" & Info.ToString, .ParamValue = CStr(CurCodeStatistics.UsageSessionInfo(Info))})
                Next
            End SyncLock
            If myServer.ExecuteSqlCommand("UPDATE `tblProductCodesSessions` SET `SessionEnd` = @dt, `TotalSeconds` = TIMESTAMPDIFF(SECOND, `SessionStart`, @dt), `KBDownloadedInSession` = `KBDownloadedInSession` + @kb" & SetCounters & " WHERE `ID` = @SessionID LIMIT 1",
                                          Params, ErrMsg) = 1 Then
                Return True
            End If
            ErrorMessage = "RecordProductCodeSession : " & ErrMsg
        Catch ex As Exception
            ErrorMessage = "RecordProductCodeSession : " & ex.Message
        End Try
        Return False
    End Function

End Class
