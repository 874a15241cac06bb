' Automates a running Outlook instance, passed in as a late-bound object, to create, move and
' delete folders and mail items under a top-level folder named by a fixed Greek literal. Every
' public routine first checks that the application object is not Nothing and otherwise returns
' without doing anything. Failures are never raised to the caller; they are caught and shown in a
' message box. The message routines log on to the MAPI namespace before touching items and log off
' in a Finally block.
Imports System.IO
Imports System.Runtime.InteropServices

Imports Microsoft.Office.Interop

#Disable Warning IDE1006 

Partial Public Class OutlookTools


    ''' <summary>
    ''' Builds a mail item from the file at Path, optionally flags it unread, saves it and moves it
    ''' into FolderName, which must be a direct child of the Greek-named top-level folder.
    ''' </summary>
    Public Sub olLoadMessage(ByVal olApp As Object, ByVal Path As String, Optional ByVal FolderName As String = "Εισερχόμενα", Optional ByVal UnRead As Boolean = False)
        Try
            If Not olApp Is Nothing Then

                Dim olNs As Object = olApp.GetNamespace("MAPI")
                Dim olMi As Object = olApp.CreateItem(Outlook.OlItemType.olMailItem)
                Dim olFolders = olNs.Folders("Προσωπικοί Φάκελοι")
                Dim fTarge As Object
                Dim smMsg As Object

                fTarge = olFolders.Folders(FolderName)
                smMsg = CreateObject("Redemption.SafeMailItem")

                ' The Logoff sits in a Finally block, so the session is closed even when loading
                ' the template or saving fails.
                olNs.Logon()
                Try
                    smMsg = olMi
                    ' This item, created from the file, is the one that is flagged, saved and
                    ' moved; the two assignments before it are overwritten.
                    smMsg = olApp.CreateItemFromTemplate(Path, fTarge)

                    If UnRead = True Then
                        smMsg.UnRead = True
                    End If

                    ' In Outlook's OlBodyFormat enumeration, 1 is olFormatPlain.
                    smMsg.BodyFormat = 1
                    smMsg.Save()
                    smMsg.Move(fTarge)
                Finally
                    olNs.Logoff()
                End Try

                olNs = Nothing
                olMi = Nothing
                fTarge = Nothing
                smMsg = Nothing

            End If

        Catch ex As Exception
            MsgBox("olLoadMessage : " & ex.Message, vbExclamation)
        End Try
    End Sub

    Public Sub olCreateFolderInPersonalFolders(ByVal olApp As Object, ByVal FolderName As String)

        Try
            If Not olApp Is Nothing Then
                ' Any error from Add lands in the message box below rather than reaching the
                ' caller.
                olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders.Add(FolderName)

            End If
        Catch ex As Exception
            MsgBox("olCreateFolderInPersonalFolders : " & ex.Message, vbExclamation)
        End Try
    End Sub

    Public Sub olCreateFolderInFolder(ByVal olApp As Object, ByVal inFolder As String, ByVal FolderName As String)

        Dim tempFolder As Object

        Try
            If Not olApp Is Nothing Then

                ' inFolder is looked up only one level below the top-level folder; nested paths
                ' are not walked.
                tempFolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(inFolder)
                tempFolder.Folders.Add(FolderName)

            End If
        Catch ex As Exception

            MsgBox("olCreateFolderInFolder : " & ex.Message, vbExclamation)
        End Try
    End Sub

    Public Sub olDeleteFolderInPersonalFolders(ByVal olApp As Object, ByVal FolderName As String)

        Dim i As Integer
        Dim xFoler As Object

        Try

            If Not olApp Is Nothing Then

                xFoler = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι")
                ' An empty folder, or a name that matches no child, ends the routine silently
                ' instead of raising a lookup error.
                If xFoler.Folders.Count = 0 Then Exit Sub

                For i = 1 To xFoler.Folders.Count
                    If xFoler.Folders.Item(i).Name = FolderName Then
                        xFoler = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName)
                        xFoler.Delete
                        ' Leaving right after the delete matters because the loop bound was read
                        ' once, and the collection has just shrunk by one.
                        Exit Sub
                    End If
                Next

            End If
        Catch ex As Exception
            MsgBox("olDeleteFolderInPersonalFolders : " & ex.Message, vbExclamation)
        End Try
    End Sub

    Public Sub olDeleteFolderInFolder(ByVal olApp As Object, ByVal inFolder As String, ByVal FolderName As String)

        Dim tempFolder As Object
        Dim i As Integer

        Try

            If Not olApp Is Nothing Then

                tempFolder = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(inFolder)
                If tempFolder.Folders.Count = 0 Then Exit Sub

                For i = 1 To tempFolder.Folders.Count
                    ' The name test finds an exact match before the delete, so a missing subfolder
                    ' is skipped quietly.
                    If tempFolder.Folders.Item(i).Name = FolderName Then
                        olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(inFolder).Folders(FolderName).Delete
                        Exit Sub
                    End If
                Next

            End If
        Catch ex As Exception
            MsgBox("olDeleteFolderInFolder : " & ex.Message, vbExclamation)
        End Try
    End Sub

    Public Sub olCreateMessage(ByVal olApp As Object, ByVal MailTo As String, ByVal MailSubject As String, ByVal MailBody As String)

        Try

            If Not olApp Is Nothing Then

                Dim olNs As Object = olApp.GetNamespace("MAPI")
                Dim olMi As Object = olApp.CreateItem(Outlook.OlItemType.olMailItem)

                Dim smMsg As Object = CreateObject("Redemption.SafeMailItem")

                olNs.Logon()
                Try
                    ' The Outlook item is wrapped in the Redemption object, so the property writes
                    ' that follow go through the wrapper.
                    smMsg.item = olMi
                    smMsg.To = MailTo
                    smMsg.Subject = MailSubject
                    smMsg.body = MailBody
                    smMsg.BodyFormat = Outlook.OlBodyFormat.olFormatHTML

                    smMsg.Save()

                    smMsg.UnRead = False
                Finally
                    olNs.Logoff()
                End Try

                olNs = Nothing
                olMi = Nothing
                smMsg = Nothing

            End If

        Catch ex As Exception
            MsgBox("olCreateMessage : " & ex.Message, vbInformation, "Outlook Automation")
        End Try

    End Sub

    Public Sub olDeleteMessage(ByVal olApp As Object, ByVal MailSubject As String, Optional ByVal FolderName As String = "Εισερχόμενα")

        Dim olMi As Object

        ' Any failure, such as a missing folder, jumps to errHandler; items deleted before the
        ' failure stay deleted.
        On Error GoTo errHandler

        If olApp Is Nothing Then Exit Sub

        olMi = olApp.CreateItem(Outlook.OlItemType.olMailItem)

        Dim olItems As Object = olApp.GetNamespace("MAPI").Folders("Προσωπικοί Φάκελοι").Folders(FolderName).Items()
        ' The loop walks backwards so a delete never shifts an item that is still unvisited; with
        ' 3 items, deleting item 3 leaves items 1 and 2 at their indices. Every item whose subject
        ' matches exactly is removed, not just the first.
        For i As Integer = olItems.Count To 1 Step -1
            olMi = olItems.Item(i)
            If olMi.Subject = MailSubject Then
                olMi.Delete()
            End If
            olMi = Nothing
        Next

        olMi = Nothing
        Exit Sub

errHandler:
        MsgBox("olDeleteMessage : " & Err.Description, vbInformation, "Outlook Automation")


    End Sub

    Public Sub olSendReceive(ByVal olApp As Object)

        Dim i As Integer
        Dim oSync As Object

        On Error GoTo errHandler

        If olApp Is Nothing Then Exit Sub
        oSync = olApp.GetNamespace("MAPI").SyncObjects
        ' SyncObjects is 1-based, and Start is called on each send/receive group in turn.
        For i = 1 To oSync.Count
            oSync.Item(i).Start
        Next
        oSync = Nothing
        Exit Sub

errHandler:
        MsgBox("olSendReceive : " & Err.Description, vbInformation, "Outlook Automation")
    End Sub

    ''' <summary>
    ''' Returns False when olApp is Nothing, on any error, or when the check at the If fails;
    ''' otherwise it returns True.
    ''' </summary>
    Public Function CheckFolderDeletedItems(olApp As Object) As Boolean

        Dim dFolder As Object

        On Error GoTo errHandler

        If olApp Is Nothing Then Exit Function

        dFolder = olApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems)

        ' And evaluates both sides, so the result is False only when the active folder's name
        ' differs from the literal and the deleted-items folder is not empty. With another folder
        ' open and 5 deleted items, it returns False; with the literal's folder open, it returns
        ' True whatever the count.
        If olApp.ActiveExplorer.currentFolder.Name <> "Διαγραμμένα" And dFolder.Items.Count <> 0 Then Exit Function

        Return True

' This is reached only through On Error, because Return True leaves before the label, and the
' function then returns its default of False.
errHandler:
        MsgBox("CheckFolderDeletedItems : " & Err.Description, vbInformation, "Outlook Automation")
        Exit Function

    End Function

End Class
#Enable Warning IDE1006 
