' Searches one Outlook folder for mail items whose subject and recipients match the given filters,
' then tests one chosen property of each matching item against an expected value.
' GetFolderInFolderPath resolves the folder, and each item is wrapped in a Redemption SafeMailItem
' so that the recipient fields can be read. The code then branches on the MailProperties value.
' PropertyChecked gathers a pipe-and-comma trace of everything read. The value "-2" in
' ValueToCheck makes most cases show the value in a message box instead of comparing it.
Imports System.Runtime.InteropServices
Imports CheckersLS
Imports frmTools
Imports WindowsTools
Imports outlook = Microsoft.Office.Interop.Outlook

Partial Public Class OutlookTools
    ''' <summary>
    ''' Returns True if any matching item passes the check. Result is never set back to False, so
    ''' one hit stays even though later items are still scanned and logged. PropertyChecked is
    ''' appended to rather than cleared, except when the folder is missing or an exception occurs;
    ''' in those cases it is overwritten.
    ''' </summary>
    Public Function CheckMailProperty(olApp As Object, FolderName As String, MailTo As String, MailSubject As String,
                                      MailProperty As MailProperties, ValueToCheck As String,
                                      Optional ByVal CheckToAndSubjectLike As Boolean = False,
                                      Optional ByRef PropertyChecked As String = "") As Boolean
        Dim Result As Boolean = False
        Try
            ' Without an application object there is nothing to search, so the function returns
            ' False and leaves PropertyChecked untouched.
            If olApp Is Nothing Then
                Return Result
            End If
            Dim olMsg As Object = olApp.CreateItem(outlook.OlItemType.olMailItem)
            Dim NewMsg As Object  'Add outlook items object 
            Dim I As Integer
            Dim MailFolder As Object = GetFolderInFolderPath(olApp, FolderName)
            ' Logs "folder not found" and returns False without scanning anything.
            If MailFolder Is Nothing Then
                PropertyChecked = "folder not found"
            Else
                Dim olSelectedMail As Object = CreateObject("Redemption.SafeMailItem")
                For Each NewMsg In MailFolder.Items
                    ' Every item's subject is logged before filtering, so the trace lists the
                    ' whole folder, not only the matches.
                    PropertyChecked &= "|" & NewMsg.Subject & ","

                    Dim NewMsgSubjectCondition As Boolean
                    ' The value "-1" accepts any subject. Otherwise the subject must be exactly
                    ' equal, or must fit the VB Like pattern when CheckToAndSubjectLike is set.
                    ' For example, "Report*" matches "Report May" only in Like mode; in exact mode
                    ' it matches only a subject that is literally "Report*".
                    If MailSubject <> "-1" Then
                        If CheckToAndSubjectLike OrElse NewMsg.Subject <> MailSubject Then
                            If CheckToAndSubjectLike Then
                                NewMsgSubjectCondition = NewMsg.Subject Like MailSubject
                            Else
                                NewMsgSubjectCondition = False
                            End If
                        Else
                            NewMsgSubjectCondition = True
                        End If
                    Else
                        NewMsgSubjectCondition = True
                    End If

                    If NewMsgSubjectCondition Then
                        olSelectedMail.item = NewMsg
                        PropertyChecked &= olSelectedMail.To & ","


                        Dim ToCondition As Boolean
                        If MailTo <> "-1" Then
                            If CheckToAndSubjectLike OrElse olSelectedMail.To <> MailTo Then
                                If olSelectedMail.To <> "'" & MailTo & "'" Then
                                    If CheckToAndSubjectLike AndAlso olSelectedMail.To Like MailTo Then
                                        ToCondition = True
                                    Else
                                        ToCondition = olSelectedMail.To Like "'*" & MailTo & "*'"
                                    End If
                                Else
                                    ToCondition = True
                                End If
                            Else
                                ToCondition = True
                            End If
                        Else
                            ToCondition = True
                        End If
                        'ToConditionOk

                        If ToCondition Then
                            ' Each case logs the value it reads before comparing it. Branches that
                            ' test for "-2" only display the value and leave Result as it was.
                            Select Case MailProperty
                                ' For ReceiveOnly, passing the subject and recipient filters is
                                ' enough.
                                Case MailProperties.ReceiveOnly
                                    Result = True
                                Case MailProperties.MainText
                                    PropertyChecked &= NewMsg.Body & ","
                                    If ValueToCheck = "-2" Then
                                        MsgBox(NewMsg.Body)
                                    ElseIf NewMsg.Body.Contains(ValueToCheck) Then
                                        Result = True
                                    End If
                                Case MailProperties.MailCC
                                    PropertyChecked &= olSelectedMail.CC & ","
                                    If ValueToCheck = "-2" Then
                                        MsgBox(olSelectedMail.CC)
                                    ElseIf olSelectedMail.CC = ValueToCheck OrElse olSelectedMail.CC = "'" & ValueToCheck & "'" Then
                                        Result = True
                                    End If
                                Case MailProperties.Importance
                                    PropertyChecked &= NewMsg.Importance & ","
                                    If ValueToCheck = "-2" Then
                                        MsgBox(NewMsg.Importance)
                                    ElseIf NewMsg.Importance = CInt(ValueToCheck) Then
                                        Result = True
                                    End If
                                Case MailProperties.Attachment
                                    PropertyChecked &= NewMsg.Attachments.Count & ","
                                    ' Items without attachments never pass this case, not even in
                                    ' "-2" display mode. ValueToCheck is split into a list of
                                    ' expected names.
                                    If NewMsg.Attachments.Count > 0 Then
                                        Dim ValuesForCheck As String() = StringTools.GetItemsFromString(ValueToCheck, ",", """")

                                        Dim AttachmentsList(NewMsg.Attachments.Count - 1) As String
                                        If ValueToCheck = "-2" Then
                                            MsgBox("Πλήθος συνημμένων : " & NewMsg.Attachments.Count, MsgBoxStyle.Information)
                                        End If
                                        ' The Outlook Attachments collection is 1-based, so I - 1
                                        ' fills the zero-based array, which was sized to Count.
                                        For I = 1 To NewMsg.Attachments.Count
                                            AttachmentsList(I - 1) = NewMsg.Attachments(I).FileName
                                            PropertyChecked &= AttachmentsList(I - 1) & ","
                                            If ValueToCheck = "-2" Then
                                                MsgBox("#" & I & " : " & NewMsg.Attachments(I).FileName, MsgBoxStyle.Information)
                                            End If
                                        Next
                                        ' Whether the expected names and the actual file names
                                        ' count as a match is decided entirely by GeneralTools,
                                        ' using the flag arguments shown.
                                        If WindowsTools.GeneralTools.ItemsInListExistInOtherList(ValuesForCheck, AttachmentsList, False, True, False, False) Then
                                            Result = True
                                        End If
                                    End If
                                Case MailProperties.AttachmentsCount
                                    PropertyChecked &= NewMsg.Attachments.Count & ","
                                    If ValueToCheck = "-2" Then
                                        MsgBox("Πλήθος συνημμένων : " & NewMsg.Attachments.Count, MsgBoxStyle.Information)
                                    ElseIf NewMsg.Attachments.Count = CInt(ValueToCheck) Then
                                        Result = True
                                    End If
                                Case MailProperties.FlagStatus
                                    PropertyChecked &= NewMsg.FlagStatus & ","
                                    If ValueToCheck = "-2" Then
                                        MsgBox("FlagStatus : " & NewMsg.FlagStatus, MsgBoxStyle.Information)
                                    ElseIf NewMsg.FlagStatus = CInt(ValueToCheck) Then
                                        Result = True
                                    End If
                                Case MailProperties.UnReadStatus
                                    PropertyChecked &= NewMsg.UnRead & ","
                                    ' This case has no "-2" display branch. ValueToCheck must be
                                    ' convertible by CBool, such as "True", "False" or a number;
                                    ' otherwise the Catch runs.
                                    If NewMsg.UnRead = CBool(ValueToCheck) Then
                                        Result = True
                                    End If
                                Case MailProperties.MailBCC
                                    PropertyChecked &= olSelectedMail.BCC & ","
                                    If ValueToCheck = "-2" Then
                                        FormTools.MsgBoxEditable("BCC", olSelectedMail.BCC.ToString(), Nothing)
                                    ElseIf olSelectedMail.BCC = ValueToCheck OrElse olSelectedMail.BCC = "'" & ValueToCheck & "'" Then
                                        Result = True
                                    End If
                                Case MailProperties.ReadReceiptRequested
                                    PropertyChecked &= olSelectedMail.ReadReceiptRequested & ","
                                    ' Each Case block has its own scope, which is why
                                    ' ValueToCheckBoolean can be declared again in the next case.
                                    Dim ValueToCheckBoolean As Boolean = CBool(ValueToCheck)
                                    If olSelectedMail.ReadReceiptRequested = ValueToCheckBoolean Then
                                        Result = True
                                    End If
                                Case MailProperties.DeliveryReportRequested
                                    PropertyChecked &= olSelectedMail.OriginatorDeliveryReportRequested & ","
                                    Dim ValueToCheckBoolean As Boolean = CBool(ValueToCheck)
                                    If olSelectedMail.OriginatorDeliveryReportRequested = ValueToCheckBoolean Then
                                        Result = True
                                    End If
                                Case MailProperties.MessageClass
                                    ' The message class is compared as exact text, for example
                                    ' "IPM.Note".
                                    PropertyChecked &= olSelectedMail.MessageClass.ToString() & ","
                                    If olSelectedMail.MessageClass.ToString() = ValueToCheck Then
                                        Result = True
                                    End If
                                Case MailProperties.DueDate
                                    PropertyChecked &= NewMsg.TaskDueDate.ToString() & ","
                                    If ValueToCheck = "-2" Then
                                        FormTools.MsgBoxEditable("Due Date", NewMsg.TaskDueDate.ToString(), Nothing)
                                    ElseIf WindowsTools.GeneralTools.IsDateTimeInRange(CDate(NewMsg.TaskDueDate), ValueToCheck, True) Then
                                        Result = True
                                    End If
                            End Select
                        End If
                    End If
                Next
            End If
            ' Drops the local references once the scan completes normally; the Catch path skips
            ' this step.
            olMsg = Nothing
            NewMsg = Nothing
            MailFolder = Nothing
        Catch ex As Exception
            ' Any COM or conversion error shows a message box and replaces the whole trace with
            ' the error text. Result keeps whatever was set before the failure, so a match found
            ' earlier still returns True.
            MsgBox("CheckMailProperty : " & ex.Message)
            PropertyChecked = "CheckMailProperty : " & ex.Message
        End Try

        Return Result

    End Function



End Class
