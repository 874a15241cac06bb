' Runs AppUpdateCopy as AppData leaves it to run after an update was downloaded, on folders made
' here. Its HKCU is a Mono registry under a HOME of its own.
Public Class AppUpdateCopyTests
    Private Shared Function ProcessWithArgument(Argument As String) As Integer
        For Each d In Directory.GetDirectories("/proc")
            Try
                If File.ReadAllText(Path.Combine(d, "cmdline")).Split(ChrW(0)).Contains(Argument) Then Return CInt(Path.GetFileName(d))
            Catch ex As Exception
            End Try
        Next
        Return 0
    End Function

    <Fact>
    Public Sub CopiesTheUpdateRecordsTheVersionAndStartsTheApp()
        Dim work = Path.Combine(Path.GetTempPath(), "gnx-auc-" & Guid.NewGuid().ToString("N"))
        Dim from = Path.Combine(work, "from"), [to] = Path.Combine(work, "to"), home = Path.Combine(work, "home")
        Dim regFolder = Path.Combine(home, ".mono", "registry", "CurrentUser", "software", "gartanix")
        Directory.CreateDirectory(Path.Combine(from, "data"))
        Directory.CreateDirectory([to])
        Directory.CreateDirectory(regFolder)
        ' The update holds a new GlobalManager.exe (here the suite's WaitForUpdatesApp, which shows
        ' its window for a few seconds) with the libraries it loads, and a data file.
        File.Copy(Path.Combine(BinDir, "WaitForUpdatesApp.exe"), Path.Combine(from, "GlobalManager.exe"))
        File.Copy(Path.Combine(BinDir, "WaitForUpdatesApp.exe.config"), Path.Combine(from, "GlobalManager.exe.config"))
        For Each dll In {"System.Resources.Extensions", "System.Memory", "System.Buffers", "System.Runtime.CompilerServices.Unsafe", "System.Numerics.Vectors"}
            File.Copy(Path.Combine(BinDir, dll & ".dll"), Path.Combine(from, dll & ".dll"))
        Next
        Dim dataFile = Path.Combine(from, "data", "readme.txt")
        File.WriteAllText(dataFile, "new data")
        File.SetLastWriteTime(dataFile, #2/3/2001#)
        Dim created = File.GetCreationTime(dataFile)
        File.WriteAllText(Path.Combine(regFolder, "values.xml"), "<values>" & vbLf & "<value name=""VersionToBeInstalled""" & vbLf & "type=""string"">v2.0</value>" & vbLf & "</values>" & vbLf)
        ' The running old version: a process named globalmanager that does not close by itself.
        Dim fakeApp = Path.Combine(work, "globalmanager")
        File.Copy("/bin/sleep", fakeApp)
        Process.Start("chmod", "+x " & fakeApp).WaitForExit()
        Dim oldApp = Process.Start(fakeApp, "600")
        Dim newExe = Path.Combine([to], "GlobalManager.exe")
        Try
            Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(BinDir, "AppUpdateCopy.exe") & """ " & from & " " & [to] & " " & newExe & " ETUJF20X 'Software\GartaNix' globalmanager")
            psi.UseShellExecute = False
            psi.EnvironmentVariables("MONO_IOMAP") = "all"
            psi.EnvironmentVariables("HOME") = home
            Dim sw = Stopwatch.StartNew()
            Using p = Process.Start(psi)
                Assert.True(p.WaitForExit(90000), "AppUpdateCopy did not finish")
            End Using
            ' It gave the old version about 5 seconds to close, then ended it.
            Assert.True(oldApp.HasExited, "the running app was not closed")
            Assert.True(sw.Elapsed.TotalSeconds >= 4)

            Assert.Equal("new data", File.ReadAllText(Path.Combine([to], "data", "readme.txt")))
            Assert.Equal(created, File.GetCreationTime(Path.Combine([to], "data", "readme.txt")))
            Assert.True(File.Exists(newExe))
            Assert.Empty(Directory.GetFileSystemEntries(from))
            Dim values = File.ReadAllText(Path.Combine(regFolder, "values.xml"))
            Assert.Contains("<value name=""VersionInstalled""" & vbLf & "type=""string"">v2.0</value>", values)
            Assert.DoesNotContain("VersionToBeInstalled", values)

            Dim started = ProcessWithArgument(newExe)
            Assert.True(started > 0, "the new version was not started")
            Process.GetProcessById(started).Kill()
        Finally
            If Not oldApp.HasExited Then oldApp.Kill()
            Directory.Delete(work, True)
        End Try
    End Sub
End Class
