''' <summary>
''' Manages product-code rows in a MySQL database through an sTools.mySQLServer helper: it creates
''' codes, reads one by its code text, updates and re-signs one, deletes one together with its
''' dependent rows, and lists products whose setup parameters match given values. Each public method
''' except GetErrorMessage first calls IsUsagePasswordOk and returns False unless the constructor
''' received the expected usage password. Every write to the main code table is followed by
''' SignRecord, which encrypts a fixed list of the row's field values into its Sign column. Failures
''' return False and leave text in ErrorMessage. Callers may pass their own server, connection and
''' transaction so the steps run inside their transaction.
''' </summary>
Public Class CodesManager

#Region "Variables"


    Public Enum CodeCreationTypes
        Random = 1
        ''' <summary>
        ''' A caller choosing this value must also pass SingleCode to CreateOnlineCode, which stores
        ''' that text unchanged as the product code.
        ''' </summary>
        SignleCode = 3
        ' The codes that the orders and the student forms create, each for its purpose, all with a
        ' random code of their own (they pass no SingleCode).
        SubscriptionCode = Random
        ''' <summary>
        ''' These members all equal Random (1), so the CodeType = Random test in CreateOnlineCode is
        ''' true for each of them.
        ''' </summary>
        ForStudentAuthorAndKampa = Random
        SingleCodeForSpecificProduct = Random
        ForComboUsers = Random
        CoursePlanStudent = Random
    End Enum

#End Region

    ''' <summary>
    ''' Set only by the constructor and compared in IsUsagePasswordOk; a wrong value disables every
    ''' guarded method.
    ''' </summary>
    Private UsagePassword As String
    ''' <summary>
    ''' Holds the text of the most recent failure. No method clears it on success, so it can still
    ''' show an earlier call's error.
    ''' </summary>
    Private ErrorMessage As String

    ''' <summary>
    ''' Default server, built in the constructor. It is used whenever a caller passes no server, and
    ''' always for the clean-up deletes in CreateOnlineCode.
    ''' </summary>
    Private myS As sTools.mySQLServer
    ''' <summary>
    ''' Encrypts the joined field values in SignRecord; its NBD output flag decides whether the
    ''' signature is written.
    ''' </summary>
    Private Enc As sTools.Encrypt

    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    Private tblKodikoiKentron As String = "tblKodikoiKentron"
    ''' <summary>
    ''' Set in the constructor to the schema-qualified table name, so queries built from it reach
    ''' that table whatever the connection's default schema is.
    ''' </summary>
    Private tblProductCodesGlobal As String
    Private tblProductCodesStatistics As String
    Private tblAvailableProducts As String
    Private tblPCsRecorded As String
    Private tblProductsGeneralSetupParams As String
    Private tblConcurrentProductCodes As String


#Region "Public Functions"


    ''' <summary>
    ''' Takes a lock only for this read; the methods that set ErrorMessage do not take it.
    ''' </summary>
    Public Function GetErrorMessage() As String
        SyncLock Me
            Return ErrorMessage
        End SyncLock
    End Function


    Public Function GetAvailableProductsWithEnotites(ByVal Enotites As ArrayList, ByRef ProductsDT As DataTable, ByVal ExcludeSchoolProducts As Boolean) As Boolean
        If Not IsUsagePasswordOk() Then
            Return False
        End If

        Dim success As Boolean = False

        Dim ii As Integer
        Dim param As sTools.mySQLServer.SqlParam
        Dim parameters As ArrayList
        Dim err As String = ""

        If Enotites.Count > 0 Then
            Try
                Dim qr As String
                parameters = New ArrayList
                If ExcludeSchoolProducts Then
                    qr = "SELECT av.`ID`, av.`ProductName`, av.`ProductPlatform` FROM " & _
                    "tblProductsGeneralSetupParams as gsp INNER JOIN tblAvailableProducts as av ON " & _
                    "gsp.`cboAvailableProductsID` = av.`ID` " & _
                    "WHERE gsp.`ParamName` LIKE 'ProductEnotites%' AND gsp.`ParamName` != 'ProductEnotitesCount' AND av.`ProductPlatform` <> 'School' AND ("
                Else
                    qr = "SELECT av.`ID`, av.`ProductName`, av.`ProductPlatform` FROM " & _
                   "tblProductsGeneralSetupParams as gsp INNER JOIN tblAvailableProducts as av ON " & _
                   "gsp.`cboAvailableProductsID` = av.`ID` " & _
                   "WHERE gsp.`ParamName` LIKE 'ProductEnotites%' AND gsp.`ParamName` != 'ProductEnotitesCount' AND ("
                End If


                For ii = 0 To Enotites.Count - 1
                    qr &= "ParamValue = @e" & ii
                    param.ParamName = "@e" & ii
                    param.ParamValue = Enotites.Item(ii)
                    parameters.Add(param)
                    ' OR goes only between terms, so the last term is followed directly by the
                    ' closing bracket.
                    If ii < Enotites.Count - 1 Then qr &= " OR "
                Next
                ' Several matching parameter rows can point at one product; grouping by the
                ' product ID returns each product once.
                qr &= ") GROUP BY gsp.`cboAvailableProductsID` ORDER BY av.`ProductName` ASC"

                ProductsDT = myS.GetDataTable(qr, parameters, err, False, -1, False, Nothing, Nothing)

                ' Success depends only on err being empty, so a query that finds nothing still
                ' returns True with an empty table.
                If err = "" Then
                    success = True
                Else
                    success = False
                    ErrorMessage = "GetAvailableProductsWithEnotites2. " & err
                End If
            Catch ex As Exception
                ' success stays False here. ProductsDT keeps whatever value it had before the
                ' exception.
                ErrorMessage = "GetAvailableProductsWithEnotites1. " & ex.Message
            End Try
        Else
            ProductsDT = Nothing
        End If

        Return success
    End Function


    ''' <summary>
    ''' Deletes the dependent rows in three tables first, then the main code row, and stops at the
    ''' first step whose err is not empty. For the dependent tables only err is checked, so having
    ''' no matching row there is not a failure. No rollback happens here; without a caller's
    ''' transaction, steps that already ran stay done.
    ''' </summary>
    Public Function DeleteProductCode(ByVal ProductCodeIDToDelete As Integer, Optional ByVal ConnToUse As MySql.Data.MySqlClient.MySqlConnection = Nothing, Optional ByVal TransactionToUse As MySql.Data.MySqlClient.MySqlTransaction = Nothing) As Boolean
        If Not IsUsagePasswordOk() Then
            Return False
        End If

        Dim success As Boolean = False

        Try
            Dim err As String = ""
            ' The integer ID is concatenated into the SQL. LIMIT 1 removes at most one dependent
            ' row per table.
            Dim qr As String = "DELETE FROM `tblProductCodesGlobalConCurInstallAttempts` WHERE `cboProductCodesGlobalID` = " & ProductCodeIDToDelete & " LIMIT 1"
            myS.ExecuteSqlCommand(qr, Nothing, err, False, ConnToUse, TransactionToUse, -1)
            If err = "" Then
                qr = "DELETE FROM `tblProductCodesSubscriptions` WHERE `cboProductCodesGlobalID` = " & ProductCodeIDToDelete & " LIMIT 1"
                myS.ExecuteSqlCommand(qr, Nothing, err, False, ConnToUse, TransactionToUse, -1)
                If err = "" Then
                    qr = "DELETE FROM `garnero_applications`.`tblGMUser_SingleCodesSelect` WHERE `cboProductCodesGlobalID` = " & ProductCodeIDToDelete & " LIMIT 1"
                    myS.ExecuteSqlCommand(qr, Nothing, err, False, ConnToUse, TransactionToUse, -1)
                    If err = "" Then
                        qr = "DELETE FROM " & tblProductCodesGlobal & " WHERE `ID` = @prCodeID LIMIT 1"
                        ' True only when exactly one main row was deleted; a missing ID gives 0
                        ' and a failure message that includes err.
                        If myS.ExecuteSqlCommand(qr, myS.GetParamArrayList("@prCodeID", ProductCodeIDToDelete), err, False, ConnToUse, TransactionToUse, -1) = 1 Then
                            success = True
                        Else
                            ErrorMessage = "DeleteProductCode (σφάλμα στην διαγραφή) ID κωδικού = " & ProductCodeIDToDelete & ". Σφάλμα : " & err
                        End If
                    Else
                        ErrorMessage = "Σφάλμα κατά την διαγραφή των συσχετιζόμενων εγγραφών στον garnero_applications.tblGMUser_SingleCodesSelect για τον κωδικό με ID = " & ProductCodeIDToDelete
                    End If
                Else
                    ErrorMessage = "Σφάλμα κατά την διαγραφή των συσχετιζόμενων εγγραφών στον tblProductCodesSubscriptions για τον κωδικό με ID = " & ProductCodeIDToDelete
                End If
            Else
                ErrorMessage = "Σφάλμα κατά την διαγραφή των συσχετιζόμενων εγγραφών στον tblProductCodesGlobalConCurInstallAttempts για τον κωδικό με ID = " & ProductCodeIDToDelete
            End If
        Catch ex As Exception
            ErrorMessage = "DeleteProductCode (error) : " & ex.Message
        End Try
        Return success
    End Function


    ''' <summary>
    ''' Runs the caller's SQL exactly as given, then re-signs the row ProductCodeID so its Sign
    ''' column matches the new values. ProductCodeID must be the row that UpdateSqlStr changes;
    ''' otherwise the stored signature no longer matches the changed row's values.
    ''' </summary>
    Public Function UpdateProductCode(ByVal ProductCodeID As Integer, ByVal UpdateSqlStr As String, Optional ByVal Params As ArrayList = Nothing, _
               Optional ByVal myServ As sTools.mySQLServer = Nothing, Optional ByVal myConn As MySql.Data.MySqlClient.MySqlConnection = Nothing, _
               Optional ByVal myTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing) As Boolean
        If Not IsUsagePasswordOk() Then
            Return False
        End If

        Dim success As Boolean = False

        Try
            Dim err As String = ""
            Dim tmpmyS As sTools.mySQLServer

            ' The server chosen here is also passed on to signing, so both steps use the same
            ' server, connection and transaction.
            If myServ Is Nothing Then
                tmpmyS = myS
            Else
                tmpmyS = myServ
            End If
            ' The affected-row count is ignored. An update that matches no row still counts as
            ' success as long as the signing succeeds.
            tmpmyS.ExecuteSqlCommand(UpdateSqlStr, Params, err, False, myConn, myTrans, -1)
            If err = "" Then
                If SignGlobalProductCodeRecord(ProductCodeID, tmpmyS, myConn, myTrans) Then
                    success = True
                End If
            Else
                ErrorMessage = "Σφάλμα κατά την ενημέρωση του κωδικού προϊόντος : " & err
            End If
        Catch ex As Exception
            ErrorMessage = "UpdateProductCode (error) : " & ex.Message
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Needs exactly one row whose ProductCode equals the given text. Zero rows or several rows
    ''' both give the "does not exist" message, and DataRetrieved is left unchanged on any failure.
    ''' </summary>
    Public Function GetProductCodeData(ByVal ProductCode As String, ByRef DataRetrieved As DataRow) As Boolean
        If Not IsUsagePasswordOk() Then
            Return False
        End If

        Dim success As Boolean = False
        Try
            Dim err As String = ""
            Dim qr As String = "SELECT * FROM " & tblProductCodesGlobal & " WHERE `ProductCode` = @pc"
            Dim dtProducts As DataTable = myS.GetDataTable(qr, myS.GetParamArrayList("@pc", ProductCode), err, False, -1, False, Nothing, Nothing)
            ' GetDataTable returning Nothing is treated as a query error, with its text in err.
            If Not dtProducts Is Nothing Then
                If dtProducts.Rows.Count = 1 Then
                    DataRetrieved = dtProducts.Rows(0)
                    success = True
                Else
                    ErrorMessage = "CodesManager.GetProductCodeData : Ο κωδικός προϊόντος " & ProductCode & " δεν υπάρχει"
                End If
            Else
                ErrorMessage = "CodesManager.GetProductCodeData : Σφάλμα στην ανάσυρση του κωδικού προϊόντος > " & err
            End If

        Catch ex As Exception
            ErrorMessage = "CodesManager.GetProductCodeData (error) : " & ex.Message
        End Try
        Return success

    End Function

    ''' <summary>
    ''' Δημιουργεί ένα κωδικό προϊόντος.
    ''' </summary>
    ''' <param name="CodeType"></param>
    ''' <param name="AvailableProductsID"></param>
    ''' <param name="KentroID"></param>
    ''' <param name="ConnectWithSubscription"></param>
    ''' <param name="ExpireDate"></param>
    ''' <param name="KBToDownloadAllowed"></param>
    ''' <param name="SingleCode">Το optional αυτό argument δηλώνει το κωδικό αν αυτός είναι επιλεγμένου τύπου (CodeCreationTypes.SignleCode)</param>
    ''' <param name="FixedPrefix"></param>
    ''' <param name="FixedSuffix"></param>
    ''' <param name="ProductCodeCreated">Το αποτέλεσμα επιστρέφει εδώ</param>
    ''' <param name="ProductCodeIDCreated">Επιστρέφεται εδώ το ID του κωδικού που δημιουργήθηκε</param>
    ''' <param name="myServ">Server που θα το χρησημιάσει για τις διαδικασίες αλλιώς χρησιμοποιείται global Server</param>
    ''' <param name="myConn">Optional Connection</param>
    ''' <param name="myTrans">Optional Transcaction</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateOnlineCode(ByVal CodeType As CodeCreationTypes, ByVal AvailableProductsID As Integer, ByVal KentroID As Integer, ByVal ConnectWithSubscription As Integer, ByVal ExpireDate As Date, _
    ByVal KBToDownloadAllowed As Integer, ByVal HoursLimit As Integer, _
    Optional ByVal SingleCode As String = "", Optional ByVal FixedPrefix As String = "", Optional ByVal FixedSuffix As String = "", Optional ByRef ProductCodeCreated As String = "", Optional ByRef ProductCodeIDCreated As Integer = 0, _
    Optional ByVal myServ As sTools.mySQLServer = Nothing, Optional ByVal myConn As MySql.Data.MySqlClient.MySqlConnection = Nothing, Optional ByVal myTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing) As Boolean
        ' Makes up to three attempts. Each one inserts a row with a temporary, machine- and
        ' time-based code and Sign 'Temp', replaces the code with a random or caller-given one,
        ' signs the row, and optionally links it to a subscription. Only a duplicate-entry error
        ' on the first insert causes another attempt. The result is True only when successCounter
        ' reached exactly 1.
        If Not IsUsagePasswordOk() Then
            Return False
        End If

        Dim successCounter As Integer = 0

        Dim success As Boolean = False
        Dim insID As Integer
        Dim qr As String
        Dim parameters As ArrayList
        Dim err As String = ""
        Dim affectedRows As Integer

        Dim InsertionSuccess As Boolean
        Dim PNew As String = ""

        Dim similarKeyFound As Boolean

        Dim retries, mLen, cutLen As Integer
        Dim tmpcode As String = ""

        Dim hids As sTools.HardwareIDs
        Dim MACCut As String
        Dim devName As String

        Try
            Dim Scode As String   'Simple Code
            Dim tmpmyS As sTools.mySQLServer


            ' retries starts at 1 and the loop runs while retries <= mLen, so there are at most
            ' three attempts.
            retries = 1
            mLen = 3
            Do
                similarKeyFound = False
                ' A one-millisecond pause, so a retry's temporary code, which ends in the current
                ' time, is unlikely to repeat the one that collided.
                System.Threading.Thread.Sleep(1)

                hids = New sTools.HardwareIDs
                MACCut = hids.GetMACAddressCut
                devName = ""
                cutLen = 4
                ' Takes the last cutLen (4) characters of the computer name and of the MAC text,
                ' or the whole of either when it is shorter. For example, a name "OFFICE-PC7" and
                ' MAC text "00AB12CD" give "-PC712CD".
                If My.Computer.Name.Length >= cutLen And MACCut.Length >= cutLen Then
                    devName = My.Computer.Name.Substring(My.Computer.Name.Length - cutLen, cutLen) & MACCut.Substring(MACCut.Length - cutLen, cutLen)
                ElseIf My.Computer.Name.Length < cutLen And MACCut.Length >= cutLen Then
                    devName = My.Computer.Name & MACCut.Substring(MACCut.Length - cutLen, cutLen)
                ElseIf My.Computer.Name.Length >= cutLen And MACCut.Length < cutLen Then
                    devName = My.Computer.Name.Substring(My.Computer.Name.Length - cutLen, cutLen) & MACCut
                Else
                    devName = My.Computer.Name & MACCut
                End If

                ' Continuing that example with KentroID 42, time 03:15:07 and millisecond 88 gives
                ' "-PC712CD4203:15:0788". "hh" is the 12-hour clock, so the same text can recur
                ' twelve hours later.
                tmpcode = devName & KentroID & System.DateTime.Now.ToString("hh:mm:ss") & System.DateTime.Now.Millisecond

                ' The row is stored with Sign 'Temp', PC ID 0 and Suspended 0. The temporary code
                ' only lets the insert succeed and is replaced below once the row ID is known.
                qr = "INSERT INTO `garnero_athina`.`tblProductCodesGlobal` " & _
                     "(`ProductCode`, `cboAvailableProductsID`, `cboKentroID`, `cboPCsRecordedID`, `CreationDate`, `ExpireDate`, `Suspended`, `Sign`, `KBToDownloadAllowed`, `HoursLimit`) " & _
                     "VALUES (@tpc, @AvPrID, @kId, '0', @today, @exDate, '0', 'Temp', @KBToDownloadAllowed, @HoursLimit)"

                If myServ Is Nothing Then
                    tmpmyS = myS
                Else
                    tmpmyS = myServ
                End If

                parameters = tmpmyS.GetParamArrayList("@tpc", tmpcode, "@AvPrID", AvailableProductsID, "@kId", KentroID, _
                "@today", System.DateTime.Today.ToString("yyyy-MM-dd"), "@exDate", ExpireDate.ToString("yyyy-MM-dd"), _
                "@KBToDownloadAllowed", KBToDownloadAllowed, "@HoursLimit", HoursLimit)
                ' The True argument makes the call return the new row's ID; a value of 0 or less
                ' means the insert failed and err holds the reason.
                insID = tmpmyS.ExecuteSqlCommand(qr, parameters, err, True, myConn, myTrans, -1)

                If insID > 0 Then
                    InsertionSuccess = True

                    PNew = ""
                    ' A CodeType equal to neither 1 nor 3 leaves PNew empty, so the row's code is
                    ' set to an empty string.
                    If CodeType = CodeCreationTypes.Random Then
                        PNew = CreateRandomProductCode(18, insID)
                    ElseIf CodeType = CodeCreationTypes.SignleCode Then
                        PNew = SingleCode
                    End If

                    ' The outputs are filled before the update and signing, so they already hold
                    ' values even when a later step fails.
                    ProductCodeIDCreated = insID
                    ProductCodeCreated = PNew

                    ' Sign stays 'Temp' through the update; SignGlobalProductCodeRecord then
                    ' writes the real signature.
                    Scode = "Temp"

                    qr = "UPDATE `garnero_athina`.`tblProductCodesGlobal` SET `ProductCode` = @newpc, Sign = @newSign WHERE `ID` = " & insID & " LIMIT 1"
                    affectedRows = tmpmyS.ExecuteSqlCommand(qr, tmpmyS.GetParamArrayList("@newpc", PNew, "@newSign", Scode), err, False, myConn, myTrans, -1)

                    ' Any count other than one row goes to the else branch. That branch deletes
                    ' the temporary row only when no caller transaction is in use.
                    If affectedRows = 1 Then
                        If SignGlobalProductCodeRecord(insID, tmpmyS, myConn, myTrans) Then
                            If ConnectWithSubscription > 0 Then
                                qr = "INSERT INTO `garnero_athina`.`tblProductCodesSubscriptions` (`cboAvailableSubscriptionsID`, `cboProductCodesGlobalID`) VALUES (@SubscriptionID, @ProductCodeID)"
                                ' The subscription insert runs on tmpmyS, but its parameter list
                                ' comes from myS.
                                affectedRows = tmpmyS.ExecuteSqlCommand(qr, myS.GetParamArrayList("@SubscriptionID", ConnectWithSubscription, "@ProductCodeID", insID), err, False, myConn, myTrans, -1)
                                If affectedRows = 1 Then
                                    ' Cleared once the code is complete, so the exception handler
                                    ' below will not delete a finished row.
                                    InsertionSuccess = False
                                    successCounter += 1
                                Else
                                    ErrorMessage = "Δεν ήταν δυνατό να συνδεθεί ο κωδικός με την συνδρομή που του ανατέθηκε. Θα διαγραφεί και ο ίδιος ο κωδικός. Σφάλμα : " & err
                                    ' With a caller's transaction the row is left for the caller's
                                    ' rollback. Without one it is deleted on the default server
                                    ' and connection.
                                    If myTrans Is Nothing Then
                                        qr = "DELETE FROM `garnero_athina`.`tblProductCodesGlobal` WHERE `ID` = " & insID & " LIMIT 1"
                                        affectedRows = myS.ExecuteSqlCommand(qr, Nothing, err, False, Nothing, Nothing, -1)
                                        If affectedRows <> 1 Then
                                            ErrorMessage = "Δεν ήταν δυνατό να διαγραφεί ο κωδικός " & PNew & " δεν διαγράφηκε και τώρα έχει μείνει online χωρίς να είναι συνδεδεμένος με συνδρομή ενώ είχε επιλεγεί κατά την δημιουργία του να συνδεθεί με συνδρομή. Σφάλμα : " & err
                                        End If
                                    End If
                                End If

                            Else
                                InsertionSuccess = False
                                ProductCodeCreated = PNew
                                successCounter += 1
                            End If

                        Else
                            ' A signing failure shows a message box and returns False. The row is
                            ' not deleted here and InsertionSuccess stays True.
                            MsgBox("Δεν ήταν δυνατό να υπογραφεί ψηφιακά ο κωδικός " & PNew & " με ID = " & insID)
                        End If

                    Else
                        If myTrans Is Nothing Then
                            qr = "DELETE FROM `garnero_athina`.`tblProductCodesGlobal` WHERE `ID` = " & insID & " LIMIT 1"
                            affectedRows = myS.ExecuteSqlCommand(qr, myS.GetParamArrayList("x", "x"), err, False, Nothing, Nothing, -1)
                        End If
                    End If


                Else
                    ' Only a duplicate-entry error starts another attempt with a new temporary
                    ' code. Any other error ends the loop after the clean-up below.
                    If err.ToLower.Contains("duplicate entry") Then
                        similarKeyFound = True
                    End If
                    ErrorMessage = err
                    If Not similarKeyFound Then
                        If myTrans Is Nothing Then
                            ' Removes any row that carries this attempt's temporary code, by code
                            ' text because no ID was returned.
                            qr = "DELETE FROM `garnero_athina`.`tblProductCodesGlobal` WHERE `ProductCode` = @tpc LIMIT 1"
                            affectedRows = myS.ExecuteSqlCommand(qr, myS.GetParamArrayList("@tpc", tmpcode), err, False, Nothing, Nothing, -1)
                        End If
                    End If
                End If

                retries = retries + 1
            Loop While (similarKeyFound And retries <= mLen)

        Catch ex As Exception
            ' With a caller's transaction the whole transaction is rolled back, including work
            ' done before this call. Otherwise the row is deleted only while InsertionSuccess is
            ' still True.
            If Not myTrans Is Nothing Then
                myTrans.Rollback()
            Else
                If InsertionSuccess Then
                    If insID <> -1 Then
                        qr = "DELETE FROM `garnero_athina`.`tblProductCodesGlobal` WHERE `ID` = " & insID & " LIMIT 1"
                        affectedRows = myS.ExecuteSqlCommand(qr, myS.GetParamArrayList("x", "x"), err, False, Nothing, Nothing, -1)
                    Else
                        qr = "DELETE FROM `garnero_athina`.`tblProductCodesGlobal` WHERE `ProductCode` = @tpc LIMIT 1"
                        affectedRows = myS.ExecuteSqlCommand(qr, myS.GetParamArrayList("@tpc", tmpcode), err, False, Nothing, Nothing, -1)
                    End If
                End If
            End If
        End Try

        ' successCounter rises at most once per attempt, and a completed attempt ends the loop, so
        ' 1 means a fully created code.
        If successCounter = 1 Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' For size 18, dashes go before positions 6 and 12, giving three groups of six characters (20
    ''' characters in all). Each character is a letter with probability 5/9 (flag 4..8) and a digit
    ''' with probability 4/9 (flag 0..3).
    ''' </summary>
    Private Function CreateRandomProductCode(ByVal size As Integer, Optional ByVal mySeed As Integer = -1) As String
        Dim builder As New System.Text.StringBuilder()
        Dim ch As Char
        Dim i As Integer
        Dim flag As Integer
        Dim rng As New System.Security.Cryptography.RNGCryptoServiceProvider()

        For i = 0 To size - 1
            If size \ 3 = i Then
                builder.Append("-")
            End If
            If (size * 2) \ 3 = i Then
                builder.Append("-")
            End If

            flag = CInt(Math.Floor(NextSecureDouble(rng) * 9))

            If flag >= 4 Then
                Do
                    ' Convert.ToInt32 rounds 65..90 to the nearest integer, so 'A' gets half the
                    ' weight of the middle letters. The loop rejects nine letters, leaving 17
                    ' possible ones.
                    ch = Convert.ToChar(Convert.ToInt32(25 * NextSecureDouble(rng) + 65))
                Loop Until ch <> "S" And ch <> "Q" And ch <> "O" And ch <> "Z" And ch <> "U" And ch <> "Y" And ch <> "I" And ch <> "J" And ch <> "P"
                builder.Append(ch)
            Else
                Do
                    ' The value 50..57 rounds to the characters '2'..'9'. '5' is rejected, leaving
                    ' 2, 3, 4, 6, 7, 8 and 9, with '2' and '9' half as likely as the others.
                    ch = Convert.ToChar(Convert.ToInt32(7 * NextSecureDouble(rng) + 50))
                Loop While ch = "5"
                builder.Append(ch)
            End If

        Next
        CreateRandomProductCode = builder.ToString()
    End Function

    Private Shared Function NextSecureDouble(ByVal rng As System.Security.Cryptography.RandomNumberGenerator) As Double
        Dim bytes(7) As Byte
        rng.GetBytes(bytes)
        ' Shifting right by 11 keeps the top 53 of 64 random bits. Dividing by 2^53 gives a double
        ' in [0, 1) with evenly spaced values.
        Return (BitConverter.ToUInt64(bytes, 0) >> 11) / 9007199254740992.0
    End Function

    Private Function SignGlobalProductCodeRecord(ByVal recID As Long, Optional ByVal myServ As sTools.mySQLServer = Nothing, Optional ByVal myConn As MySql.Data.MySqlClient.MySqlConnection = Nothing, _
                   Optional ByVal myTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing) As Boolean
        If Not IsUsagePasswordOk() Then
            Return False
        End If

        ' The signature covers these eight fields in this order. KBToDownloadAllowed and
        ' HoursLimit are not part of it, so changing them does not change the signature. CInt
        ' throws if recID exceeds the Integer range.
        Return SignRecord(tblProductCodesGlobal, CInt(recID), {"ProductCode", "ID", "cboAvailableProductsID", "cboKentroID", "cboPCsRecordedID", "CreationDate", "ExpireDate", "Suspended"}, "Sign", myServ, myConn, myTrans)
    End Function

    ''' <summary>
    ''' Reads the row by ID, joins the listed fields as quoted values separated by commas, encrypts
    ''' that text and writes it to SignFieldName. For example, fields "AB12" and 7 give "AB12","7"
    ''' before encryption.
    ''' </summary>
    Private Function SignRecord(ByVal TableName As String, ByVal recID As Integer, ByVal FieldsNames As String(), Optional ByVal SignFieldName As String = "Sign", _
            Optional ByVal myServ As sTools.mySQLServer = Nothing, Optional ByVal myConn As MySql.Data.MySqlClient.MySqlConnection = Nothing, _
            Optional ByVal myTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing) As Boolean
        If Not IsUsagePasswordOk() Then
            Return False
        End If


        Dim success As Boolean = False
        Dim affectedRows As Integer = 0
        Dim RecFound As Integer = 0
        Dim err As String = ""
        Dim signinp As String
        Dim signquery As String
        Dim tSQLS As sTools.mySQLServer
        Dim DT As DataTable
        Dim DR As DataRow
        Dim fld As String
        Dim NBD As Boolean
        Dim tmpDate As Date

        ' Without a transaction the default server is used whatever myServ is. With a transaction
        ' myServ must be supplied, because it is used as given.
        If myTrans Is Nothing Then
            tSQLS = myS
        Else
            tSQLS = myServ
        End If

        signquery = "SELECT * FROM " & TableName & " WHERE (`ID`=@id)"
        DT = tSQLS.GetDataTable(signquery, tSQLS.GetParamArrayList("@id", recID), err, False, -1, False, myConn, myTrans)
        If Not DT Is Nothing Then
            Try
                ' A missing row returns False without setting ErrorMessage.
                If DT.Rows.Count > 0 Then
                    signinp = ""
                    DR = DT.Rows(0)
                    For Each fld In FieldsNames
                        ' Any value IsDate accepts, including a string that parses as a date, is
                        ' written as day/month/year without zero padding. The time is added only
                        ' when it is not midnight.
                        If Not IsDate(DR(fld)) Then
                            signinp = signinp & """" & DR(fld) & ""","
                        Else
                            tmpDate = DR(fld)
                            If tmpDate.Hour > 0 Or tmpDate.Minute > 0 Or tmpDate.Second > 0 Then
                                signinp = signinp & """" & tmpDate.Day & "/" & tmpDate.Month & "/" & tmpDate.Year & " " & tmpDate.Hour & ":" & tmpDate.Minute & ":" & tmpDate.Second & ""","
                            Else
                                signinp = signinp & """" & tmpDate.Day & "/" & tmpDate.Month & "/" & tmpDate.Year & ""","
                            End If
                        End If
                    Next
                    ' Drops the trailing comma. An empty FieldsNames makes this Substring throw,
                    ' and the Catch block reports it.
                    signinp = signinp.Substring(0, signinp.Length - 1)
                    signinp = Enc.EncryptString(signinp, NBD)
                    ' When Encrypt reports NBD as False, nothing is written and False is returned
                    ' without a message.
                    If NBD Then
                        signquery = "UPDATE " & TableName & " SET `" & SignFieldName & "` = @sv WHERE ID=@id"
                        affectedRows = affectedRows + tSQLS.ExecuteSqlCommand(signquery, tSQLS.GetParamArrayList("@sv", signinp, "@id", recID), err, False, myConn, myTrans, -1)
                        ' affectedRows starts at 0, so this checks that the update alone changed
                        ' exactly one row.
                        If affectedRows = 1 Then
                            success = True
                        Else
                            ErrorMessage = "SignRecord (Update) : " & err
                        End If
                    End If
                End If
            Catch ex As Exception
                ErrorMessage = "SignRecord (error) : " & ex.Message
                success = False
            End Try
        Else
            ErrorMessage = "SignRecord : " & err
            success = False
        End If

        Return success
    End Function

#End Region


#Region "Private Procedures and Functions"

    ''' <summary>
    ''' The password must equal exactly the literal string that the constructor also passes to the
    ''' server and encryption helpers. Any other value, including the constructor's default, makes
    ''' every guarded method return False.
    ''' </summary>
    Private Function IsUsagePasswordOk() As Boolean
        If UsagePassword = "00105105400100104<5<:04Z4<51049" Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region


#Region " Constructors / Destructors and privates methods"

    ''' <summary>
    ''' Stores the connection settings, builds the default server (Local type) and the encryptor
    ''' with the same fixed key string, and fills the table-name fields. Only tblProductCodesGlobal
    ''' is qualified with a schema name.
    ''' </summary>
    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, Optional ByVal Password As String = "")
        'Confirm Usage Password
        UsagePassword = Password
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        myS = New sTools.mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.Local, False)
        Enc = New sTools.Encrypt("00105105400100104<5<:04Z4<51049")
        tblProductCodesGlobal = "`garnero_athina`.`tblProductCodesGlobal`"
        tblProductCodesStatistics = "tblProductCodesStatistics"
        tblAvailableProducts = "tblAvailableProducts"
        tblPCsRecorded = "tblPCsRecorded"
        tblProductsGeneralSetupParams = "tblProductsGeneralSetupParams"
        tblConcurrentProductCodes = "tblConcurrentProductCodes"
    End Sub

#End Region

End Class
