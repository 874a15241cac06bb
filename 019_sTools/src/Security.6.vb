' Checks and records licensing state on a MySQL server through the shared myServer connection. It
' answers whether a product code still has a live concurrent session, and whether the PC bound to
' a code matches this machine's hardware IDs. It also answers whether a center's beacon recently
' reported this machine's public IP, and whether a code has no PC recorded against it. Most public
' entry points first call IsUsagePasswordOk and return a negative result if it fails. The sign
' functions build a fixed column list per table and pass it to SignRecord or IsRecordSignOk, using
' the same list and order for a table on both sides.
Option Explicit On
Imports System.Management
Imports WindowsTools
Imports FileDownload
Imports System.Security.Cryptography
Imports MySql.Data.MySqlClient
Imports System.Linq

Partial Public Class Security

#Region "Variables and Constants"

    ' other tables
    Private tblClients_NeedBeacon As String
    ''' <summary>
    ''' Beacon table holding, per center, rows with LastIPAddress and LastUpdateDT;
    ''' GetValidCenterBeaconIPAddressesRecs reads it.
    ''' </summary>
    Private tblGM_Beacon As String

    ' Used Fields And Tables

    Private IPUrl As String

    ''' <summary>
    ''' The last public IP that directly matched a beacon row; it lives on the instance so the next
    ''' IsCurrentIPAddressInValidCenterBeaconIPAddresses call can fall back to it.
    ''' </summary>
    Private PreviousIPRecorded As String

#End Region
#Region "ConcurrentProductCodes"

    ''' <summary>
    ''' Reports whether the concurrent-session row of a global product code shows activity within
    ''' MaxSecondsSessionIsConsideredAlive of the current online time, and optionally logs the check
    ''' as an install attempt. It returns False when no row exists, when the query fails or on
    ''' exception.
    ''' </summary>
    Public Function IsGlobalProductCodeWorkingNow_OLD(recID As Integer, RecordAttempt As Boolean, MaxSecondsSessionIsConsideredAlive As Integer) As Boolean

        Dim res As Boolean

        Try
            res = False

            ' --------------------------------------------------------------
            Dim qr, Err As String
            ' Only the first returned row is used below, even if several match.
            qr = "SELECT * FROM `tblConcurrentProductCodes` WHERE `cboProductCodesGlobalID` = " & recID

            Err = ""
            Dim DT As DataTable = myServer.GetDataTable(qr, Nothing, Err)
            ' --------------------------------------------------------------

            If DT Is Nothing Then
                ErrorMessage = "Security.IsGlobalProductCodeWorkingNow_OLD : " & _
                                             "Σφάλμα κατά την εύρεση αν ο κωδικός είναι λειτουργικός ή όχι > " & Err
            Else
                If DT.Rows.Count > 0 Then

                    Dim LastActivityDateTime As Date
                    Dim CurOnlineDT As Date
                    Dim NewRec As Integer
                    Dim gDTools As New onlineDateTime

                    LastActivityDateTime = DT.Rows(0).Item("LastActivityDateTime")
                    CurOnlineDT = gDTools.GetOnlineDateTime(True, True, 2, UseOnlyWebPageForDateTime)

                    NewRec = 0
                    ' The absolute difference is used, so a LastActivityDateTime ahead of the
                    ' online clock also counts. Example: with a limit of 60, last activity
                    ' 12:00:00 and now 12:00:45 gives 45 < 60, so the session is alive; now
                    ' 12:01:00 gives 60, which is not below 60, so it is not alive.
                    If Math.Abs(DateDiff(DateInterval.Second, CurOnlineDT, LastActivityDateTime)) < MaxSecondsSessionIsConsideredAlive Then
                        res = True
                        ' NewRec mirrors res as 1 or 0 and is stored as WasTrulyIllegal, so an
                        ' attempt is flagged only when the other session was still alive.
                        NewRec = 1
                    End If

                    ' The attempt is logged whether or not the session was alive; a failed insert
                    ' only sets ErrorMessage and does not change the returned result.
                    If RecordAttempt Then

                        ' --------------------------------------------------------------
                        qr = "INSERT INTO `tblProductCodesGlobalConCurInstallAttempts`(`cboProductCodesGlobalID`, `InstallAttemptDT`, `LastDTRecordedActive`, `WasTrulyIllegal`) " & _
                                  "VALUES (@cboProductCodesGlobalID,@InstallAttemptDT,@LastDTRecordedActive,@WasTrulyIllegal)"

                        Dim num As Integer = myServer.ExecuteSqlCommand( _
                                             qr, _
                                             myServer.GetParamArrayList("@cboProductCodesGlobalID", recID, _
                                                                        "@InstallAttemptDT", gDTools.ConvertDateTimeToMySQL(CurOnlineDT), _
                                                                        "@LastDTRecordedActive", gDTools.ConvertDateTimeToMySQL(LastActivityDateTime), _
                                                                        "@WasTrulyIllegal", NewRec), _
                             Err)
                        ' --------------------------------------------------------------
                        If num <> 1 Then
                            ErrorMessage = "Security.IsGlobalProductCodeWorkingNow_OLD : " & _
                                                         "Σφάλμα κατά την εισαγωγή εγγραφής της προσπάθειας ταυτόχρονης ενεργοποίησης κωδικού > " & Err
                        End If
                    End If

                Else
                    ' Not registered!
                    res = False
                End If
            End If

        Catch ex As Exception
            res = False
            ErrorMessage = "Security.IsGlobalProductCodeWorkingNow_OLD : " & ex.Message
        End Try
        Return res

    End Function

#End Region
#Region "Product Codes"

    ''' <summary>
    ''' Loads one product code joined with its product and any subscription rows, caches it in
    ''' InternalProductCodeInfoDataRec and ProductCodeIDAssigned, and returns it, or Nothing when
    ''' not found.
    ''' </summary>
    Public Function GetProductCodeInfoData(recID As Integer, ByRef CodeConcurrencyStatusReturned As CodeConcurreny) As DataRow

        Dim ProductCodeData As DataRow = Nothing

        Try
            Dim PCInfoDataRec As DataRow = Nothing
            ' --------------------------------------------------------------
            Dim Err As String = "", qr As String
            ' pg.ID and av.ID are aliased up front because both tables have an ID column, and the
            ' later * expansions would otherwise leave them ambiguous.
            qr = "SELECT `pg`.`ID` as pgID," & _
                    "`av`.`ID` as avID," & _
                    " `pg`.*," & _
                    " `av`.*," & _
                    " `pcsb`.*," & _
                    " `avsb`.*" & _
                    " FROM `" & tblProductCodesGlobal & "` as pg" & _
                    " INNER JOIN `" & tblAvailableProducts & "` as av ON pg.`cboAvailableProductsID` = av.`ID`" & _
                    " LEFT JOIN `tblProductCodesSubscriptions` as `pcsb` ON `pg`.`ID` = `pcsb`.`cboProductCodesGlobalID`" & _
                    " LEFT JOIN `tblAvailableSubscriptions` as `avsb` ON `pcsb`.`cboAvailableSubscriptionsID` = `avsb`.`ID`" & _
                    " WHERE pg.`ID` = " & recID
            Dim DT As DataTable = myServer.GetDataTable(qr, Nothing, Err)
            ' --------------------------------------------------------------

            If DT IsNot Nothing Then
                ' The LEFT JOINs produce one row per subscription, so a code with two or more
                ' subscription rows also lands in the else branch. If DT is Nothing,
                ' CodeConcurrencyStatusReturned is left as the caller passed it.
                If DT.Rows.Count = 1 Then
                    PCInfoDataRec = DT.Rows(0)
                Else
                    ' not supposed to happen!
                    CodeConcurrencyStatusReturned = CodeConcurreny.ProductCodeDoesNotExist
                End If
            End If

            ' The cache is overwritten on every successful pass and is cleared to Nothing and -1
            ' when no single row was found, so later code sees only the latest lookup.
            InternalProductCodeInfoDataRec = PCInfoDataRec
            ProductCodeIDAssigned = If(PCInfoDataRec Is Nothing, -1, recID)
            ProductCodeData = PCInfoDataRec

        Catch ex As Exception
            ' On exception the cache assignments are skipped, so the cached fields keep whatever
            ' an earlier call left in them.
            CodeConcurrencyStatusReturned = CodeConcurreny.ExceptionError
            ErrorMessage = "GetProductCodeInfoData : " & ex.Message
        End Try

        Return ProductCodeData

    End Function

    ''' <summary>
    ''' Compares the PC bound to an already loaded product code row with this machine's hardware. It
    ''' returns NoConnection if the usage password check fails, and ExceptionError if the row is
    ''' Nothing or the PC lookup fails.
    ''' </summary>
    Public Function IsGlobalProductCodeRegisteredToCurrentPC(ProductCodeInfoDataRec As DataRow) As CodeConcurreny

        ' default value
        If IsUsagePasswordOk() = False Then
            Return CodeConcurreny.NoConnection
        End If

        Dim cpuid As String
        Dim qr As String

        Dim ColumnNames() As String = Nothing

        Dim MACAddressID As String
        Dim HardDiskID As String
        Dim MotherboardID As String
        Dim cboPCsRecordedIDF As Integer

        Dim PCsRecordedDT As DataTable
        Dim PCName As String

        ' for returning
        Dim res As CodeConcurreny

        ' default values
        res = CodeConcurreny.ExceptionError

        Dim HW As New HardwareIDs

        Dim Err As String
        Err = ""
        Try
            If ProductCodeInfoDataRec IsNot Nothing Then

                cboPCsRecordedIDF = gDBTools.GetFieldValueIfNotDBNull(ProductCodeInfoDataRec, "cboPCsRecordedID", True)

                ' A cboPCsRecordedID of 99999999 skips the hardware comparison and is reported as
                ' active on this PC.
                If cboPCsRecordedIDF <> 99999999 Then

                    ' --------------------------------------------------------------
                    qr = "SELECT * FROM `" & tblPCsRecorded & "` WHERE ID = " & cboPCsRecordedIDF
                    PCsRecordedDT = myServer.GetDataTable(qr, myServer.GetParamArrayList("x", "x"), Err)
                    ' --------------------------------------------------------------

                    If PCsRecordedDT IsNot Nothing Then
                        ' Any row count other than one, for example an ID with no PC record, gives
                        ' ProductCodeNotConnectedToAnyPCYet.
                        If PCsRecordedDT.Rows.Count = 1 Then
                            ' NULL columns become empty strings, so a NULL stored ID matches only
                            ' if the local Cut value is also empty.
                            PCName = gDBTools.GetNullableValue(Of String)(PCsRecordedDT.Rows(0).Item("PCName"), "")
                            cpuid = gDBTools.GetNullableValue(Of String)(PCsRecordedDT.Rows(0).Item("CPUID"), "")
                            MotherboardID = gDBTools.GetNullableValue(Of String)(PCsRecordedDT.Rows(0).Item("MotherboardID"), "")
                            MACAddressID = gDBTools.GetNullableValue(Of String)(PCsRecordedDT.Rows(0).Item("MacAddressID"), "")
                            HardDiskID = gDBTools.GetNullableValue(Of String)(PCsRecordedDT.Rows(0).Item("HardDiskID"), "")

                            ' All five values must match. Only the PC name is compared
                            ' case-insensitively; the others must equal the HardwareIDs Cut
                            ' getters exactly. Example: a stored "office-pc" matches a local
                            ' "OFFICE-PC", but a stored CPUID that differs only in case does not
                            ' match.
                            If UCase(PCName) = UCase(HW.GetPCNameCut()) AndAlso _
                               cpuid = HW.GetCPUIDCut() AndAlso _
                               MotherboardID = HW.GetMotherBoardIDCut() AndAlso _
                               MACAddressID = HW.GetMACAddressCut() AndAlso _
                               HardDiskID = HW.GetHardDiskIDCut() Then
                                res = CodeConcurreny.ActiveOnCurrentPC
                            Else
                                ' For this we need Normal Registration and reset failed attempt
                                ' So if the numbers change the program will be activated again 
                                res = CodeConcurreny.ActiveOnDifferentPC
                            End If

                        Else
                            res = CodeConcurreny.ProductCodeNotConnectedToAnyPCYet
                        End If

                    Else
                        ErrorMessage = "IsGlobalProductCodeRegisteredToCurrentPC (2) (πρόβλημα στον " & tblPCsRecorded & ") :  " & Err
                        res = CodeConcurreny.ExceptionError
                    End If
                Else
                    res = CodeConcurreny.ActiveOnCurrentPC
                End If

            End If

        Catch ex As Exception
            ' Unlike the database errors above, exceptions show a message box and leave
            ' ErrorMessage unchanged.
            MsgBox("IsGlobalProductCodeRegisteredToCurrentPC (2) : " & ex.Message, MsgBoxStyle.Exclamation)
            res = CodeConcurreny.ExceptionError
        End Try

        Return res

    End Function

    ''' <summary>
    ''' Same check as the DataRow overload, but it first loads the tblProductCodesGlobal row by
    ''' recID itself.
    ''' </summary>
    Public Function IsGlobalProductCodeRegisteredToCurrentPC(recID As Integer) As CodeConcurreny

        ' default value
        If IsUsagePasswordOk() = False Then
            Return CodeConcurreny.NoConnection
        End If

        Dim cpuid As String

        Dim ColumnNames() As String = Nothing

        Dim MACAddressID As String
        Dim HardDiskID As String
        Dim MotherboardID As String

        Dim ProductCodeInfoDT, PCsRecordedDT As DataTable
        Dim cboPCsRecordedIDF As Integer
        Dim ProductCodeInfoDataRec As DataRow
        Dim PCName As String

        ' for returning
        Dim res As CodeConcurreny, CodeState As CodeConcurreny

        ' default values
        res = CodeConcurreny.ExceptionError

        Dim HW As New HardwareIDs

        Dim Err As String
        Err = ""
        Try

            Dim qr As String = "SELECT * FROM `" & tblProductCodesGlobal & "` WHERE ID = " & recID
            ProductCodeInfoDT = myServer.GetDataTable(qr, Nothing, Err)

            If ProductCodeInfoDT IsNot Nothing Then
                If ProductCodeInfoDT.Rows.Count = 1 Then
                    ProductCodeInfoDataRec = ProductCodeInfoDT.Rows(0)

                    cboPCsRecordedIDF = gDBTools.GetFieldValueIfNotDBNull(ProductCodeInfoDataRec, "cboPCsRecordedID", True)

                    If cboPCsRecordedIDF <> 99999999 Then

                        ' --------------------------------------------------------------
                        qr = "SELECT * FROM `" & tblPCsRecorded & "` WHERE ID = " & cboPCsRecordedIDF
                        PCsRecordedDT = myServer.GetDataTable(qr, myServer.GetParamArrayList("x", "x"), Err)
                        ' --------------------------------------------------------------

                        If PCsRecordedDT IsNot Nothing Then
                            If PCsRecordedDT.Rows.Count = 1 Then
                                PCName = gDBTools.GetNullableValue(Of String)(PCsRecordedDT.Rows(0).Item("PCName"), "")
                                cpuid = gDBTools.GetNullableValue(Of String)(PCsRecordedDT.Rows(0).Item("CPUID"), "")
                                MotherboardID = gDBTools.GetNullableValue(Of String)(PCsRecordedDT.Rows(0).Item("MotherboardID"), "")
                                MACAddressID = gDBTools.GetNullableValue(Of String)(PCsRecordedDT.Rows(0).Item("MacAddressID"), "")
                                HardDiskID = gDBTools.GetNullableValue(Of String)(PCsRecordedDT.Rows(0).Item("HardDiskID"), "")

                                If UCase(PCName) = UCase(HW.GetPCNameCut()) AndAlso _
                                   cpuid = HW.GetCPUIDCut() AndAlso _
                                   MotherboardID = HW.GetMotherBoardIDCut() AndAlso _
                                   MACAddressID = HW.GetMACAddressCut() AndAlso _
                                   HardDiskID = HW.GetHardDiskIDCut() Then
                                    res = CodeConcurreny.ActiveOnCurrentPC
                                Else
                                    ' For this we need Normal Registration and reset failed attempt
                                    ' So if the numbers change the program will be activated again 
                                    res = CodeConcurreny.ActiveOnDifferentPC
                                End If

                            Else
                                res = CodeConcurreny.ProductCodeNotConnectedToAnyPCYet
                            End If

                        Else
                            ErrorMessage = "IsGlobalProductCodeRegisteredToCurrentPC (πρόβλημα στον " & tblPCsRecorded & ") :  " & Err
                            res = CodeConcurreny.ExceptionError
                        End If
                    Else
                        res = CodeConcurreny.ActiveOnCurrentPC
                    End If

                Else
                    ' When the code row is missing or the table query fails, res keeps its
                    ' default, so the caller receives ExceptionError in both cases.
                    CodeState = CodeConcurreny.ProductCodeDoesNotExist
                End If

            Else
                ErrorMessage = "IsGlobalProductCodeRegisteredToCurrentPC (πρόβλημα στον " & tblProductCodesGlobal & ") :  " & Err
                CodeState = CodeConcurreny.ExceptionError
            End If

        Catch ex As Exception
            ' The exception message is shown without a method name prefix, and ErrorMessage is
            ' left unchanged.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            res = CodeConcurreny.ExceptionError
        End Try

        Return res

    End Function

#End Region
#Region "CenterBeaconIPAddreses"

    ''' <summary>
    ''' Returns the tblClients_NeedBeacon row for a center, or Nothing when the center has no row,
    ''' meaning it is not a beacon client. Query failures also return Nothing, with ErrorMessage
    ''' set.
    ''' </summary>
    Public Function GetClientBeaconRec(cboCenterCodeID As Integer) As DataRow

        Dim DRs As DataRow = Nothing

        Try
            Dim DR As DataRow = Nothing
            ' --------------------------------------------------------------
            Dim Err As String = ""
            Dim qr As String = "SELECT * FROM `" & tblClients_NeedBeacon & "` WHERE `cboCenterCode` = " & cboCenterCodeID
            Dim DT As DataTable = myServer.GetDataTable(qr, Nothing, Err)
            ' --------------------------------------------------------------

            If DT IsNot Nothing Then
                If DT.Rows.Count = 1 Then
                    DR = DT.Rows(0)
                    ' ok
                ElseIf DT.Rows.Count > 1 Then
                    ' Duplicate rows are tolerated: the first row is used and ErrorMessage records
                    ' a warning, so the return value alone does not show that duplicates exist.
                    ErrorMessage = "GetClientBeaconRec (2) : " & _
                              "Υπάρχουν περισσότερες από μια εγγραφές στον " & tblClients_NeedBeacon & " για το κέντρο " & cboCenterCodeID & " ο κώδικας λειτουργεί με την πρώτη."
                    DR = DT.Rows(0)
                Else
                    ' this is not a beacon
                End If
            Else
                ErrorMessage = "GetClientBeaconRec(1) : " & Err
            End If

            DRs = DR

        Catch ex As Exception
            ErrorMessage = "GetClientBeaconRec : " & ex.Message
        End Try

        Return DRs

    End Function

    ''' <summary>
    ''' Returns the beacon rows of a center whose LastUpdateDT is newer than the online time minus
    ''' ValidSecondsAgo. When there are no such rows or the query fails, it returns Nothing rather
    ''' than an empty collection.
    ''' </summary>
    Public Function GetValidCenterBeaconIPAddressesRecs(cboCenterCodeID As Integer, ValidSecondsAgo As Integer) As DataRowCollection

        Dim Recs As DataRowCollection = Nothing

        Try

            ' default value
            Dim DR As DataRow = Nothing

            ' Despite its name, this receives the error text from GetDataTable.
            Dim SearchString As String = ""
            ' --------------------------------------------------------------
            Dim LastUpdateDT As String = ""
            Dim gDTools As New onlineDateTime
            ' Example: an online time of 10:00:30 and a ValidSecondsAgo of 60 give a cutoff of
            ' 9:59:30, so only rows updated after that are returned.
            Dim OnlineValidTime As Date = gDTools.GetOnlineDateTime(False, True, 2, UseOnlyWebPageForDateTime)

            ' minus the valid secods
            OnlineValidTime = OnlineValidTime.AddSeconds(-ValidSecondsAgo)
            ' update the last updatedt string
            LastUpdateDT = OnlineValidTime.Year & "-" & OnlineValidTime.Month & "-" & OnlineValidTime.Day & " " & OnlineValidTime.Hour & ":" & _
                            OnlineValidTime.Minute & ":" & OnlineValidTime.Second

            ' The cutoff text is built without zero padding, so 9:05:03 is written 9:5:3. The
            ' comparison is strict, so a row updated exactly at the cutoff is excluded.
            Dim qr As String = "SELECT * FROM `" & tblGM_Beacon & "` WHERE `cboCenterCode` = " & cboCenterCodeID & " AND `LastUpdateDT` > '" & LastUpdateDT & "'"

            Dim DT As DataTable = myServer.GetDataTable(qr, Nothing, SearchString)

            ' --------------------------------------------------------------

            If DT IsNot Nothing Then
                If DT.Rows.Count > 0 Then
                    Recs = DT.Rows
                Else
                    ' Not Registered!
                    ' app will return false
                End If
            Else
                ErrorMessage = "GetValidCenterBeaconIPAddressesRecs(1) : " & SearchString
            End If

        Catch ex As Exception
            ErrorMessage = "GetValidCenterBeaconIPAddressesRecs : " & ex.Message
        End Try

        Return Recs
    End Function

    ''' <summary>
    ''' Returns True when this machine's public IP equals LastIPAddress in a beacon row updated
    ''' within ValidSecondsAgo. Failing that, it returns True when the IP accepted on an earlier
    ''' call is still reported by such a row. It returns False when there are no recent rows, on
    ''' lookup errors or on exception.
    ''' </summary>
    Public Function IsCurrentIPAddressInValidCenterBeaconIPAddresses(cboCenterCodeID As Integer, ValidSecondsAgo As Integer) As Boolean

        Dim result As Boolean = False

        Try
            Dim DRs As DataRowCollection = GetValidCenterBeaconIPAddressesRecs(cboCenterCodeID, ValidSecondsAgo)
            If DRs IsNot Nothing Then
                Dim urls As New onlineDateTime
                ' IPUrl is passed as the first lookup address with a fixed second address, and the
                ' returned text is compared as a string with LastIPAddress.
                Dim IPAddress As String = urls.GetInternetIPAddress(IPUrl, "http://www.ip-lookup.example/ip.php")

                ' NOW check if it belongs to the Beacon
                Dim IsTheIPGood As Boolean = False
                Dim i As Integer
                For i = 0 To DRs.Count - 1
                    ' The query already limits rows to this center, so the center test holds for
                    ' every row and the decision rests on the IP.
                    If DRs(i).Item("cboCenterCode") = cboCenterCodeID _
                      And DRs(i).Item("LastIPAddress") = IPAddress _
                      Then
                        IsTheIPGood = True
                        ' Only a direct match updates PreviousIPRecorded, and the value carries
                        ' over between calls on the same instance.
                        PreviousIPRecorded = IPAddress ' record it for next time (the last one is recorded)
                        Exit For
                    End If
                Next

                ' Maybe the beacon was slow, if we are here the same beacon registered the previous IP last time
                ' we check if the previous IP has also a beacon registered for that (still). 
                ' If not the app will be locked and will have to connect to internet 
                If IsTheIPGood = False AndAlso _
                    PreviousIPRecorded <> "" AndAlso PreviousIPRecorded <> IPAddress Then

                    ' This fallback covers the public IP changing before the beacon reports the
                    ' new one. Example: call 1 sees IP A, matches it and records A; call 2 sees IP
                    ' B, no row has B yet, but a recent row still has A, so it returns True
                    ' without updating PreviousIPRecorded. Before any direct match
                    ' PreviousIPRecorded is Nothing, which VB compares as equal to "", so this
                    ' path is skipped.
                    For i = 0 To DRs.Count - 1
                        If DRs(i).Item("cboCenterCode") = cboCenterCodeID _
                          And DRs(i).Item("LastIPAddress") = PreviousIPRecorded _
                          Then
                            IsTheIPGood = True
                            Exit For
                        End If
                    Next

                End If

                result = IsTheIPGood
            Else
                ' something went wrong already advised
            End If

        Catch ex As Exception
            ErrorMessage = "IsCurrentIPAddressInValidCenterBeaconIPAddresses : " & ex.Message
        End Try

        Return result

    End Function

#End Region
#Region "Global Product Code Free"

    ''' <summary>
    ''' Returns True only when exactly one row exists for the code and its cboPCsRecordedID equals
    ''' 0. It returns False if the usage password check fails, the row is missing or the query
    ''' fails.
    ''' </summary>
    Public Function IsGlobalProductCodeFree(recID As Integer) As Boolean

        ' default value
        If IsUsagePasswordOk() = False Then
            Return False
        End If

        Dim ColumnNames() As String = Nothing
        Dim qr As String

        ' default value
        Dim res As Boolean = False
        ' --------------------------------------------------------------
        Dim Err As String = ""

        ' There is no Try block here, so an exception from the query or from the comparison below
        ' reaches the caller.
        qr = "SELECT * FROM " & tblProductCodesGlobal & " WHERE `ID` = " & recID
        Dim DT As DataTable = myServer.GetDataTable(qr, myServer.GetParamArrayList("x", "x"), Err)
        ' --------------------------------------------------------------

        If DT IsNot Nothing Then
            ' The comparison is late-bound against the string "0", so a numeric 0 in the column
            ' also matches.
            If DT.Rows.Count = 1 Then
                'ok
                If DT.Rows(0).Item("cboPCsRecordedID") = "0" Then
                    res = True
                End If
            End If
        Else
            ErrorMessage = "IsGlobalProductCodeFree : " & Err
        End If

        Return res

    End Function

#End Region
#Region "Check Sign"

    ''' <summary>
    ''' Reads a record's sign column, decrypts it with Enc.DecryptString, splits the plain text on
    ''' commas into fvs and removes a leading and a trailing quote from each value. It returns True
    ''' only when exactly one row has that ID and every step completes; when the row count is not
    ''' one, fvs is left untouched.
    ''' </summary>
    Public Function GetSignFieldValues(TableName As String, recID As Integer, ByRef fvs() As String, Optional SignFieldName As String = "Sign") As Boolean

        ' default value
        If IsUsagePasswordOk() = False Then
            Return False
        End If

        Dim qr As String
        Dim DR As DataTable
        Dim DRR As DataRow
        Dim SmsSendingFullPath As String
        Dim DecryptOk As Boolean

        ' default value
        Dim res As Boolean = False

        ' Extract Information
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim Err As String = ""
        Dim ErrorMarker As String = ""

        ' ErrorMarker records the last step reached and is shown in the message box on exception;
        ' for example, 6 means decryption returned and the failure came from mySplit or later.
        ErrorMarker = "1"
        ' --------------------------------------------------------------
        qr = "SELECT * FROM `" & TableName & "` WHERE (`ID`=@id)"

        ' TableName goes into the query text; only the ID is sent as a parameter.
        DR = myServer.GetDataTable(qr, myServer.GetParamArrayList("@id", recID), Err)
        ' --------------------------------------------------------------

        If DR IsNot Nothing Then
            Try
                If DR.Rows.Count = 1 Then
                    ErrorMarker = "4"
                    DRR = DR.Rows(0)

                    ' get the db sign an turn it to a string
                    SmsSendingFullPath = DRR.Item(SignFieldName).ToString

                    ErrorMarker = "5"
                    ' decrypt the string
                    SmsSendingFullPath = Enc.DecryptString(SmsSendingFullPath, DecryptOk)
                    ErrorMarker = "6"
                    ' The quote argument tells mySplit which character wraps values; any quote
                    ' still left at either end of a value is stripped below.
                    fvs = mySplit(SmsSendingFullPath, ",", """", True)

                    ErrorMarker = "7"
                    ' Example: a value wrapped in quotes, such as "abc", becomes abc. An empty
                    ' value makes fvs(i)(0) throw, which lands in the Catch and returns False.
                    For i = 0 To fvs.Count - 1
                        If fvs(i)(0) = """" Then
                            fvs(i) = fvs(i).Substring(1, fvs(i).Length - 1)
                        End If
                        If fvs(i)(fvs(i).Length - 1) = """" Then
                            fvs(i) = fvs(i).Substring(0, fvs(i).Length - 1)
                        End If
                    Next

                    ErrorMarker = "8"
                    res = True

                End If

            Catch ex As Exception
                MsgBox("GetSignFieldValues (ErrorMarker = " & ErrorMarker & ") : " & ex.Message)
                res = False
            End Try
        Else
            ErrorMessage = "GetSignFieldValues : " & Err
            res = False
        End If

        Return res

    End Function

    ''' <summary>
    ''' Checks the signature of a tblAvailableProducts row over five columns, in the same names and
    ''' order that SignAvailableProductsRecord uses.
    ''' </summary>
    Public Function IsAvailableProductsRecordSignOk(recID As Integer) As Boolean

        ' default value
        If IsUsagePasswordOk() = False Then
            Return False
        End If

        Dim i As Integer
        ' ColumnNames(4) allocates indices 0 to 4, exactly the five names filled below, and i
        ' starts at 0.
        Dim ColumnNames(4) As String

        Dim res As Boolean

        ColumnNames(i) = "ID"
        i += 1
        ColumnNames(i) = "ProductName"
        i += 1
        ColumnNames(i) = "ProductType"
        i += 1
        ColumnNames(i) = "ProductPlatform"
        i += 1
        ColumnNames(i) = "ComputerTraining"

        res = IsRecordSignOk(tblAvailableProducts, recID, ColumnNames, "Sign")
        Return res

    End Function

    ''' <summary>
    ''' The PC record signature covers ID plus the five values compared by
    ''' IsGlobalProductCodeRegisteredToCurrentPC, in the same order as SignPCsRecordedRecord.
    ''' </summary>
    Public Function IsPCsRecordedRecordSignOk(recID As Integer) As Boolean

        ' default value
        If IsUsagePasswordOk() = False Then
            Return False
        End If

        Dim i As Integer
        Dim ColumnNames(5) As String

        Dim res As Boolean

        ColumnNames(i) = "ID"
        i += 1
        ColumnNames(i) = "PCName"
        i += 1
        ColumnNames(i) = "CPUID"
        i += 1
        ColumnNames(i) = "MotherboardID"
        i += 1
        ColumnNames(i) = "MacAddressID"
        i += 1
        ColumnNames(i) = "HardDiskID"

        res = IsRecordSignOk(tblPCsRecorded, recID, ColumnNames, "Sign")
        Return res

    End Function

    ''' <summary>
    ''' Uses eight columns with ProductCode first and ID second, the same order as
    ''' SignGlobalProductCodeRecord. Because cboPCsRecordedID is included, binding a code to a PC
    ''' changes the data the signature covers.
    ''' </summary>
    Public Function IsGlobalProductCodeRecordSignOk(recID As Integer) As Boolean

        ' default value
        If IsUsagePasswordOk() = False Then
            Return False
        End If

        Dim i As Integer
        Dim ColumnNames(7) As String

        Dim res As Boolean

        ColumnNames(i) = "ProductCode"
        i += 1
        ColumnNames(i) = "ID"
        i += 1
        ColumnNames(i) = "cboAvailableProductsID"
        i += 1
        ColumnNames(i) = "cboKentroID"
        i += 1
        ColumnNames(i) = "cboPCsRecordedID"
        i += 1
        ColumnNames(i) = "CreationDate"
        i += 1
        ColumnNames(i) = "ExpireDate"
        i += 1
        ColumnNames(i) = "Suspended"

        res = IsRecordSignOk(tblProductCodesGlobal, recID, ColumnNames, "Sign")
        Return res

    End Function

#End Region
#Region " Sign Functions "

    ''' <summary>
    ''' Signs with the same five-column list that IsAvailableProductsRecordSignOk checks, and
    ''' returns False without signing if the usage password check fails.
    ''' </summary>
    Public Function SignAvailableProductsRecord(recID As Long) As Boolean

        ' default value
        If IsUsagePasswordOk() = False Then
            Return False
        End If

        Dim i As Integer
        Dim ColumnNames(4) As String

        Dim res As Boolean

        ColumnNames(i) = "ID"
        i += 1
        ColumnNames(i) = "ProductName"
        i += 1
        ColumnNames(i) = "ProductType"
        i += 1
        ColumnNames(i) = "ProductPlatform"
        i += 1
        ColumnNames(i) = "ComputerTraining"

        res = SignRecord(tblAvailableProducts, recID, ColumnNames, "Sign")
        Return res

    End Function

    ''' <summary>
    ''' Signs a tblProductsGeneralSetupParams row over its ID, product link, parameter name, value
    ''' and encryption flag, in that order.
    ''' </summary>
    Public Function SignGeneralSetupParamsRecord(recID As Long) As Boolean

        ' default value
        If IsUsagePasswordOk() = False Then
            Return False
        End If

        Dim i As Integer
        Dim ColumnNames(4) As String

        Dim res As Boolean

        ColumnNames(i) = "ID"
        i += 1
        ColumnNames(i) = "cboAvailableProductsID"
        i += 1
        ColumnNames(i) = "ParamName"
        i += 1
        ColumnNames(i) = "ParamValue"
        i += 1
        ColumnNames(i) = "IsEncrypted"

        res = SignRecord(tblProductsGeneralSetupParams, recID, ColumnNames, "Sign")
        Return res

    End Function

    ''' <summary>
    ''' Uses the same six columns, in the same order, as IsPCsRecordedRecordSignOk.
    ''' </summary>
    Public Function SignPCsRecordedRecord(recID As Long) As Boolean

        ' default value
        If IsUsagePasswordOk() = False Then
            Return False
        End If

        Dim i As Integer
        Dim ColumnNames(5) As String

        Dim res As Boolean

        ColumnNames(i) = "ID"
        i += 1
        ColumnNames(i) = "PCName"
        i += 1
        ColumnNames(i) = "CPUID"
        i += 1
        ColumnNames(i) = "MotherboardID"
        i += 1
        ColumnNames(i) = "MacAddressID"
        i += 1
        ColumnNames(i) = "HardDiskID"

        res = SignRecord(tblPCsRecorded, recID, ColumnNames, "Sign")
        Return res

    End Function

    ''' <summary>
    ''' recID is a Long here while the matching check takes an Integer; the column list mirrors
    ''' IsGlobalProductCodeRecordSignOk entry for entry.
    ''' </summary>
    Public Function SignGlobalProductCodeRecord(recID As Long) As Boolean

        ' default value
        If IsUsagePasswordOk() = False Then
            Return False
        End If

        Dim i As Integer
        Dim ColumnNames(7) As String

        Dim res As Boolean

        ColumnNames(i) = "ProductCode"
        i += 1
        ColumnNames(i) = "ID"
        i += 1
        ColumnNames(i) = "cboAvailableProductsID"
        i += 1
        ColumnNames(i) = "cboKentroID"
        i += 1
        ColumnNames(i) = "cboPCsRecordedID"
        i += 1
        ColumnNames(i) = "CreationDate"
        i += 1
        ColumnNames(i) = "ExpireDate"
        i += 1
        ColumnNames(i) = "Suspended"

        res = SignRecord(tblProductCodesGlobal, recID, ColumnNames, "Sign")
        Return res

    End Function

#End Region

End Class
