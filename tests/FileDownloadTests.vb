Imports System.Net
Imports System.Net.Sockets
Imports FileDownload

' A local FTP server (Debian's vsftpd, anonymous, with uploads in folders made writable) and a
' local HTTP server (python3 -m http.server) serve one folder on GNX_HOST, as the suite's FTP and
' web hosts serve one tree.
Public Class FileServers
    Implements IDisposable

    Public ReadOnly Host As String = If(Environment.GetEnvironmentVariable("GNX_HOST"), "127.0.0.1")
    Public ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "gnx-fd-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Root As String = Path.Combine(Work, "root")
    Public ReadOnly FtpHost, HttpHost As String
    Private ReadOnly Servers As New List(Of Process)

    Public Sub New()
        Directory.CreateDirectory(Root)
        Directory.CreateDirectory(Path.Combine(Work, "empty"))
        Dim FtpPort = FreePort(), HttpPort = FreePort()
        File.WriteAllText(Path.Combine(Work, "vsftpd.conf"), String.Join(vbLf, {
            "listen=YES", "listen_ipv6=NO", "listen_address=" & Host, "listen_port=" & FtpPort, "background=NO",
            "anonymous_enable=YES", "no_anon_password=YES", "anon_root=" & Root, "local_enable=NO",
            "write_enable=YES", "anon_upload_enable=YES", "anon_mkdir_write_enable=YES", "anon_other_write_enable=YES",
            "anon_umask=022", "seccomp_sandbox=NO", "isolate=NO", "isolate_network=NO",
            "secure_chroot_dir=" & Path.Combine(Work, "empty"), "xferlog_enable=NO"}) & vbLf)
        Servers.Add(Start("/usr/sbin/vsftpd", Path.Combine(Work, "vsftpd.conf"), FtpPort))
        Servers.Add(Start("/usr/bin/python3", "-m http.server " & HttpPort & " --bind " & Host & " --directory " & Root, HttpPort))
        FtpHost = "ftp://" & Host & ":" & FtpPort
        HttpHost = "http://" & Host & ":" & HttpPort
        ' Requests for the date-time page that the code names go to the pages' stand-in through the
        ' http_proxy that .ci/test sets.
    End Sub

    Private Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Parse(Host), 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    Private Function Start(Program As String, Args As String, Port As Integer) As Process
        Dim psi As New ProcessStartInfo(Program, Args) With {.UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True}
        Dim p = Process.Start(psi)
        p.BeginErrorReadLine()
        p.BeginOutputReadLine()
        Dim sw = Stopwatch.StartNew()
        Do
            Try
                Using c As New TcpClient(Host, Port)
                    Return p
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Loop While sw.Elapsed.TotalSeconds < 20
        Throw New Exception("server did not start: " & Args)
    End Function

    ''' <summary>A folder that the FTP server may write in.</summary>
    Public Function AddWritableFolder(RelativePath As String) As String
        Dim d = Path.Combine(Root, RelativePath)
        Directory.CreateDirectory(d)
        Process.Start("chmod", "777 " & d).WaitForExit()
        Return d
    End Function

    Public Function AddFile(RelativePath As String, Content As String) As String
        Dim f = Path.Combine(Root, RelativePath)
        Directory.CreateDirectory(Path.GetDirectoryName(f))
        File.WriteAllText(f, Content)
        Return f
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p In Servers
            If Not p.HasExited Then p.Kill()
            p.WaitForExit(5000)
        Next
        Directory.Delete(Work, True)
    End Sub
End Class

Public Class FileDownloadTests
    Implements IClassFixture(Of FileServers)

    Private ReadOnly S As FileServers

    Public Sub New(Servers As FileServers)
        S = Servers
    End Sub

    Private Function NewLocalFolder() As String
        Dim d = Path.Combine(S.Work, "local-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    Private Function NewFtp(Folder As String) As FtpFileDownloader
        Dim fd As New FtpFileDownloader
        fd.SetHostLoginInfo(S.FtpHost, "anonymous", "", S.HttpHost, 1253)
        fd.SetURI(Folder, "")
        Return fd
    End Function

    <Fact>
    Public Sub FtpDownloadsAFile()
        S.AddFile("dl/a.txt", "alpha")
        Dim local = NewLocalFolder()
        Dim fd = NewFtp("/dl")
        Dim cancelled As Boolean
        Assert.True(fd.FTPDownloadFile("a.txt", "/dl", "a.txt", local, FtpFileDownloader.DownloadMethods.ReplaceLocalFileAlways, False, cancelled, False, False), fd.ErrorMessage)
        Assert.Equal("alpha", File.ReadAllText(Path.Combine(local, "a.txt")))

        ' A file that the server refuses fails the folder tree, even when a later subfolder downloads.
        S.AddFile("tree/sub/b.txt", "beta")
        Process.Start("chmod", "600 " & S.AddFile("tree/refused.txt", "r")).WaitForExit()
        Dim tree = NewLocalFolder(), count As Integer
        Assert.False(NewFtp("/tree").DownloadEntireFolderTree(tree, cancelled, False, False, Nothing, True, False, False, Nothing, count))
        Assert.Equal("beta", File.ReadAllText(Path.Combine(tree, "sub", "b.txt")))

        ' With no progress window, a login refused as while the server restarts (530) is waited out.
        LogInAgainAfterA530(fd)
        Assert.True(fd.FTPDownloadFile("a.txt", "/dl", "a2.txt", local, FtpFileDownloader.DownloadMethods.ReplaceLocalFileAlways, False, cancelled, False, False), fd.ErrorMessage)
        Assert.Equal("alpha", File.ReadAllText(Path.Combine(local, "a2.txt")))
    End Sub

    ''' <summary>The server refuses the login until the transfer has met its 530; then it takes it.</summary>
    Private Sub LogInAgainAfterA530(fd As FtpFileDownloader)
        fd.SetHostLoginInfo(S.FtpHost, "restarting", "x", S.HttpHost, 1253)
        Threading.Tasks.Task.Run(Sub()
                                     Do Until If(fd.ErrorMessage, "").Contains("530")
                                         Threading.Thread.Sleep(100)
                                     Loop
                                     fd.SetHostLoginInfo(S.FtpHost, "anonymous", "", S.HttpHost, 1253)
                                 End Sub)
    End Sub

    ' As AppData syncs the essentials folder: the FTP list says what to fetch, HTTP fetches it, the
    ' SyncFolder window shows the progress, and local files the server lacks are deleted.
    <Fact>
    Public Sub FolderTreeSyncsFromTheFtpListOverHttp()
        S.AddFile("ess/one.txt", "1")
        S.AddFile("ess/sub/two.txt", "22")
        Dim local = NewLocalFolder()
        File.WriteAllText(Path.Combine(local, "stale.txt"), "old")
        Directory.CreateDirectory(Path.Combine(local, "gone"))
        Dim fd = NewFtp("/ess")
        fd.SetFileNamesEncoding(1253)
        fd.SetUseHttpFileDownload(True)
        fd.SetLocalDirListParams(True, 248000, CDate("2020-01-01"), local)
        Dim cancelled As Boolean, count As Integer
        Assert.True(fd.DownloadEntireFolderTree(local, cancelled, False, True, Nothing, True, True, False, Nothing, count, False, True, 0), fd.ErrorMessage)
        Assert.Equal("1", File.ReadAllText(Path.Combine(local, "one.txt")))
        Assert.Equal("22", File.ReadAllText(Path.Combine(local, "sub", "two.txt")))
        Assert.False(File.Exists(Path.Combine(local, "stale.txt")))
        Assert.False(Directory.Exists(Path.Combine(local, "gone")))
        Assert.Equal(2, count)
        ' A file gone online leaves the local copy as it was.
        Assert.False(fd.FTPDownloadFile("gone.txt", "/ess", "one.txt", local, FtpFileDownloader.DownloadMethods.ReplaceLocalFileAlways, False, cancelled, False, False))
        Assert.Equal("1", File.ReadAllText(Path.Combine(local, "one.txt")))

        ' A second sync finds nothing newer online and fetches nothing.
        count = 0
        Assert.True(fd.DownloadEntireFolderTree(local, cancelled, False, False, Nothing, True, True, False, Nothing, count, False, True, 0), fd.ErrorMessage)
        Assert.Equal(0, count)
    End Sub

    ' As AppData fetches an application update: every file of the version folder over HTTP.
    <Fact>
    Public Sub UpdateFolderTreeDownloadsThroughHttp()
        S.AddFile("v2/app.exe", "exe")
        S.AddFile("v2/lib/x.dll", "dll")
        Dim local = NewLocalFolder()
        Dim fd = NewFtp("/v2")
        fd.SetUseHttpFileDownload(True)
        fd.OverrideFTPFileDownloadWithHttpFileDownload = True
        fd.SetFileNamesEncoding(1253)
        fd.SetLocalDirListParams(True, 2592000, #03/03/2022#, local)
        Dim cancelled As Boolean, checked As Integer, notNeeded As Integer
        Assert.True(fd.DownloadEntireFolderTree(local, cancelled, False, True, Nothing, True, True, False, Nothing, checked, False, False, notNeeded), fd.ErrorMessage)
        Assert.Equal("exe", File.ReadAllText(Path.Combine(local, "app.exe")))
        Assert.Equal("dll", File.ReadAllText(Path.Combine(local, "lib", "x.dll")))
        Assert.Equal(2, checked)
    End Sub

    <Fact>
    Public Sub FtpUploadsAFile()
        S.AddWritableFolder("up")
        Dim local = NewLocalFolder()
        File.WriteAllText(Path.Combine(local, "u.txt"), "upload")
        Dim fd = NewFtp("/up")
        Dim cancelled As Boolean
        Assert.True(fd.FTPUploadFile("u.txt", "/up", "u.txt", local, FtpFileDownloader.UploadMethods.File, False, cancelled, False, False, False), fd.ErrorMessage)
        Assert.Equal("upload", File.ReadAllText(Path.Combine(S.Root, "up", "u.txt")))

        ' A file that is online already stays as it is.
        File.WriteAllText(Path.Combine(local, "u.txt"), "changed")
        fd.FTPUploadFile("u.txt", "/up", "u.txt", local, FtpFileDownloader.UploadMethods.DoNotReplaceOnlineFileIfExists, False, cancelled, False, False, False)
        Assert.Equal("upload", File.ReadAllText(Path.Combine(S.Root, "up", "u.txt")))

        ' With no progress window, a login refused as while the server restarts (530) is waited out.
        LogInAgainAfterA530(fd)
        Assert.True(fd.FTPUploadFile("u2.txt", "/up", "u.txt", local, FtpFileDownloader.UploadMethods.File, False, cancelled, False, False, False), fd.ErrorMessage)
        Assert.Equal("changed", File.ReadAllText(Path.Combine(S.Root, "up", "u2.txt")))
    End Sub

    <Fact>
    Public Sub HttpDownloadsAFile()
        S.AddFile("web/h.txt", "http body")
        Dim local = NewLocalFolder()
        Dim hd As New HttpDownloader
        Dim state As HttpDownloader.OnlineFileExistState
        Assert.True(hd.ShouldIDownloadFileHTTP(S.HttpHost & "/web/h.txt", local & "\h.txt", state))
        Assert.Equal(HttpDownloader.OnlineFileExistState.FileExists, state)
        Assert.True(hd.SimpleHttpDownloadFile("h.txt", S.HttpHost & "/web", "h.txt", local), hd.ErrorMessage)
        Assert.Equal("http body", File.ReadAllText(Path.Combine(local, "h.txt")))
        Assert.False(hd.ShouldIDownloadFileHTTP(S.HttpHost & "/web/h.txt", local & "\h.txt", state))

        ' A file missing online is what callers check as DownloadNotSuccessful.
        Assert.False(hd.ShouldIDownloadFileHTTP(S.HttpHost & "/web/none.txt", local & "\none.txt", state))
        Assert.Equal(HttpDownloader.OnlineFileExistState.DownloadNotSuccessful, state)
    End Sub
End Class
