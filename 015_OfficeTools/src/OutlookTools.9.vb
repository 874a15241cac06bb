' Helpers that check Outlook state through late-bound COM calls and report True or False. Mail,
' folder and contact checks look up a named subfolder under the "Προσωπικοί Φάκελοι" store of the
' MAPI namespace, then scan or search its items. Each mail check matches on subject, reads the
' recipient line through a SafeMailItem wrapper, then applies one more test. Reply and forward
' style come from the current user's Outlook preferences in the registry. Failures are reported in
' a message box, and the function then returns whatever result it had reached.
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Win32

Partial Public Class OutlookTools

    ' Κύριος κώδικας από :  https://docs.microsoft.com/en-us/office/vba/api/outlook.appointmentitem


#Region "Outlook Rutines"

    ''' <summary>
    ''' Returns True only when the named folder has zero items. A null olApp or a folder that cannot
    ''' be resolved gives False, the latter after a message box.
    ''' </summary>
    Public Function CheckIfFolderIsEmpty(ByVal olApp As Object,
                                                    ByVal FolderName As String) As Boolean
        On Error GoTo ErrorHandler
        Dim MailData As Object
        Dim MailFolder As Object
        CheckIfFolderIsEmpty = False
        If olApp Is Nothing Then
            Exit Function
        End If

        ' Both lookups are by display name, so a missing store or subfolder raises an error that
        ' the handler catches.
        MailFolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί φάκελοι").Folders(FolderName)
        Dim oFolder = If(olApp.ActiveExplorer Is Nothing, Nothing, olApp.ActiveExplorer.currentFolder)
        If Not MailFolder.Items.Count = 0 Then
            Exit Function
        End If
        CheckIfFolderIsEmpty = True
        Exit Function

ErrorHandler:
        MsgBox("CheckIfFolderIsEmpty : " & Err.Description, vbInformation, "Outlook Automation")
        Exit Function
    End Function
    ''' <summary>
    ''' Returns True when the contact exists in the "Επαφές" subfolder and the explorer's current
    ''' folder is not that folder. Any exception, including a missing active explorer, shows a
    ''' message and returns False.
    ''' </summary>
    Public Function CheckFolderContacts(ByVal olApp As Object,
                                                    ByVal FullName As String) As Boolean
        Dim Imsg As String
        ' Imsg holds the last step reached, so the message box shows how far the code got before
        ' it failed.
        Imsg = "1"
        Try
            CheckFolderContacts = False

            Imsg = "2"
            If Not olApp Is Nothing Then

                Imsg = "3"
                Dim olOutlook = olApp.CreateItem(OlItemType.olContactItem)
                Imsg = "4"
                Dim obj As Object
                Imsg = "5"
                obj = olApp.GetNamespace("MAPI").GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderContacts)
                Imsg = "6"
                Imsg = "7"
                ' This needs an open explorer window; with none, reading currentFolder throws and
                ' the Catch block handles it.
                Dim oFolder = olApp.ActiveExplorer.currentFolder
                Imsg = "8"
                ' CheckIfContactExists searches the "Επαφές" subfolder of the personal folders
                ' store by exact FullName.
                Dim hasContact As Boolean = CheckIfContactExists(olApp, "Επαφές", FullName)
                Imsg = "9"
                If oFolder.Name <> "Επαφές" And hasContact Then
                    CheckFolderContacts = True
                End If
                Imsg = "10"
            End If

        Catch ex As Exception
            CheckFolderContacts = False
            MsgBox("CheckFolderContacts (" & Imsg & ") : " & Err.Description, vbInformation, "Outlook Automation")
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Returns True if any item in the folder has the given subject, an exactly equal To line and
    ''' the given flag status. With no flag argument it looks for unflagged items.
    ''' </summary>
    Public Function CheckMailFlagStatus(ByVal olApp As Object,
                                                    ByVal FolderName As String,
                                                    ByVal MailTo As String,
                                                    ByVal MailSubject As String,
                                                    Optional ByVal flag As MailFlag = MailFlag.olNoFlag) As Boolean
        Dim MailData As Object
        Dim MailFolder As Object
        Dim Item1 As Object

        On Error GoTo ErrorHandler

        CheckMailFlagStatus = False
        If olApp Is Nothing Then
            Exit Function
        End If

        MailData = olApp.CreateItem(OlItemType.olMailItem)
        MailFolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)
        ' The To line is read through this wrapper object instead of directly from the Outlook
        ' item.
        Item1 = CreateObject("Redemption.SafeMailItem")
        ' The loop scans every item and never stops early, so one matching item anywhere in the
        ' folder is enough for True.
        For Each MailData In MailFolder.items
            If MailData.Subject = MailSubject Then
                Item1.item = MailData
                ' The whole To string must equal MailTo, so a partial recipient list does not
                ' match.
                If Item1.To = MailTo And MailData.FlagStatus = flag Then
                    CheckMailFlagStatus = True
                End If
            End If
        Next
        MailData = Nothing
        Exit Function
ErrorHandler:
        ' An error after a match has set the result to True still returns True, because the
        ' handler keeps the current value.
        MsgBox("CheckMailFlagStatus :" & Err.Description, vbInformation, "Outlook Automation")
        Exit Function
    End Function

    ''' <summary>
    ''' Same matching as CheckMailFlagStatus, except the extra test is that the item is unread. The
    ''' UnRead parameter is not used in the comparison.
    ''' </summary>
    Public Function CheckMailUnReadStatus(ByVal olApp As Object,
                                                    ByVal FolderName As String,
                                                     ByVal MailTo As String,
                                                    ByVal MailSubject As String,
                                                    ByVal UnRead As Boolean) As Boolean
        On Error GoTo ErrorHandler
        Dim MailData As Object
        Dim MailFolder As Object
        CheckMailUnReadStatus = False
        If olApp Is Nothing Then
            Exit Function
        End If

        MailData = olApp.CreateItem(OlItemType.olMailItem)
        MailFolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)
        Dim Item1
        Item1 = CreateObject("Redemption.SafeMailItem")
        For Each MailData In MailFolder.Items
            If MailData.Subject = MailSubject Then
                Item1.Item = MailData
                If Item1.To = MailTo Then
                    If MailData.UnRead = True Then
                        CheckMailUnReadStatus = True
                    End If
                End If
            End If
        Next

        MailData = Nothing
        Exit Function

ErrorHandler:
        MsgBox("CheckMailUnReadStatus : " & Err.Description, vbInformation, "Outlook Automation")
        Exit Function
    End Function

    ''' <summary>
    ''' Reads ReplyStyle under
    ''' HKCU\Software\Microsoft\Office\&lt;OfficeVersion&gt;\Outlook\Preferences and casts the raw
    ''' value to the enum.
    ''' </summary>
    Public Function GetMailReplyStatus(ByVal olApp As Object, ByVal OfficeVersion As String) As MailReplyOrForwardStatues
        Try
            ' If the key is missing, OpenSubKey gives Nothing, GetValue then throws, and the Catch
            ' returns ErrorGettingStatus.
            Using PrefsKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\" + OfficeVersion + "\Outlook\Preferences")
            Dim ReplyStyleValue = PrefsKey.GetValue("ReplyStyle")
            If ReplyStyleValue IsNot Nothing Then
                Return CType(ReplyStyleValue, MailReplyOrForwardStatues)
            Else
                ' An absent ReplyStyle value is treated as the include-original-text style.
                Return MailReplyOrForwardStatues.IncludeInitialMessageText
            End If
            End Using

        Catch ex As Exception
            Return MailReplyOrForwardStatues.ErrorGettingStatus
        End Try
    End Function

    ''' <summary>
    ''' True only when the reply style resolves to IncludeInitialMessageText, including when the
    ''' registry value is absent. A registry error gives ErrorGettingStatus, which does not match,
    ''' so the result is False.
    ''' </summary>
    Public Function CheckMailReplyStatus(ByVal OfficeVersion As String) As Boolean
        Try
            ' GetMailReplyStatus does not read olApp, so passing Nothing is enough.
            If GetMailReplyStatus(Nothing, OfficeVersion) = MailReplyOrForwardStatues.IncludeInitialMessageText Then
                Return True
            End If

        Catch ex As Exception
            MsgBox("CheckMailReplyStatus : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function
    ''' <summary>
    ''' Reads ForwardStyle from the same Preferences key, but only when olApp is not Nothing.
    ''' </summary>
    Public Function GetMailForwardStatus(ByVal olApp As Object, ByVal OfficeVersion As String) As MailReplyOrForwardStatues
        If olApp IsNot Nothing Then
            Try
                Using PrefsKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\" + OfficeVersion + "\Outlook\Preferences")
                ' A missing key makes PrefsKey Nothing, so this call throws into the Catch.
                Dim ForwardStyleValue = PrefsKey.GetValue("ForwardStyle")
                If ForwardStyleValue IsNot Nothing Then
                    Return CType(ForwardStyleValue, MailReplyOrForwardStatues)
                Else
                    Return MailReplyOrForwardStatues.IncludeInitialMessageText
                End If
                End Using
            Catch ex As Exception
                Return MailReplyOrForwardStatues.ErrorGettingStatus
            End Try
        End If
    End Function



    ''' <summary>
    ''' Returns True if a mail with matching subject and To line has, at 1-based position AttNo, an
    ''' attachment whose Filename equals AttachmentName exactly.
    ''' </summary>
    Public Function CheckMailAttachment(ByVal olApp As Object, ByVal FolderName As String, ByVal MailTo As String, ByVal MailSubject As String, ByVal AttachmentName As String, Optional ByVal AttNo As Integer = 1) As Boolean
        Dim Att As Object
        Dim MailData As Object
        Dim MailFolder As Object
        Dim Item1 As Object
        On Error GoTo ErrorHandler
        CheckMailAttachment = False
        If olApp Is Nothing Then
            Exit Function
        End If

        MailData = olApp.CreateItem(OlItemType.olMailItem)
        MailFolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)
        Item1 = CreateObject("Redemption.SafeMailItem")
        For Each MailData In MailFolder.Items
            If MailData.Subject = MailSubject Then
                Item1.Item = MailData
                If Item1.To = MailTo Then
                    ' AttNo is a 1-based position in Attachments. An item with fewer than
                    ' AttNo attachments is skipped.
                    If MailData.Attachments.Count >= AttNo Then
                        ' The inner call fetches attachment number AttNo, and its Index property
                        ' selects that same attachment again.
                        Att = MailData.Attachments.Item(MailData.Attachments.Item(AttNo).Index)
                        If Att.Filename = AttachmentName Then
                            CheckMailAttachment = True
                        End If
                    End If
                End If
            End If
        Next

        MailData = Nothing
        Exit Function

ErrorHandler:
        MsgBox("CheckMailAttachment : " & Err.Description, vbInformation, "Outlook Automation")
        Exit Function
    End Function

    ''' <summary>
    ''' Matches subject and To line, then checks that the body starts with MailBody.
    ''' </summary>
    Public Function CheckMailBodyStatus(ByVal olApp As Object, ByVal FolderName As String, ByVal MailTo As String, ByVal MailSubject As String, ByVal MailBody As String) As Boolean
        Dim MailFolder As Object
        Dim item1 As Object
        On Error GoTo ErrorHandler
        Dim MailData As Object
        CheckMailBodyStatus = False
        If olApp Is Nothing Then
            Exit Function
        End If

        MailData = olApp.CreateItem(OlItemType.olMailItem)
        MailFolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)
        item1 = CreateObject("Redemption.SafeMailItem")
        For Each MailData In MailFolder.Items
            If MailData.Subject = MailSubject Then
                item1.Item = MailData
                ' This is a prefix test. For a body of "Hello world" and a MailBody of "Hello",
                ' Mid returns "Hello" and the test matches. An empty MailBody makes Mid return "",
                ' which matches any body.
                If item1.To = MailTo And Mid(MailData.Body, 1, Len(MailBody)) = MailBody Then
                    CheckMailBodyStatus = True
                End If
            End If

        Next

        MailData = Nothing
        Exit Function
ErrorHandler:
        MsgBox("CheckMailBodyStatus : " & Err.Description, vbInformation, "Outlook Automation")
        Exit Function
    End Function

    ''' <summary>
    ''' Runs a single Find restriction on FullName in the named subfolder instead of looping over
    ''' every contact.
    ''' </summary>
    Public Function CheckIfContactExists(ByVal olApp As Object, ByVal FolderName As String, ByVal ContactName As String) As Boolean
        Dim MailFolder As Object
        Dim Item1 As Object
        On Error GoTo ErrorHandler


        CheckIfContactExists = False
        If olApp Is Nothing Then
            Exit Function
        End If

        Dim olContact = olApp.CreateItem(OlItemType.olContactItem)

        MailFolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)
        ' Single quotes in the name are doubled so they stay inside the quoted literal. For
        ' example, a'b becomes [FullName] = 'a''b'.
        Dim x = MailFolder.Items.Find("[FullName] = '" & Replace(ContactName, "'", "''") & "'")
        ' Find returns Nothing when no item matches.
        If Not x Is Nothing Then
            CheckIfContactExists = True
        Else
            CheckIfContactExists = False
        End If

        Exit Function
ErrorHandler:
        ' A folder that cannot be resolved or a restriction that is rejected ends here, and the
        ' function returns False.
        MsgBox("CheckIfContactExists : " & Err.Description, vbInformation, "Outlook Automation")
        Exit Function
    End Function
#End Region



End Class
