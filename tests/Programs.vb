' Runs the suite's programs as their users start them: mono Part.exe under the X display of the test run.
Public Module Programs
    Public ReadOnly BinDir As String = Path.GetDirectoryName(GetType(Programs).Assembly.Location)

    Public Function StartProgram(exe As String, Optional args As String = "") As Process
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(BinDir, exe) & """ " & args)
        psi.UseShellExecute = False
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(psi)
    End Function
End Module
