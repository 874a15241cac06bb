' Drives Outlook through late-bound COM calls: preparing its profile and data file, getting or
' starting the application object, opening or emptying folders, switching the visible view and
' shutting it down. SetOutlookConfig is the setup path: it imports a version-specific .reg file,
' copies a template PST into C:\GartanixPST, then writes per-version registry options. Most other
' methods take the Outlook application by reference and, when it is Nothing, fill it from a
' running or newly started instance, so callers can keep reusing one object. Every method catches
' its own errors, and most report them only when DebugMode is set.
Imports WindowsTools.WindowsAPI
Imports System.IO
Imports System.Security.Cryptography
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices

Partial Public Class OutlookTools
    ''' <summary>
    ''' The steps run in a fixed order: registry import, then PST copy, then direct registry writes.
    ''' A failure in any step jumps to the single message box, so the later steps are skipped.
    ''' ErrLocation then names the step that failed.
    ''' </summary>
    Public Sub SetOutlookConfig(WorkFolder As String, OfficeVersion As String, Optional ForcePST As Boolean = False, Optional SourcePSTFileName As String = "Outlookp.pst")
        Dim ErrLocation As String = ""
        Try
            ErrLocation = "1"
            ' A second OutlookTools instance is built with this instance's DebugMode, so the
            ' helper calls report errors the same way.
            Dim OlT = New OutlookTools(DebugMode)
            OlT.MergeOutlookP(OfficeVersion, WorkFolder, DebugMode)


            ErrLocation = "2"
            ' CopyFolderOP rethrows any error other than code 70. Such an error lands in the catch
            ' below with ErrLocation "2", and the registry writes are skipped.
            OlT.CopyFolderOP(WorkFolder, ForcePST, SourcePSTFileName)

            ErrLocation = "3"

            If OfficeVersion = "12.0" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Outlook\Search", "DisableDownloadSearchPrompt", 1)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Common\General", "ShownOptIn", 1)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Outlook\Options\Spelling", "Check", 0)
            End If

            ' OfficeVersion is matched as an exact string. "of2019" and "of365" write the same
            ' values under the 16.0 keys. Any other value takes the else branch, which puts
            ' DefaultProfile under the Windows Messaging Subsystem key and builds the option paths
            ' from OfficeVersion as given.
            If OfficeVersion = "15.0" Or OfficeVersion = "16.0" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeVersion & "\Outlook", "DefaultProfile", "Outlookp")
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeVersion & "\Outlook\Options\General", "AutoSyncDisable", 1)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeVersion & "\Outlook\Options\Mail", "Send Mail Immediately", 0)
            ElseIf OfficeVersion = "of2019" Or OfficeVersion = "of365" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\16.0\Outlook", "DefaultProfile", "Outlookp")
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\16.0\Outlook\Options\General", "AutoSyncDisable", 1)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\16.0\Outlook\Options\Mail", "Send Mail Immediately", 0)
            Else
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles", "DefaultProfile", "Outlookp")
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeVersion & "\Outlook\Options\General", "AutoSyncDisable", 1)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeVersion & "\Outlook\Options\Mail", "Send Mail Immediately", 0)
            End If
        Catch ex As Exception
            MsgBox("SetOutlookConfig (" & ErrLocation & "): " & ex.Message, MsgBoxStyle.Information, "Outlook Automation")
        End Try
    End Sub

    ''' <summary>
    ''' Writes a breadcrumb value under the Debug subkey of the given key. It does nothing unless
    ''' DebugMode is set and the key is non-empty. olShutdown uses it to record which step it last
    ''' reached.
    ''' </summary>
    Public Sub SetDebugInfoReg(GartaNixMainKey As String, KeyReg As String, ValueReg As String)
        If DebugMode = True Then
            If GartaNixMainKey <> "" Then
                My.Computer.Registry.SetValue(GartaNixMainKey & "\" & "Debug", KeyReg, ValueReg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The untyped ByRef parameter lets this fill the caller's variable with a running Outlook when
    ''' none was passed in.
    ''' </summary>
    Public Sub ShowFolderList(ByRef olApp)
        Try
            If olApp Is Nothing Then
                olApp = olGetOpenMSO()
            End If

            If olApp IsNot Nothing Then
                olApp.ActiveExplorer().ShowPane(2, True)

            End If

        Catch ex As Exception
            If DebugMode Then
                MsgBox("ShowFolderList : " & ex.Message, MsgBoxStyle.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Returns the passed object if it still answers a late-bound Name read. Otherwise it returns
    ''' whatever AppsRC.GetOpenAppObject leaves in tMSO, or Nothing when that call reports failure.
    ''' It never starts Outlook itself.
    ''' </summary>
    Public Function olGetOpenMSO(Optional tMSO As Object = Nothing) As Object
        Try
            Dim foundApp As Boolean = False

            If tMSO IsNot Nothing Then
                Try

                    ' The value is discarded; the read only probes whether the COM reference is
                    ' still alive. A failed read marks the reference as stale so a running
                    ' instance is looked up instead.
                    Dim nn As String = tMSO.Name
                    olGetOpenMSO = tMSO
                    foundApp = True
                Catch ex As Exception
                    tMSO = Nothing
                    foundApp = False

                End Try

            End If

            If Not foundApp Then
                If AppsRC.GetOpenAppObject(tMSO, AppsRC.ApplicationsAutomated.Outlook, False) Then
                Else
                    tMSO = Nothing
                End If

            End If
            Return tMSO

        Catch ex As Exception
            olGetOpenMSO = Nothing

            If DebugMode Then
                MsgBox("olGetOpenMSO" & " : " & ex.Message)

            End If
        End Try
    End Function
    ''' <summary>
    ''' Asks Outlook to quit, waits 700 ms, then kills any remaining OUTLOOK.EXE process. The
    ''' caller's reference is cleared so it is not reused. The breadcrumb values are step labels,
    ''' not a sequence; the last one written shows how far the method got.
    ''' </summary>
    Public Sub olShutdown(ByRef olApp As Object, GartaNixMainKey As String)
        Dim ErrLocation As String = ""
        Try
            ErrLocation = "0"
            SetDebugInfoReg(GartaNixMainKey, "olShutdown", "1")
            Dim WT As New WindowsTools.WinTools
            If olApp Is Nothing Then
                AppsRC.GetOpenAppObject(olApp, AppsRC.ApplicationsAutomated.Outlook, False)
            End If

            SetDebugInfoReg(GartaNixMainKey, "olShutdown", "2")

            If olApp IsNot Nothing Then
                SetDebugInfoReg(GartaNixMainKey, "olShutdown", "3")
                olApp.Quit()
                SetDebugInfoReg(GartaNixMainKey, "olShutdown", "5")
                System.Threading.Thread.Sleep(700)
                SetDebugInfoReg(GartaNixMainKey, "olShutdown", "6")
                If WT.ProcessExists("OUTLOOK.EXE", False) Then
                    SetDebugInfoReg(GartaNixMainKey, "olShutdown", "7")
                    WT.CloseProcessWithName("OUTLOOK.EXE", False)

                End If

                SetDebugInfoReg(GartaNixMainKey, "olShutdown", "4")
                olApp = Nothing
                SetDebugInfoReg(GartaNixMainKey, "olShutdown", "8")
            End If
            SetDebugInfoReg(GartaNixMainKey, "olShutdown", "exit normal")
        Catch ex As Exception
            ' Error 429 is only recorded as a breadcrumb and never shown, even in debug mode.
            If Err.Number = 429 Then
                SetDebugInfoReg(GartaNixMainKey, "olShutdown", "err429")
            Else
                If DebugMode Then
                    MsgBox("olShutdown (" & ErrLocation & ") : " & ex.Message, MsgBoxStyle.Exclamation)
                End If
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Passing the current reference through olGetOpenMSO swaps a dead or missing object for a
    ''' running instance. The pane change is skipped when there is no active explorer window.
    ''' </summary>
    Public Sub HidePreview(ByRef olApp)
        Try
            olApp = olGetOpenMSO(olApp)
            If olApp IsNot Nothing Then
                If olApp.ActiveExplorer IsNot Nothing Then
                    olApp.ActiveExplorer.ShowPane(3, False)
                End If
            End If

        Catch ex As Exception
            If DebugMode Then
                MsgBox("HidePreview_error : " & ex.Message, MsgBoxStyle.Exclamation)
            End If

        End Try

    End Sub
    ''' <summary>
    ''' Gets or starts Outlook when needed, then deletes every item of the named subfolder of the
    ''' personal-folders store.
    ''' </summary>
    Public Sub olDeleteAllMessages(ByRef olApp As Object, FolderName As String)
        Try
            If olApp Is Nothing Then
                olApp = olGetOpenMSO()
                If olApp Is Nothing Then
                    olAppCreate(olApp)
                End If
            End If
            If olApp IsNot Nothing Then
                Dim olNs As Object
                Dim olfolder As Object

                Dim i As Integer, Count As Integer, rev_i As Integer

                Dim olMessage = olApp.CreateItem(0)
                olNs = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι")
                olfolder = olNs.Folders(FolderName)

                Count = olfolder.Items.Count

                ' Items are deleted from the last index down, so each deletion leaves the
                ' remaining indices valid. For example, with Count = 3 the loop deletes items 3,
                ' 2, then 1. Counting upward would skip items as the collection shrinks.
                For i = 1 To Count
                    rev_i = Count - i + 1
                    olfolder.Items.item(rev_i).Delete()
                Next i

                olfolder = Nothing

            End If

        Catch ex As Exception
            If DebugMode Then
                MsgBox("olDeleteAllMessages : " & ex.Message, MsgBoxStyle.Exclamation)
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Only acts when olApp is Nothing. The not-installed message is shown whatever DebugMode is,
    ''' while exceptions are shown only in debug mode.
    ''' </summary>
    Public Sub olAppCreate(ByRef olApp As Object)
        Try
            If olApp Is Nothing Then
                olApp = AppsRC.GetOpenOrStartApp(AppsRC.ApplicationsAutomated.Outlook, DebugMode)


                If olApp Is Nothing Then
                    MsgBox("olAppCreate : Το Outlook δεν είναι εγκατεστημένο ή έχει κάποιο πρόβλημα. Θα πρέπει να εγκαταστήσετε το Outlook.")
                End If
            End If
        Catch ex As Exception
            If DebugMode Then
                MsgBox("olAppCreate" & " : " & ex.Message, MsgBoxStyle.Information, "Outlook Automation")
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The DebugMode parameter shadows the class member, so only the caller's value decides whether
    ''' errors are shown. Progress is also written to the console. The folder is looked up under the
    ''' personal-folders store, displayed, and then the folder list is shown.
    ''' </summary>
    Public Sub olOpen(ByRef olApp As Object, DebugMode As Boolean, Optional FolderName As String = "Εισερχόμενα")
        Dim ErrLocation As String = ""
        Try
            ErrLocation = "1"
            If olApp Is Nothing Then
                Console.WriteLine("olOpen : olApp object is nothing")

                ' Passes False rather than DebugMode, so problems while starting Outlook are not
                ' reported from here.
                olApp = AppsRC.GetOpenOrStartApp(AppsRC.ApplicationsAutomated.Outlook, False)

            End If

            ErrLocation = "2"

            If olApp IsNot Nothing Then
                Console.WriteLine("olOpen : olApp object is ok")
                ErrLocation = "2"
                Dim olNs As Object
                Dim olfolder As Object
                ErrLocation = "2.1"

                ErrLocation = "2.2"

                olNs = olApp.GetNamespace("MAPI")
                If olNs Is Nothing Then Console.WriteLine("olOpen : olNs object is nothing")
                ErrLocation = "3"

                olfolder = olNs.Folders("Προσωπικοί φάκελοι").Folders(FolderName)
                If olfolder Is Nothing Then Console.WriteLine("olOpen : olfolder object is nothing")
                ErrLocation = "4"
                olfolder.Display()

                ErrLocation = "5"
                ShowFolderList(olApp)
                ErrLocation = "6"
            End If

        Catch ex As Exception
            Console.WriteLine("olOpen (" & ErrLocation & ") : " & ex.Message)
            If DebugMode Then
                MsgBox("olOpen (" & ErrLocation & ") : " & ex.Message, MsgBoxStyle.Information, "Outlook Automation")
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Shell is called with Wait = False, so regedit runs silently in the background and this
    ''' method returns before the import finishes. SetOutlookConfig's later registry writes can
    ''' therefore run while the import is still in progress.
    ''' </summary>
    Public Sub MergeOutlookP(OfficeVersion As String, WorkFolder As String, DebugMode As String)
        Dim ErrLocation As String = ""
        Try

            ErrLocation = "1"
            If OfficeVersion = "15.0" Or OfficeVersion = "16.0" Then
                Shell("regedit /s " & Chr(34) & WorkFolder & "\Outlookp" & OfficeVersion & ".reg" & Chr(34), AppWinStyle.MinimizedFocus, False)
            ElseIf OfficeVersion = "of2019" Or OfficeVersion = "of365" Then
                Shell("regedit /s " & Chr(34) & WorkFolder & "\Outlookp16.0.reg" & Chr(34), AppWinStyle.MinimizedFocus, False)
            Else
                Shell("regedit /s " & Chr(34) & WorkFolder & "\Outlookp.reg" & Chr(34), AppWinStyle.MinimizedFocus, False)
            End If

        Catch ex As Exception
            If DebugMode Then
                MsgBox("MergeOutlookP (" & ErrLocation & "): " & ex.Message, MsgBoxStyle.Information, "Outlook Automation")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Copies the template PST only when the destination is missing or ForcePST is set, overwriting
    ''' any existing copy.
    ''' </summary>
    Public Sub CopyFolderOP(WorkFolder As String, Optional ForcePST As Boolean = False, Optional SourcePSTFileName As String = "Outlookp.pst")
        Dim ErrLocation As String = ""
        Try
            ErrLocation = "1"

            Dim DestStartPath As String = "C:\GartanixPST"
            Dim DestPSTPath As String = DestStartPath & "\Outlookp.pst"
            Dim countx As Integer = 0

            If My.Computer.FileSystem.FileExists(DestPSTPath) = False Or ForcePST Then
                ErrLocation = "2"
                Dim wf As New frmTools.WaitForm("... ρύθμιση του MS Outlook ...", 3600, True, 0, 100, 0.85)

                ' Waits while the destination PST is open, showing a progress form. Each pass adds
                ' 5 and sleeps 500 ms, so the wait stops after at most 20 passes, about 10
                ' seconds. The copy is attempted even if the file is still open.
                While IsFileAlreadyOpen(DestPSTPath) And countx < 100

                    wf.Show()
                    countx = countx + 5
                    wf.SetProgress(countx)
                    System.Threading.Thread.Sleep(500)
                End While
                ErrLocation = "3"
                wf.Close()
                If Not My.Computer.FileSystem.DirectoryExists(DestStartPath) Then
                    My.Computer.FileSystem.CreateDirectory(DestStartPath)
                End If
                ErrLocation = "4"

                My.Computer.FileSystem.CopyFile(WorkFolder & "\" & SourcePSTFileName, DestPSTPath, True)
                ErrLocation = "5"
            End If
            ErrLocation = "6"

        Catch ex As Exception
            ' Error 70 is treated as Outlook still holding the file. The user sees a fixed message
            ' telling them to cancel and retry, and the error is not passed on. Other errors are
            ' rethrown to the caller.
            If Err.Number = 70 Then
                MsgBox("Το MS Outlook δεν ήταν δυνατό να κλείσει σωστά γι' αυτό πρέπει να πατήσετε το κουμπί της Αναίρεσης. Αν εμφανιστεί πάλι αυτό το μήνυμα προσπαθήστε ξανά μέχρι να μην το δείτε.", MsgBoxStyle.Information, "Πρόβλημα με την αρχικοποίηση του MS Outlook")
            Else
                If DebugMode Then
                    MsgBox("CopyFolderOP (" & ErrLocation & "): " & ex.Message, MsgBoxStyle.Information, "Outlook Automation")
                End If
                Throw

            End If
        End Try


    End Sub


    ''' <summary>
    ''' ExplorerToSet is passed straight to GetDefaultFolder, so its values must be Outlook
    ''' default-folder codes. Errors are always shown here, whatever DebugMode is.
    ''' </summary>
    Public Sub SetMSOActiveExplorer(oApp As Object, ExplorerToSet As MSOExplorers)
        Try

            Dim schedExplorer As Object = Nothing
            Dim Explorers As Object
            Explorers = oApp.Explorers

            Dim lState As Integer

            'Get the default folder and use it to create a new Explorer,
            'positioned over the existing Explorer.
            schedExplorer = oApp.Session.GetDefaultFolder(ExplorerToSet)
            ' A new explorer is added and takes index 2 next to the existing one at index 1. The
            ' size and position copy that follows relies on there being exactly one explorer
            ' before this call.
            Explorers.Add(schedExplorer, 0)

            'Remember the window state of the existing Explorer.
            lState = Explorers(1).WindowState

            'Set the new Explorer to the size of the existing Explorer.
            Explorers(2).Left = Explorers(1).Left
            ' The window state is read before the close, because the original explorer is gone
            ' afterwards.
            Explorers(2).Top = Explorers(1).Top
            Explorers(2).Height = Explorers(1).Height
            Explorers(2).Width = Explorers(1).Width
            Explorers(2).Display()
            'Close the original Explorer.
            Explorers(1).Close()
            'Restore the window state of Outlook main window.
            Explorers(1).WindowState = lState

        Catch ex As Exception
            MsgBox("OutlookTools.SetMSOActiveExplorer : " & ex.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

End Class
