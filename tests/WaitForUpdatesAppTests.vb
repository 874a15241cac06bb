Public Class WaitForUpdatesAppTests
    <Fact>
    Public Sub FormFillsItsBarThenTheProgramExitsByItself()
        Dim sw = Stopwatch.StartNew()
        Using p = StartProgram("WaitForUpdatesApp.exe")
            Assert.True(p.WaitForExit(60000), "WaitForUpdatesApp did not exit by itself")
            Assert.Equal(0, p.ExitCode)
        End Using
        ' The form's Shown handler fills the bar in 36 steps of 200 ms before it exits.
        Assert.True(sw.Elapsed.TotalSeconds >= 7, "exited before the bar was filled")
    End Sub
End Class
