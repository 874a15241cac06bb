' Automates a running Outlook instance through late-bound COM calls to find, forward, open, move
' and send mail items. Each routine takes the Outlook application object and resolves a folder
' beneath the "Προσωπικοί Φάκελοι" store of the MAPI namespace. It then scans that folder's Items,
' matching on Subject by plain string equality. Matching items are forwarded, changed before
' display, reported or moved, while sending goes through a Redemption SafeMailItem wrapper between
' Logon and Logoff. No routine returns a value, and failures surface only as message boxes.
Imports System.Security
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports System.Diagnostics.Eventing.Reader
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Security.Cryptography

Partial Public Class OutlookTools

#Region "Mail"

    'Apostoli Mhnumatos kai Epishneksi
    Public Sub olForwardMail(olApp As Object, MailSubject As String,
                    Optional FolderName As String = "Εισερχόμενα")
        ' Failures such as a missing folder or a COM error land in the Catch, which shows a
        ' message only when DebugMode is True, so otherwise errors pass silently.
        Try

            Dim eMailItem As Object
            Dim eMailFolder As Object

            If (olApp IsNot Nothing) Then

                eMailItem = olApp.CreateItem(Outlook.OlItemType.olMailItem)

                ' Folders(...) looks folders up by display name, so a store or FolderName that
                ' does not exist raises and ends in the Catch.
                eMailFolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)

                ' Only the first item whose Subject equals MailSubject is handled, because Exit
                ' For stops the scan there.
                For Each eMailItem In eMailFolder.Items
                    If eMailItem.Subject = MailSubject Then
                        ' Forward returns a new unsent item with no recipients, and the original
                        ' stays in the folder.
                        eMailItem = eMailItem.Forward
                        ' Display opens the forward for the user instead of sending it.
                        eMailItem.Display()
                        Exit For
                    End If
                Next
                eMailItem = Nothing
            End If
            eMailItem = Nothing
            eMailFolder = Nothing
        Catch ex As Exception
            If DebugMode Then MsgBox("olForwardMail: " & ex.Message, vbExclamation)
        End Try
    End Sub

    'Apostoli Mhnumatos se kai Epishneksi
    Public Sub olForwardMailTo(olApp As Object, MailSubject As String, MailTo As String,
                    Optional FolderName As String = "Εισερχόμενα")
        Try

            Dim eMailItem As Object
            Dim eMailFolder As Object

            If (olApp IsNot Nothing) Then

                eMailItem = olApp.CreateItem(Outlook.OlItemType.olMailItem)

                eMailFolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)

                ' Follows the same first-match scan as olForwardMail, but also fills in a
                ' recipient.
                For Each eMailItem In eMailFolder.Items
                    If eMailItem.Subject = MailSubject Then
                        eMailItem = eMailItem.Forward
                        eMailItem.Display()
                        ' To is assigned after Display, so the already open window picks up
                        ' MailTo, and the message is still left unsent.
                        eMailItem.To = MailTo
                        Exit For
                    End If
                Next
                eMailItem = Nothing
            End If
            eMailItem = Nothing
            eMailFolder = Nothing

        Catch ex As Exception
            ' Unlike olForwardMail, this reports every failure regardless of DebugMode.
            MsgBox("olForwardMailTo : " & ex.Message, vbExclamation)
        End Try
    End Sub

#End Region

#Region "Mail Search"

    Public Sub olOpenMailNoTo(olApp As Object, MailSubject As String,
                                Optional FolderName As String = "Εισερχόμενα")
        ' Uses unstructured handling, so any failure jumps to ErrHndl and reports Err.Description.
        On Error GoTo ErrHndl
        If olApp Is Nothing Then Exit Sub

        Dim eMailItem As Object
        Dim fldPrimary As Object
        Dim eMailFolder As Object

        eMailItem = olApp.CreateItem(Outlook.OlItemType.olMailItem)

        fldPrimary = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι")

        eMailFolder = fldPrimary.Folders(FolderName)

        ' There is no Exit For, so every item with a matching Subject is changed and displayed,
        ' which can open several windows.
        For Each eMailItem In eMailFolder.Items
            If eMailItem.Subject = MailSubject Then
                ' The change is made on the in-memory item, and no Save is called here.
                eMailItem.To = ""
                eMailItem.Display()
            End If
        Next
        eMailItem = Nothing
        ' Exit Sub keeps the normal path from falling through into the ErrHndl label.
        Exit Sub
ErrHndl:
        MsgBox("olOpenMailNoTo : " & Err.Description, vbInformation, "Outlook Automation")
        Exit Sub
    End Sub

    Public Sub olOpenMailNoCC(olApp As Object, MailSubject As String,
                                Optional FolderName As String = "Εισερχόμενα")
        Try
            If (olApp Is Nothing) Then Exit Sub

            Dim eMailItem As Object
            Dim eMailFolder As Object

            eMailItem = olApp.CreateItem(Outlook.OlItemType.olMailItem)

            eMailFolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)

            ' Like olOpenMailNoTo, every matching item is shown, here after its CC is cleared.
            For Each eMailItem In eMailFolder.Items
                If eMailItem.Subject = MailSubject Then
                    eMailItem.CC = ""
                    eMailItem.Display()
                End If
            Next
            eMailItem = Nothing
        Catch ex As Exception
            MsgBox("olOpenMailNoCC : " & ex.Message, vbExclamation)
        End Try
    End Sub

    Public Sub olOpenMailNoBody(olApp As Object, MailSubject As String,
                            Optional FolderName As String = "Εισερχόμενα")
        On Error GoTo ErrHndl
        If olApp Is Nothing Then Exit Sub

        Dim eMailItem As Object
        Dim fldPrimary As Object
        Dim eMailFolder As Object

        eMailItem = olApp.CreateItem(Outlook.OlItemType.olMailItem)

        fldPrimary = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι")

        eMailFolder = fldPrimary.Folders(FolderName)

        For Each eMailItem In eMailFolder.Items
            If eMailItem.Subject = MailSubject Then
                ' Clears the body of each matching item before displaying it, and nothing is saved
                ' here.
                eMailItem.body = ""
                eMailItem.Display()
            End If
        Next
        eMailItem = Nothing

        Exit Sub
ErrHndl:
        MsgBox("olOpenMailNoBody : " & Err.Description, vbInformation, "Outlook Automation")
        Exit Sub
    End Sub

#End Region

#Region "Epexergasia Mail"
    ''' <summary>
    ''' Reports whether a match exists and changes nothing, and FolderName has no default here.
    ''' </summary>
    Public Sub olSearchMail(olApp As Object, MailSubject As String, FolderName As String)
        On Error GoTo ErrHndl
        If olApp Is Nothing Then Exit Sub

        Dim eMailItem As Object
        Dim fldPrimary As Object
        Dim eMailFolder As Object

        eMailItem = olApp.CreateItem(Outlook.OlItemType.olMailItem)

        fldPrimary = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι")

        eMailFolder = fldPrimary.Folders(FolderName)

        ' An empty folder or one with no match leaves mailFound False, so the "Mail Not Found"
        ' message shows.
        Dim mailFound As Boolean = False
        For Each eMailItem In eMailFolder.Items
            If eMailItem.Subject = MailSubject Then
                mailFound = True
                Exit For
            End If
        Next
        If mailFound Then
            MsgBox("Mail Found", vbInformation, "Outlook Automation")
        Else
            MsgBox("Mail Not Found", vbInformation, "Outlook Automation")
        End If
        Exit Sub
ErrHndl:
        MsgBox("olSearchMail : " & Err.Description, vbInformation, "Outlook Automation")
        Exit Sub
    End Sub

    'Metakinisi mail apo ena kouti se allo
    Public Sub olMoveMail(olApp As Object, MailSubject As String, FromFolder As String, toFolder As String)

        Try

            If olApp Is Nothing Then Exit Sub

            Dim Primary As Object
            Dim oFromFolder As Object
            Dim oToFolder As Object
            Dim oNewMailItem As Object
            Dim i As Integer

            Primary = olApp.GetNamespace("MAPI")

            oFromFolder = Primary.Folders("Προσωπικοί Φάκελοι").Folders(FromFolder)

            oToFolder = Primary.Folders("Προσωπικοί Φάκελοι").Folders(toFolder)

            oNewMailItem = olApp.CreateItem(Outlook.OlItemType.olMailItem)

            ' Counts down from Items.Count to 1 because each Move removes an item and shifts later
            ' indexes down. For example, with 3 items matching at 2 and 3, moving 3 first leaves
            ' index 2 still pointing at the right item.
            For i = oFromFolder.Items.Count To 1 Step (-1)
                ' Item(i) is read fresh from the collection for each index, and every match is
                ' moved, not just the first.
                If oFromFolder.Items.Item(i).Subject = MailSubject Then
                    oFromFolder.Items.Item(i).Move(oToFolder)
                End If
            Next
            Primary = Nothing
            oFromFolder = Nothing
            oToFolder = Nothing
            Exit Sub

        Catch ex As Exception
            MsgBox("olMoveMail : " & ex.Message, vbExclamation)
        End Try

    End Sub


    'Apostoli mail
    Public Sub olSendMail(olApp As Object, MailTo As String, MailSubject As String, MailBody As String)
        Try

            If (olApp Is Nothing) Then Exit Sub

            Dim olNamespace As Object
            Dim olNewMailItem As Object
            Dim olSafeMail As Object

            olNamespace = olApp.GetNamespace("MAPI")
            olNewMailItem = olApp.CreateItem(Outlook.OlItemType.olMailItem)
            ' CreateObject needs the Redemption COM class registered, and if it is not, the call
            ' raises into the outer Catch.
            olSafeMail = CreateObject("Redemption.SafeMailItem")

            ' Logon runs before the send, and the Finally ensures Logoff even when sending fails,
            ' after which the exception reaches the outer Catch.
            olNamespace.Logon
            Try
                ' Hands the new Outlook item to the wrapper, so the following To, Subject, body
                ' and send act on that item.
                olSafeMail.item = olNewMailItem
                olSafeMail.To = MailTo
                olSafeMail.Subject = MailSubject
                olSafeMail.body = MailBody
                olSafeMail.send
            Finally
                olNamespace.Logoff
            End Try

            olNamespace = Nothing
            olNewMailItem = Nothing
            olSafeMail = Nothing

        Catch ex As Exception
            MsgBox("olSendMail : " & ex.Message, vbExclamation)
        End Try
    End Sub

#End Region


End Class
