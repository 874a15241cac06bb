' Manages per-user Office interface settings for one application at a time: the Quick Access
' Toolbar (.qat) and .officeUI files in the local application data Office folder, the
' QuickAccessToolbarStyle registry value that places the toolbar and collapses the ribbon, and the
' AllowSelectionFloaties value for the selection toolbar. Most features follow a save, set, check,
' restore cycle. Save copies the current Office file or value aside, either to an "Original" file
' or to the program's own Options key, and only when no copy exists yet. Set writes the new state
' and Check compares against it. Restore puts the copy back and removes it, or deletes Office's
' own setting when nothing was saved. Registry paths use the first "|"-separated field of
' GetOfficeVersion as the Office version folder. Each routine catches its own errors and reports
' them with MsgBox rather than rethrowing.
Imports frmTools
Imports accTools
Imports WindowsTools
Imports WindowsTools.RegistryTools
Imports Microsoft.Win32

''' <summary>
''' Module members are shared and need no instance; callers and parameter types reach them as
''' OfficeTools.officeUI.
''' </summary>
Public Module officeUI

#Region "Win32 Key API + additionnal APIs"

    ''' <summary>
    ''' Numbering starts at 1, so a variable of this type left at its default of 0 matches none of
    ''' the members.
    ''' </summary>
    Public Enum OfficeVersions
        Office2007 = 1
        Office2010 = 2
        Office2013 = 3
        Office2016 = 4
    End Enum

#End Region

#Region "Office UI Coomand Bars"

#Region "Quick Access Toolbar"

    ''' <summary>
    ''' Keeps a single backup of the user's toolbar file as Original&lt;App&gt;.qat in the same
    ''' folder. The copy is made only when the live file exists and no backup is present yet.
    ''' Repeated calls therefore keep the first, unchanged copy, which RestoreOfficeQATFile depends
    ''' on. With no live file nothing is saved, and Restore then deletes whatever file was set
    ''' later.
    ''' </summary>
    Public Sub SaveDefaultOfficeQATFile(ProgramRegKey As String, OfficeApp As String)
        Try
            ' Every .qat and .officeUI file in this module is read and written in this per-user
            ' Office folder.
            Dim SourceFolder As String = WindowsTools.GeneralTools.GetLocalApplicationDataFolder & "\Microsoft\Office"
            Dim SourceFileName As String = OfficeApp & ".qat"
            If My.Computer.FileSystem.FileExists(SourceFolder & "\" & SourceFileName) Then
                If Not My.Computer.FileSystem.FileExists(SourceFolder & "\" & "Original" & OfficeApp & ".qat") Then
                    WindowsTools.GeneralTools.CopyLocalFileNET(ProgramRegKey, SourceFolder, SourceFileName, SourceFolder, "Original" & OfficeApp & ".qat")
                End If

            End If
        Catch ex As Exception
            MsgBox("SaveDefaultOfficeQATFile : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites the live &lt;App&gt;.qat with a prepared file from SourceFolder. Call
    ''' SaveDefaultOfficeQATFile first; otherwise the user's own toolbar file cannot be brought
    ''' back.
    ''' </summary>
    Public Sub SetofficeQATFile(ProgramRegKey As String, SourceFolder As String, SourceFileName As String, OfficeApp As String)
        Try
            Dim DestinationFolder As String = WindowsTools.GeneralTools.GetLocalApplicationDataFolder & "\Microsoft\Office"
            Dim DestinationFileName As String
            DestinationFileName = OfficeApp & ".qat"
            WindowsTools.GeneralTools.CopyLocalFileNET(ProgramRegKey, SourceFolder, SourceFileName, DestinationFolder, DestinationFileName)
        Catch ex As Exception
            MsgBox("SetofficeQATFile_error : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Undoes SetofficeQATFile. When a backup exists, it is copied over the live file and then
    ''' deleted, so a later SaveDefaultOfficeQATFile records the state from scratch. With no backup,
    ''' the live file is deleted instead.
    ''' </summary>
    Public Sub RestoreOfficeQATFile(ProgramRegKey As String, OfficeApp As String)
        Try
            Dim LocalOfficeUIFolder As String = WindowsTools.GeneralTools.GetLocalApplicationDataFolder & "\Microsoft\Office"
            Dim OfficeUIToRestoreFileName As String = "Original" & OfficeApp & ".qat"
            Dim OfficeUIFolder As String = LocalOfficeUIFolder
            Dim OfficeUIFileName As String = OfficeApp & ".qat"

            If My.Computer.FileSystem.FileExists(LocalOfficeUIFolder & "\" & OfficeUIToRestoreFileName) Then
                WindowsTools.GeneralTools.CopyLocalFileNET(ProgramRegKey, LocalOfficeUIFolder, OfficeUIToRestoreFileName, OfficeUIFolder, OfficeUIFileName)
                WindowsTools.GeneralTools.DeleteDiskFile(ProgramRegKey, LocalOfficeUIFolder, OfficeUIToRestoreFileName, "1")
            Else
                ' No backup means SaveDefaultOfficeQATFile found no live file, so removing the set
                ' file returns Office to its built-in toolbar.
                WindowsTools.GeneralTools.DeleteDiskFile(ProgramRegKey, OfficeUIFolder, OfficeUIFileName, "1")
            End If

        Catch ex As Exception
            MsgBox("RestoreOfficeQATFile : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Looks for a button entry with the wanted visibility in the live .qat file and returns 1 when
    ''' IsTextInFile reports a match, otherwise 0, as a Single. UserAnswerData receives detail from
    ''' IsTextInFile, or "Default QAT File" when there is no file, or the error text. After an
    ''' exception the function falls through and returns 0.
    ''' </summary>
    Public Function CheckDefaultofficeQATFile(ProgramRegKey As String, officeUIButtonToCheck As String, officeUIButtonWantedVisable As String, OfficeApp As String, ByRef UserAnswerData As String) As Single
        Try
            UserAnswerData = ""
            Dim SourceFolder As String = WindowsTools.GeneralTools.GetLocalApplicationDataFolder & "\Microsoft\Office"
            Dim SourceFileName As String = OfficeApp & ".qat"
            If My.Computer.FileSystem.FileExists(SourceFolder & "\" & SourceFileName) Then
                Dim NegativeTest As Boolean = False
                ' The special button id "-2" switches on the fifth IsTextInFile argument instead
                ' of being a normal search.
                If officeUIButtonToCheck = "-2" Then
                    NegativeTest = True
                End If
                Dim SearchString As String
                ' The visibility text is converted to Boolean to choose the attribute value. For
                ' example, button FileSave with "True" searches for idQ="mso:FileSave"
                ' visible="true", quotes included.
                If officeUIButtonWantedVisable Then
                    SearchString = "idQ=" & Chr(34) & "mso:" & officeUIButtonToCheck & Chr(34) & " visible=" & Chr(34) & "true" & Chr(34)
                Else
                    SearchString = "idQ=" & Chr(34) & "mso:" & officeUIButtonToCheck & Chr(34) & " visible=" & Chr(34) & "false" & Chr(34)
                End If

                If WindowsTools.GeneralTools.IsTextInFile(SearchString, SourceFolder & "\" & SourceFileName, False, True, NegativeTest, "", UserAnswerData) Then
                    Return 1
                Else
                    Return 0
                End If
            Else
                ' Without a .qat file Office shows its built-in toolbar. In that case the check
                ' passes only when both the button and the visibility arguments are "Default".
                UserAnswerData = "Default QAT File"
                If officeUIButtonToCheck = "Default" And officeUIButtonWantedVisable = "Default" Then
                    Return 1
                Else
                    Return 0
                End If
            End If
        Catch ex As Exception
            MsgBox("CheckDefaultofficeQATFile : " & ex.Message)
            UserAnswerData = "CheckDefaultofficeQATFile : " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Removes only the live file and leaves any Original backup in place, so RestoreOfficeQATFile
    ''' can still bring the user's file back.
    ''' </summary>
    Public Sub DeleteofficeQATFile(ProgramRegKey As String, OfficeApp As String)
        Try
            Dim BaseFolder As String = WindowsTools.GeneralTools.GetLocalApplicationDataFolder & "\Microsoft\Office"
            Dim FileName As String = OfficeApp & ".qat"
            If My.Computer.FileSystem.FileExists(BaseFolder & "\" & FileName) Then
                WindowsTools.GeneralTools.DeleteDiskFile(ProgramRegKey, BaseFolder, FileName, "0")
            End If
        Catch ex As Exception
            MsgBox("DeleteofficeQATFile : " & ex.Message)
        End Try
    End Sub

#Region "QAT Ribbon Position"
    ''' <summary>
    ''' Saves the default office ribbon position for the QAT on the desktop
    ''' </summary>
    Public Sub SaveQATRibbonDefaultPositionNET(ProgramRegKey As String, OfficeApp As String, OfficeVersion As OfficeTools.officeUI.OfficeVersions)
        Try
            Dim ValueToRestore As String
            Dim tmpString As String = ""
            ' Office keeps per-version settings under Software\Microsoft\Office\<version>. The
            ' first "|"-separated field of GetOfficeVersion supplies that folder name, which other
            ' methods compare with "12.0" and "14.0".
            tmpString = GetOfficeVersion()
            tmpString = tmpString.Split("|")(0).Trim
            ' A value already stored under the program's Options key wins. Office's current value
            ' is copied only when none is stored, so repeated saves keep the state that existed
            ' before the first change.
            ValueToRestore = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & ProgramRegKey & "\Options\" & OfficeApp, "QuickAccessToolbarStyle", Nothing)
            If ValueToRestore Is Nothing Then
                ValueToRestore = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & tmpString & "\Common\Toolbars\" & OfficeApp, "QuickAccessToolbarStyle", Nothing)
                If Not ValueToRestore Is Nothing Then
                    ' Val turns the registry text into a number so it can be stored as a DWORD. If
                    ' Office has no value of its own, nothing is saved, and the restore routine
                    ' then deletes Office's value.
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\" & ProgramRegKey & "\Options\" & OfficeApp, "QuickAccessToolbarStyle", Val(ValueToRestore), RegistryValueKind.DWord)
                End If
            End If

        Catch ex As Exception
            MsgBox("SaveQATRibbonDefaultPosition : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' restores the default office ribbon position on the desktop
    ''' </summary>
    Public Sub RestoreQATRibbonDefaultPositionNET(ProgramRegKey As String, OfficeApp As String, OfficeVersion As OfficeTools.officeUI.OfficeVersions)
        Try
            Dim tmpString As String = ""
            Dim skey As Microsoft.Win32.RegistryKey
            tmpString = GetOfficeVersion()
            tmpString = tmpString.Split("|")(0).Trim
            ' Reads the value stored by SaveQATRibbonDefaultPositionNET. Registry.GetValue returns
            ' Nothing both for a missing key and, with this default, for a missing value.
            Dim ValueToRestore As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & ProgramRegKey & "\Options\" & OfficeApp, "QuickAccessToolbarStyle", Nothing)
            If ValueToRestore IsNot Nothing Then
                ' The saved value goes back into Office's key, and is then removed from the
                ' Options key so the next save captures the current state again.
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & tmpString & "\Common\Toolbars\" & OfficeApp, "QuickAccessToolbarStyle", Val(ValueToRestore), RegistryValueKind.DWord)
                skey = My.Computer.Registry.CurrentUser.OpenSubKey(ProgramRegKey & "\Options\" & OfficeApp, True)
                If skey IsNot Nothing Then
                    skey.DeleteValue("QuickAccessToolbarStyle", False)
                    skey.Close()
                End If
            Else
                ' Nothing was saved, so Office had no value before. Deleting the value lets Office
                ' use its default. Passing False to DeleteValue makes a value that is already
                ' missing harmless.
                skey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\" & tmpString & "\Common\Toolbars\" & OfficeApp, True)
                If Not skey Is Nothing Then
                    skey.DeleteValue("QuickAccessToolbarStyle", False)
                    skey.Close()
                End If

            End If
        Catch ex As Exception
            MsgBox("RestoreQATRibbonDefaultPositionNET : " & ex.Message)
        End Try

    End Sub
#End Region

#End Region

#Region "Load selection toolBar"
    ''' <summary>
    ''' Same restore pattern as the QAT position, applied to AllowSelectionFloaties. VB string
    ''' comparison treats Nothing as "", so a missing key and a missing value both take the Else
    ''' branch.
    ''' </summary>
    Public Sub RestoreSelectionToolbarStateNET(ProgramRegKey As String, OfficeApp As String, OfficeVersion As OfficeTools.officeUI.OfficeVersions)
        Try
            Dim tmpString As String
            Dim skey As Microsoft.Win32.RegistryKey
            tmpString = GetOfficeVersion()
            tmpString = tmpString.Split("|")(0).Trim
            Dim ValueToRestore As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & ProgramRegKey & "\Options\" & OfficeApp, "AllowSelectionFloaties", "")
            If ValueToRestore <> "" Then
                ' Int(Val(...)) turns stored text such as "1" into the whole number written as a
                ' DWORD.
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & tmpString & "\Common\Toolbars\" & OfficeApp, "AllowSelectionFloaties", Int(Val(ValueToRestore)), RegistryValueKind.DWord)
                skey = My.Computer.Registry.CurrentUser.OpenSubKey(ProgramRegKey & "\Options\" & OfficeApp, True)
                If skey IsNot Nothing Then
                    skey.DeleteValue("AllowSelectionFloaties", False)
                    skey.Close()
                End If
            Else
                skey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\" & tmpString & "\Common\Toolbars\" & OfficeApp, True)
                If Not skey Is Nothing Then
                    skey.DeleteValue("AllowSelectionFloaties", False)
                    skey.Close()
                End If
            End If
        Catch ex As Exception
            MsgBox("RestoreSelectionToolbarStateNET : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies Office's AllowSelectionFloaties into the program's Options key, but only when no copy
    ''' is stored there yet, so the first saved state survives later saves.
    ''' </summary>
    Public Sub SaveSelectionToolbarStateNET(ProgramRegKey As String, OfficeApp As String, OfficeVersion As OfficeTools.officeUI.OfficeVersions)
        Try
            Dim tmpString As String = GetOfficeVersion()
            tmpString = tmpString.Split("|")(0).Trim
            ' The program's own stored copy is checked first; an existing copy blocks the save.
            If CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & ProgramRegKey & "\Options\" & OfficeApp, "AllowSelectionFloaties", "")) = "" Then
                Dim ValueToRestore As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & tmpString & "\Common\Toolbars\" & OfficeApp, "AllowSelectionFloaties", "")
                ' When Office has no value, nothing is stored, and RestoreSelectionToolbarStateNET
                ' later deletes Office's value instead of writing one.
                If ValueToRestore <> "" Then
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\" & ProgramRegKey & "\Options\" & OfficeApp, "AllowSelectionFloaties", Int(Val(ValueToRestore)), RegistryValueKind.DWord)
                End If
            End If
        Catch ex As Exception
            MsgBox("SaveSelectionToolbarState_error : " & ex.Message)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Sets the office QAT and Ribbon position in the specified place
    ''' </summary>
    ''' <param name="QATPosition">accepted values: either "Up", "Down" or "Both"</param>
    ''' <param name="RibbonState">accepted values: either "Max", "Min" or "Both"</param>
    ''' <param name="OfficeApp">Accepted values:  Applications names like "word", "excel", "powerpoint", "msaccess"</param>
    ''' <param name="OfficeVersion">AAccepted values:
    ''' ''' OfficeTools.officeUI.OfficeVersions.Office2007
    ''' ''' OfficeTools.officeUI.OfficeVersions.Office2010
    ''' ''' OfficeTools.officeUI.OfficeVersions.Office2013
    ''' ''' OfficeTools.officeUI.OfficeVersions.Office2016</param>
    ''' <remarks></remarks>
    Public Sub SetQATRibbonPositionNET(QATPosition As String, RibbonState As String, OfficeApp As String, OfficeVersion As OfficeTools.officeUI.OfficeVersions)
        ' Writes QuickAccessToolbarStyle for the given position and ribbon state. "Both" in either
        ' argument means keep the current setting for that part. Two encodings are used: bit
        ' fields when the full version string is "of365", and a fixed table of four values
        ' otherwise.
        Try
            ' Called with ReturnVersionNumberInRegistry:=False, GetOfficeVersion returns a version
            ' name, and only "of365" selects the bit-field encoding below.
            Dim OfficeVersionFull As String = GetOfficeVersion(ReturnVersionNumberInRegistry:=False)
            Dim tmpString As String = GetOfficeVersion()
            tmpString = tmpString.Split("|")(0).Trim
            ' A default of -1 marks a missing value so that a version-specific starting value can
            ' be chosen.
            Dim OfficeDB As Integer = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & tmpString & "\Common\Toolbars\" & OfficeApp, "QuickAccessToolbarStyle", -1)
            Dim NewOfficeDB As Integer
            If OfficeVersionFull = "of365" Then
                ' With no stored value the current state is taken as 1, which means toolbar below
                ' and ribbon maximized in this encoding.
                If OfficeDB = -1 Then OfficeDB = 1

                If QATPosition = "Both" Then
                    ' Bit 0 holds the toolbar side: clear means above the ribbon, set means below
                    ' it.
                    If (OfficeDB And 1) = 0 Then    'up
                        QATPosition = "Up"
                    Else            'down
                        QATPosition = "Down"
                    End If
                End If
                If RibbonState = "Both" Then
                    ' Bits 2 and 3 hold the ribbon state: 0 is maximized, and anything else is
                    ' treated as minimized.
                    If ((OfficeDB >> 2) And 3) = 0 Then 'max
                        RibbonState = "Max"
                    Else            'min
                        RibbonState = "Min"
                    End If
                End If
                NewOfficeDB = -1
                Dim QATPositionDB As Integer = 0
                If QATPosition = "Up" Then
                    QATPositionDB = 0
                Else
                    QATPositionDB = 1
                End If
                Dim RibbonStateDB As Integer = 0
                If RibbonState = "Max" Then
                    RibbonStateDB = 0
                Else
                    RibbonStateDB = 4
                End If
                ' Bit 0 carries the toolbar side, 4 sets the ribbon field to 1 (minimized), and
                ' bit 1024 is always set. Example: "Down" and "Min" give 1+4+1024=1029, while "Up"
                ' and "Max" give 1024.
                NewOfficeDB = QATPositionDB + RibbonStateDB + 1024
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & tmpString & "\Common\Toolbars\" & OfficeApp, "QuickAccessToolbarStyle", NewOfficeDB, RegistryValueKind.DWord)
            Else
                ' With no stored value, the 12.0 and 14.0 folders start at 0 and other versions
                ' start at 16, which in each table means toolbar above and ribbon maximized.
                If OfficeDB = -1 Then
                    If tmpString = "12.0" OrElse tmpString = "14.0" Then
                        OfficeDB = 0
                    Else
                        OfficeDB = 16
                    End If
                End If

                If QATPosition = "Both" Then
                    ' In these tables bit 0 means toolbar below and bit 2 means ribbon minimized;
                    ' versions other than 12.0 and 14.0 also carry 16. Any value outside the
                    ' listed ones resolves "Both" to Down and Min.
                    If OfficeDB = 0 Or OfficeDB = 4 Or OfficeDB = 16 Or OfficeDB = 20 Then    'up
                        QATPosition = "Up"
                    Else            'down
                        QATPosition = "Down"
                    End If
                End If
                If RibbonState = "Both" Then
                    If OfficeDB = 0 Or OfficeDB = 1 Or OfficeDB = 16 Or OfficeDB = 17 Then 'max
                        RibbonState = "Max"
                    Else            'min
                        RibbonState = "Min"
                    End If
                End If
                ' The value stays -1 when QATPosition or RibbonState is not one of the accepted
                ' words, and then nothing is written. Example: stored 21 with "Up" and "Both": 21
                ' is not a maximized value, so the ribbon resolves to Min and 20 is written.
                NewOfficeDB = -1
                If tmpString = "12.0" OrElse tmpString = "14.0" Then

                    If QATPosition = "Up" And RibbonState = "Min" Then
                        NewOfficeDB = 4
                    ElseIf QATPosition = "Down" And RibbonState = "Min" Then
                        NewOfficeDB = 5
                    ElseIf QATPosition = "Up" And RibbonState = "Max" Then
                        NewOfficeDB = 0
                    ElseIf QATPosition = "Down" And RibbonState = "Max" Then
                        NewOfficeDB = 1
                    End If
                Else
                    If QATPosition = "Up" And RibbonState = "Min" Then
                        NewOfficeDB = 20
                    ElseIf QATPosition = "Down" And RibbonState = "Min" Then
                        NewOfficeDB = 21
                    ElseIf QATPosition = "Up" And RibbonState = "Max" Then
                        NewOfficeDB = 16
                    ElseIf QATPosition = "Down" And RibbonState = "Max" Then
                        NewOfficeDB = 17
                    End If
                End If
                If NewOfficeDB <> -1 Then
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & tmpString & "\Common\Toolbars\" & OfficeApp, "QuickAccessToolbarStyle", NewOfficeDB, RegistryValueKind.DWord)
                End If
            End If
        Catch ex As Exception
            MsgBox("SetQATRibbonPositionNET : " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Checks if the Office QAT and Ribbon are in the specified position
    ''' </summary>
    ''' <param name="QATPositionToCheck">Accepted values: either "Up", "Down" or "Both"</param>
    ''' <param name="RibbonStatusToCheck">Accepted values: either "Max", "Min" or "Both"</param>
    ''' <param name="OfficeApp">Accepted values:  Applications names like "word", "excel", "powerpoint", "msaccess"</param>
    ''' <param name="OfficeVersion">AAccepted values:
    ''' ''' OfficeTools.officeUI.OfficeVersions.Office2007
    ''' ''' OfficeTools.officeUI.OfficeVersions.Office2010
    ''' ''' OfficeTools.officeUI.OfficeVersions.Office2013
    ''' ''' OfficeTools.officeUI.OfficeVersions.Office2016</param>
    ''' <param name="UserAnswerData">returns a short description of the data returned by the check it can be empty in this version</param>
    ''' <returns>Boolean value of the controll</returns>
    ''' <remarks></remarks>
    Public Function CheckQATPositionNET(QATPositionToCheck As String, RibbonStatusToCheck As String, OfficeApp As String, OfficeVersion As OfficeTools.officeUI.OfficeVersions, ByRef UserAnswerData As String) As Boolean
        Try
            ' Compares the current QuickAccessToolbarStyle with the wanted toolbar side and ribbon
            ' state and returns True on a match. "Both" accepts either value for that part.
            ' UserAnswerData gets the stored number as text so callers can report the actual
            ' setting.
            UserAnswerData = ""

            Dim OfficeVersionFull As String = GetOfficeVersion(ReturnVersionNumberInRegistry:=False)

            Dim tmpString As String = GetOfficeVersion()
            tmpString = tmpString.Split("|")(0).Trim
            ' The registry value is converted to Integer, using the same encodings that
            ' SetQATRibbonPositionNET writes.
            Dim OfficeDB As Integer = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & tmpString & "\Common\Toolbars\" & OfficeApp, "QuickAccessToolbarStyle", "")
            UserAnswerData = CStr(OfficeDB)

            If OfficeVersionFull = "of365" Then
                Dim QATPositionOK As Boolean = False
                ' "Both" skips the side test entirely; otherwise the wanted side is encoded as 0
                ' or 1 and compared with bit 0.
                If QATPositionToCheck <> "Both" Then
                    Dim QATPositionDB As Integer = 0
                    If QATPositionToCheck = "Up" Then
                        QATPositionDB = 0
                    Else
                        QATPositionDB = 1
                    End If
                    Dim OfficeDBQATPosition As Integer = (OfficeDB And 1) 'up
                    If QATPositionDB = OfficeDBQATPosition Then
                        QATPositionOK = True
                    End If
                Else
                    QATPositionOK = True
                End If

                Dim RibbonStateOK As Boolean = False
                If RibbonStatusToCheck <> "Both" Then
                    Dim RibbonStateDB As Integer = 0
                    If RibbonStatusToCheck = "Max" Then
                        RibbonStateDB = 0
                    Else
                        ' Minimized is encoded here as 1 because it is compared with the two-bit
                        ' field after the shift. Set writes that as 4. Example: 1029 >> 2 is 257,
                        ' and 257 And 3 is 1, so the ribbon counts as minimized.
                        RibbonStateDB = 1
                    End If
                    Dim OfficeDBRibbonStatePosition As Integer = ((OfficeDB >> 2) And 3) 'max
                    If RibbonStateDB = OfficeDBRibbonStatePosition Then
                        RibbonStateOK = True
                    End If
                Else
                    RibbonStateOK = True
                End If
                ' Both parts must pass, so "Both" with "Both" is always True for this encoding.
                Return (QATPositionOK And RibbonStateOK)
            Else
                Dim RetValue As Boolean = False
                ' Exact value tables for the older encoding. A "Both" in one argument accepts the
                ' two values that share the other part's state. A pair with "Both" in both
                ' arguments matches no branch here and returns False.
                If tmpString = "12.0" OrElse tmpString = "14.0" Then
                    If QATPositionToCheck = "Up" And RibbonStatusToCheck = "Min" And OfficeDB = 4 Then
                        RetValue = True
                    ElseIf QATPositionToCheck = "Down" And RibbonStatusToCheck = "Min" And OfficeDB = 5 Then
                        RetValue = True
                    ElseIf QATPositionToCheck = "Both" And RibbonStatusToCheck = "Min" And (OfficeDB = 4 Or OfficeDB = 5) Then
                        RetValue = True
                    ElseIf QATPositionToCheck = "Up" And RibbonStatusToCheck = "Max" And OfficeDB = 0 Then
                        RetValue = True
                    ElseIf QATPositionToCheck = "Down" And RibbonStatusToCheck = "Max" And OfficeDB = 1 Then
                        RetValue = True
                    ElseIf QATPositionToCheck = "Both" And RibbonStatusToCheck = "Max" And (OfficeDB = 0 Or OfficeDB = 1) Then
                        RetValue = True
                    ElseIf QATPositionToCheck = "Up" And RibbonStatusToCheck = "Both" And (OfficeDB = 0 Or OfficeDB = 4) Then
                        RetValue = True
                    ElseIf QATPositionToCheck = "Down" And RibbonStatusToCheck = "Both" And (OfficeDB = 1 Or OfficeDB = 5) Then
                        RetValue = True
                    End If
                Else
                    ' Same table shifted by 16 for versions other than 12.0 and 14.0. For example,
                    ' "Down" with "Both" accepts 17 (maximized) or 21 (minimized).
                    If QATPositionToCheck = "Up" And RibbonStatusToCheck = "Min" And OfficeDB = 20 Then
                        RetValue = True
                    ElseIf QATPositionToCheck = "Down" And RibbonStatusToCheck = "Min" And OfficeDB = 21 Then
                        RetValue = True
                    ElseIf QATPositionToCheck = "Both" And RibbonStatusToCheck = "Min" And (OfficeDB = 20 Or OfficeDB = 21) Then
                        RetValue = True
                    ElseIf QATPositionToCheck = "Up" And RibbonStatusToCheck = "Max" And OfficeDB = 16 Then
                        RetValue = True
                    ElseIf QATPositionToCheck = "Down" And RibbonStatusToCheck = "Max" And OfficeDB = 17 Then
                        RetValue = True
                    ElseIf QATPositionToCheck = "Both" And RibbonStatusToCheck = "Max" And (OfficeDB = 16 Or OfficeDB = 17) Then
                        RetValue = True
                    ElseIf QATPositionToCheck = "Up" And RibbonStatusToCheck = "Both" And (OfficeDB = 16 Or OfficeDB = 20) Then
                        RetValue = True
                    ElseIf QATPositionToCheck = "Down" And RibbonStatusToCheck = "Both" And (OfficeDB = 17 Or OfficeDB = 21) Then
                        RetValue = True
                    End If
                End If
                Return RetValue
            End If

        Catch ex As Exception
            MsgBox("CheckQATPositionNET : " & ex.Message)
            ' After an exception the function returns False, and UserAnswerData carries the error
            ' text in place of the value.
            UserAnswerData = "CheckQATPositionNET : " & ex.Message
        End Try

    End Function
#End Region

#Region "Office UI"

#Region "Office UI Button and menu labels"

    ''' <summary>
    ''' Backs up the live &lt;App&gt;.officeUI as Original&lt;App&gt;.officeUI, only when the live
    ''' file exists and no backup is present yet. This keeps the first saved copy for
    ''' RestoreofficeUIFile.
    ''' </summary>
    Public Sub SaveDefaultOfficeUIFile(ProgramRegKey As String, OfficeApp As String)
        Try
            Dim BaseFolder As String = WindowsTools.GeneralTools.GetLocalApplicationDataFolder & "\Microsoft\Office"
            Dim FileName As String = OfficeApp & ".officeUI"
            If My.Computer.FileSystem.FileExists(BaseFolder & "\" & FileName) Then
                If Not My.Computer.FileSystem.FileExists(BaseFolder & "\" & "Original" & OfficeApp & ".officeUI") Then
                    WindowsTools.GeneralTools.CopyLocalFileNET(ProgramRegKey, BaseFolder, FileName, BaseFolder, "Original" & OfficeApp & ".officeUI")
                End If
            End If
        Catch ex As Exception
            MsgBox("SaveDefaultOfficeUIFile : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites the live &lt;App&gt;.officeUI with a prepared file. Call SaveDefaultOfficeUIFile
    ''' before it to keep the user's file recoverable.
    ''' </summary>
    Public Sub SetofficeUIFile(ProgramRegKey As String, SourceFolder As String, SourceFileName As String, OfficeApp As String)
        Try
            Dim DestinationFolder As String = WindowsTools.GeneralTools.GetLocalApplicationDataFolder & "\Microsoft\Office"
            Dim DestinationFileName As String
            DestinationFileName = OfficeApp & ".officeUI"
            WindowsTools.GeneralTools.CopyLocalFileNET(ProgramRegKey, SourceFolder, SourceFileName, DestinationFolder, DestinationFileName)
        Catch ex As Exception
            MsgBox("SetofficeUIFile_error : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' When a backup exists, it is copied back and then deleted so a later save starts fresh. With
    ''' no backup, the live file is deleted and Office falls back to its built-in interface.
    ''' </summary>
    Public Sub RestoreofficeUIFile(ProgramRegKey As String, OfficeApp As String)
        Try
            Dim LocalOfficeUIFolder As String = WindowsTools.GeneralTools.GetLocalApplicationDataFolder & "\Microsoft\Office"
            Dim OfficeUIToRestoreFileName As String = "Original" & OfficeApp & ".officeUI"
            Dim OfficeUIFolder As String = LocalOfficeUIFolder
            Dim OfficeUIFileName As String = OfficeApp & ".officeUI"

            If My.Computer.FileSystem.FileExists(LocalOfficeUIFolder & "\" & OfficeUIToRestoreFileName) Then
                WindowsTools.GeneralTools.CopyLocalFileNET(ProgramRegKey, LocalOfficeUIFolder, OfficeUIToRestoreFileName, OfficeUIFolder, OfficeUIFileName)
                WindowsTools.GeneralTools.DeleteDiskFile(ProgramRegKey, LocalOfficeUIFolder, OfficeUIToRestoreFileName, "1")
            Else
                WindowsTools.GeneralTools.DeleteDiskFile(ProgramRegKey, OfficeUIFolder, OfficeUIFileName, "1")
            End If

        Catch ex As Exception
            MsgBox("RestoreofficeUIFile : " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Same search as CheckDefaultofficeQATFile, run against the .officeUI file. It returns 1 or 0,
    ''' and with no file it passes only for "Default" in both arguments. An exception returns 0.
    ''' </summary>
    Public Function CheckDefaultofficeUIFile(ProgramRegKey As String, officeUIButtonToCheck As String, officeUIButtonWantedVisable As String, OfficeApp As String, ByRef UserAnswerData As String) As Single
        Try
            UserAnswerData = ""
            Dim SourceFolder As String = WindowsTools.GeneralTools.GetLocalApplicationDataFolder & "\Microsoft\Office"
            Dim SourceFileName As String = OfficeApp & ".officeUI"
            If My.Computer.FileSystem.FileExists(SourceFolder & "\" & SourceFileName) Then
                Dim NegativeTest As Boolean = False
                If officeUIButtonToCheck = "-2" Then
                    NegativeTest = True
                End If
                Dim SearchString As String
                If officeUIButtonWantedVisable Then
                    SearchString = "idQ=" & Chr(34) & "mso:" & officeUIButtonToCheck & Chr(34) & " visible=" & Chr(34) & "true" & Chr(34)
                Else
                    SearchString = "idQ=" & Chr(34) & "mso:" & officeUIButtonToCheck & Chr(34) & " visible=" & Chr(34) & "false" & Chr(34)
                End If

                If WindowsTools.GeneralTools.IsTextInFile(SearchString, SourceFolder & "\" & SourceFileName, False, True, NegativeTest, "", UserAnswerData) Then
                    Return 1
                Else
                    Return 0
                End If
            Else
                UserAnswerData = "Default UI File"
                If officeUIButtonToCheck = "Default" And officeUIButtonWantedVisable = "Default" Then
                    Return 1
                Else
                    Return 0
                End If
            End If
        Catch ex As Exception
            MsgBox("CheckDefaultofficeUIFile : " & ex.Message)
            UserAnswerData = "CheckDefaultofficeUIFile : " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Sub to check the officeUI file for string in file of a specific version qat/officeUI
    ''' </summary>
    ''' <param name="ProgramRegKey">Program Reg Key</param>
    ''' <param name="StringToFind">string to search for in file</param>
    ''' <param name="OfficeApp">office App to verify es Word or Excel</param>
    ''' <param name="MatchCase">define if seach match case</param>
    ''' <param name="OfficeVersion">office version 2007 or other value then 2007</param>
    ''' <param name="UserAnswerData">text with more info</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckDefaultofficeUIFileFree(ProgramRegKey As String, StringToFind As String, OfficeApp As String, MatchCase As Boolean, OfficeVersion As String, ByRef UserAnswerData As String) As Boolean
        Try
            UserAnswerData = ""
            Dim SourceFolder As String = WindowsTools.GeneralTools.GetLocalApplicationDataFolder & "\Microsoft\Office"
            Dim SourceFileName As String
            If OfficeVersion = "2007" Then
                SourceFileName = OfficeApp & ".qat"
            Else
                SourceFileName = OfficeApp & ".officeUI"
            End If

            If My.Computer.FileSystem.FileExists(SourceFolder & "\" & SourceFileName) Then
                Dim SearchStringIsXML As Boolean = False
                ' As in the fixed checks, "-2" switches on the fifth IsTextInFile argument. Unlike
                ' those checks, this call passes True and MatchCase as the third and fourth
                ' arguments, and UserAnswerData in the sixth position rather than the seventh.
                If StringToFind = "-2" Then
                    SearchStringIsXML = True
                End If
                If WindowsTools.GeneralTools.IsTextInFile(StringToFind, SourceFolder & "\" & SourceFileName, True, MatchCase, SearchStringIsXML, UserAnswerData, "") Then
                    Return True
                Else
                    Return False
                End If
            Else
                ' A missing file gives False, with the full path reported in UserAnswerData.
                UserAnswerData = "File " & SourceFolder & "\" & SourceFileName & " does Not exist"
                Return False

            End If
        Catch ex As Exception
            ' After an exception the function falls through and returns False.
            UserAnswerData = "CheckDefaultofficeUIFileFree : " & ex.Message
            MsgBox("CheckDefaultofficeUIFileFree : " & ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Deletes only the live .officeUI file and leaves any Original backup for RestoreofficeUIFile.
    ''' </summary>
    Public Sub DeleteofficeUIFile(ProgramRegKey As String, OfficeApp As String)
        Try
            Dim BaseFolder As String = WindowsTools.GeneralTools.GetLocalApplicationDataFolder & "\Microsoft\Office"
            Dim FileName As String = OfficeApp & ".officeUI"
            If My.Computer.FileSystem.FileExists(BaseFolder & "\" & FileName) Then
                WindowsTools.GeneralTools.DeleteDiskFile(ProgramRegKey, BaseFolder, FileName, "0")
            End If
        Catch ex As Exception
            MsgBox("DeleteofficeUIFile : " & ex.Message)
        End Try


    End Sub
#End Region

#End Region

#Region "Selection toolbar / toolbar when you select a text"
    ''' <summary>
    ''' Forces AllowSelectionFloaties to 1 without saving the previous value. Call
    ''' SaveSelectionToolbarStateNET first if RestoreSelectionToolbarStateNET should bring the
    ''' user's setting back.
    ''' </summary>
    Public Sub EnableSelectionToolbarNET(OfficeApp As String, OfficeVersion As OfficeTools.officeUI.OfficeVersions)
        Try
            'AllowSelectionFloaties = 1 
            Dim tmpString As String = GetOfficeVersion()
            tmpString = tmpString.Split("|")(0).Trim
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & tmpString & "\Common\Toolbars\" & OfficeApp, "AllowSelectionFloaties", 1, RegistryValueKind.DWord)

        Catch ex As Exception
            MsgBox("EnableSelectionToolbarNET : " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Forces AllowSelectionFloaties to 0. As with enabling, the previous value is kept only if it
    ''' was saved beforehand.
    ''' </summary>
    Public Sub DisableSelectionToolbarNET(OfficeApp As String, OfficeVersion As OfficeTools.officeUI.OfficeVersions)
        Try
            'AllowSelectionFloaties = 0 
            Dim tmpString As String = GetOfficeVersion()
            tmpString = tmpString.Split("|")(0).Trim
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & tmpString & "\Common\Toolbars\" & OfficeApp, "AllowSelectionFloaties", 0, RegistryValueKind.DWord)

        Catch ex As Exception
            MsgBox("DisableSelectionToolbarNET : " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Compares AllowSelectionFloaties with StateToCheck read as a whole number. A missing value is
    ''' read as 0, so checking "0" passes when Office has no value. Val gives 0 for non-numeric
    ''' text, so such text also checks for 0. An exception returns False.
    ''' </summary>
    Public Function CheckSelectionToolbarNET(StateToCheck As String, OfficeApp As String, OfficeVersion As OfficeTools.officeUI.OfficeVersions) As Boolean
        Try
            Dim tmpString As String = GetOfficeVersion()
            tmpString = tmpString.Split("|")(0).Trim
            If CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & tmpString & "\Common\Toolbars\" & OfficeApp, "AllowSelectionFloaties", 0)) = Int(Val(StateToCheck)) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MsgBox("CheckSelectionToolbarNET : " & ex.Message)
        End Try

    End Function
#End Region

#Region "Office states saved/Restored"

    ''' <summary>
    ''' Saves a value for the Office specific property
    ''' </summary>
    ''' <param name="RegKeyPath">Registry Key Path 
    ''' ''' Software\\"; ProgramRegKey;"\Options\" 
    ''' ''' Use a full path ex: "\Software\\Microsoft\Office\16.0\Common\Toolbars\Word"</param>
    ''' <param name="RegValueName">Registry Valeu Name where to save/retrieve the data</param>
    ''' <param name="DataToStore">Set a data to store in the registry name keypath and value name</param>
    ''' <param name="ReplaceIfExists">If value data exists in reg value it is replaced if "True" else not replaced</param>
    ''' <remarks></remarks>
    Public Sub SaveOfficePropertyState(RegKeyPath As String, RegValueName As String, DataToStore As String, Optional ReplaceIfExists As Boolean = False)
        ' Stores DataToStore as a string under HKEY_CURRENT_USER\RegKeyPath. By default it writes
        ' only when no value exists yet, so the first saved state is kept. ReplaceIfExists skips
        ' the lookup and always writes.
        Try
            Dim tmpString As String
            If Not ReplaceIfExists Then
                ' "Not Found" is the marker for a missing value. Registry.GetValue returns Nothing
                ' instead when the key itself is missing, so both cases are tested below.
                tmpString = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & RegKeyPath, RegValueName, "Not Found")
            Else
                tmpString = "Not Found"
                'overwrite the value if it exists
            End If
            If tmpString Is Nothing OrElse tmpString = "Not Found" Then
                'store the data only if not set
                RegKeyPath = "HKEY_CURRENT_USER\" & RegKeyPath
                ' The value is always written as a registry string (REG_SZ), whatever kind of data
                ' it replaces.
                My.Computer.Registry.SetValue(RegKeyPath, RegValueName, DataToStore, RegistryValueKind.String)
            End If
        Catch ex As Exception
            MsgBox("SaveOfficePropertyState (" & RegValueName & "): " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Retrieves a value for the Office specific property
    ''' </summary>
    ''' <param name="RegKeyPath">Registry Key Path 
    ''' ''' Software\\"; ProgramRegKey;"\Options\" 
    ''' ''' Use a full path ex: "\Software\\Microsoft\Office\16.0\Common\Toolbars\Word"</param>
    ''' <param name="RegValueName">Registry Valeu Name where to save/retrieve the data</param>
    ''' <param name="DataRetrived">return variable with the retrived data if present</param>
    ''' <param name="DeleteAfterRetrival">if data is founded it can be deleted after retrival by default it is set to "True"</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RetriveOfficePropertyState(RegKeyPath As String, RegValueName As String, ByRef DataRetrived As String, Optional DeleteAfterRetrival As Boolean = True) As Boolean
        ' Returns True and the stored text when the value exists. Otherwise it returns False and
        ' DataRetrived is set to "Not Found". Stored text that is literally "Not Found" is treated
        ' as absent. After an exception the function returns False.
        Try
            DataRetrived = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & RegKeyPath, RegValueName, "Not Found")
            ' Covers a missing key, for which GetValue returns Nothing rather than the default.
            If DataRetrived Is Nothing Then DataRetrived = "Not Found"
            Dim RetValue As Boolean
            If DataRetrived <> "Not Found" Then
                RetValue = True
            Else
                RetValue = False
            End If
            ' Deletion does not depend on whether the value was found. It uses the same path,
            ' relative to HKEY_CURRENT_USER, as the read above. Passing False to DeleteValue means
            ' a missing value does not throw.
            If DeleteAfterRetrival Then
                Dim skey As Microsoft.Win32.RegistryKey
                skey = My.Computer.Registry.CurrentUser.OpenSubKey(RegKeyPath, True)
                If skey IsNot Nothing Then
                    skey.DeleteValue(RegValueName, False)
                    skey.Close()
                End If
            End If
            Return RetValue
        Catch ex As Exception
            MsgBox("RetriveOfficePropertyState (" & RegValueName & "): " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Function

#End Region

End Module
