' Reads, sets, backs up and restores the per-user UseOnlineContent registry value of Office, and
' finds, reads and edits VBA code modules inside a running Office application through late
' binding. Each registry routine first reads the detected version from the program's own registry
' key and uses it to choose between the Common\Internet key (14.0) and the Common\HelpViewer key
' (other versions); only the 2007 branch uses a fixed 12.0 path. OnlineContentSave and
' OnlineContentRestore work as a pair, keeping one copy of the user's value under the program's
' Options\All key. CheckVBACode and DeleteSubFromVBAModule both locate their module through
' GetVBACodeModule. Errors are shown in a message box and never rethrown.
Imports frmTools.FormTools
Imports CheckersLS.StringCheckers
Imports Microsoft.Win32

Public Module GeneralTools

    ''' <summary>
    ''' Turns online content on. For 2007 it removes the value, which OnlineContentStatus reads as
    ''' on; for 2010 and 2013 it writes 2. The OfficeVersion argument only picks the branch, while
    ''' the key path uses the version read from the registry, so "2013" with a detected 14.0 still
    ''' writes under Common\Internet. Any other OfficeVersion changes nothing.
    ''' </summary>
    Public Sub OnlineContentEnable(OfficeVersion As String)
        Dim RegistryKeyTool As Microsoft.Win32.RegistryKey
        Dim OfficeActualVersion As String = ""
        Try
            OfficeActualVersion = WindowsTools.GeneralWindowsTools.GetOfficeVersion("Software\GartaNix", "OfficeVersion", True, True)
            ' Split on "|" and Trim keep only the first field, so "15.0|x" becomes "15.0"; a
            ' string with no "|" is kept whole.
            OfficeActualVersion = OfficeActualVersion.Split("|")(0).Trim
            If OfficeVersion = "2007" Then
                ' Opened writable so DeleteValue can run; OpenSubKey gives Nothing when the key is
                ' absent, and the check below then skips the delete.
                RegistryKeyTool = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\12.0\Common\Internet\", True)
                If RegistryKeyTool IsNot Nothing Then
                    ' False stops DeleteValue from throwing when the value is already gone.
                    RegistryKeyTool.DeleteValue("UseOnlineContent", False)
                    RegistryKeyTool.Close()
                End If
            ElseIf OfficeVersion = "2010" Or OfficeVersion = "2013" Then
                If OfficeActualVersion = "14.0" Then
                    ' Val(2) is a Double; the DWord kind makes SetValue store it as the number 2,
                    ' creating any missing keys along the path.
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeActualVersion & "\Common\Internet\", "UseOnlineContent", Val(2), RegistryValueKind.DWord)
                Else
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeActualVersion & "\Common\HelpViewer\", "UseOnlineContent", Val(2), RegistryValueKind.DWord)
                End If
            End If
        Catch ex As Exception
            MsgBox("OnlineContentEnable : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors OnlineContentEnable but writes 1 instead of 2, and for 2007 it writes the value
    ''' rather than deleting it.
    ''' </summary>
    Public Sub OnlineContentDisable(OfficeVersion As String)
        Dim OfficeActualVersion As String = ""
        Try
            OfficeActualVersion = WindowsTools.GeneralWindowsTools.GetOfficeVersion("Software\GartaNix", "OfficeVersion", True, True)
            OfficeActualVersion = OfficeActualVersion.Split("|")(0).Trim
            If OfficeVersion = "2007" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Common\Internet\", "UseOnlineContent", Val(1), RegistryValueKind.DWord)
            ElseIf OfficeVersion = "2010" Or OfficeVersion = "2013" Then
                If OfficeActualVersion = "14.0" Then
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeActualVersion & "\Common\Internet\", "UseOnlineContent", Val(1), RegistryValueKind.DWord)
                Else
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeActualVersion & "\Common\HelpViewer\", "UseOnlineContent", Val(1), RegistryValueKind.DWord)
                End If
            End If
        Catch ex As Exception
            MsgBox("OnlineContentDisable : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns 1 when online content counts as on and 0 otherwise. A DWord read back converts to a
    ''' string, so a stored 2 compares as "2" and a stored 1 gives 0. When the key exists without
    ''' the value, GetValue returns the "Not Found" default and the result is 1, as it is for an
    ''' OfficeVersion matching no branch. If an exception is caught, the function was never assigned
    ''' and returns 0.
    ''' </summary>
    Public Function OnlineContentStatus(OfficeVersion As String) As Single
        Dim OnlineContent As String = "Not Found"
        Dim OfficeActualVersion As String = ""
        Try
            OfficeActualVersion = WindowsTools.GeneralWindowsTools.GetOfficeVersion("Software\GartaNix", "OfficeVersion", True, True)
            OfficeActualVersion = OfficeActualVersion.Split("|")(0).Trim
            If OfficeVersion = "2007" Then
                OnlineContent = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Common\Internet\", "UseOnlineContent", "Not Found")
            ElseIf OfficeVersion = "2010" Or OfficeVersion = "2013" Then
                If OfficeActualVersion = "14.0" Then
                    OnlineContent = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeActualVersion & "\Common\Internet\", "UseOnlineContent", "Not Found")
                Else
                    OnlineContent = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeActualVersion & "\Common\HelpViewer\", "UseOnlineContent", "Not Found")
                End If
            End If

            If OnlineContent = "Not Found" Or OnlineContent = "2" Then
                OnlineContentStatus = 1
            Else
                OnlineContentStatus = 0
            End If
        Catch ex As Exception
            MsgBox("OnlineContentStatus_error : " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Copies the current Office value into HKCU\ProgramRegKey\Options\All as a backup. The copy is
    ''' written only when none exists yet, so calling this again before OnlineContentRestore keeps
    ''' the first backup rather than one overwritten by a later Enable or Disable. When Office has
    ''' no value, nothing is written, and Restore later treats that as "delete the value".
    ''' </summary>
    Public Sub OnlineContentSave(ProgramRegKey As String, OfficeVersion As String)
        Dim ProgramOnlineContent As String
        Dim OnlineContent As String = "Not Found"
        Dim OfficeActualVersion As String = ""
        Try
            OfficeActualVersion = WindowsTools.GeneralWindowsTools.GetOfficeVersion("Software\GartaNix", "OfficeVersion", True, True)
            OfficeActualVersion = OfficeActualVersion.Split("|")(0).Trim
            ProgramOnlineContent = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & ProgramRegKey & "\Options\All", "UseOnlineContent", "Not Found")
            ' A missing key gives Nothing, which counts as no saved copy.
            If ProgramOnlineContent Is Nothing Then ProgramOnlineContent = "Not Found"
            If ProgramOnlineContent = "Not Found" Then
                If OfficeVersion = "2007" Then
                    OnlineContent = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Common\Internet\", "UseOnlineContent", "Not Found")
                ElseIf OfficeVersion = "2010" Or OfficeVersion = "2013" Then
                    If OfficeActualVersion = "14.0" Then
                        OnlineContent = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeActualVersion & "\Common\Internet\", "UseOnlineContent", "Not Found")
                    Else
                        OnlineContent = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeActualVersion & "\Common\HelpViewer\", "UseOnlineContent", "Not Found")
                    End If
                End If
                ' An absent Office value writes nothing, so the missing backup itself records that
                ' state for OnlineContentRestore.
                If OnlineContent = "Not Found" Then

                Else
                    ' Val turns the text read back into a number, e.g. "2" becomes 2, stored as a
                    ' DWord.
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\" & ProgramRegKey & "\Options\All", "UseOnlineContent", Val(OnlineContent), RegistryValueKind.DWord)
                End If
            Else

            End If

        Catch ex As Exception
            MsgBox("OnlineContentSave : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Undoes OnlineContentSave. Without a backup the Office value is deleted, returning it to
    ''' absent; with one, the backup is written back to Office and then removed, so the next Save
    ''' captures a fresh value.
    ''' </summary>
    Public Sub OnlineContentRestore(ProgramRegKey As String, OfficeVersion As String)
        Dim ProgramOnlineContent As String
        Dim RegistryKeyTool As Microsoft.Win32.RegistryKey
        Dim OfficeActualVersion As String = ""
        Try
            OfficeActualVersion = WindowsTools.GeneralWindowsTools.GetOfficeVersion("Software\GartaNix", "OfficeVersion", True, True)
            OfficeActualVersion = OfficeActualVersion.Split("|")(0).Trim
            ProgramOnlineContent = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & ProgramRegKey & "\Options\All", "UseOnlineContent", "Not Found")
            ' A missing key gives Nothing, which counts as no saved copy.
            If ProgramOnlineContent Is Nothing Then ProgramOnlineContent = "Not Found"
            If ProgramOnlineContent = "Not Found" Then
                If OfficeVersion = "2007" Then
                    RegistryKeyTool = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\12.0\Common\Internet\", True)
                    If RegistryKeyTool IsNot Nothing Then
                        RegistryKeyTool.DeleteValue("UseOnlineContent", False)
                        RegistryKeyTool.Close()
                    End If
                ElseIf OfficeVersion = "2010" Or OfficeVersion = "2013" Then
                    If OfficeActualVersion = "14.0" Then
                        RegistryKeyTool = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\" & OfficeActualVersion & "\Common\Internet\", True)
                        If RegistryKeyTool IsNot Nothing Then
                            RegistryKeyTool.DeleteValue("UseOnlineContent", False)
                            RegistryKeyTool.Close()
                        End If
                    Else
                        RegistryKeyTool = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\" & OfficeActualVersion & "\Common\HelpViewer\", True)
                        If RegistryKeyTool IsNot Nothing Then
                            RegistryKeyTool.DeleteValue("UseOnlineContent", False)
                            RegistryKeyTool.Close()
                        End If
                    End If
                End If
            Else
                If OfficeVersion = "2007" Then
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\12.0\Common\Internet\", "UseOnlineContent", Val(ProgramOnlineContent), RegistryValueKind.DWord)
                ElseIf OfficeVersion = "2010" Or OfficeVersion = "2013" Then
                    If OfficeActualVersion = "14.0" Then
                        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeActualVersion & "\Common\Internet\", "UseOnlineContent", Val(ProgramOnlineContent), RegistryValueKind.DWord)
                    Else
                        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & OfficeActualVersion & "\Common\HelpViewer\", "UseOnlineContent", Val(ProgramOnlineContent), RegistryValueKind.DWord)
                    End If
                End If
                ' The backup is removed only after the write above; if that write throws, the
                ' catch skips this step and the backup stays for another attempt.
                RegistryKeyTool = My.Computer.Registry.CurrentUser.OpenSubKey(ProgramRegKey & "\Options\All", True)
                If RegistryKeyTool IsNot Nothing Then
                    RegistryKeyTool.DeleteValue("UseOnlineContent", False)
                    RegistryKeyTool.Close()
                End If
            End If

        Catch ex As Exception
            MsgBox("OnlineContentRestore : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole module found by GetVBACodeModule and tests it with CheckStrings against
    ''' CodeToCheck, returning True only on a match. Lines are joined with no separator, so the text
    ''' compared is one string without line breaks. UserAnswerData returns the joined code, a short
    ''' reason when the application or module is missing, or the error text.
    ''' </summary>
    Public Function CheckVBACode(AppObject As Object, ProjectName As String, FileName As String, ComponentName As String, CodeToCheck As String, ByRef UserAnswerData As String) As Boolean
        Dim CheckStringRet As Boolean = False
        Dim vbC As Object
        Dim vbsubs As String
        Dim lI As Object
        UserAnswerData = ""
        Try
            If AppObject IsNot Nothing Then
                vbsubs = ""
                vbC = GetVBACodeModule(AppObject, ProjectName, FileName, ComponentName)
                If vbC IsNot Nothing Then
                    ' VBA line numbers start at 1 and Lines(i, 1) reads one line; an empty module
                    ' skips the loop and an empty string is checked.
                    For lI = 1 To vbC.CountOfLines
                        vbsubs = vbsubs & vbC.Lines(lI, 1)
                    Next
                    UserAnswerData = vbsubs
                    ' The value "-2" also shows the joined code in an editable box before the
                    ' check runs.
                    If CodeToCheck = "-2" Then
                        MsgBoxEditable("Code Found", vbsubs, Nothing)
                    End If
                    If CheckStrings(vbsubs, CodeToCheck, False, False, False, True, "|", "&") = True Then
                        CheckStringRet = True
                    End If
                Else
                    UserAnswerData = "vbCode is Nothing"
                End If
            Else
                UserAnswerData = "Application is nothing"
            End If
        Catch ex As Exception
            MsgBox("OfficeTools.GeneralTools.CheckVBACode : " & ex.Message)
            UserAnswerData = "OfficeTools.GeneralTools.CheckVBACode : " & ex.Message
        End Try
        Return CheckStringRet
    End Function

    Public Sub DeleteSubFromVBAModule(AppObject As Object, ProjectName As String, FileName As String, ComponentName As String, SubToDelete As String)
        Dim vbC As Object
        Dim PosFrom As Integer
        Dim PosToDelete As Integer
        Dim lI As Object
        Dim Foundit As Boolean
        Dim EndSubFound As Boolean
        Try
            If AppObject IsNot Nothing Then
                vbC = GetVBACodeModule(AppObject, ProjectName, FileName, ComponentName)
                If vbC IsNot Nothing Then
                    PosToDelete = 0
                    Foundit = False
                    EndSubFound = False
                    For lI = 1 To vbC.CountOfLines
                        If vbC.Lines(lI, 1) = SubToDelete Then
                            PosFrom = lI
                            Foundit = True
                        End If
                        If Foundit = True Then
                            ' The header line itself is counted, so PosToDelete covers both ends
                            ' of the Sub.
                            PosToDelete = PosToDelete + 1
                            If vbC.Lines(lI, 1) = "End Sub" Then
                                EndSubFound = True
                                Exit For
                            End If
                        End If
                    Next
                    If EndSubFound = True Then
                        vbC.DeleteLines(PosFrom, PosToDelete)
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("OfficeTools.GeneralTools.DeleteSubFromVBAModule : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the VBE object of a late-bound Office application: first the VBProjects until one
    ''' matches ProjectName and FileName through CheckStrings, then that project's VBComponents
    ''' until one matches ComponentName, and returns its CodeModule. It returns Nothing when any
    ''' step finds no match or an error is caught. The value "-2" in any name argument shows the
    ''' names seen in a message box; for ProjectName and ComponentName it also matches nothing, so
    ''' the lookup ends with Nothing.
    ''' </summary>
    Public Function GetVBACodeModule(wApp As Object, ProjectName As String, FileName As String, ComponentName As String) As Object
        Dim wProject As Object
        Dim wComponent As Object
        Dim vb As Object
        Dim ProjectNames As String
        Dim ComponentNames As String
        Dim ProjectFound As Boolean
        Dim ComponentFound As Boolean
        GetVBACodeModule = Nothing
        Try
            If wApp IsNot Nothing Then
                ProjectNames = ""
                ComponentNames = ""
                ProjectFound = False
                ComponentFound = False
                For Each wProject In wApp.VBE.VBProjects
                    ProjectNames = ProjectNames & vbNewLine & wProject.Name
                    If ProjectName = "-2" Then
                    Else
                        If CheckStrings(wProject.Name, ProjectName, False, False, False, True, "|", "&") Then
                            ' Reading FileName of a project that has never been saved throws, so
                            ' this inner Try skips that project and, with "-2", reports it in a
                            ' message box instead of ending the whole search.
                            Try
                                If FileName = "-2" Then
                                    MsgBox("Filename of (" & wProject.Name & ") : " & wProject.FileName, MsgBoxStyle.Information)
                                End If
                                ' "-1" accepts the first project whose name matches, whatever its
                                ' file.
                                If FileName = "-1" Then
                                    ProjectFound = True
                                    Exit For
                                ElseIf CheckStrings(wProject.FileName, FileName, False, False, False, True, "|", "&") Then
                                    ProjectFound = True
                                    Exit For
                                End If
                            Catch ex As Exception
                                If FileName = "-2" Then
                                    MsgBox("Filename of (" & wProject.Name & ") : Δεν υπάρχει όνομα αρχείου γιατί δεν έχει αποθηκευτεί ακόμα.", MsgBoxStyle.Information)
                                End If
                            End Try
                        End If
                    End If
                Next
                If ProjectName = "-2" Then
                    MsgBox("Project Names : " & ProjectNames, MsgBoxStyle.Information)
                End If
                ' After Exit For, wProject still refers to the matched project; the loop variable
                ' is what carries it into the component search.
                If ProjectFound Then
                    For Each wComponent In wProject.VBComponents
                        ComponentNames = ComponentNames & vbNewLine & wComponent.Name
                        If ComponentName = "-2" Then
                        Else
                            If CheckStrings(wComponent.Name, ComponentName, False, False, False, True, "|", "&") Then
                                ComponentFound = True
                                Exit For
                            End If
                        End If
                    Next
                    If ComponentName = "-2" Then
                        MsgBox("Component Names : " & ComponentNames, MsgBoxStyle.Information)
                    End If
                    If ComponentFound Then
                        ' The CodeModule provides the CountOfLines, Lines and DeleteLines members
                        ' the callers use.
                        vb = wComponent.CodeModule
                        GetVBACodeModule = vb
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("OfficeTools.GeneralTools.GetVBACodeModule : " & ex.Message)
        End Try
    End Function

End Module
