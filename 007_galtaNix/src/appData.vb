Imports galtaNix.UserData
Imports Microsoft.Win32
Imports sTools
Imports FileDownload
Imports System.Runtime.InteropServices
Imports MySql.Data.MySqlClient
Imports System.Threading

''' <summary>
''' Holds one hosted application's startup state. The constructor reads per-user registry settings,
''' gets database credentials from a connections file, loads the application's parameter rows into
''' AppDS and logs the user in. It then prepares the data downloader and runs the executable and
''' essentials update checks, leaving flags such as ApplicationInitOk, IsAppEnabled and
''' HasToCloseForUpdates for the caller to read once New returns.
''' </summary>
Public Class AppData
    ''' <summary>
    ''' Receives tblApplications, tblApplicationGeneralUserParams and every prefix-matched extended
    ''' table. Later code reads row 0 of tblApplications directly, so that table must hold at least
    ''' one row whenever IsAppEnabled is True.
    ''' </summary>
    Public AppDS As DataSet
    ''' <summary>
    ''' Created by the constructor after parameters load; UpdateAppThread reads its UserAppRow for a
    ''' per-user update folder, so it must exist before UpdateApp runs.
    ''' </summary>
    Public UserLoggedIn As UserData

    ''' <summary>
    ''' Root key under HKEY_CURRENT_USER that the constructor opens into GartaNixRegKey; the
    ''' per-application key in AppRegPathKey sits one level below it.
    ''' </summary>
    Const LSRegKeyPath As String = "Software\GartaNix"
    Public Enum UpdateStatus
        UpdateStarted
        Updating
        UpdateFinished
        UpdateError
    End Enum
    ''' <summary>
    ''' Each string serves both as the table name in the SQL and as the key for AppDS.Tables lookups
    ''' elsewhere in the class.
    ''' </summary>
    Public ReadOnly tblApplications As String = "tblApplications"
    Public ReadOnly tblApplicationGeneralUserParams As String = "tblApplicationGeneralUserParams"
    ''' <summary>
    ''' Joined to AppPath and handed to AppUpdateCopy as the executable to start after the update.
    ''' </summary>
    Private AppExeName As String
    ''' <summary>
    ''' Passed as the last AppUpdateCopy argument in the folder-mirror update branch; the
    ''' version-folder branch passes the application name instead.
    ''' </summary>
    Private AppThreadName As String
    ''' <summary>
    ''' Base folder for the connections file; the constructor appends "/" and the conndbFile name to
    ''' build the remote file path.
    ''' </summary>
    Public ReadOnly ConnectionsDBFolderUrl As String = "https://www.gartanix.example/coNNections"

    ''' <summary>
    ''' Exists only when ShowInitProgress is True; every access to it sits behind that check.
    ''' </summary>
    Public AppProgressForm As AppProgressForm
    Public ShowInitProgress As Boolean

    ''' <summary>
    ''' Opened writable because the update routines write their status values here; when it is
    ''' Nothing, the constructor skips all loading.
    ''' </summary>
    Public AppRegKey As RegistryKey
    Public GartaNixRegKey As RegistryKey
    Public DebugMode As Boolean
    Public AppRegPathKey As String

    Public AppPath As String
    Public AppUpdatesPath As String
    Public EssentialsPath As String
    Public EssentialsUpdatesPath As String
    Public AppDataPath As String

    ''' <summary>
    ''' Set True as soon as the application record is stored in AppDS. The update routines wait
    ''' until either this flag or ErrorDuringLoadApplicationData is True.
    ''' </summary>
    Public ApplicationGeneralParamsDownloaded As Boolean
    Public ApplicationGeneralUserParamsDataDownloaded As Boolean
    ''' <summary>
    ''' Set by any failure in parameter loading and also by exceptions in the two update routines,
    ''' so it does not only mean a load error.
    ''' </summary>
    Public ErrorDuringLoadApplicationData As Boolean
    Public ApplicationSpecificParamsDownloaded As Boolean
    Public ApplicationExtendedParamsDownloaded As Boolean
    Public DataFTPConnectionOk As Boolean
    Public UpdateAppStatus As UpdateStatus
    ''' <summary>
    ''' Becomes True only once AppUpdateCopy has been found and launched; the constructor then skips
    ''' the essentials update, and the app must close so the new files can be installed.
    ''' </summary>
    Public HasToCloseForUpdates As Boolean
    ''' <summary>
    ''' True only when the user ends up in session. It does not depend on whether the updates
    ''' succeeded.
    ''' </summary>
    Public ApplicationInitOk As Boolean
    Public ApplicationID As Integer
    ''' <summary>
    ''' Reset to False at the start of UpdateAppThread; only the "no update needed" paths and a
    ''' launched AppUpdateCopy set it back to True.
    ''' </summary>
    Public AppExecutablesUpdateOk As Boolean
    ''' <summary>
    ''' Stays False unless the application record loads and either the registry override or the
    ''' AppEnabled column enables the app.
    ''' </summary>
    Public IsAppEnabled As Boolean

    Public AppServ As mySQLServer
    ''' <summary>
    ''' In DebugMode the setter shows the text in a modal MsgBox, so each assignment blocks until
    ''' the box is dismissed.
    ''' </summary>
    Public Property ErrorMessage As String
        Get
            Return ErrMsg
        End Get
        Set(value As String)
            ErrMsg = value
            If DebugMode Then
                MsgBox(ErrMsg)
            End If
        End Set
    End Property
    ''' <summary>
    ''' upFD, esFD and dataFD are kept as fields for the folder-mirror executable update, the
    ''' essentials update and the data downloads respectively.
    ''' </summary>
    Public upFD As FtpFileDownloader
    Public esFD As FtpFileDownloader
    Public dataFD As FtpFileDownloader

    Private immediateExit As Boolean
    Private immediateExitReason As String
    ''' <summary>
    ''' Copied from the Password argument of New; IsUsagePasswordOk compares it against a fixed
    ''' literal before any loading or updating runs.
    ''' </summary>
    Private UsagePassword As String
    Dim ErrMsg As String

    ''' <summary>
    ''' Holds "0" when the caller passes Nothing.
    ''' </summary>
    Public ExternalApplicationVersion As String
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String
    ''' <summary>
    ''' Either "mylesson_ldb", or "mylesson_ldb_backstage" when the registry value "ldb" equals
    ''' "backstage" in any letter case.
    ''' </summary>
    Public mylesson_ldbName As String


#Region " Init & Closedown routines "

    ''' <summary>
    ''' Runs the whole startup sequence on the calling thread. It returns early, with
    ''' ApplicationInitOk still False, when the registry key is missing, the server is marked off,
    ''' or the app is disabled. A Password that fails IsUsagePasswordOk loads nothing, so it ends on
    ''' the "application closed" message.
    ''' </summary>
    Public Sub New(ApplicationID As Integer, conndbFile As String, Optional ShowInitProgress As Boolean = True, Optional Password As String = "", Optional ExternalApplicationVersion As String = Nothing)

        Dim MySQLCS As String
        Dim MySQLUser As String
        Dim MySQLPW As String

        ' The flags are set before any early exit so callers never see stale values.
        Me.ApplicationID = ApplicationID

        ApplicationGeneralParamsDownloaded = False
        ' For example, an ApplicationID of 7 gives the path "Software\GartaNix\7".
        AppRegPathKey = "Software\GartaNix\" & ApplicationID
        HasToCloseForUpdates = False
        Me.ShowInitProgress = ShowInitProgress
        ApplicationInitOk = False
        IsAppEnabled = False

        ' Built from the running assembly's name, e.g. an assembly named "Tool" gives "Tool.exe".
        AppExeName = My.Application.Info.AssemblyName & ".exe"
        AppThreadName = My.Application.Info.AssemblyName

        If ExternalApplicationVersion Is Nothing Then
            Me.ExternalApplicationVersion = "0"
        Else
            Me.ExternalApplicationVersion = ExternalApplicationVersion
        End If

        ' OpenSubKey returns Nothing when the key is absent, and in that case nothing below runs.
        AppRegKey = Registry.CurrentUser.OpenSubKey(AppRegPathKey, True)
        If Not AppRegKey Is Nothing Then

            ' The default "false" covers a missing value; a stored value must be something CBool
            ' can convert, such as "True" or "False".
            If CBool(AppRegKey.GetValue("DebugMode", "false")) Then
                DebugMode = True
            Else
                DebugMode = False
            End If

            mylesson_ldbName = "mylesson_ldb"
            ' ToLower makes the comparison case-insensitive, so "Backstage" also selects the
            ' backstage database name.
            If CStr((AppRegKey.GetValue("ldb", ""))).ToLower = "backstage" Then
                mylesson_ldbName = "mylesson_ldb_backstage"
            End If


            AppPath = CStr(AppRegKey.GetValue("AppPath"))
            ' Chr(92) is the backslash, and Trim strips it from both ends, so "C:\Apps\Tool\"
            ' becomes "C:\Apps\Tool". The joins below can then add exactly one separator.
            AppPath = AppPath.Trim(New Char() {Chr(92)})

            ' When LocalMYSQLConn holds the fixed marker value, the local connections file is used
            ' as it is and nothing is downloaded.
            If CStr(AppRegKey.GetValue("LocalMYSQLConn")) <> "gartanix" Then
                'Download the connections database if it has to be refreshed !
                Dim MyHD As New HttpDownloader
                MyHD.DebugMode = DebugMode
                MyHD.HTTPUrlEncoding = 1253

                ' The file is fetched into AppPath under the same name only when the downloader
                ' reports that the local copy should be refreshed.
                If MyHD.ShouldIDownloadFileHTTP(ConnectionsDBFolderUrl & "/" & conndbFile, AppPath & "\" & conndbFile, HttpDownloader.OnlineFileExistState.DoNotKnow, True, 0L, Date.MinValue) Then
                    MyHD.SimpleHttpDownloadFile(conndbFile, ConnectionsDBFolderUrl, conndbFile, AppPath, False)
                End If

            End If

            ' The three variables start empty; the call below fills the host, user and password
            ' read from the connections file in AppPath.
            MySQLCS = ""
            MySQLUser = ""
            MySQLPW = ""
            sTools.Security.GetServerConnectionCredentialsFromFileShared(AppPath & "\" & conndbFile, MySQLCS, MySQLUser, MySQLPW, DebugMode)

            ' "ServerOff" in the host slot disables the app. The constructor then ends silently,
            ' without a progress form, AppServ, AppDS or a message.
            If MySQLCS = "ServerOff" Then
                IsAppEnabled = False
            Else

                mySQLServerHost = MySQLCS
                mySQLUsers = MySQLUser
                mySQLUsersPasswords = MySQLPW

                ' The form's progress runs from 0 to 100, and the steps below move it to 10, 40,
                ' 70 and 90.
                If ShowInitProgress Then
                    AppProgressForm = New AppProgressForm("Application Init", "Starting ...", 0, 100)
                    AppProgressForm.Show()
                    AppProgressForm.Refresh()
                End If

                ' Can be Nothing if the root key is absent; nothing else in this method depends on
                ' it.
                GartaNixRegKey = Registry.CurrentUser.OpenSubKey(LSRegKeyPath, True)

                ' EssentialsPath is not trimmed like AppPath, so a trailing backslash in the
                ' registry yields a doubled separator in EssentialsUpdatesPath.
                EssentialsPath = CStr(AppRegKey.GetValue("EssentialsPath"))
                AppDataPath = CStr(AppRegKey.GetValue("DataPath"))

                ' For example, AppPath "C:\Apps\Tool" gives "C:\Apps\Tool\AppUpdates".
                AppUpdatesPath = AppPath & "\AppUpdates"
                EssentialsUpdatesPath = EssentialsPath & "\EssentialsUpdates"

                ' This must be set before LoadApplicationParams, because every loader and updater
                ' checks it first.
                UsagePassword = Password

                ' The fourth argument is the same literal that IsUsagePasswordOk compares against.
                AppServ = New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.Applications, False)
                AppDS = New DataSet("ApplicationData")


                'Load any general application parameters.
                If Me.ShowInitProgress Then
                    AppProgressForm.ProgressValue = 10
                    AppProgressForm.CurrentProgressTitle = "Loading application parameters"
                    AppProgressForm.Refresh()
                End If
                ' Runs synchronously even though it calls a method named ...Thread. When it
                ' returns, AppDS, IsAppEnabled and the load flags are final.
                LoadApplicationParams()


                ' This branch also covers a failed load, because IsAppEnabled is then still False.
                ' Exit Sub leaves ApplicationInitOk False and the progress form hidden.
                If Not IsAppEnabled Then
                    Dim AppIntroMessage As String = ""
                    ' The Contains check avoids indexing a table that was never added when the
                    ' application record query failed.
                    If AppDS.Tables.Contains(tblApplications) Then AppIntroMessage = gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications)(0), "AppIntroMessage", False)
                    If ShowInitProgress Then
                        AppProgressForm.Hide()
                    End If
                    If AppIntroMessage <> "" Then
                        MsgBox(AppIntroMessage, vbInformation, "Global Manager")
                        Exit Sub
                    Else
                        MsgBox("Η εφαρμογή έχει κλείσει από τον κατασκευαστή και αυτή τη στιγμή δεν είναι διαθέσιμη.", vbInformation, "Global Manager")
                        Exit Sub
                    End If
                End If

                If Me.ShowInitProgress Then
                    ' Safe to index here because IsAppEnabled can only be True after the
                    ' application record was added.
                    AppProgressForm.MainProgressTitle = AppDS.Tables("tblApplications")(0).Item("ApplicationName") & " Init"
                    AppProgressForm.ProgressValue = 40
                    AppProgressForm.CurrentProgressTitle = "Logging in user"
                    AppProgressForm.Refresh()
                End If
                UserLoggedIn = New UserData(Me, True, "", True)

                ' Only a user in session goes on to set up the data downloader and the updates.
                ' The data downloader is prepared before the update checks so the data folders
                ' exist first.
                If UserLoggedIn.UserStatus = UserData.UserStatusModes.UserInSession Then

                    'Init the dataFD here, so that all data folders exist in the data path
                    SetupDataFTPConnection()

                    'Update the application, if updates are available and the user is logged in
                    If Me.ShowInitProgress Then
                        AppProgressForm.ProgressValue = 70
                        AppProgressForm.CurrentProgressTitle = "Checking for application executables updates"
                        AppProgressForm.Refresh()
                    End If


                    ' Sets AppExecutablesUpdateOk and possibly HasToCloseForUpdates, and the next
                    ' condition depends on both.
                    UpdateApp()

                    ' Essentials are checked only when the executable step succeeded or needed
                    ' nothing, and no restart is pending. For example, after AppUpdateCopy is
                    ' launched HasToCloseForUpdates is True, so this is skipped.
                    If AppExecutablesUpdateOk And Not HasToCloseForUpdates Then

                        'Update apllication essentials (2, 8, vbOnlineDBTools, DateUtils, FileDownload etc.)
                        If Me.ShowInitProgress Then
                            AppProgressForm.ProgressValue = 90
                            AppProgressForm.CurrentProgressTitle = "Checking for appplication essentials updates"
                            AppProgressForm.Refresh()
                        End If

                        UpdateEssentials()
                    End If

                    ' Set even if either update step failed; callers must check the update flags
                    ' separately.
                    ApplicationInitOk = True

                End If

                If ShowInitProgress Then
                    AppProgressForm.Hide()
                End If


            End If

        End If

    End Sub

#End Region

#Region " Database functions "
    ''' <summary>
    ''' The password check guards the entry; LoadApplicationParamsThread repeats the check itself.
    ''' </summary>
    Private Sub LoadApplicationParams()
        If IsUsagePasswordOk() Then
            LoadApplicationParamsThread()
        End If
    End Sub
    ''' <summary>
    ''' Loads the application record, the user-param record and all extended tables in order. Each
    ''' stage runs only if the previous one succeeded, and the first row of each table is passed to
    ''' ReplaceRowFieldValuesFromRegistry before the table is stored in AppDS.
    ''' </summary>
    Private Sub LoadApplicationParamsThread()

        Dim Q As String
        Dim ErrMsg As String
        Dim dt As DataTable
        Dim dStr As String

        If IsUsagePasswordOk() Then

            ' The flags are reset so a failure part-way leaves only the stages that actually
            ' completed marked True.
            ApplicationGeneralParamsDownloaded = False
            ErrorDuringLoadApplicationData = False
            ApplicationGeneralUserParamsDataDownloaded = False
            ApplicationSpecificParamsDownloaded = False

            'Load the general application params
            Try
                ErrMsg = ""

                ' A non-empty LocalAppEnabled value takes precedence over the database column, as
                ' decided below.
                Dim cAppEnabled As String = CStr(AppRegKey.GetValue("LocalAppEnabled"))

                'Load the application record
                Q = "SELECT * FROM " & tblApplications & " WHERE ID = " & ApplicationID
                ' A Nothing result signals failure, with the reason placed in ErrMsg.
                dt = AppServ.GetDataTable(Q, AppServ.GetParamArrayList("x", "x"), ErrMsg, False, -1, False, Nothing, Nothing)
                If Not dt Is Nothing Then
                    ' If the query returns no rows, Rows(0) throws and the outer Catch records the
                    ' error, leaving IsAppEnabled False.
                    gDBTools.ReplaceRowFieldValuesFromRegistry(dt.Rows(0), AppRegPathKey)

                    AppDS.Tables.Add(dt)
                    ApplicationGeneralParamsDownloaded = True

                    ' A non-empty override enables the app only when it equals the fixed marker
                    ' value, so any other text, e.g. "yes", disables it. An empty value falls back
                    ' to the AppEnabled column, where DBNull makes CBool throw into the Catch.
                    If cAppEnabled <> "" Then
                        IsAppEnabled = (cAppEnabled = "gartanix")
                    Else
                        IsAppEnabled = CBool(AppDS.Tables(tblApplications)(0).Item("AppEnabled"))
                    End If

                Else
                    ErrorDuringLoadApplicationData = True
                    ErrorMessage = "LoadApplicationDataThread : Error getting the application record (" & ErrMsg & ")"
                End If

                ' For a disabled app no further tables are loaded, although
                ' ApplicationGeneralParamsDownloaded has already become True.
                If IsAppEnabled Then

                    If Not ErrorDuringLoadApplicationData Then
                        'Load the user general params record
                        Q = "SELECT * FROM " & tblApplicationGeneralUserParams & " WHERE cboAppID = " & ApplicationID
                        ' Keyed by cboAppID rather than ID, unlike the application record query.
                        dt = AppServ.GetDataTable(Q, AppServ.GetParamArrayList("x", "x"), ErrMsg, False, -1, False, Nothing, Nothing)
                        If Not dt Is Nothing Then

                            gDBTools.ReplaceRowFieldValuesFromRegistry(dt.Rows(0), AppRegPathKey)

                            AppDS.Tables.Add(dt)
                            ApplicationGeneralUserParamsDataDownloaded = True
                        Else
                            ErrorDuringLoadApplicationData = True
                            ErrorMessage = "LoadApplicationDataThread : Error getting the application general user params record (" & ErrMsg & ")"
                        End If
                    End If

                    If Not ErrorDuringLoadApplicationData Then
                        'Load the application extended params tables
                        dStr = AppDS.Tables(tblApplications).Rows(0).Item("AppTablePrefixName")
                        Q = "SELECT TABLE_NAME FROM information_schema.TABLES where table_schema = " & Chr(34) & "garnero_applications" & Chr(34) & " AND TABLE_NAME LIKE " & Chr(34) & dStr & "%" & Chr(34)
                        dt = AppServ.GetDataTable(Q, AppServ.GetParamArrayList("x", "x"), ErrMsg, False, -1, False, Nothing, Nothing)
                        If Not dt Is Nothing Then

                            ' Finding no matching tables still counts as success, so
                            ' ApplicationSpecificParamsDownloaded becomes True with no extra
                            ' tables.
                            If dt.Rows.Count > 0 Then
                                For Each row As DataRow In dt.Rows
                                    Q = "SELECT * FROM " & row("TABLE_NAME") & " WHERE cboAppID = " & ApplicationID
                                    ' Each extended table is filtered to this application, and its
                                    ' first row is overlaid from the registry like the other
                                    ' tables.
                                    Dim dt2 As DataTable = AppServ.GetDataTable(Q, AppServ.GetParamArrayList("x", "x"), ErrMsg, False, -1, False, Nothing, Nothing)
                                    If Not dt2 Is Nothing Then

                                        gDBTools.ReplaceRowFieldValuesFromRegistry(dt2.Rows(0), AppRegPathKey)

                                        AppDS.Tables.Add(dt2)
                                    Else
                                        ErrorDuringLoadApplicationData = True
                                        ErrorMessage = "LoadApplicationDataThread : Error getting the record from the application extended table " & row("TABLE_NAME") & " (" & ErrMsg & ")"
                                        ' Stops at the first failing table; tables added before it
                                        ' remain in AppDS.
                                        Exit For
                                    End If
                                Next
                            End If

                            If Not ErrorDuringLoadApplicationData Then
                                ApplicationSpecificParamsDownloaded = True
                            End If
                        Else
                            ErrorDuringLoadApplicationData = True
                            ErrorMessage = "LoadApplicationDataThread : Error getting the application extended tables names (" & ErrMsg & ")"
                        End If
                    End If

                    If Not ErrorDuringLoadApplicationData Then
                        ' The subclass hook runs only after every stage has loaded without error.
                        LoadApplicationExtendedParams()
                    End If


                End If

            Catch ex As Exception
                ' Any exception, including Rows(0) on an empty result or a failed Tables.Add,
                ' lands here and marks the load as failed.
                ErrorDuringLoadApplicationData = True
                ErrorMessage = "LoadApplicationDataThread (error) : " & ex.Message
            End Try

        End If

    End Sub
    ''' <summary>
    ''' Runs from inside the Try of LoadApplicationParamsThread, so exceptions thrown by an override
    ''' are recorded as load errors.
    ''' </summary>
    Public Overridable Sub LoadApplicationExtendedParams()
        'Should be overriden by specific applications to load any application parameters.
    End Sub
#End Region

#Region " Application updates routines "
    ''' <summary>
    ''' Called only from the constructor, after the user has logged in.
    ''' </summary>
    Private Sub UpdateApp()
        If IsUsagePasswordOk() Then
            UpdateAppThread()
        End If
    End Sub
    ''' <summary>
    ''' Decides between three outcomes: no update is needed, files are downloaded and AppUpdateCopy
    ''' is launched, or the download fails. The "version folder" path compares a folder name against
    ''' the registry VersionInstalled value; otherwise the update folder tree is mirrored and any
    ''' changed files are installed.
    ''' </summary>
    Private Sub UpdateAppThread()
        Dim Res As Boolean
        Dim DirList As Boolean

        If IsUsagePasswordOk() Then
            ' Every path that does not explicitly succeed leaves this False.
            AppExecutablesUpdateOk = False
            Try
                Dim SilentUpdate As Boolean

                ' The fixed marker value in LocalExecutablesBlock skips all update checks and
                ' counts as success.
                Dim AppExecutablesUpdateStatus As String = CStr(AppRegKey.GetValue("LocalExecutablesBlock"))
                If AppExecutablesUpdateStatus <> "gartanix" Then

                    'Wait until the application general params have been loaded or have erred.
                    Do Until ApplicationGeneralParamsDownloaded Or ErrorDuringLoadApplicationData
                        Thread.Sleep(100)
                    Loop

                    'There is no error in reading the application (general) parameters data from the data base
                    If Not ErrorDuringLoadApplicationData Then

                        'Check for updates of the application executables if that is true
                        If (AppExecutablesUpdateStatus = "reverse") Or gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "UpdateStatus", False) Then

                            Dim VersionInstalled As String
                            Dim UpdateVersionFolder As String
                            Dim DirsChecked As Integer
                            Dim DirsDownloaded As Integer

                            'Check if an update of the executables is due
                            If gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "UpdateWithVersion", False) Then

                                ' The record's folder is the default; an unlocked record lets a
                                ' non-null per-user folder replace it. For example, a record value
                                ' "v5" and a user value "v6" give "v6".
                                UpdateVersionFolder = gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "UpdateFTPFolder", False)

                                If Not CBool(gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "UpdateFTPFolderLocked", False)) AndAlso Not IsDBNull(UserLoggedIn.UserAppRow("UpdateFTPFolder")) Then
                                    UpdateVersionFolder = CStr(UserLoggedIn.UserAppRow("UpdateFTPFolder"))
                                End If

                                VersionInstalled = CStr(AppRegKey.GetValue("VersionInstalled", ""))

                                ' Equal names mean the installed version is current, and the Else
                                ' branch reports success without any download.
                                If UpdateVersionFolder <> VersionInstalled Then
                                    'Download the application updates
                                    Dim fd As New FtpFileDownloader
                                    fd.SetHostLoginInfo(gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "UpdateFTPServer", False), gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "UpdateFTPUserName", False), gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "UpdateFTPPassword", False), gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "HTTPHost", False), gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "HTTPUrlEncoding", False))
                                    fd.SetUseHttpFileDownload(True)
                                    'Note for the update file download all files are uploaded with Greek encoding, even the filenames within the downloaded zip file
                                    fd.OverrideFTPFileDownloadWithHttpFileDownload = True
                                    fd.SetFileNamesEncoding(gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "HTTPUrlEncoding", False))


                                    If DebugMode Then
                                        fd.SetInDebugMode()
                                    End If

                                    fd.SetURI(UpdateVersionFolder, "")
                                    fd.SetLocalDirListParams(True, 2592000, #03/03/2022#, AppPath)

                                    ' Written before the download, so an interrupted run leaves
                                    ' "downloading" in the registry.
                                    AppRegKey.SetValue("AppUpdateFilesStatus", "downloading")

                                    DirsChecked = 0
                                    DirsDownloaded = 0
                                    ' Downloads into AppUpdatesPath; DirsChecked and
                                    ' DirsDownloaded start at zero and are compared after the
                                    ' retry loop.
                                    Res = fd.DownloadEntireFolderTree(AppUpdatesPath, DirList, False, True, Nothing, True, True, False, Nothing, DirsChecked, False, False, DirsDownloaded)
                                    SilentUpdate = False
                                    ' Yes retries with fresh counters. No gives up: AppUpdatesPath
                                    ' is emptied and recreated, Res stays False and nothing is
                                    ' installed. DeleteDirectory throws if the folder is missing,
                                    ' which the outer Catch records.
                                    Do Until (Res Or SilentUpdate)
                                        If MsgBox("Η λήψη της ενημέρωσης δεν έγινε σωστά. Πατηστε ΝΑΙ για να προσπαθήσετε ξανά ή ΌΧΙ για να βγείτε από το πρόγραμμα. Δεν είναι δυνατό να προχωρήσετε χωρίς την λήψη της ενημέρωσης.", vbYesNo) = vbYes Then
                                            'Try again
                                            DirsChecked = 0
                                            DirsDownloaded = 0
                                            Res = fd.DownloadEntireFolderTree(AppUpdatesPath, DirList, False, True, Nothing, True, True, False, Nothing, DirsChecked, False, False, DirsDownloaded)
                                        Else
                                            'Silent failure, don't update the app. We don't want to close the user's app.
                                            SilentUpdate = True

                                            'Delete the app updates folder ...
                                            My.Computer.FileSystem.DeleteDirectory(AppUpdatesPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                                            My.Computer.FileSystem.CreateDirectory(AppUpdatesPath)

                                        End If
                                    Loop
                                    ' Installation proceeds only when DirsChecked exceeds
                                    ' DirsDownloaded, e.g. 12 and 3. Equal counts such as 5 and 5
                                    ' install nothing and leave AppExecutablesUpdateOk False,
                                    ' while more downloaded than checked only shows a warning.
                                    If DirsChecked > DirsDownloaded Then
                                        If DirsChecked > 0 Then
                                            If Res Then

                                                ' VersionToBeInstalled records the folder name; this
                                                ' method does not write VersionInstalled.
                                                AppRegKey.SetValue("AppUpdateFilesStatus", "ok")
                                                AppRegKey.SetValue("VersionToBeInstalled", UpdateVersionFolder)

                                                'To install the application updates the following conditions must be true:
                                                '   1. Γ) The source of updates must be coming in such a way that the logged in users could not know in advance the UpdateStatus value.
                                                'The application executable must be copied to the AppKeyName folder. Then the AppUpdateCopy application must be executed to perform the final update.
                                                'The update process will start executing the application and will terminate the instance of the running multiple instance application
                                                ' first.
                                                '   2. The update process will be stopped in a robust way before the AppUpdateCopy application executes the application. Any instance of the
                                                ' running application will close first and then the AppUpdateCopy will execute the application.
                                                '   3. If the AppUpdateCopy application is not found the user should have a direct response error message that the application could not be
                                                ' upgraded an then the application should close.
                                                '   4. The AppUpdatesCopy application must close after is executes the updated app.

                                                Try
                                                    'Rename the updates copy application file name to AppUpdatesCopy.exe if it exists in the updates folder
                                                    If My.Computer.FileSystem.FileExists(AppUpdatesPath & "\AppUpdateCopy.exe") Then
                                                        ' The updater is moved out of the updates folder
                                                        ' into AppPath, overwriting any older copy and
                                                        ' keeping the source's creation time. A failure here
                                                        ' only shows a message, and the existence check
                                                        ' below still decides what happens next.
                                                        Dim copyFi As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(AppUpdatesPath & "\AppUpdateCopy.exe")
                                                        copyFi.CopyTo(AppPath & "\AppUpdateCopy.exe", True)
                                                        Dim newFi As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(AppPath & "\AppUpdateCopy.exe")
                                                        newFi.CreationTime = copyFi.CreationTime
                                                        copyFi.Delete()
                                                    End If
                                                Catch ex As Exception
                                                    MsgBox("Σφάλμα κατά την εγκατάσταση της ενημέρωσης της εφαρμογής AppUpdateCopy." & vbNewLine _
                                                           & "Αν το σφάλμα εμφανιστεί ξανά καταργήστε την εγκατάσταση της πλατφόρμας και εγκαταστήστε την πάλι : " & vbNewLine & ex.Message, vbExclamation)
                                                End Try


                                                ' An AppUpdateCopy.exe that was already in AppPath
                                                ' also passes this check, so a failed copy can still
                                                ' launch the older updater.
                                                If My.Computer.FileSystem.FileExists(AppPath & "\AppUpdateCopy.exe") Then

                                                    'Note: It is implied that the new update files have been downloaded in the AppUpdates Folder
                                                    'The app must close in order to be updated
                                                    HasToCloseForUpdates = True
                                                    AppExecutablesUpdateOk = True

                                                    ' The arguments are the updates folder, the app
                                                    ' folder and the executable path (each quoted), then
                                                    ' a fixed token, the registry path and the
                                                    ' application name. The window is hidden and Shell
                                                    ' does not wait for the updater to finish.
                                                    Shell(IO.Path.Combine(AppPath, "AppUpdateCopy.exe") & " " & ControlChars.Quote & AppUpdatesPath & ControlChars.Quote & " " _
                                                                  & ControlChars.Quote & AppPath & ControlChars.Quote & " " _
                                                                  & ControlChars.Quote & IO.Path.Combine(AppPath, AppExeName) & ControlChars.Quote & " ETUJF20X " & AppRegPathKey & " " & gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "ApplicationName", False), AppWinStyle.Hide, False, -1)

                                                Else
                                                    MsgBox("Δεν ήταν δυνατό να βρεθεί η εφαρμογή AppUpdateCopy που θα εγκαταστήσει τις ενημερώσεις που έχουν ληφθεί. " _
                                                           & "Δοκιμάστε να τρέξετε το πρόγραμμα άλλη μια φορά και αν δείτε το ίδιο μήνυμα σφάλματος απεγκαταστήστε την εφαρμογή από τον πίνακα ελέγχου του υπολογιστή σας, " _
                                                           & "κατεβάστε πάλι την εγκατάστασή της και εγκαταστήστε την πάλι.", vbExclamation)
                                                End If

                                            End If
                                        Else
                                            'Delete the app updates folder ...
                                            DeleteFilesAndFolderTreeUnderFolder(AppUpdatesPath)
                                        End If
                                    ElseIf DirsChecked < DirsDownloaded Then
                                        'Some mistake
                                        MsgBox("Ο αριθμός των αρχείων που φαίνεται ότι λήφθηκαν ίσως είναι λανθασμένος.", vbExclamation)
                                    End If

                                Else
                                    ' Version already installed, so there is nothing to do.
                                    AppExecutablesUpdateOk = True
                                End If
                            Else


                                ' Mirrors the record's UpdateFTPFolder with no per-user override
                                ' or version comparison; the downloader is kept in upFD.
                                upFD = New FtpFileDownloader
                                upFD.SetHostLoginInfo(gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "UpdateFTPServer", False), gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "UpdateFTPUserName", False), gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "UpdateFTPPassword", False), gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "HTTPHost", False), gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "HTTPUrlEncoding", False))
                                'Note for the update file download all files are uploaded with Greek encoding, even the filenames within the downloaded zip file
                                upFD.SetFileNamesEncoding(gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "HTTPUrlEncoding", False))
                                upFD.SetUseHttpFileDownload(True)
                                upFD.SetURI(gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "UpdateFTPFolder", False), "")

                                If DebugMode Then
                                    upFD.SetInDebugMode()
                                End If

                                ' Here the remote listing is fetched before the local listing
                                ' parameters are set, using AppUpdatesPath as the local folder.
                                upFD.DownloadDirList(True, True)
                                upFD.SetLocalDirListParams(True, 248000, CDate("2020-01-01"), AppUpdatesPath)

                                Dim FilesUpdated As Integer = 0

                                AppRegKey.SetValue("ExecutablesUpdateStatus", "downloading")

                                ' Passes AppPath and AppUpdatesPath. The code below expects any
                                ' changed files, including AppUpdateCopy.exe, in AppUpdatesPath
                                ' and their count in FilesUpdated.
                                Res = upFD.DownloadEntireFolderTree(AppPath, DirList, False, True, Nothing, True, True, False, AppUpdatesPath, FilesUpdated, False, False, 0)
                                SilentUpdate = False
                                ' Yes retries. No forces Res to False and empties AppUpdatesPath,
                                ' so the FilesUpdated > 0 branch below installs nothing.
                                Do Until (Res Or SilentUpdate)
                                    If MsgBox("Η λήψη της ενημέρωσης δεν έγινε σωστά. Πατηστε ΝΑΙ για να προσπαθήσετε ξανά ή ΌΧΙ για να βγείτε από το πρόγραμμα. Δεν είναι δυνατό να προχωρήσετε χωρίς την λήψη της ενημέρωσης.", vbYesNo) = vbYes Then
                                        'Try again
                                        Res = upFD.DownloadEntireFolderTree(AppPath, DirList, False, True, Nothing, True, True, False, AppUpdatesPath, FilesUpdated, False, False, 0)
                                    Else
                                        'Silent failure, don't update the app. We don't want to close the user's app.
                                        SilentUpdate = True
                                        Res = False

                                        'Delete the app updates folder ...
                                        My.Computer.FileSystem.DeleteDirectory(AppUpdatesPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                                        My.Computer.FileSystem.CreateDirectory(AppUpdatesPath)

                                    End If
                                Loop
                                ' Zero changed files means the app is already current.
                                If FilesUpdated > 0 Then
                                    ' A given-up download with files counted leaves both flags
                                    ' False.
                                    If Res Then

                                        AppRegKey.SetValue("ExecutablesUpdateStatus", "ok")

                                        'Rename the updates copy application file name to AppUpdatesCopy.exe if it exists in the updates folder
                                        If My.Computer.FileSystem.FileExists(AppUpdatesPath & "\AppUpdateCopy.exe") Then
                                            ' Same move as in the version branch but without its
                                            ' own Try, so a failure here goes to the outer Catch
                                            ' and skips the launch.
                                            Dim copyFi As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(AppUpdatesPath & "\AppUpdateCopy.exe")
                                            copyFi.CopyTo(AppPath & "\AppUpdateCopy.exe", True)
                                            Dim newFi As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(AppPath & "\AppUpdateCopy.exe")
                                            newFi.CreationTime = copyFi.CreationTime
                                            copyFi.Delete()
                                        End If

                                        If My.Computer.FileSystem.FileExists(AppPath & "\AppUpdateCopy.exe") Then

                                            ' Unlike the version branch, the updater path is
                                            ' quoted, the window is shown, and the last argument
                                            ' is AppThreadName. The flags are set after Shell, so
                                            ' a launch that throws leaves them False.
                                            Shell(ControlChars.Quote & IO.Path.Combine(AppPath, "AppUpdateCopy.exe") & ControlChars.Quote & " " _
                                                          & ControlChars.Quote & AppUpdatesPath & ControlChars.Quote & " " _
                                                          & ControlChars.Quote & AppPath & ControlChars.Quote & " " _
                                                          & ControlChars.Quote & IO.Path.Combine(AppPath, AppExeName) & ControlChars.Quote & " ETUJF20X " _
                                                          & AppRegPathKey & " " & AppThreadName, AppWinStyle.NormalFocus, False, -1)

                                            'Signals the app to close so that AppUpdateCopy can install the new files
                                            HasToCloseForUpdates = True
                                            AppExecutablesUpdateOk = True

                                        Else
                                            ' With no updater available, both flags stay False;
                                            ' the constructor then skips essentials but still
                                            ' marks init as done.
                                            MsgBox("Δεν ήταν δυνατό να βρεθεί η εφαρμογή AppUpdateCopy που θα εγκαταστήσει τις ενημερώσεις που έχουν ληφθεί. " _
                                                   & "Δοκιμάστε να τρέξετε το πρόγραμμα άλλη μια φορά και αν δείτε το ίδιο μήνυμα σφάλματος απεγκαταστήστε το από τον πίνακα ελέγχου του υπολογιστή σας, " _
                                                   & "κατεβάστε την εγκατάσταση ξανά και εγκαταστήστε το πάλι.", vbExclamation)
                                        End If

                                    End If
                                Else
                                    ' Nothing changed on the server side, so the executable step
                                    ' counts as successful.
                                    AppExecutablesUpdateOk = True
                                End If

                            End If
                        Else
                            ' No update is due, because "reverse" is not set and UpdateStatus is
                            ' False.
                            AppExecutablesUpdateOk = True
                        End If
                    End If
                Else
                    ' Updates are blocked locally, which still counts as success.
                    AppExecutablesUpdateOk = True
                End If
            Catch ex As Exception
                ' The Catch also swallows failures from Shell and file copies, leaving
                ' AppExecutablesUpdateOk as it was at the time of the throw.
                ErrorDuringLoadApplicationData = True
                ErrorMessage = "UpdateAppThread (error) : " & ex.Message
            End Try


        End If

    End Sub
    ''' <summary>
    ''' Empties a folder but keeps it. Files at this level go first, then each subfolder is emptied
    ''' recursively and deleted. The result is True when the folder is missing or the loop
    ''' completes; only an exception at this level returns False, since the recursive results are
    ''' not checked.
    ''' </summary>
    Public Function DeleteFilesAndFolderTreeUnderFolder(UnderFolder As String) As Boolean
        Dim DeletedTreeOk As Boolean

        Try
            DeletedTreeOk = False
            If My.Computer.FileSystem.DirectoryExists(UnderFolder) Then

                ' The subfolder list is taken before anything is deleted, so the loop works on a
                ' fixed snapshot.
                Dim di As IO.DirectoryInfo() = My.Computer.FileSystem.GetDirectoryInfo(UnderFolder).GetDirectories
                DeleteAllFilesFromFolder(UnderFolder)
                For Each diD As IO.DirectoryInfo In di
                    DeleteAllFilesFromFolder(diD.FullName)
                    DeleteFilesAndFolderTreeUnderFolder(diD.FullName)
                    ' DeleteAllContents removes anything the per-file retries could not delete; an
                    ' exception here ends the whole call with False.
                    My.Computer.FileSystem.DeleteDirectory(diD.FullName, FileIO.DeleteDirectoryOption.DeleteAllContents)
                Next
                DeletedTreeOk = True

            Else
                DeletedTreeOk = True
            End If

        Catch ex As Exception
            'Do nothing
        End Try

        Return DeletedTreeOk

    End Function
    ''' <summary>
    ''' Deletes each file, retrying a locked file every 2 seconds. The counter passes 10000 after
    ''' the sixth failure (at 12000), so a file gets up to six attempts before it is silently
    ''' skipped.
    ''' </summary>
    Public Sub DeleteAllFilesFromFolder(FromFolder As String)
        If My.Computer.FileSystem.DirectoryExists(FromFolder) Then
            Dim fi As IO.FileInfo() = My.Computer.FileSystem.GetDirectoryInfo(FromFolder).GetFiles
            Dim ElapsedTime As Integer
            Dim IsOutOfTime As Boolean
            Dim TimeOutTime As Integer = 10000 ' (10 seconds)
            For Each fiF As IO.FileInfo In fi
                ElapsedTime = 0
                IsOutOfTime = False

                Do
                    Try
                        If fiF.Exists Then
                            fiF.Delete()
                        End If
                        ' IsOutOfTime doubles as the "done" flag, so success or an already-missing
                        ' file ends the loop for that file.
                        IsOutOfTime = True
                    Catch ex As Exception
                        Thread.Sleep(2000)
                        ElapsedTime += 2000
                        If ElapsedTime > TimeOutTime Then IsOutOfTime = True
                    End Try
                Loop While Not IsOutOfTime
            Next
        End If
    End Sub

    ''' <summary>
    ''' Called only when the executable step succeeded and no restart is pending.
    ''' </summary>
    Private Sub UpdateEssentials()
        If IsUsagePasswordOk() Then
            UpdateEssentialsThread()
        End If
    End Sub
    ''' <summary>
    ''' Downloads the essentials folder tree straight into EssentialsPath when the record or the
    ''' "reverse" override allows it. It sets no success flag, and only records "no updates" in the
    ''' registry when the download succeeds.
    ''' </summary>
    Private Sub UpdateEssentialsThread()
        Dim EssentialsUpdateStatus As String
        Dim Res As Boolean
        Dim DirList As Boolean

        If IsUsagePasswordOk() Then
            Try
                EssentialsUpdateStatus = CStr(AppRegKey.GetValue("LocalEssentialsBlock"))
                ' The fixed marker value in LocalEssentialsBlock skips the essentials update
                ' entirely.
                If EssentialsUpdateStatus <> "gartanix" Then

                    'Wait until the application general params have been loaded or have erred.
                    Do Until ApplicationGeneralParamsDownloaded Or ErrorDuringLoadApplicationData
                        Thread.Sleep(100)
                    Loop

                    If Not ErrorDuringLoadApplicationData Then
                        If (EssentialsUpdateStatus = "reverse") Or gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "EssentialsIsUpdateable", False) Then
                            esFD = New FtpFileDownloader
                            esFD.SetHostLoginInfo(gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "EssentialsFTPServer", False), gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "EssentialsFTPUserName", False), gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "EssentialsFTPPassword", False), gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "HTTPHost", False), gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "HTTPUrlEncoding", False))
                            esFD.SetFileNamesEncoding(gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "HTTPUrlEncoding", False))
                            esFD.SetUseHttpFileDownload(True)
                            esFD.SetURI(gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "EssentialsFTPFolder", False), "")
                            If DebugMode Then
                                esFD.SetInDebugMode()
                            End If
                            ' The local folder is EssentialsPath itself; EssentialsUpdatesPath is
                            ' not used here.
                            esFD.SetLocalDirListParams(True, 248000, CDate("2020-01-01"), EssentialsPath)

                            Dim SilentUpdate As Boolean
                            Dim DirsChecked As Integer = 0
                            AppRegKey.SetValue("EssentialsUpdateStatus", "downloading")

                            Res = esFD.DownloadEntireFolderTree(EssentialsPath, DirList, False, True, Nothing, True, True, False, Nothing, DirsChecked, False, True, 0)
                            SilentUpdate = False
                            ' No ends the loop without deleting anything, and the registry value
                            ' stays "downloading".
                            Do Until (Res Or SilentUpdate)
                                If MsgBox("Η λήψη της των απαραίτητων αρχείων (essentials) δεν έγινε σωστά. Πατηστε ΝΑΙ για να προσπαθήσετε ξανά ή ΌΧΙ για να βγείτε από το πρόγραμμα. Δεν είναι δυνατό να προχωρήσετε χωρίς την λήψη αυτών των αρχείων.", vbYesNo) = vbYes Then
                                    'Try again
                                    Res = esFD.DownloadEntireFolderTree(EssentialsPath, DirList, False, True, Nothing, True, True, False, Nothing, DirsChecked, False, True, 0)
                                Else
                                    'Silent failure, don't update the app. We don't want to close the user's app.
                                    SilentUpdate = True
                                End If
                            Loop
                            If Res Then
                                ' Written for any successful run, whether or not files actually
                                ' changed.
                                AppRegKey.SetValue("EssentialsUpdateStatus", "no updates")
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Exceptions here also set ErrorDuringLoadApplicationData, even though the
                ' parameters loaded fine.
                ErrorDuringLoadApplicationData = True
                ErrorMessage = "UpdateEssentialsThread (error) : " & ex.Message
            End Try

        End If

    End Sub
    ''' <summary>
    ''' Called from the constructor before the update checks so the data folder listing is prepared
    ''' first.
    ''' </summary>
    Private Sub SetupDataFTPConnection()
        If IsUsagePasswordOk() Then
            SetupDataFTPConnectionThread()
        End If
    End Sub
    ''' <summary>
    ''' Builds dataFD from the record's Data* columns. There is no Try, so an exception propagates
    ''' out of the constructor. DataFTPConnectionOk becomes True once these calls return without
    ''' throwing.
    ''' </summary>
    Private Sub SetupDataFTPConnectionThread()
        If IsUsagePasswordOk() Then
            dataFD = New FtpFileDownloader
            dataFD.SetHostLoginInfo(gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "DataFTPServer", False), _
                             gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "DataFTPUserName", False), _
                             gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "DataFTPPassword", False), _
                             gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "DataHttpHost", False), _
                             gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "DataHTTPUrlEncoding", False))
            ' Filename encoding comes from DataFilenamesEncoding, separate from the
            ' DataHTTPUrlEncoding passed as the fifth login argument.
            dataFD.SetFileNamesEncoding(gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "DataFilenamesEncoding", False))

            'In the data organization each teacher space is defined as a sub-authorization which consists of a folder hierarchy below the app root data folder.
            'For each author there is a folder below the application data folder.

            dataFD.SetURI(gDBTools.GetFieldValueIfNotDBNull(AppDS.Tables(tblApplications).Rows(0), "DataFTPFolder", False), "")
            dataFD.SetUseHttpFileDownload(True)

            dataFD.DownloadDirList(True, False) 'Must always be false because this supposes that no additional data will be donwloaded from the FTP server AND all data will only be downloaded by the web server and the app DB.
            DataFTPConnectionOk = True
        End If
    End Sub

    ''' <summary>
    ''' Exact comparison with the same literal passed to mySQLServer. Each wrapper and each
    ''' ...Thread method calls it, so a wrong Password leaves every load flag False and IsAppEnabled
    ''' False.
    ''' </summary>
    Private Function IsUsagePasswordOk() As Boolean
        If UsagePassword = "00105105400100104<5<:04Z4<51049" Then
            Return True
        Else
            Return False
        End If

    End Function
#End Region


End Class
