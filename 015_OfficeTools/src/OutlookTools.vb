Imports System.IO
Imports Microsoft.Win32
Imports WindowsTools
Imports accTools
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports CheckersLS

Partial Public Class OutlookTools

    Public MSOutlookProcessName As String = "OUTLOOK.EXE"
    Dim DebugMode As Boolean

    Public Sub New(ByVal DebugMode As Boolean)

        Me.DebugMode = DebugMode

    End Sub

    ''' <summary>
    ''' Initializes the MS Outlook with SME information
    ''' </summary>
    ''' <param name="WorkFolder"> The work folder of the SME</param>
    ''' <param name="DefaultMSOutlookProfile"> The default profile to be filled in</param>
    ''' <param name="OfficeVersion"> The office version as captured from the registry</param>
    ''' <param name="DisableDownloadSearchPrompt"> The parameter in the registry in Outlook search </param>
    ''' <param name="DefaultProfile"> The default profile name to be filled stored in the registry </param>
    Public Sub InitMSOutlook(ByVal WorkFolder As String, ByVal DefaultMSOutlookProfile As String, ByVal OfficeVersion As String, ByRef ShownOptIn As Integer, ByRef DisableDownloadSearchPrompt As Integer, ByRef DefaultProfile As String, ByRef AutoSyncDisable As Integer, ByRef SendMailImmediately As Integer, ByRef msoSpelling As Integer, ByVal GartaNixMainKey As String)
        Dim ErrStep As String = ""

        Try

            ErrStep = "1"
            Dim olApp As Object = Nothing

            If olIsOpen() Then
                ErrStep = "2"
                ' The shutdown only happens when a live Outlook object is obtained. If the object
                ' lookup fails, the registry work runs with Outlook still open.
                If AppsRC.GetOpenAppObject(olApp, AppsRC.ApplicationsAutomated.Outlook, False) Then
                    ErrStep = "2.1"
                    If olApp IsNot Nothing Then
                        ErrStep = "3"
                        olShutdown(olApp, GartaNixMainKey)
                    End If
                End If
                ErrStep = "4"
            End If
            ErrStep = "5"
            ' The file decides the direction: if it exists, the saved values are written back to
            ' the registry. If it doesn't, the current registry values are captured and the file
            ' is created. Deleting the file makes the next run take a fresh backup.
            If My.Computer.FileSystem.FileExists(WorkFolder & "\" & DefaultMSOutlookProfile) Then
                ErrStep = "6"
                ' OfficeVersion is passed by value here, so the version line read from the file
                ' never comes back. The restore always uses the version the caller passed in.
                ReadOutlookConfigFromFile(WorkFolder & "\" & DefaultMSOutlookProfile, OfficeVersion, ShownOptIn, DisableDownloadSearchPrompt, DefaultProfile, AutoSyncDisable, SendMailImmediately, msoSpelling)
                ErrStep = "7"
                ResetOutlookConfig(OfficeVersion, ShownOptIn, DisableDownloadSearchPrompt, DefaultProfile, AutoSyncDisable, SendMailImmediately, msoSpelling)
                'Sleeping for 2 seconds
                Threading.Thread.Sleep(2000)
            Else

                ErrStep = "8"
                SaveOutlookConfig(OfficeVersion, ShownOptIn, DisableDownloadSearchPrompt, DefaultProfile, AutoSyncDisable, SendMailImmediately, msoSpelling)
                ErrStep = "9"
                ' The arguments follow the file's line order, not the parameter order of
                ' SaveOutlookConfig. Data2 to Data7 must stay in step with the reads in
                ' ReadOutlookConfigFromFile.
                SaveOutlookConfigInFile(WorkFolder & "\" & DefaultMSOutlookProfile, OfficeVersion, AutoSyncDisable, SendMailImmediately, DisableDownloadSearchPrompt, ShownOptIn, DefaultProfile, msoSpelling)

            End If

            ErrStep = "10"
            ' A fresh instance with the same DebugMode is used. The memo print style is reset on
            ' both the restore and backup paths.
            Dim NewOutlookTools As New OutlookTools(DebugMode)
            NewOutlookTools.ResetMemoPrintStyleToOriginal()
            ErrStep = "11"
        Catch ex As Exception
            ' ErrStep names the last step reached. Failures are silent unless DebugMode is on.
            If DebugMode Then MsgBox("InitMSOutlook (" & ErrStep & ") : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' This Function checks if there are any MS Outlook processes running
    ''' </summary>
    ''' <returns>returns boolean value True when at least one MS Outlook process was found</returns>
    Public Function IsMSOutlookProcessOpen() As Object
        Dim ret As Object = False
        Dim MSOutlookPID As Integer = New WindowsTools.WinTools().getProcessID(MSOutlookProcessName, False)
        ' A process ID above 0 means at least one OUTLOOK.EXE was found. The Boolean is returned
        ' boxed as Object.
        If MSOutlookPID > 0 Then
            ret = True
        End If
        Return ret
    End Function
    Public Sub CloseMSOutlookProcess()
        Dim WinT As New WindowsTools.WinTools()
        Console.WriteLine("CloseMSOutlookProcess : Trying to close the Outlook process")
        WinT.CloseProcessWithName(MSOutlookProcessName, False)
        Console.WriteLine("CloseMSOutlookProcess : Waiting for the Outlook process to close")
        WinT.WaitForProcessToCloseAndCloseAtEnd(MSOutlookProcessName, 5)
        Console.WriteLine("CloseMSOutlookProcess : End of Sub, Outlook process should be closed")

    End Sub


    ''' <summary>
    ''' Deleting Outlook Folder. Usually created by previous installation (Outlook Portable version)
    ''' </summary>
    Public Sub DeleteFolderOP()
        Dim ErrStep As String = ""
        Try

            ErrStep = "1"
            Dim DirName As String = "C:\GartanixPST"
            Dim FileName As String = DirName & "\" & "Outlookp.pst"
            ErrStep = "2"
            'If the PST File exists then . 
            'Extra Check if the file is somehow open
            If My.Computer.FileSystem.FileExists(FileName) Then


                Dim Count As Integer = 0

                Dim MyFrmSB As New frmTools.WaitForm("Παρακαλώ περιμένετε μέχρι να κλείσει σωστά το MS Outlook ...", 3600, True, 1, 100, 0.85)
                MyFrmSB.SetProgress(1)
                ErrStep = "3"
                ' Waits while the store is still locked, at most 20 rounds of 500 ms (about 10
                ' seconds). Count rises by 5 each round, so the progress bar reaches 100 exactly
                ' when the wait runs out.
                Do While WindowsTools.WindowsAPI.IsFileAlreadyOpen(FileName) And Count < 100
                    ErrStep = "4"
                    MyFrmSB.Show()
                    MyFrmSB.Refresh()
                    Count = Count + 5
                    MyFrmSB.SetProgress(Count)
                    Threading.Thread.Sleep(500)
                Loop
                ErrStep = "5"
                MyFrmSB.ProgressVisible = False
                MyFrmSB.Close()
                ErrStep = "6"
                ' The file is deleted only once it is no longer open. If it is still locked after
                ' the wait, it is left in place.
                If Not WindowsTools.WindowsAPI.IsFileAlreadyOpen(FileName) Then

                    My.Computer.FileSystem.DeleteFile(FileName)

                End If
                ErrStep = "7"
                ' This removes the whole folder with everything in it, but only when the .pst file
                ' existed. An empty leftover folder is not removed.
                If My.Computer.FileSystem.DirectoryExists(DirName) Then
                    ErrStep = "8"
                    My.Computer.FileSystem.DeleteDirectory(DirName, FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If

                ErrStep = "9"

            End If
        Catch ex As Exception
            If DebugMode Then MsgBox("DeleteFolderOP (" & ErrStep & ") : " & ex.Message, MsgBoxStyle.Information, "Outlook Automation")
        End Try

    End Sub

    Public Function olIsOpen() As Boolean

        Try
            Dim olApp As Object = Nothing
            ' Preset so that a failure caught below returns False unless changed.
            olIsOpen = False

            If Not AppsRC.GetOpenAppObject(olApp, AppsRC.ApplicationsAutomated.Outlook, False) Then
                olIsOpen = False
            Else
                olIsOpen = True
            End If

        Catch ex As Exception
            ' Error 429 means no running Outlook object could be obtained, so it counts as closed.
            ' Any other error is shown even when not in debug mode.
            If Err.Number = 429 Then
                olIsOpen = False
            Else
                MsgBox("PlatformTools.olIsOpen : " & Err.Description)
            End If
        End Try
    End Function


    Public Sub EnableContactsFolderAsAddressBook(ByRef olApp As Object)

        Try

            'Outlook Objects. What a mess. 
            Dim NS As Object = olApp.GetNamespace("MAPI")
            Dim Folder As Object = NS.GetDefaultFolder(10) ' 10 = olFolderContacts
            ' EntryID and StoreID are read through late-bound reflection. Together they identify
            ' the contacts folder for the Redemption lookup.
            Dim olID As String = CStr(Folder.GetType().InvokeMember("EntryID", Reflection.BindingFlags.GetProperty, Nothing, Folder, Nothing))
            Dim olStoreID As String = CStr(Folder.GetType().InvokeMember("StoreID", Reflection.BindingFlags.GetProperty, Nothing, Folder, Nothing))

            Dim RDOSession As Object = CreateObject("Redemption.RDOSession")
            ' Sharing the Outlook MAPI session means the RDO session works on the same store
            ' without a separate logon.
            RDOSession.MAPIOBJECT = NS.MAPIOBJECT
            Dim FolderX As Object = RDOSession.GetFolderFromID(olID, olStoreID)
            With FolderX
                .ShowAsOutlookAB = True
                ' Save is needed for ShowAsOutlookAB to persist. Without it, the flag change is
                ' dropped.
                .Save()
            End With
            FolderX = Nothing

            RDOSession = Nothing
            Folder = Nothing
            NS = Nothing

        Catch ex As Exception
            ' Errors here, such as Redemption not being registered, are always shown, not only in
            ' debug mode.
            MsgBox("EnableContactsFolderAsAddressBook : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try


    End Sub


    ''' <summary>
    ''' This sub reads default Outlook Profile settings from file and puts values in parameters 
    ''' </summary>
    ''' <param name="FilePath"> The path to save the file</param>
    ''' <param name="OfficeVersion"> The office version as read from file </param>
    ''' <param name="ShownOptIn"> The parameter as read from file of the Outlook profile </param>
    ''' <param name="DisableDownloadSearchPrompt"> The parameter as read from file of the Outlook profile </param>
    ''' <param name="DefaultProfile"> The profile name as read from file </param>
    Public Sub ReadOutlookConfigFromFile(ByVal FilePath As String, ByVal OfficeVersion As String, ByRef ShownOptIn As Integer, ByRef DisableDownloadSearchPrompt As Integer, ByRef DefaultProfile As String, ByRef AutoSyncDisable As Integer, ByRef SendMailImmediately As Integer, ByRef msoSpelling As Integer)
        Try
            If My.Computer.FileSystem.FileExists(FilePath) Then

                Dim ReadTextFromFile As New System.IO.StreamReader(FilePath)

                ' The line order must match the writes in SaveOutlookConfigInFile: version,
                ' AutoSyncDisable, SendMailImmediately, DisableDownloadSearchPrompt, ShownOptIn,
                ' DefaultProfile, spelling. Assigning to the by-value OfficeVersion only consumes
                ' the first line.
                OfficeVersion = ReadTextFromFile.ReadLine()
                ' A non-numeric line throws and stops the read. Values assigned before it keep
                ' their new values, and the rest keep what the caller passed.
                AutoSyncDisable = CInt(ReadTextFromFile.ReadLine())
                SendMailImmediately = CInt(ReadTextFromFile.ReadLine())
                DisableDownloadSearchPrompt = CInt(ReadTextFromFile.ReadLine())
                ShownOptIn = CInt(ReadTextFromFile.ReadLine())
                DefaultProfile = ReadTextFromFile.ReadLine()
                msoSpelling = CInt(ReadTextFromFile.ReadLine())
                ReadTextFromFile.Close()

            End If

        Catch ex As Exception
            If DebugMode Then MsgBox("ReadOutlookConfigFromFile_error : " & Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' This routine will save some important Outlook registry keys to a file in order 
    ''' to be loaded up again and show the window normally
    ''' </summary>
    ''' <param name="FilePath"> Profile path as captured from the registry of the SME</param>
    ''' <param name="Data1"> Office Version of the Outlook</param>
    ''' <param name="Data2"> AutoSyncDisable parameter as saved in the Registry</param>
    ''' <param name="Data3"> Send Mail Immediately parameter as saved in the Registry</param>
    ''' <param name="Data4"> DisableDownloadSearchPrompt parameter as saved in the Registry</param>
    ''' <param name="Data5"> ShownOptIn parameter as saved in the Registry</param>
    ''' <param name="Data6"> DefaultProfile parameter as saved in the Registry</param>
    ''' <param name="Data7"> Spelling check parameter as saved in the Registry</param>
    Public Sub SaveOutlookConfigInFile(ByVal FilePath As String, ByVal Data1 As String, ByVal Data2 As Long, ByVal Data3 As Long, ByVal Data4 As Long, ByVal Data5 As Long, ByVal Data6 As String, ByVal Data7 As Long)

        Try

            Dim StreamToFile As New StreamWriter(FilePath, False)
            StreamToFile.WriteLine(Data1)
            StreamToFile.WriteLine(Data2)
            StreamToFile.WriteLine(Data3)
            StreamToFile.WriteLine(Data4)
            StreamToFile.WriteLine(Data5)
            StreamToFile.WriteLine(Data6)
            StreamToFile.WriteLine(Data7)
            StreamToFile.Close()

        Catch ex As Exception
            If DebugMode Then MsgBox("SaveOutlookConfigInFile_error : " & Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' This routine will reset/modify some important Outlook registry keys in order 
    ''' to bring up the Outlook screen again 
    ''' </summary>
    ''' <param name="OfficeVersion"> Office Version of the Outlook as captured from the registry of the SME</param>
    ''' <param name="ShownOptIn"> ShownIn parameter as read from a ini file and changed to the Registry</param>
    ''' <param name="DisableDownloadSearchPrompt"> DisableDownloadSearchPrompt parameter as read from a ini file and changed to the Registry</param>
    ''' <param name="DefaultProfile"> DefaultProfile parameter as read from a ini file and changed to the Registry</param>
    Public Function ResetOutlookConfig(ByVal OfficeVersion As String, ByVal ShownOptIn As Integer, ByVal DisableDownloadSearchPrompt As Integer, ByVal DefaultProfile As String, ByVal AutoSyncDisable As Integer, ByVal SendMailImmediately As Integer, ByVal msoSpelling As Integer) As Boolean
        Dim ErrStep As String = "0"
        Try
            ResetOutlookConfig = False
            ' DisableDownloadSearchPrompt, ShownOptIn and spelling are restored only for 12.0. For
            ' every other version, those restored values are not written.
            If OfficeVersion = "12.0" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Outlook\Search", "DisableDownloadSearchPrompt", DisableDownloadSearchPrompt, RegistryValueKind.DWord)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Common\General", "ShownOptIn", ShownOptIn, RegistryValueKind.DWord)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Outlook\Options\Spelling", "Check", msoSpelling, RegistryValueKind.DWord)
            End If

            ' 12.0 matches none of these tests, so it falls into the Else branch. That writes
            ' DefaultProfile under the Windows Messaging Subsystem key.
            If OfficeVersion = "15.0" Or OfficeVersion = "16.0" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeVersion & "\Outlook", "DefaultProfile", DefaultProfile, RegistryValueKind.String)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeVersion & "\Outlook\Options\General", "AutoSyncDisable", AutoSyncDisable, RegistryValueKind.DWord)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeVersion & "\Outlook\Options\Mail", "Send Mail Immediately", SendMailImmediately, RegistryValueKind.DWord)
            ElseIf OfficeVersion = "of2019" Or OfficeVersion = "of365" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\16.0\Outlook", "DefaultProfile", DefaultProfile, RegistryValueKind.String)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\16.0\Outlook\Options\General", "AutoSyncDisable", AutoSyncDisable, RegistryValueKind.DWord)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\16.0\Outlook\Options\Mail", "Send Mail Immediately", SendMailImmediately, RegistryValueKind.DWord)
            Else
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles", "DefaultProfile", DefaultProfile, RegistryValueKind.String)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeVersion & "\Outlook\Options\General", "AutoSyncDisable", AutoSyncDisable, RegistryValueKind.DWord)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeVersion & "\Outlook\Options\Mail", "Send Mail Immediately", SendMailImmediately, RegistryValueKind.DWord)
            End If

            ' DeleteSubKeyTree throws when the Outlookp profile key is absent. ErrStep marks this
            ' step so that case shows no message. The function still returns False because the
            ' final assignment is skipped.
            ErrStep = "DeleteSubKeyTree"
            If OfficeVersion = "15.0" Or OfficeVersion = "16.0" Then
                My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Microsoft\Office\" & OfficeVersion & "\Outlook\Profiles\Outlookp")
            ElseIf OfficeVersion = "of2019" Or OfficeVersion = "of365" Then
                My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Microsoft\Office\16.0\Outlook\Profiles\Outlookp")
            Else
                My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles\Outlookp")
            End If

            ResetOutlookConfig = True

        Catch ex As Exception

            ' Only failures before the profile-key delete are reported, and only in debug mode.
            If ErrStep <> "DeleteSubKeyTree" Then
                If DebugMode Then MsgBox("ResetOutlookConfig : " & Err.Description, MsgBoxStyle.Information, "Outlook Automation")
            End If

        End Try

    End Function

    ''' <summary>
    ''' This routine saves the existing Outlook Config 
    ''' </summary>
    ''' <param name="OfficeVersion"> OfficeVersion of the SME captured from registry</param>
    ''' <param name="ShownOptIn"> ShownIn parameter captured from registry</param>
    ''' <param name="DisableDownloadSearchPrompt"> DisableDownloadSearchPrompt parameter captured from registry</param>
    ''' <param name="DefaultProfile"> DefaultProfile parameter captured from registry</param>
    Public Sub SaveOutlookConfig(ByVal OfficeVersion As String, ByRef ShownOptIn As Integer, ByRef DisableDownloadSearchPrompt As Integer, ByRef DefaultProfile As String, ByRef AutoSyncDisable As Integer, ByRef SendMailImmediately As Integer, ByRef msoSpelling As Integer)

        Dim ErrStep As String = "0"
        Try

            ' The result of GetOfficeVersion is not assigned here. OfficeVersion stays empty for
            ' the rest of this routine.
            If OfficeVersion = "" Then
                WindowsTools.GeneralWindowsTools.GetOfficeVersion("Software\GartaNix", "OfficeVersion", True, True)
            End If

            ErrStep = "1"

            ' ShownOptIn and DisableDownloadSearchPrompt are captured only for 12.0. For other
            ' versions they keep the caller's values and go into the file as they are.
            If OfficeVersion = "12.0" Then
                ErrStep = "2"
                If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Common\General", "ShownOptIn", Nothing) Is Nothing Then
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Common\General", "ShownOptIn", 0, RegistryValueKind.DWord)
                End If
                ErrStep = "3"
                ShownOptIn = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Common\General", "ShownOptIn", 0))

                ErrStep = "4"
                If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Outlook\Search", "DisableDownloadSearchPrompt", Nothing) Is Nothing Then
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Outlook\Search", "DisableDownloadSearchPrompt", 0, RegistryValueKind.DWord)
                End If
                ErrStep = "5"
                DisableDownloadSearchPrompt = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Outlook\Search", "DisableDownloadSearchPrompt", 0))
            End If

            ErrStep = "6"
            If OfficeVersion = "15.0" Or OfficeVersion = "16.0" Then
                ErrStep = "7"
                ' A missing DefaultProfile is created as a single space. The backup file then
                ' always holds a value rather than Nothing.
                If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeVersion & "\Outlook", "DefaultProfile", Nothing) Is Nothing Then
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeVersion & "\Outlook", "DefaultProfile", " ", RegistryValueKind.String)
                End If
                ErrStep = "8"
                DefaultProfile = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeVersion & "\Outlook", "DefaultProfile", " "))
                ErrStep = "9"
            ElseIf OfficeVersion = "of2019" Or OfficeVersion = "of365" Then
                ErrStep = "10"
                If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\16.0\Outlook", "DefaultProfile", Nothing) Is Nothing Then
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\16.0\Outlook", "DefaultProfile", " ", RegistryValueKind.String)
                End If
                ErrStep = "11"
                DefaultProfile = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\16.0\Outlook", "DefaultProfile", " "))
                ErrStep = "12"
            Else
                ErrStep = "13"
                If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles", "DefaultProfile", Nothing) Is Nothing Then
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles", "DefaultProfile", " ", RegistryValueKind.String)
                End If
                ErrStep = "14"
                DefaultProfile = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows NT\CurrentVersion\Windows Messaging Subsystem\Profiles", "DefaultProfile", " "))
                ErrStep = "15"
            End If

            ErrStep = "16"
            Dim lclOfficeVersion As String
            ' The of2019 and of365 labels are mapped to the 16.0 key for the option reads below.
            If OfficeVersion = "of2019" Or OfficeVersion = "of365" Then
                lclOfficeVersion = "16.0"
            Else
                lclOfficeVersion = OfficeVersion
            End If
            ErrStep = "17"
            ' Missing values are created with a default before being read, so each later read
            ' returns a stored value. In this block, AutoSyncDisable defaults to 0 and spelling
            ' defaults to 1.
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & lclOfficeVersion & "\Outlook\Options\General", "AutoSyncDisable", Nothing) Is Nothing Then
                ErrStep = "18"
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & lclOfficeVersion & "\Outlook\Options\General", "AutoSyncDisable", 0, RegistryValueKind.DWord)
            End If

            ErrStep = "19"
            AutoSyncDisable = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & lclOfficeVersion & "\Outlook\Options\General", "AutoSyncDisable", 0))

            ErrStep = "20"
            ' Unlike the other settings, a missing Send Mail Immediately is not created in the
            ' registry. It is backed up as 1.
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & lclOfficeVersion & "\Outlook\Options\Mail", "Send Mail Immediately", Nothing) Is Nothing Then
                ErrStep = "21"
                SendMailImmediately = 1
            Else
                ErrStep = "22"
                SendMailImmediately = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & lclOfficeVersion & "\Outlook\Options\Mail", "Send Mail Immediately", 0))
            End If

            ErrStep = "23"
            ' The spelling value is read for every version. ResetOutlookConfig writes it back only
            ' for 12.0.
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & lclOfficeVersion & "\Outlook\Options\Spelling", "Check", Nothing) Is Nothing Then
                ErrStep = "24"
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & lclOfficeVersion & "\Outlook\Options\Spelling", "Check", 1, RegistryValueKind.DWord)
            End If

            ErrStep = "25"
            msoSpelling = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & lclOfficeVersion & "\Outlook\Options\Spelling", "Check", 0))
            ErrStep = "26"

        Catch ex As Exception
            If DebugMode Then MsgBox("SaveOutlookConfig (" & ErrStep & "): " & Err.Description, MsgBoxStyle.Information, "Outlook Automation")
        End Try

    End Sub

End Class
