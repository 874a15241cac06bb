' Automates a running Outlook instance through late-bound COM calls, and adjusts per-user Outlook
' settings in the registry and on disk. The mail members take the Outlook application object from
' the caller and return early when it is Nothing. They then walk a folder path under the top-level
' store named by the Greek literal, matching items by subject or, for distribution lists, by item
' name. The pane members act on the active explorer. The view members move a view's XML definition
' between a file and the current view; olCurrentViewXMLFromFile can download that file first, then
' either assigns it directly or hands it to SetCurrentViewXMLFromFile. The remaining members write
' the ShowBcc preference, restore the print style file from a backup, and copy a folder under
' C:\Documents and Settings.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports WindowsTools
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports FileDownload
Imports accTools
Imports frmTools

Partial Public Class OutlookTools

    ''' <summary>
    ''' Values count up from zero, so olFlagComplete is 1 and olFlagMarked is 2.
    ''' </summary>
    Enum MailFlag
        olNoFlag = 0
        olFlagComplete
        olFlagMarked

    End Enum
    ''' <summary>
    ''' Gives short names to Outlook's default-folder constants, so a value can be passed to
    ''' GetDefaultFolder after CInt, as SetCurrentViewXMLFromFile does with MailInbox.
    ''' </summary>
    Enum MSOExplorers As Integer
        'https://learn.microsoft.com/en-us/office/vba/api/outlook.omapiconstants
        MailInbox = Outlook.OlDefaultFolders.olFolderInbox
        Calendar = Outlook.OlDefaultFolders.olFolderCalendar
        Contacts = Outlook.OlDefaultFolders.olFolderContacts
        Notes = Outlook.OlDefaultFolders.olFolderNotes
        Tasks = Outlook.OlDefaultFolders.olFolderTasks
    End Enum


    '_________________________________________________________________________________________________________________________________________________
    '-------------------------------------------------------------------------------------------------------------------------------------------------
    '_________________________________________________________________________________________________________________________________________________
    Public Function CheckIfMailExistsInFolder(olApp As Object, inFolder As String, FolderName As String, MailTo As String, MailSubject As String) As Boolean
        ' Returns True when any item in the subfolder inFolder\FolderName has exactly MailSubject
        ' as its subject and, read through the SafeMailItem wrapper, a To line equal to MailTo.
        ' The loop does not stop at the first hit, and nothing resets the result, so it stays True
        ' once set. Any COM error jumps to endProc, shows a message box and returns the value set
        ' so far, which is False if nothing matched.
        On Error GoTo endProc

        If olApp Is Nothing Then Exit Function

        Dim item, EMail As Object

        item = olApp.CreateItem(0)
        ' Folders are found by display name, so each name must match exactly; a missing store or
        ' folder raises an error that goes to endProc.
        With olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(inFolder).Folders(FolderName)
            ' One wrapper object is created before the loop and reused, with its item reassigned
            ' at each subject match before To is read.
            EMail = CreateObject("Redemption.SafeMailItem") 'secure email access
            For Each item In .Items
                If item.Subject = MailSubject Then
                    EMail.item = item
                    ' Example: two items share subject S, the first addressed to A and the second
                    ' to B; called with MailTo B, the first match leaves the result False and the
                    ' second sets it True.
                    If EMail.To = MailTo Then CheckIfMailExistsInFolder = True
                End If
            Next
        End With
endProc:
        item = Nothing
        ' Err.Number is nonzero only when endProc was reached through an error; the normal
        ' fall-through shows nothing.
        If Err.Number <> 0 Then
            MsgBox("CheckIfMailExistsInFolder : " & Err.Description, vbInformation, "Outlook Automation")
        End If
    End Function '----------------------------------------------------------------------------------------------------------------------------------- ''
    '_________________________________________________________________________________________________________________________________________________
    '-------------------------------------------------------------------------------------------------------------------------------------------------
    '_________________________________________________________________________________________________________________________________________________
    Public Function CheckDistListMembers(olApp As Object, FolderName As String, DistListName As String, DLMN1 As String, DLMN2 As String) As Boolean
        ' Returns True only when the first two members of the named distribution list are DLMN1
        ' and DLMN2. The list is found by name with Items(DistListName) in FolderName under the
        ' store and read through the SafeDistList wrapper; members after the second are never
        ' read.
        On Error GoTo endProc

        If olApp Is Nothing Then Exit Function

        Dim item, EMail As Object

        With olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName).Items(DistListName)
            item = .item
            EMail = CreateObject("Redemption.SafeDistList") 'secure email access
            EMail.item = item

            ' Each member is tested against both names on its own. Example with DLMN1 = A and
            ' DLMN2 = B: members (A, B) and (B, A) pass, (A, A) also passes, and (A, C) fails.
            If (EMail.GetMember(1).name = DLMN1 Or EMail.GetMember(1).name = DLMN2) And (EMail.GetMember(2).name = DLMN2 Or EMail.GetMember(2).name = DLMN1) Then
            Else
                ' The empty Then branch leaves the failing case here, returning the default False.
                Exit Function
            End If
            ' Return leaves before endProc, so the success path skips the error handling below.
            Return True
        End With
endProc:
        item = Nothing
        ' Both outcomes of the test above leave the function first, so endProc is reached only
        ' through On Error, and the result is forced to False.
        CheckDistListMembers = False

        ' Any other error is shown to the user; the result is False either way.
        If Err.Number <> -2147221233 And Err.Number <> 91 Then   ' bypass error """Object Moved"" and ""Object Variable not set"""
            MsgBox("CheckDistListMembers : " & Err.Description, vbInformation, "Outlook Automation")
        End If
    End Function ' ----------------------------------------------------------------------------------------------------------------------------------- ''
    '_________________________________________________________________________________________________________________________________________________
    '-------------------------------------------------------------------------------------------------------------------------------------------------
    '_________________________________________________________________________________________________________________________________________________
    Public Sub MakeMessageUnRead(olApp As Object, FolderName As String, MailSubject As String, Optional Status As Boolean = True)
        ' Sets UnRead on every item in FolderName under the store whose subject equals
        ' MailSubject: Status True marks the items unread, False marks them read. An error stops
        ' the loop, so items after the failing one keep their state, and the error is then shown
        ' in a message box.
        On Error GoTo endProc

        If olApp Is Nothing Then Exit Sub

        Dim item, EMail As Object

        item = olApp.CreateItem(0)
        With olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)
            For Each item In .Items
                If item.Subject = MailSubject Then
                    item.UnRead = (Status = True)
                End If
            Next
        End With
endProc:
        item = Nothing
        If Err.Number <> 0 Then
            MsgBox("MakeMessageUnRead : " & Err.Description, vbInformation, "Outlook Automation")
        End If
    End Sub '----------------------------------------------------------------------------------------------------------------------------------- ''
    '_________________________________________________________________________________________________________________________________________________
    '-------------------------------------------------------------------------------------------------------------------------------------------------
    '_________________________________________________________________________________________________________________________________________________
    Public Function CheckIfMailIsUnRead(olApp As Object, FolderName As String, MailSubject As String) As Boolean
        ' Returns True when at least one item in FolderName with subject MailSubject is unread;
        ' matches that are read never reset it. Example: three matches that are read, unread and
        ' read give True. On an error, the value set so far is returned after a message box.
        On Error GoTo endProc

        If olApp Is Nothing Then Exit Function

        Dim item, EMail As Object

        item = olApp.CreateItem(0)
        With olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)
            For Each item In .Items
                If (item.Subject = MailSubject) Then
                    If item.UnRead = True Then CheckIfMailIsUnRead = True
                End If
            Next
        End With
endProc:
        item = Nothing
        If Err.Number <> 0 Then
            MsgBox("CheckIfMailIsUnRead : " & Err.Description, vbInformation, "Outlook Automation")
        End If
    End Function ' ----------------------------------------------------------------------------------------------------------------------------------- ''
    '_________________________________________________________________________________________________________________________________________________
    '-------------------------------------------------------------------------------------------------------------------------------------------------
    '_________________________________________________________________________________________________________________________________________________
    Public Sub ShowOutlookBar(olApp As Object)
        ' Shows the navigation pane of the active explorer. There is no handler, so an exception
        ' from the call, such as when ActiveExplorer is Nothing, reaches the caller.
        If olApp Is Nothing Then Exit Sub
        olApp.ActiveExplorer.ShowPane(Outlook.OlPane.olOutlookBar, True)
    End Sub '----------------------------------------------------------------------------------------------------------------------------------- ''
    '_________________________________________________________________________________________________________________________________________________
    '-------------------------------------------------------------------------------------------------------------------------------------------------
    '_________________________________________________________________________________________________________________________________________________
    Public Sub HideOutlookBar(olApp As Object)
        ' Same call as ShowOutlookBar with False, and the same behaviour when no explorer is open.
        If olApp Is Nothing Then Exit Sub
        olApp.ActiveExplorer.ShowPane(Outlook.OlPane.olOutlookBar, False)
    End Sub '----------------------------------------------------------------------------------------------------------------------------------- ''
    '_________________________________________________________________________________________________________________________________________________
    '-------------------------------------------------------------------------------------------------------------------------------------------------
    '_________________________________________________________________________________________________________________________________________________
    Public Sub HideFolderList(olApp As Object)
        ' Errors are caught and shown only when DebugMode is set, so the caller gets no signal
        ' when the pane stays visible.
        Try
            If olApp Is Nothing Then Exit Sub
            ' This check keeps the ShowPane call from running with no open explorer.
            If olApp.ActiveExplorer Is Nothing Then Exit Sub

            olApp.ActiveExplorer.ShowPane(Outlook.OlPane.olFolderList, False)  'fails when used through com addin

        Catch ex As Exception
            If Me.DebugMode Then MsgBox("HideFolderList : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub  '----------------------------------------------------------------------------------------------------------------------------------- ''
    '_________________________________________________________________________________________________________________________________________________
    '-------------------------------------------------------------------------------------------------------------------------------------------------
    '_________________________________________________________________________________________________________________________________________________
    Public Sub ShowPreview(olApp As Object)
        Try
            ' The object returned by olGetOpenMSO replaces the parameter before the Nothing check;
            ' the parameter is ByVal, so the caller's variable is not changed.
            olApp = olGetOpenMSO(olApp)
            If olApp Is Nothing Then Exit Sub

            If olApp.ActiveExplorer Is Nothing Then Exit Sub
            olApp.ActiveExplorer.ShowPane(Outlook.OlPane.olPreview, True)
        Catch ex As Exception
            If Me.DebugMode Then MsgBox("ShowPreview : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub  '----------------------------------------------------------------------------------------------------------------------------------- ''
    '_________________________________________________________________________________________________________________________________________________
    '-------------------------------------------------------------------------------------------------------------------------------------------------
    '_________________________________________________________________________________________________________________________________________________
    Public Function IsPreviewVisible(olApp As Object) As Boolean
        If olApp Is Nothing Then Exit Function
        ' There is no ActiveExplorer check or handler here, so a missing explorer raises to the
        ' caller; the late-bound result is converted to Boolean on return.
        Return olApp.ActiveExplorer.IsPaneVisible(Outlook.OlPane.olPreview)
    End Function  '----------------------------------------------------------------------------------------------------------------------------------- ''
    '_________________________________________________________________________________________________________________________________________________
    '-------------------------------------------------------------------------------------------------------------------------------------------------
    '_________________________________________________________________________________________________________________________________________________
    Public Sub ShowBCC(OfficeVersion As String)
        ' Writes ShowBcc = 1 as a DWORD under the current user's Outlook Preferences key, with
        ' OfficeVersion inserted verbatim as a path segment. The key is opened writable. If it
        ' does not exist, nothing is written and no error is raised.
        Dim RegKey As Microsoft.Win32.RegistryKey

        RegKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\" & OfficeVersion & "\Outlook\Preferences", True)
        If RegKey IsNot Nothing Then
            RegKey.SetValue("ShowBcc", 1)
            RegKey.Close()
        End If

    End Sub   '----------------------------------------------------------------------------------------------------------------------------------- ''
    '_________________________________________________________________________________________________________________________________________________
    '-------------------------------------------------------------------------------------------------------------------------------------------------
    '_________________________________________________________________________________________________________________________________________________
    Public Sub HideBCC(OfficeVersion As String)
        ' Does the same as ShowBCC but writes 0, under the same key path built from OfficeVersion.
        Dim RegKey As Microsoft.Win32.RegistryKey

        RegKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\" & OfficeVersion & "\Outlook\Preferences", True)
        If RegKey IsNot Nothing Then
            RegKey.SetValue("ShowBcc", 0)
            RegKey.Close()
        End If
    End Sub   '----------------------------------------------------------------------------------------------------------------------------------- ''
    '_________________________________________________________________________________________________________________________________________________
    '-------------------------------------------------------------------------------------------------------------------------------------------------
    '_________________________________________________________________________________________________________________________________________________
    Public Sub ResetMemoPrintStyleToOriginal()
        ' Restores the print style file OutlPrnt in the user's roaming Outlook folder from the
        ' backup named in FNO, then deletes the backup, so a second call finds no backup and does
        ' nothing. If the folder or the backup is missing, the current file is left as it is;
        ' errors are always shown.
        Dim WorkFolder, FN, FNO As String
        Try
            WorkFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            WorkFolder = WorkFolder & "\Microsoft\Outlook"

            If My.Computer.FileSystem.DirectoryExists(WorkFolder) Then
                FNO = "OutlPrnt-Original-Athina"
                FN = "OutlPrnt"
                If My.Computer.FileSystem.FileExists(WorkFolder & "\" & FNO) Then

                    ' The copy runs before the delete, so if the copy throws, the delete is
                    ' skipped and the backup survives for a later call.
                    My.Computer.FileSystem.CopyFile(WorkFolder & "\" & FNO, WorkFolder & "\" & FN, overwrite:=True)
                    My.Computer.FileSystem.DeleteFile(WorkFolder & "\" & FNO)
                End If
            End If
        Catch ex As Exception
            MsgBox("ResetMemoPrintStyleToOriginal : " & ex.Message)
        End Try
    End Sub  '----------------------------------------------------------------------------------------------------------------------------------- ''
    '_________________________________________________________________________________________________________________________________________________
    '-------------------------------------------------------------------------------------------------------------------------------------------------
    '_________________________________________________________________________________________________________________________________________________
    Public Sub CopyGartaNix2009Folder(WorkFolder As String)
        ' Copies WorkFolder\GartaNix2009 recursively to a fixed path under C:\Documents and
        ' Settings, creating that root when it is missing. Files of the same name in the target
        ' are overwritten, while extra files already there are kept. Errors, including a missing
        ' source folder, are shown only in DebugMode.
        Dim WorkFolder1 As String
        Try
            WorkFolder1 = "C:\Documents and Settings"

            If My.Computer.FileSystem.DirectoryExists(WorkFolder1) <> True Then
                My.Computer.FileSystem.CreateDirectory(WorkFolder1)
            End If

            My.Computer.FileSystem.CopyDirectory(WorkFolder & "\GartaNix2009", WorkFolder1 & "\GartaNix2009", overwrite:=True)
        Catch ex As Exception
            If Me.DebugMode Then MsgBox("CopyGartaNix2009Folder_Error : " & ex.Message)
        End Try
    End Sub  '____________________________________________________________________________________________________________________________________________
    '-------------------------------------------------------------------------------------------------------------------------------------------------
    '_________________________________________________________________________________________________________________________________________________

    Public Sub HideColumn(olApp As Object)
    End Sub  '____________________________________________________________________________________________________________________________________________

    '_________________________________________________________________________________________________________________________________________________
    '-------------------------------------------------------------------------------------------------------------------------------------------------
    '_________________________________________________________________________________________________________________________________________________
    Public Sub SortFolder(olApp As Object, byColumn As String, Optional SortAscending As Boolean = True, Optional FolderName As String = "Εισερχόμενα")
    End Sub  '____________________________________________________________________________________________________________________________________________
    '-------------------------------------------------------------------------------------------------------------------------------------------------
    '_________________________________________________________________________________________________________________________________________________

    Public Sub SetCurrentViewXMLFromFile(oApp As Object, xmlFile As String)
        ' Applies each matching preview table view of the Inbox, then overwrites the XML of the
        ' Inbox's current view with the file content read as UTF-8 and applies it again. Any
        ' error, including a missing Inbox or an XML string Outlook rejects, ends up in one
        ' message box.
        Dim ns, oViews, oView As Object

        Try
            ns = oApp.GetNamespace("MAPI")
            oViews = ns.GetDefaultFolder(CInt(MSOExplorers.MailInbox)).Views

            For Each oView In oViews
                ' ViewType 0 is a table view. Every table view with either name is applied. The
                ' names are compared after ToLower.
                If oView.ViewType = 0 AndAlso (oView.Name.ToLower = "προεπισκόπηση" Or oView.Name.ToLower = "preview") Then
                    oView.Apply
                End If
            Next
            ' The current view is read after the loop, so the file's XML goes to whatever view the
            ' loop left current, not to the view that was current on entry.
            oView = ns.GetDefaultFolder(CInt(MSOExplorers.MailInbox)).CurrentView


            ' A missing file only shows a warning; any view applied by the loop above stays in
            ' place.
            If My.Computer.FileSystem.FileExists(xmlFile) = True Then
                Dim viewXML As String = File.ReadAllText(xmlFile, Encoding.UTF8)

                ' The file must hold a view definition in the form the View.XML property accepts;
                ' content it rejects raises an error and is shown by the handler.
                oView.XML = viewXML
                oView.Apply
            Else
                MsgBox("SetCurrentViewXMLFromFile : Το αρχείο " & xmlFile & " δεν υπάρχει.", vbExclamation)
            End If
        Catch ex As Exception
            MsgBox("SetCurrentViewXMLFromFile : " & ex.Message)
        End Try

    End Sub '---------------------------------------------------------------------------------------------------------

    Public Sub SaveCurrentViewXMLToFile(oApp As Object, xmlFile As String)
        ' Writes the XML of the active explorer's current view to xmlFile as UTF-8, replacing any
        ' existing file; SetCurrentViewXMLFromFile reads the same encoding back. There is no
        ' handler, so a missing explorer or a failed write raises to the caller.
        Dim oView = Nothing
        Dim xmlDoc As New Xml.XmlDocument

        oView = oApp.ActiveExplorer.CurrentView
        File.WriteAllText(xmlFile, oView.XML, Encoding.UTF8)
    End Sub '---------------------------------------------------------------------------------------------------------


    Public Sub olCurrentViewXMLFromFile(viewXMLFileName As String, OfficeVersion As String, WorkFolder As String, WorkFilesFD As FileDownload.FtpFileDownloader, updateWorkFilesFD As FileDownload.FtpFileDownloader, UseSecondaryFTPEvenIfFileExists As Boolean)
        ' Loads viewXMLFileName.xml from WorkFolder into the current view of the Outlook object
        ' obtained from GetOpenAppObject. When updateWorkFilesFD is given, the file is fetched
        ' first with AlwaysDownload, taking WorkFilesFD's current URI folder as the source folder;
        ' the positional flags are passed on as they stand. Errors are shown only in DebugMode.
        Try
            Dim olApp As Object = Nothing
            ' Nothing happens unless GetOpenAppObject returns True and also leaves olApp set.
            If AppsRC.GetOpenAppObject(olApp, AppsRC.ApplicationsAutomated.Outlook, False) AndAlso olApp IsNot Nothing Then
                ' WorkFilesFD is used here although only updateWorkFilesFD is checked, so it must
                ' not be Nothing whenever updateWorkFilesFD is given.
                If updateWorkFilesFD IsNot Nothing Then updateWorkFilesFD.FTPDownloadFile(viewXMLFileName & ".xml", WorkFilesFD.GetCurrentURIFolder(), viewXMLFileName & ".xml", WorkFolder, FtpFileDownloader.DownloadMethods.AlwaysDownload, True, True, False, True, "", WorkFilesFD, UseSecondaryFTPEvenIfFileExists, False)

                ' Only a missing file skips the view change, so after a failed download a copy
                ' already in WorkFolder is still used.
                If My.Computer.FileSystem.FileExists(WorkFolder & "\" & viewXMLFileName & ".xml") Then
                    ' For OfficeVersion exactly "2007", the XML is read with the system default
                    ' encoding and saved and applied on the active explorer's view. Any other
                    ' string goes through SetCurrentViewXMLFromFile, which reads UTF-8 and first
                    ' applies a matching preview table view of the Inbox.
                    If OfficeVersion = "2007" Then
                        With olApp.ActiveExplorer.currentView
                            .XML = WindowsTools.GeneralTools.GetTextFromFile(WorkFolder & "\" & viewXMLFileName & ".xml", Encoding.Default)
                            .Save
                            .Apply
                        End With

                    Else
                        SetCurrentViewXMLFromFile(olApp, WorkFolder & "\" & viewXMLFileName & ".xml")
                    End If
                End If

            End If

        Catch ex As Exception
            If Me.DebugMode Then MsgBox("olCurrentViewXMLFromFile : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub '---------------------------------------------------------------------------------------------------------

End Class
'_________________________________________________________________________________________________________________________________________________
'-------------------------------------------------------------------------------------------------------------------------------------------------
'_________________________________________________________________________________________________________________________________________________
