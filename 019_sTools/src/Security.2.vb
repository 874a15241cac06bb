' Manages a product's install state in the current user's registry and looks up product-code
' records through myServer. SetProductFoldersInRegistry reads setup parameters and either reuses
' the product's lesson, solution and work folders or creates new ones where the user chooses. It
' then downloads the online essentials into the work folder. A second group keeps a list of
' installed products under AvailableProductsRegKey, where each value name is a product name and
' its data is the product-code ID encrypted through Enc. Most public methods first call
' IsUsagePasswordOk and return their failure value when it fails.
Option Strict Off
Option Explicit On

Imports System.Management
Imports System.Net.NetworkInformation
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Security.Cryptography
Imports Microsoft.Win32

Partial Public Class Security


    ''' <summary>
    ''' Relative path under HKEY_CURRENT_USER. SetProductFoldersInRegistry needs this key and its
    ''' platform folder value to exist before it will install anything.
    ''' </summary>
    Private Const GartaNixMainKey As String = "Software\GartaNix"

    ''' <summary>
    ''' Holds the rows of the last GetEnotitesUsers call. It is Nothing until that call succeeds and
    ''' becomes Nothing again after a failed query; both row accessors read from it.
    ''' </summary>
    Private EnotitesUsers As DataTable
    ''' <summary>
    ''' Encrypts product-code IDs in InsertNewProductInRegistry and decrypts them when reading or
    ''' removing products. Every call passes False as the second argument, so the three methods use
    ''' the same setting.
    ''' </summary>
    Private Enc As Encrypt

    ''' <summary>
    ''' Table name concatenated into the SQL text of GetProductIDKBDownloaded; only the ID is passed
    ''' as a parameter.
    ''' </summary>
    Private tblProductCodesStatistics As String
    ''' <summary>
    ''' Registry path opened writable by InsertNewProductInRegistry to store the encrypted "cID"
    ''' value.
    ''' </summary>
    Private GartaNixRegKey As String
    ''' <summary>
    ''' Registry path whose values form the product list: one value per product, with the encrypted
    ''' ID as its data.
    ''' </summary>
    Private AvailableProductsRegKey As String
    Private pcID As Integer


    ''' <summary>
    ''' Returns True only when the product folders are ready and the essential files were either
    ''' downloaded or had nothing to download. On False, the product's own registry key
    ''' (FolderRegKey) is deleted if its name was read.
    ''' </summary>
    Public Function SetProductFoldersInRegistry(ByVal prID As Integer, Optional ByVal DoNotLoadGlobalProductCodeSetupParams As Boolean = False) As Boolean

        If IsUsagePasswordOk() = False Then
            Return False
        End If

        Dim FolderRegKey As String = ""

        ' The function name is the result variable; it stays False unless a later branch sets it.
        SetProductFoldersInRegistry = False
        Dim AthinaFolderRegKey As String = "AthinaFolder"
        Dim AthinaFolder As String : AthinaFolder = "" 'this is the installation folder of the platform
        Dim DefaultInstallFolder As String : DefaultInstallFolder = "" 'this is the default folder to be installed in the installation folder
        ' True means all three folders must be set up anew. It is set when any stored folder is
        ' empty or missing, when the product key had to be created, or when the user chooses a new
        ' folder.
        Dim Oles_oi_Fakeloi_ORISTIKANeaParametroiExoun As Boolean : Oles_oi_Fakeloi_ORISTIKANeaParametroiExoun = False
        Dim DatabaseFile As String : DatabaseFile = ""
        Dim LocalLessonsSubFolderName As String = ""
        Dim LocalSolutionsSubFolderName As String = ""
        Dim LocalWorkfilesSubFolderName As String = ""
        Dim OnlineDiskFolder As String = ""
        Dim OnlineWorkFilesSubFolder As String = ""
        Dim OnlineEssentialsSubFolder As String = ""
        Dim ExecutablesOnlineHost As String = ""
        Dim ExecutablesHostUsername As String = ""
        Dim ExecutablesHostPassword As String = ""
        Dim ExecutablesOnlineHTTPHost As String
        Dim ExecutablesOnlineHTTPHostEncoding As Integer
        Dim ExecutablesFilenamesEncoding As Integer
        Dim ExecutablesUseHTTPDownload As Boolean
        Dim LessonFolder As String : LessonFolder = ""
        Dim WorkFolder As String : WorkFolder = ""
        Dim SolutionFolder As String : SolutionFolder = ""
        Dim FolderTreeFlag As Boolean
        Dim DontChooseInstallFolder As Boolean : DontChooseInstallFolder = False
        Dim ChoosenFolder As String : ChoosenFolder = "" 'this is the folder that is going to be installed the platform and the digital books
        ' Progress code ("CIF.1" to "CIF.15") updated before each step of the new-install block.
        ' Some codes also carry the subfolder name.
        Dim WREn As String : WREn = ""
        Dim AllOk As Boolean : AllOk = False

        Try

        Catch ex As Exception

        End Try

        Dim key As RegistryKey
        key = My.Computer.Registry.CurrentUser.OpenSubKey(GartaNixMainKey)
        ' Both the main key and its platform folder value must exist; otherwise the user gets the
        ' message at the end and the result is False.
        If Not (key Is Nothing) AndAlso Not (key.GetValue(AthinaFolderRegKey) Is Nothing) Then

            ' The flag is set before loading, so the parameters are loaded at most once per
            ' instance, even if the load throws.
            If Not Me.ProductParamsLoadedOk_ And Not DoNotLoadGlobalProductCodeSetupParams Then
                Me.ProductParamsLoadedOk_ = True
                LoadGlobalProductCodeSetupParams(prID)
            End If

            ' GetSetupParam fills each ByRef variable from the loaded setup parameters.
            ' FolderRegKey names the product's own subkey under HKEY_CURRENT_USER.
            GetSetupParam("ProgramRegKey", FolderRegKey)
            GetSetupParam("DefaultInstallFolder", DefaultInstallFolder)
            GetSetupParam("DatabaseFile", DatabaseFile)
            GetSetupParam("LocalLessonsSubFolderName", LocalLessonsSubFolderName)
            GetSetupParam("LocalSolutionsSubFolderName", LocalSolutionsSubFolderName)
            GetSetupParam("LocalWorkfilesSubFolderName", LocalWorkfilesSubFolderName)
            GetSetupParam("OnlineDiskFolder", OnlineDiskFolder)
            GetSetupParam("OnlineWorkFilesSubFolder", OnlineWorkFilesSubFolder)
            GetSetupParam("OnlineEssentialsSubFolder", OnlineEssentialsSubFolder)

            ' These host, login and encoding settings are used only to configure the downloader
            ' after the folders are settled.
            GetSetupParam("ExecutablesOnlineHost", ExecutablesOnlineHost)
            GetSetupParam("ExecutablesHostUsername", ExecutablesHostUsername)
            GetSetupParam("ExecutablesHostPassword", ExecutablesHostPassword)
            GetSetupParam("ExecutablesOnlineHTTPHost", ExecutablesOnlineHTTPHost)
            GetSetupParam("ExecutablesUseHTTPDownload", ExecutablesUseHTTPDownload)
            GetSetupParam("ExecutablesFilenamesEncoding", ExecutablesFilenamesEncoding)
            GetSetupParam("ExecutablesHTTPUrlEncoding", ExecutablesOnlineHTTPHostEncoding)

            Dim appkey As RegistryKey
            ' Opened writable because the folder paths and the copied values are written back into
            ' this key.
            appkey = My.Computer.Registry.CurrentUser.OpenSubKey(FolderRegKey, True)

            If Not (appkey Is Nothing) Then

                ' Each folder must be non-empty and exist on disk. For example, if LessonFolder
                ' and SolutionFolder exist but WorkFolder was deleted, the flag becomes True and
                ' all three folders are recreated.
                SolutionFolder = appkey.GetValue("SolutionFolder", "").ToString
                If SolutionFolder = "" OrElse Not My.Computer.FileSystem.DirectoryExists(SolutionFolder) Then Oles_oi_Fakeloi_ORISTIKANeaParametroiExoun = True
                LessonFolder = appkey.GetValue("LessonFolder", "").ToString
                If LessonFolder = "" OrElse Not My.Computer.FileSystem.DirectoryExists(LessonFolder) Then Oles_oi_Fakeloi_ORISTIKANeaParametroiExoun = True
                WorkFolder = appkey.GetValue("WorkFolder", "").ToString
                If WorkFolder = "" OrElse Not My.Computer.FileSystem.DirectoryExists(WorkFolder) Then Oles_oi_Fakeloi_ORISTIKANeaParametroiExoun = True
            Else
                ' A newly created key holds no folder paths, so a new setup is forced.
                appkey = My.Computer.Registry.CurrentUser.CreateSubKey(FolderRegKey, RegistryKeyPermissionCheck.ReadWriteSubTree)
                If appkey Is Nothing Then
                    MsgBox("Δεν ήταν δυνατό να δημιουργηθεί το κλειδί " & FolderRegKey & " στο μητρώο.", MsgBoxStyle.Exclamation)
                End If
                Oles_oi_Fakeloi_ORISTIKANeaParametroiExoun = True

            End If

            ' Copies the platform folder and the database file into the product key on every call,
            ' whether the folders are reused or recreated.
            appkey.SetValue(AthinaFolderRegKey, key.GetValue(AthinaFolderRegKey, ""))
            appkey.SetValue("DatabaseFile", DatabaseFile)

            ' All three folders still exist, so the user is asked whether to keep them or pick a
            ' new folder.
            If Not Oles_oi_Fakeloi_ORISTIKANeaParametroiExoun Then
                Dim Anakoinwsh As New AlreadyInstalled
                ' InStrRev is 1-based, so its result is the length up to and including the last
                ' backslash. For example, "C:\Prog\Lessons" gives 8, and the result is "C:\Prog\".
                Anakoinwsh.InstallFolder = LessonFolder.Substring(0, InStrRev(LessonFolder, "\"))
                Anakoinwsh.ShowDialog()
                If Anakoinwsh.OptionSelected = AlreadyInstalled.InstallCreateOptions.SelectNewFolder Then
                    Oles_oi_Fakeloi_ORISTIKANeaParametroiExoun = True
                End If
                Anakoinwsh.Dispose()
            End If

            'ΝΕΑ ΕΓΚΑΤΑΣΤΑΣΗ
            If Oles_oi_Fakeloi_ORISTIKANeaParametroiExoun Then
                Try

                    WREn = "CIF.1"
                    Dim AthinaFolderTrimdEnd As String
                    ' Trailing backslashes are trimmed so that LastIndexOf finds the parent
                    ' separator. For example, "C:\Apps\Plat\" becomes "C:\Apps\Plat", and
                    ' ChoosenFolder becomes "C:\Apps".
                    AthinaFolderTrimdEnd = key.GetValue(AthinaFolderRegKey, "").ToString.TrimEnd("\"c)
                    If My.Computer.FileSystem.DirectoryExists(AthinaFolderTrimdEnd) Then
                        ' When there is no backslash, or it sits at index 0, the whole trimmed
                        ' path is kept.
                        If AthinaFolderTrimdEnd.LastIndexOf("\") > 0 Then
                            ChoosenFolder = AthinaFolderTrimdEnd.Substring(0, AthinaFolderTrimdEnd.LastIndexOf("\"))
                        Else
                            ChoosenFolder = AthinaFolderTrimdEnd
                        End If

                    Else
                        ' The platform folder is not on disk, so the base falls back to a
                        ' subfolder of Program Files.
                        ChoosenFolder = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\GartaNix"
                    End If
                    WREn = "CIF.2"
                    ' The user is offered the default folder only when DefaultInstallFolder is
                    ' set. Without it, or if the dialog returns any other option,
                    ' DontChooseInstallFolder stays False and the folder browser is shown.
                    If DefaultInstallFolder <> "" Then
                        ChoosenFolder = ChoosenFolder & "\" & DefaultInstallFolder
                        WREn = "CIF.3"
                        Dim Anakoinwsh As New WhereToInstall
                        Anakoinwsh.DefaultInstallFolder = ChoosenFolder
                        WREn = "CIF.4"
                        Anakoinwsh.ShowDialog()
                        If Anakoinwsh.OptionSelected = WhereToInstall.InstallChoises.DefaultFolder Then
                            WREn = "CIF.5"
                            DontChooseInstallFolder = True
                        ElseIf Anakoinwsh.OptionSelected = WhereToInstall.InstallChoises.SelectFolder Then
                            WREn = "CIF.6"
                            DontChooseInstallFolder = False
                        End If
                        Anakoinwsh.Dispose()
                        WREn = "CIF.7"
                    End If

                    If Not DontChooseInstallFolder Then
                        WREn = "CIF.8"
                        Dim browsedlg As New FolderBrowserDialog
                        browsedlg.RootFolder = Environment.SpecialFolder.Desktop
                        ' The browser always starts at the Program Files path, not at
                        ' ChoosenFolder.
                        browsedlg.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\GartaNix"
                        browsedlg.Description = "Επιλέξτε ή δημιουργήστε τον φάκελο στον οποίο θα γίνει η εγκατάσταση του προϊόντος."
                        ' Cancelling shows the warning and reopens the browser; the loop ends only
                        ' when the user confirms with OK.
                        While browsedlg.ShowDialog <> System.Windows.Forms.DialogResult.OK
                            MsgBox("Η επιλογή φακέλου είναι απαραίτητη. Πρέπει οπωσδήποτε να επιλέξετε ή να δημιουργήσετε έναν φάκελο πριν προχωρήσετε.", MsgBoxStyle.Exclamation)
                        End While
                        AthinaFolder = browsedlg.SelectedPath
                    Else
                        WREn = "CIF.9"
                        AthinaFolder = ChoosenFolder
                    End If

                    WREn = "CIF.10." & LocalLessonsSubFolderName
                    ' Each folder is the chosen base plus its configured subfolder name.
                    ' My.Computer.FileSystem.CreateDirectory also creates missing parent folders
                    ' and does nothing if the folder exists. Each path is written to the registry
                    ' only after its folder was created.
                    LessonFolder = AthinaFolder & "\" & LocalLessonsSubFolderName
                    My.Computer.FileSystem.CreateDirectory(LessonFolder)
                    WREn = "CIF.11"
                    appkey.SetValue("LessonFolder", LessonFolder)

                    WREn = "CIF.12." & LocalSolutionsSubFolderName
                    SolutionFolder = AthinaFolder & "\" & LocalSolutionsSubFolderName
                    My.Computer.FileSystem.CreateDirectory(SolutionFolder)
                    WREn = "CIF.13"
                    appkey.SetValue("SolutionFolder", SolutionFolder)

                    WREn = "CIF.14." & LocalWorkfilesSubFolderName
                    WorkFolder = AthinaFolder & "\" & LocalWorkfilesSubFolderName
                    My.Computer.FileSystem.CreateDirectory(WorkFolder)
                    WREn = "CIF.15"
                    appkey.SetValue("WorkFolder", WorkFolder)

                    AllOk = True
                Catch ex2 As Exception
                    MsgBox("Δεν ήταν δυνατό να δημιουργηθούν οι φάκελοι του προϊόντος. Μια πιθανή αιτία μπορεί να είναι ότι ο υπολογιστής σας έχει ορισμένη ως τοποθεσία κάποια άλλη εκτός της Ελλάδος. Επίσης ελέγξτε αν έχει ρυθμιστεί η 'Γλώσσα για τα προγράμματα που δεν υποστηρίζουν Unicode'  στα Ελληνικά. Μπορείτε να βρείτε την ρύθμιση αυτή στον Πίνακα Ελέγχου > > Ώρα, Γλώσσα και Περιοχή > Περιοχή και Γλώσσα > Καρτέλα Διαχείριση.Αν συμβαίνει κάτι από τα παραπάνω κάντε τις αλλαγές επανεκκινήστε τον υπολογιστή και κατόπιν δοκιμάστε να εγκαταστήσετε ξανά τον κωδικό προϊόντος.", MsgBoxStyle.Exclamation)
                    AllOk = False
                    SetProductFoldersInRegistry = False
                End Try
            Else
                ' The existing folders are kept, so the method goes straight to the download.
                AllOk = True
            End If

            If AllOk Then

                ' The downloader is set up from the Executables* settings read above. The remote
                ' folder is the three online settings joined with "/"; for example "disk", "work"
                ' and "ess" give "disk/work/ess".
                Dim fileDL As New FileDownload.FtpFileDownloader
                fileDL.SetHostLoginInfo(ExecutablesOnlineHost, ExecutablesHostUsername, ExecutablesHostPassword, ExecutablesOnlineHTTPHost, ExecutablesOnlineHTTPHostEncoding)
                fileDL.UseHTTPDownload = ExecutablesUseHTTPDownload
                fileDL.FileNamesEncoding = ExecutablesFilenamesEncoding

                fileDL.SetURI(OnlineDiskFolder & "/" & OnlineWorkFilesSubFolder & "/" & OnlineEssentialsSubFolder, "")

                ' The first argument comes from the global parameter
                ' UseReadyOnlineDirListFilesIfAvailable.
                fileDL.DownloadDirList(GPParams()("UseReadyOnlineDirListFilesIfAvailable"), True)

                ' If nothing needs downloading the result is True; otherwise the result is
                ' whatever the full tree download into WorkFolder reports.
                If fileDL.AreThereFilesToDownload(WorkFolder, False) Then

                    If fileDL.DownloadEntireFolderTree(WorkFolder, FolderTreeFlag, False, True, Nothing, True, False, False, Nothing, 0, False, True) Then
                        SetProductFoldersInRegistry = True
                    Else
                        SetProductFoldersInRegistry = False
                    End If

                Else
                    SetProductFoldersInRegistry = True
                End If
            End If
            If appkey IsNot Nothing Then appkey.Close()

        Else
            MsgBox("Η εγκατάσταση της πλατφόρμας δεν έγινε σωστά γιατί λείπουν τιμές από το μητρώο των Windows. Δεν μπορεί να γίνει η εγκατάσταση του κωδικού")
            SetProductFoldersInRegistry = False
        End If
        If key IsNot Nothing Then key.Close()
        ' Removing the product key on failure means the next call finds no key and treats the
        ' product as a new install.
        If SetProductFoldersInRegistry = False AndAlso FolderRegKey <> "" Then
            My.Computer.Registry.CurrentUser.DeleteSubKey(FolderRegKey)
        End If

    End Function

    ''' <summary>
    ''' RetList is replaced with a new ArrayList only when the key holds at least one value;
    ''' otherwise it is left as it was and the result is False. A decrypt or CInt failure returns
    ''' False and may leave RetList partly filled.
    ''' </summary>
    Public Function GetAvailableProductsListFromRegistry(ByRef RetList As ArrayList) As Boolean

        If IsUsagePasswordOk() = False Then
            Return False
        End If

        GetAvailableProductsListFromRegistry = False
        Try
            Dim appkey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(AvailableProductsRegKey)
            If Not (appkey Is Nothing) Then
                Dim ValueNames() As String = appkey.GetValueNames
                If ValueNames.Count > 0 Then
                    RetList = New ArrayList
                    For i As Integer = 0 To ValueNames.Count - 1
                        RetList.Add(New RegistryProduct(ValueNames(i), CInt(Enc.DecryptString(CStr(appkey.GetValue(ValueNames(i))), False))))
                    Next
                    GetAvailableProductsListFromRegistry = True
                End If
            End If
        Catch ex As Exception
            GetAvailableProductsListFromRegistry = False
        End Try


    End Function

    ''' <summary>
    ''' Deletes the value named ProductName. A missing value is not an error, because DeleteValue is
    ''' called with throwOnMissing False. Returns True whenever the product-list key exists.
    ''' </summary>
    Public Function RemoveProductFromRegistry(ByVal ProductName As String) As Boolean

        If IsUsagePasswordOk() = False Then
            Return False
        End If

        RemoveProductFromRegistry = False
        Try
            Dim appkey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(AvailableProductsRegKey, True)
            If Not (appkey Is Nothing) Then
                appkey.DeleteValue(ProductName, False)
                RemoveProductFromRegistry = True
            End If
        Catch ex As Exception
            MsgBox("RemoveProductFromRegistry : " & ex.Message)
        End Try


    End Function

    ''' <summary>
    ''' Decrypts every value and deletes each one whose ID equals ProductID, so duplicate entries
    ''' for one ID are all removed. Returns True when the key exists, even if nothing matched.
    ''' </summary>
    Public Function RemoveProductFromRegistryUsingID(ByVal ProductID As Integer) As Boolean

        If IsUsagePasswordOk() = False Then
            Return False
        End If

        RemoveProductFromRegistryUsingID = False
        Try
            Dim appkey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(AvailableProductsRegKey, True)
            If Not (appkey Is Nothing) Then
                Dim ValueNames() As String = appkey.GetValueNames
                If ValueNames.Count > 0 Then
                    For i As Integer = 0 To ValueNames.Count - 1
                        If Enc.DecryptString(CStr(appkey.GetValue(ValueNames(i))), False) = ProductID Then appkey.DeleteValue(ValueNames(i), False)
                    Next
                End If
                RemoveProductFromRegistryUsingID = True
            End If
        Catch ex As Exception
            MsgBox("RemoveProductFromRegistryUsingID : " & ex.Message)
        End Try


    End Function

    ''' <summary>
    ''' Encrypts the ID, deletes any value with the same name or the same encrypted data, and then
    ''' writes the new value. The data comparison matches only if EncryptString gives the same text
    ''' for the same ID.
    ''' </summary>
    Public Function InsertNewProductInRegistry(ByVal ProductName As String, ByVal ProductCodeID As Integer) As Boolean

        If IsUsagePasswordOk() = False Then
            Return False
        End If

        InsertNewProductInRegistry = False
        Try
            Dim EncryptedID As String = Enc.EncryptString(ProductCodeID.ToString, False)
            Dim appkey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(AvailableProductsRegKey, True)
            If Not (appkey Is Nothing) Then
                Dim ValueNames() As String = appkey.GetValueNames
                If ValueNames.Count > 0 Then
                    For i As Integer = 0 To ValueNames.Count - 1
                        If appkey.GetValue(ValueNames(i)) = EncryptedID Or ValueNames(i) = ProductName Then appkey.DeleteValue(ValueNames(i))
                    Next
                    InsertNewProductInRegistry = True

                End If
            End If
            appkey.SetValue(ProductName, EncryptedID)
            Dim kentrokey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(GartaNixRegKey, True)
            ' KodikosKentrouOfProductCode must be set before this call. It is stored encrypted as
            ' "cID" under the GartaNix key, overwriting any earlier value.
            kentrokey.SetValue("cID", Enc.EncryptString(CStr(KodikosKentrouOfProductCode), False), RegistryValueKind.String)
            ' Reached only after both the product value and "cID" were written; any exception
            ' instead leaves False and shows the message.
            InsertNewProductInRegistry = True
        Catch ex As Exception
            MsgBox("InsertNewProductInRegistry : " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Joins the product-code table to the available-products table on cboAvailableProductsID.
    ''' Returns "" when there is not exactly one row; on query failure it also sets ErrorMessage.
    ''' </summary>
    Public Function GetProductNameFromProductCodeID(ByVal prID As Integer) As String

        GetProductNameFromProductCodeID = ""
        If IsUsagePasswordOk() = False Then
            Return ""
        End If

        Dim ErrMes As String : ErrMes = ""
        Dim SqlStr As String = "SELECT av.`ProductName` FROM `" & Me.tblProductCodesGlobal & "` as pc INNER JOIN `" & Me.tblAvailableProducts & "` as av ON pc.`cboAvailableProductsID` = av.`ID` WHERE pc.ID = @prID"
        Dim erDA As DataTable = myServer.GetDataTable(SqlStr, myServer.GetParamArrayList("@prID", prID), ErrMes, False, -1, False, Nothing, Nothing)

        If Not erDA Is Nothing Then
            If erDA.Rows.Count = 1 Then
                GetProductNameFromProductCodeID = erDA.Rows(0).Item("ProductName").ToString
            End If
        Else
            Me.ErrorMessage = "GetProductNameFromProductCodeID : " & ErrMes
        End If

    End Function

    ''' <summary>
    ''' Returns 0 both when there is no single matching row and on query failure, so a real limit of
    ''' 0 looks the same as a failed lookup.
    ''' </summary>
    Public Function GetGlobalProductCodeKBToDownloadAllowed(ByVal prID As Integer) As Integer

        GetGlobalProductCodeKBToDownloadAllowed = 0
        If IsUsagePasswordOk() = False Then
            Return 0
        End If

        Dim ErrMes As String : ErrMes = ""
        Dim SqlStr As String = "SELECT `KBToDownloadAllowed` FROM `" & Me.tblProductCodesGlobal & "` WHERE `ID` = @prID"
        Dim erDA As DataTable = myServer.GetDataTable(SqlStr, myServer.GetParamArrayList("@prID", prID), ErrMes, False, -1, False, Nothing, Nothing)

        If Not erDA Is Nothing Then
            If erDA.Rows.Count = 1 Then
                GetGlobalProductCodeKBToDownloadAllowed = CInt(erDA.Rows(0).Item("KBToDownloadAllowed"))
            End If
        Else
            Me.ErrorMessage = "GetGlobalProductCodeKBToDownloadAllowed : " & ErrMes
        End If

    End Function

    ''' <summary>
    ''' The statistics row is matched by cboProductCodesGlobalID. When no single row matches, the
    ''' result stays 0.
    ''' </summary>
    Public Function GetProductIDKBDownloaded(ByVal prID As Integer) As Integer
        'Get the amount of KB downloaded from the Productcodes Statistics table

        GetProductIDKBDownloaded = 0
        If IsUsagePasswordOk() = False Then
            Return 0
        End If

        Dim ErrMes As String : ErrMes = ""
        Dim SqlStr As String = "SELECT `KBDownloaded` FROM `" & Me.tblProductCodesStatistics & "` WHERE `cboProductCodesGlobalID` = @prID"
        Dim erDA As DataTable = myServer.GetDataTable(SqlStr, myServer.GetParamArrayList("@prID", prID), ErrMes, False, -1, False, Nothing, Nothing)

        If Not erDA Is Nothing Then
            If erDA.Rows.Count = 1 Then
                GetProductIDKBDownloaded = CInt(erDA.Rows(0).Item("KBDownloaded"))
            End If
        Else
            Me.ErrorMessage = "GetProductIDKBDownloaded : " & ErrMes
            GetProductIDKBDownloaded = 0
        End If

    End Function

    ''' <summary>
    ''' Runs the caller's SQL as given, with no parameters. The result replaces the cached table,
    ''' and a failed query leaves the cache Nothing.
    ''' </summary>
    Public Function GetEnotitesUsers(ByVal SqlStr As String) As Boolean
        Dim ErrMes As String : ErrMes = ""
        EnotitesUsers = myServer.GetDataTable(SqlStr, Nothing, ErrMes, False, -1, False, Nothing, Nothing)
        If Not EnotitesUsers Is Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' RowNo must be between 0 and the row count minus 1. When the table is not loaded, the method
    ''' shows a message and returns 0, which Visual Basic converts to "0" for this String result.
    ''' </summary>
    Public Function GetEnotitesUsersRowField(ByVal RowNo As Integer, ByVal fieldName As String) As String
        If Not EnotitesUsers Is Nothing Then
            Return gDBTools.GetFieldValueIfNotDBNull(EnotitesUsers.Rows(RowNo), fieldName, False)
        Else
            MsgBox("GetEnotitesUsersRowField : Ο πίνακας EnotitesUsers δεν είναι φορτωμένος.", MsgBoxStyle.Critical)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' -1 means no table is loaded, while 0 means a loaded but empty table.
    ''' </summary>
    Public Function GetEnotitesUsersRowsCount() As Integer
        If Not EnotitesUsers Is Nothing Then
            Return EnotitesUsers.Rows.Count
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Returns -1 for a failed password check, a failed query or anything other than exactly one
    ''' row. Returns -2 when the record's signature check fails; otherwise it returns the row's
    ''' cboAvailableProductsID.
    ''' </summary>
    Public Function GetAvailableProductsID(ByVal ProductCodeGlobalID As Integer) As Integer
        GetAvailableProductsID = -1
        If IsUsagePasswordOk() = False Then
            Return GetAvailableProductsID
        End If

        Dim ErrMes As String = ""

        Try
            Dim QStr As String = "SELECT `ID`, `cboAvailableProductsID` FROM `" & Me.tblProductCodesGlobal & "` WHERE `ID` = @pcID"
            Dim erDA As DataTable = myServer.GetDataTable(QStr, myServer.GetParamArrayList("@pcID", ProductCodeGlobalID), ErrMes, False, -1, False, Nothing, Nothing)

            If Not erDA Is Nothing Then
                If erDA.Rows.Count = 1 Then
                    ' The row's value is used only after IsGlobalProductCodeRecordSignOk accepts
                    ' the record with that ID.
                    If IsGlobalProductCodeRecordSignOk(CInt(erDA.Rows(0).Item("ID"))) Then
                        GetAvailableProductsID = CInt(erDA.Rows(0).Item("cboAvailableProductsID"))
                    Else
                        GetAvailableProductsID = -2
                    End If
                End If
            Else
                Me.ErrorMessage = "GetAvailableProductsID : " & ErrMes
            End If
        Catch ex As Exception
            MsgBox("GetAvailableProductsID : " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Uses the same result codes as GetAvailableProductsID (-1 and -2) but finds the record by its
    ''' ProductCode text and returns the record's own ID.
    ''' </summary>
    Public Function GetProductCodeGlobalID(ByVal ProductCode As String) As Integer
        GetProductCodeGlobalID = -1
        If IsUsagePasswordOk() = False Then
            Return GetProductCodeGlobalID
        End If

        Dim ErrMes As String = ""

        Try
            Dim QStr As String = "SELECT `ID` FROM `" & Me.tblProductCodesGlobal & "` WHERE `ProductCode` = @pc"
            Dim erDA As DataTable = myServer.GetDataTable(QStr, myServer.GetParamArrayList("@pc", ProductCode), ErrMes, False, -1, False, Nothing, Nothing)

            If Not erDA Is Nothing Then
                If erDA.Rows.Count = 1 Then
                    If IsGlobalProductCodeRecordSignOk(CInt(erDA.Rows(0).Item("ID"))) Then
                        GetProductCodeGlobalID = CInt(erDA.Rows(0).Item("ID"))
                    Else
                        GetProductCodeGlobalID = -2
                    End If
                End If
            Else
                Me.ErrorMessage = "GetProductCodeGlobalID : " & ErrMes
            End If
        Catch ex As Exception
            MsgBox("GetProductCodeGlobalID : " & ex.Message)
        End Try
    End Function

End Class
