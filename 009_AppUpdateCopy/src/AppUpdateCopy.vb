' Copies a staged update over an installed program and then launches it. Main reads folders, an
' executable and options from the command line. It waits for the running program to exit, killing
' it if needed, and copies the update tree with creation dates kept. It then deletes the staged
' files, moves the pending version to the installed version in the registry, and starts the
' executable. TerminateError is shared module state: the copy functions set it on failure, and
' Main shows it in the failure message.
Imports System
Imports System.Linq
Imports System.Threading
Module AppUpdateCopy
  ''' <summary>
  ''' Set by CopyFolderFilesWithCreationDates and CopyFolderTreeWithCreationDates when they fail,
  ''' and appended to Main's failure message when CopyFolderTreeWithCreationDates returns False. It
  ''' is never cleared, so it keeps the last failure recorded.
  ''' </summary>
  Dim TerminateError As String
  Sub Main()
    ' Stage marker, updated as Main proceeds, so the catch-all message shows how far the run got
    ' before an exception.
    Dim vtError As String
    vtError = ""
    Try
    Dim vtFromFolder As String
    Dim vtToFolder As String
    Dim vtLaunchExe As String
    vtError = "1"

    ' Fewer than four arguments makes the program exit silently. Argument 0 is the update source
    ' folder, 1 the install folder, 2 the executable to start afterwards, and 3 a marker that must
    ' match a fixed literal.
    If My.Application.CommandLineArgs.Count >= 4 Then
      Dim vtAppKey As String
      ' Defaults that arguments 4 and 5 can override: a registry path under HKEY_CURRENT_USER and
      ' an app key that chooses which processes to wait for.
      vtAppKey = "AthinaGlobalPlatform"
      Dim vtRegistryPath1 As String
      vtRegistryPath1 = "Software\GartaNix"
      vtError = "2"
      vtFromFolder = My.Application.CommandLineArgs(0)
      vtToFolder = My.Application.CommandLineArgs(1)
      vtLaunchExe = My.Application.CommandLineArgs(2)
      Dim vtAppUpdateCopy_Launched As String
      vtAppUpdateCopy_Launched = My.Application.CommandLineArgs(3)
      vtError = "3"
      If My.Application.CommandLineArgs.Count >= 5 Then
        vtRegistryPath1 = My.Application.CommandLineArgs(4)
        If My.Application.CommandLineArgs.Count >= 6 Then
          vtAppKey = My.Application.CommandLineArgs(5)
        End If
      End If
      vtError = "4"
      ' Any marker other than this exact literal makes the program do nothing, so a launch without
      ' it changes no files.
      If vtAppUpdateCopy_Launched = "ETUJF20X" Then
        vtError = "5"
        ' Trim removes backslashes at both ends, so "C:\App\" becomes "C:\App". This keeps the
        ' later ToFolder & "\" & name joins to a single separator.
        vtFromFolder = vtFromFolder.Trim("\"c)
        vtToFolder = vtToFolder.Trim("\"c)
        If My.Computer.FileSystem.DirectoryExists(vtFromFolder) And
           My.Computer.FileSystem.DirectoryExists(vtToFolder) Then
          vtError = "6"
          ' The key is compared in lower case. Any key that matches none of the three names falls
          ' to the default branch, which waits for the main platform processes.
          If vtAppKey.ToLower = "globalmanager" Then
            vtError = "7"
            'Graceful termination of GlobalManager
            WaitForGlobalManagerToCloseOrTerminate()
          ElseIf (vtAppKey.ToLower = "edueditor") Then
            vtError = "7.2.5"
            'Graceful termination of EduEditor
            WaitForEduEditorToCloseOrTerminate()
          ElseIf (vtAppKey.ToLower = "gymer") Then
            vtError = "7.5"
            'Graceful termination of Gymer
            WaitForGymerToCloseOrTerminate()
          Else
            vtError = "8"
            'Graceful termination of Platform
            WaitForPlatformToCloseOrTerminate()
          End If
          'Copy new files
          vtError = "9"
          ' The copy runs only after the running program has exited or been killed, since files in
          ' use could block the overwrite. CreateFolderIfDoesNotExist is passed as True, but the
          ' copy routines create missing target folders either way.
          If CopyFolderTreeWithCreationDates(vtFromFolder,
                                             vtToFolder,
                                             True) Then
            vtError = "10"
            'Delete update files
            Try
              ' Failures while deleting the staged files are ignored. The install has already been
              ' copied, so a leftover staged file does not stop the version update or the launch.
              DeleteFilesAndFolderTreeUnderFolder(vtFromFolder)
            Catch ex As Exception

            End Try

            'Update registry to new version
            Dim vlVersion As String
            'Write value in registry
            vlVersion = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" + vtRegistryPath1, "VersionToBeInstalled", ""))
            ' Copies the pending version string into the installed-version value. If the pending
            ' value is missing, GetValue returns the "" default, and an empty string is written.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\" + vtRegistryPath1,
                                          "VersionInstalled",
                                          vlVersion)
            vtError = "11"
            Dim ComputerSoftwareGartaNixRegistry As Microsoft.Win32.RegistryKey
            ComputerSoftwareGartaNixRegistry = My.Computer.Registry.CurrentUser.OpenSubKey(vtRegistryPath1, True)
            If Not ComputerSoftwareGartaNixRegistry Is Nothing Then
              Try
                ' Removes the pending marker so the same version is not seen as waiting to
                ' install. A missing value throws, and that exception is ignored.
                ComputerSoftwareGartaNixRegistry.DeleteValue("VersionToBeInstalled")
              Catch ex As Exception

              End Try

            End If
            ComputerSoftwareGartaNixRegistry.Close()
            vtError = "12"
            'Launch new version
            If My.Computer.FileSystem.FileExists(vtLaunchExe) Then
              ' Starts the new version only if the executable path exists, and gives it focus.
              Shell(vtLaunchExe, AppWinStyle.NormalFocus)
            End If

            vtError = "13"
          Else
            ' The copy failed partway, so the install folder may hold a mix of old and new files.
            ' The message gives restart and repair advice, followed by TerminateError.
            MsgBox("Το παρακάτω σφάλμα εμπόδισε την αντιγραφή της ενημέρωσης στον φάκελο της εγκατάστασης. " & vbNewLine & _
                   "Επανεκκινήστε τον υπολογιστή σας και ανοίξτε πάλι το πρόγραμμα." & vbNewLine &
                   "Αν το πρόβλημα επαναληφθεί κάντε επιδιόρθωση από τον πίνακα ελέγχου των Windows και δοκιμάστε ξανά." & vbNewLine &
                   "Σφάλμα που προέκυψε> " & TerminateError,
                   MsgBoxStyle.Exclamation)

          End If
        End If
      End If
    End If
    Catch ex As Exception
      ' Any uncaught exception ends up here, reported with the stage marker, for example
      ' "AppUpdateCopy (9) > ..." for a failure during the copy.
      MsgBox("AppUpdateCopy (" & vtError & ") > " & ex.Message, MsgBoxStyle.Exclamation)
    End Try
  End Sub


  ''' <summary>
  ''' Empties a folder tree but keeps the folder itself. It deletes the top-level files with
  ''' retries, then clears each subfolder the same way before deleting it. It returns True both when
  ''' the folder is missing and when the deletion finishes.
  ''' </summary>
  Function DeleteFilesAndFolderTreeUnderFolder(ByVal UnderFolder As String) As Boolean
    Dim vlReturn As Boolean
    vlReturn = False
    If My.Computer.FileSystem.DirectoryExists(UnderFolder) Then
      Dim vlDirectoryInfos() As System.IO.DirectoryInfo
      Dim vlDirectoryInfo As System.IO.DirectoryInfo
      ' The subfolder list is taken before any deletion, so the loop walks the folders present at
      ' the start.
      vlDirectoryInfos = My.Computer.FileSystem.GetDirectoryInfo(UnderFolder).GetDirectories()
      DeleteAllFilesFromFolder(UnderFolder)

      'Process directories
      For Each vlDirectoryInfo In vlDirectoryInfos
        DeleteAllFilesFromFolder(vlDirectoryInfo.FullName)
        DeleteFilesAndFolderTreeUnderFolder(vlDirectoryInfo.FullName)
        My.Computer.FileSystem.DeleteDirectory(vlDirectoryInfo.FullName, FileIO.DeleteDirectoryOption.DeleteAllContents)
      Next
      vlReturn = True

    Else
      vlReturn = True
    End If


    ' Main ignores the result.
    Return vlReturn

  End Function

  ''' <summary>
  ''' Deletes each file in one folder and retries a locked file every 2 seconds. After six failures
  ''' (12000 &gt; 10000 ms waited), it gives up on that file silently and moves to the next.
  ''' </summary>
  Sub DeleteAllFilesFromFolder(ByVal FromFolder As String)
    Dim vlFileInfos() As System.IO.FileInfo
    Dim vlFileInfo As System.IO.FileInfo
    Dim vlDeleted As Boolean
    Dim vlMaxWaitForDeletion As Integer
    vlMaxWaitForDeletion = 10000
    Dim vlWaitedForDeletion As Integer
    If My.Computer.FileSystem.DirectoryExists(FromFolder) Then
      'Process files
      vlFileInfos = My.Computer.FileSystem.GetDirectoryInfo(FromFolder).GetFiles()

      For Each vlFileInfo In vlFileInfos
        vlWaitedForDeletion = 0
        vlDeleted = False
        Do
          Try
            If vlFileInfo.Exists Then
              vlFileInfo.Delete()
            End If

            ' Deletion counts as done when Delete returns or when the file no longer exists, such
            ' as a file another process removed meanwhile.
            vlDeleted = True
          Catch ex As Exception
            Thread.Sleep(2000)
            vlWaitedForDeletion = vlWaitedForDeletion + 2000
            If vlWaitedForDeletion > vlMaxWaitForDeletion Then
              vlDeleted = True
            End If
          End Try
        Loop Until vlDeleted
      Next
    End If


  End Sub


  ''' <summary>
  ''' Copies the files of one folder, not its subfolders, into ToFolder. It overwrites existing
  ''' files, copies each creation time, and shows progress in a WaitForm. It returns True only when
  ''' every file was copied.
  ''' </summary>
  Function CopyFolderFilesWithCreationDates(ByVal FromFolder As String,
                                            ByVal ToFolder As String,
                                            ByVal CreateFolderIfDoesNotExist As Boolean) As Boolean

    Dim vlReturn As Boolean
    vlReturn = False
    Try
      If My.Computer.FileSystem.DirectoryExists(FromFolder) Then
        If Not My.Computer.FileSystem.DirectoryExists(ToFolder) Then
          Try
            My.Computer.FileSystem.CreateDirectory(ToFolder)
          Catch ex As Exception
            ' A creation failure only shows a message. The DirectoryExists check that follows then
            ' skips the copy, and the function returns False.
            MsgBox("Could not create folder : " & ToFolder, MsgBoxStyle.Exclamation)
          End Try
        End If

        If My.Computer.FileSystem.DirectoryExists(ToFolder) Then
          Dim vlDestFile As String
          Dim vlCopied As Boolean
          Dim vlWaitedForCopy As Integer = 0
          Dim vlMaxWaitForCopy As Integer = 25000
          Dim vlTerminate As Boolean
          vlTerminate = False
          Dim fs As WaitForm
          Dim vlProcessed As Integer
          vlProcessed = 0
          Dim vlFileInfos() As System.IO.FileInfo
          Dim vlDebugMessage As String
          vlDebugMessage = ""
          'Get FileInfos
          vlFileInfos = My.Computer.FileSystem.GetDirectoryInfo(FromFolder).GetFiles()
          'Show fs form
          fs = New WaitForm("... εφαρμογή ενημέρωσης ...",
                            3600, True,
                            0, vlFileInfos.Count(),
                            0.85)
          fs.SetProgress(0)
          fs.Show()
          fs.Refresh()
          vlDebugMessage = "1"
          'Process files
          For Each vlFileInfo As System.IO.FileInfo In vlFileInfos
            vlDestFile = ToFolder & "\" & vlFileInfo.Name
            vlWaitedForCopy = 0
            ' A failed file is retried every 2 seconds. Once 13 failures pass the 25000 ms limit
            ' (26000 ms), vlTerminate stops both this file and the rest of the folder.
            Do
              vlCopied = False
              Try
                vlDebugMessage = "4"
                vlFileInfo.CopyTo(vlDestFile, True)
                vlDebugMessage = "5"
                ' CopyTo gives the destination a new creation time, so the source's creation time
                ' is set on it afterwards.
                My.Computer.FileSystem.GetFileInfo(vlDestFile).CreationTime = vlFileInfo.CreationTime
                vlDebugMessage = "6"
                vlCopied = True
                vlProcessed = vlProcessed + 1
                fs.SetProgress(vlProcessed)
                fs.Refresh()
                Thread.Sleep(100)
                vlDebugMessage = "7"
              Catch ex As Exception
                If vlWaitedForCopy = 0 Then
                  ' The waiting text is set on the first failure, and the normal text is restored
                  ' after each wait unless the copy has been abandoned.
                  fs.LabelText.Text = " ... μισό λεπτό ... "
                End If
                Thread.Sleep(2000)
                vlWaitedForCopy = vlWaitedForCopy + 2000

                If vlWaitedForCopy > vlMaxWaitForCopy Then
                  vlTerminate = True
                  ' vlDebugMessage records the last step reached, such as "4" during CopyTo or "5"
                  ' while setting the creation time.
                  TerminateError = "ErrorMarker (" & vlDebugMessage & ") : " & ex.Message
                End If
                If Not vlTerminate Then
                  fs.LabelText.Text = " ... εφαρμογή ενημέρωσης ... "
                End If
              End Try

            Loop Until vlCopied Or vlTerminate
            If vlTerminate Then Exit For
          Next
          fs.Close()
          fs = Nothing
          ' The success test compares counts. For example, with 10 files where the 4th is
          ' abandoned, vlProcessed is 3, which is not 10, so the function returns False.
          If vlProcessed = vlFileInfos.Count Then
            vlReturn = True
          End If
        End If
      End If
    Catch ex As Exception
      TerminateError = "CopyFolderFilesWithCreationDates : " & ex.Message
    End Try

    Return vlReturn
  End Function


  ''' <summary>
  ''' Copies a whole folder tree. It first copies the top folder's files, then for each subfolder
  ''' copies that subfolder's files and recurses into it. A single failure anywhere makes the result
  ''' False.
  ''' </summary>
  Function CopyFolderTreeWithCreationDates(ByVal FromFolder As String,
                                           ByVal ToFolder As String,
                                           ByVal CreateFolderIfDoesNotExist As Boolean) As Boolean

    Dim vlReturn As Boolean
    vlReturn = False

    Try
      If My.Computer.FileSystem.DirectoryExists(FromFolder) Then
        'Get subfolders
        Dim vlDirectoryInfos() As System.IO.DirectoryInfo
        Dim vlDirectoryInfo As System.IO.DirectoryInfo
        vlDirectoryInfos = My.Computer.FileSystem.GetDirectoryInfo(FromFolder).GetDirectories()
        Dim vlSubFolders As Integer
        vlSubFolders = 0
        If CopyFolderFilesWithCreationDates(FromFolder, ToFolder, True) Then
          'Process directories
          For Each vlDirectoryInfo In vlDirectoryInfos
            ' When a subfolder's files fail to copy, the subfolder is not counted but the loop
            ' continues. A failed recursive call, by contrast, exits the loop at once.
            If CopyFolderFilesWithCreationDates(vlDirectoryInfo.FullName, ToFolder & "\" & vlDirectoryInfo.Name, True) Then
              If CopyFolderTreeWithCreationDates(vlDirectoryInfo.FullName, ToFolder & "\" & vlDirectoryInfo.Name, True) Then
                vlSubFolders = vlSubFolders + 1
              Else
                Exit For
              End If
            End If
          Next
          ' With 3 subfolders, if the second fails then vlSubFolders ends at 2 or below, which is
          ' not 3, so the result is False. A folder with no subfolders succeeds with 0 = 0.
          If vlSubFolders = vlDirectoryInfos.Count Then
            vlReturn = True
          End If
        End If
      End If
    Catch ex As Exception
      TerminateError = "CopyFolderTreeWithCreationDates : " & ex.Message
    End Try

    Return vlReturn
  End Function


  ''' <summary>
  ''' Checks the three process names about once a second, for up to five checks (about 5 seconds).
  ''' If any of them still runs, it kills all processes with each name.
  ''' </summary>
  Sub WaitForPlatformToCloseOrTerminate()
    Dim vlProcessExists As Boolean
    vlProcessExists = False
    Dim vlRetries As Integer
    vlRetries = 5
    Do
      If ProcessExists("athinaglobalplatformnet64") OrElse
         ProcessExists("athinaglobalplatformnet32") OrElse
         ProcessExists("athinaglobalplatform") Then
        vlProcessExists = True
      Else
        vlProcessExists = False
      End If
      If vlProcessExists Then
        Thread.Sleep(1000)
      End If
      vlRetries = vlRetries - 1
    Loop Until (Not vlProcessExists) Or vlRetries = 0

    If vlProcessExists Then
      ' Each call kills every process found with that name.
      CloseProcessWithName("athinaglobalplatform")
      CloseProcessWithName("athinaglobalplatformnet64")
      CloseProcessWithName("athinaglobalplatformnet32")
    End If
  End Sub

  ''' <summary>
  ''' Same wait-then-kill pattern as the other wait routines, for a single process name.
  ''' </summary>
  Sub WaitForEduEditorToCloseOrTerminate()
    Dim vlProcessExists As Boolean
    vlProcessExists = False
    Dim vlRetries As Integer
    vlRetries = 5
    Do
      If ProcessExists("edueditor") Then
        vlProcessExists = True
      Else
        vlProcessExists = False
      End If
      If vlProcessExists Then
        Thread.Sleep(1000)
      End If
      vlRetries = vlRetries - 1
    Loop Until (Not vlProcessExists) Or vlRetries = 0

    If vlProcessExists Then
      CloseProcessWithName("edueditor")
    End If
  End Sub

  ''' <summary>
  ''' Same wait-then-kill pattern, for a single process name.
  ''' </summary>
  Sub WaitForGymerToCloseOrTerminate()
    Dim vlProcessExists As Boolean
    vlProcessExists = False
    Dim vlRetries As Integer
    vlRetries = 5
    Do
      If ProcessExists("gymer") Then
        vlProcessExists = True
      Else
        vlProcessExists = False
      End If
      If vlProcessExists Then
        Thread.Sleep(1000)
      End If
      vlRetries = vlRetries - 1
    Loop Until (Not vlProcessExists) Or vlRetries = 0

    If vlProcessExists Then
      CloseProcessWithName("gymer")
    End If
  End Sub

  ''' <summary>
  ''' Same wait-then-kill pattern, for a single process name.
  ''' </summary>
  Sub WaitForGlobalManagerToCloseOrTerminate()
    Dim vlProcessExists As Boolean
    vlProcessExists = False
    Dim vlRetries As Integer
    vlRetries = 5
    Do
      If ProcessExists("globalmanager") Then
        vlProcessExists = True
      Else
        vlProcessExists = False
      End If
      If vlProcessExists Then
        Thread.Sleep(1000)
      End If
      vlRetries = vlRetries - 1
    Loop Until (Not vlProcessExists) Or vlRetries = 0

    If vlProcessExists Then
      CloseProcessWithName("globalmanager")
    End If
  End Sub

  ''' <summary>
  ''' Keeps killing matching processes until none remain, comparing names case-sensitively. It
  ''' returns "" on success, or an error message once more than WaitSeconds have passed. DateDiff
  ''' counts whole-second boundaries, so the limit is approximate.
  ''' </summary>
  Public Function CloseProcessWithNameAndWait(ByVal exeFileName As String,
                                       Optional ByVal WaitSeconds As Single = 4) As String
    'in case of error returns the error message
    'empty string if success
    Dim vlErrorMsg As String
    vlErrorMsg = ""
    Dim vlStartTime As Date
    vlStartTime = Now
    Do While ProcessExists(exeFileName, True)
      CloseProcessWithName(exeFileName)
      If DateDiff(DateInterval.Second, vlStartTime, Now) > WaitSeconds Then
        vlErrorMsg = "Δεν ήταν δυνατό να κλείσει το process " & exeFileName
        Exit Do
      End If
    Loop
    Return vlErrorMsg

  End Function

  Public Function ProcessExists(ByVal exeFileName As String,
                                Optional ByVal IsCaseSensitive As Boolean = False) As Boolean
    ' Any positive process ID means a match, and getProcessID returns 0 when there is none.
    If getProcessID(exeFileName, IsCaseSensitive) <= 0 Then
      Return False
    Else
      Return True
    End If
  End Function


  ''' <summary>
  ''' Returns the ID of the first process whose name equals exeFileName, or 0 if none matches.
  ''' ProcessName has no ".exe" extension, so callers pass bare names. Without case sensitivity,
  ''' both names are upper-cased before comparing.
  ''' </summary>
  Public Function getProcessID(ByVal exeFileName As String,
                               Optional ByVal IsCaseSensitive As Boolean = False) As Integer
    Dim vlReturnedID As Integer
    vlReturnedID = 0
    Try


      Dim vlProcesses() As System.Diagnostics.Process

      vlProcesses = System.Diagnostics.Process.GetProcesses()
      If Not IsCaseSensitive Then
        exeFileName = exeFileName.ToUpper
      End If
      Dim vlProcName As String
      Dim vlIndex As Integer
      For vlIndex = 0 To vlProcesses.Count - 1
        Try
          ' Reading a process's name can throw, for example when the process has already exited.
          ' Such processes are skipped, and the scan continues.
          vlProcName = vlProcesses(vlIndex).ProcessName
          If Not IsCaseSensitive Then
            vlProcName = vlProcName.ToUpper()
          End If
          'since the passed parameter is the EXE filename, the ProcessName
          'class variable will be compared
          If exeFileName = vlProcName Then
            vlReturnedID = vlProcesses(vlIndex).Id
            Exit For
          End If
        Catch ex As Exception
          'nothing wrong, we just ignore
          'if we are not allowed to read info from another process
        End Try

      Next
    Catch ex As Exception

    End Try

    Return vlReturnedID

  End Function

  ''' <summary>
  ''' The first lookup only checks that at least one match exists. The second scan then kills every
  ''' process with that name, not just the first one found.
  ''' </summary>
  Public Sub CloseProcessWithName(ByVal exeFileName As String,
                                  Optional ByVal IsCaseSensitive As Boolean = False)
    Dim vlID As Integer
    vlID = getProcessID(exeFileName, IsCaseSensitive)
    If vlID > 0 Then
      For Each vlProcess As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses()
        Try
          If String.Equals(vlProcess.ProcessName, exeFileName, If(IsCaseSensitive, StringComparison.Ordinal, StringComparison.CurrentCultureIgnoreCase)) Then
            CloseProcess(vlProcess.Id)
          End If
        Catch ex As Exception

        End Try
      Next
    End If
  End Sub

  Public Sub CloseProcess(ByVal pID As Integer)
    Try
      If pID > 0 Then
        Dim vlProcess As Process
        ' GetProcessById throws if the process has already exited. That exception, and any failure
        ' to kill the process, is ignored, so the call never raises an error.
        vlProcess = System.Diagnostics.Process.GetProcessById(pID)
        If Not vlProcess Is Nothing Then
          vlProcess.Kill()
        End If
      End If
    Catch ex As Exception

    End Try


  End Sub

End Module
