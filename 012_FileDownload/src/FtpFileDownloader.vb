Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web
Imports System.Runtime.InteropServices
Imports System.Security.Authentication
Imports sTools

''' <summary>
''' Registers the class for COM with class, interface and events identifiers. The three GUID strings
''' are the same values held in ClassId, InterfaceId and EventsId below, so if one set changes
''' without the other, the COM registration and the constants no longer agree.
''' </summary>
<Global.Microsoft.VisualBasic.ComClass("27F7152C-813B-4d6d-934E-E3496332E9CA", "96E7F256-EF14-487f-A921-A617B5E7784E", "65C9A527-E6B1-48db-8569-C751FED6A90D")>
Public Class FtpFileDownloader

    ''' <summary>
    ''' Values 1 to 3 select the three download decisions in FTPDownloadFileOldWorking. The alias
    ''' names all share value 1, so code that tests the value can't tell AlwaysDownload,
    ''' DownloadAlways or Synchronous apart from ReplaceLocalFileAlways, and all of them download
    ''' without any check.
    ''' </summary>
    Public Enum DownloadMethods
        ReplaceLocalFileAlways = 1
        ReplaceLocalFileIfOlder = 2
        DoNotReplaceLocalFileIfExists = 3
        ' Other names that callers use.
        AlwaysDownload = ReplaceLocalFileAlways
        DownloadAlways = ReplaceLocalFileAlways
        Synchronous = ReplaceLocalFileAlways
    End Enum
    ''' <summary>
    ''' Values 1 to 3 select the three upload decisions in FTPUploadFile. The alias File shares
    ''' value 1 and is therefore handled exactly like ReplaceOnlineFileAlways.
    ''' </summary>
    Public Enum UploadMethods
        ReplaceOnlineFileAlways = 1
        ReplaceOnlineFileIfOlder = 2
        DoNotReplaceOnlineFileIfExists = 3
        ' Another name that callers use.
        File = ReplaceOnlineFileAlways
    End Enum
    ''' <summary>
    ''' These must stay equal to the GUIDs in the ComClass attribute on the class.
    ''' </summary>
    Public Const ClassId As String = "27F7152C-813B-4d6d-934E-E3496332E9CA"
    Public Const InterfaceId As String = "96E7F256-EF14-487f-A921-A617B5E7784E"
    Public Const EventsId As String = "65C9A527-E6B1-48db-8569-C751FED6A90D"

    ''' <summary>
    ''' Both lock objects are shared by every instance in the process and are created by the first
    ''' constructor call. FTPUploadFile holds FTPUploadSyncLock for its whole body, so uploads run
    ''' one at a time across all instances. DownloadDirListThread holds DirListDownloadSyncLock, so
    ''' only one listing is fetched and parsed at a time even when several folders are queued.
    ''' </summary>
    Public Shared FTPUploadSyncLock As Object
    Public Shared DirListDownloadSyncLock As Object

    ''' <summary>
    ''' Five parallel arrays are filled by DownloadDirListThread, one slot per listing line starting
    ''' at index 1. Index 0 stays at its default (Nothing, 0, False or the default date), which is
    ''' why readers loop from 1 to Count - 1 and why IndexOf on the lower-case names can't match
    ''' slot 0 for a real name. One index describes the same entry in all five arrays, so they must
    ''' be resized and filled together.
    ''' </summary>
    Private FinalFileNames() As String
    Private FinalFileNamesLowerCase() As String
    Private FinalFileSizes() As Integer
    Private FinalFileDates() As Date
    Private FinalIsSubFolder() As Boolean

    ''' <summary>
    ''' URIFolder is the remote folder path that is appended to Host for FTP and to HTTPHost for
    ''' HTTP. The listing file names are also derived from it. Only SetURI writes these three
    ''' fields.
    ''' </summary>
    Private URIFolder As String
    Private URIFile As String
    Private onlineURI As String
    ''' <summary>
    ''' When True, ShouldIDownloadFile skips the HTTP HEAD shortcut and decides only from the
    ''' listing or from FTP SIZE/MDTM queries.
    ''' </summary>
    Private IsUpdateFolder_ As Boolean

    ''' <summary>
    ''' DirListIsDownloaded turns True only after a listing has been fetched and parsed without
    ''' error. WaitForDirListToDownload polls it, and it polls DirListDownloadThread.IsAlive so it
    ''' can stop waiting once the thread has ended without success.
    ''' </summary>
    Private DirListIsDownloaded As Boolean
    Private DirListIsDownloading As String
    Private DirListDownloadThread As Threading.Thread

    Private URISet As Boolean
    Private HostSet As Boolean

    ''' <summary>
    ''' This pause between retries after a WebException is used by OpenFTPConnection,
    ''' GetFileProperty and the listing loop.
    ''' </summary>
    Private MilliSecondsToWaitAfterConnectFailure As Integer

    Private Host As String
    Private Username As String
    Private Password As String

    ''' <summary>
    ''' Holds the last error text; every write goes through the ErrorMessage property.
    ''' HTTPUrlEncoding_ is a code page number passed to Encoding.GetEncoding when URL-encoding HTTP
    ''' paths. The constructor sets it to 1253, the Windows Greek code page.
    ''' </summary>
    Private ErrMsg As String
    Private HTTPHost_ As String
    Private HTTPUrlEncoding_ As Integer

    ''' <summary>
    ''' Running totals in kilobytes. Each transfer adds Int(bytes / 1024) + 1, so 1500 bytes count
    ''' as 2 KB. GetKBDownloaded and ResetKBDownloaded read and clear the download total.
    ''' </summary>
    Private TotalKBDownloaded As Integer
    Private TotalKBUploaded As Integer
    Private DownloadLimitReached As Boolean

    ''' <summary>
    ''' Code page used to decode FTP listing text into file names. The default 65001 is UTF-8.
    ''' </summary>
    Private FileNamesEncoding_ As Integer

    Public DebugMode As Boolean

    ''' <summary>
    ''' The transfer loops check this flag, and each download attempt resets it to False before it
    ''' starts. Setting it through StopFTPDownloadInProgress therefore stops only the transfer
    ''' running at that moment, not the next one.
    ''' </summary>
    Private StopFTPDownloadInProgr As Boolean
    ''' <summary>
    ''' UseHTTPDownload_ alone makes FTPDownloadFileOldWorking use FTP only for size and date, while
    ''' HttpDownloader moves the bytes. When OverrideFTPFileDownloadWithHttpFileDownload is also
    ''' True, FTPDownloadFile hands the whole job to HttpDownloader and FTP isn't used at all.
    ''' </summary>
    Private UseHTTPDownload_ As Boolean
    Public OverrideFTPFileDownloadWithHttpFileDownload As Boolean

    ''' <summary>
    ''' These are the local listing cache settings, written by SetLocalDirListParams. When enabled,
    ''' DownloadDirListThread reuses the saved "&lt;folder&gt;.dl" file in LocalDirListFolder. It
    ''' does so unless the matching "&lt;folder&gt;.dldt" timestamp is older than
    ''' LocalDirListForseDownloadDate or more than LocalDirListRefreshRate seconds old.
    ''' </summary>
    Private EnableLocalDirLists As Boolean
    Private LocalDirListRefreshRate As Integer
    Private LocalDirListForseDownloadDate As Date
    Private LocalDirListFolder As String
    ''' <summary>
    ''' Set on every DownloadDirList call. When True, the listing thread first tries the prebuilt
    ''' listing file over HTTP before any FTP request.
    ''' </summary>
    Private UseReadyOnlineDirListFilesIfAvailable As Boolean

    ''' <summary>
    ''' Holds the remote folder with all slashes removed; for example "/site/docs" gives "sitedocs".
    ''' The listing thread sets it while it checks the local cache, and clears it when a listing is
    ''' fetched with local lists disabled.
    ''' </summary>
    Public DirListDownloadedFilenameNoExt As String

    ''' <summary>
    ''' Trailing backslashes are trimmed so the later "folder\name" joins produce one separator;
    ''' "C:\Cache\" is stored as "C:\Cache". The parameter is trimmed first and then copied into the
    ''' field.
    ''' </summary>
    Public Sub SetLocalDirListParams(ByVal EnableLocalDirLists As Boolean, ByVal LocalDirListRefreshRate As Integer, ByVal LocalDirListForseDownloadDate As Date, ByVal LocalDirListFolder As String)
        Me.EnableLocalDirLists = EnableLocalDirLists
        Me.LocalDirListRefreshRate = LocalDirListRefreshRate
        Me.LocalDirListForseDownloadDate = LocalDirListForseDownloadDate
        LocalDirListFolder = LocalDirListFolder.TrimEnd("\")
        Me.LocalDirListFolder = LocalDirListFolder
    End Sub
    Public Property IsUpdateFolder() As Boolean
        Get
            Return IsUpdateFolder_
        End Get
        Set(ByVal Value As Boolean)
            IsUpdateFolder_ = Value
        End Set
    End Property
    Public Property UseHTTPDownload() As Boolean
        Get
            Return UseHTTPDownload_
        End Get
        Set(ByVal Value As Boolean)
            UseHTTPDownload_ = Value
        End Set
    End Property
    Public Property HTTPUrlEncoding() As Integer
        Get
            Return HTTPUrlEncoding_
        End Get
        Set(ByVal Value As Integer)
            HTTPUrlEncoding_ = Value
        End Set
    End Property

    Public Property FileNamesEncoding() As Integer
        Get
            Return FileNamesEncoding_
        End Get
        Set(ByVal Value As Integer)
            FileNamesEncoding_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the setter locks the instance. The transfer loops read the field directly on their own
    ''' thread and stop at their next check after it turns True.
    ''' </summary>
    Public Property StopFTPDownloadInProgress() As Boolean
        Get
            Return StopFTPDownloadInProgr
        End Get
        Set(ByVal Value As Boolean)
            SyncLock Me
                StopFTPDownloadInProgr = Value
            End SyncLock
        End Set
    End Property

    Public Property HTTPHost() As String
        Get
            Return HTTPHost_
        End Get
        Set(ByVal Value As String)
            HTTPHost_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Every failure path in the class reports through this setter. In DebugMode each error also
    ''' pops up a message box on the thread that hit it, including background upload and listing
    ''' threads.
    ''' </summary>
    Public Property ErrorMessage() As String
        Get
            Return ErrMsg
        End Get
        Set(ByVal Value As String)
            ErrMsg = Value
            If (DebugMode) Then MsgBox(ErrMsg)
        End Set
    End Property

    ''' <summary>
    ''' The defaults are no host or folder set, a 100 ms retry pause, UTF-8 listing names, code page
    ''' 1253 for HTTP URL encoding, FTP transfers and no local listing cache.
    ''' </summary>
    Public Sub New()
        URISet = False
        HostSet = False
        MilliSecondsToWaitAfterConnectFailure = 100
        TotalKBDownloaded = 0
        TotalKBUploaded = 0
        DownloadLimitReached = False
        DebugMode = False
        DirListIsDownloaded = False
        DirListIsDownloading = False
        FileNamesEncoding_ = 65001
        UseHTTPDownload_ = False
        HTTPUrlEncoding_ = 1253
        IsUpdateFolder_ = False
        EnableLocalDirLists = False

        ' The shared lock objects are created on first use, so later instances reuse the same two
        ' objects.
        If (DirListDownloadSyncLock Is Nothing) Then DirListDownloadSyncLock = New Object
        If (FTPUploadSyncLock Is Nothing) Then FTPUploadSyncLock = New Object

    End Sub

    ''' <summary>
    ''' Loads the assembly at the given path and registers its COM-visible types with flag value 0,
    ''' meaning no extra registration flags. Any failure shows a message box and returns False
    ''' instead of throwing.
    ''' </summary>
    Public Function RegisterComDLL(ByVal dllfullpath As String) As Boolean
        Try
            Dim ComReg As New RegistrationServices()
            Dim Assy As System.Reflection.Assembly = _
                System.Reflection.Assembly.LoadFile(dllfullpath)
            'Load the DLL
            Return ComReg.RegisterAssembly(Assy, 0)
            'Registers the assembly

        Catch myexc As Exception
            RegisterComDLL = False
            MsgBox("RegisterComDLL : " & myexc.Message)

        End Try
    End Function

    Public Sub UpdateTesting()
        MsgBox("Updatetesting ok")
    End Sub

    Public Function GetHost() As String
        Return Host
    End Function

    Public Function GetUsername() As String
        Return Username
    End Function

    Public Function GetPassword() As String
        Return Password
    End Function

    Public Function GetKBDownloaded() As Integer
        Return TotalKBDownloaded
    End Function

    Public Sub ResetKBDownloaded()
        TotalKBDownloaded = 0
    End Sub

    ''' <summary>
    ''' The flag is only stored here and read back by IsDownloadLimitReached; the transfer methods
    ''' below don't consult it.
    ''' </summary>
    Public Sub SetDownloadLimitReached()
        DownloadLimitReached = True
    End Sub
    Public Function IsDownloadLimitReached()
        Return DownloadLimitReached
    End Function

    Public Sub SetInDebugMode()
        DebugMode = True
    End Sub

    Public Sub SetFileNamesEncoding(ByVal FileEnc As Integer)
        FileNamesEncoding_ = FileEnc
    End Sub

    Public Sub SetUseHttpFileDownload(ByVal UseHTTP As Boolean)
        UseHTTPDownload_ = UseHTTP
    End Sub

    Public Sub SetHostLoginInfo(ByVal myhost As String, ByVal myUserName As String, ByVal myPassword As String, ByVal myHTTPHost As String, ByVal myHTTPUrlEncoding As Integer)
        Host = myhost
        Username = myUserName
        Password = myPassword
        HTTPHost_ = myHTTPHost
        HTTPUrlEncoding_ = myHTTPUrlEncoding

        HostSet = True

    End Sub

    ''' <summary>
    ''' Empty arguments leave the stored folder or file unchanged, but onlineURI is rebuilt from the
    ''' arguments as given. URISet turns True unless both are empty (onlineURI "/"), and
    ''' DownloadDirList does nothing until URISet is True. For example, SetURI("/docs", "") stores
    ''' "/docs" and sets onlineURI to "/docs/".
    ''' </summary>
    Public Sub SetURI(ByVal myURIFolder As String, ByVal myURIFile As String)
        If myURIFolder <> "" Then URIFolder = myURIFolder
        If myURIFile <> "" Then URIFile = myURIFile

        onlineURI = myURIFolder & "/" & myURIFile
        If onlineURI <> "/" Then URISet = True
    End Sub
    Public Function GetCurrentURIFolder() As String
        Return URIFolder

    End Function

    ''' <summary>
    ''' Manual test routine. It downloads a fixed list of 22 remote files in binary mode and saves
    ''' each in the destination folder under its index number, so the first becomes "...\text\1". A
    ''' WebException for one file is written to the debug output and the loop moves on. Slot 0 of
    ''' ftpuri is never used because the loop starts at 1.
    ''' </summary>
    Public Sub StartFTPTest()
        Dim reqFTP As FtpWebRequest
        Dim respFTP As FtpWebResponse
        Dim mystream As Stream
        Dim ftpuri(22) As String
        Dim destinationpath As String
        Dim fs As FileStream
        Dim buffer(5000) As Byte
        Dim readcount As Integer
        Dim FTPUsername As String
        Dim FTPPassword As String

        FTPUsername = "<FTP_USERNAME>"
        FTPPassword = "<FTP_PASSWORD>"

        destinationpath = "C:\TestDownload\text\"
        ftpuri(1) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Νέστος.bmp"
        ftpuri(2) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Τοπίο.jpg"
        ftpuri(3) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Φάτσα.bmp"
        ftpuri(4) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Υπολογισμός Δεδομένων.exe"
        ftpuri(5) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Τοπίο2.bmp"
        ftpuri(6) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Σχέδιο.txt"
        ftpuri(7) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Σπιτάκι.png"
        ftpuri(8) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Πρόγραμμα Αθηνά.txt"
        ftpuri(9) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Οστρακισμός.doc"
        ftpuri(10) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Νύχτα.jpg"
        ftpuri(11) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Λόφοι.jpg"
        ftpuri(12) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Κρυφτό_LS2.txt"
        ftpuri(13) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Κρυφτό.txt"
        ftpuri(14) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Κατάστημα_LS.zip"
        ftpuri(15) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Αρχεία_LS.zip"
        ftpuri(16) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Αρχεία.zip"
        ftpuri(17) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Αποθήκη.txt"
        ftpuri(18) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/Έκδοση.txt"
        ftpuri(19) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/zip.jpg"
        ftpuri(20) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/xlsx.jpg"
        ftpuri(21) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/xls.jpg"
        ftpuri(22) = "ftp://ftp.hostedftp.com/OnlineDrive/Core4/WorkFiles/xanthioldtown.jpg"

        For i As Integer = 1 To UBound(ftpuri)
            Try
                reqFTP = CType(FtpWebRequest.Create(ftpuri(i)), FtpWebRequest)
                reqFTP.Method = WebRequestMethods.Ftp.DownloadFile

                reqFTP.Credentials = New Net.NetworkCredential(FTPUsername, FTPPassword)
                reqFTP.KeepAlive = False
                reqFTP.UseBinary = True
                respFTP = CType(reqFTP.GetResponse, FtpWebResponse)
                mystream = respFTP.GetResponseStream
                fs = New FileStream(destinationpath & i, FileMode.Create)

                ' Copies until Read returns 0. The last Write then writes zero bytes, which
                ' changes nothing in the file.
                Do
                    readcount = mystream.Read(buffer, 0, buffer.Length)
                    fs.Write(buffer, 0, readcount)

                Loop Until (readcount = 0)
                mystream.Close()
                fs.Flush()
                fs.Close()
                mystream.Close()
                respFTP.Close()

            Catch ex As WebException
                Debug.WriteLine(ex.ToString)

            End Try
            System.Diagnostics.Debug.WriteLine(ftpuri(i))
        Next
    End Sub

    ''' <summary>
    ''' Builds a configured FtpWebRequest for one URI. Creating the request doesn't contact the
    ''' server; the caller sets Method and then calls GetResponse or GetRequestStream. A
    ''' WebException is retried every MilliSecondsToWaitAfterConnectFailure until more than
    ''' MaxSecondsToWait seconds have passed. Any other exception, such as a non-FTP URI, ends the
    ''' loop at once. The result is Nothing when no request could be built, so callers must check
    ''' it.
    ''' </summary>
    Private Function OpenFTPConnection(ByVal OnlineURI As String, Optional ByVal MaxSecondsToWait As Integer = 10) As FtpWebRequest
        Dim FtpWReq As FtpWebRequest
        Dim ConnectedToFTP As Boolean
        Dim TimeOut As Boolean
        Dim StartTime As Date

        OpenFTPConnection = Nothing
        TimeOut = False
        ConnectedToFTP = False
        StartTime = Date.Now
        FtpWReq = Nothing

        Do
            Try
                FtpWReq = Nothing
                FtpWReq = CType(FtpWebRequest.Create(OnlineURI), FtpWebRequest)
                FtpWReq.Credentials = New Net.NetworkCredential(Username, Password)
                ' KeepAlive lets later requests to the same server reuse the open control
                ' connection instead of logging in again.
                FtpWReq.KeepAlive = True
                FtpWReq.UseBinary = True
                ConnectedToFTP = True
            Catch ex As WebException
                ' DateDiff by seconds counts second boundaries crossed, so the limit ends
                ' somewhere between MaxSecondsToWait and one second beyond it.
                If (DateDiff(DateInterval.Second, StartTime, Date.Now) > MaxSecondsToWait) Then
                    TimeOut = True
                Else
                    Threading.Thread.Sleep(MilliSecondsToWaitAfterConnectFailure)
                End If
            Catch ex As Exception
                TimeOut = True
            End Try
        Loop Until ConnectedToFTP Or TimeOut

        If ConnectedToFTP = False Then
            FtpWReq = Nothing
        End If
        Return FtpWReq

    End Function

    Private Enum onlineFileProperties
        Size = 1
        DateTimeStamp = 2
    End Enum

    ''' <summary>
    ''' Sends one SIZE or MDTM command and returns the answer as text, or "" when none came back. A
    ''' new request is built on each attempt because an FtpWebRequest can be sent only once. A
    ''' WebException is retried after the short pause until MaxResponseTime seconds have passed. A
    ''' failed OpenFTPConnection or any other exception ends the loop with "".
    ''' </summary>
    Private Function GetFileProperty(ByVal OnlineURI As String, ByVal PropertytoGet As onlineFileProperties, Optional ByVal MaxResponseTime As Integer = 10) As String
        Dim FtpWReq As FtpWebRequest
        Dim TimeOut As Boolean
        Dim StartTime As Date
        Dim ReturnProperty As String
        Dim GotProperty As Boolean

        GetFileProperty = ""
        ReturnProperty = ""
        TimeOut = False
        StartTime = Date.Now
        GotProperty = False
        Do
            FtpWReq = OpenFTPConnection(OnlineURI)
            If Not FtpWReq Is Nothing Then
                Try
                    If PropertytoGet = onlineFileProperties.Size Then
                        FtpWReq.Method = "SIZE"
                        Dim GetsizeResponse As FtpWebResponse = CType(FtpWReq.GetResponse(), FtpWebResponse)
                        ' For a SIZE request, ContentLength carries the remote file's byte count.
                        ' It is returned as text so both property kinds share one return type.
                        ReturnProperty = CStr(GetsizeResponse.ContentLength)
                        GetsizeResponse.Close()
                        GotProperty = True
                    ElseIf PropertytoGet = onlineFileProperties.DateTimeStamp Then
                        FtpWReq.Method = "MDTM"
                        Dim getdateResponse As FtpWebResponse = CType(FtpWReq.GetResponse(), FtpWebResponse)
                        ' CStr formats the MDTM date in the current culture, and
                        ' GetFTPFileDateTime converts it back under the same culture, so the round
                        ' trip keeps the value.
                        ReturnProperty = CStr(getdateResponse.LastModified)
                        getdateResponse.Close()
                        GotProperty = True
                    End If
                Catch ex As WebException
                    If (DateDiff(DateInterval.Second, StartTime, Date.Now) > MaxResponseTime) Then
                        'Timeout reached without a response
                        TimeOut = True
                    Else
                        Threading.Thread.Sleep(MilliSecondsToWaitAfterConnectFailure)
                    End If
                Catch ex As Exception
                    TimeOut = True
                End Try
            Else
                TimeOut = True
            End If
        Loop Until GotProperty Or TimeOut

        Return ReturnProperty
    End Function

    ''' <summary>
    ''' Returns -1 when the server gave no answer. Val reads the leading number, so "2048" gives
    ''' 2048. Callers test for a value above zero, so a zero-length remote file is handled as if it
    ''' were missing.
    ''' </summary>
    Private Function GetFTPFileSize(ByVal OnlineURI As String) As Integer
        Dim FTPFileSize As String

        FTPFileSize = GetFileProperty(OnlineURI, onlineFileProperties.Size)

        If FTPFileSize = "" Then
            Return -1
        Else
            Return CInt(Int(Val(FTPFileSize)))
        End If
    End Function

    ''' <summary>
    ''' When no date came back, a fixed early sentinel is returned instead of throwing. Callers
    ''' compare the result with 1/1/1980 to tell a missing date apart from a real one.
    ''' </summary>
    Private Function GetFTPFileDateTime(ByVal OnlineURI As String) As Date
        Dim FTPFileDateTime As String

        FTPFileDateTime = GetFileProperty(OnlineURI, onlineFileProperties.DateTimeStamp)

        If FTPFileDateTime = "" Then
            Return "#1/1/1900#"
        Else
            Return FTPFileDateTime
        End If
    End Function

    ''' <summary>
    ''' Looks up the name case-insensitively in the cached listing and returns the spelling stored
    ''' on the server. For example, "report.TXT" becomes "Report.txt" when the listing holds
    ''' "Report.txt". Without a listing, or when the name isn't listed, the input comes back
    ''' unchanged. Uploads and downloads call this first, so overwrites, deletes and renames address
    ''' the remote name as it exists. The call can block while a listing download is still running.
    ''' </summary>
    Public Function GetRemoteFileNameAsStored(remoteFileName As String)
        'If Dirlist is ready online we will search there to get the file name possibly containing greek letters
        'which we did not sent to the ftp server because they will most likely fail to be converted and rejected
        '(at least so far ending up a mess)

        Dim remoteFileNameToReturn As String
        Dim findIndex As Integer
        remoteFileNameToReturn = remoteFileName

        If WaitForDirListToDownload() Then
            findIndex = -1
            findIndex = Array.IndexOf(FinalFileNamesLowerCase, remoteFileName.ToLower)
            If findIndex >= 0 Then
                remoteFileNameToReturn = FinalFileNames(findIndex)
            Else
                'not found in the list, that's normal since new files won't be found (and that's why we upload them) 

            End If
        End If

        Return remoteFileNameToReturn

    End Function

    ''' <summary>
    ''' With a listing available, only the listing decides, and CheckOnlineIfNeeded is ignored even
    ''' when the name is absent. Without a listing and with the flag set, a SIZE query is sent for
    ''' Host &amp; path &amp; "/" &amp; name, and only a size above zero counts, so an empty remote
    ''' file is reported as missing. The names "", "." and ".." give False without any lookup.
    ''' </summary>
    Public Function FileExistsOnline(ByVal remoteFileName As String, ByVal remoteFilePath As String, CheckOnlineIfNeeded As Boolean) As Boolean

        'Verify if a file exists online by looking in the folder listing
        'if that file exists there. If not, if CheckOnlineIfNeeded is true
        'then in case the file is not found in the listing, we will check
        'the server (online) if the file exists (and to download the listing
        'in case it does not exist). Specifically we will check the server if the file-size
        'is greater than zero (if GetFTPFileSize function returns zero, 
        'that could mean that the file does not exist)

        Dim BooleanToReturn As Boolean
        BooleanToReturn = False

        If remoteFileName <> "" And remoteFileName <> "." And remoteFileName <> ".." Then

            If WaitForDirListToDownload() Then
                If Array.IndexOf(FinalFileNamesLowerCase, remoteFileName.ToLower) >= 0 Then
                    BooleanToReturn = True
                End If
            ElseIf CheckOnlineIfNeeded = True Then
                If GetFTPFileSize(Host & remoteFilePath & "/" & remoteFileName) > 0 Then
                    BooleanToReturn = True
                End If
            End If
        End If

        Return BooleanToReturn

    End Function

    ''' <summary>
    ''' Works like FileExistsOnline, with two differences. With a listing, remoteFolderPath isn't
    ''' used, and the entry must also carry the folder flag, so a plain file with the same name
    ''' gives False. The fallback SIZE query goes to remoteFolderPath &amp; "/" &amp; name without
    ''' the Host prefix.
    ''' </summary>
    Public Function FolderExistsOnline(ByVal remoteFolderName As String, ByVal remoteFolderPath As String, CheckOnlineIfNeeded As Boolean) As Boolean

        'Verify if a folder exists online by looking in the folder listing
        'For that remoteFolderPath is being ignored, and that makes sense in cases
        'where we need to download an entire subtree and we do so by going through
        'the main folder's dirlist. When a subfolder is found, we create a new FtpFileDownloader
        'object with new HOST, USERNAME and PASSWORD so that the new object has a different path
        'an another dirlist to check
        'if that file exists there. If not, if CheckOnlineIfNeeded is true
        'then in case the file is not found in the listing, we will check
        'the server (online) if the file exists (and to download the listing
        'in case it does not exist). Specifically we will check the server if the file-size
        'is greater than zero (if GetFTPFileSize function returns zero, 
        'that could mean that the file does not exist)

        Dim BooleanToReturn As Boolean
        BooleanToReturn = False

        If remoteFolderName <> "" And remoteFolderName <> "." And remoteFolderName <> ".." Then

            If WaitForDirListToDownload() Then
                Dim FoundIndex = -1
                FoundIndex = Array.IndexOf(FinalFileNamesLowerCase, remoteFolderName.ToLower)
                If FoundIndex >= 0 Then
                    If FinalIsSubFolder(FoundIndex) Then
                        BooleanToReturn = True
                    End If
                End If
            ElseIf CheckOnlineIfNeeded = True Then
                If GetFTPFileSize(remoteFolderPath & "/" & remoteFolderName) > 0 Then
                    BooleanToReturn = True
                End If
            End If
        End If

        Return BooleanToReturn

    End Function

    ''' <summary>
    ''' When the local file exists and is listed, it is uploaded unless the sizes match and its
    ''' LastWriteTime is not later than the listed date. When it is not listed and
    ''' CheckOnlineIfNeeded is set, SIZE and MDTM are asked. A remote file with size above zero and
    ''' a date after 1/1/1980 is skipped when sizes match and the local CreationTime is not later;
    ''' otherwise the file is uploaded. When it is not listed and no check is asked, the result is
    ''' True. A missing local file, a "." or ".." name, or an empty remote name or path gives False.
    ''' The ByRef size and date receive whatever the listing or server reported.
    ''' </summary>
    Public Function ShouldIUploadFile(ByVal localFileName As String, ByVal localFilePath As String, ByVal remoteFileName As String, ByVal remoteFilePath As String, Optional CheckOnlineIfNeeded As Boolean = False, Optional ByRef onlineFileDateTime As Date = #1/1/1800#, Optional ByRef onlineFileSize As Integer = -1) As Boolean
        'This function returns if a file should be uploaded
        'based on if it exists (by checking if it is listed as existing online
        ' if the file is listed as not existing online use CheckOnlineIfNeeded parameter
        'if you need to double-check on server (online)
        'And based on if it should be uploaded based on the
        'filesize and date-modified with file date and size on the server
        'CheckOnlineIfNeeded is for verifying if file is online  in cases we can't find
        'the file using the online folder listing (for example when an update folder is initiated)
        Dim FullFileNamePath As String
        Dim fullRemoteFilePath As String
        Dim FoundFileNameMatch As Boolean
        Dim FoundIndex As Integer
        Dim fileMustBeUploaded As Boolean

        ShouldIUploadFile = False
        fileMustBeUploaded = False

        If Not (localFileName = "." Or localFileName = ".." Or remoteFileName = "" Or remoteFilePath = "") Then
            FullFileNamePath = localFilePath & "\" & localFileName
            FoundFileNameMatch = False
            FoundIndex = -1

            ' Blocks until a running listing download ends. Without a listing, FoundFileNameMatch
            ' stays False and the unlisted branch below decides.
            If WaitForDirListToDownload() Then
                FoundIndex = Array.IndexOf(FinalFileNamesLowerCase, remoteFileName.ToLower)
                If FoundIndex >= 0 Then
                    onlineFileSize = FinalFileSizes(FoundIndex)
                    onlineFileDateTime = FinalFileDates(FoundIndex)
                    Dim FoundIsSubFolder As Boolean
                    FoundIsSubFolder = FinalIsSubFolder(FoundIndex)
                    FoundFileNameMatch = True
                End If
            End If

            If My.Computer.FileSystem.FileExists(FullFileNamePath) Then
                'The file exists locally
                If FoundFileNameMatch Then
                    'file is found online and we can skip the file if same-size and same-or-older date
                    'CheckOnlineIfNeeded was ignored since no need to check online
                    'since file exists and was found in the directory listing
                    If (FoundIndex >= 0) Then
                        fileMustBeUploaded = True
                        ' Example: local 1000 bytes written at 10:00 against a listed 1000 bytes
                        ' at 10:05 gives False. A local write at 10:10, or a local size of 1001,
                        ' gives True.
                        If (My.Computer.FileSystem.GetFileInfo(FullFileNamePath).Length() = onlineFileSize) Then
                            If My.Computer.FileSystem.GetFileInfo(FullFileNamePath).LastWriteTime() <= onlineFileDateTime Then
                                fileMustBeUploaded = False
                            End If
                        End If
                        ShouldIUploadFile = fileMustBeUploaded
                    End If
                Else
                    'File was not listed online or file not found online
                    If CheckOnlineIfNeeded Then
                        fullRemoteFilePath = Host & remoteFilePath & "/" & remoteFileName
                        onlineFileSize = GetFTPFileSize(fullRemoteFilePath)
                        onlineFileDateTime = GetFTPFileDateTime(fullRemoteFilePath)
                        fileMustBeUploaded = False
                        If ((onlineFileSize > 0) And (onlineFileDateTime > "#1/1/1980#")) Then
                            'The file could be found online but it was not listed online
                            fileMustBeUploaded = True
                            ' This branch compares the local CreationTime against the MDTM date,
                            ' while the listed branch above compares LastWriteTime against the
                            ' listed date.
                            If My.Computer.FileSystem.GetFileInfo(FullFileNamePath).Length() = onlineFileSize Then
                                If My.Computer.FileSystem.GetFileInfo(FullFileNamePath).CreationTime() <= onlineFileDateTime Then
                                    fileMustBeUploaded = False
                                End If
                            End If
                        Else
                            'The file could not be found online so it needs to be uploaded 
                            fileMustBeUploaded = True
                        End If
                        ShouldIUploadFile = fileMustBeUploaded
                    Else
                        'The file could not be found on server-side listing 
                        'and server-side checking was not asked for 
                        'so the file must be uploaded
                        ShouldIUploadFile = True
                    End If
                End If
            Else
                'The file does not exist locally so it can't be uploaded 
                ShouldIUploadFile = False
            End If
        End If
    End Function
    ''' <summary>
    ''' Sends a HEAD request with If-Modified-Since taken from the local file. A 200 answer means
    ''' the server copy is newer; the result is True and onlineFileSize gets the Content-Length. A
    ''' 304 Not Modified arrives as a WebException, just like a 404 or a network failure, and all of
    ''' these give False. Only dates are compared, never sizes.
    ''' </summary>
    Public Function ShouldIDownloadFileHTTP(ByVal RemoteFullHTTPPath As String, ByVal LocalFullPath As String, ByRef onlineFileSize As Long) As Boolean

        'The local file is being checked for existence and date
        'against the date on the server file indicated by the full remote path
        'Only checks file date, not size since as an HTTP checking function
        ' it should be lightweight and fast. Size checking can be done online
        'with FTP functions

        ShouldIDownloadFileHTTP = False

        ' ServicePointManager.SecurityProtocol is process-wide, so this choice also applies to
        ' later HTTP requests anywhere in the process. https addresses get TLS 1.2 only; other
        ' addresses allow TLS 1.0 through 1.2.
        If RemoteFullHTTPPath.Contains("https:") = True Then
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        Else
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12 Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls
        End If

        RemoteFullHTTPPath = HttpUtility.UrlEncode(RemoteFullHTTPPath, System.Text.Encoding.GetEncoding(HTTPUrlEncoding_)).Replace("+", "%20")
        RemoteFullHTTPPath = RemoteFullHTTPPath.Replace("%2f", "/").Replace("%3a", ":")

        Dim myHttpWebRequest As HttpWebRequest = CType(WebRequest.Create(New Uri(RemoteFullHTTPPath)), HttpWebRequest)
        myHttpWebRequest.Method = "HEAD"

        Dim CheckingDate As Date
        If My.Computer.FileSystem.FileExists(LocalFullPath) Then
            ' CreationTime is used because the download methods set it to the server's time after
            ' a successful transfer. Comparing against it therefore compares server time with
            ' server time.
            CheckingDate = My.Computer.FileSystem.GetFileInfo(LocalFullPath).CreationTime()
            'we add one second here because the acquired time of a file on the server will always 
            'be a second higher then the one locally created. If the server-file time is greater by 
            'at least one sec then we download it during testing
            CheckingDate = CheckingDate.AddSeconds(1)
        Else
            ' A missing local file gets a fixed early threshold, so any server file modified after
            ' it reports as newer and is fetched.
            CheckingDate = New Date(2000, 1, 1, 0, 0, 1)
        End If
        myHttpWebRequest.IfModifiedSince = CheckingDate


        Try
            Dim myHttpWebResponse As HttpWebResponse = DirectCast(myHttpWebRequest.GetResponse(), HttpWebResponse)
            onlineFileSize = myHttpWebResponse.ContentLength
            myHttpWebResponse.Close()
            ShouldIDownloadFileHTTP = True
        Catch webex As WebException

            ShouldIDownloadFileHTTP = False
            If Not webex.Response Is Nothing Then
                Dim myresponse As HttpWebResponse = DirectCast(webex.Response, HttpWebResponse)
                Dim errcode As HttpStatusCode = myresponse.StatusCode

            End If

        End Try

    End Function

    ''' <summary>
    ''' When the local file exists and is listed, it is downloaded unless the size test passes and
    ''' its LastWriteTime is not earlier than the listed date. When it exists but is not listed, an
    ''' HTTP HEAD check is used; failing that, with CheckOnlineIfNeeded, SIZE and MDTM are compared
    ''' with CreationTime. When the local file is missing, a listed entry gives True; otherwise the
    ''' HEAD check or a SIZE above zero decides. A last filter drops listed zero-size folders and,
    ''' in the unlisted online path, zero-size answers.
    ''' </summary>
    Public Function ShouldIDownloadFile(ByVal localFileName As String, ByVal localFilePath As String,
                                        ByVal remoteFileName As String, ByVal remoteFilePath As String,
                                        Optional CheckOnlineIfNeeded As Boolean = False,
                                        Optional ByRef onlineFileDateTime As Date = #1/1/1800#,
                                        Optional ByRef onlineFileSize As Integer = -1,
                                        Optional ByVal DownloadIfFileSizeDifferent As Boolean = False
                                        ) As Boolean
        'This function returns if a file should be downloaded
        'based on if it exists (by checking if it is listed as existing online
        ' if the file is listed as not existing online use CheckOnlineIfNeeded parameter
        'if you need to double-check on server (online)
        'And based on if it should be downloaded based on the
        'filesize and date-modified with file date and size on the server
        Dim FullFilePath As String
        Dim FoundFileNameMatch As Boolean
        Dim FoundIndex As Integer
        Dim fileMustBeDownloaded, FoundIsSubFolder As Boolean

        ShouldIDownloadFile = False
        fileMustBeDownloaded = False

        If Not (localFileName = "." Or localFileName = ".." Or remoteFileName = "" Or remoteFilePath = "") Then
            FullFilePath = localFilePath & "\" & localFileName
            FoundFileNameMatch = False
            FoundIndex = -1
            ' The listing lookup fills the ByRef size and date, so a caller such as
            ' FTPDownloadFileOldWorking gets the listed values back without another server query.
            If WaitForDirListToDownload() Then
                FoundIndex = Array.IndexOf(FinalFileNamesLowerCase, remoteFileName.ToLower)
                If FoundIndex >= 0 Then
                    onlineFileSize = FinalFileSizes(FoundIndex)
                    onlineFileDateTime = FinalFileDates(FoundIndex)
                    FoundIsSubFolder = FinalIsSubFolder(FoundIndex)
                    FoundFileNameMatch = True
                End If
            End If

            If My.Computer.FileSystem.FileExists(FullFilePath) Then
                'The file exists locally
                If WaitForDirListToDownload() And FoundFileNameMatch = True Then
                    'Dirlist is ready and the file is listed in the dirlist
                    If (FoundIndex >= 0) Then
                        fileMustBeDownloaded = True

                        ' With DownloadIfFileSizeDifferent False, only dates count. A local write
                        ' at 12:00 against a listed 11:00 gives False whatever the sizes, and a
                        ' listed 13:00 gives True. With the flag True, a size difference gives
                        ' True whatever the dates.
                        If DownloadIfFileSizeDifferent = False OrElse My.Computer.FileSystem.GetFileInfo(FullFilePath).Length() = onlineFileSize Then
                            If (My.Computer.FileSystem.GetFileInfo(FullFilePath).LastWriteTime() >= onlineFileDateTime) Then
                                fileMustBeDownloaded = False
                            End If
                        End If
                    End If
                Else
                    'The DirList is not ready and we do not know if the file must be downloaded.
                    'Trying to access the file online using quick HTTP
                    If IsUpdateFolder_ = False AndAlso UseHTTPDownload = True Then
                        ' The HTTP HEAD shortcut runs only for non-update folders in HTTP mode.
                        ' Its answer replaces the FTP checks entirely, and onlineFileSize receives
                        ' the Content-Length.
                        fileMustBeDownloaded = ShouldIDownloadFileHTTP(HTTPHost & remoteFilePath & "/" & remoteFileName, FullFilePath, onlineFileSize)
                    ElseIf CheckOnlineIfNeeded = True Then
                        'File was listed as existing locally but we can not be sure unless we 
                        'access the server

                        Dim fileFullPath As String
                        fileFullPath = Host & remoteFilePath & "/" & remoteFileName
                        ' Two FTP round trips (SIZE, then MDTM), each with its own retry window of
                        ' up to about ten seconds.
                        onlineFileSize = GetFTPFileSize(fileFullPath)
                        onlineFileDateTime = GetFTPFileDateTime(fileFullPath)
                        'We test for file's Size and Last modified date 
                        'but we will not test for create date
                        'since the file will have been created in the local computer after it was downloaded

                        fileMustBeDownloaded = False
                        If ((onlineFileSize > 0) And (onlineFileDateTime > "#1/1/1980#")) Then
                            'The file online exists!
                            fileMustBeDownloaded = True
                            If My.Computer.FileSystem.FileExists(FullFilePath) = True Then
                                If My.Computer.FileSystem.GetFileInfo(FullFilePath).Length() = onlineFileSize Then
                                    ' Downloads use ">=" here, so a local copy created at the same
                                    ' moment as the server date or later counts as current. The
                                    ' upload check uses "<=" on the same pair.
                                    If My.Computer.FileSystem.GetFileInfo(FullFilePath).CreationTime() >= onlineFileDateTime Then
                                        fileMustBeDownloaded = False
                                    End If
                                End If
                            End If
                        Else
                            'The remote file might not exist
                            'we return false. If ommitted default is false
                        End If
                    End If
                End If
            Else
                'The file does not exist on the pc
                If FoundFileNameMatch Then
                    'The file is listed online, so it should be downloaded
                    fileMustBeDownloaded = True
                ElseIf IsUpdateFolder_ = False AndAlso UseHTTPDownload = True Then
                    ' For a missing local file, HTTP mode asks the server with the fixed early
                    ' threshold date, so any server copy newer than that threshold is fetched.
                    fileMustBeDownloaded = ShouldIDownloadFileHTTP(HTTPHost & remoteFilePath & "/" & remoteFileName, FullFilePath, onlineFileSize)
                ElseIf CheckOnlineIfNeeded = True Then
                    'The file was not found on the local computer
                    'so next step is to estimate if it should be downloaded
                    'The only way to estimate today is this: if it exists on the
                    'online server and if it exists we should download it
                    'In case we are using this function to estimate if we should download an
                    'entire folder, we will check the file one by one, so if a file does not exist
                    'that folder won't get completely downloaded. Still the function does not
                    'identify larger files but simply if the online-file size is greater than zero,
                    'so in normal circumstances something will be downloaded
                    Dim fileFullPath As String
                    fileFullPath = Host & remoteFilePath & "/" & remoteFileName
                    onlineFileSize = 0
                    ' Only the size is asked here, because for a missing local file no date
                    ' comparison is needed. A -1 (no answer) or 0 leaves the result False.
                    onlineFileSize = GetFTPFileSize(fileFullPath)
                    If (onlineFileSize > 0) Then
                        'The file exists on the server and does not exist on the pc
                        'so now we should be downloading it
                        fileMustBeDownloaded = True
                    Else
                        'The remote file might not exist
                        'we return false. If ommitted default is false
                    End If
                End If
            End If

            ' Example: a listed folder "img" with size 0 and the folder flag is not downloaded,
            ' even though no local file "img" exists. In the unlisted online path, a size of 0
            ' cancels the download.
            If fileMustBeDownloaded Then
                If WaitForDirListToDownload() And FoundFileNameMatch = True Then
                    'A subfolder listed with a zero size is not downloaded as a file
                    If (onlineFileSize = 0) And (FoundIsSubFolder = True) Then fileMustBeDownloaded = False
                Else
                    If CheckOnlineIfNeeded = True Then
                        If onlineFileSize = 0 Then 'if onlineFileSize=0 then we know if file exists (that is only in checkonlineisneeded=true)
                            fileMustBeDownloaded = False
                        End If
                    End If
                End If
            End If
            ShouldIDownloadFile = fileMustBeDownloaded
        End If
    End Function

    ''' <summary>
    ''' ParameterizedThreadStart passes a single Object, so the upload arguments travel together in
    ''' this structure. It is boxed when handed to Thread.Start, and the thread works on its own
    ''' copy.
    ''' </summary>
    Private Structure UploadParams
        Public remoteFileName As String
        Public remotePath As String
        Public localFileName As String
        Public localPath As String
        Public UploadBehaviour As UploadMethods
        Public UseOnlyDirList As Boolean
        Public WasCancelled As Boolean
        Public ShowCancelButton As Boolean
        Public ShowProgress As Boolean
        Public DownloadDirListAfterUpload As Boolean
    End Structure

    ''' <summary>
    ''' One progress window per instance, shared by the upload and download paths. Each transfer
    ''' with ShowProgress creates a new window and closes it at the end.
    ''' </summary>
    Private DownloadForm As DownloadProgress

    ''' <summary>
    ''' Starts FTPUploadFile on a new thread and returns without waiting; the returned value stays
    ''' False. Concurrent calls queue on FTPUploadSyncLock inside FTPUploadFile.
    ''' </summary>
    Public Function FTPUploadFileAsync(ByVal remoteFileName As String, ByVal remotePath As String, ByVal localFileName As String, ByVal localPath As String, ByVal UploadBehaviour As UploadMethods, UseOnlyDirList As Boolean, ByRef WasCancelled As Boolean, ShowCancelButton As Boolean, Optional ByVal ShowProgress As Boolean = True, Optional ByVal DownloadDirListAfterUpload As Boolean = True) As Boolean
        Dim UploadParamsA As UploadParams
        FTPUploadFileAsync = False

        UploadParamsA.localFileName = localFileName
        UploadParamsA.localPath = localPath
        UploadParamsA.remoteFileName = remoteFileName
        UploadParamsA.remotePath = remotePath
        UploadParamsA.ShowCancelButton = ShowCancelButton
        UploadParamsA.ShowProgress = ShowProgress
        UploadParamsA.UploadBehaviour = UploadBehaviour
        UploadParamsA.UseOnlyDirList = UseOnlyDirList
        UploadParamsA.WasCancelled = WasCancelled
        UploadParamsA.DownloadDirListAfterUpload = DownloadDirListAfterUpload

        Dim t As New Threading.Thread(AddressOf FTPUploadFileThread)
        t.Start(UploadParamsA)

    End Function

    ''' <summary>
    ''' Thread entry point. It unboxes the parameter copy and runs the normal blocking upload with
    ''' the same arguments.
    ''' </summary>
    Public Sub FTPUploadFileThread(Params As Object)

        Dim p As UploadParams = CType(Params, UploadParams)
        FTPUploadFile(p.remoteFileName, p.remotePath, p.localFileName, p.localPath, p.UploadBehaviour, p.UseOnlyDirList, p.WasCancelled, p.ShowCancelButton, p.ShowProgress, p.DownloadDirListAfterUpload)

    End Sub

    ''' <summary>
    ''' The whole upload runs under the shared upload lock. First it decides whether to upload from
    ''' UploadBehaviour, using the listing or server queries. Then it streams the file to a
    ''' temporary "__name__" next to the target. Only after a complete upload does it delete the old
    ''' remote file and rename the temporary file into place, so the real name doesn't hold a
    ''' partial upload. Finally it refreshes the listing in the background.
    ''' </summary>
    Public Function FTPUploadFile(ByVal remoteFileName As String, ByVal remotePath As String, ByVal localFileName As String, ByVal localPath As String, ByVal UploadBehaviour As UploadMethods, UseOnlyDirList As Boolean, ByRef WasCancelled As Boolean, ShowCancelButton As Boolean, Optional ByVal ShowProgress As Boolean = True, Optional ByVal DownloadDirListAfterUpload As Boolean = True) As Boolean

        'UploadBehaviour : 1 - Always upload file, 2 - Upload if newer, 3 - Do not upload if file exists online already
        SyncLock (FTPUploadSyncLock)

            Dim LocalFileNamePath As String
            Dim remotePathAndFileName As String
            Dim remoteTempLoadFileName As String
            Dim FTPReq As FtpWebRequest
            Dim RequestStream As IO.Stream
            ' errMarker records the last step reached and is included in error messages, for
            ' example "d.5 : BytesUploaded = 4096".
            Dim errMarker As String = "x"
            Dim FileDownloaded As Boolean
            Dim ConnectingToFTP As Boolean
            Dim TotalFileSize As Long = 0
            Dim TotalFileTime As Date = #1/1/1800#
            Dim TotalFileSizeOnDisk As Long = 0
            Dim FileDateTime As Date = #1/1/1800#
            Dim ShouldIDownload As Boolean = False
            Dim TimeNow, StartTime As Date
            Dim deltaseconds, deltaBytes, AverageTransferRate As Long
            Dim TimeNowWhenLastUploaded As Date
            Dim CheckoutCounter As Short
            ' CheckoutCounter starts at 1, and a general WebException adds 1. The loop ends once
            ' it exceeds MaxCheckoutCounter, so such errors allow two attempts, while 425 and 530
            ' errors retry without counting.
            Dim MaxCheckoutCounter As Short = 2
            Dim BytesDownloadedTotal As Long = 0

            Dim StuckedAt500 As Boolean
            FileDownloaded = False
            StuckedAt500 = False
            WasCancelled = False
            TimeNow = Date.Now
            ' The overall retry window, measured from TimeNow. A 530 wait resets TimeNow, so a
            ' server restart doesn't use up the window on its own.
            Dim MaxSecondsToWaitBeforeThrowingErrorFor500ErrorNotReplyingFromFTPServer As Integer = 30

            ' Exit Function inside SyncLock still releases the lock, so an early return leaves
            ' uploads on other instances unblocked.
            If remoteFileName = "" Or remotePath = "" Or localFileName = "" Or localPath = "" Then
                FTPUploadFile = FileDownloaded
                Exit Function
            End If

            LocalFileNamePath = localPath & "\" & localFileName


            If My.Computer.FileSystem.FileExists(LocalFileNamePath) Then
                ' Resolving the stored spelling first makes the delete and rename below address
                ' the existing remote file instead of creating a second one that differs only in
                ' case.
                remoteFileName = GetRemoteFileNameAsStored(remoteFileName)
                remotePathAndFileName = Host & remotePath & "/" & remoteFileName
                remoteTempLoadFileName = Host & remotePath & "/" & "__" & remoteFileName & "__"

                ' A per-user registry value reports "Uploading" during the transfer and is set
                ' back to "Idle" at the end, so other processes can see that an upload is under
                ' way.
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GartaNix", "UploadStatus", "Uploading")
                If (ShowProgress) Then

                    DownloadForm = New DownloadProgress(ShowCancelButton)
                    DownloadForm.DownloadCanceled = False
                End If

                ' ReplaceOnlineFileIfOlder consults the listing. If no listing is ready, it
                ' queries the server, but only when UseOnlyDirList is False; otherwise
                ' ShouldIDownload stays False and nothing is uploaded.
                If UploadBehaviour = UploadMethods.ReplaceOnlineFileIfOlder Then
                    If WaitForDirListToDownload() Then
                        ShouldIDownload = ShouldIUploadFile(localFileName, localPath, remoteFileName, remotePath, , TotalFileTime, TotalFileSize)
                    ElseIf UseOnlyDirList = False Then
                        If (ShowProgress) Then
                            DownloadForm.Visible = True
                            DownloadForm.TimeLeft.Text = ("Έλεγχος αν είναι απαραίτητη η αποστολή του αρχείου ...")
                        End If
                        ShouldIDownload = ShouldIUploadFile(localFileName, localPath, remoteFileName, remotePath, True, TotalFileTime, TotalFileSize)
                    End If

                    If TotalFileTime > #1/1/1800# And TotalFileSize > 0 Then
                        'if TotalFileTime function returns 1/1/1800 there was an error
                        'if TotalFileSize = 0 maybe the file does not exist (but it could exist though)
                    End If

                ElseIf UploadBehaviour = UploadMethods.ReplaceOnlineFileAlways Then

                    ShouldIDownload = True

                ElseIf UploadBehaviour = UploadMethods.DoNotReplaceOnlineFileIfExists Then

                    ' The existence test may query the server with SIZE when no listing is ready.
                    ' A remote file of size 0 therefore counts as absent and is replaced.
                    If FileExistsOnline(remoteFileName, remotePath, True) Then
                        ShouldIDownload = False
                    Else
                        ShouldIDownload = True
                    End If

                End If
                If ShouldIDownload = True Then


                    If (ShowProgress) Then
                        DownloadForm.Visible = True
                        DownloadForm.TimeLeft.Text = ("Προετοιμασία για αποστολή ...")
                        DownloadForm.Update()
                    End If

                    ' Size and creation time are taken once before the attempts. The size is used
                    ' for the progress bar, the buffer size and the completeness check after
                    ' streaming.
                    TotalFileSizeOnDisk = My.Computer.FileSystem.GetFileInfo(LocalFileNamePath).Length()
                    FileDateTime = My.Computer.FileSystem.GetFileInfo(LocalFileNamePath).CreationTime()

                    CheckoutCounter = 1
                    Do
                        ConnectingToFTP = True
                        ' Each attempt builds a new request because a used FtpWebRequest can't be
                        ' sent again. When no request can be built, the attempt only runs the
                        ' timeout check at the bottom of the loop.
                        FTPReq = OpenFTPConnection(remoteTempLoadFileName)

                        If Not (FTPReq Is Nothing) Then

                            FTPReq.Method = WebRequestMethods.Ftp.UploadFile
                            If (ShowProgress) Then
                                DownloadForm.Visible = True
                                DownloadForm.TimeLeft.Text = ("Εκκίνηση αποστολής ...")
                                DownloadForm.Update()
                            End If
                            If (ShowProgress) Then
                                DownloadForm.ProgressBar1.Minimum = 0
                                If TotalFileSizeOnDisk > 0 Then
                                    DownloadForm.ProgressBar1.Maximum = TotalFileSizeOnDisk
                                Else
                                    DownloadForm.ProgressBar1.Maximum = 1
                                End If
                                DownloadForm.ProgressBar1.Value = 0
                            End If

                            errMarker = "d.1"
                            BytesDownloadedTotal = 0
                            Try
                                errMarker = "d.2"
                                RequestStream = FTPReq.GetRequestStream
                                Using RequestStream

                                    errMarker = "d.3"

                                    Using FileStreamWrite = New FileStream(LocalFileNamePath, FileMode.Open)

                                        errMarker = "d.4"
                                        ' The buffer is 5% of the file size, clamped so the array
                                        ' (upper bound plus one in VB) holds from 2048 bytes to 1
                                        ' MiB. A 10,485,760-byte file gives a bound of 524288, and
                                        ' a 1000-byte file gives 2047.
                                        Dim buffersize As Integer = CInt(TotalFileSizeOnDisk * 0.05) '5% of the file-size as buffer size
                                        If buffersize < 2048 Then
                                            buffersize = 2047
                                        ElseIf buffersize > 1024 * 1024 Then
                                            buffersize = (1024 * 1024) - 1
                                        End If
                                        Dim buffer(buffersize) As Byte
                                        Dim bytesReadCount As Integer = 0
                                        If (ShowProgress) Then
                                            DownloadForm.TimeLeft.Text = ("Αποστολή " & localFileName & " ...")
                                            DownloadForm.Update()
                                        End If

                                        StartTime = Date.Now
                                        TimeNowWhenLastUploaded = Date.Now
                                        Do
                                            bytesReadCount = FileStreamWrite.Read(buffer, 0, buffer.Length)
                                            errMarker = "d.5 : BytesUploaded = " & BytesDownloadedTotal
                                            BytesDownloadedTotal = BytesDownloadedTotal + bytesReadCount
                                            ' DoEvents keeps the progress window responsive and
                                            ' lets its cancel button set DownloadCanceled between
                                            ' chunks.
                                            If (ShowProgress) Then Application.DoEvents()
                                            RequestStream.Write(buffer, 0, bytesReadCount)
                                            RequestStream.Flush()

                                            errMarker = "d.6 : BytesUploaded = " & BytesDownloadedTotal

                                            If (ShowProgress) Then
                                                ' The progress value is clamped to Maximum, so a
                                                ' file that grew after its size was read can't push
                                                ' the bar past its limit and throw.
                                                If (DownloadForm.ProgressBar1.Value + bytesReadCount <= DownloadForm.ProgressBar1.Maximum) Then
                                                    DownloadForm.ProgressBar1.Value = DownloadForm.ProgressBar1.Value + bytesReadCount
                                                Else
                                                    DownloadForm.ProgressBar1.Value = DownloadForm.ProgressBar1.Maximum
                                                End If

                                                ' The estimate starts after 5 seconds and is
                                                ' refreshed at most once per second. The rate is
                                                ' bytes so far divided by elapsed seconds, and the
                                                ' time left is remaining bytes divided by the rate.
                                                ' Example: 3,000,000 of 10,000,000 bytes after 6 s
                                                ' gives 500,000 B/s and 14 s left, shown as 0.48
                                                ' MB/sec.
                                                deltaseconds = DateDiff(DateInterval.Second, StartTime, Date.Now)
                                                If (deltaseconds > 5) And (DateDiff(DateInterval.Second, TimeNowWhenLastUploaded, Date.Now) >= 1) Then
                                                    'time has passed since last time check and we have uploaded a new file-chunk
                                                    deltaBytes = TotalFileSizeOnDisk - DownloadForm.ProgressBar1.Value

                                                    If deltaseconds <> 0 Then
                                                        AverageTransferRate = CLng(DownloadForm.ProgressBar1.Value / deltaseconds)
                                                    End If

                                                    If AverageTransferRate = 0 Then AverageTransferRate = 1  'to avoid a Divide by zero error

                                                    Dim SecondsLeftToFinish As Long = CLng(deltaBytes / AverageTransferRate)
                                                    DownloadForm.TimeLeft.Text = SecondsLeftToFinish & " δευτερόλεπτα απομένουν" & " (" & Math.Round((AverageTransferRate / 1024 / 1024), 2) & " MB/sec)"
                                                    TimeNowWhenLastUploaded = Date.Now
                                                End If

                                                DownloadForm.Update()
                                            End If
                                            If (ShowProgress) Then
                                                Application.DoEvents()
                                                ' A cancel ends the read loop. Because
                                                ' ConnectingToFTP is now False, it also ends the
                                                ' outer attempt loop, and the temporary file is
                                                ' deleted afterwards.
                                                If (DownloadForm.DownloadCanceled = True) Then
                                                    ConnectingToFTP = False
                                                    WasCancelled = True
                                                End If
                                            End If

                                        Loop Until bytesReadCount = 0 Or Not ConnectingToFTP

                                        If BytesDownloadedTotal > 0 Then
                                            TotalKBUploaded += Int(BytesDownloadedTotal / 1024) + 1
                                        End If

                                        errMarker = "d.7"
                                        RequestStream.Flush()
                                        RequestStream.Close()
                                        errMarker = "d.8"
                                        FileStreamWrite.Close()
                                        errMarker = "d.9"
                                    End Using
                                    RequestStream.Close()
                                    errMarker = "d.10"
                                End Using
                                errMarker = "d.11"

                                ' The upload counts only when the bytes sent equal the size read
                                ' before the first attempt. A cancel, or a local file that changed
                                ' size meanwhile, leaves FileDownloaded False.
                                If (BytesDownloadedTotal <> TotalFileSizeOnDisk) Then
                                    ConnectingToFTP = False
                                End If

                                FileDownloaded = ConnectingToFTP

                            Catch webex As WebException
                                ErrorMessage = "FileDownload.FTPDownloadFile (WebException) : [ " & errMarker & " ] : " & webex.Message
                                If (BytesDownloadedTotal > 0) Then
                                    TotalKBDownloaded += Int(BytesDownloadedTotal / 1024) + 1
                                End If
                                ' Errors are classified by the status number in the message text.
                                ' 530 is waited out for 30 seconds, 425 is retried at once, and
                                ' both keep CheckoutCounter unchanged; any other WebException adds
                                ' one failed attempt.
                                If Not (webex.Message.Contains("425") Or webex.Message.Contains("530")) Then
                                    CheckoutCounter = CheckoutCounter + 1
                                ElseIf webex.Message.Contains("530") Then
                                    If (ShowProgress) Then DownloadForm.TimeLeft.Text = ("Αναμονή για επανέναρξη του server ...")
                                    Application.DoEvents()
                                    Threading.Thread.Sleep(30000)
                                    TimeNow = Date.Now
                                Else
                                    'It is a 425 connection error, try again
                                    If (ShowProgress) Then
                                        DownloadForm.TimeLeft.Text = ("Επανεκκίνηση λήψης ...")
                                        DownloadForm.Update()

                                    End If

                                End If
                            Catch ex As Exception
                                ErrorMessage = "FileDownload.FTPUploadFile (Exception) : [ " & errMarker & " ] : " & ex.Message
                                ' Setting the counter past the maximum makes the loop condition
                                ' end all retries after an unexpected exception.
                                CheckoutCounter = MaxCheckoutCounter + 1
                            End Try
                        End If   'ftp request is not nothing

                        ' The attempt loop ends once more than 30 seconds have passed since
                        ' TimeNow, however many 425 retries were still possible.
                        If DateDiff(DateInterval.Second, TimeNow, Date.Now) > MaxSecondsToWaitBeforeThrowingErrorFor500ErrorNotReplyingFromFTPServer Then
                            StuckedAt500 = True
                        End If
                    Loop Until FileDownloaded Or (CheckoutCounter > MaxCheckoutCounter) Or Not ConnectingToFTP Or StuckedAt500
                End If

                ' Finalising replaces the remote file. Any existing file under the real name is
                ' deleted first, so the rename has a free target. The rename result becomes the
                ' upload result.
                If FileDownloaded Then
                    FileDownloaded = False
                    If FileExistsOnline(remoteFileName, remotePath, True) Then
                        FTPDeleteFile(remotePathAndFileName)
                    End If
                    FileDownloaded = FTPRenameFile(remoteTempLoadFileName, remoteFileName)
                Else
                    ' After a failed or cancelled upload, the partial temporary file is removed.
                    ' This happens only when an upload was attempted, so a skipped upload sends no
                    ' delete request.
                    If ShouldIDownload = True Then FTPDeleteFile(remoteTempLoadFileName)
                End If
                If FileDownloaded = True And (DownloadDirListAfterUpload) Then
                    ' After a successful upload, a background listing refresh starts straight from
                    ' the server instead of from a prebuilt listing file, so later checks in this
                    ' instance see the new file.
                    DownloadDirList(False)
                End If
                If ShowProgress Then
                    DownloadForm.Close()
                End If
            Else
                'File does not exist. It can't be uploaded
                FileDownloaded = False
                ErrorMessage = "The file " & LocalFileNamePath & " does not exist. Upload failed."
            End If

            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GartaNix", "UploadStatus", "Idle")
            FTPUploadFile = FileDownloaded

        End SyncLock

    End Function

    ''' <summary>
    ''' Deletes one remote file with up to two attempts: retries starts at 1, each failure adds 1,
    ''' and the loop stops once it exceeds 2. Only status 250 (FileActionOK) counts as success. If
    ''' OpenFTPConnection returns Nothing, the resulting exception is caught and counted as one
    ''' failed attempt.
    ''' </summary>
    Public Function FTPDeleteFile(ByVal remoteFileURI As String) As Boolean
        Dim retries As Integer
        Dim MaxRetries As Integer
        Dim Success As Boolean

        MaxRetries = 2
        retries = 1
        Dim responseFTP As FtpWebResponse
        Do
            Success = False
            Try
                Dim FTPReq As FtpWebRequest = OpenFTPConnection(remoteFileURI)
                FTPReq.Method = WebRequestMethods.Ftp.DeleteFile
                responseFTP = CType(FTPReq.GetResponse, FtpWebResponse)

                If responseFTP.StatusCode = FtpStatusCode.FileActionOK Then Success = True Else retries = retries + 1
                responseFTP.Close()
            Catch ex As Exception
                retries = retries + 1
                ErrorMessage = "FTPDeleteFile : " & ex.Message
            End Try
        Loop Until retries > MaxRetries Or Success = True

        Return Success
    End Function

    Public Function FTPRenameFile(ByVal remoteFileURI As String, ByVal remoteNewFileNameOnly As String) As Boolean
        Dim retries As Integer
        Dim MaxRetries As Integer
        Dim Success As Boolean

        MaxRetries = 2
        retries = 1
        Dim responseFTP As FtpWebResponse

        Do
            Success = False
            Try
                Dim FTPReq As FtpWebRequest = OpenFTPConnection(remoteFileURI)
                FTPReq.Method = WebRequestMethods.Ftp.Rename
                FTPReq.RenameTo = remoteNewFileNameOnly
                responseFTP = CType(FTPReq.GetResponse, FtpWebResponse)

                If responseFTP.StatusCode = FtpStatusCode.FileActionOK Then Success = True Else retries = retries + 1
                responseFTP.Close()
            Catch ex As Exception
                retries = retries + 1
                ErrorMessage = "FTPRenameFile : " & ex.Message
            End Try
        Loop Until retries > MaxRetries Or Success = True

        Return Success

    End Function

    ''' <summary>
    ''' Creates a subfolder of URIFolder, but only when a listing is ready; without one it returns
    ''' False and sends nothing. A name already listed as a folder returns True without a request.
    ''' Otherwise MKD is tried up to twice. Status 257 (PathnameCreated) counts as success, and a
    ''' 550 reply is taken as the folder already existing.
    ''' </summary>
    Public Function FTPCreateDirectory(ByVal remoteDirectoryName As String) As Boolean
        Dim retries As Integer
        Dim MaxRetries As Integer
        Dim Success As Boolean
        Dim remoteDIRURI As String

        MaxRetries = 2
        retries = 1
        Success = False
        remoteDIRURI = Host & URIFolder & "/" & remoteDirectoryName

        Dim responseFTP As FtpWebResponse
        If WaitForDirListToDownload() Then
            If FolderExistsOnline(remoteDirectoryName, "", False) = False Then
                Do
                    Try
                        Dim FTPReq As FtpWebRequest = OpenFTPConnection(remoteDIRURI)
                        FTPReq.Method = WebRequestMethods.Ftp.MakeDirectory
                        responseFTP = CType(FTPReq.GetResponse, FtpWebResponse)

                        If responseFTP.StatusCode = FtpStatusCode.PathnameCreated Then Success = True Else retries = retries + 1
                        responseFTP.Close()
                    Catch webex As WebException
                        If webex.Response IsNot Nothing Then Console.WriteLine(CType(webex.Response, FtpWebResponse).StatusCode)
                        If webex.Response IsNot Nothing AndAlso CType(webex.Response, FtpWebResponse).StatusCode = 550 Then  'folder already exists
                            Success = True
                            Exit Do
                        Else
                            retries = retries + 1
                            ErrorMessage = "FTPCreateDirectory (webex) : " & webex.Message
                        End If
                    Catch ex As Exception
                        retries = retries + 1
                        ErrorMessage = "FTPCreateDirectory (ex) : " & ex.Message
                    End Try

                Loop Until retries > MaxRetries Or Success = True
            Else
                Success = True
            End If
        End If
        Return Success

    End Function

    ''' <summary>
    ''' Reads the free space of the drive that holds the path, found through its root (e.g. "C:\").
    ''' On any failure it shows a message box and returns -1.
    ''' </summary>
    Private Function GetFreeDiskSpace(ByVal DirectoryPath As String) As Long
        Dim DirectoryFreeDiskSpace As Long
        Dim driveletter As String
        GetFreeDiskSpace = -1
        Try
            driveletter = System.IO.Path.GetPathRoot(DirectoryPath)
            DirectoryFreeDiskSpace = My.Computer.FileSystem.GetDriveInfo(driveletter).AvailableFreeSpace
            GetFreeDiskSpace = DirectoryFreeDiskSpace
        Catch ex As Exception
            MsgBox("GetFreeDiskSpace (" & DirectoryPath & "): " & ex.Message)
            GetFreeDiskSpace = -1
        End Try
    End Function

    ''' <summary>
    ''' The comparison is strict, so 500 bytes free against 500 required gives False. When the free
    ''' space can't be read, the result is True, so a failed measurement doesn't block a download.
    ''' </summary>
    Private Function HasDiskEnoughFreeSpace(ByVal DirectoryPath As String, ByVal SpaceRequired As Long) As Boolean
        Dim DirectoryFreeDiskSpace As Long
        Try
            DirectoryFreeDiskSpace = GetFreeDiskSpace(DirectoryPath)
            If (DirectoryFreeDiskSpace <> -1) Then
                If (DirectoryFreeDiskSpace > SpaceRequired) Then HasDiskEnoughFreeSpace = True Else HasDiskEnoughFreeSpace = False
            Else
                HasDiskEnoughFreeSpace = True
            End If
        Catch ex As Exception
            MsgBox("HasDiskEnoughFreeSpace : " & ex.Message)
            HasDiskEnoughFreeSpace = True
        End Try
    End Function

    ''' <summary>
    ''' Dispatcher. Only when both HTTP flags are set does it build an HTTP URL, from this
    ''' instance's HTTPHost and remotePath or, when a secondary instance is given, from that
    ''' instance's HTTPHost and current folder, and hand the transfer to HttpDownloader. In all
    ''' other cases the FTP-based FTPDownloadFileOldWorking runs. FileDidNotNeedDownloading is
    ''' filled only on the HTTP path.
    ''' </summary>
    Public Function FTPDownloadFile(ByVal remoteFileName As String, ByVal remotePath As String, ByVal localFileName As String, ByVal localPath As String, ByVal DownloadBehaviour As DownloadMethods, UseOnlyDirList As Boolean, ByRef WasCancelled As Boolean, ShowCancelButton As Boolean, Optional ByVal ShowProgress As Boolean = True, Optional ByVal LocalStorePath As String = "", Optional ByVal SecondaryFTP As FtpFileDownloader = Nothing, Optional ByVal UseSecondaryFTPEvenIfFileExists As Boolean = False, Optional ByRef FileDidNotNeedDownloading As Boolean = False) As Boolean
        If UseHTTPDownload = True AndAlso OverrideFTPFileDownloadWithHttpFileDownload Then
            FTPDownloadFile = False

            Try


                ' With an empty argument, Exit Try skips the transfer and the function ends with
                ' the False assigned above.
                If (remoteFileName = "" Or remotePath = "" Or localFileName = "" Or localPath = "") Then Exit Try

                If LocalStorePath = "" Then
                    LocalStorePath = localPath
                End If
                Dim RemoteFullHTTPPath As String
                If SecondaryFTP Is Nothing Then
                    RemoteFullHTTPPath = HTTPHost & remotePath & "/" & remoteFileName
                Else
                    RemoteFullHTTPPath = SecondaryFTP.HTTPHost & SecondaryFTP.GetCurrentURIFolder & "/" & remoteFileName
                End If

                Dim myHttpDownloader As New HttpDownloader
                If SecondaryFTP Is Nothing Then
                    ' The downloader takes its debug mode and code page from the instance whose
                    ' host the URL was built from.
                    myHttpDownloader.DebugMode = DebugMode
                    myHttpDownloader.HTTPUrlEncoding = HTTPUrlEncoding
                Else
                    myHttpDownloader.DebugMode = SecondaryFTP.DebugMode
                    myHttpDownloader.HTTPUrlEncoding = SecondaryFTP.HTTPUrlEncoding

                End If
                Dim mydownload As Boolean = myHttpDownloader.HTTPDownloadFile(RemoteFullHTTPPath, LocalStorePath, localFileName, True, localPath, True, ShowProgress, ShowCancelButton, WasCancelled, FileDidNotNeedDownloading)
                ' The registry status value is set back to "Idle" after the HTTP path, as it is at
                ' the end of the FTP path.
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GartaNix", "DownloadStatus", "Idle")

                Return mydownload
            Catch ex As Exception
                ErrorMessage = "FTPDownloadFile : " & ex.Message

                Exit Try

            End Try
        Else
            ' The older path receives no FileDidNotNeedDownloading argument, so the caller's ByRef
            ' value is left as the caller set it.
            Return FTPDownloadFileOldWorking(remoteFileName, remotePath, localFileName, localPath, DownloadBehaviour, UseOnlyDirList, WasCancelled, ShowCancelButton, ShowProgress, LocalStorePath, SecondaryFTP, UseSecondaryFTPEvenIfFileExists)
        End If
    End Function

    ''' <summary>
    ''' First it decides whether to download from DownloadBehaviour. Each attempt then reads the
    ''' size and date (unless the decision already supplied them), checks disk space, and transfers
    ''' into a uniquely named temporary file in LocalStorePath, either through HttpDownloader or
    ''' over an FTP stream. A complete transfer replaces the local file through a rename, and the
    ''' file's CreationTime is set to the server time. Finally a secondary mirror is tried when the
    ''' file is still missing or empty.
    ''' </summary>
    Public Function FTPDownloadFileOldWorking(ByVal remoteFileName As String, ByVal remotePath As String, ByVal localFileName As String, ByVal localPath As String, ByVal DownloadBehaviour As DownloadMethods, UseOnlyDirList As Boolean, ByRef WasCancelled As Boolean, ShowCancelButton As Boolean, Optional ByVal ShowProgress As Boolean = True, Optional ByVal LocalStorePath As String = "", Optional ByVal SecondaryFTP As FtpFileDownloader = Nothing, Optional ByVal UseSecondaryFTPEvenIfFileExists As Boolean = False) As Boolean
        'Remote path does not have the domain name/ its the full path !
        Dim LocalFileNamePath As String
        Dim LocalStoreFileNamePath As String
        Dim LocalFileNamePathTemp As String
        Dim LocalFileNameTempOnly As String
        Dim remotePathAndFileName As String
        Dim FTPReq As FtpWebRequest
        Dim errMarker As String = "x"
        Dim FileDownloaded As Boolean
        Dim ConnectingToFTP As Boolean
        Dim TotalFileSize As Long = 0
        Dim TotalFileTime As Date = #1/1/1800#
        Dim FileNotFound As Boolean
        Dim ShouldIDownload As Boolean = False
        Dim TimeNow, StartTime As Date
        Dim deltaseconds, deltaBytes, AverageTransferRate As Long
        Dim TimeNowWhenLastUploaded As Date
        Dim CheckoutCounter As Short
        Dim MaxCheckoutCounter As Short = 2
        Dim BytesDownloadedTotal As Long = 0
        Dim httpdl As HttpDownloader
        ' In debug mode a topmost wait window names the file being processed.
        If DebugMode Then
            Dim mywait As New frmTools.WaitForm("FTPDownloadFileOldWorking : " & remoteFileName, 5, False, 0, 100, 0.85)
            mywait.TopMost = True
            mywait.Show()
        End If


        Dim StuckedAt500 As Boolean
        FileDownloaded = False
        StuckedAt500 = False
        WasCancelled = False
        TimeNow = Date.Now

        Dim MaxSecondsToWaitBeforeThrowingErrorFor500ErrorNotReplyingFromFTPServer As Integer = 30

        If Not (remoteFileName = "" Or remotePath = "" Or localFileName = "" Or localPath = "") Then

            LocalFileNamePath = localPath & "\" & localFileName
            If LocalStorePath = "" Then
                LocalStorePath = localPath
            End If
            LocalStoreFileNamePath = LocalStorePath & "\" & localFileName
            ' The temporary name is "zFD_" + name + the unpadded year, month, day, hour, minute
            ' and second, then Ticks. Ticks make names differ between calls. The file lives in
            ' LocalStorePath, so renaming it later produces LocalStoreFileNamePath.
            LocalFileNameTempOnly = "zFD_" & localFileName & Date.Now.Year & Date.Now.Month & Date.Now.Day & Date.Now.Hour & Date.Now.Minute & Date.Now.Second & Date.Now.Ticks
            LocalFileNamePathTemp = LocalStorePath & "\" & LocalFileNameTempOnly
            FileNotFound = False
            ' With UseOnlyDirList, the wait lets any listing download still in progress finish
            ' before the name lookup below.
            If UseOnlyDirList Then
                'first check if file is in dir-list
                WaitForDirListToDownload()
            End If
            ' The server spelling is used for the FTP and HTTP addresses, while the local file
            ' keeps localFileName.
            remoteFileName = GetRemoteFileNameAsStored(remoteFileName)
            remotePathAndFileName = Host & remotePath & "/" & remoteFileName

            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GartaNix", "DownloadStatus", "Downloading")

            ' In HTTP mode the progress window is held back. It is reopened below only for files
            ' above 10,000 bytes, and ShowProgress is restored near the end.
            Dim ProgressOriginalBeforeHTTPTest As Boolean = ShowProgress
            If UseHTTPDownload Then ShowProgress = False
            If (ShowProgress) Then

                DownloadForm = New DownloadProgress(ShowCancelButton)
                DownloadForm.DownloadCanceled = False
            End If

            Console.WriteLine(Now() & " : Έλεγχος αν πρέπει να γίνει η λήψη " & remoteFileName)
            ' ReplaceLocalFileIfOlder asks ShouldIDownloadFile. With a listing ready, the listing
            ' is used without online checks; with no listing and UseOnlyDirList False, online
            ' checks are allowed. With no listing and UseOnlyDirList True, ShouldIDownload stays
            ' False and nothing is downloaded.
            If DownloadBehaviour = DownloadMethods.ReplaceLocalFileIfOlder Then
                If WaitForDirListToDownload() Then
                    ShouldIDownload = ShouldIDownloadFile(localFileName, localPath, remoteFileName, remotePath, , TotalFileTime, TotalFileSize)
                ElseIf UseOnlyDirList = False Then
                    If (ShowProgress) Then
                        DownloadForm.Visible = True
                        DownloadForm.TimeLeft.Text = "Έλεγχος αν είναι απαραίτητη η λήψη του αρχείου ..."
                    End If
                    ShouldIDownload = ShouldIDownloadFile(localFileName, localPath, remoteFileName, remotePath, True, TotalFileTime, TotalFileSize)
                End If

                ' Set when the decision step returned a real date and a size above zero. The
                ' attempt loop then reuses those values instead of querying MDTM and SIZE again.
                If TotalFileTime > #1/1/1800# And TotalFileSize > 0 Then
                    FileNotFound = True
                End If
            ElseIf DownloadBehaviour = DownloadMethods.ReplaceLocalFileAlways Then
                ShouldIDownload = True
            ElseIf DownloadBehaviour = DownloadMethods.DoNotReplaceLocalFileIfExists Then
                ' DoNotReplaceLocalFileIfExists looks at localPath, not LocalStorePath.
                If My.Computer.FileSystem.FileExists(LocalFileNamePath) Then
                    ShouldIDownload = False
                Else
                    ShouldIDownload = True
                End If
            End If

            If ShouldIDownload Then

                If (ShowProgress) Then
                    DownloadForm.Visible = True
                    DownloadForm.TimeLeft.Text = ("Προετοιμασία για λήψη ...")
                    DownloadForm.Update()
                End If

                CheckoutCounter = 1
                Do
                    ConnectingToFTP = True

                    ' Without known values, each attempt asks MDTM and SIZE. A failed SIZE leaves
                    ' TotalFileSize at -1, which the disk check accepts.
                    If Not FileNotFound Then
                        If (ShowProgress) Then

                            DownloadForm.TimeLeft.Text = ("Λήψη ημερομηνίας αρχείου ...")
                            DownloadForm.Update()
                        End If
                        TotalFileTime = GetFTPFileDateTime(remotePathAndFileName)
                        If (ShowProgress) Then

                            DownloadForm.TimeLeft.Text = ("Λήψη μεγέθους αρχείου ...")
                            DownloadForm.Update()
                        End If
                        TotalFileSize = GetFTPFileSize(remotePathAndFileName)
                    End If

                    ' The disk check is made on localPath against the expected size.
                    If HasDiskEnoughFreeSpace(localPath, TotalFileSize) Then

                        If UseHTTPDownload_ Then
                            Try
                                Dim TotalLength As Integer = 0
                                Dim CurrentLength As Integer = 0
                                Dim MyTimeNow As Date = Now
                                Dim sleepInterval As Integer = 5 'Seconds without progress before giving up this attempt

                                ' The poll interval scales with size at 2000 ms per 100,000,000
                                ' bytes, clamped to 10..2000 ms. Examples: 50,000,000 bytes poll
                                ' every 1000 ms, and 100,000 bytes give 2 ms, raised to 10.
                                Dim Maxsleeptime As Integer = 2000 * ((TotalFileSize * 1) / (100000000))

                                Dim limitFileSize As Integer = 10000

                                If Maxsleeptime < 10 Then Maxsleeptime = 10
                                If Maxsleeptime > 2000 Then Maxsleeptime = 2000

                                ' Progress is shown only when the caller asked for it and the file
                                ' exceeds limitFileSize. A new window replaces any earlier one so
                                ' it appears in front.
                                If ProgressOriginalBeforeHTTPTest And TotalFileSize > limitFileSize Then
                                    ShowProgress = True
                                    If Not DownloadForm Is Nothing Then
                                        DownloadForm.Close()
                                    End If
                                    DownloadForm = New DownloadProgress(ShowCancelButton)
                                    DownloadForm.Visible = True
                                    DownloadForm.DownloadCanceled = False
                                    DownloadForm.BringToFront()
                                    DownloadForm.Update()
                                End If

                                If (ShowProgress) Then

                                    DownloadForm.TimeLeft.Text = "Λήψη " & remoteFileName & " ..."
                                    DownloadForm.Update()
                                    DownloadForm.ProgressBar1.Minimum = 0
                                    If TotalFileSize > 0 Then
                                        DownloadForm.ProgressBar1.Maximum = TotalFileSize
                                    Else
                                        DownloadForm.ProgressBar1.Maximum = 1
                                    End If
                                    DownloadForm.ProgressBar1.Value = 0
                                End If

                                ' A known size above zero allows up to four attempts, with pauses
                                ' of 2, 4 and 6 seconds before the second, third and fourth. A
                                ' size of 0 or -1 creates an empty temporary file instead.
                                If TotalFileSize > 0 Then
                                    Dim HttpRetryCount As Integer = 4

                                    For retries As Integer = 1 To CInt(HttpRetryCount)
                                        If (retries > 1) Then
                                            httpdl = Nothing
                                            Threading.Thread.Sleep((retries - 1) * 2000)
                                        End If

                                        httpdl = New HttpDownloader
                                        httpdl.DebugMode = DebugMode
                                        httpdl.HTTPUrlEncoding = HTTPUrlEncoding_

                                        ' The temporary file is written by HttpDownloader. The
                                        ' loop below learns the progress only by reading that
                                        ' file's length from disk.
                                        If httpdl.HttpDownloadFileAsync(remoteFileName, HTTPHost & remotePath, LocalFileNamePathTemp) Then
                                            StopFTPDownloadInProgr = False
                                            Console.WriteLine(Now() & " : Εκκίνηση λήψης (#" & retries & ") " & remoteFileName)
                                            WasCancelled = False
                                            ConnectingToFTP = True 'so if downloading hangs due to net, the program continues testing the progress
                                            ' Polling ends when the file reaches the expected
                                            ' size, when it stops growing for more than 5 seconds,
                                            ' on cancel, when the downloader reports completion,
                                            ' or when a stop is requested.
                                            Do While CurrentLength < TotalFileSize And ConnectingToFTP = True And WasCancelled = False And httpdl.DownloadCompleted = False And StopFTPDownloadInProgr = False
                                                Threading.Thread.Sleep(Maxsleeptime)

                                                Application.DoEvents()
                                                CurrentLength = My.Computer.FileSystem.GetFileInfo(LocalFileNamePathTemp).Length()

                                                If TotalLength <> CurrentLength Then
                                                    If (ShowProgress) Then

                                                        DownloadForm.ProgressBar1.Value = CurrentLength
                                                        DownloadForm.Update()
                                                    End If
                                                    TotalLength = CurrentLength
                                                    MyTimeNow = Now
                                                End If

                                                ' A stall ends this attempt with ConnectingToFTP
                                                ' False, and the For loop moves on to the next
                                                ' retry. If the last retry also stalls, the outer Do
                                                ' loop ends as well.
                                                If DateDiff(DateInterval.Second, MyTimeNow, Now) > sleepInterval Then
                                                    ConnectingToFTP = False
                                                End If
                                                If ShowProgress Then
                                                    If DownloadForm.DownloadCanceled = True Then
                                                        ConnectingToFTP = False
                                                        WasCancelled = True
                                                    End If
                                                End If
                                            Loop

                                            ' The downloader is asked to stop however the polling
                                            ' ended, so a stalled transfer doesn't keep writing
                                            ' into the temporary file.
                                            httpdl.CancelDownloadAsync()
                                        End If
                                        ' ConnectingToFTP still True means the attempt ended
                                        ' without a stall, so no more retries are needed.
                                        If ConnectingToFTP Then Exit For

                                        If WasCancelled Then Exit For
                                    Next
                                Else
                                    Dim fs As System.IO.FileStream
                                    fs = System.IO.File.Create(LocalFileNamePathTemp, 1)
                                    fs.Close()
                                    fs.Dispose()
                                    CurrentLength = TotalFileSize
                                End If

                                Console.WriteLine(Now() & " : Τέλος λήψης " & remoteFileName)
                                If CurrentLength > 0 Then
                                    TotalKBDownloaded += CurrentLength / 1024 + 1
                                End If
                                Console.WriteLine(Now() & ": Διαγραφή παλιού αρχείου και μετονομασία νέου που κατέβηκε (έναρξη)" & remoteFileName)
                                ' The local file is replaced only by a whole download: not after a stall, a cancel or a
                                ' failed size lookup (-1), which leave the temp file partial or empty.
                                Dim HttpDownloadEnded As Boolean = ConnectingToFTP And Not WasCancelled And Not StopFTPDownloadInProgr And TotalFileSize >= 0
                                ' The old local file is deleted only after a whole download, so a
                                ' failed attempt leaves the previous copy in place.
                                If HttpDownloadEnded AndAlso My.Computer.FileSystem.FileExists(LocalStoreFileNamePath) Then My.Computer.FileSystem.DeleteFile(LocalStoreFileNamePath)

                                Dim HttpRenameSuccess As Boolean = HttpDownloadEnded
                                Dim HttpRenameretries As Integer = 1
                                Dim RenamingretriesMax As Integer = 3
                                ' Up to three rename attempts, 100 ms apart, cover a temporary
                                ' file briefly kept open by the downloader.
                                Do
                                    Try
                                        If Not HttpDownloadEnded Then Exit Do
                                        ' RenameFile takes a bare name, so the temporary file in
                                        ' LocalStorePath becomes LocalStoreFileNamePath.
                                        My.Computer.FileSystem.RenameFile(LocalFileNamePathTemp, localFileName)
                                        HttpRenameSuccess = True
                                    Catch ex As Exception
                                        HttpRenameSuccess = False
                                        Threading.Thread.Sleep(100)
                                        HttpRenameretries += 1
                                    End Try
                                Loop Until HttpRenameSuccess Or HttpRenameretries > RenamingretriesMax

                                ' CreationTime is set to the server time so the CreationTime
                                ' comparisons in ShouldIDownloadFile and ShouldIDownloadFileHTTP
                                ' match the server date on the next check.
                                If HttpRenameSuccess Then
                                    Dim setcreationdate As Date = Now()
                                    Try
                                        If IsDate(TotalFileTime) Then setcreationdate = TotalFileTime
                                    Catch ex As Exception
                                        setcreationdate = Now()
                                    End Try
                                    My.Computer.FileSystem.GetFileInfo(LocalStoreFileNamePath).CreationTime = setcreationdate
                                    FileDownloaded = True
                                Else
                                    ' A failed rename or an incomplete download leaves a temporary
                                    ' file, which is removed after a short pause.
                                    Threading.Thread.Sleep(500)
                                    If My.Computer.FileSystem.FileExists(LocalFileNamePathTemp) Then My.Computer.FileSystem.DeleteFile(LocalFileNamePathTemp)
                                End If
                            Catch ex As Exception
                                MsgBox("FileDownloader.FTPDownloadFile (HTTPDownload) : " & ex.Message)
                                ErrorMessage = "FileDownloader.FTPDownloadFile (HTTPDownload) : " & ex.Message
                            End Try

                            Console.WriteLine(Now() & ": Διαγραφή παλιού αρχείου και μετονομασία νέου που κατέβηκε (λήξη)" & remoteFileName)
                            ' Each pass through the HTTP branch adds one to the counter, so it
                            ' runs at most twice (1 to 2, then 2 to 3) before the loop condition
                            ' stops it.
                            CheckoutCounter += 1

                        Else

                            ' Plain FTP branch: one RETR request per attempt, streamed into the
                            ' temporary file.
                            FTPReq = OpenFTPConnection(remotePathAndFileName)
                            If Not (FTPReq Is Nothing) Then
                                FTPReq.Method = WebRequestMethods.Ftp.DownloadFile

                                If (ShowProgress) Then
                                    DownloadForm.Visible = True
                                    DownloadForm.TimeLeft.Text = ("Εκκίνηση λήψης ...")

                                    DownloadForm.Update()
                                End If
                                If (ShowProgress) Then
                                    DownloadForm.ProgressBar1.Minimum = 0
                                    If TotalFileSize > 0 Then
                                        DownloadForm.ProgressBar1.Maximum = TotalFileSize
                                    Else
                                        DownloadForm.ProgressBar1.Maximum = 1
                                    End If
                                    DownloadForm.ProgressBar1.Value = 0
                                End If

                                errMarker = "d.1"
                                Try
                                    ' The stop flag is cleared here so that only a stop requested
                                    ' during this transfer ends it.
                                    StopFTPDownloadInProgr = False

                                    Using FTPResponse As FtpWebResponse = CType(FTPReq.GetResponse(), FtpWebResponse)

                                        errMarker = "d.2"

                                        Dim StreamResponse As Stream = FTPResponse.GetResponseStream()
                                        Using StreamResponse

                                            errMarker = "d.3"
                                            Dim FileStreamWrite As FileStream = New FileStream(LocalFileNamePathTemp, FileMode.Create)

                                            Using FileStreamWrite

                                                errMarker = "d.4"
                                                ' The buffer is 5% of the file size, clamped to a
                                                ' 2048..50001-byte array. Examples: 200,000 bytes
                                                ' give a bound of 10,000; 5,000,000 bytes give
                                                ' 250,000, capped at 50,000.
                                                Dim buffersize As Integer = CInt(TotalFileSize * 0.05) '5% of the file-size as buffer size
                                                If buffersize < 2048 Then
                                                    buffersize = 2047
                                                ElseIf buffersize > 50000 Then
                                                    buffersize = 50000
                                                End If
                                                Dim buffer(buffersize) As Byte
                                                Dim bytesReadCount As Integer = 0
                                                If (ShowProgress) Then
                                                    DownloadForm.TimeLeft.Text = ("Λήψη " & remoteFileName & " ...")
                                                    DownloadForm.Update()
                                                End If
                                                StartTime = Date.Now
                                                TimeNowWhenLastUploaded = Date.Now
                                                Do
                                                    bytesReadCount = StreamResponse.Read(buffer, 0, buffer.Length)

                                                    errMarker = "d.5 : BytesDownloaded = " & BytesDownloadedTotal
                                                    BytesDownloadedTotal = BytesDownloadedTotal + bytesReadCount
                                                    If (ShowProgress) Then Application.DoEvents()
                                                    FileStreamWrite.Write(buffer, 0, bytesReadCount)
                                                    errMarker = "d.6 : BytesDownloaded = " & BytesDownloadedTotal
                                                    If (ShowProgress) Then
                                                        If (DownloadForm.ProgressBar1.Value + bytesReadCount <= DownloadForm.ProgressBar1.Maximum) Then
                                                            DownloadForm.ProgressBar1.Value = DownloadForm.ProgressBar1.Value + bytesReadCount
                                                        Else
                                                            DownloadForm.ProgressBar1.Value = DownloadForm.ProgressBar1.Maximum
                                                        End If

                                                        deltaseconds = DateDiff(DateInterval.Second, StartTime, Date.Now)
                                                        If (deltaseconds > 5) And (DateDiff(DateInterval.Second, TimeNowWhenLastUploaded, Date.Now) >= 1) Then
                                                            'time has passed since last time check and we have downloaded a new file-chunk
                                                            deltaBytes = TotalFileSize - DownloadForm.ProgressBar1.Value

                                                            ' Integer division gives whole bytes per second.
                                                            ' Rates above 100,000 are shown in MB/sec, above
                                                            ' 1000 in KB/sec, otherwise in bytes/sec. Example:
                                                            ' 2,000,000 bytes after 8 s give 250,000 B/s, shown
                                                            ' as 0.24 MB/sec.
                                                            If deltaseconds <> 0 Then
                                                                AverageTransferRate = DownloadForm.ProgressBar1.Value \ deltaseconds
                                                            End If

                                                            If AverageTransferRate = 0 Then AverageTransferRate = 1  'to avoid a overflow error

                                                            Dim SecondsLeftToFinish As Long = deltaBytes \ AverageTransferRate
                                                            If AverageTransferRate > 1000 * 100 Then
                                                                Dim MBPerSecAverage As Double = 0
                                                                MBPerSecAverage = AverageTransferRate / 1024 / 1024
                                                                DownloadForm.TimeLeft.Text = SecondsLeftToFinish & " δευτερόλεπτα απομένουν" & " (" & Math.Round(MBPerSecAverage, 2) & " MB/sec)"
                                                            ElseIf AverageTransferRate > 1000 Then
                                                                Dim KBPerSecAverage As Double = 0
                                                                KBPerSecAverage = AverageTransferRate / 1024
                                                                DownloadForm.TimeLeft.Text = SecondsLeftToFinish & " δευτερόλεπτα απομένουν" & " (" & Math.Round(KBPerSecAverage, 2) & " KB/sec)"
                                                            Else
                                                                DownloadForm.TimeLeft.Text = SecondsLeftToFinish & " δευτερόλεπτα απομένουν" & " (" & AverageTransferRate & " bytes/sec)"
                                                            End If
                                                            TimeNowWhenLastUploaded = Date.Now
                                                        End If

                                                        DownloadForm.Update()
                                                    End If
                                                    If (ShowProgress) Then
                                                        Application.DoEvents()
                                                        If (DownloadForm.DownloadCanceled = True) Then
                                                            ConnectingToFTP = False
                                                            WasCancelled = True
                                                        End If
                                                    End If

                                                Loop Until bytesReadCount = 0 Or StopFTPDownloadInProgr Or ConnectingToFTP = False

                                                ' The KB counter is updated once, after the read
                                                ' loop, so a stopped and restarted download in the
                                                ' same session isn't counted twice.
                                                If BytesDownloadedTotal > 0 Then
                                                    'Download count is now set on completion to avoid showing errors
                                                    ' whenever a download is stopped and resumed during a download session
                                                    Me.TotalKBDownloaded += Int(BytesDownloadedTotal / 1024) + 1
                                                End If

                                                errMarker = "d.7"
                                                StreamResponse.Close()
                                                errMarker = "d.8"
                                                FileStreamWrite.Flush()
                                                FileStreamWrite.Close()
                                                errMarker = "d.9"
                                            End Using
                                            StreamResponse.Close()
                                            errMarker = "d.10"
                                        End Using
                                        FTPResponse.Close()
                                        errMarker = "d.11"
                                    End Using

                                    ' A full read that wasn't stopped replaces the old file. The
                                    ' renamed file is then checked against the expected size; on a
                                    ' mismatch the new file is deleted and the attempt counts as
                                    ' failed. When the sizes match, CreationTime is set to the
                                    ' server time.
                                    If ConnectingToFTP = True And Not StopFTPDownloadInProgr Then
                                        If My.Computer.FileSystem.FileExists(LocalStoreFileNamePath) Then
                                            My.Computer.FileSystem.DeleteFile(LocalStoreFileNamePath)
                                        End If
                                        My.Computer.FileSystem.RenameFile(LocalFileNamePathTemp, localFileName)
                                        If My.Computer.FileSystem.GetFileInfo(LocalStoreFileNamePath).Length = TotalFileSize Then
                                            My.Computer.FileSystem.GetFileInfo(LocalStoreFileNamePath).CreationTime = TotalFileTime
                                        Else
                                            ConnectingToFTP = False
                                            My.Computer.FileSystem.DeleteFile(LocalStoreFileNamePath)
                                        End If
                                    Else
                                        ' After a cancel or a stop, only the temporary file is
                                        ' removed, so the old local copy stays.
                                        My.Computer.FileSystem.DeleteFile(LocalFileNamePathTemp)
                                    End If

                                    FileDownloaded = ConnectingToFTP
                                Catch webex As WebException
                                    ErrorMessage = "FileDownload.FTPDownloadFile (WebException) : [ " & errMarker & " ] : " & webex.Message
                                    If My.Computer.FileSystem.FileExists(LocalFileNamePathTemp) Then
                                        My.Computer.FileSystem.DeleteFile(LocalFileNamePathTemp)
                                    End If

                                    If BytesDownloadedTotal > 0 Then
                                        TotalKBDownloaded += Int(BytesDownloadedTotal / 1024) + 1
                                    End If

                                    ' Errors are sorted by the status number in the message text,
                                    ' the same way as for uploads. 530 is waited out for 30
                                    ' seconds, 425 is retried without counting, and any other
                                    ' error adds a failed attempt.
                                    If Not (webex.Message.Contains("425") Or webex.Message.Contains("530")) Then
                                        CheckoutCounter = CheckoutCounter + 1
                                    ElseIf webex.Message.Contains("530") Then
                                        'This is usually when the server is in the process of restarting itself
                                        If (ShowProgress) Then DownloadForm.TimeLeft.Text = ("Αναμονή για επανέναρξη του server ...")
                                        Application.DoEvents()
                                        Threading.Thread.Sleep(30000)
                                        TimeNow = Date.Now
                                    Else
                                        'It is a 425 connection error, try again
                                        If (ShowProgress) Then
                                            DownloadForm.TimeLeft.Text = ("Επανεκκίνηση λήψης ...")
                                            DownloadForm.Update()

                                        End If

                                    End If
                                Catch ex As Exception
                                    ' An unexpected exception is shown only in debug mode. Setting
                                    ' the counter past the maximum ends the retries.
                                    If DebugMode Then MsgBox("FileDownload.FTPDownloadFile (Exception) : [ " & errMarker & " ] : " & ex.Message)
                                    CheckoutCounter = MaxCheckoutCounter + 1

                                End Try
                            End If
                        End If
                    Else
                        'In that case there is not enough disk space
                        MsgBox("Δεν υπάρχει αρκετός χώρος στο αποθηκευτικό μέσο που έχετε κάνει εγκατάσταση. Ελευθερώστε χώρο ή εγκαταστήστε το πρόγραμμα σε ένα διαφορετικό αποθηκευτικό μέσο. Το αρχείο δεν μπορεί ν' αποθηκευτεί.", MsgBoxStyle.Critical)
                    End If

                    ' After more than 30 seconds since TimeNow (reset after each 530 wait), the
                    ' loop stops whatever counts remain.
                    If DateDiff(DateInterval.Second, TimeNow, Date.Now) > MaxSecondsToWaitBeforeThrowingErrorFor500ErrorNotReplyingFromFTPServer Then
                        StuckedAt500 = True
                    End If
                Loop Until FileDownloaded Or (CheckoutCounter > MaxCheckoutCounter) Or Not ConnectingToFTP Or StuckedAt500
            End If

            If ShowProgress Then
                DownloadForm.Close()

            End If
            If UseHTTPDownload Then ShowProgress = ProgressOriginalBeforeHTTPTest


            'A second chance to look for the file on a mirror, if one has been set up
            If UseSecondaryFTPEvenIfFileExists = True OrElse My.Computer.FileSystem.FileExists(LocalStoreFileNamePath) = False OrElse My.Computer.FileSystem.GetFileInfo(LocalStoreFileNamePath).Length = 0 Then
                If SecondaryFTP IsNot Nothing Then
                    Dim FileDidNotNeedDownloading As Boolean = False
                    ' The mirror uses its own current folder, but the name already resolved
                    ' through this instance's listing.
                    If SecondaryFTP.FTPDownloadFile(remoteFileName, SecondaryFTP.GetCurrentURIFolder, localFileName, localPath, DownloadBehaviour, UseOnlyDirList, WasCancelled, ShowCancelButton, ShowProgress, LocalStorePath, Nothing, UseSecondaryFTPEvenIfFileExists, FileDidNotNeedDownloading) = True Then
                        FileDownloaded = True
                    End If
                End If
            End If

            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GartaNix", "DownloadStatus", "Idle")

            FTPDownloadFileOldWorking = FileDownloaded
        Else
            FTPDownloadFileOldWorking = False
        End If


    End Function

    ''' <summary>
    ''' Returns True when a parsed listing is available, and False when the connectivity check
    ''' reports no connection. If a listing thread has been started, it polls every 500 ms until the
    ''' listing is ready or the thread has ended. When no listing download was started and none is
    ''' ready, it returns False without waiting. Once the listing is ready, the call returns at
    ''' once.
    ''' </summary>
    Public Function WaitForDirListToDownload() As Boolean

        If onlineDateTime.IsInternetConnectionOn = True Then
            Dim DirListDownloadedE As Boolean
            Dim DirListDownloadThreadStopped As Boolean

            DirListDownloadedE = False
            DirListDownloadThreadStopped = False

            Try
                WaitForDirListToDownload = False

                If DirListIsDownloaded = False Then
                    If DirListIsDownloading = True Then
                        Do Until DirListDownloadedE = True Or DirListDownloadThreadStopped = True
                            Threading.Thread.Sleep(500)
                            DirListDownloadedE = DirListIsDownloaded
                            If DirListDownloadThread.IsAlive = False Then DirListDownloadThreadStopped = True
                        Loop
                        If DirListDownloadedE = True Then WaitForDirListToDownload = True
                    End If
                Else
                    WaitForDirListToDownload = True
                End If
            Catch ex As Exception
                ErrorMessage = "WaitForDirListToDownlad : " & ex.Message
                Exit Try

            End Try
        Else
            ErrorMessage = "WaitForDirListToDownlad : No internet connection detected."
            Return False
        End If
    End Function

    ''' <summary>
    ''' Runs only after SetURI has set a non-empty folder or file. DirListIsDownloaded is cleared
    ''' first, so callers wait for the new listing instead of using the previous one. With
    ''' RunAsThread False, the listing is fetched and parsed on the caller's thread before
    ''' returning.
    ''' </summary>
    Public Function DownloadDirList(Optional ByVal UseReadyOnlineDirListFilesIfAvailable As Boolean = True, Optional ByVal RunAsThread As Boolean = True) As Boolean
        If URISet Then
            Me.UseReadyOnlineDirListFilesIfAvailable = UseReadyOnlineDirListFilesIfAvailable
            If RunAsThread Then
                DirListIsDownloaded = False
                DirListDownloadThread = New Threading.Thread(AddressOf DownloadDirListThread)
                DirListDownloadThread.Start()
                DirListIsDownloading = True
            Else
                DirListIsDownloaded = False
                DownloadDirListThread()
                DirListIsDownloading = True
            End If

        End If
    End Function

    ''' <summary>
    ''' Writes the text as UTF-16 (Encoding.Unicode), replacing any existing file.
    ''' GetStringFromTextFile reads with the same encoding, so the pair round-trips listing and
    ''' timestamp files. Errors are reported through ErrorMessage.
    ''' </summary>
    Public Sub SaveStringInTextFile(ByVal FullFilePath As String, ByVal StringToSave As String)
        Try
            If My.Computer.FileSystem.FileExists(FullFilePath) Then
                My.Computer.FileSystem.DeleteFile(FullFilePath)
            End If
            Dim writer As New StreamWriter(FullFilePath, False, Encoding.Unicode)
            writer.Write(StringToSave)
            writer.Close()
        Catch ex As Exception
            ErrorMessage = "SaveStringInTextFile : " & ex.Message
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" both for a missing file and for a read error, and sets ErrorMessage in either
    ''' case, so callers test for "" instead of catching exceptions.
    ''' </summary>
    Public Function GetStringFromTextFile(ByVal FullFilePath As String) As String
        Dim TextFileString As String = ""
        Try
            If My.Computer.FileSystem.FileExists(FullFilePath) Then
                Dim reader As New StreamReader(FullFilePath, Encoding.Unicode)
                TextFileString = reader.ReadToEnd()
                reader.Close()
            Else
                ErrorMessage = "GetStringFromTextFile : " & "Το αρχείο " & FullFilePath & " δεν υπάρχει."
            End If
        Catch ex As Exception
            ErrorMessage = "GetStringFromTextFile : " & ex.Message
            Exit Try
        End Try
        Return TextFileString
    End Function

    ''' <summary>
    ''' Fetches a prebuilt listing file over HTTP from HTTPHost &amp; URIFolder. The file is named
    ''' after the folder with slashes removed plus ".dl"; "/site/docs" gives "sitedocs.dl". It is
    ''' saved into LocalDirListFolder, read back as UTF-16, and the local copy is deleted. True
    ''' means the download succeeded, even if the text turned out empty. An empty URIFolder makes
    ''' the last-character read throw, and the outer handler then returns False.
    ''' </summary>
    Public Function DownloadReadyDirList(ByRef ListStringReturned As String) As Boolean
        DownloadReadyDirList = False
        ListStringReturned = ""
        Try
            Dim QuickHTTPdl As New HttpDownloader
            QuickHTTPdl.DebugMode = DebugMode
            QuickHTTPdl.HTTPUrlEncoding = HTTPUrlEncoding_

            Dim myFolder As String = URIFolder
            Dim lastchar As String = myFolder.Substring(myFolder.Length - 1)

            If lastchar <> "." Then   'we skip the "." websites so that they won't be downloaded locally as dldt's which would cause to skip updates

                Dim filename As String = myFolder.Replace("/", "")
                Dim filenameDL As String = filename & ".dl"
                Dim filenameDLDT As String = filename & ".dldt"
                If QuickHTTPdl.SimpleHttpDownloadFile(filenameDL, HTTPHost & URIFolder, filenameDL, LocalDirListFolder, True) Then
                    DownloadReadyDirList = True
                    ListStringReturned = GetStringFromTextFile(LocalDirListFolder & "\" & filenameDL)

                    Try
                        My.Computer.FileSystem.DeleteFile(LocalDirListFolder & "\" & filenameDL, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                    Catch ex As Exception
                        If DebugMode Then MsgBox("DownloadReadyDirList > Problem deleting dirlist file " & LocalDirListFolder & "\" & filenameDL & ") : " & ex.Message, MsgBoxStyle.Exclamation)
                    End Try

                End If

            End If

        Catch ex As Exception
            If DebugMode Then MsgBox("DownloadReadyDirList : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Function
    Private Function ServerCertificateValidationCallbackReturnTrue() As Boolean
        Return True
    End Function
    Private Const _Tls12 As SslProtocols = CType(&HC00, SslProtocols)
    Private Const Tls12 As SecurityProtocolType = CType(_Tls12, SecurityProtocolType)

    ''' <summary>
    ''' Fills the listing arrays under the shared lock. The text comes from the first source that
    ''' works: the prebuilt listing over HTTP, then a fresh enough local cache file, then an FTP
    ''' LIST request, retried for 425/550 errors for up to 30 seconds. FTP results are saved to the
    ''' local cache when it is enabled. Each Unix-style line is then parsed into name, size, date
    ''' and folder flag, and DirListIsDownloaded is set only when parsing finished.
    ''' </summary>
    Public Sub DownloadDirListThread()

        Dim errMarker As String = "1"

        SyncLock (DirListDownloadSyncLock)

            Try
                Dim onlineURIDirList As String
                Dim FullURIDirList As String
                Dim reqFTPDirList As FtpWebRequest
                Dim DirListString As String
                Dim DirListDownloaded As Boolean
                Dim TimedOut As Boolean
                Dim NoTimeOut As Boolean
                Dim StartTime As Date
                Dim SecondsToWaitForResponse As Integer
                Dim SplittedDirList() As String
                Dim DirListStringReIteration As Integer
                Dim responseByteCount As Long
                ' Three-letter English month names as they appear in Unix-style listings; their
                ' position plus 1 gives the month number.
                Dim MonthNames() As String = {"Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"}
                Dim UBoundCounter As Integer
                ' Token start and end positions for one listing line, indexed from 1. Positions
                ' 1..50 are reset to -1 for each line, and -1 marks "no such token".
                Dim Ubounds(50) As Integer   'Increased to 50 in 20210801
                Dim Lbounds(50) As Integer   'Increased to 50 in 20210801
                Dim SplittedLineBitCount As Integer
                Dim ConsecutiveSpaces As Boolean
                Dim MonthOrDay As String
                Dim YearOrHourOfDay As String
                Dim FileSizeInBytes As String
                Dim FileName As String
                Dim FileMonthName As String
                Dim FileMonth As Integer
                Dim FileDay As Integer
                Dim FileYear As Integer
                Dim FileTime As Date
                Dim MonthInteger As Integer
                Dim NowDateTime As Date
                Dim currentTimeString As String
                Dim onlineDateTimeGreece As New onlineDateTime
                Dim localDirListFile As String
                Dim localDTListFile As String

                Dim responseFTPDirList As FtpWebResponse

                onlineURIDirList = URIFolder

                Console.WriteLine(Now() & " (start) > " & onlineURIDirList)
                errMarker = Now() & "(start) > " & onlineURIDirList
                DirListDownloaded = False
                TimedOut = False
                NoTimeOut = False

                ' Folders whose path ends in "." are skipped entirely, so no request is sent and
                ' DirListIsDownloaded stays False for them.
                If onlineURIDirList.Substring(onlineURIDirList.Length - 1) <> "." Then
                    FullURIDirList = Host & onlineURIDirList
                    SecondsToWaitForResponse = 30
                    StartTime = Date.Now
                    DirListString = ""
                    ' The time from GetOnlineDateTime serves as "now" for both the cache age test
                    ' and the year given to listing entries that show a time of day instead of a
                    ' year.
                    NowDateTime = onlineDateTimeGreece.GetOnlineDateTime(True, True, 2, True)
                    errMarker = "2"
                    Dim DirListAcquiredByReadyFile As Boolean = False

                    If UseReadyOnlineDirListFilesIfAvailable Then
                        If DownloadReadyDirList(DirListString) Then
                            DirListAcquiredByReadyFile = True
                            DirListDownloaded = True
                        End If
                    Else
                        DirListString = ""
                    End If

                    If DirListAcquiredByReadyFile = False Then
                        Dim DLCount As Integer = 1
                        ' DLCount counts FTP attempts. The inner handler stops retrying after a
                        ' 550 or from the third failed attempt, and the outer handler stops after
                        ' 30 seconds of 425/550 errors.
                        Do

                            Try

                                If EnableLocalDirLists Then
                                    'Check if dirlist needs to be downloaded or not.
                                    'Define local dirlist files
                                    Try

                                        'If we need to check the local DirList i.e. if we could skip online attempts for a new list
                                        'we check here. If the parameters permit using a local DirList, then the dirlist string is being read
                                        'locally. Otherwise it is being read online and is downloaded locally
                                        Dim localDirListFileNoExt As String
                                        Dim DLDIFile, DLDIBaseFile As String

                                        ' The cache names come from the folder with slashes
                                        ' removed; "/site/docs" gives "sitedocs.dl" for the
                                        ' listing text and "sitedocs.dldt" for the time it was
                                        ' saved.
                                        localDirListFileNoExt = onlineURIDirList.Replace("/", "")
                                        DirListDownloadedFilenameNoExt = localDirListFileNoExt
                                        DLDIFile = localDirListFileNoExt & ".dl"
                                        DLDIBaseFile = localDirListFileNoExt & ".dldt"

                                        localDirListFile = LocalDirListFolder & "\" & DLDIFile
                                        localDTListFile = LocalDirListFolder & "\" & DLDIBaseFile

                                        Dim LocalDirListDateTime As String
                                        Dim LocalDirListDateTimeDT As Date
                                        If My.Computer.FileSystem.FileExists(localDTListFile) Then
                                            LocalDirListDateTime = GetStringFromTextFile(localDTListFile)
                                        Else
                                            LocalDirListDateTime = ""
                                        End If


                                        ' The saved timestamp is parsed in the current culture
                                        ' first, then as el-GR. If both fail, the listing is dated
                                        ' a year back, so any refresh rate under a year treats it
                                        ' as stale.
                                        If LocalDirListDateTime <> "" Then 'localfile exists otherwise localdirlistdatetime is ""
                                            Dim DateConvertSuccess As Boolean = False
                                            Try
                                                LocalDirListDateTimeDT = Convert.ToDateTime(LocalDirListDateTime)
                                                DateConvertSuccess = True
                                            Catch ex As Exception

                                            End Try
                                            If DateConvertSuccess = False Then
                                                Try
                                                    Dim MyCultureDT As New System.Globalization.CultureInfo("el-GR")
                                                    LocalDirListDateTimeDT = Convert.ToDateTime(LocalDirListDateTime, MyCultureDT)
                                                Catch ex As Exception
                                                    LocalDirListDateTimeDT = Now().AddYears(-1)
                                                End Try
                                            End If

                                            Dim shouldBeDownloadedAgain As Boolean = False
                                            ' Example: with a refresh rate of 3600 and a listing
                                            ' saved 90 minutes ago, 5400 > 3600, so the listing is
                                            ' fetched again. Any listing saved before
                                            ' LocalDirListForseDownloadDate is fetched again
                                            ' whatever its age.
                                            If LocalDirListDateTimeDT < Me.LocalDirListForseDownloadDate Then
                                                shouldBeDownloadedAgain = True
                                            ElseIf CInt(DateDiff(DateInterval.Second, LocalDirListDateTimeDT, NowDateTime)) > Me.LocalDirListRefreshRate Then
                                                shouldBeDownloadedAgain = True
                                            End If
                                            If shouldBeDownloadedAgain = False Then

                                                'read from the saved file
                                                DirListString = GetStringFromTextFile(localDirListFile)
                                                If DirListString <> "" Then
                                                    DirListDownloaded = True
                                                End If
                                            Else
                                                DirListString = ""
                                            End If
                                        Else
                                            DirListString = ""
                                        End If
                                        Exit Try

                                    Catch ex As Exception
                                        DirListString = ""
                                        Me.ErrorMessage = "(" & onlineURIDirList & ") Σφάλμα κατά την ανάσυρση της τοπικής λίστας " & ex.Message
                                        Exit Try
                                    End Try
                                Else
                                    DirListString = ""
                                End If

                                If DirListString = "" Then
                                    reqFTPDirList = Nothing

                                    ' The trailing slash makes the URI address the folder itself,
                                    ' so LIST returns the folder's contents.
                                    If (FullURIDirList.Chars(FullURIDirList.Length - 1) <> "/") Then
                                        FullURIDirList = FullURIDirList & "/"
                                    End If
                                    reqFTPDirList = CType(FtpWebRequest.Create(FullURIDirList), FtpWebRequest)
                                    errMarker = "3"
                                    reqFTPDirList.Credentials = New Net.NetworkCredential(Username, Password)
                                    reqFTPDirList.KeepAlive = True
                                    reqFTPDirList.UseBinary = True
                                    ' Passive mode and no proxy give a direct data connection for
                                    ' the listing.
                                    reqFTPDirList.UsePassive = True
                                    errMarker = "4"
                                    reqFTPDirList.Method = WebRequestMethods.Ftp.ListDirectoryDetails
                                    reqFTPDirList.Proxy = Nothing
                                    errMarker = "5"

                                    Try
                                        responseFTPDirList = CType(reqFTPDirList.GetResponse(), FtpWebResponse)
                                        Dim ftpstream As Stream
                                        Dim responseReadOut As String = ""
                                        responseByteCount = responseFTPDirList.ContentLength

                                        ftpstream = responseFTPDirList.GetResponseStream
                                        ' The listing bytes are decoded with FileNamesEncoding_,
                                        ' so non-ASCII file names come out as the server stores
                                        ' them.
                                        Dim stream As System.IO.StreamReader = New System.IO.StreamReader(ftpstream, System.Text.Encoding.GetEncoding(Me.FileNamesEncoding_))
                                        responseReadOut = stream.ReadToEnd
                                        stream.Close()
                                        ftpstream.Close()
                                        responseFTPDirList.Close()
                                        DirListString = responseReadOut
                                    Catch ex As Exception
                                        ' A 550 reply, or a third failed attempt, ends the
                                        ' retries; every failure also shows a message box.
                                        If ex.Message.Contains("550") OrElse DLCount > 2 Then 'No Directory Listing
                                            NoTimeOut = True
                                        End If
                                        MsgBox("GetResponse : " & ex.Message, MsgBoxStyle.Exclamation)
                                    End Try
                                    errMarker = "6"
                                    ' The text and the time it was fetched are cached together, so
                                    ' the next run can measure the listing's age. The time is
                                    ' written with ToString in the current culture, which the
                                    ' reader tries first.
                                    If (DirListString <> "") Then
                                        errMarker = "6.1"
                                        If Me.EnableLocalDirLists Then
                                            errMarker = "6.2"
                                            SaveStringInTextFile(localDirListFile, DirListString)
                                            errMarker = "6.3"
                                            SaveStringInTextFile(localDTListFile, NowDateTime.ToString)
                                            errMarker = "6.4"
                                        Else
                                            DirListDownloadedFilenameNoExt = ""
                                        End If
                                        errMarker = "6.5"
                                        If DirListString <> "" Then DirListDownloaded = True
                                        errMarker = "6.5.1"
                                    End If
                                    errMarker = "6.5.2"
                                End If
                            Catch ex2 As WebException
                                ' 425 and 550 errors raised outside the inner handler are retried
                                ' after the short pause until 30 seconds have passed; any other
                                ' WebException ends the loop and is logged.
                                If ex2.Message.ToString.Contains("(425)") Or ex2.Message.ToString.Contains("(550)") Then
                                    If DateDiff(DateInterval.Second, StartTime, Date.Now) > SecondsToWaitForResponse Then
                                        TimedOut = True
                                    Else
                                        Threading.Thread.Sleep(MilliSecondsToWaitAfterConnectFailure)
                                    End If
                                Else
                                    NoTimeOut = True
                                    ErrorMessage = "DownloadDirList (" & onlineURIDirList & ") - ErrorMarker (" & errMarker & ") : " & ex2.Message.ToString
                                    Console.WriteLine(ErrorMessage)
                                End If
                            End Try

                            errMarker = "7"

                            DLCount += 1
                        Loop Until DirListDownloaded = True Or TimedOut = True Or NoTimeOut = True
                    End If
                    If DirListDownloaded Then
                        DirListDownloaded = False
                        Try

                            ' Each piece is trimmed in the loop below, so leftover line-break
                            ' characters and padding don't reach the parser.
                            SplittedDirList = DirListString.Split(vbCrLf)
                            errMarker = "6.6"
                            ' The last piece after the final line break is dropped.
                            Array.Resize(SplittedDirList, SplittedDirList.Count - 1)
                            errMarker = "6.7"

                            ' Each array gets one slot per line plus the unused slot 0, and is
                            ' filled from index 1.
                            ReDim FinalFileNames(SplittedDirList.Count)
                            ReDim FinalFileNamesLowerCase(SplittedDirList.Count)
                            ReDim FinalFileSizes(SplittedDirList.Count)
                            ReDim FinalFileDates(SplittedDirList.Count)
                            ReDim FinalIsSubFolder(SplittedDirList.Count)

                            errMarker = "6.8"
                            DirListStringReIteration = 1

                            For Each Line In SplittedDirList
                                errMarker = "6.8.1"
                                Line = Line.Trim()
                                ConsecutiveSpaces = False
                                For UBoundCounter = 1 To 50
                                    Lbounds(UBoundCounter) = -1
                                    Ubounds(UBoundCounter) = -1
                                Next
                                errMarker = "6.8.2"
                                Lbounds(1) = 0
                                Dim LineLength As String = Len(Line)

                                SplittedLineBitCount = 1
                                UBoundCounter = 0
                                errMarker = "6.8.3"
                                ' Scans one character at a time. At the first space of a run, it
                                ' closes the current token one position earlier and opens the next
                                ' one at that space; the leading space is trimmed later. Scanning
                                ' stops once the ninth token is opened, so the name runs to the
                                ' end of the line and keeps its spaces. Example: "-rw-r--r-- 1 u g
                                ' 2048 Mar 5 10:30 My File.txt" gives the name "My File.txt".
                                Do

                                    If ConsecutiveSpaces = True Then
                                        If Line.Chars(UBoundCounter) <> " " Then
                                            ConsecutiveSpaces = False
                                        End If
                                    Else
                                        If Line.Chars(UBoundCounter) = " " Then

                                            Ubounds(SplittedLineBitCount) = UBoundCounter - 1
                                            SplittedLineBitCount = SplittedLineBitCount + 1
                                            Lbounds(SplittedLineBitCount) = UBoundCounter
                                            ConsecutiveSpaces = True

                                        End If
                                    End If

                                    UBoundCounter = UBoundCounter + 1
                                Loop Until UBoundCounter >= LineLength Or SplittedLineBitCount >= 9
                                errMarker = "6.8.4"

                                ' Slot 0 is not among the slots reset to -1, so the count passes
                                ' it. Stepping back from the first -1 gives the index of the last
                                ' opened token, which is 9 for a full line.
                                UBoundCounter = 0
                                Do While Not Lbounds(UBoundCounter) = -1
                                    UBoundCounter = UBoundCounter + 1
                                Loop
                                UBoundCounter = UBoundCounter - 1

                                errMarker = "6.8.5"
                                ' Fields are read backwards from the name: the time or year one
                                ' token before it, then day, month and size. This works because
                                ' the owner and group columns come first and don't disturb this
                                ' order.
                                FileName = Trim(Line.Substring(Lbounds(UBoundCounter), Len(Line) - Lbounds(UBoundCounter)))
                                errMarker = "6.8.6"
                                YearOrHourOfDay = Trim(Line.Substring(Lbounds(UBoundCounter - 1), Ubounds(UBoundCounter - 1) - Lbounds(UBoundCounter - 1) + 1))
                                errMarker = "6.8.7"
                                MonthOrDay = Trim(Line.Substring(Lbounds(UBoundCounter - 2), Ubounds(UBoundCounter - 2) - Lbounds(UBoundCounter - 2) + 1))
                                errMarker = "6.8.8"
                                FileDay = CInt(Int(Val(MonthOrDay)))
                                errMarker = "6.8.9"
                                FileMonthName = Trim(Line.Substring(Lbounds(UBoundCounter - 3), Ubounds(UBoundCounter - 3) - Lbounds(UBoundCounter - 3) + 1))
                                errMarker = "6.8.10"
                                ' A name not found in the table gives 0 + 1 = 1, so an unreadable
                                ' month falls back to January.
                                MonthInteger = Array.FindIndex(MonthNames, Function(s) s.Contains(FileMonthName)) + 1 ' FindIndex returns -1 if not found, so adding 1 gives 0 for not found

                                errMarker = "6.8.11"
                                If MonthInteger = 0 Then MonthInteger = 1   'This exists cause sometimes some file or folder names have just numbers in them
                                errMarker = "6.8.12"
                                FileSizeInBytes = Trim(Line.Substring(Lbounds(UBoundCounter - 4), Ubounds(UBoundCounter - 4) - Lbounds(UBoundCounter - 4) + 1))
                                errMarker = "6.8.13"

                                FileMonth = MonthInteger

                                ' Entries whose permission text starts with "d" are marked as
                                ' folders; everything else, links included, is treated as a file.
                                If (Trim(Line.Substring(Lbounds(1), Ubounds(1) - Lbounds(1) + 1)).Substring(0, 1) = "d") Then
                                    FinalIsSubFolder(DirListStringReIteration) = True
                                Else
                                    FinalIsSubFolder(DirListStringReIteration) = False
                                End If
                                errMarker = "6.8.14"
                                ' A time of day such as "10:30" means the current year at that
                                ' time. A year column such as a four-digit year means midnight of
                                ' that year's date.
                                If YearOrHourOfDay.Contains(":") Then
                                    FileYear = NowDateTime.Year
                                    currentTimeString = YearOrHourOfDay
                                Else
                                    FileYear = CInt(Int(Val(YearOrHourOfDay)))
                                    currentTimeString = "00:00:00 AM"
                                End If

                                errMarker = "6.8.15"
                                ' A day outside the month's range becomes 1, so the Date
                                ' constructor below doesn't throw.
                                If FileDay <= 0 Or FileDay > Date.DaysInMonth(FileYear, FileMonth) Then FileDay = 1

                                errMarker = "6.8.16"
                                Dim FileHourMinSec() As String
                                Dim fhour As Integer = 0
                                Dim fminute As Integer = 0
                                Dim fsecond As Integer = 0
                                Try
                                    ' Two parts ("10:30") give hour and minute. The three-part
                                    ' placeholder "00:00:00 AM" and any unreadable value give
                                    ' midnight.
                                    FileHourMinSec = currentTimeString.Split(":")
                                    If FileHourMinSec.Count = 2 Then
                                        fhour = CInt(FileHourMinSec(0))
                                        fminute = CInt(FileHourMinSec(1))
                                        fsecond = 0
                                    ElseIf FileHourMinSec.Count = 3 Then
                                        fhour = 0
                                        fminute = 0
                                        fsecond = 0
                                    End If
                                Catch ex As Exception
                                    fhour = 0
                                    fminute = 0
                                    fsecond = 0
                                End Try
                                ' The three-hour slack in the check below keeps entries slightly
                                ' ahead of the reference time in the current year.
                                FileTime = New Date(FileYear, FileMonth, FileDay, fhour, fminute, fsecond)

                                'A listed date in the future belongs to the previous year
                                If FileTime.AddHours(-3) > NowDateTime Then FileTime = FileTime.AddYears(-1)

                                errMarker = "6.8.17"
                                ' Outside daylight saving time on this computer, each listed time
                                ' is moved back one hour before storing. The adjustment depends on
                                ' the local clock at parse time, not on the entry's own date.
                                If Not Now.IsDaylightSavingTime Then
                                    FileTime = DateAdd(DateInterval.Hour, -1, FileTime)
                                End If

                                errMarker = "6.8.18"
                                FinalFileNames(DirListStringReIteration) = FileName
                                FinalFileNamesLowerCase(DirListStringReIteration) = FileName.ToLower
                                ' The size text is converted to Integer when stored.
                                ' FinalFileSizes is what ShouldIDownloadFile and ShouldIUploadFile
                                ' compare with local lengths.
                                FinalFileSizes(DirListStringReIteration) = FileSizeInBytes

                                FinalFileDates(DirListStringReIteration) = FileTime
                                errMarker = "6.8.19"
                                DirListStringReIteration = DirListStringReIteration + 1
                            Next

                            errMarker = "6.8.20"
                            ' Success is recorded only after every line parsed. An exception while
                            ' parsing leaves DirListDownloaded False, so DirListIsDownloaded stays
                            ' False even though some slots are filled.
                            DirListDownloaded = True

                        Catch ex As Exception
                            MsgBox("ListString processing : (" & errMarker & ") : " & ex.Message, MsgBoxStyle.Information)
                        End Try
                    End If
                End If

                ' The firewall hint is reported only when time ran out on 425/550 retries and no
                ' other error stopped the loop.
                If TimedOut And Not NoTimeOut And Not DirListDownloaded Then
                    ErrorMessage = "Σφάλμα 425 (Can't open data connection). Δεν ήταν δυνατό να γίνει η λήψη ή επεξεργασία των dir lists παρά τις επανειλημμένες προσπάθειες. Ελέγξτε αν υπάρχει firewall ή κάποια άλλη συσκευή η οποία εμποδίζει την επικοινωνία του προγράμματος με τον server."
                    Console.WriteLine(ErrorMessage)
                End If
                Console.WriteLine(Now() & " (end) > " & onlineURIDirList)
                ' Publishing the flag last is what releases callers polling in
                ' WaitForDirListToDownload.
                If DirListDownloaded Then
                    DirListIsDownloaded = True
                Else
                    DirListIsDownloaded = False
                End If

            Catch ex As Exception
                MsgBox("DownloadDirListThread (" & errMarker & ") : " & ex.Message, MsgBoxStyle.Information)
            End Try

        End SyncLock

    End Sub

    ''' <summary>
    ''' Reads a whole FTP response as text in the listing code page, returning "" and setting
    ''' ErrorMessage on failure.
    ''' </summary>
    Private Function GetStringResponse(ByVal response As FtpWebResponse) As String
        Dim returnstring As String = ""
        Try
            Dim FtpStream As Stream
            Dim responseReadOut As String
            Dim responseByteCount As Long

            responseByteCount = response.ContentLength
            FtpStream = response.GetResponseStream
            Dim stream As System.IO.StreamReader = New System.IO.StreamReader(FtpStream, System.Text.Encoding.GetEncoding(Me.FileNamesEncoding_))
            responseReadOut = stream.ReadToEnd
            stream.Close()
            FtpStream.Close()
            returnstring = responseReadOut
        Catch ex As Exception
            ErrorMessage = "GetStringResponse (response) : " & ex.Message

            Exit Try
        End Try
        Return returnstring
    End Function

    ''' <summary>
    ''' Rejects empty names, "." and "..", and names containing characters that Windows forbids in
    ''' file names. A name that passes can be joined onto a local folder as a single file or folder
    ''' name.
    ''' </summary>
    Private Shared Function IsPlainListedName(ByVal name As String) As Boolean
        If String.IsNullOrEmpty(name) OrElse name = "." OrElse name = ".." Then Return False
        Return name.IndexOfAny(Path.GetInvalidFileNameChars()) < 0
    End Function

    ''' <summary>
    ''' Stops at the first listed file that ShouldIDownloadFile accepts, checked against LocalFolder
    ''' without online queries. Folders and rejected names are skipped. ".dl"/".dldt" files count
    ''' only when CountDLandDLDTFiles is True. Without a listing the result is False.
    ''' </summary>
    Public Function AreThereFilesToDownload(ByVal LocalFolder As String, ByVal CountDLandDLDTFiles As Boolean) As Boolean
        AreThereFilesToDownload = False

        If WaitForDirListToDownload() = True Then
            Dim i As Integer = 0
            Do While i < FinalFileNames.Count And Not AreThereFilesToDownload
                If Not FinalFileNames(i) Is Nothing Then
                    If FinalIsSubFolder(i) = False AndAlso IsPlainListedName(FinalFileNames(i)) Then
                        If Me.ShouldIDownloadFile(FinalFileNames(i), LocalFolder, FinalFileNames(i), URIFolder) Then
                            If CountDLandDLDTFiles OrElse (FinalFileNames(i).ToLower.EndsWith(".dl") = False AndAlso FinalFileNames(i).ToLower.EndsWith(".dldt") = False) Then
                                AreThereFilesToDownload = True
                                Exit Do
                            End If
                        End If
                    End If
                End If
                i += 1
            Loop
        End If
    End Function

    Public Function DownloadEntireFolderHTTP(ByVal LocalFolder As String, ByRef Cancelled As Boolean, Optional ByVal ShowCancelButton As Boolean = True, Optional ByVal ShowProgress As Boolean = True, Optional ByVal LocalStoreFolder As String = "") As Boolean

    End Function

    ''' <summary>
    ''' First pass: collect every listed file that ShouldIDownloadFile accepts into a 1-based list
    ''' and sum their listed sizes. Second pass: download each entry with ReplaceLocalFileIfOlder
    ''' and listing-only checks, updating a 0..1000 progress bar and a time estimate. The result is
    ''' True when nothing needed downloading or every counted file was handled. A failure that
    ''' wasn't a cancel stops the loop and can delete LocalStoreFolder.
    ''' </summary>
    Public Function DownloadEntireFolder(ByVal LocalFolder As String, ByRef Cancelled As Boolean, Optional ByVal ShowCancelButton As Boolean = True, Optional ByVal ShowProgress As Boolean = True, Optional ByVal LocalStoreFolder As String = "", Optional ByVal DeleteLocalFolderIfDownloadFails As Boolean = False, Optional ByRef TotalFilesDownloadedCount As Integer = 0, Optional ByVal DownloadDLandDLDTFiles As Boolean = False, Optional ByRef TotalFilesDidNotNeedToDownload As Integer = 0) As Boolean
        'The procedure skips a file that was cancelled and continues with the rest
        'until it downloads ALL files or until the user or an error stops it.
        Dim DownLoadListCurCounter As Integer
        Dim DownLoadListNum As Integer
        Dim TimeStarted As Date
        Dim FilesToBeDownloaded As Integer = 0
        Dim FilesDownloaded As Integer = 0
        Dim MbsToDownload As Single = 0
        Dim MbsDownloaded As Single = 0
        Dim TotalBytesToDownload As Long = 0
        Dim TotalBytesDownloaded As Long = 0
        Dim hoursLeft As Integer = 0
        Dim minutesLeft As Integer = 0
        Dim secondsLeft As Integer = 0
        Dim TimeLeft As Long = 0
        Dim TimeElapsed As Long = 0
        Dim AverageSpeedInMBSec As Single = 0
        Dim TimeDownloaded As Long = 0
        Dim TimeNow As Date
        Dim ThisFileTimeStart As Date
        Dim FinalDLList() As String
        Dim FinalDLListLineNumber() As Integer
        Dim MyForm As SyncFolder
        Dim Cancelledthisfile As Boolean = False
        Dim DownloadFailure As Boolean = False
        DownloadEntireFolder = False
        Cancelled = False

        Try

            If WaitForDirListToDownload() Then

                If LocalStoreFolder = "" Then LocalStoreFolder = LocalFolder
                'create an array with only the files that need to be downloaded
                ReDim FinalDLList(FinalFileNames.Count)
                ReDim FinalDLListLineNumber(FinalFileNames.Count)
                'Count filesToBeDownloaded
                DownLoadListNum = 1

                For DownLoadListCurCounter = 1 To FinalFileNames.Count - 1
                    Dim remotefile As String = LocalFolder & "\" & FinalFileNames(DownLoadListCurCounter)
                    If FinalIsSubFolder(DownLoadListCurCounter) = False AndAlso IsPlainListedName(FinalFileNames(DownLoadListCurCounter)) Then
                        If Me.ShouldIDownloadFile(FinalFileNames(DownLoadListCurCounter), LocalFolder, FinalFileNames(DownLoadListCurCounter), URIFolder) Then
                            FilesToBeDownloaded = FilesToBeDownloaded + 1
                            TotalBytesToDownload = TotalBytesToDownload + FinalFileSizes(DownLoadListCurCounter)
                            FinalDLList(DownLoadListNum) = FinalFileNames(DownLoadListCurCounter)
                            FinalDLListLineNumber(DownLoadListNum) = DownLoadListCurCounter
                            DownLoadListNum = DownLoadListNum + 1
                        End If
                    End If
                Next

                If (FilesToBeDownloaded > 0) Then
                    ReDim Preserve FinalDLList(FilesToBeDownloaded)
                    ReDim Preserve FinalDLListLineNumber(FilesToBeDownloaded)

                    TimeStarted = System.DateTime.Now
                    TimeNow = System.DateTime.Now
                    MbsToDownload = Math.Round(TotalBytesToDownload / 1024 / 1024, 1)
                    DownLoadListCurCounter = 1
                    Cancelled = False
                    If (ShowProgress) Then
                        MyForm = New SyncFolder
                        MyForm.Show()
                        MyForm.Text = "Συγχρονισμός | " & LocalFolder
                        MyForm.ProgressBar1.Minimum = 0
                        MyForm.ProgressBar1.Maximum = 1000
                        MyForm.ProgressBar1.Value = 0
                    End If

                    Do

                        ThisFileTimeStart = System.DateTime.Now
                        ' When DownloadDLandDLDTFiles is False, ".dl" and ".dldt" listing files
                        ' are counted as done without a transfer, so they don't keep the folder
                        ' result from reaching True.
                        If DownloadDLandDLDTFiles OrElse (FinalDLList(DownLoadListCurCounter).ToLower.EndsWith(".dl") = False AndAlso FinalDLList(DownLoadListCurCounter).ToLower.EndsWith(".dldt") = False) Then

                            Dim FileDidNotNeedDownloading As Boolean = False
                            ' FTPDownloadFile checks the file again with ReplaceLocalFileIfOlder,
                            ' so a file changed locally since the first pass can still be skipped
                            ' there.
                            If FTPDownloadFile(FinalDLList(DownLoadListCurCounter), Me.URIFolder, FinalDLList(DownLoadListCurCounter), LocalFolder, DownloadMethods.ReplaceLocalFileIfOlder, True, Cancelledthisfile, ShowCancelButton, ShowProgress, LocalStoreFolder, Nothing, False, FileDidNotNeedDownloading) Then
                                TimeDownloaded += DateDiff(DateInterval.Second, ThisFileTimeStart, System.DateTime.Now)
                                FilesDownloaded = FilesDownloaded + 1
                                TotalFilesDownloadedCount = TotalFilesDownloadedCount + 1 'to be returned
                                If FileDidNotNeedDownloading = True Then TotalFilesDidNotNeedToDownload = TotalFilesDidNotNeedToDownload + 1
                                TotalBytesDownloaded = TotalBytesDownloaded + FinalFileSizes(FinalDLListLineNumber(DownLoadListCurCounter))
                                MbsDownloaded = Math.Round(TotalBytesDownloaded / 1024 / 1024, 1)
                            Else
                                ' After a cancel the user chooses: stop the whole folder, or drop
                                ' only this file from the totals so the count can still match at
                                ' the end.
                                If Cancelledthisfile Then
                                    If MsgBox("Θέλετε να ακυρώσετε την λήψη και των υπολοίπων αρχείων αυτού του φακέλου;", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                        Cancelled = True
                                    Else
                                        FilesToBeDownloaded = FilesToBeDownloaded - 1
                                        MbsToDownload = MbsToDownload - Math.Round((FinalFileSizes(FinalDLListLineNumber(DownLoadListCurCounter)) / 1024 / 1024), 2)
                                    End If
                                Else
                                    DownloadFailure = True
                                End If

                            End If

                        Else

                            TimeDownloaded += DateDiff(DateInterval.Second, ThisFileTimeStart, System.DateTime.Now)
                            FilesDownloaded = FilesDownloaded + 1

                        End If

                        TimeElapsed = DateDiff(DateInterval.Second, TimeStarted, System.DateTime.Now)

                        If (ShowProgress) Then
                            If MbsToDownload > 0 Then
                                ' The bar runs in thousandths of the total bytes; 3 MB done of 12
                                ' MB sets it to 250.
                                MyForm.ProgressBar1.Value = CInt(Int(TotalBytesDownloaded * 1000 / TotalBytesToDownload))
                            End If
                            MyForm.FilesLeft.Text = "Αρχεία που έχουν ληφθεί : " & FilesDownloaded & "/" & FilesToBeDownloaded
                            MyForm.MBLeft.Text = "MΒs που έχουν ληφθεί : " & MbsDownloaded & "/" & MbsToDownload
                            If TimeDownloaded > 0 Then

                                ' Speed is measured over the time spent inside transfers only.
                                ' When two decimals round to 0, three decimals are used so slow
                                ' links still show a value.
                                AverageSpeedInMBSec = Math.Round(TotalBytesDownloaded / TimeDownloaded / 1024 / 1024, 2)
                                If AverageSpeedInMBSec = 0 Then
                                    AverageSpeedInMBSec = Math.Round(TotalBytesDownloaded / TimeDownloaded / 1024 / 1024, 3)
                                End If
                            Else
                                AverageSpeedInMBSec = 0
                            End If

                            MyForm.AvSpeed.Text = "Μέση ταχύτητα λήψης : " & AverageSpeedInMBSec & " MB/Sec"

                            If AverageSpeedInMBSec > 0 Then
                                If FilesDownloaded > 0 Then
                                    If TotalBytesDownloaded > 0 Then
                                        TimeLeft = (TotalBytesToDownload - TotalBytesDownloaded)
                                        ' The time left scales elapsed time by the remaining share
                                        ' of bytes. Example: 3 MB done in 60 s with 9 MB left
                                        ' gives 180 s, split below into 3 minutes and 0 seconds.
                                        TimeLeft = (TotalBytesToDownload - TotalBytesDownloaded) * TimeElapsed \ TotalBytesDownloaded
                                    Else
                                        TimeLeft = 0
                                    End If
                                    hoursLeft = CInt(TimeLeft \ 3600)
                                    TimeLeft = TimeLeft Mod 3600
                                    minutesLeft = CInt(TimeLeft \ 60)
                                    TimeLeft = TimeLeft Mod 60
                                    secondsLeft = TimeLeft
                                    MyForm.TimeLeft.Text = secondsLeft & " δευτερόλεπτα"
                                    If minutesLeft > 0 Then
                                        MyForm.TimeLeft.Text = minutesLeft & " λεπτά, " & MyForm.TimeLeft.Text
                                        If hoursLeft > 0 Then
                                            MyForm.TimeLeft.Text = hoursLeft & " ώρες, " & MyForm.TimeLeft.Text
                                        End If
                                    End If
                                    MyForm.TimeLeft.Text = "Εκτίμηση χρόνου που απομένει : " & MyForm.TimeLeft.Text
                                End If

                            Else
                                MyForm.TimeLeft.Text = ""
                            End If
                            TimeNow = System.DateTime.Now
                        End If

                        DownLoadListCurCounter = DownLoadListCurCounter + 1
                        System.Windows.Forms.Application.DoEvents()
                        If ShowProgress Then MyForm.Update()
                        System.Windows.Forms.Application.DoEvents()
                    Loop Until (DownLoadListCurCounter > FilesToBeDownloaded) Or (Cancelled = True) Or (DownloadFailure = True)

                    If (ShowProgress) Then
                        MyForm.Close()
                        MyForm = Nothing
                    End If

                    If DownloadFailure Then
                        If DeleteLocalFolderIfDownloadFails Then
                            Try
                                ' The whole store folder is removed with its contents, and errors
                                ' while deleting are ignored.
                                My.Computer.FileSystem.DeleteDirectory(LocalStoreFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
                            Catch ex As Exception

                            End Try

                        End If
                    End If

                    ' Return results
                    If FilesDownloaded = FilesToBeDownloaded Then
                        DownloadEntireFolder = True
                    End If
                Else
                    DownloadEntireFolder = True
                End If
            End If
            Exit Try
        Catch ex As Exception
            ErrorMessage = "DownloadEntireFolder : " & ex.Message
            Exit Try
        End Try

    End Function

    ''' <summary>
    ''' Returns the names of listed subfolders, skipping names that IsPlainListedName rejects. The
    ''' result is Nothing when no listing is ready or no entry is flagged as a folder.
    ''' </summary>
    Public Function GetFolderNamesFromDirListDownloaded() As ArrayList
        Dim ifile As Integer
        Dim RecJustLowerParts As ArrayList = Nothing
        Try
            If WaitForDirListToDownload() Then
                For ifile = 1 To FinalFileSizes.Count - 1
                    If FinalIsSubFolder(ifile) Then
                        If RecJustLowerParts Is Nothing Then RecJustLowerParts = New ArrayList
                        If IsPlainListedName(FinalFileNames(ifile)) Then
                            RecJustLowerParts.Add(FinalFileNames(ifile))
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox("GetFolderNamesFromDirListDownloaded: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return RecJustLowerParts

    End Function

    ''' <summary>
    ''' Downloads this folder's files, then recurses into each listed subfolder. Each subfolder gets
    ''' a new instance with the same login, encodings and HTTP settings, the remote folder URIFolder
    ''' &amp; "/" &amp; name, and its listing cache in the matching local store subfolder. Counters
    ''' and TreeCancelled are ByRef, so they add up across the whole tree. Only the top-level call
    ''' creates and closes the progress window.
    ''' </summary>
    Public Function DownloadEntireFolderTree(ByVal LocalFolder As String, ByRef TreeCancelled As Boolean, Optional ByVal ShowCancelButton As Boolean = True, Optional ByVal ShowProgress As Boolean = True, Optional ByVal SyncForm As SyncFolder = Nothing, Optional ByVal IsStartFolder As Boolean = True, Optional ByVal StopDownloadingOnFail As Boolean = False, Optional ByVal DeleteLocalFolderIfDownloadFailed As Boolean = False, Optional ByVal LocalStoreFolder As String = Nothing, Optional ByRef TotalFilesDownloadedCount As Integer = 0, Optional ByVal DownloadDLandDLDTFiles As Boolean = False, Optional ByVal AndSyncFolderTree As Boolean = False, Optional ByRef TotalFilesDidNotNeedToDownload As Integer = 0) As Boolean
        Dim FilesCancelled As Boolean = False
        Dim ifile As Integer
        Dim NewFtpDL As FtpFileDownloader
        Dim LocalFolderEntireFolderDownloaded As Boolean
        Dim DownloadedSuccefusly As Boolean
        Dim MySyncForm As SyncFolder = Nothing
        Dim totalfolders As Integer
        Dim DeleteLocalFolder As Boolean = False

        Try
            If LocalStoreFolder Is Nothing Then LocalStoreFolder = LocalFolder

            ' The store folder is created first, so files and subfolders have a place to go even
            ' when the listing fails.
            My.Computer.FileSystem.CreateDirectory(LocalStoreFolder)
            DownloadedSuccefusly = True
            Me.DownloadDirList(True, False) 'this is better than running it as a different thread. It will save a lot of ftp connections

            If Me.WaitForDirListToDownload Then


                If ShowProgress Then
                    If IsStartFolder Then
                        MySyncForm = New SyncFolder
                        MySyncForm.Text = "Λήψη φακέλων ..."
                        MySyncForm.ProgressBar1.Visible = True
                        MySyncForm.ProgressBar1.Minimum = 0
                        totalfolders = 0
                        ' Progress counts only the direct subfolders of the starting folder;
                        ' deeper levels share the window without moving the bar.
                        For ifile = 1 To Me.FinalIsSubFolder.Count - 1
                            If FinalIsSubFolder(ifile) Then
                                totalfolders += 1
                            End If
                        Next
                        MySyncForm.ProgressBar1.Maximum = totalfolders
                        MySyncForm.ProgressBar1.Value = 0
                    Else
                        MySyncForm = SyncForm
                    End If
                End If

                If (Me.AreThereFilesToDownload(LocalFolder, DownloadDLandDLDTFiles)) Then
                    If (ShowProgress) Then
                        If Not (MySyncForm Is Nothing) Then
                            MySyncForm.Show()
                        End If
                    End If
                    LocalFolderEntireFolderDownloaded = DownloadEntireFolder(LocalFolder, FilesCancelled, ShowCancelButton, ShowProgress, LocalStoreFolder, DeleteLocalFolderIfDownloadFailed, TotalFilesDownloadedCount, DownloadDLandDLDTFiles, TotalFilesDidNotNeedToDownload)
                Else
                    LocalFolderEntireFolderDownloaded = True
                End If

                ' Sync mode deletes local files whose names (compared case-insensitively) don't
                ' appear anywhere in the listing. Files that can't be deleted are skipped
                ' silently.
                If AndSyncFolderTree Then
                    Try
                        If My.Computer.FileSystem.DirectoryExists(LocalFolder) Then
                            For Each fileinfo As System.IO.FileInfo In My.Computer.FileSystem.GetDirectoryInfo(LocalFolder).GetFiles
                                Dim Fileexistsonserver As Boolean = False
                                For i As Integer = 1 To FinalFileNames.Count - 1
                                    If fileinfo.Name.ToLower = FinalFileNames(i).ToLower Then
                                        Fileexistsonserver = True
                                        Exit For
                                    End If
                                Next
                                If Fileexistsonserver = False Then

                                    Try
                                        fileinfo.Delete()
                                    Catch ex As Exception

                                    End Try
                                End If

                            Next
                        End If
                    Catch ex As Exception
                        ErrorMessage = "DownloadEntireFolderTree Sync Files : " & ex.Message
                        Exit Try
                    End Try
                End If

                If Not LocalFolderEntireFolderDownloaded Then DownloadedSuccefusly = False
                'If the local folder has been downloaded successfuly then
                'download the rest of the subtree
                If (FilesCancelled = False) AndAlso Not ((StopDownloadingOnFail = True) And (DownloadedSuccefusly = False)) Then

                    For ifile = 1 To Me.FinalFileSizes.Count - 1
                        If FinalIsSubFolder(ifile) Then
                            If IsPlainListedName(FinalFileNames(ifile)) Then
                                My.Computer.FileSystem.CreateDirectory(LocalStoreFolder & "\" & FinalFileNames(ifile))
                                If ShowProgress Then
                                    MySyncForm.FilesLeft.Text = "Λήψη φακέλου | " & FinalFileNames(ifile)
                                    MySyncForm.Refresh()
                                End If
                                ' The child instance copies the settings that affect transfers and
                                ' listing, so the subfolder is fetched the same way as its parent.
                                NewFtpDL = New FtpFileDownloader
                                NewFtpDL.FileNamesEncoding = Me.FileNamesEncoding_
                                NewFtpDL.UseHTTPDownload = Me.UseHTTPDownload_
                                NewFtpDL.OverrideFTPFileDownloadWithHttpFileDownload = Me.OverrideFTPFileDownloadWithHttpFileDownload
                                NewFtpDL.SetHostLoginInfo(Me.Host, Me.Username, Me.Password, HTTPHost_, HTTPUrlEncoding_)
                                NewFtpDL.SetURI(URIFolder & "/" & FinalFileNames(ifile), "")

                                If (Me.DebugMode) Then NewFtpDL.SetInDebugMode()
                                NewFtpDL.SetLocalDirListParams(Me.EnableLocalDirLists, Me.LocalDirListRefreshRate, Me.LocalDirListForseDownloadDate, LocalStoreFolder & "\" & FinalFileNames(ifile))

                                ' The recursive call shares the progress window and the ByRef
                                ' counters. A cancel inside it sets TreeCancelled, which ends this
                                ' loop as well.
                                LocalFolderEntireFolderDownloaded = NewFtpDL.DownloadEntireFolderTree(LocalFolder & "\" & FinalFileNames(ifile), TreeCancelled, ShowCancelButton, ShowProgress, MySyncForm, False, StopDownloadingOnFail, DeleteLocalFolderIfDownloadFailed, LocalStoreFolder & "\" & FinalFileNames(ifile), TotalFilesDownloadedCount, DownloadDLandDLDTFiles, AndSyncFolderTree, TotalFilesDidNotNeedToDownload)
                                If ShowProgress Then
                                    If (IsStartFolder) Then
                                        MySyncForm.ProgressBar1.Value += 1
                                        MySyncForm.Refresh()
                                    End If
                                End If
                                If Not LocalFolderEntireFolderDownloaded Then DownloadedSuccefusly = False
                                DeleteLocalFolder = Not LocalFolderEntireFolderDownloaded And Not TreeCancelled
                                NewFtpDL = Nothing
                                If (TreeCancelled = True) Or (((StopDownloadingOnFail = True) And (DownloadedSuccefusly = False))) Then Exit For

                            End If
                        End If

                    Next

                Else
                    ' When files were cancelled, or a failure stops the download, no subfolder is
                    ' visited. The cancel flag passes up, and the local folder is marked for
                    ' deletion unless the stop came from a cancel.
                    TreeCancelled = FilesCancelled
                    DeleteLocalFolder = Not TreeCancelled
                End If

                ' Sync mode also deletes local subfolders, with all their contents, that have no
                ' matching listed folder entry. A listed file with the same name doesn't protect a
                ' local folder.
                If AndSyncFolderTree Then
                    Try
                        If My.Computer.FileSystem.DirectoryExists(LocalFolder) Then
                            For Each directoryinfo As System.IO.DirectoryInfo In My.Computer.FileSystem.GetDirectoryInfo(LocalFolder).GetDirectories
                                Dim Fileexistsonserver As Boolean = False
                                For i As Integer = 1 To FinalFileNames.Count - 1
                                    If FinalIsSubFolder(i) AndAlso directoryinfo.Name.ToLower = FinalFileNames(i).ToLower Then
                                        Fileexistsonserver = True
                                        Exit For
                                    End If
                                Next
                                If Fileexistsonserver = False Then

                                    Try
                                        directoryinfo.Delete(True)
                                    Catch ex As Exception

                                    End Try
                                End If

                            Next
                        End If
                    Catch ex As Exception
                        ErrorMessage = "DownloadEntireFolderTree Sync Folders : " & ex.Message
                        Exit Try
                    End Try
                End If

                If (ShowProgress And IsStartFolder) Then
                    MySyncForm.Hide()
                    MySyncForm.Dispose()

                End If

                ' Deletion happens only when the caller allowed it, and deleting errors are
                ' ignored.
                If DeleteLocalFolderIfDownloadFailed Then
                    If DeleteLocalFolder Then
                        Try
                            My.Computer.FileSystem.DeleteDirectory(LocalStoreFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
                        Catch ex As Exception

                        End Try
                    End If
                End If

            End If
        Catch ex As Exception
            ErrorMessage = "DownloadEntireFolderTree : " & ex.Message
            Exit Try
        End Try
        ' False when this folder's files or any visited subfolder failed, and also when the
        ' listing never became available.
        Return DownloadedSuccefusly
    End Function

End Class
