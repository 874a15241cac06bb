' Automates a running Outlook instance through late-bound COM to find mail folders, inspect and
' delete messages, read the active view's columns and sort order, and switch spell checking in the
' registry. Folder lookups start from a fixed top-level store in the MAPI namespace;
' GetFolderInFolderPath turns a comma-separated path into a folder object, and
' CheckMSOMailBodyText and DeleteMail walk that folder's Items. Recipients are read through a
' SafeMailItem COM wrapper, whose item property is set to each message before its To is read.
' Errors are shown in message boxes and become False, Nothing or a text message; they are not
' rethrown. SetMSOAutoSpellCheck depends on DetectOfficeVersion, which may start Outlook and then
' close it again to read its version.
Imports CheckersLS
Imports Microsoft.Office.Core
Imports Microsoft.Win32
Imports accTools
Imports frmTools


Partial Public Class OutlookTools
    ''' <summary>
    ''' A subject or MailTo of "-1" matches any message, and a MailTo or MailBody of "-2" shows the
    ''' value in an editable box. UserAnswerData builds a pipe-separated trace: every visited
    ''' subject, then the To and body of matches. For example, with subjects A and B, MailSubject
    ''' "B" and MailTo "-1", the trace is "A|B|" followed by that message's To and body, each ending
    ''' in "|". The search stops at the first message whose subject and recipient match, whether or
    ''' not its body matches. True comes only from that message's body.
    ''' </summary>
    Public Function CheckMSOMailBodyText(ByVal olApp As Object, ByVal FromFolder As String, ByVal MailTo As String, ByVal MailSubject As String, ByVal MailBody As String, ByVal UseLike As Boolean, ByRef UserAnswerData As String) As Boolean
        Dim M As Object
        Dim cf As Object

        Dim mFound As Boolean = False
        UserAnswerData = ""
        Try
            If olApp Is Nothing = False Then
                M = olApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
                cf = GetFolderInFolderPath(olApp, FromFolder)

                If cf Is Nothing = False Then
                    Dim appData As Object

                    ' A single wrapper is reused for every message, and its item is reassigned
                    ' before each To is read.
                    appData = CreateObject("Redemption.SafeMailItem")

                    For Each M In cf.Items
                        If Not M Is Nothing Then
                            UserAnswerData = UserAnswerData & M.Subject & "|"
                            If MailSubject = "-1" OrElse M.Subject = MailSubject Then

                                appData.item = M
                                If MailTo = "-2" Then
                                    FormTools.MsgBoxEditable("To", appData.To, Nothing)
                                End If
                                UserAnswerData = UserAnswerData & appData.To & "|"
                                If MailTo = "-1" OrElse appData.To = MailTo Then
                                    UserAnswerData = UserAnswerData & M.Body & "|"
                                    If MailBody = "-2" Then
                                        FormTools.MsgBoxEditable("Mail body", M.Body, Nothing)
                                        Exit For
                                    End If

                                    If UseLike Then
                                        ' The fuzzy comparison is left to
                                        ' StringCheckers.CheckStrings with "|" and "&" as
                                        ' separator arguments. A False result ends the search as a
                                        ' non-match.
                                        If StringCheckers.CheckStrings(M.Body, MailBody, False, False, False, True, "|", "&") = False Then Exit For
                                        mFound = True
                                        Exit For
                                    Else
                                        ' Exact mode uses plain string inequality, so any
                                        ' difference ends the search with False.
                                        If M.Body <> MailBody Then Exit For
                                        mFound = True
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next
                Else
                    UserAnswerData = "FromFolder is nothing"
                End If
                M = Nothing
                cf = Nothing
            Else
                UserAnswerData = "Outlook object is nothing"
            End If
        Catch ex As Exception
            MsgBox("CheckMSOMailBodyText : " & ex.Message, MsgBoxStyle.Information, "Outlook Automation")
            UserAnswerData = "CheckMSOMailBodyText : " & ex.Message
        End Try

        Return mFound
    End Function

    ''' <summary>
    ''' Deletes only the first message whose subject equals MailSubject. Exit For stops the
    ''' enumeration right after the collection has been changed. Any failure, including a Nothing
    ''' olApp, is only shown in a message box.
    ''' </summary>
    Public Sub DeleteMail(ByVal olApp As Object, ByVal FromFolder As String, ByVal MailSubject As String)
        Dim M As Object
        Dim cf As Object

        Try
            M = olApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
            cf = GetFolderInFolderPath(olApp, FromFolder)
            If cf Is Nothing = False Then
                For Each M In cf.Items
                    If M.Subject = MailSubject Then
                        M.Delete()
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox("OutlookTools.DeleteMail : " & ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Reads sort keys from the view's XML text with IndexOf rather than an XML parser. Returns a
    ''' flat array of pairs: heading, sort value, heading, sort value. It returns Nothing when there
    ''' is no orderby tag or no complete order entry.
    ''' </summary>
    Public Function GetMSOCurrentViewSort(ByVal olApp As Object) As String()
        Dim ThisView As String
        Dim arRet() As String = Nothing

        Try
            ThisView = olApp.ActiveExplorer.CurrentView.XML()

            'Search for all grouping


            Dim k As Integer = 1
            Dim l As Integer = 0
            Dim m As Integer = 0
            Dim ExitN As Boolean = False
            l = ThisView.IndexOf("<orderby>", 0)
            If l <> -1 Then
                Do
                    ' Each search starts from l, which after a pair sits past the last sort tag
                    ' read, so each pass finds a later order entry. The loop ends as soon as any
                    ' expected tag is missing.
                    l = ThisView.IndexOf("<order>", l)
                    If l <> -1 Then
                        l = ThisView.IndexOf("<heading>", l)
                        If l <> -1 Then
                            l = l + Len("<heading>")
                            'Find end
                            m = ThisView.IndexOf("</heading>", l)
                            ' If the closing tag is missing, m is -1 and the length is negative.
                            ' Substring then throws, the catch block runs, and the whole result
                            ' becomes Nothing.
                            Dim ColTarget As String = ThisView.Substring(l, m - l)

                            l = ThisView.IndexOf("<sort>", l)
                            If l <> -1 Then
                                l = l + Len("<sort>")
                                'Find end
                                m = ThisView.IndexOf("</sort>", l)
                                Dim OrdTarget As String = ThisView.Substring(l, m - l)
                                ' k is the index of the pair's second slot. The first pair resizes
                                ' to (1) and fills slots 0 and 1, then k becomes 3, so the next
                                ' pair resizes to (3) and fills slots 2 and 3.
                                ReDim Preserve arRet(k)
                                arRet(k - 1) = ColTarget
                                arRet(k) = OrdTarget
                                k = k + 2
                            Else
                                ExitN = True
                            End If
                        Else
                            ExitN = True
                        End If
                    Else
                        ExitN = True
                    End If
                Loop Until ExitN
            End If
        Catch ex As Exception
            MsgBox("GetMSOCurrentViewSort : " & ex.Message, MsgBoxStyle.Exclamation)
            arRet = Nothing
        End Try

        Return arRet
    End Function

    ''' <summary>
    ''' Returns the column headings in view order, except that the heading equal to the literal
    ''' checked below is moved to the end. It returns Nothing when olApp is Nothing or no column is
    ''' found.
    ''' </summary>
    Public Function GetMSOCurrentViewColumns(ByVal olApp As Object) As String()
        'Παίρνει τις στήλες της ενεργής προβολής


        Dim ThisView As String
        Dim arColumns() As String = Nothing
        Dim FlagFound As Boolean

        Try
            If olApp Is Nothing = False Then
                ThisView = olApp.ActiveExplorer.CurrentView.XML()

                'Search for all columns


                Dim k As Integer = 0
                Dim l As Integer = 0
                Dim m As Integer = 0
                Dim ExitN As Boolean = False
                Dim LastM As Integer = 0
                Dim ThisHead As String
                FlagFound = False
                Do
                    l = ThisView.IndexOf("<column>", LastM)
                    If l <> -1 Then
                        l = ThisView.IndexOf("<heading>", l)
                        If l <> -1 Then
                            l = l + Len("<heading>")
                            'Find end
                            m = ThisView.IndexOf("</heading>", l)
                            ThisHead = ThisView.Substring(l, m - l)
                            If ThisHead <> "Σημαία" Then
                                ReDim Preserve arColumns(k)
                                arColumns(k) = ThisHead
                                k = k + 1
                            Else
                                FlagFound = True
                            End If
                            ' LastM moves past the closing heading tag, so the next search for a
                            ' column starts after the one just read.
                            LastM = m + Len("</heading>")

                        Else
                            ExitN = True
                        End If
                    Else
                        ExitN = True
                    End If
                Loop Until ExitN
                ' The moved heading is added once, however often it appeared. For example, the
                ' headings X, that literal, Y give X, Y, then the literal.
                If FlagFound = True Then
                    ReDim Preserve arColumns(k)
                    arColumns(k) = "Σημαία"
                    k = k + 1
                End If
            End If

        Catch ex As Exception
            MsgBox("GetMSOCurrentViewColumns : " & ex.Message, MsgBoxStyle.Exclamation)
            arColumns = Nothing
        End Try


        Return arColumns

    End Function

    ''' <summary>
    ''' Writes a DWORD value named Check, set to 0 or 1, under the current user's Outlook spelling
    ''' options key. The key path includes the string returned by DetectOfficeVersion, so this call
    ''' may start Outlook.
    ''' </summary>
    Public Sub SetMSOAutoSpellCheck(ByVal SetOn As Boolean)
        If SetOn = False Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & DetectOfficeVersion() & "\Outlook\Options\Spelling", "Check", 0, Microsoft.Win32.RegistryValueKind.DWord)
        Else
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\" & DetectOfficeVersion() & "\Outlook\Options\Spelling", "Check", 1, Microsoft.Win32.RegistryValueKind.DWord)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when olApp is Nothing, the path is empty, or any step fails.
    ''' </summary>
    Public Function GetFolderInFolderPath(ByVal olApp As Object, ByVal FolderFullPath As String) As Object
        'Παίρνει τον φάκελο σε ενα ολοκληρωμένο path

        Dim arFolderPath() As String
        Dim mFolder As Object = Nothing


        Try


            If olApp Is Nothing = False Then
                ' Splits the path on commas, with a double quote passed as the third argument.
                arFolderPath = StringTools.GetItemsFromString(FolderFullPath, ",", """")
                Dim cf As Object = Nothing

                If arFolderPath.Count > 0 Then
                    ' The first segment is looked up under the fixed top-level store, and each
                    ' later segment under the folder before it. For example, "Inbox,Sub" resolves
                    ' to that store's Inbox, then its Sub folder.
                    cf = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(arFolderPath(0))
                    For k = 1 To arFolderPath.Count - 1
                        cf = cf.Folders(arFolderPath(k))
                    Next

                End If
                mFolder = cf
            End If
        Catch ex As System.Runtime.InteropServices.COMException
            ' That one COM error code leaves the result as Nothing without a message. Other COM
            ' errors are shown.
            If ex.ErrorCode <> -2147221233 Then
                MsgBox("GetFolderInFolderPath : " & ex.Message, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox("GetFolderInFolderPath : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return mFolder
    End Function

    ''' <summary>
    ''' Notes whether Outlook was already running before getting or starting it. The returned string
    ''' is the first four characters of its Version property. Outlook is closed afterwards only if
    ''' this call started it, so an instance the user already had open stays open.
    ''' </summary>
    Public Function DetectOfficeVersion() As String

        Dim Apps As Object = Nothing, Started As Boolean
        Dim ReturnData As String = ""

        AppsRC.GetOpenAppObject(Apps, AppsRC.ApplicationsAutomated.Outlook, False)
        If Apps Is Nothing Then
            Started = False
        Else
            Started = True
        End If
        Apps = AppsRC.GetOpenOrStartApp(AppsRC.ApplicationsAutomated.Outlook, False)
        If Apps Is Nothing = False Then
            ReturnData = Mid(Apps.Version, 1, 4)
        End If

        If Started = False Then AppsRC.CloseApp(AppsRC.ApplicationsAutomated.Outlook)
        Return ReturnData
    End Function

    ''' <summary>
    ''' Checks only the direct child folders of the fixed store, using the 1-based COM index. The
    ''' loop continues after a match. The Nothing assignment gives the Boolean default False, so the
    ''' result is True only if some name is equal.
    ''' </summary>
    Public Function CheckIfFolderExists(ByVal olApp As Object, ByVal FolderName As String) As Boolean
        ' Checks if the specified Folder object is in the collection or not.
        ' Parameters
        ' FolderName : Name of the Folder to check existence of.
        CheckIfFolderExists = Nothing
        Try
            If olApp Is Nothing = False Then
                Dim lF As Integer
                Dim cf As Object = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι")
                For lF = 1 To cf.Folders.Count
                    If cf.Folders.item(lF).Name = FolderName Then
                        CheckIfFolderExists = True
                    End If
                Next
            End If

        Catch ex As Exception
            MsgBox("CheckIfFolderExists : " & Err.Description, MsgBoxStyle.Information, "Outlook Automation")
        End Try

    End Function
    Public Function CheckIfMailExists(ByVal olApp As Object, ByVal FolderName As String, ByVal MailTo As String, ByVal MailSubject As String) As Boolean

        ' Checks if the specified Item object is in the collection or not.
        ' Parameters
        ' FolderName : Name of the Folder to check existence of.
        ' MailTo : Mail recepient to check existence of.
        ' MailSubject : Mail subject to check existence of.
        ' Parameters
        ' FolderName : Name of the Folder to check existence of.
        ' MailTo : Mail recepient to check existence of.
        ' MailSubject : Mail subject to check existence of.
        CheckIfMailExists = Nothing
        ' Any failure from here on goes to the label below, shows a message and returns the
        ' current result, which is False unless a match was already found.
        On Error GoTo NextException

        If olApp Is Nothing Then Exit Function
        Dim M As Object = olApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
        ' FolderName names a single direct child of the fixed store, not a comma path.
        Dim cf As Object = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)
        Dim appData As Object = CreateObject("Redemption.SafeMailItem")

        ' Scans every message and becomes True when any message has both the exact subject and the
        ' exact To string.
        For Each M In cf.Items
            If M.Subject = MailSubject Then
                appData.item = M
                If appData.To = MailTo Then
                    CheckIfMailExists = True
                End If
            End If
        Next
        M = Nothing
        Exit Function

NextException:
        MsgBox("CheckIfMailExists : " & Err.Description, MsgBoxStyle.Information, "Outlook Automation")
    End Function

    Public Function CheckIfTextExistsInMail(ByVal olApp As Object, ByVal FolderName As String, ByVal MailTo As String, ByVal MailSubject As String, ByVal text As String) As Boolean
        ' Checks if the specified Item object is in the collection or not.
        ' Parameters
        ' FolderName : Name of the Folder to check existence of.
        ' MailTo : Mail recepient to check existence of.
        ' MailSubject : Mail subject to check existence of.
        ' Parameters
        ' FolderName : Name of the Folder to check existence of.
        ' MailTo : Mail recepient to check existence of.
        ' MailSubject : Mail subject to check existence of.
        CheckIfTextExistsInMail = Nothing
        Dim appData As Object
        On Error GoTo NextException

        If olApp Is Nothing Then Exit Function

        Dim M As Object = olApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
        Dim cf As Object = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)
        appData = CreateObject("Redemption.SafeMailItem")

        For Each M In cf.Items
            If M.Subject = MailSubject Then
                appData.item = M
                If appData.To = MailTo Then
                    ' InStr starts at position 1 and returns 0 when the text is absent, so any
                    ' position above zero counts as found.
                    If InStr(1, M.Body, text) > 0 Then
                        CheckIfTextExistsInMail = True
                    End If
                End If
            End If
        Next
        M = Nothing
        Exit Function

NextException:
        MsgBox("CheckIfTextExistsInMail : " & Err.Description, MsgBoxStyle.Information, "Outlook Automation")
    End Function

    Public Function CheckFolder(ByVal olApp As Object, ByVal FolderName As String) As Boolean
        CheckFolder = Nothing
        On Error GoTo NextException
        If olApp Is Nothing Then Exit Function
        ' Compares only the name of the active explorer's current folder, not its path, so
        ' same-named folders in different places match.
        If FolderName = olApp.ActiveExplorer.currentFolder.Name Then
            CheckFolder = True
        End If
        Exit Function


NextException:
        MsgBox("CheckFolder : " & Err.Description, MsgBoxStyle.Information, "Outlook Automation")
    End Function
End Class
