' Looks up, creates, opens and deletes Outlook items through late-bound COM calls on an Outlook
' application object passed in by the caller. The check functions walk a named subfolder under a
' fixed top-level store folder. They match items by exact subject and report True when any
' matching item also has the expected recipients, importance or attachment name. The other helpers
' either create items and save or display them, or find one item with Items.Find and delete it.
' Every member does nothing when the application object is Nothing, and errors end in a message
' box instead of reaching the caller.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop.Excel
Imports System.Windows.Forms
Imports OfficeTools.Globals
Imports System.Linq
Imports System.Security.Cryptography.X509Certificates
Imports WindowsTools.modFiles
Imports FileDownload.DownloadFile
Imports Microsoft.VisualBasic.Devices


Partial Public Class OutlookTools

    ''' <summary>
    ''' Returns True if at least one item has exactly MailSubject and To and CC text equal to MailTo
    ''' and MailCC. The loop never exits early, so a later non-matching item cannot reset the
    ''' result. Returns False when olApp is Nothing, nothing matches, or an error is reported.
    ''' </summary>
    Public Function CheckMailCCStatus(ByVal olApp As Object, ByVal FolderName As String, ByVal MailTo As String, ByVal MailSubject As String,
                                  ByVal MailCC As String) As Boolean
        Dim olItem As Object
        Dim R As Object
        On Error GoTo CheckMailCCStatus_error

        If olApp Is Nothing Then
            Exit Function
        End If

        olItem = olApp.CreateItem(Outlook.OlItemType.olMailItem)

        Dim myfolder As Object

        ' FolderName must be a direct child of the fixed top-level folder. A missing folder raises
        ' an error that jumps to the handler, so the result stays False.
        myfolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)

        ' One wrapper is created once and pointed at each candidate item in turn, so recipient
        ' text is read through the Redemption object instead of the Outlook item.
        R = CreateObject("Redemption.SafeMailItem")
        For Each olItem In myfolder.Items
            If olItem.Subject = MailSubject Then
                R.item = olItem
                ' Whole recipient strings are compared for equality, so names must appear in the
                ' same order with the same separators.
                If R.To = MailTo And R.CC = MailCC Then
                    CheckMailCCStatus = True
                End If
            End If
        Next

        olItem = Nothing

        Exit Function
CheckMailCCStatus_error:

        ' The handler shows the error and falls out of the function, leaving the result False.
        MsgBox("CheckMailCCStatus : " & Err.Description, MsgBoxStyle.Information, "Outlook Automation")
    End Function

    Public Function CheckMailImportanceStatus(ByVal olApp As Object, ByVal FolderName As String, ByVal MailTo As String, ByVal MailSubject As String,
                                  Optional Importance As MailImportance = MailImportance.olImportanceNormal) As Boolean
        Dim olItem As Object
        Dim R As Object

        On Error GoTo CheckMailImportanceStatus_error

        If olApp Is Nothing Then
            Exit Function
        End If

        olItem = olApp.CreateItem(Outlook.OlItemType.olMailItem)

        Dim myfolder As Object

        myfolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)

        R = CreateObject("Redemption.SafeMailItem")
        For Each olItem In myfolder.Items
            If olItem.Subject = MailSubject Then
                R.item = olItem
                ' Importance is read from the Outlook item itself, and only the To text goes
                ' through the wrapper. With the default argument, an item of normal importance
                ' sent to MailTo matches.
                If R.To = MailTo And olItem.Importance = Importance Then
                    CheckMailImportanceStatus = True
                End If
            End If
        Next

        olItem = Nothing

        Exit Function
CheckMailImportanceStatus_error:

        MsgBox("CheckMailImportanceStatus : " & Err.Description, MsgBoxStyle.Information, "Outlook Automation")
    End Function

    Public Function CheckMailAttachmentStatus(ByVal olApp As Object, ByVal FolderName As String, ByVal MailTo As String, ByVal MailSubject As String,
                                  ByVal AttachmentName As String, Optional AttNo As Integer = 1) As Boolean
        Dim olItem As Object
        Dim olAttachment As Object
        Dim R As Object

        On Error GoTo CheckMailAttachmentStatus_error

        If olApp Is Nothing Then
            Exit Function
        End If

        olItem = olApp.CreateItem(Outlook.OlItemType.olMailItem)

        Dim myfolder As Object

        myfolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)

        R = CreateObject("Redemption.SafeMailItem")
        For Each olItem In myfolder.Items
            If olItem.Subject = MailSubject Then
                R.item = olItem
                ' AttNo counts from one, like the Attachments collection. For example, AttNo = 2
                ' on an item with one attachment fails Count >= AttNo, so the item is skipped
                ' without an error. AndAlso skips the attachment test when To does not match.
                If R.To = MailTo AndAlso (olItem.Attachments.Count > 0 And olItem.Attachments.Count >= AttNo) Then
                    ' The AttNo-th attachment is fetched, then fetched again by its own Index,
                    ' giving the same attachment, whose FileName must equal AttachmentName
                    ' exactly.
                    olAttachment = olItem.Attachments.Item(olItem.Attachments.Item(AttNo).Index)
                    If olAttachment.FileName = AttachmentName Then
                        CheckMailAttachmentStatus = True
                    End If
                End If
            End If
        Next

        olItem = Nothing

        Exit Function
CheckMailAttachmentStatus_error:

        MsgBox("CheckMailAttachmentStatus : " & Err.Description, MsgBoxStyle.Information, "Outlook Automation")
    End Function

    ''' <summary>
    ''' Creates a contact with the given full name and first e-mail address and saves it to the
    ''' default Contacts folder. There is no duplicate check, so two calls save two contacts.
    ''' </summary>
    Public Sub olCreateContact(ByVal olApp As Object, ByVal FullName As String, ByVal Email1Address As String)
        Dim olItem As Object
        On Error GoTo olCreateContact_error
        If Not olApp Is Nothing Then

            olItem = olApp.CreateItem(Outlook.OlItemType.olContactItem)
            olItem.FullName = FullName
            olItem.Email1Address = Email1Address
            olItem.Save

        End If
        olItem = Nothing
        Exit Sub
olCreateContact_error:

        MsgBox("olCreateContact_error : " & Err.Description, MsgBoxStyle.Information, "Outlook Automation")
        Exit Sub
    End Sub

    Public Sub olDeleteContact(ByVal olApp As Object, ByVal FullName As String, Optional ByVal FolderName As String = "Επαφές")
        Dim olContact As Object
        Dim myfolder As Object

        Try

            If olApp Is Nothing Then Exit Sub

            myfolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)

            ' The full name is wrapped in double quotes inside the Find filter. Find returns only
            ' the first match or Nothing, so at most one contact is deleted per call.
            olContact = myfolder.Items.Find("[FullName] = """ & FullName & """")
            If Not olContact Is Nothing Then olContact.Delete()

            olContact = Nothing

        Catch ex As Exception
            MsgBox("olDeleteContact : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Sub olLoadContactsList(ByVal olApp As Object, ByVal Path As String)
        Dim olntFolder As Object
        On Error GoTo olLoadContactsList_error
        If olApp Is Nothing Then
            Exit Sub
        End If

        ' Unlike the other members, this uses the profile's default Contacts folder instead of the
        ' fixed top-level folder.
        olntFolder = olApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
        ' The template file at Path becomes a new item in that folder and is saved at once.
        olApp.CreateItemFromTemplate(Path, olntFolder).Save

        Exit Sub
olLoadContactsList_error:

        MsgBox("olLoadContactsList : " & Err.Description, MsgBoxStyle.Information, "Outlook Automation")
        Exit Sub
    End Sub

    Public Sub olDeleteContactsList(ByVal olApp As Object, ByVal ContactsListName As String, Optional ByVal FolderName As String = "Επαφές")
        Dim myfolder As Object, olTask As Object

        Try
            If olApp Is Nothing Then Exit Sub
            myfolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)
            olTask = olApp.CreateItem(Outlook.OlItemType.olDistributionListItem)
            ' Looks up by FullName in the same way as olDeleteContact. Only the first match is
            ' deleted, and no match leaves the folder unchanged.
            olTask = myfolder.Items.Find("[FullName] = """ & ContactsListName & """")
            If Not olTask Is Nothing Then olTask.Delete()
        Catch ex As Exception
            MsgBox("olDeleteContactsList : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Sub olNewMail(ByVal olApp As Object)
        Try
            If olApp Is Nothing Then Exit Sub
            ' Opens a blank mail window without saving or sending anything.
            olApp.CreateItem(Outlook.OlItemType.olMailItem).Display
        Catch ex As Exception
            MsgBox("olNewMail : " & ex.Message, MsgBoxStyle.Exclamation)
            'managing error
        End Try
    End Sub

    Public Sub olOpenMail(ByVal olApp As Object, ByVal MailSubject As String, Optional ByVal FolderName As String = "Εισερχόμενα")
        Dim myfolder As Object, olItem As Object
        Try
            If olApp Is Nothing Then Exit Sub
            olItem = olApp.CreateItem(Outlook.OlItemType.olMailItem)
            myfolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)
            ' Every item with an exactly matching subject is displayed, so several windows may
            ' open; the loop does not stop at the first match.
            For Each olItem In myfolder.Items
                If olItem.Subject = MailSubject Then olItem.Display
            Next
            olItem = Nothing
            myfolder = Nothing
        Catch ex As Exception
            MsgBox("olOpenMail : " & ex.Message, MsgBoxStyle.Exclamation)
            'managing error
        End Try
    End Sub

    ''' <summary>
    ''' Returns the displayed reply to the first item whose subject matches exactly. Returns Nothing
    ''' when olApp is Nothing, no item matches, or an error is caught.
    ''' </summary>
    Public Function olReplayToMail(ByVal olApp As Object, ByVal MailSubject As String, Optional ByVal FolderName As String = "Εισερχόμενα") As Object
        Dim myfolder As Object, olItem As Object
        olReplayToMail = Nothing
        Try
            olReplayToMail = Nothing
            If olApp Is Nothing Then Exit Function
            olItem = olApp.CreateItem(Outlook.OlItemType.olMailItem)
            myfolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)
            For Each olItem In myfolder.Items
                If olItem.Subject = MailSubject Then
                    ' Reply creates a new unsent reply item. It is displayed and handed back so
                    ' the caller can edit or send it, and Exit For stops the search after the
                    ' first match.
                    olItem = olItem.Reply
                    olItem.Display()
                    olReplayToMail = olItem
                    Exit For
                End If
            Next
            olItem = Nothing
            myfolder = Nothing
        Catch ex As Exception
            MsgBox("olReplayToMail : " & ex.Message, MsgBoxStyle.Exclamation)
            'managing error
        End Try
    End Function

End Class
