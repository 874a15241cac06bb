' Automates a running Outlook session through late-bound COM objects. It creates and searches
' calendar appointments, finds the signatures folder, and acts on the first mail item whose
' subject matches in a folder resolved by GetFolderInFolderPath (set a flag, change read state,
' move, open). The methods share no state and take the application object from the caller.
' Criteria arrive as strings and are converted inside with CInt, CBool and CDate, so malformed
' input ends in the method's own error message box rather than an exception for the caller.
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Outlook
Imports System.Net.Mail
Imports CheckersLS.StringCheckers
Imports WindowsTools

Partial Public Class OutlookTools
    ''' <summary>
    ''' Builds and saves a new calendar item from string arguments and returns it. It becomes a
    ''' meeting with recipients when aRecipients is not empty. Returns Nothing if creation fails or
    ''' any conversion throws.
    ''' </summary>
    Public Function CreateMSOAppointmentMeeting(ByVal oApp As Object, ByVal aSubject As String, ByVal aBody As String, ByVal aLocation As String, _
                                                ByVal aMinutesToStartFromNow As String, ByVal aDuration As String, ByVal aRecipients As String) As Object
        Dim result As Object = Nothing

        Try
            Dim oAppt As Object = oApp.Session.Application.CreateItem(1)
            If oAppt IsNot Nothing Then
                oAppt.Subject = aSubject
                oAppt.Body = aBody
                oAppt.Location = aLocation
                ' The offset counts from midnight today (Today), not from the current time. For
                ' example, "540" gives 09:00 today whatever the clock says, and a negative value
                ' lands on an earlier day. A non-numeric string makes CInt throw, so the catch
                ' block runs and the item is never saved.
                Dim startDate As DateTime = DateAdd(DateInterval.Minute, CInt(aMinutesToStartFromNow), Today)
                oAppt.Start = startDate
                oAppt.Duration = CInt(aDuration)
                If aRecipients <> "" Then
                    oAppt.MeetingStatus = 1
                    ' Each semicolon-separated segment is added as it stands, without trimming.
                    ' "a@x;b@x" adds two recipients, while "a@x; b@x" passes " b@x" with its
                    ' leading space.
                    For Each recipient As String In aRecipients.Split(";"c)
                        oAppt.Recipients.Add(recipient)
                    Next
                Else
                    oAppt.MeetingStatus = 0
                End If
                oAppt.ReminderSet = False
                ' Save persists the item before it is handed back. Without it the caller would
                ' receive an item that exists only in memory.
                oAppt.Save()
                result = oAppt
            End If

        Catch ex As Exception
            MsgBox(("CreateMSOAppointmentMeeting : " + ex.Message), MsgBoxStyle.Exclamation)
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Scans the default calendar folder and returns the first item that passes every supplied
    ''' filter, or Nothing. UserAnswerData is reset here and collects a trace of the values
    ''' inspected: "|" before each subject and "`" before each later field reached. A failing filter
    ''' stops the trace for that item.
    ''' </summary>
    Public Function GetMSOAppointmentMeeting(ByVal oApp As Object, ByVal aSubject As String, ByVal aBody As String, ByVal aLocation As String, _
                                             ByVal aStartDT As String, ByVal aDuration As String, ByVal aRecipients As String, _
                                             ByVal MatchCase As String, ByVal ExcludeRecipient As String, ByRef UserAnswerData As String) As Object
        Dim result As Object = Nothing
        UserAnswerData = ""

        Try
            Dim oCalendar As Object = Nothing
            oCalendar = oApp.Session.GetDefaultFolder(9)
            Dim oItems As Object = oCalendar.Items

            For Each oItem As Object In oCalendar.Items
                ' This conversion runs once per item. A MatchCase value that is not a Boolean
                ' string throws on the first item and ends the whole search in the catch block.
                Dim bMatchCase As Boolean = CBool(MatchCase)
                UserAnswerData &= "|" & oItem.Subject
                ' An empty criterion counts as a match. A non-empty one is passed to CheckStrings
                ' together with the "|" and "&" separators, so the criterion text can hold several
                ' alternatives or terms in that helper's syntax.
                If aSubject = "" OrElse CheckersLS.StringCheckers.CheckStrings(CStr(oItem.Subject), aSubject, bMatchCase, False, False, True, "|", "&") Then
                    UserAnswerData &= "`" & oItem.Body
                    If aBody = "" OrElse CheckersLS.StringCheckers.CheckStrings(CStr(oItem.Body), aBody, bMatchCase, False, False, True, "|", "&") Then
                        UserAnswerData &= "`" & oItem.Location
                        If aLocation = "" OrElse CheckersLS.StringCheckers.CheckStrings(CStr(oItem.Location), aLocation, bMatchCase, False, False, True, "|", "&") Then
                            Dim bStartOK As Boolean = False
                            ' An empty aStartDT skips the range check, so the item's start time is
                            ' only added to the trace when a range was given.
                            If aStartDT = "" Then
                                bStartOK = True
                            Else
                                UserAnswerData &= "`" & oItem.Start
                                bStartOK = WindowsTools.GeneralTools.IsDateTimeInRange(CDate(oItem.Start), aStartDT, True)
                            End If
                            If bStartOK Then
                                UserAnswerData &= "`" & oItem.Duration
                                ' A duration of "-1" disables this filter. Any other value is
                                ' checked against the item's Duration by isNumberInArea.
                                If If(aDuration <> "-1", CheckersLS.NumberCheckers.isNumberInArea(oItem.Duration, aDuration), True) Then
                                    Dim bRecipientsOK As Boolean = False
                                    If aRecipients = "" Then
                                        bRecipientsOK = True
                                    Else
                                        Dim aRecipientsList() As String = aRecipients.Split(";"c)
                                        ' nRecipients holds the item's own recipient count. If
                                        ' ExcludeRecipient is found below, it is lowered by one so
                                        ' the requested list can be compared without that address.
                                        Dim nRecipients As Object = oItem.Recipients.Count
                                        If ExcludeRecipient <> "" Then
                                            For Each oRecipient As Object In oItem.Recipients
                                                UserAnswerData = UserAnswerData + "`" + oRecipient.Address.ToString()
                                                ' The address comparison ignores case. The loop
                                                ' stops at the first hit, so a repeated excluded
                                                ' address lowers the count only once.
                                                If oRecipient.Address.ToString().ToLower() = ExcludeRecipient.ToLower() Then
                                                    nRecipients = nRecipients - 1
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        ' The requested list must have exactly as many entries as
                                        ' the item's remaining recipients, unless aRecipients is
                                        ' "-2". For example, "a;b" against an item with recipients
                                        ' a, b and the excluded c gives 2 = 2 and goes on to the
                                        ' content check.
                                        If (aRecipientsList.Count() = nRecipients AndAlso aRecipientsList.Count() > 0) OrElse aRecipients = "-2" Then
                                            ' The array is sized to the adjusted count. With three
                                            ' recipients and one excluded, it holds indices 0 and
                                            ' 1, matching the entries the next loop keeps.
                                            Dim aItemRecipients(CInt(nRecipients - 1)) As String
                                            Dim idx As Integer = 0
                                            For Each oRecipient As Object In oItem.Recipients
                                                UserAnswerData = UserAnswerData + "`" + oRecipient.Address.ToString()
                                                ' When ExcludeRecipient is empty, every lowercased
                                                ' address differs from it, so every recipient is
                                                ' copied into the array.
                                                If oRecipient.Address.ToString().ToLower() <> ExcludeRecipient.ToLower() Then
                                                    aItemRecipients(idx) = CStr(oRecipient.Address)
                                                    ' In "-2" mode each kept address is shown in an
                                                    ' editable box. bRecipientsOK is never set in that
                                                    ' mode, so the scan moves on to the next item.
                                                    If aRecipients = "-2" Then
                                                        frmTools.FormTools.MsgBoxEditable("Recipient #" + CStr(idx), aItemRecipients(idx), Nothing)
                                                    End If
                                                    idx += 1
                                                End If
                                            Next
                                            ' The final membership test is left to
                                            ' ItemsInListExistInOtherList, which receives the
                                            ' requested list, the item's addresses and the same
                                            ' case flag used for the text filters.
                                            If aRecipients <> "-2" AndAlso WindowsTools.GeneralTools.ItemsInListExistInOtherList(aRecipientsList, aItemRecipients, True, False, bMatchCase, True) Then
                                                bRecipientsOK = True
                                            End If
                                        End If
                                    End If
                                    If bRecipientsOK Then
                                        result = oItem
                                        ' The search stops at the first full match, so later items
                                        ' that also match are never examined.
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            MsgBox(("GetMSOAppointmentMeeting : " + ex.Message), MsgBoxStyle.Exclamation)
            ' After an error, the trace is replaced by the error text, so the caller sees the
            ' failure and not partial data.
            UserAnswerData = "GetMSOAppointmentMeeting : " + ex.Message
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Returns the path of the first existing candidate under the roaming ApplicationData\Microsoft
    ''' folder. If the first name does not exist, it returns the "Signatures" path without checking
    ''' whether that one exists. An empty string comes back only if an exception occurs.
    ''' </summary>
    Public Shared Function GetSignaturesFolder() As String
        Dim result As String = ""

        Try
            Dim sPath As String = ""
            sPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Microsoft\Υπογραφές"
            If Not My.Computer.FileSystem.DirectoryExists(sPath) Then
                sPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Microsoft\Signatures"
            End If
            result = sPath

        Catch ex As Exception
            MsgBox(("GetSignaturesFolder : " + ex.Message), MsgBoxStyle.Exclamation)
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Θέτει flag σε μήνυμα (απλά οπτικό αποτέλεσμα όχι κατάσταση!)
    ''' </summary>
    ''' <param name="olApp">MS outlook app object</param>
    ''' <param name="FolderName">Ο φάκελος από όπου θα θέσει flag</param>
    ''' <param name="MailSubject">Το θέμα του μηνύματος στο οποίο θα κάνει flagging</param>
    Public Sub MailSetFlag(ByVal olApp As Object, ByVal FolderName As String, ByVal MailSubject As String, ByVal ValueToSet As String)
        Dim oNewItem, oFromFolder As Object

        Try
            oNewItem = olApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
            ' If the folder path does not resolve to a folder, the method returns without touching
            ' any item.
            oFromFolder = GetFolderInFolderPath(olApp, FolderName)

            If Not oFromFolder Is Nothing Then
                For Each oNewItem In oFromFolder.Items
                    ' Only the first item whose Subject equals MailSubject is changed; later items
                    ' with the same subject stay as they are.
                    If oNewItem.Subject = MailSubject Then
                        ' ValueToSet must convert with CInt, or the exception ends in the message
                        ' box with nothing saved. Categories are cleared together with the flag,
                        ' and the Save call writes both changes to the store.
                        oNewItem.FlagStatus = CInt(ValueToSet)
                        oNewItem.Categories = ""
                        oNewItem.Save()
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            MsgBox(("MailSetFlag : " + ex.Message), MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Θέτει ένα μήνυμα ως αδιάβαστο ή διαβασμένο
    ''' </summary>
    ''' <param name="olApp">Οbject εφαρμογής </param>
    ''' <param name="FolderName">hierarchy string to specific folder,from root folder 'Mailbox - user_name\' 
    ''' (example:'Mailbox - user_name\Inbox\')</param>
    ''' <param name="MailSubject">Subject του emai message για ανεύρεσή του</param>
    ''' <param name="StatusToSet">true or false</param>
    Public Sub SetMessageUnReadStatus(ByVal olApp As Object, ByVal FolderName As String, ByVal MailSubject As String, ByVal StatusToSet As Boolean)
        Dim oNewItem, oFromFolder As Object

        Try
            oNewItem = olApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
            oFromFolder = GetFolderInFolderPath(olApp, FolderName)

            If Not oFromFolder Is Nothing Then
                For Each oNewItem In oFromFolder.Items
                    ' Only the first item whose subject matches has its UnRead property set.
                    If oNewItem.Subject = MailSubject Then
                        oNewItem.UnRead = StatusToSet
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            MsgBox(("SetMessageUnReadStatus : " + ex.Message), MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Moves email from a folder to another
    ''' </summary>
    ''' <param name="olApp">Outlook Object</param>
    ''' <param name="MailSubject">Subject string of the mail for retrieval</param>
    ''' <param name="FromFolder">hierarchy string to specific folder,from root folder 'Mailbox - user_name\' 
    ''' (example:'Mailbox - user_name\Inbox\')</param>
    ''' <param name="ToFolder">hierarchy string to specific folder,from root folder 'Mailbox - user_name\' 
    ''' (example:'Mailbox - user_name\Inbox\')</param>
    Public Sub MoveMail(ByVal olApp As Object, ByVal MailSubject As String, _
                        ByVal FromFolder As String, ByVal ToFolder As String)
        Dim oNewItem, oFromFolder, oTargetFolder As Object

        Try
            oNewItem = olApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
            oFromFolder = GetFolderInFolderPath(olApp, FromFolder)
            oTargetFolder = GetFolderInFolderPath(olApp, ToFolder)

            ' Both paths must resolve, or nothing is moved.
            If Not oFromFolder Is Nothing AndAlso Not oTargetFolder Is Nothing Then
                For Each oNewItem In oFromFolder.Items
                    If oNewItem.Subject = MailSubject Then
                        'moves the email message into the to folder 
                        oNewItem.Move(oTargetFolder)
                        ' The loop stops right after Move, since the moved item leaves the
                        ' collection being enumerated and only the first match is wanted.
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            MsgBox(("OutlookTools.MoveMail : " + ex.Message), MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Opens existing email in the requested folder
    ''' </summary>
    ''' <param name="olApp">MS Outlook object application</param>
    ''' <param name="MailSubject">Subject string of email query</param>
    ''' <param name="FromFolder">hierarchy string to specific folder,from root folder 'Mailbox - user_name\' 
    ''' (example:'Mailbox - user_name\Inbox\')</param>
    Public Sub OpenMail(ByVal olApp As Object, ByVal MailSubject As String, _
                        ByVal FromFolder As String)
        Dim oItem, oFromFolder As Object

        Try
            oItem = olApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
            oFromFolder = GetFolderInFolderPath(olApp, FromFolder)

            If Not oFromFolder Is Nothing Then
                For Each oItem In oFromFolder.Items
                    If oItem.Subject = MailSubject Then
                        ' Display opens the item in its own Outlook window. Only the first item
                        ' whose subject matches is opened.
                        oItem.Display() 'opens the email message
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox(("OutlookTools.OpenMail : " + ex.Message), MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
