' Reads and changes Windows shell and desktop state: it finds an open Explorer window by folder
' name and drives that window's folder view through late-bound calls, reads Recycle Bin contents,
' reads or writes per-user appearance values in the registry, and reports printer, Windows and
' Office versions. Every Explorer setter and checker first calls GetWindowsExplorerObject, so each
' call scans the open windows again and can wait about two seconds when none matches. In the
' Explorer methods the text "-2" means show the current value in a message box, and for view mode
' and icon size "-1" means leave the setting alone or, when checking, accept any value. Most
' methods catch their own exceptions, show a message box and return a sentinel such as Nothing,
' -1, False or "error" instead of throwing.
Imports SHDOCVW
Imports CheckersLS
Imports System.Printing
Imports System.Management

Public Module GeneralWindowsTools

    ''' <summary>
    ''' Returns the first open Explorer window whose location name contains FolderName. It scans the
    ''' shell's window list at most twice, pausing one second after each miss, and returns Nothing
    ''' when no window matches or on error.
    ''' </summary>
    Public Function GetWindowsExplorerObject(ByVal FolderName As String) As InternetExplorer
        Try
            Dim IEInstance As InternetExplorer = Nothing

            Dim shellWin As New ShellWindowsClass

            Dim ExplorerFound As Boolean = False
            ' loopsDone starts at 1 and goes up after each pass. With maxloops at 2, a miss gives
            ' exactly two passes: after pass one loopsDone is 2, which is not above 2, so the loop
            ' repeats; after pass two it is 3 and the loop ends.
            Dim loopsDone As Integer = 1
            Dim maxloops As Integer = 2

            Do
                For Each IEInstance In shellWin
                    ' FullName is the path of the host executable, so requiring explorer.exe skips
                    ' Internet Explorer browser windows that ShellWindows also lists.
                    If IEInstance.FullName.ToLower.Contains("explorer.exe") Then
                        ' This is a substring match on the displayed name, so a short FolderName
                        ' can match a window whose name only contains it; the first window in
                        ' enumeration order wins.
                        If IEInstance.LocationName.ToLower.Contains(FolderName.ToLower) OrElse IEInstance.LocationName.Contains(FolderName) Then
                            ExplorerFound = True
                            Exit For
                        End If
                    End If
                Next

                loopsDone = loopsDone + 1

                If Not ExplorerFound Then
                    ' The sleep also runs after the last failed pass, so a miss costs about two
                    ' seconds before Nothing is returned.
                    Threading.Thread.Sleep(1000)
                End If

            Loop Until ExplorerFound Or loopsDone > maxloops

            If ExplorerFound Then
                ' IEInstance still holds the matched window because Exit For leaves the loop
                ' variable on it.
                Return IEInstance
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' Assigning to the function name sets the return value to Nothing; the message box
            ' blocks until it is dismissed.
            GetWindowsExplorerObject = Nothing
            MsgBox("GetWindowsExplorerObject : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Finds the Explorer window by its handle and returns that window's location name when it
    ''' differs from FolderName, "" when it equals FolderName, and Nothing when no single window can
    ''' be identified. SetWindowsExplorerSearchFilter words its message by these three outcomes.
    ''' </summary>
    Public Function GetWindowsExplorerSearchFilter(ByVal FolderName As String) As String
        Try
            Dim IEInstance As InternetExplorer = Nothing

            Dim shellWin As New ShellWindowsClass
            Dim win As New WinTools
            Dim ExplorerFound As Boolean = False
            Dim hnd As Integer
            Dim ftitle As String = ""
            'issues here...however i am working with only one windows explorer opened...works perfect

            hnd = win.getWinHndPart(FolderName, ftitle, False, "")
            ' A zero handle from getWinHndPart counts as no match and triggers a second try with
            ' the folder path percent-encoded.
            If hnd = 0 Then
                'try with encoded folder path (by IE)
                FolderName = FolderName.Replace(" ", "%20")
                FolderName = FolderName.Replace(":", "%3A")
                hnd = win.getWinHndPart(FolderName, ftitle, False, "")
            End If

            If hnd <> 0 Then
                For Each IEInstance In shellWin
                    ' The handle found by title is matched against HWND numerically, which ties it
                    ' to its entry in ShellWindows.
                    If IEInstance.HWND = hnd Then
                        ExplorerFound = True
                        Exit For
                    End If
                Next
            Else
                ' When no handle was found, the fallback accepts a window with an empty
                ' LocationURL only if it is the single such window, since two or more make the
                ' choice ambiguous.
                Dim blankFound As Boolean = False
                Dim blankInstance As InternetExplorer = Nothing
                For Each IEInstance In shellWin
                    If IEInstance.LocationURL = "" Then
                        If Not blankFound Then
                            ExplorerFound = True
                            hnd = IEInstance.HWND
                            blankFound = True
                            blankInstance = IEInstance
                        Else
                            ' A second blank window resets the result to not found and stops the
                            ' scan.
                            ExplorerFound = False
                            hnd = 0
                            Exit For
                        End If
                    End If
                Next
                ' The loop runs on past the blank window, so it is taken back for the name below.
                If ExplorerFound Then IEInstance = blankInstance
            End If

            If ExplorerFound Then
                ' Example: with FolderName "Docs", a LocationName of "Docs" gives "", while any
                ' other LocationName, such as "x - Docs", is returned whole.
                If IEInstance.LocationName <> FolderName Then
                    Return IEInstance.LocationName
                Else
                    Return ""
                End If
            Else
                ' Nothing rather than "" signals that no window was found, so callers must test
                ' for Nothing before they compare text.
                Return Nothing
            End If
        Catch ex As Exception
            GetWindowsExplorerSearchFilter = Nothing
            MsgBox("GetWindowsExplorerSearchFilter : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Applies a text filter to the folder view of the first Explorer window whose name contains
    ''' ExplorerFolderName; with "-2" it only shows the current filter.
    ''' </summary>
    Public Sub SetWindowsExplorerSearchFilter(ByVal ExplorerFolderName As String, ByVal FilterToSet As String)
        Try
            Dim ExplorerInstance As SHDOCVW.InternetExplorer = GetWindowsExplorerObject(ExplorerFolderName)
            ' No matching window means there is nothing to change, and the lookup has already
            ' waited through its retries.
            If ExplorerInstance Is Nothing Then Exit Sub
            ' Document is held as Object, so the folder-view members used below are resolved at
            ' run time through late binding.
            Dim ExplorerObject As Object = ExplorerInstance.Document

            If FilterToSet = "-2" Then
                Dim currentFilter As String = ""
                ' The current filter comes from GetWindowsExplorerSearchFilter, which finds its
                ' window by handle and does not use ExplorerInstance.
                currentFilter = GetWindowsExplorerSearchFilter(ExplorerFolderName)

                ' Nothing means no window was identified, so the message shows no value; "" means
                ' the window's name equals the folder name, which is shown as no filter.
                If Not currentFilter Is Nothing Then
                    If currentFilter <> "" Then
                        MsgBox("Current Filter : " & currentFilter, MsgBoxStyle.Information)
                    Else
                        MsgBox("Current Filter : no filter", MsgBoxStyle.Information)
                    End If
                Else
                    MsgBox("Current Filter : ", MsgBoxStyle.Information)
                End If
            Else
                ' FilterView is invoked late-bound on the view; any error it raises lands in the
                ' catch below and is shown in a message box.
                ExplorerObject.FilterView(FilterToSet)
            End If

        Catch ex As Exception
            MsgBox("SetWindowsExplorerSearchFilter : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets how the matching Explorer window groups its items. A few short aliases are translated
    ''' to shell property names, and any other text goes to GroupBy unchanged, so callers may also
    ''' pass a property name directly.
    ''' </summary>
    Public Sub SetWindowsExplorerGroupOptions(ByVal ExplorerFolderName As String, ByVal GroupToSet As String)
        Try
            Dim ExplorerInstance As SHDOCVW.InternetExplorer = GetWindowsExplorerObject(ExplorerFolderName)
            If ExplorerInstance Is Nothing Then Exit Sub
            Dim ExplorerObject As Object = ExplorerInstance.Document

            If GroupToSet = "-2" Then
                ' With "-2" the current grouping is only shown, and Exit Sub keeps "-2" from being
                ' written as a grouping.
                MsgBox("Current Grouping : " & ExplorerObject.GroupBy, MsgBoxStyle.Information)
                Exit Sub
            End If

            ' Alias matching ignores case, so "Size" and "SIZE" both become System.Size; "nogroup"
            ' maps to System.Null to turn grouping off.
            If GroupToSet.ToLower = "name" Then
                GroupToSet = "System.ItemNameDisplay"
            ElseIf GroupToSet.ToLower = "datemodified" Then
                GroupToSet = "System.DateModified"
            ElseIf GroupToSet.ToLower = "type" Then
                GroupToSet = "System.ItemTypeText"
            ElseIf GroupToSet.ToLower = "size" Then
                GroupToSet = "System.Size"
            ElseIf GroupToSet.ToLower = "nogroup" Then
                GroupToSet = "System.Null"
            End If

            ExplorerObject.GroupBy = GroupToSet

        Catch ex As Exception
            MsgBox("SetWindowsExplorerGroupOptions : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the sort order, with the same window lookup and "-2" handling as the grouping method.
    ''' Aliases expand to a prop: list of semicolon-terminated property names, where a leading minus
    ''' means descending.
    ''' </summary>
    Public Sub SetWindowsExplorerSortOptions(ByVal ExplorerFolderName As String, ByVal SortToSet As String)
        Try
            Dim ExplorerInstance As SHDOCVW.InternetExplorer = GetWindowsExplorerObject(ExplorerFolderName)
            If ExplorerInstance Is Nothing Then Exit Sub
            Dim ExplorerObject As Object = ExplorerInstance.Document

            If SortToSet = "-2" Then
                MsgBox("Current Sort : " & ExplorerObject.SortColumns, MsgBoxStyle.Information)
                Exit Sub
            End If

            If SortToSet.ToLower = "nameasc" Then
                SortToSet = "prop:System.ItemNameDisplay;"
            ElseIf SortToSet.ToLower = "namedesc" Then
                SortToSet = "prop:-System.ItemNameDisplay;"
            ElseIf SortToSet.ToLower = "datemodifiedasc" Then
                SortToSet = "prop:System.DateModified;"
            ElseIf SortToSet.ToLower = "datemodifieddesc" Then
                SortToSet = "prop:-System.DateModified;"
            ElseIf SortToSet.ToLower = "typeasc" Then
                ' Type sorts add the item name as a second key, so items of the same type stay
                ' ordered by name in the same direction.
                SortToSet = "prop:System.ItemTypeText;System.ItemNameDisplay;"
            ElseIf SortToSet.ToLower = "typedesc" Then
                SortToSet = "prop:-System.ItemTypeText;-System.ItemNameDisplay;"
            ElseIf SortToSet.ToLower = "sizeasc" Then
                SortToSet = "prop:System.Size;"
            ElseIf SortToSet.ToLower = "sizedesc" Then
                SortToSet = "prop:-System.Size;"
            End If

            ' Unrecognised text, such as a caller-built
            ' "prop:System.Size;System.ItemNameDisplay;", is written as it is.
            ExplorerObject.SortColumns = SortToSet

        Catch ex As Exception
            MsgBox("SetWindowsExplorerSortOptions : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The two settings are handled separately: "-2" shows that setting's current value, "-1" skips
    ''' it, and any other text is assigned to the view, with the string converted through late
    ''' binding.
    ''' </summary>
    Public Sub SetWindowsExplorerViewMode(ByVal ExplorerFolderName As String, ByVal ViewModeToSet As String, ByVal IconSizeToSet As String)
        Try
            Dim ExplorerInstance As SHDOCVW.InternetExplorer = GetWindowsExplorerObject(ExplorerFolderName)
            If ExplorerInstance Is Nothing Then Exit Sub
            Dim ExplorerObject As Object = ExplorerInstance.Document

            If ViewModeToSet = "-2" Then
                MsgBox("ViewMode : " & ExplorerObject.CurrentViewMode, MsgBoxStyle.Information)
            End If
            If IconSizeToSet = "-2" Then
                MsgBox("IconSize : " & ExplorerObject.IconSize, MsgBoxStyle.Information)
            End If

            ' The "-2" case is excluded here so that asking to see a value never also overwrites
            ' it.
            If ViewModeToSet <> "-1" AndAlso ViewModeToSet <> "-2" Then
                ExplorerObject.CurrentViewMode = ViewModeToSet
            End If
            If IconSizeToSet <> "-1" AndAlso IconSizeToSet <> "-2" Then
                ExplorerObject.IconSize = IconSizeToSet
            End If

        Catch ex As Exception
            MsgBox("SetWindowsExplorerViewMode : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the window's GroupBy equals the requested grouping, after the same
    ''' alias translation as the setter and without regard to case. False also covers the cases of
    ''' no matching window and any error.
    ''' </summary>
    Public Function CheckWindowsExplorerGroupOptions(ByVal ExplorerFolderName As String, ByVal GroupToCheck As String) As Boolean
        Dim retVal As Boolean = False
        Try
            Dim ExplorerInstance As SHDOCVW.InternetExplorer = GetWindowsExplorerObject(ExplorerFolderName)
            If ExplorerInstance Is Nothing Then Return retVal
            Dim ExplorerObject As Object = ExplorerInstance.Document

            ' The message shows the current grouping, but the comparison below still runs with
            ' "-2" as the requested value.
            If GroupToCheck = "-2" Then
                MsgBox("Current Grouping : " & ExplorerObject.GroupBy, MsgBoxStyle.Information)
            End If

            If GroupToCheck.ToLower = "name" Then
                GroupToCheck = "System.ItemNameDisplay"
            ElseIf GroupToCheck.ToLower = "datemodified" Then
                GroupToCheck = "System.DateModified"
            ElseIf GroupToCheck.ToLower = "type" Then
                GroupToCheck = "System.ItemTypeText"
            ElseIf GroupToCheck.ToLower = "size" Then
                GroupToCheck = "System.Size"
            ElseIf GroupToCheck.ToLower = "nogroup" Then
                GroupToCheck = "System.Null"
            End If

            ' Example: "type" becomes System.ItemTypeText and matches a GroupBy of
            ' "system.itemtypetext", since both sides are lowered first.
            If GroupToCheck.ToLower = ExplorerObject.GroupBy.ToLower Then
                retVal = True
            End If
        Catch ex As Exception
            MsgBox("CheckWindowsExplorerGroupOptions : " & ex.Message)
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Works like CheckWindowsExplorerGroupOptions but reads SortColumns, using the setter's alias
    ''' table, so a check made after a set compares the same prop: string.
    ''' </summary>
    Public Function CheckWindowsExplorerSortOptions(ByVal ExplorerFolderName As String, ByVal SortToCheck As String) As Boolean
        Dim retVal As Boolean = False
        Try
            Dim ExplorerInstance As SHDOCVW.InternetExplorer = GetWindowsExplorerObject(ExplorerFolderName)
            If ExplorerInstance Is Nothing Then Return retVal
            Dim ExplorerObject As Object = ExplorerInstance.Document

            If SortToCheck = "-2" Then
                MsgBox("Current Sort : " & ExplorerObject.SortColumns, MsgBoxStyle.Information)
            End If

            If SortToCheck.ToLower = "nameasc" Then
                SortToCheck = "prop:System.ItemNameDisplay;"
            ElseIf SortToCheck.ToLower = "namedesc" Then
                SortToCheck = "prop:-System.ItemNameDisplay;"
            ElseIf SortToCheck.ToLower = "datemodifiedasc" Then
                SortToCheck = "prop:System.DateModified;"
            ElseIf SortToCheck.ToLower = "datemodifieddesc" Then
                SortToCheck = "prop:-System.DateModified;"
            ElseIf SortToCheck.ToLower = "typeasc" Then
                SortToCheck = "prop:System.ItemTypeText;System.ItemNameDisplay;"
            ElseIf SortToCheck.ToLower = "typedesc" Then
                SortToCheck = "prop:-System.ItemTypeText;-System.ItemNameDisplay;"
            ElseIf SortToCheck.ToLower = "sizeasc" Then
                SortToCheck = "prop:System.Size;"
            ElseIf SortToCheck.ToLower = "sizedesc" Then
                SortToCheck = "prop:-System.Size;"
            End If

            ' The whole string is compared, so the trailing semicolons matter: "prop:System.Size"
            ' does not equal "prop:System.Size;".
            If SortToCheck.ToLower = ExplorerObject.SortColumns.ToLower Then
                retVal = True
            End If
        Catch ex As Exception
            MsgBox("CheckWindowsExplorerSortOptions : " & ex.Message)
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Both conditions must hold for True. "-1" in either argument accepts any current value, so
    ''' ("-1", "-1") gives True whenever a matching window is found.
    ''' </summary>
    Public Function CheckWindowsExplorerViewMode(ByVal ExplorerFolderName As String, ByVal ViewModeToCheck As String, ByVal IconSizeToCheck As String) As Boolean
        Dim retVal As Boolean = False
        Try
            Dim ExplorerInstance As SHDOCVW.InternetExplorer = GetWindowsExplorerObject(ExplorerFolderName)
            If ExplorerInstance Is Nothing Then Return retVal
            Dim ExplorerObject As Object = ExplorerInstance.Document

            If ViewModeToCheck = "-2" Then
                MsgBox("ViewMode : " & ExplorerObject.CurrentViewMode, MsgBoxStyle.Information)
            End If
            If IconSizeToCheck = "-2" Then
                MsgBox("IconSize : " & ExplorerObject.IconSize, MsgBoxStyle.Information)
            End If

            ' The string argument is compared with a late-bound property value, so VB converts
            ' between text and number at run time; for example, "4" equals a numeric 4.
            If ViewModeToCheck = "-1" OrElse ViewModeToCheck = ExplorerObject.CurrentViewMode Then
                If IconSizeToCheck = "-1" OrElse IconSizeToCheck = ExplorerObject.IconSize Then
                    retVal = True
                End If
            End If
        Catch ex As Exception
            MsgBox("CheckWindowsExplorerViewMode : " & ex.Message)
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Checks the Explorer window's current selection against a list of expected file names.
    ''' </summary>
    Public Function CheckWindowsExplorerSelectedItems(ByVal SelectedFilesToCheck As String, ByVal ExplorerFolderName As String) As Boolean
        Dim retVal As Boolean = False
        Try
            ' The expected names are split from SelectedFilesToCheck by GetItemsFromString, called
            ' with a comma separator and a double-quote character.
            Dim FilesToCheck() As String = CheckersLS.StringTools.GetItemsFromString(SelectedFilesToCheck, ",", """")
            Dim ExplorerInstance As SHDOCVW.InternetExplorer = GetWindowsExplorerObject(ExplorerFolderName)
            If ExplorerInstance Is Nothing Then Return retVal
            Dim ExplorerObject As Object = ExplorerInstance.Document

            ' With nothing selected, the result is True only when the expected list is the empty
            ' string, meaning no selection was expected.
            If ExplorerObject.SelectedItems.Count > 0 Then
                If Not FilesToCheck Is Nothing Then
                    ' The array is sized from SelectedItems.Count before the loop and filled in
                    ' enumeration order.
                    Dim selectedFiles(ExplorerObject.SelectedItems.Count - 1) As String
                    Dim count As Integer = 0
                    Dim item As Object
                    For Each item In ExplorerObject.SelectedItems
                        selectedFiles(count) = item.Name
                        ' With "-2", each selected name is shown as it is collected, numbered from
                        ' 1.
                        If SelectedFilesToCheck = "-2" Then MsgBox("Selected File #" & count + 1 & " : " & item.Name, MsgBoxStyle.Information)
                        count = count + 1
                    Next
                    ' The flags passed to GeneralTools.ItemsInListExistInOtherList decide how the
                    ' two lists are matched; a False result leaves retVal at False.
                    If GeneralTools.ItemsInListExistInOtherList(FilesToCheck, selectedFiles, True, True, False, False) Then
                        Return True
                    End If
                End If
            ElseIf SelectedFilesToCheck = "" Then
                retVal = True
            End If
        Catch ex As Exception
            MsgBox("CheckWindowsExplorerSelectedItems : " & ex.Message)
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Collects the display names of the items in the shell namespace opened with NameSpace(10),
    ''' the special-folder constant for the Recycle Bin.
    ''' </summary>
    Public Function GetRecycleBinFileNames() As String()
        Dim retVal() As String = Nothing
        Try
            Dim Obj As Object = CreateObject("Shell.Application")
            Dim recycleBin As Object = Obj.NameSpace(10)
            If recycleBin.Items.Count > 0 Then
                ' When the bin is empty the method returns Nothing rather than an empty array, so
                ' callers must test for Nothing before reading Length.
                ReDim retVal(recycleBin.Items.Count - 1)
                Dim count As Integer = 0
                For Each Element As Object In recycleBin.Items
                    ' Name is the shell's display name for each deleted item.
                    retVal(count) = Element.Name
                    count = count + 1
                Next
            Else
                retVal = Nothing
            End If
        Catch ex As Exception
            MsgBox("GetRecycleBinFileNames : " & ex.Message, MsgBoxStyle.Exclamation)
            retVal = Nothing
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' A value of -1 signals failure, which keeps it distinct from a real count of 0 for an empty
    ''' bin.
    ''' </summary>
    Public Function GetRecycleBinFileCount() As Integer
        Dim retVal As Integer = -1
        Try
            Dim recycleBin As Object = CreateObject("Shell.Application").NameSpace(10)
            retVal = recycleBin.Items.Count
        Catch ex As Exception
            MsgBox("GetRecycleBinFileNames : " & ex.Message, MsgBoxStyle.Exclamation)
            retVal = -1
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Writes the CurrentTheme value under the current user's Themes key as an expandable string;
    ''' no other step is taken here to apply it.
    ''' </summary>
    Public Sub SetWindowsThemeFake(ByVal WindowsTheme As String)
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Themes", "CurrentTheme", WindowsTheme, Microsoft.Win32.RegistryValueKind.ExpandString)
        Catch ex As Exception
            MsgBox("GetWindowsTheme : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Function GetWindowsTheme() As String
        Dim retVal As String = "error"
        Try
            ' GetValue returns the default "" when the value is absent and Nothing when the key is
            ' absent; "error" is returned only when the read throws.
            retVal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Themes", "CurrentTheme", "")
        Catch ex As Exception
            MsgBox("GetWindowsTheme : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return retVal
    End Function

    Public Sub SetWindowsColorCombinationFake(ByVal ColorToSet As String)
        Try
            ' RegistryValueKind.DWord requires ColorToSet to convert to a 32-bit integer; text
            ' that does not convert makes SetValue throw, and the message box is shown.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\DWM", "ColorizationColor", ColorToSet, Microsoft.Win32.RegistryValueKind.DWord)
        Catch ex As Exception
            MsgBox("SetWindowsColorCombinationFake : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Function GetWindowsColorCombination() As String
        Dim retVal As String = "error"
        Try
            ' The DWORD comes back as an Integer and becomes its decimal text on assignment, with
            ' "0" returned when the value is absent.
            retVal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\DWM", "ColorizationColor", "0")
        Catch ex As Exception
            MsgBox("GetWindowsColorCombination : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return retVal
    End Function

    Public Function GetWindowsBackgroundSolidColor() As String
        Dim retVal As String = "error"
        Try
            ' The Background value is text holding red, green and blue numbers separated by
            ' spaces.
            retVal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\Colors", "Background", "")
        Catch ex As Exception
            MsgBox("GetWindowsBackgroundSolidColor : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return retVal
    End Function

    Public Function IsSolidWindowsBackgroundColorSet() As Boolean
        ' An empty wallpaper path is treated as a solid-colour background; "error" from the
        ' wallpaper read counts as not solid.
        If GetDesktopWallPaper() = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub SetWindowsBackgroundSolidColorFake(ByVal ColorToSet As String)
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Control Panel\Colors", "Background", ColorToSet)
        Catch ex As Exception
            MsgBox("SetWindowsBackgroundSolidColorFake : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Function GetDesktopWallPaper() As String
        Dim retVal As String = "error"
        Try
            Dim wallPaper As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\Desktop", "Wallpaper", "")
            ' An empty Wallpaper value, or one that names the TranscodedWallpaper file, falls back
            ' to WallpaperSource, which the code reads as the source path instead.
            If wallPaper = "" OrElse wallPaper.Contains("TranscodedWallpaper") Then
                retVal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\Desktop\General", "WallpaperSource", "")
            Else
                retVal = wallPaper
            End If
        Catch ex As Exception
            MsgBox("GetDesktopWallPaper : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return retVal
    End Function

    Public Function GetScreenSaverName() As String
        Dim retVal As String = "error"
        Try
            ' The path is read from SCRNSAVE.EXE, and an empty result means no screen saver is
            ' configured.
            retVal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\Desktop", "SCRNSAVE.EXE", "")
        Catch ex As Exception
            MsgBox("GetScreenSaverName : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return retVal
    End Function

    Public Function GetScreenSaverTimeOutSecs() As Integer
        Dim retVal As Integer = -1
        Try
            ' The timeout is stored as text and converted to Integer on assignment; text that does
            ' not convert throws and leaves retVal at -1.
            retVal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\Desktop", "ScreenSaveTimeOut", 0)
        Catch ex As Exception
            MsgBox("GetScreenSaverTimeOutSecs : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return retVal
    End Function

    Public Function IsScreenSaverActive() As Boolean
        Try
            ' This checks only that the SCRNSAVE.EXE value exists, not whether a screen saver is
            ' running. When an exception occurs, the function ends without a Return and yields
            ' False.
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\Desktop", "SCRNSAVE.EXE", "not there") = "not there" Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            MsgBox("IsScreenSaverActive : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function

    Public Function PrinterWithNameExists(ByVal PrinterName As String) As Boolean
        Dim retVal As Boolean = False
        Try
            Dim i As Integer
            Dim devName As String
            ' A linear scan over the installed printer names, matching the whole name without
            ' regard to case and stopping at the first hit.
            For i = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
                devName = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(i)
                If devName.ToLower = PrinterName.ToLower Then
                    retVal = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox("PrinterWithNameExists : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return retVal
    End Function

    'Nu functioneaza cum trebuie
    'Este buggy la testare OSVersion...ramura 1.1
    Public Function GetOSVersion() As Integer()
        ' Builds {platform, major, minor}. Element 0 is Environment.OSVersion.Platform as a
        ' PlatformID number (1 for Win32Windows, 2 for Win32NT), and major and minor come from the
        ' Version text of WMI Win32_OperatingSystem when it is available. Every failure path falls
        ' back to Environment.OSVersion, so the result is never Nothing.
        Dim retVal() As Integer = Nothing
        Dim verSplit(2) As Integer
        Try
            Dim OSVersion As String = ""

            Dim mc As New ManagementClass("Win32_OperatingSystem")
            ' If WMI returns several instances, the Version of the last one is kept.
            For Each mo As ManagementObject In mc.GetInstances
                OSVersion = DirectCast(mo.GetPropertyValue("Version"), String)
            Next

            If OSVersion <> "" Then
                ' Example: on an NT platform, a Version of "10.0.<build>" splits into "10", "0"
                ' and "<build>", giving {2, 10, 0}; the parts are converted from text to Integer
                ' on assignment.
                Dim tmpVerSplit() As String = OSVersion.Split(".")
                verSplit(0) = Environment.OSVersion.Platform
                ' When the text has no dot, only the major number comes from WMI and the minor
                ' number falls back to Environment.
                If tmpVerSplit.Count = 1 Then
                    'Afisaj aiurea (1.1)
                    verSplit(1) = tmpVerSplit(0)
                    verSplit(2) = Environment.OSVersion.Version.Minor
                Else
                    verSplit(1) = tmpVerSplit(0)
                    verSplit(2) = tmpVerSplit(1)
                End If
            Else
                verSplit(0) = Environment.OSVersion.Platform
                verSplit(1) = Environment.OSVersion.Version.Major
                verSplit(2) = Environment.OSVersion.Version.Minor
            End If

            retVal = verSplit

        Catch ex As Exception
            ' Any error, including text parts that do not convert to Integer, falls back to the
            ' values Environment reports.
            verSplit(0) = Environment.OSVersion.Platform
            verSplit(1) = Environment.OSVersion.Version.Major
            verSplit(2) = Environment.OSVersion.Version.Minor
            retVal = verSplit
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Joins the three numbers with dots, so {2, 10, 0} gives "2.10.0"; the first part is the
    ''' platform number, not a Windows major version.
    ''' </summary>
    Public Function GetWindowsVersion() As String
        Dim OSVer() As Integer = GetOSVersion()
        Return CStr(OSVer(0)) & "." & CStr(OSVer(1)) & "." & CStr(OSVer(2))
    End Function

    Public Function GetWindowsVersionString() As String
        Dim retVal As String = "unrecognized"
        Dim OSVer() As Integer = GetOSVersion()

        ' Platform 1 is the Win32Windows family, and its releases are told apart here by the minor
        ' number alone.
        If OSVer(0) = 1 Then
            If OSVer(2) = 0 Then
                retVal = "Windows 95"
            ElseIf OSVer(2) = 10 Then
                retVal = "Windows 98"
            ElseIf OSVer(2) = 90 Then
                retVal = "Windows Millennium"
            End If
        ElseIf OSVer(0) = 2 Then
            ' Platform 2 is the NT family, told apart by the major number and then the minor
            ' number; for major 5 the minor is read straight from Environment rather than from
            ' OSVer(2).
            If OSVer(1) = 5 Then
                'Win2000 are 5.0, XP 5,1 (32,64), 2003 5.2 (32,64)
                If Environment.OSVersion.Version.Minor = 0 Then
                    retVal = "Windows 2000"
                Else
                    retVal = "Windows XP"
                End If
            ElseIf OSVer(1) = 6 Then
                'Windows Vista/7/8 sunt 6.0/6.1/6.2/6.3
                If OSVer(2) = 0 Then
                    retVal = "Windows Vista"
                ElseIf OSVer(2) = 1 Then
                    retVal = "Windows 7"
                ElseIf OSVer(2) = 2 Then
                    retVal = "Windows 8"
                ElseIf OSVer(2) = 3 Then
                    retVal = "Windows 8.1"
                End If
            ElseIf OSVer(1) = 10 Then
                'Windows 10 este 10.0 (desi in documentatie sa zis ca 6.4)
                If OSVer(2) = 0 Then
                    retVal = "Windows 10"
                Else
                    retVal = "Windows 10"
                End If
            End If
        End If

        ' Any combination not listed, such as major 6 with minor 4, returns "unrecognized".
        Return retVal
    End Function

    ''' <summary>
    ''' Returns the Office MS OFFICE Suite version installed on the computer
    ''' </summary>
    ''' <returns>String Office Version Ex: 12.0</returns>
    ''' <remarks>A new suite 365 class has been added to differentiate the main suite version</remarks>
    Public Function GetOfficeVersion(Optional LookInRegKeyPathFirst As String = "Software\GartaNix", Optional RegValueToCheck As String = "OfficeVersion", Optional ReturnVersionNumberInRegistry As Boolean = True, Optional PredefinedOfficeVersionEnabled As Boolean = True) As String
        ' Resolves the Office version in three stages, each used only when the one before gave
        ' nothing: a predefined override value, then a caller-chosen HKEY_CURRENT_USER value, then
        ' the Version of a Word instance it starts. With ReturnVersionNumberInRegistry set to True
        ' the answer is a number string such as "16.0". With False, versions that share 16.0 can
        ' come back as the tags of2019, of2021 or of365 for GetOfficeVersionString.
        Dim RetString As String = ""
        Try
            Dim tmpString As String = ""
            'find office version in software registry path
            Dim Found As Boolean = False
            If PredefinedOfficeVersionEnabled Then
                Try
                    ' The override is read from a fixed key and value name, independent of
                    ' LookInRegKeyPathFirst and RegValueToCheck. "Auto" or any unlisted value
                    ' leaves tmpString empty, so detection continues.
                    Dim OfficeVersionEnabledValue As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GartaNix", "PredefinedOfficeVersion", "Auto")
                    Select Case OfficeVersionEnabledValue
                        Case "Auto" 'do nothing let detection code find it
                        Case "2007"   'detected office version is overwriten by registry value PredefinedOfficeVersion = 2007
                            tmpString = "12.0"
                        Case "2010"  'detected office version is overwriten by registry value PredefinedOfficeVersion = 2010
                            tmpString = "14.0"
                        Case "2013"  'detected office version is overwriten by registry value PredefinedOfficeVersion = 2013
                            tmpString = "15.0"
                        Case "2016"  'detected office version is overwriten by registry value PredefinedOfficeVersion = 2016
                            tmpString = "16.0"
                        Case "2019" 'detected office version is overwriten by registry value PredefinedOfficeVersion = 2019
                            ' Releases 2019, 2021 and 365 all share 16.0, so only the tag form
                            ' keeps them apart.
                            If ReturnVersionNumberInRegistry Then
                                tmpString = "16.0"
                            Else
                                tmpString = "of2019"
                            End If
                        Case "2021" 'detected office version is overwriten by registry value PredefinedOfficeVersion = 2021
                            If ReturnVersionNumberInRegistry Then
                                tmpString = "16.0"
                            Else
                                tmpString = "of2021"
                            End If
                        Case "365" 'detected office version is overwriten by registry value PredefinedOfficeVersion = 365
                            If ReturnVersionNumberInRegistry Then
                                tmpString = "16.0"
                            Else
                                tmpString = "of365"
                            End If
                    End Select
                    If tmpString <> "" Then Found = True
                Catch ex As Exception
                    ' A failed read of the override is ignored and detection goes on.
                    Found = False
                End Try
            End If
            'look in registry if value exists
            If Not Found Then

                If LookInRegKeyPathFirst <> "" Then
                    ' A missing key makes GetValue return Nothing, which VB compares as equal to
                    ' "", so detection moves on to Word.
                    tmpString = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & LookInRegKeyPathFirst, RegValueToCheck, "")
                    If ReturnVersionNumberInRegistry Then
                        ' Stored tags are collapsed to 16.0 only in number mode; in tag mode they
                        ' pass through for GetOfficeVersionString.
                        If tmpString = "of2019" Or tmpString = "of2021" Or tmpString = "of365" Then
                            tmpString = "16.0"  'office 2019 office
                        End If
                    End If
                End If
                If tmpString = "" Then
                    'if value was not found in the software registry key

                    Try
                        Dim WordApp As Object
                        ' Starts Word through COM automation only to read its Version, and quits
                        ' it right after.
                        WordApp = CreateObject("Word.Application")
                        tmpString = WordApp.Version
                        If Not ReturnVersionNumberInRegistry Then
                            If tmpString.Contains("16.") Then
                                Dim tmpString2 As String = ""
                                Dim tmpstring3 As String = ""
                                ' Word reports 16.x for several releases, so in tag mode the
                                ' ClickToRun ProductReleaseIDs text under HKEY_LOCAL_MACHINE is
                                ' searched for 2019, 2021 and then 365; "dne" is the default
                                ' passed for a missing value, and with no hit the numeric version
                                ' stays.
                                tmpString2 = GetRegistryKeyValue(Of String)("SOFTWARE\Microsoft\Office\ClickToRun\Configuration", "ProductReleaseIDs", "dne", tmpstring3, RegRootNames.HKEY_LOCAL_MACHINE)
                                If tmpString2.Contains("2019") Then
                                    tmpString = "of2019"
                                ElseIf tmpString2.Contains("2021") Then
                                    tmpString = "of2021"
                                ElseIf tmpString2.Contains("365") Then
                                    tmpString = "of365"
                                End If
                            End If

                        End If
                        If WordApp IsNot Nothing Then
                            WordApp.Quit()
                            WordApp = Nothing
                        End If
                    Catch ex As Exception
                        ' If Word cannot be created or read, "no office" is returned, unless a
                        ' version was already read before the failure.
                        If tmpString = "" Then tmpString = "no office"
                    End Try
                    If tmpString = "" Then
                        ' This is reached only when Word reported an empty version; the retry
                        ' forces number mode and the override read.
                        tmpString = GetOfficeVersion(LookInRegKeyPathFirst, RegValueToCheck, True, True)
                    End If
                End If
            End If
            RetString = tmpString
        Catch ex As Exception
            ' Any other failure gives "error", which matches no pattern in GetOfficeVersionString.
            RetString = "error"
        End Try
        Return RetString
    End Function

    ''' <summary>
    ''' Maps the result of GetOfficeVersion, always requested in tag mode, to a product name,
    ''' checking tags first and then version prefixes; the first match wins.
    ''' </summary>
    Public Function GetOfficeVersionString(Optional ByVal LookInRegKeyPathFirst As String = "Software\GartaNix", Optional ByVal RegValueToCheck As String = "OfficeVersion", Optional ByVal PredefinedOfficeVersionEnabled As Boolean = True) As String
        Dim retVal As String = ""
        Try
            Dim OfficeVer As String = GetOfficeVersion(LookInRegKeyPathFirst, RegValueToCheck, False, PredefinedOfficeVersionEnabled)
            Dim OfficeVerStr As String = ""

            ' Example: "of2019" gives Office 2019 and "14.0" gives Office 2010, while "no office"
            ' or "error" match nothing and give "".
            If OfficeVer.Contains("of365") Then
                OfficeVerStr = "Office 365"
            ElseIf OfficeVer.Contains("of2021") Then
                OfficeVerStr = "Office 2021"
            ElseIf OfficeVer.Contains("of2019") Then
                OfficeVerStr = "Office 2019"
            ElseIf OfficeVer.Contains("16.") Then
                OfficeVerStr = "Office 2016"
            ElseIf OfficeVer.Contains("15.") Then
                OfficeVerStr = "Office 2013"
            ElseIf OfficeVer.Contains("14.") Then
                OfficeVerStr = "Office 2010"
            ElseIf OfficeVer.Contains("12.") Then
                OfficeVerStr = "Office 2007"
            ElseIf OfficeVer.Contains("11.") Then
                OfficeVerStr = "Office 2003"
            ElseIf OfficeVer.Contains("10.") Then
                OfficeVerStr = "Office XP"
            End If

            retVal = OfficeVerStr
        Catch ex As Exception
            MsgBox("GeneralWindowsTools.GetOfficeVersionString : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return retVal
    End Function

    Public Function GetIEVersion() As Integer
        ' Passes on the value from IETools.GetIEVersion unchanged.
        Dim retVal As Integer = IETools.GetIEVersion
        Return retVal
    End Function

End Module
