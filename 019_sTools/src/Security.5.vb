' Loads one product's setup parameters from the server database into the shared SetupParams
' hashtable, and looks up this PC's online record by its hardware identifiers.
' LoadGlobalProductCodeSetupParams does the load in stages. It reads and decrypts the parameter
' rows and applies registry overrides. It can then resolve product keys and sections against the
' detected software versions. Last it resolves the local folders through SetLocalFolder, which
' adds each folder it finds to SetupParams and so needs AthinaFolder and the default subfolder
' names already loaded. Both public methods stop at once unless IsUsagePasswordOk passes, and they
' query through myServer.GetDataTable with named parameters.
Imports System.Management
Imports System.Runtime.InteropServices
Imports MySql.Data.MySqlClient
Imports Microsoft.Win32
Imports WindowsTools.GeneralWindowsTools

Partial Public Class Security

    'Registry

    Private tblPCsRecorded As String
    ''' <summary>
    ''' Table name pasted as text between backticks into the join that reads the general setup
    ''' parameters; it is not a bound parameter, so it must hold a plain table name.
    ''' </summary>
    Private tblProductsGeneralSetupParams As String

    ''' <summary>
    ''' Turns a value into a single-quoted SQL literal: backslashes are doubled, quotes are doubled,
    ''' and Nothing becomes an empty literal. For example O'K\1 becomes 'O''K\\1'. It is used only
    ''' for the version list that goes into the IN clause, because that list is concatenated rather
    ''' than bound.
    ''' </summary>
    Private Shared Function QuoteSqlValue(ByVal Value As String) As String
        Return "'" & If(Value, "").Replace("\", "\\").Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Fills SetupParams for the product behind product-code record recID and returns True only if
    ''' every stage succeeds. The same result is copied to ProductParamsLoadedOk_. The stages run in
    ''' order: load rows, registry overrides, the optional detection launch, optional product-key
    ''' and section mapping, main folder, product folders, then GetAllProduct_Params. A failing
    ''' stage skips the ones after it and reports through MsgBox or ErrorMessage.
    ''' </summary>
    Public Function LoadGlobalProductCodeSetupParams(ByVal recID As Integer) As Boolean
        Dim _Success As Boolean = False

        Dim myDataTable As DataTable

        Dim _PCOnlineID As Integer = 0

        Dim ErrMessage As String = ""
        Dim SQLQuery As String

        Dim ParamValue As String
        Dim IsEncrypted As Boolean
        Dim row As DataRow

        ' If the usage password check fails, the method returns before touching SetupParams or
        ' ProductParamsLoadedOk_.
        If Not IsUsagePasswordOk() Then
            Return False
        End If

        ' Progress label shown in the Catch message, so a failure reads like (x.4) or (11.2) and
        ' tells how far the load got.
        Dim step_ As String

        Try
            step_ = "1"
            ' The joins walk from the product-code row to its available product and then to all of
            ' that product's general setup parameter rows. Only the record ID is bound as @prID.
            SQLQuery = "SELECT pgsp.`ID`, pgsp.`cboAvailableProductsID`, pgsp.`ParamName`, pgsp.`ParamValue`, pgsp.`IsEncrypted`, pgsp.`Sign` " & _
                       "FROM `" & tblProductCodesGlobal & "` as pcg INNER JOIN `" & tblAvailableProducts & "` as ap ON pcg.`cboAvailableProductsID` = ap.`ID` " & _
                       "INNER JOIN `" & tblProductsGeneralSetupParams & "` as pgsp ON ap.`ID` = pgsp.`cboAvailableProductsID` " & _
                       "WHERE pcg.`ID` = @prID"

            'Download the Params
            myDataTable = myServer.GetDataTable(SQLQuery, myServer.GetParamArrayList("@prID", CStr(recID), _
                "", "", "", "", "", "", "", "", "", "", _
                "", "", "", "", "", "", "", "", "", "", _
                "", "", "", "", "", "", "", "", "", "", _
                "", "", "", "", "", "", "", "", "", "", _
                "", "", "", "", "", "", "", "", "", "", _
                "", "", "", "", "", "", "", "", "", "", _
                "", "", "", "", "", "", "", "", "", "", _
                "", "", "", "", "", "", "", "", "", "", _
                "", "", "", "", "", "", "", "", "", "", _
                "", "", "", "", "", "", "", ""), ErrMessage, False, -1, False, Nothing, Nothing)
            ' Nothing means the query itself failed, and only ErrorMessage is set. Zero rows means
            ' no product or no parameters were found; SetupParams is then left as it was, and
            ' False is returned.
            If myDataTable IsNot Nothing Then
                step_ = "2"
                If myDataTable.Rows.Count > 0 Then
                    Dim i As Integer = 0
                    Dim ParamsLoaded As Integer = 0
                    ' The table is rebuilt from scratch and the loaded flag cleared first. Any
                    ' later failure therefore leaves a partial table with SetupParamsLoaded False.
                    SetupParams = Nothing
                    SetupParamsLoaded = False
                    SetupParams = New Hashtable

                    For Each row In myDataTable.Rows
                        step_ = "x.1"
                        Dim encResult As Boolean = False
                        ' The column value is converted to Boolean at run time; plain rows are
                        ' stored as read.
                        If Not row("IsEncrypted") Then
                            step_ = "x.2"
                            ParamValue = row("ParamValue")
                            step_ = "x.2.1"
                        Else
                            step_ = "x.3"
                            ' Enc.DecryptString reports success through encResult. On failure the
                            ' loop stops at that row, so ParamsLoaded falls short of the row count
                            ' and the count check below fails.
                            ParamValue = Enc.DecryptString(row("ParamValue"), encResult)
                            step_ = "x.3.1"
                            If Not encResult Then
                                MsgBox("Κρυπτογραφημένη παράμετρος. ParamName = " & row("ParamName") & " -- ParamValue(Enc) : " & row("ParamValue"))
                                Exit For
                            End If

                            step_ = "x.3.2"
                        End If


                        step_ = "x.4"
                        ' Hashtable.Add throws when the same ParamName appears twice. That
                        ' exception goes to the Catch with step x.4, and the method returns False.
                        SetupParams.Add(row("ParamName"), ParamValue)
                        step_ = "x.5"
                        ParamsLoaded += 1

                        step_ = "7"
                        step_ = "8"
                        i = i + 1
                    Next

                    step_ = "9"
                    ' Every row must have been stored. For example, with 12 rows and a decryption
                    ' failure on the 5th, ParamsLoaded is 4, so the else branch reports 4 against
                    ' 12 and returns False.
                    If ParamsLoaded = myDataTable.Rows.Count Then

                        ' Registry value names that can replace the four server URL parameters of
                        ' the same names.
                        Dim ServerTypes() As String = {"onlineHTTPHost", "UpdatesonlineHTTPHost", "UserFilesOnlineHTTPHost", "ExecutablesOnlineHTTPHost"}
                        Dim ServerTypeIndex As Integer

                        ' Registry values under HKCU\Software\GartaNix override the server URLs
                        ' from the database. A missing value returns the default "". A missing key
                        ' returns Nothing, which VB compares equal to "", so neither overrides
                        ' anything.
                        For ServerTypeIndex = 0 To ServerTypes.Count - 1
                            Dim ServerUrl As String

                            ServerUrl = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GartaNix", ServerTypes(ServerTypeIndex), "")
                            If ServerUrl <> "" Then
                                SetupParams.Item(ServerTypes(ServerTypeIndex)) = ServerUrl
                            End If
                        Next

                        'Ο παρακάτω κώδικας είναι η "καρδιά" του προγράμματος εκμάθησης
                        If SetupParams.Item("InitMSO") Then
                            ' Launches the detection executable from the program folder hidden and
                            ' waits up to 10000 ms for it. The DebugMode value is appended as the
                            ' last argument.
                            Shell(GetPathToProgramFolder(GartaNixMainKey) & "\SoftwareDetection.exe Office Software\GartaNix OfficeVersion ETUJF20X " & DebugMode, AppWinStyle.Hide, True, 10000)
                        End If

                        ' The flag is raised here, before the product-key and folder stages, so it
                        ' stays True even when those later stages make the method return False.
                        SetupParamsLoaded = True
                        Console.WriteLine(SetupParams("ExecutablesOnlineHTTPHost"))

                        Dim ProductCategory As String
                        Dim SoftwareVersion As String = ""

                        Dim strSoftwareVersions As String = ""
                        Dim EnotitaCount As Integer, enot As Integer

                        Dim EnotitesOfficeVersionOk As Boolean = False

                        ' Only products with a variable key need the installed software matched.
                        ' Other products skip straight to the folder stage, because their section
                        ' check is set OK below.
                        If CBool(SetupParams("VariableProductKey")) Then
                            ProductCategory = SetupParams("ProductCategory")
                            ' strSoftwareVersions becomes a comma-separated list of quoted
                            ' literals for the later IN clause. For Core with detected version V,
                            ' Windows version W and browser version B it is 'V','W','B','EdgeLS'.
                            ' Plus gives 'V' or an empty string. Any other category leaves both
                            ' values empty.
                            If ProductCategory = "Core" OrElse ProductCategory = "Plus" Then
                                SoftwareVersion = GetOfficeVersionString(GartaNixMainKey, "OfficeVersion", True)

                                If ProductCategory = "Core" Then

                                    Dim WinVersion As String = ""
                                    Try
                                        ' A missing key makes GetValue return Nothing, which
                                        ' compares equal to an empty string, so the detected
                                        ' Windows version is used instead.
                                        WinVersion = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & GartaNixRegKey, "PredefinedWindowsVersion", "")
                                    Catch ex As Exception
                                    End Try
                                    If WinVersion = "" Then
                                        WinVersion = GetWindowsVersionString()
                                    End If
                                    Dim IEVersion As String = WindowsTools.GeneralWindowsTools.GetIEVersion()

                                    If SoftwareVersion <> "" Then
                                        strSoftwareVersions = QuoteSqlValue(SoftwareVersion) & "," & QuoteSqlValue(WinVersion) & "," & QuoteSqlValue(IEVersion)
                                    Else
                                        strSoftwareVersions = QuoteSqlValue(WinVersion) & "," & QuoteSqlValue(IEVersion)
                                    End If

                                    strSoftwareVersions = strSoftwareVersions & ",'EdgeLS'"
                                Else

                                    If SoftwareVersion <> "" Then
                                        strSoftwareVersions = QuoteSqlValue(SoftwareVersion)
                                    Else
                                        strSoftwareVersions = ""
                                    End If
                                End If
                            ElseIf ProductCategory = "CAD2D" Then
                                ' Fixed version for this category, so no detection is done; the
                                ' constant has no quotes to escape.
                                SoftwareVersion = "AutoCAD 2009"
                                strSoftwareVersions = "'" & SoftwareVersion & "'"
                            End If

                            'Εντοπισμός του ProductKey
                            Dim ProductKeysLoadedOK As Boolean = False

                            ' Looks for the product-key row that matches the category and the
                            ' detected version, both bound as parameters.
                            SQLQuery = "SELECT * FROM `garnero_athina`.`tblProductsKeys` " & _
                                       "WHERE `ProductCategory` = @pc AND `SoftwareVersion` = @sv"

                            myDataTable = myServer.GetDataTable(SQLQuery, myServer.GetParamArrayList("@pc", If(ProductCategory, ""), "@sv", If(SoftwareVersion, ""), _
                                "", "", "", "", "", "", "", "", "", "", _
                                "", "", "", "", "", "", "", "", "", "", _
                                "", "", "", "", "", "", "", "", "", "", _
                                "", "", "", "", "", "", "", "", "", "", _
                                "", "", "", "", "", "", "", "", "", "", _
                                "", "", "", "", "", "", "", "", "", "", _
                                "", "", "", "", "", "", "", "", "", "", _
                                "", "", "", "", "", "", "", "", "", "", _
                                "", "", "", "", "", "", "", "", "", "", _
                                "", "", "", "", "", ""), ErrMessage, False, -1, False, Nothing, Nothing)
                            If myDataTable IsNot Nothing Then
                                ' No exact match: the category's default row, stored with
                                ' SoftwareVersion '-1', is fetched instead, and this table
                                ' replaces the first result.
                                If myDataTable.Rows.Count = 0 Then
                                    ' ------------------------------------------------------------------------------------------------------------------------------------------------------------------
                                    ' PROBLEM 2 : Δεν βρέθηκε η έκδοση (Word 2003, Word 2013, Κλπ.) του Office που είναι εγκατεστημένη στον υπολογιστή.
                                    ' Αυτό μπορεί να οφείλεται είτε σε λάθος στην ανίχνευση του Office, είτε σε ευρύτερο Probem (Δεν υπάρχει κανονικά εγκατεστημένο Office ή λάτος στο Registry).
                                    ' Χρησιμοποιείται η Default έκδοση του λογισμικού για την κατηγορία του προϊόντος.
                                    SQLQuery = "SELECT * FROM `garnero_athina`.`tblProductsKeys` " & _
                                               "WHERE `ProductCategory` = @pc AND `SoftwareVersion` = '-1'"

                                    myDataTable = myServer.GetDataTable(SQLQuery, myServer.GetParamArrayList("@pc", If(ProductCategory, ""), _
                                        "", "", "", "", "", "", "", "", "", "", _
                                        "", "", "", "", "", "", "", "", "", "", _
                                        "", "", "", "", "", "", "", "", "", "", _
                                        "", "", "", "", "", "", "", "", "", "", _
                                        "", "", "", "", "", "", "", "", "", "", _
                                        "", "", "", "", "", "", "", "", "", "", _
                                        "", "", "", "", "", "", "", "", "", "", _
                                        "", "", "", "", "", "", "", "", "", "", _
                                        "", "", "", "", "", "", "", "", "", "", _
                                        "", "", "", "", "", "", "", ""), ErrMessage, False, -1, False, Nothing, Nothing)
                                    If myDataTable IsNot Nothing Then
                                        ' Only a single default row counts. Its
                                        ' DefaultSoftwareVersion is appended to the IN list, so
                                        ' sections for the default version can still be matched,
                                        ' and the user is warned. Any other count only shows the
                                        ' warning that the product cannot work.
                                        If myDataTable.Rows.Count = 1 Then
                                            If strSoftwareVersions = "" Then
                                                strSoftwareVersions = QuoteSqlValue(myDataTable.Rows(0)("DefaultSoftwareVersion").ToString())
                                            Else
                                                strSoftwareVersions = strSoftwareVersions & "," & QuoteSqlValue(myDataTable.Rows(0)("DefaultSoftwareVersion").ToString())
                                            End If

                                            MsgBox("Δεν ήταν δυνατό να εντοπιστεί η έκδοση του Office στον υπολογιστή σας. " & _
                                        "Αυτό σημαίνει είτε ότι δεν έχετε το Office εγκατεστημένο είτε ότι έχει λήξει είτε ότι χρειάζεται επιδιόρθωση ή ακόμα και εκ νέου εγκατάσταση. " & _
                                        "Θα χρησιμοποιηθεί το εκπαιδευτικό υλικό του προϊόντος " & myDataTable.Rows(0)("ProgramRegKey") & " αλλά το πιο πιθανό είναι ότι οι ασκήσεις δεν θα λειτουργούν. " & _
                                        "Αυτό είναι ένα πρόβλημα" & _
                                        " για το οποίο δεν έχουμε τη δυνατότητα να δώσουμε τεχνική υποστήριξη. " & _
                                        "Πατήστε Ok για να συνεχίσετε.", MsgBoxStyle.Exclamation)
                                        Else
                                            MsgBox("Δεν ήταν δυνατό να εντοπιστεί η έκδοση του Office στον υπολογιστή σας. " & _
                                             "Αυτό σημαίνει είτε ότι δεν έχετε το Office εγκατεστημένο είτε ότι έχει λήξει είτε ότι χρειάζεται επιδιόρθωση ή ακόμα και εκ νέου εγκατάσταση. " & _
                                             "Αυτό είναι ένα πρόβλημα " & _
                                             " για το οποίο δεν έχουμε τη δυνατότητα να δώσουμε τεχνική υποστήριξη. " & _
                                             "Θα πρέπει να εξασφαλίσετε την εγκατάσταση του Office ώστε να λειτουργήσει το προϊόν.", MsgBoxStyle.Exclamation)
                                        End If
                                    End If
                                End If

                                ' This checks whichever table is current: the exact match, or the
                                ' default fetched after an empty exact match. Exactly one row is
                                ' required. With zero or several rows ProductKeysLoadedOK stays
                                ' False, and the method ends up returning False.
                                If myDataTable IsNot Nothing Then
                                    If myDataTable.Rows.Count = 1 Then
                                        Console.WriteLine(SetupParams("OnlineDiskFolder"))
                                        Console.WriteLine(SetupParams("DatabaseFile"))
                                        Console.WriteLine(SetupParams("DefaultInstallFolder"))
                                        Console.WriteLine(SetupParams("ProgramRegKey"))
                                        Console.WriteLine(myDataTable.Rows(0)("ProductCategory"))
                                        Dim onlineDiskFolderLocal As String


                                        Try
                                            ' A per-category local override is read from a value
                                            ' named OnlineDiskFolder followed by the category,
                                            ' e.g. OnlineDiskFolderCore. It is written into the
                                            ' key row so that the replacement below uses it. A
                                            ' registry error is only recorded, and loading
                                            ' continues.
                                            onlineDiskFolderLocal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & GartaNixRegKey, "OnlineDiskFolder" & myDataTable.Rows(0)("ProductCategory"), "")
                                            If onlineDiskFolderLocal <> "" Then
                                                myDataTable.Rows(0)("OnlineDiskFolder") = onlineDiskFolderLocal
                                            End If
                                        Catch ex As Exception
                                            ErrorMessage = "LoadGlobalProductCodeSetupParams (OnlineDiskFolder local) : " & ex.Message
                                        End Try

                                        ' Each template parameter has its [ProductKey] marker
                                        ' replaced by the same-named column of the key row. For
                                        ' example, a DatabaseFile of [ProductKey].db with column
                                        ' value K1 becomes K1.db. The replacements must happen
                                        ' before the folder stage reads ProgramRegKey and
                                        ' DatabaseFile.
                                        SetupParams("OnlineDiskFolder") = SetupParams("OnlineDiskFolder").ToString.Replace("[ProductKey]", myDataTable.Rows(0)("OnlineDiskFolder"))
                                        SetupParams("DatabaseFile") = SetupParams("DatabaseFile").ToString.Replace("[ProductKey]", myDataTable.Rows(0)("DatabaseFile"))
                                        SetupParams("DefaultInstallFolder") = SetupParams("DefaultInstallFolder").ToString.Replace("[ProductKey]", myDataTable.Rows(0)("DefaultInstallFolder"))
                                        SetupParams("ProgramRegKey") = SetupParams("ProgramRegKey").ToString.Replace("[ProductKey]", myDataTable.Rows(0)("ProgramRegKey"))

                                        Console.WriteLine(SetupParams("OnlineDiskFolder"))
                                        Console.WriteLine(SetupParams("DatabaseFile"))
                                        Console.WriteLine(SetupParams("DefaultInstallFolder"))
                                        Console.WriteLine(SetupParams("ProgramRegKey"))

                                        ProductKeysLoadedOK = True

                                    End If

                                Else
                                    ' Reached only when the default-row query returned Nothing,
                                    ' since the exact-match query was already checked above.
                                    ErrorMessage = "Δεν μπορώ να πάρω τα default ProductKeys : " & ErrMessage
                                End If

                            Else
                                ErrorMessage = "Δεν μπορώ να πάρω τα ProductKeys : " & ErrMessage
                            End If

                            'Μετά τον εντοπισμό του Software Key παίρνουμε την τεχνολογία και το λογισμικό και ελέγχουμε αν υπάρχει στον υπολογιστή

                            If ProductKeysLoadedOK Then
                                ' Only the category is bound; the version list is inserted as the
                                ' text built above from QuoteSqlValue literals and fixed
                                ' constants.
                                SQLQuery = "SELECT * FROM `garnero_athina`.`tblEnotitesSoftwareVersions` " & _
                                           "WHERE `ProductCategory` = @pc AND `EnotitaSoftwareVersion` IN (" & strSoftwareVersions & ")"

                                myDataTable = myServer.GetDataTable(SQLQuery, myServer.GetParamArrayList("@pc", If(ProductCategory, ""), _
                                    "", "", "", "", "", "", "", "", "", "", _
                                    "", "", "", "", "", "", "", "", "", "", _
                                    "", "", "", "", "", "", "", "", "", "", _
                                    "", "", "", "", "", "", "", "", "", "", _
                                    "", "", "", "", "", "", "", "", "", "", _
                                    "", "", "", "", "", "", "", "", "", "", _
                                    "", "", "", "", "", "", "", "", "", "", _
                                    "", "", "", "", "", "", "", "", "", "", _
                                    "", "", "", "", "", "", "", "", "", "", _
                                    "", "", "", "", "", "", "", ""), ErrMessage, False, -1, False, Nothing, Nothing)
                                If myDataTable IsNot Nothing Then
                                    If myDataTable.Rows.Count > 0 Then
                                        ' ProductEnotitesCount gives how many numbered
                                        ' ProductEnotites1, ProductEnotites2, … parameters exist.
                                        ' A count of 0 runs neither loop.
                                        EnotitaCount = SetupParams("ProductEnotitesCount")

                                        For enot = 1 To EnotitaCount
                                            ' Each section's software name is looked up in the
                                            ' fetched rows. With exactly one match, the parameter
                                            ' is replaced by that row's cboEnotitaID; for example,
                                            ' a match with cboEnotitaID 7 stores 7. With no match
                                            ' or several matches the value is left as it was.
                                            Dim foundRows As DataRow() = myDataTable.Select("EnotitaSoftware = '" & SetupParams("ProductEnotites" & enot) & "'")
                                            If foundRows.Count = 1 Then
                                                SetupParams("ProductEnotites" & enot) = foundRows(0)("cboEnotitaID")
                                            End If
                                        Next

                                        ' Set whenever any matching rows came back, even if no
                                        ' section was remapped.
                                        EnotitesOfficeVersionOk = True

                                        For enot = 1 To EnotitaCount
                                            Console.WriteLine(SetupParams("ProductEnotites" & enot))
                                        Next
                                    Else
                                        MsgBox("Δεν είναι δυνατό να συσχετιστεί το λογισμικό που είναι εγκατεστημένο στον υπολογιστή με το προϊόν.", MsgBoxStyle.Exclamation)
                                    End If
                                Else
                                    MsgBox("Σφάλμα κατά την λήψη των ενοτήτων που ταιριάζουν στο εγκατεστημένο λογισμικό : " & ErrMessage, MsgBoxStyle.Exclamation)
                                End If
                            End If
                        Else
                            EnotitesOfficeVersionOk = True
                        End If


                        If EnotitesOfficeVersionOk Then

                            ' The main key is opened read-only under HKEY_CURRENT_USER, using the
                            ' path taken from the loaded GartaNixMainKey parameter.
                            Dim GartaNixMainKeyRegistryKey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(SetupParams("GartaNixMainKey"), False)
                            step_ = "10"
                            If GartaNixMainKeyRegistryKey IsNot Nothing Then
                                Dim IsAthinaFolderOK As Boolean = False
                                ' AthinaFolder must be present and must name an existing
                                ' directory. Trailing backslashes are trimmed, so C:\A\ is stored
                                ' as C:\A, and the derived paths join with a single backslash.
                                If GartaNixMainKeyRegistryKey.GetValue("AthinaFolder", Nothing) IsNot Nothing Then
                                    If My.Computer.FileSystem.DirectoryExists(GartaNixMainKeyRegistryKey.GetValue("AthinaFolder").ToString.TrimEnd("\")) Then
                                        SetupParams.Add("AthinaFolder", GartaNixMainKeyRegistryKey.GetValue("AthinaFolder").ToString.TrimEnd("\"))
                                        IsAthinaFolderOK = True
                                    End If
                                End If
                                ' The main key is closed before any branch, so it is not left open
                                ' on the failure path.
                                GartaNixMainKeyRegistryKey.Close()
                                If IsAthinaFolderOK Then
                                    ' Derived folders, e.g. C:\A\Temp and C:\A\AppUpdates. They
                                    ' are only added to the table, not created or checked here.
                                    SetupParams.Add("TempFolder", SetupParams("AthinaFolder").ToString & "\Temp")
                                    SetupParams.Add("AppUpdateFolder", SetupParams("AthinaFolder").ToString & "\AppUpdates")

                                    Dim ProgramRegKeyRegistryKey As RegistryKey
                                    Dim LessonFolder As String
                                    Dim SolutionFolder As String
                                    Dim WorkFolder As String
                                    Dim DefaultFoldersSet As Boolean
                                    Console.WriteLine(SetupParams("ProgramRegKey"))
                                    ' Read-only check that all three product folders stored in the
                                    ' registry exist. A missing key, a missing value or a missing
                                    ' directory leaves DefaultFoldersSet False.
                                    ProgramRegKeyRegistryKey = Registry.CurrentUser.OpenSubKey(SetupParams("ProgramRegKey"))
                                    DefaultFoldersSet = False
                                    If ProgramRegKeyRegistryKey IsNot Nothing Then
                                        LessonFolder = ProgramRegKeyRegistryKey.GetValue("LessonFolder")
                                        SolutionFolder = ProgramRegKeyRegistryKey.GetValue("SolutionFolder")
                                        WorkFolder = ProgramRegKeyRegistryKey.GetValue("WorkFolder")

                                        If My.Computer.FileSystem.DirectoryExists(LessonFolder) AndAlso _
                                            My.Computer.FileSystem.DirectoryExists(SolutionFolder) AndAlso _
                                            My.Computer.FileSystem.DirectoryExists(WorkFolder) Then
                                            DefaultFoldersSet = True
                                        End If
                                    End If
                                    If ProgramRegKeyRegistryKey IsNot Nothing Then ProgramRegKeyRegistryKey.Close()

                                    If Not DefaultFoldersSet Then
                                        ' SetProductFoldersInRegistry is called to set the
                                        ' folders, before the key is reopened below to read them.
                                        SetProductFoldersInRegistry(recID, True)
                                    End If

                                    step_ = "11"

                                    ' Reopened writable. Each SetLocalFolder call adds its folder
                                    ' to SetupParams and stops the chain on the first failure.
                                    ProgramRegKeyRegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(SetupParams("ProgramRegKey"), True)
                                    If ProgramRegKeyRegistryKey IsNot Nothing Then
                                        step_ = "11.1"
                                        If SetLocalFolder(ProgramRegKeyRegistryKey, "LessonFolder", "LocalLessonsSubFolderName") Then
                                            step_ = "11.2"
                                            If SetLocalFolder(ProgramRegKeyRegistryKey, "SolutionFolder", "LocalSolutionsSubFolderName") Then
                                                step_ = "11.3"
                                                If SetLocalFolder(ProgramRegKeyRegistryKey, "WorkFolder", "LocalWorkfilesSubFolderName") Then
                                                    step_ = "11.4"
                                                Else
                                                    _Success = False
                                                End If
                                            Else
                                                _Success = False
                                            End If
                                        Else
                                            _Success = False
                                        End If
                                        ProgramRegKeyRegistryKey.Close()

                                        ' This path is built from the WorkFolder entry added by
                                        ' the third SetLocalFolder call. For example, C:\A\Work
                                        ' with database file K1.db gives C:\A\Work\K1.db.
                                        SetupParams.Add("FullPathToLocalDB", SetupParams("WorkFolder").ToString & "\" & SetupParams("DatabaseFile"))

                                    Else
                                        ErrorMessage = "Δεν ήταν δυνατό να βρεθεί ούτε να δημιουργηθεί το κλειδί " & SetupParams("ProgramRegKey") & " στο μητρώο. Ο κωδικός δεν μπορεί να εγκατασταθεί."
                                    End If

                                    step_ = "12"
                                    ' Stores the decryption of a built-in constant under
                                    ' AthinaKey; the False argument takes the place of the success
                                    ' flag used for the parameter rows.
                                    SetupParams.Add("AthinaKey", Enc.DecryptString("ENCRYPTED_KEY_PLACEHOLDER", False))
                                    ' The returned result is taken from whether the writable
                                    ' product key could be opened.
                                    _Success = ProgramRegKeyRegistryKey IsNot Nothing

                                    step_ = "12.1"
                                    ' Runs last, after the folder entries exist, with the avID
                                    ' field of InternalProductCodeInfoDataRec.
                                    GetAllProduct_Params(InternalProductCodeInfoDataRec("avID"))

                                    step_ = "12.4"
                                Else
                                    MsgBox("Ο κύριος φάκελος εγκατάστασης της εφαρμογής δεν βρέθηκε. " & _
                                           "Καταργήστε την εγκατάσταση από τον πίνακα ελέγχου και εγκαταστήστε την εφαρμογή ξανά ώστε να λυθεί το πρόβλημα.", MsgBoxStyle.Critical)

                                End If
                            Else
                                MsgBox("Η εφαρμογή δεν ήταν δυνατό να βρει το κεντρικό μητρώο. " & _
                                       "Καταργήστε την εγκατάσταση από τον πίνακα ελέγχου και εγκαταστήστε την εφαρμογή ξανά ώστε να λυθεί το πρόβλημα.", MsgBoxStyle.Critical)
                                _Success = False
                            End If
                        Else
                            _Success = False

                        End If
                    Else   ' ParamsLoaded <> myDataTable.Rows.Count
                        MsgBox("ParamsLoaded = " & ParamsLoaded & " -- myDataTable.Rows.Count = " & myDataTable.Rows.Count)
                        _Success = False
                    End If
                End If
                step_ = "13"
            Else
                ErrorMessage = "LoadGlobalProductCodeSetupParams : " & ErrMessage
            End If
        Catch ex As Exception
            ' The caught exception is shown with the step label. _Success keeps the value it had
            ' when the exception was thrown.
            MsgBox("LoadGlobalProductCodeSetupParams (" & step_ & ") : " & ex.Message)
        End Try

        ' ProductParamsLoadedOk_ always mirrors the returned result, including after a caught
        ' exception.
        ProductParamsLoadedOk_ = _Success

        Return _Success

    End Function   'End Load Params

    ''' <summary>
    ''' Resolves one product folder into SetupParams under FolderName. It first tries the registry
    ''' value, which must name an existing directory. Failing that, it tries AthinaFolder plus the
    ''' subfolder name held in the DefaultFolderNameParam parameter; for example, WorkFolder falls
    ''' back to C:\A\Work when LocalWorkfilesSubFolderName is Work and that directory exists. If
    ''' neither exists it warns and returns False. It needs AthinaFolder already in SetupParams.
    ''' </summary>
    Private Function SetLocalFolder(ByVal RegKey As RegistryKey, ByVal FolderName As String, ByVal DefaultFolderNameParam As String) As Boolean
        Try
            Dim _Success As Boolean = False
            ' Empty or missing registry values fail this test and move on to the default
            ' subfolder.
            If RegKey.GetValue(FolderName, Nothing) IsNot Nothing AndAlso My.Computer.FileSystem.DirectoryExists(RegKey.GetValue(FolderName, "")) Then
                SetupParams.Add(FolderName, RegKey.GetValue(FolderName).ToString)
                _Success = True
            End If
            If Not _Success AndAlso My.Computer.FileSystem.DirectoryExists(SetupParams("AthinaFolder") & "\" & SetupParams(DefaultFolderNameParam)) Then
                SetupParams.Add(FolderName, SetupParams("AthinaFolder") & "\" & SetupParams(DefaultFolderNameParam))
                _Success = True
            End If

            If Not _Success Then
                MsgBox("Η εφαρμογή δεν είναι δυνατό να βρεί ένα ή περισσότερους από τους φακέλους εγκατάστασης. " & _
                       "Καταργήστε την εγκατάστασή της από τον πίνακα ελέγχου και εγκαταστήστε την ξανά ώστε να λυθεί το πρόβλημα.", MsgBoxStyle.Critical)
            End If
            Return _Success
        Catch ex As Exception
            ' Any exception, including Hashtable.Add finding FolderName already present, is shown
            ' with the folder name, and False is returned.
            MsgBox("SetLocalFolder (FolderName = " & FolderName & ") : " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the ID of the single recorded-PC row matching all five hardware identifiers of this
    ''' machine, or -1. It also returns -1 when the usage password check fails, when no row or
    ''' several rows match, when the ID is null, or when the query fails.
    ''' </summary>
    Public Function GetCurrentPCOnlineID() As Integer
        Dim myDataTable As DataTable
        Dim ErrMessage As String = ""
        Dim PCOnlineID As Integer = -1

        If Not IsUsagePasswordOk() Then
            Return -1
        End If

        Dim Hd As HardwareIDs
        Dim pcName As String
        Dim CPUID As String
        Dim HDID As String, MBID As String
        Dim MacAdd As String

        Dim ParamsList As ArrayList
        ' Each identifier comes from the matching *Cut method of HardwareIDs. The row must equal
        ' all five values to match.
        Hd = New HardwareIDs
        pcName = Hd.GetPCNameCut
        MacAdd = Hd.GetMACAddressCut
        CPUID = Hd.GetCPUIDCut
        HDID = Hd.GetHardDiskIDCut
        MBID = Hd.GetMotherBoardIDCut
        ' The five identifiers are bound as named parameters, and the empty strings fill the
        ' unused argument slots.
        ParamsList = myServer.GetParamArrayList("@macad", MacAdd, "@pcname", pcName, "@cpuid", CPUID, "@hdid", HDID, "@mbid", MBID, _
            "", "", "", "", "", "", "", "", "", "", _
            "", "", "", "", "", "", "", "", "", "", _
            "", "", "", "", "", "", "", "", "", "", _
            "", "", "", "", "", "", "", "", "", "", _
            "", "", "", "", "", "", "", "", "", "", _
            "", "", "", "", "", "", "", "", "", "", _
            "", "", "", "", "", "", "", "", "", "", _
            "", "", "", "", "", "", "", "", "", "", _
            "", "", "", "", "", "", "", "", "", "")
        ' The table name is pasted as text, without backticks, while every compared value is
        ' bound.
        myDataTable = myServer.GetDataTable("SELECT `ID` FROM " & tblPCsRecorded & " WHERE " & _
                                            "MacAddressID=@macad AND PCName=@pcname AND CPUID=@cpuid AND HardDiskID=@hdid AND MotherboardID=@mbid", ParamsList, ErrMessage, False, -1, False, Nothing, Nothing)
        Try
            If myDataTable IsNot Nothing Then
                If myDataTable.Rows.Count = 1 Then
                    If Not IsDBNull(myDataTable.Rows(0)("ID")) Then
                        PCOnlineID = myDataTable.Rows(0)("ID")
                    End If
                End If
            Else
                ' A failed query shows a message only when GetDataTable filled ErrMessage;
                ' otherwise -1 is returned silently.
                If ErrMessage <> "" Then
                    MsgBox("Σφάλμα κατά την προσπάθεια εύρεσης της υπογραφής του υπολογιστή σας. " & ErrMessage)
                End If
            End If
        Catch ex As Exception
            ' The Try covers only the reading of the result; the query call above runs outside it.
            MsgBox("Σφάλμα κατά τον έλεγχο της υπογραφής του υπολογιστή σας. " & ex.Message)
        End Try

        Return PCOnlineID
    End Function

End Class
