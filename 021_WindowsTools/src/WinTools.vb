''' <summary>
''' Finds windows by title and processes by name. Windows are looked up among the open forms of
''' this program, then among the main windows of the running processes. A process name may be
''' given with or without ".exe". MatchCase compares titles and names with case.
''' </summary>
Public Class WinTools

    ''' <summary>
    ''' The Win32 ShowWindow codes of the states that callers set.
    ''' </summary>
    Public Enum WindowStates
        Show = 5
        Minimize = 6
        Restore = 9
    End Enum

    ''' <summary>
    ''' Returns the handle of the first window whose title is WindowTitle, or 0. A WindowClass
    ''' other than "" also asks for a form of that class.
    ''' </summary>
    Public Function getWinHnd(ByVal WindowTitle As String, ByVal MatchCase As Boolean, ByVal WindowClass As String) As Integer
        Dim FoundTitle As String = ""
        Return FindWindow(Function(Title) String.Equals(Title, WindowTitle, Comparison(MatchCase)), FoundTitle, WindowClass)
    End Function

    ''' <summary>
    ''' Returns the handle of the first window whose title holds TitlePart, or 0; WindowTitle gets
    ''' that window's whole title.
    ''' </summary>
    Public Function getWinHndPart(ByVal TitlePart As String, ByRef WindowTitle As String, ByVal MatchCase As Boolean, ByVal WindowClass As String) As Integer
        Return FindWindow(Function(Title) Title.IndexOf(TitlePart, Comparison(MatchCase)) >= 0, WindowTitle, WindowClass)
    End Function

    Private Function FindWindow(ByVal TitleFits As Func(Of String, Boolean), ByRef WindowTitle As String, ByVal WindowClass As String) As Integer
        Try
            For Each OpenForm As Form In Application.OpenForms.Cast(Of Form).ToArray
                If OpenForm.IsHandleCreated AndAlso TitleFits(OpenForm.Text) AndAlso (WindowClass = "" OrElse OpenForm.GetType.Name = WindowClass) Then
                    WindowTitle = OpenForm.Text
                    Return OpenForm.Handle.ToInt32
                End If
            Next
            If WindowClass <> "" Then Return 0
            For Each RunningProcess As Process In Process.GetProcesses
                Try
                    If RunningProcess.MainWindowHandle <> IntPtr.Zero AndAlso TitleFits(RunningProcess.MainWindowTitle) Then
                        WindowTitle = RunningProcess.MainWindowTitle
                        Return RunningProcess.MainWindowHandle.ToInt32
                    End If
                Catch ex As Exception
                    ' A process that ends or denies access while it is looked at is passed over.
                End Try
            Next
        Catch ex As Exception
            MsgBox("WinTools.FindWindow : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Sets the state of a window of this program; other programs' windows are left as they are.
    ''' </summary>
    Public Sub SetWindowState(ByVal WindowHandle As Integer, ByVal State As WindowStates)
        Dim Window As Form = TryCast(Control.FromHandle(New IntPtr(WindowHandle)), Form)
        If Window Is Nothing Then Exit Sub
        Select Case State
            Case WindowStates.Show
                Window.Show()
            Case WindowStates.Minimize
                Window.WindowState = FormWindowState.Minimized
            Case WindowStates.Restore
                Window.WindowState = FormWindowState.Normal
        End Select
    End Sub

    ''' <summary>
    ''' Returns the ID of the first running process with this name, or 0.
    ''' </summary>
    Public Function getProcessID(ByVal ProcessName As String, ByVal MatchCase As Boolean) As Integer
        Dim Found As Process = ProcessesWithName(ProcessName, MatchCase).FirstOrDefault
        Return If(Found Is Nothing, 0, Found.Id)
    End Function

    Public Function ProcessExists(ByVal ProcessName As String, ByVal MatchCase As Boolean) As Boolean
        Return getProcessID(ProcessName, MatchCase) > 0
    End Function

    ''' <summary>
    ''' Ends every running process with this name.
    ''' </summary>
    Public Sub CloseProcessWithName(ByVal ProcessName As String, ByVal MatchCase As Boolean)
        For Each RunningProcess As Process In ProcessesWithName(ProcessName, MatchCase)
            Try
                RunningProcess.Kill()
            Catch ex As Exception
                ' A process that has ended meanwhile needs nothing more.
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Waits up to SecondsToWait for the processes with this name to end, then ends those left.
    ''' </summary>
    Public Sub WaitForProcessToCloseAndCloseAtEnd(ByVal ProcessName As String, ByVal SecondsToWait As Integer)
        Dim WaitUntil As Date = Now.AddSeconds(SecondsToWait)
        Do While ProcessExists(ProcessName, False) AndAlso Now < WaitUntil
            Threading.Thread.Sleep(250)
        Loop
        CloseProcessWithName(ProcessName, False)
    End Sub

    Private Function ProcessesWithName(ByVal ProcessName As String, ByVal MatchCase As Boolean) As Process()
        If ProcessName.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then ProcessName = ProcessName.Substring(0, ProcessName.Length - 4)
        Return Process.GetProcesses.Where(Function(p) String.Equals(p.ProcessName, ProcessName, Comparison(MatchCase))).ToArray
    End Function

    Private Shared Function Comparison(ByVal MatchCase As Boolean) As StringComparison
        Return If(MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
    End Function

End Class
