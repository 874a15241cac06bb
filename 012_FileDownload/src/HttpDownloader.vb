' Downloads files over HTTP(S), either in one blocking call or by starting an asynchronous
' transfer on a shared WebClient and polling the growing file on disk. HTTPDownloadFile is the
' full path: it calls ShouldIDownloadFileHTTP to send a HEAD request and compare the server's size
' and date with the local copy, checks free disk space, starts HttpDownloadFileAsync, waits until
' the file stops growing, is cancelled or the completion event fires, then swaps a temp file into
' place. The completion handler, the stop flag and DownloadCompleted are the state shared between
' that wait loop and the client's events. Failures are caught and their text stored in
' ErrorMessage instead of being thrown.
Imports System.IO
Imports System.Net
Imports System.Web
Imports System.ComponentModel
Imports System.Security.Authentication
Imports System.Windows.Forms

Public Class HttpDownloader

    ''' <summary>
    ''' The download and check methods store their failure text here through ErrorMessage; it is not
    ''' cleared when a later call succeeds.
    ''' </summary>
    Private ErrMsg As String
    ''' <summary>
    ''' When True, ErrorMessage also shows each error in a message box, the not-found message shows
    ''' the full URL, and slow HEAD checks are logged.
    ''' </summary>
    Private DebugMode_ As Boolean = False
    ''' <summary>
    ''' Code page number handed to Encoding.GetEncoding whenever a URL is percent-encoded; callers
    ''' can change it through HTTPUrlEncoding before a download.
    ''' </summary>
    Private HTTPUrlEncoding_ As Integer = 1253
    Private DownloadPercentage_ As Integer

    ''' <summary>
    ''' Result of the HEAD check in ShouldIDownloadFileHTTP: FileExists after a 200,
    ''' FileDoesNotExist after a 404, NotSure otherwise.
    ''' </summary>
    Public Enum OnlineFileExistState
        FileExists = 1
        FileDoesNotExist = 2
        NotSure = 3
        ' Other names that callers use.
        DoNotKnow = NotSure
        Unknown = NotSure
        DownloadNotSuccessful = FileDoesNotExist
    End Enum

    Public Enum DownloadMethods
        ReplaceLocalFileAlways = 1
        ReplaceLocalFileIfOlder = 2
        DoNotReplaceLocalFileIfExists = 3
    End Enum

    ''' <summary>
    ''' HttpDownloadFileAsync starts transfers on this client, CancelDownloadAsync cancels them, and
    ''' its DownloadFileCompleted event sets DownloadCompleted. HttpDownloadFileNeverUsed and
    ''' SimpleHttpDownloadFile declare a local WebClient with the same name, so their transfers
    ''' raise no events here.
    ''' </summary>
    Private WithEvents myWebClient As System.Net.WebClient
    ''' <summary>
    ''' Name of the file last started by HttpDownloadFileAsync, used only to label errors in the
    ''' completion handler.
    ''' </summary>
    Private curRemoteFile As String
    Private DownloadCompleted_ As Boolean
    ''' <summary>
    ''' Polled by the wait loop in HTTPDownloadFile; setting it True through
    ''' StopFTPDownloadInProgress ends the current wait. HTTPDownloadFile clears it right after each
    ''' start, so a stop requested before a transfer starts is discarded.
    ''' </summary>
    Private StopHTTPDownloadInProgr As Boolean = False

    ''' <summary>
    ''' Running total across calls, added to only by HTTPDownloadFile, in kilobytes plus one per
    ''' file.
    ''' </summary>
    Public TotalKBDownloaded As Long = 0

    Private Const _Tls12 As SslProtocols = CType(3072, SslProtocols)
    ''' <summary>
    ''' OR'ed into ServicePointManager.SecurityProtocol, which is process-wide, so each download
    ''' method here replaces the protocol set for every connection the process opens afterwards.
    ''' </summary>
    Private Const Tls12 As SecurityProtocolType = CType(3072, SecurityProtocolType)

    ''' <summary>
    ''' Despite its name, this flag ends the HTTP wait loop in HTTPDownloadFile.
    ''' </summary>
    Public Property StopFTPDownloadInProgress() As Boolean
        Set(ByVal value As Boolean)
            ' Only the setter locks; the getter and the wait loop read the field without the lock.
            SyncLock Me
                StopHTTPDownloadInProgr = value
            End SyncLock
        End Set
        Get
            Return StopHTTPDownloadInProgr
        End Get
    End Property

    ''' <summary>
    ''' One client per instance, reused for every asynchronous start, so an instance can run only
    ''' one asynchronous transfer at a time.
    ''' </summary>
    Public Sub New()
        myWebClient = New System.Net.WebClient
    End Sub

    Public Property DebugMode() As Boolean
        Set(ByVal value As Boolean)
            DebugMode_ = value
        End Set
        Get
            Return DebugMode_
        End Get
    End Property

    ''' <summary>
    ''' Every assignment also shows a message box in debug mode, so there a caught error blocks the
    ''' calling thread until the box is dismissed.
    ''' </summary>
    Public Property ErrorMessage() As String
        Set(ByVal value As String)
            ErrMsg = value
            If DebugMode_ Then
                MsgBox(ErrMsg, MsgBoxStyle.Exclamation)
            End If
        End Set
        Get
            Return ErrMsg
        End Get
    End Property

    Public Property HTTPUrlEncoding() As Integer
        Set(ByVal value As Integer)
            HTTPUrlEncoding_ = value
        End Set
        Get
            Return HTTPUrlEncoding_
        End Get
    End Property

    Public Property DownloadPercentage() As Integer
        Set(ByVal value As Integer)
            SyncLock Me
                DownloadPercentage_ = value
            End SyncLock
        End Set
        Get
            Return DownloadPercentage_
        End Get
    End Property

    ''' <summary>
    ''' Reset to False by each download method before it starts and set True by the completion
    ''' handler (also on error or cancel) or by the blocking methods when they finish; the wait loop
    ''' in HTTPDownloadFile polls it.
    ''' </summary>
    Public Property DownloadCompleted() As Boolean
        Set(ByVal value As Boolean)
            DownloadCompleted_ = value
        End Set
        Get
            Return DownloadCompleted_
        End Get
    End Property

    ''' <summary>
    ''' Returns True as soon as the transfer is queued, not when the file is complete; the caller
    ''' must poll DownloadCompleted or the file on disk. False means the URL could not be built or
    ''' the start threw, with the reason in ErrorMessage.
    ''' </summary>
    Public Function HttpDownloadFileAsync(ByVal remoteFileName As String, ByVal remotePath As String, ByVal localFullPathWithName As String) As Boolean

        Dim curResult As Boolean = False

        ' Cleared before the start so a completion left over from an earlier transfer cannot end
        ' the caller's wait early.
        DownloadCompleted_ = False

        Try

            Dim HttpFullRemotePath As String = Nothing

            curRemoteFile = remoteFileName

            ' String.Contains is case-sensitive, so "HTTPS:" takes the else branch and gets the
            ' wider protocol set.
            If remotePath.Contains("https:") Then
                Net.ServicePointManager.SecurityProtocol = Tls12 'FIXED: Added this to be able to open Nasdaq ftp and http files
            Else
                Net.ServicePointManager.SecurityProtocol = Tls12 Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls ' ιστότοπος ΕΠΣ
            End If

            HttpFullRemotePath = HttpUtility.UrlEncode(remotePath & "/" & remoteFileName, System.Text.Encoding.GetEncoding(HTTPUrlEncoding_)).Replace("+", "%20")
            ' Restoring "%25" to "%" keeps sequences already escaped in the input, so "a%20b" is
            ' not turned into "a%2520b". The replacements match the lowercase hex the encoder
            ' writes.
            HttpFullRemotePath = HttpFullRemotePath.Replace("%2f", "/").Replace("%3a", ":").Replace("%3f", "?").Replace("%3d", "=").Replace("%26", "&").Replace("%25", "%")

            Dim RemoteFUri As New System.Uri(HttpFullRemotePath)

            ' WebClient allows one operation at a time; starting while another transfer is running
            ' throws, and the catch turns that into False.
            myWebClient.DownloadFileAsync(RemoteFUri, localFullPathWithName)

            curResult = True

        Catch ex As Exception
            ErrorMessage = "HttpDownloadFile : " & ex.Message
        End Try

        Return curResult

    End Function

    ''' <summary>
    ''' The completion event still fires after a cancel, so DownloadCompleted ends up True.
    ''' </summary>
    Public Sub CancelDownloadAsync()
        myWebClient.CancelAsync()
    End Sub

    ''' <summary>
    ''' Runs however the transfer ends: success, error or cancel. It sets DownloadCompleted in all
    ''' three cases, so callers must check the file itself to know whether it arrived.
    ''' </summary>
    Private Sub myWebClient_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles myWebClient.DownloadFileCompleted
        If Not e.Error Is Nothing Then
            Console.WriteLine(curRemoteFile & " : " & e.Error.Message)
            ErrorMessage = curRemoteFile & " : " & e.Error.Message
        End If
        DownloadCompleted = True
    End Sub


    ''' <summary>
    ''' Blocking download written directly to localPath\localFileName with no temp file. Only the
    ''' file name is percent-encoded; remotePath is used as given.
    ''' </summary>
    Public Function HttpDownloadFileNeverUsed(ByVal remoteFileName As String, _
         ByVal remotePath As String, ByVal localFileName As String, _
         ByVal localPath As String, _
         ByVal DownloadBehaviour As DownloadMethods, _
         ByVal UseOnlyDirList As Boolean, ByRef WasCancelled As Boolean, _
         ByVal ShowCancelButton As Boolean, _
         Optional ByVal ShowProgress As Boolean = True, Optional ByVal LocalStorePath As String = "", _
         Optional ByVal SecondaryPath As String = "") As Boolean

        Dim curResult As Boolean = False

        DownloadCompleted_ = False

        Try

            Dim HttpFullRemotePath As String = Nothing

            If remotePath.Contains("https:") Then
                Net.ServicePointManager.SecurityProtocol = Tls12 'FIXED: Added this to be able to open Nasdaq ftp and http files
            Else
                Net.ServicePointManager.SecurityProtocol = Tls12 Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls ' ιστότοπος ΕΠΣ
            End If

            Dim myWebClient As New System.Net.WebClient

            ' Example: "a b.txt" becomes "a%20b.txt" and is appended to remotePath with a "/".
            HttpFullRemotePath = remotePath & "/" & HttpUtility.UrlEncode(remoteFileName, System.Text.Encoding.GetEncoding(HTTPUrlEncoding_)).Replace("+", "%20")

            myWebClient.DownloadFile(HttpFullRemotePath, localPath & "\" & localFileName)

            curResult = True

        Catch ex As Exception
            ErrorMessage = "HttpDownloadFileNeverUsed : " & ex.Message
        End Try

        ' Set here because the local client raises no event into this class.
        DownloadCompleted_ = True

        Return curResult

    End Function

    ''' <summary>
    ''' Blocking download into a uniquely named temp file beside the target, which replaces the old
    ''' file only after the transfer has finished; on failure the temp file is removed. Returns True
    ''' only once the rename is done.
    ''' </summary>
    Public Function SimpleHttpDownloadFile(ByVal remoteFileName As String, _
                         ByVal remotePath As String, ByVal localFileName As String, _
                         ByVal localPath As String, Optional ByVal EncodeURI As Boolean = False) As Boolean

        Dim curResult As Boolean = False

        DownloadCompleted_ = False

        ' The date parts and Ticks make the name differ between calls, so a leftover temp file
        ' from an earlier call is not reused.
        Dim tempLocalFileName As String = "zFDH_" & localFileName & Date.Now.Year & Date.Now.Month & Date.Now.Day & Date.Now.Hour & Date.Now.Minute & Date.Now.Second & Date.Now.Ticks

        ' step_ records how far the method got and goes into the error message: "(5)" means the
        ' transfer itself failed, "(8)" means the rename failed after any old file was already
        ' deleted.
        Dim step_ As String = "1"

        Try

            Dim HttpFullRemotePath As String = Nothing

            If remotePath.Contains("https:") Then
                Net.ServicePointManager.SecurityProtocol = Tls12 'FIXED: Added this to be able to open Nasdaq ftp and http files
            Else
                Net.ServicePointManager.SecurityProtocol = Tls12 Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls ' ιστότοπος ΕΠΣ
            End If

            step_ = "2"

            Dim myWebClient As New System.Net.WebClient

            step_ = "3"

            'Αυτό διορθώνει του http προβλήματα όντως (ίσως επειδή δεν εντοπίζει τον proxy; Σε κάθε περίπτωση είναι πολύ luck
            ' το γεγονός ότι δουλεύει, και όντως δουλεύει, και αυτό απλώς είναι ένα απίστευτο θαύμα χωρίς καμία απολύτως λογική
            myWebClient.Proxy = Nothing

            If EncodeURI Then
                ' Same encode-then-restore scheme as HttpDownloadFileAsync; without EncodeURI the
                ' URL is used exactly as given.
                HttpFullRemotePath = HttpUtility.UrlEncode(remotePath & "/" & remoteFileName, System.Text.Encoding.GetEncoding(HTTPUrlEncoding_)).Replace("+", "%20")
                HttpFullRemotePath = HttpFullRemotePath.Replace("%2f", "/").Replace("%3a", ":").Replace("%3f", "?").Replace("%3d", "=").Replace("%26", "&").Replace("%25", "%")
            Else
                HttpFullRemotePath = remotePath & "/" & remoteFileName
            End If

            step_ = "4"

            Dim RemoteFUri As New System.Uri(HttpFullRemotePath)

            step_ = "5"

            Dim StartTime As Date = Now

            myWebClient.DownloadFile(RemoteFUri, localPath & "\" & tempLocalFileName)

            ' Elapsed seconds, logged only when the transfer took more than 2.
            Dim SecDiff As Integer = Math.Abs(DateDiff(DateInterval.Second, StartTime, Now))

            If SecDiff > 2 Then Console.WriteLine("SimpleHttpDownloadFile : SecsToDownload = " & SecDiff)

            step_ = "6"

            ' The old file is deleted only after the new one is fully on disk; RenameFile takes a
            ' bare name, so the file stays in localPath.
            If My.Computer.FileSystem.FileExists(localPath & "\" & localFileName) Then
                step_ = "7"
                My.Computer.FileSystem.DeleteFile(localPath & "\" & localFileName, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            End If

            step_ = "8"
            My.Computer.FileSystem.RenameFile(localPath & "\" & tempLocalFileName, localFileName)
            step_ = "9"

            curResult = True

        Catch ex As Exception
            ErrorMessage = "SimpleHttpDownloadFile """ & remoteFileName & """ (" & step_ & "): " & ex.Message
            ' Removes the partial temp file; this cleanup does not touch the target file.
            If My.Computer.FileSystem.FileExists(localPath & "\" & tempLocalFileName) Then
                My.Computer.FileSystem.DeleteFile(localPath & "\" & tempLocalFileName, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            End If

        End Try

        DownloadCompleted_ = True

        Return curResult

    End Function

    Public Function HTTPDownloadFileAsThread()

        Return Nothing

    End Function


    ''' <summary>
    ''' Full download with freshness check, disk-space check, progress window and retries. Returns
    ''' True if the file was downloaded, verified and renamed into place, or if no download was
    ''' needed (then FileDidNotNeedDownloading is True). WasCancelled reports a cancel from the
    ''' progress window; an error gives False with the text in ErrorMessage.
    ''' </summary>
    Public Function HTTPDownloadFile(ByVal RemoteFullHTTPPath As String, ByVal LocalStorePath As String, _
                    Optional ByVal LocalFileName As String = Nothing, Optional ByVal CheckIfShouldDownload As Boolean = True, _
                    Optional ByVal LocalCheckPath As String = Nothing, Optional ByVal DownloadIfOnlineOlderButDifferentFileSize As Boolean = True, _
                    Optional ByVal ShowProgress As Boolean = True, Optional ByVal ShowCancelButton As Boolean = True, _
                     Optional ByRef WasCancelled As Boolean = False, _
                     Optional ByRef FileDidNotNeedDownloading As Boolean = False) As Boolean


        Dim step_ As String = "0"

        Dim DownloadOK As Boolean = False

        Dim ProgressForm As DownloadProgress = Nothing

        Dim OnlineFileModifiedDateReturned As Date = Nothing

        Dim DownloadTimeouted As Boolean = False

        Try

            Dim Attempt As Int16
            Dim NumOfAttempts As Int16 = 2

            Dim DL_SuccessfullyFinished As Boolean = False

            Dim StartFTPLogTime As DateTime = Now

            Dim SlowConnection As Boolean = False

            ' Freshness is judged against LocalCheckPath\LocalFileName, while the new file is
            ' always written to LocalStorePath; by default both are the same folder.
            If LocalCheckPath Is Nothing Then LocalCheckPath = LocalStorePath

            LocalCheckPath = LocalCheckPath.TrimEnd("\")
            LocalStorePath = LocalStorePath.TrimEnd("\")

            Dim SlashPos As Integer = RemoteFullHTTPPath.LastIndexOf("/")

            Dim RemoteFileName As String = RemoteFullHTTPPath.Substring(SlashPos + 1, RemoteFullHTTPPath.Length - SlashPos - 1)
            RemoteFileName = RemoteFileName.Trim("/")

            Dim RemotePathWithoutFile As String = RemoteFullHTTPPath.Substring(0, SlashPos)

            RemotePathWithoutFile.TrimEnd("/")

            ' Without a LocalFileName the server's file name is kept.
            If LocalFileName Is Nothing Then LocalFileName = RemoteFileName

            ' Temp file in the store folder; the real file is replaced only after the temp file
            ' passes the size check below.
            Dim tempLocalFileName As String = "zFD_" & LocalFileName & Date.Now.Year & Date.Now.Month & Date.Now.Day & Date.Now.Hour & Date.Now.Minute & Date.Now.Second & Date.Now.Ticks

            Dim LocalFilePath As String = LocalStorePath & "\" & tempLocalFileName

            ' -1 means the size is unknown; it stays -1 when the HEAD request failed or the server
            ' sent no length.
            Dim OnlineFileSizeReturned As Long = -1

            Dim ShouldDownload As Boolean = False

            ' Overall budget in seconds for the retry loop below; once it is exceeded,
            ' SlowConnection ends the loop.
            Dim FTPTimeout As Integer = 30

            Console.WriteLine(DateAndTime.Now & ": Έλεγχος αν πρέπει να κατέβει το αρχείο" & RemoteFileName)

            Dim curOnlineFileExistState As OnlineFileExistState = OnlineFileExistState.NotSure

            If CheckIfShouldDownload Then
                If ShouldIDownloadFileHTTP(RemoteFullHTTPPath, LocalCheckPath & "\" & LocalFileName, curOnlineFileExistState, DownloadIfOnlineOlderButDifferentFileSize, OnlineFileSizeReturned, OnlineFileModifiedDateReturned) Then
                    ShouldDownload = True
                End If
            Else
                ' Even when no check is wanted, the HEAD request still runs to learn the size and
                ' date, but its decision and existence state are discarded, so
                ' curOnlineFileExistState stays NotSure and the not-found message below is not
                ' shown.
                Dim tempOnlineFileExists As OnlineFileExistState = OnlineFileExistState.NotSure

                ShouldIDownloadFileHTTP(RemoteFullHTTPPath, LocalCheckPath & "\" & LocalFileName, _
                            tempOnlineFileExists, True, OnlineFileSizeReturned, OnlineFileModifiedDateReturned)

                ShouldDownload = True

            End If

            ' Set only by the checked call above; in debug mode the full URL is shown instead of
            ' the bare name.
            If curOnlineFileExistState = OnlineFileExistState.FileDoesNotExist Then
                If Not DebugMode Then
                    MsgBox("Το αρχείο " & RemoteFileName & " δεν βρέθηκε στον server.", MsgBoxStyle.Exclamation)
                Else
                    MsgBox("Το αρχείο " & RemoteFullHTTPPath & " δεν βρέθηκε στον server.", MsgBoxStyle.Exclamation)
                End If
            End If

            If ShouldDownload Then

                Attempt = 1

                Do

                    ' With an unknown size of -1, any readable drive passes, since the test is
                    ' free space > required.
                    If HasDiskEnoughFreeSpace(LocalStorePath, OnlineFileSizeReturned) Then

                        Try

                            Dim FileSizeDownloaded As Integer = 0
                            Dim CurrentFileSizeDownloaded As Integer = 0
                            Dim LastFileSizeChange As DateTime = Now

                            Dim NoChangeSecsAllowed As Integer = 5

                            ' The poll interval grows with file size, 2000 ms per 100,000,000
                            ' bytes, clamped to 10..2000 ms. Example: 50,000,000 bytes gives 1000
                            ' ms; 200,000 bytes gives 4, which is raised to 10.
                            Dim SleepTime As Integer = 2000 * (OnlineFileSizeReturned * (1 / 100000000))

                            Dim minFileSizeToCheckProgress As Integer = 10000

                            If SleepTime < 10 Then
                                SleepTime = 10
                            ElseIf SleepTime > 2000 Then
                                SleepTime = 2000
                            End If

                            ' The window is shown only for files larger than 10,000 bytes, and a
                            ' window left from an earlier attempt is closed first. ShowProgress is
                            ' overwritten here, so once it is False it stays False for later
                            ' attempts and for the final Close.
                            If ShowProgress = True And OnlineFileSizeReturned > minFileSizeToCheckProgress Then

                                ShowProgress = True

                                If Not ProgressForm Is Nothing Then ProgressForm.Close()

                                ProgressForm = New DownloadProgress(ShowCancelButton)
                                ProgressForm.Visible = True
                                ProgressForm.DownloadCanceled = False
                                ProgressForm.BringToFront()
                                ProgressForm.Update()
                            Else
                                ShowProgress = False
                            End If

                            If ShowProgress Then
                                ProgressForm.TimeLeft.Text = "Λήψη " & RemoteFileName & " ..."
                                ProgressForm.Update()
                                ProgressForm.ProgressBar1.Minimum = 0

                                If OnlineFileSizeReturned > 0 Then
                                    ProgressForm.ProgressBar1.Maximum = OnlineFileSizeReturned
                                Else
                                    ProgressForm.ProgressBar1.Maximum = 1
                                End If

                                ProgressForm.ProgressBar1.Value = 0

                            End If

                            ' A known positive size uses the asynchronous start with polling and
                            ' up to 4 starts; otherwise the blocking path below is used.
                            If OnlineFileSizeReturned > 0 Then

                                Dim maxNumOfDlAttempt As Integer = 4

                                Dim AttemptNum As Integer = 1

                                Do

                                    ' Back-off between starts: 2 s before the second, 4 s before
                                    ' the third, 6 s before the fourth.
                                    If AttemptNum > 1 Then System.Threading.Thread.Sleep((AttemptNum - 1) * 2000)

                                    If HttpDownloadFileAsync(RemoteFileName, RemotePathWithoutFile, LocalFilePath) Then

                                        ' Cleared after the start, so only a stop requested during
                                        ' this wait ends it.
                                        StopHTTPDownloadInProgr = False

                                        Console.WriteLine(DateAndTime.Now & " : Εκκίνηση λήψης (#" & AttemptNum & ") " & RemoteFileName)

                                        WasCancelled = False

                                        ' DownloadTimeouted stays True while the transfer keeps
                                        ' progressing and turns False on a stall or cancel; the
                                        ' retry loop ends as soon as a wait finishes with it still
                                        ' True.
                                        DownloadTimeouted = True
                                        LastFileSizeChange = Now

                                        ' Waits until the temp file reaches the announced size,
                                        ' the transfer stalls, the user cancels, the completion
                                        ' event fires or a stop is requested. Application.DoEvents
                                        ' keeps the window responsive and lets Cancel clicks be
                                        ' handled during the wait.
                                        Do While FileSizeDownloaded < OnlineFileSizeReturned And DownloadTimeouted And Not WasCancelled And Not DownloadCompleted And Not StopHTTPDownloadInProgr

                                            System.Threading.Thread.Sleep(SleepTime)

                                            Application.DoEvents()

                                            ' Progress is measured from the temp file's length on
                                            ' disk, not from client progress events.
                                            FileSizeDownloaded = My.Computer.FileSystem.GetFileInfo(LocalFilePath).Length

                                            If CurrentFileSizeDownloaded <> FileSizeDownloaded Then

                                                If ShowProgress Then
                                                    ProgressForm.ProgressBar1.Value = FileSizeDownloaded
                                                    ProgressForm.Update()
                                                End If

                                                CurrentFileSizeDownloaded = FileSizeDownloaded
                                                LastFileSizeChange = Now

                                            End If

                                            ' Stall rule: no growth for more than 5 seconds.
                                            ' Example: last growth at 10:00:00 and now 10:00:06
                                            ' gives 6 > 5, so the wait ends and another start is
                                            ' tried.
                                            If DateDiff(DateInterval.Second, LastFileSizeChange, Now) > NoChangeSecsAllowed Then
                                                DownloadTimeouted = False
                                            End If

                                            If ShowProgress Then
                                                If ProgressForm.DownloadCanceled Then
                                                    DownloadTimeouted = False
                                                    WasCancelled = True
                                                End If
                                            End If

                                        Loop

                                        ' Stops any transfer still running before a retry reuses
                                        ' the client or the temp file is checked.
                                        CancelDownloadAsync()

                                    End If

                                    AttemptNum = AttemptNum + 1

                                Loop Until DownloadTimeouted Or WasCancelled Or AttemptNum > maxNumOfDlAttempt

                            Else

                                ' When the server gave no length (ContentLength −1) or a length of
                                ' 0, the file is fetched in one blocking call into the temp file,
                                ' and its size on disk is counted in TotalKBDownloaded.
                                Dim tempFileStream As IO.FileStream = IO.File.Create(LocalFilePath, 1)
                                tempFileStream.Close()
                                tempFileStream.Dispose()

                                myWebClient.DownloadFile(New System.Uri(RemoteFullHTTPPath), LocalFilePath)

                                FileSizeDownloaded = My.Computer.FileSystem.GetFileInfo(LocalFilePath).Length

                            End If

                            Console.WriteLine(DateAndTime.Now & " : Τέλος λήψης " & RemoteFileName)

                            ' Adds one KB per file. Example: 2048 bytes adds 2 + 1 = 3.
                            If FileSizeDownloaded > 0 Then TotalKBDownloaded += (FileSizeDownloaded / 1024) + 1

                            Console.WriteLine(DateAndTime.Now & ": Έναρξη διαγραφής παλιού αρχείου και μετονομασίας αυτού που κατέβηκε " & RemoteFileName)

                            ' Complete means the temp file exists and, when the size was known,
                            ' has exactly that length. Example: 4096 bytes on disk against an
                            ' expected 5000 fails, so the old file is kept and the temp file is
                            ' deleted below.
                            Dim DownloadIsComplete As Boolean = My.Computer.FileSystem.FileExists(LocalFilePath) AndAlso (OnlineFileSizeReturned <= 0 OrElse My.Computer.FileSystem.GetFileInfo(LocalFilePath).Length = OnlineFileSizeReturned)

                            ' The old file is removed only once its replacement has been verified.
                            If DownloadIsComplete AndAlso My.Computer.FileSystem.FileExists(LocalStorePath & "\" & LocalFileName) Then
                                My.Computer.FileSystem.DeleteFile(LocalStorePath & "\" & LocalFileName)
                            End If


                            ' An incomplete download skips the loop with RenameFileSuccessful
                            ' False; a rename that throws is tried at most 3 times, 100 ms apart.
                            Dim RenameFileSuccessful As Boolean = DownloadIsComplete
                            Dim RenameFileAttempts As Integer = 1

                            Do
                                Try

                                    If Not DownloadIsComplete Then Exit Do
                                    My.Computer.FileSystem.RenameFile(LocalFilePath, LocalFileName)
                                    RenameFileSuccessful = True
                                Catch tempEx As Exception

                                    RenameFileSuccessful = False
                                    Threading.Thread.Sleep(100)
                                    RenameFileAttempts += 1

                                End Try

                            Loop Until RenameFileSuccessful Or RenameFileAttempts > 3

                            If RenameFileSuccessful Then

                                Dim FileOnlineModifiedDate As DateTime = Now

                                Try

                                    ' Stamps the file with the server's Last-Modified value, or
                                    ' with the current time if that fails. When the HEAD request
                                    ' got no response, this value is the default date set in
                                    ' ShouldIDownloadFileHTTP.
                                    If IsDate(OnlineFileModifiedDateReturned) Then FileOnlineModifiedDate = OnlineFileModifiedDateReturned

                                Catch tempEx As Exception

                                    FileOnlineModifiedDate = Now

                                End Try

                                My.Computer.FileSystem.GetFileInfo(LocalStorePath & "\" & LocalFileName).CreationTime = FileOnlineModifiedDate

                                DL_SuccessfullyFinished = True

                            Else
                                ' Short pause before the unverified temp file is removed.
                                System.Threading.Thread.Sleep(500)
                                If My.Computer.FileSystem.FileExists(LocalFilePath) Then
                                    My.Computer.FileSystem.DeleteFile(LocalFilePath)
                                End If

                            End If

                            Console.WriteLine(DateAndTime.Now & ": Λήξη διαγραφής παλιού αρχείου και μετονομασίας αυτού που κατέβηκε " & RemoteFileName)

                        Catch ex As Exception

                            ' This catch covers one attempt; the outer loop may still try again.
                            MsgBox("FileDownloader.FTPDownloadFile (HTTPDownload) : " & ex.Message)
                            ErrorMessage = "FileDownloader.FTPDownloadFile (HTTPDownload) : " & ex.Message

                        End Try

                        ' Counted only when disk space was enough; on the first pass a space
                        ' failure ends the loop anyway, since DownloadTimeouted is still False.
                        Attempt = Attempt + 1

                    Else
                        MsgBox("Δεν υπάρχει αρκετός χώρος στο αποθηκευτικό μέσο που έχετε κάνει εγκατάσταση. " & _
                               "Ελευθερώστε χώρο ή εγκαταστήστε το πρόγραμμα σε ένα διαφορετικό αποθηκευτικό μέσο. " & _
                               "Το αρχείο δεν μπορεί ν' αποθηκευτεί.", MsgBoxStyle.Critical)
                    End If

                    ' The outer loop ends on success, after 2 counted attempts, when
                    ' DownloadTimeouted is False (stall, cancel or no start), or once 30 seconds
                    ' have passed since just before the HEAD check. The blocking path leaves
                    ' DownloadTimeouted False, so it runs once.
                    If (DateDiff(DateInterval.Second, StartFTPLogTime, Date.Now) > FTPTimeout) Then SlowConnection = True

                Loop Until DL_SuccessfullyFinished = True Or Attempt > NumOfAttempts Or Not DownloadTimeouted Or SlowConnection

                ' Uses the final value of ShowProgress, which the loop may have set False.
                If ShowProgress Then ProgressForm.Close()

                DownloadOK = DL_SuccessfullyFinished

            Else

                ' Reached when the check finds nothing to do, which includes a 404:
                ' ShouldIDownloadFileHTTP then returns False, so a missing file also returns True
                ' here.
                DownloadOK = True
                FileDidNotNeedDownloading = True

            End If

        Catch ex As Exception

            ErrorMessage = "HTTPDownloadFile (" & step_ & ") : " & ex.Message

        End Try

        HTTPDownloadFile = DownloadOK

    End Function

    ''' <summary>
    ''' Sends a HEAD request and decides whether the local copy needs replacing: True when it is
    ''' missing, older than the server's Last-Modified, or (with
    ''' DownloadIfOnlineOlderButDifferentFileSize) a different size. The server's size, date and
    ''' existence state come back through the ByRef parameters; size and date keep -1 and the
    ''' default date below unless a response set them.
    ''' </summary>
    Public Function ShouldIDownloadFileHTTP(ByVal RemoteFullHTTPPath As String, ByVal LocalFullPath As String, _
        Optional ByRef OnlineFileExistStatus As OnlineFileExistState = OnlineFileExistState.NotSure, _
        Optional ByVal DownloadIfOnlineOlderButDifferentFileSize As Boolean = True, _
        Optional ByRef OnlineFileSizeReturned As Long = 0, Optional ByRef OnlineFileModifiedDateReturned As Date = Nothing) As Boolean

        Dim ReturnV As Boolean

        Dim OnlineFileSize As Long = -1
        Dim FileLastModified As Date = #1/1/1980#

        Dim strLog As String = ""
        Dim StartCheck As Date = Now

        Try

            strLog = StartCheck & vbCrLf

            ReturnV = False

            OnlineFileExistStatus = OnlineFileExistState.NotSure

            Dim httpRequest As HttpWebRequest = CType(WebRequest.Create(New Uri(RemoteFullHTTPPath)), HttpWebRequest)

            If RemoteFullHTTPPath.Contains("https:") Then
                Net.ServicePointManager.SecurityProtocol = Tls12 'FIXED: Added this to be able to open Nasdaq ftp and http files
            Else
                Net.ServicePointManager.SecurityProtocol = Tls12 Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls ' ιστότοπος ΕΠΣ
            End If

            ' 100000 ms, that is 100 seconds, before GetResponse gives up with a WebException.
            httpRequest.Timeout = 100000
            httpRequest.Method = "HEAD"

            Dim FileModifiedDate As System.Nullable(Of DateTime)

            ' LastWriteTime of the local copy, or Nothing when it is missing, which forces a
            ' download at the date test.
            If My.Computer.FileSystem.FileExists(LocalFullPath) Then
                FileModifiedDate = My.Computer.FileSystem.GetFileInfo(LocalFullPath).LastWriteTime
            Else
                FileModifiedDate = Nothing
            End If

            Try

                Console.WriteLine("ShouldIDownloadFileHTTP 1" & "(" & Now & "): " & RemoteFullHTTPPath)

                Using httpResponse As HttpWebResponse = CType(httpRequest.[GetResponse](), HttpWebResponse)

                    Console.WriteLine("ShouldIDownloadFileHTTP 2" & "(" & Now & "): " & RemoteFullHTTPPath)

                    If httpResponse.StatusCode = HttpStatusCode.OK Then

                        strLog = strLog & Now & ": First GetResponse" & vbCrLf

                        OnlineFileSize = httpResponse.ContentLength
                        FileLastModified = httpResponse.LastModified

                        httpResponse.Close()

                        strLog = strLog & Now & ": Closed after first response" & vbCrLf

                        ' Example: a local copy written an hour before the server's Last-Modified
                        ' gives True. If the local copy is as new or newer, sizes are compared: a
                        ' server length of 1200 against 1000 local bytes gives True, and a missing
                        ' length (-1) never equals a real length, so it also gives True.
                        If FileModifiedDate Is Nothing OrElse CType(FileModifiedDate, DateTime) < FileLastModified Then
                            ReturnV = True
                        Else
                            If DownloadIfOnlineOlderButDifferentFileSize Then
                                If OnlineFileSize <> My.Computer.FileSystem.GetFileInfo(LocalFullPath).Length Then
                                    ReturnV = True
                                End If
                            End If
                        End If

                        OnlineFileExistStatus = OnlineFileExistState.FileExists

                    ElseIf httpResponse.StatusCode = HttpStatusCode.NotFound Then

                        ReturnV = False
                        OnlineFileExistStatus = OnlineFileExistState.FileDoesNotExist

                        OnlineFileSize = -1
                        FileLastModified = Date.MinValue

                    Else
                        ' Other codes only show a message and leave the state NotSure; the
                        ' missing-file rule below may still return True.
                        MsgBox("Http Response Status Code : " & httpResponse.StatusCode & ". Δεν ξέρω τι να κάνω με αυτό!", MsgBoxStyle.Exclamation)
                    End If

                End Using

            Catch ex As WebException

                ' HttpWebRequest throws WebException for error statuses, so 404 and 503 are read
                ' from ex.Response here; timeouts and name-resolution failures arrive with no
                ' response.
                ReturnV = False

                If Not ex.Response Is Nothing Then

                    If CType(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.NotModified Then

                        MsgBox("File not NotModified!", MsgBoxStyle.Exclamation)

                    ElseIf CType(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound Then

                        ReturnV = False
                        OnlineFileExistStatus = OnlineFileExistState.FileDoesNotExist

                        OnlineFileSize = -1
                        FileLastModified = Date.MinValue

                    ElseIf CType(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.ServiceUnavailable Then

                        ' Service unavailable still asks for a download and leaves the outcome to
                        ' the download attempt.
                        ReturnV = True
                        OnlineFileExistStatus = OnlineFileExistState.NotSure

                    Else

                        OnlineFileExistStatus = OnlineFileExistState.NotSure

                    End If

                Else

                    Console.WriteLine("Unexpected Web Exception " & ex.Message)
                    OnlineFileExistStatus = OnlineFileExistState.NotSure

                End If

                'Οποτεδήποτε δεν ήταν 200!!!
            End Try

            httpRequest = Nothing

            ' Unless the server answered 404, a missing local copy asks for a download, even after
            ' a failed or unclear check.
            If OnlineFileExistStatus <> OnlineFileExistState.FileDoesNotExist Then
                If Not My.Computer.FileSystem.FileExists(LocalFullPath) Then ReturnV = True
            End If

        Catch ex As Exception
            ErrorMessage = "ShouldIDownloadFileHTTP : " & ex.Message
        End Try

        ' Written even when an exception was caught, so callers get a size and date in every case.
        OnlineFileModifiedDateReturned = FileLastModified
        OnlineFileSizeReturned = OnlineFileSize

        strLog = strLog & Now & ": End" & vbCrLf

        If DebugMode Then
            ' Debug log only for checks that took more than 1 second.
            If Math.Abs(DateDiff(DateInterval.Second, StartCheck, Now)) > 1 Then
                Console.WriteLine("ShouldIDownloadFileHTTP > " & RemoteFullHTTPPath & vbCrLf & strLog)
            End If
        End If

        ShouldIDownloadFileHTTP = ReturnV

    End Function

    ''' <summary>
    ''' Free bytes on the drive holding DirectoryPath, or -1 if the drive cannot be read, with the
    ''' error shown in a message box.
    ''' </summary>
    Private Function GetFreeDiskSpace(ByVal DirectoryPath As String) As Long

        Dim FreeSpace As Long = -1

        Try
            Dim HomeDrive As String = System.IO.Path.GetPathRoot(DirectoryPath)
            FreeSpace = My.Computer.FileSystem.GetDriveInfo(HomeDrive).AvailableFreeSpace
        Catch ex As Exception
            MsgBox("GetFreeDiskSpace (" & DirectoryPath & "): " & ex.Message)
            FreeSpace = -1
        End Try

        Return FreeSpace

    End Function

    ''' <summary>
    ''' True when free space is strictly greater than SpaceRequired, or when free space is unknown.
    ''' Example: 100 bytes free and 100 required gives False; a required size of -1 passes on any
    ''' drive that could be read.
    ''' </summary>
    Private Function HasDiskEnoughFreeSpace(ByVal DirectoryPath As String, ByVal SpaceRequired As Long) As Boolean

        Dim ReturnV As Boolean

        Try

            Dim FreeDiskSpace As Long = GetFreeDiskSpace(DirectoryPath)

            If FreeDiskSpace <> -1 Then
                If FreeDiskSpace > SpaceRequired Then ReturnV = True Else ReturnV = False
            Else
                ReturnV = True
            End If

        Catch ex As Exception
            MsgBox("HasDiskEnoughFreeSpace : " & ex.Message)
            ReturnV = True
        End Try

        Return ReturnV

    End Function

End Class
