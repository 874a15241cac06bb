''' <summary>
''' A manual test harness for the student session workflow. TestForm_Load builds the shared Security
''' object, LogInStudent_Click creates myStudent and starts its session with that Security, and the
''' other buttons update, pause, resume, close or record educational objects in that session. Every
''' session handler except login returns early while myStudent is Nothing, so login has to come
''' first. The four record handlers read the same combo and text boxes and differ only in the
''' EduObjectLevels value they pass; only the root handler checks EduObjectRestrictionsOk first.
''' Results are shown in message boxes, and failures show the text from GetErrorMessage.
''' </summary>
Public Class TestForm

    ''' <summary>
    ''' Groups the same six values that the record handlers read from the form's controls, with one
    ''' field for each control.
    ''' </summary>
    Private Structure eduObjectDataToRecord
        Dim cboEnotitaID As Integer
        Dim cboSubCategoryID As Integer
        Dim cboTestID As Integer
        Dim Info As String
        Dim EstSeconds As Integer
        Dim EduObjectType As Integer
    End Structure

    ''' <summary>
    ''' Stays Nothing until the first login; each session handler tests it before use.
    ''' </summary>
    Private myStudent As oldStudent
    ''' <summary>
    ''' Created in TestForm_Load and handed to InitializeOldStudent at login. Load runs before any
    ''' button can be clicked, so it is set by then.
    ''' </summary>
    Private Security As sTools.Security
    Private Sub LogInStudent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogInStudent.Click
        ' Each click builds a fresh instance and replaces myStudent, so later handlers act on the
        ' most recent login.
        myStudent = New oldStudent("05005205005<4F4F5105105005104F50", "11<b11012210<0100110110[020`00100111111=1=12001", "0010F0U0010340V0K11ZY0G051049", "http://203.0.113.10/~example/IP_Dates/ip.php")
        ' The order is construct, initialize with Security, set the credentials, then
        ' SessionStart. SessionStart is last because it is the call whose result decides the
        ' message.
        myStudent.InitializeOldStudent(Security, 30, "05005205005<4F4F5105105005104F50", "11<b11012210<0100110110[020`00100111111=1=12001", "0010F0U0010340V0K11ZY0G051049", "http://203.0.113.10/~example/IP_Dates/ip.php", "00105105400100104<5<:04Z4<51049", False, "", False)
        myStudent.RequestUsernamePassword(False, "demo.student", "<PASSWORD>")

        If myStudent.SessionStart() Then
            MsgBox("Ο μαθητής συνδέθηκε με επιτυχία", MsgBoxStyle.Information)
        Else

            MsgBox(myStudent.GetErrorMessage(), MsgBoxStyle.Critical)

        End If
    End Sub

    Private Sub LogOutStudent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogOutStudent.Click
        ' Before any login this returns silently instead of showing an error.
        If myStudent Is Nothing Then Exit Sub
        ' myStudent is not reset after closing, so the other buttons still call into this closed
        ' instance.
        If myStudent.SessionClose(True) Then
            MsgBox("Ο μαθητής αποσυνδέθηκε με επιτυχία", MsgBoxStyle.Information)
        Else
            MsgBox(myStudent.GetErrorMessage(), MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub NewRootEduObject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewRootEduObject.Click
        If myStudent Is Nothing Then Exit Sub

        Dim eduObjectTypeID As Integer
        ' Val reads only the leading number and yields 0 for empty or non-numeric text, and Int
        ' rounds down. For example, "12abc" gives 12, "" gives 0 and "-2.5" gives -3.
        Dim enotitaID As Integer = Int(Val(cboEnotitaID.Text))
        Dim subCategoryID As Integer = Int(Val(cboSubCategoryID.Text))
        eduObjectTypeID = Int(Val(cboEduObjectTypeID.Text))
        Dim testID As Integer = Int(Val(cboTestID.Text))

        ' Only the root level is gated by this check. On refusal the message box has no Critical
        ' style, unlike the other failure paths.
        If myStudent.EduObjectRestrictionsOk(enotitaID, _
                                             subCategoryID, _
                                             eduObjectTypeID, _
                                             testID) Then


            ' The control texts are parsed again here rather than reusing the locals. Nothing
            ' changes them between the two reads on the UI thread, so the checked values are the
            ' ones recorded.
            If myStudent.SessionRecordEduObjectStartThread(Int(Val(cboEnotitaID.Text)), _
                                                            Int(Val(cboSubCategoryID.Text)), _
                                                            Int(Val(cboTestID.Text)), _
                                                            Info.Text, _
                                                            Int(Val(EstSeconds.Text)), _
                                                           Int(Val(cboEduObjectTypeID.Text)), _
                                                           oldStudent.EduObjectLevels.root, _
                                                           "") Then


            Else

                ' A successful start shows no message; only failure is reported.
                MsgBox(myStudent.GetErrorMessage(), MsgBoxStyle.Critical)
            End If


        Else
            ' Shows the reason EduObjectRestrictionsOk gave for rejecting these IDs.
            MsgBox(myStudent.GetErrorMessage())
        End If


    End Sub


    Private Sub UpdateSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateSession.Click
        If myStudent Is Nothing Then Exit Sub

        Dim serverDateTimeCurrent As Date

        ' Passes a Date that still holds its default value and returns False on failure, so only
        ' the Boolean result decides the message.
        If myStudent.SessionUpdate(serverDateTimeCurrent, False) Then
            MsgBox("Το session ενημερώθηκε με επιτυχία.", MsgBoxStyle.Information)

        Else
            MsgBox(myStudent.GetErrorMessage(), MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub NewSubEduObject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewSubEduObject.Click
        If myStudent Is Nothing Then Exit Sub
        ' Unlike the root handler, this skips EduObjectRestrictionsOk and asks for sub_object
        ' straight away.
        If myStudent.SessionRecordEduObjectStartThread(Int(Val(cboEnotitaID.Text)), _
                                                       Int(Val(cboSubCategoryID.Text)), _
                                                       Int(Val(cboTestID.Text)), _
                                                       Info.Text, _
                                                       Int(Val(EstSeconds.Text)), _
                                                       Int(Val(cboEduObjectTypeID.Text)), _
                                                       oldStudent.EduObjectLevels.sub_object, _
                                                       "") Then


        Else

            MsgBox(myStudent.GetErrorMessage(), MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub NewParentEduObject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewParentEduObject.Click
        If myStudent Is Nothing Then Exit Sub
        ' Same inputs as the other record handlers, differing only in the parent level.
        If myStudent.SessionRecordEduObjectStartThread(Int(Val(cboEnotitaID.Text)), _
                                                      Int(Val(cboSubCategoryID.Text)), _
                                                      Int(Val(cboTestID.Text)), _
                                                      Info.Text, _
                                                      Int(Val(EstSeconds.Text)), _
                                                      Int(Val(cboEduObjectTypeID.Text)), _
                                                      oldStudent.EduObjectLevels.parent, _
                                                      "") Then


        Else

            MsgBox(myStudent.GetErrorMessage(), MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub NewSameLevelEduObject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewSameLevelEduObject.Click
        If myStudent Is Nothing Then Exit Sub
        ' Same inputs again, with same_level as the only difference.
        If myStudent.SessionRecordEduObjectStartThread(Int(Val(cboEnotitaID.Text)), _
                                                      Int(Val(cboSubCategoryID.Text)), _
                                                      Int(Val(cboTestID.Text)), _
                                                      Info.Text, _
                                                      Int(Val(EstSeconds.Text)), _
                                                      Int(Val(cboEduObjectTypeID.Text)), _
                                                      oldStudent.EduObjectLevels.same_level, _
                                                      "") Then


        Else

            MsgBox(myStudent.GetErrorMessage(), MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub PauseSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PauseSession.Click
        If myStudent Is Nothing Then Exit Sub
        ' SessionPause and SessionResume are meant as a pair, with the session status reported
        ' after each call.
        If myStudent.SessionPause() Then
            MsgBox("Η παύση έγινε με επιτυχία.", MsgBoxStyle.Information)

        Else
            MsgBox(myStudent.GetErrorMessage(), MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub ResumeSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResumeSession.Click
        If myStudent Is Nothing Then Exit Sub

        If myStudent.SessionResume() Then
            MsgBox("Η επανέναρξη έγινε με επιτυχία.", MsgBoxStyle.Information)

        Else
            MsgBox(myStudent.GetErrorMessage(), MsgBoxStyle.Critical)
        End If

    End Sub

    Private Sub Info_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Info.LostFocus
    End Sub

    Private Sub TestForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Takes four encoded strings plus a choice from the mySQLServers enumeration and a Boolean
        ' flag.
        Dim mysql As New sTools.mySQLServer("05005205005<4F4F5105105005104F50", _
                                           "11<b11012210<0100110110[020`00100111111=1=12001", _
                                           "0010F0U0010340V0K11ZY0G051049", _
                                           "00105105400100104<5<:04Z4<51049", _
                                           sTools.mySQLServer.mySQLServers.sql02, _
                                           False)

        Dim objPass As New sTools.Encrypt("00105105400100104<5<:04Z4<51049")

        Security = New sTools.Security

        ' The table names come first, then the "oldStudent" name, then the same four encoded
        ' strings that the login passes to oldStudent.
        Security.SetTables("tblProductCodesGlobal", _
                           "tblProductCodesStatistics", _
                           "tblAvailableProducts", _
                           "tblPCsRecorded", _
                           "tblProductsGeneralSetupParams", _
                           "tblConcurrentProductCodes", _
                           "oldStudent", _
                           "05005205005<4F4F5105105005104F50", _
                           "11<b11012210<0100110110[020`00100111111=1=12001", _
                           "0010F0U0010340V0K11ZY0G051049", _
                           "00105105400100104<5<:04Z4<51049")


        ' Set before any login, so the session calls made with this Security see the web-page-only
        ' date/time setting.
        Security.UseOnlyWebPageForDateTime = True
        ' Supplies the registry key paths that Security uses.
        Security.SetRegKeys("Software\GartaNix", "Software\GartaNix\AvailableProducts")


    End Sub

    Private Sub ShowReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowReport.Click

        ' Works without myStudent: the first three arguments are empty strings, followed by a
        ' fixed label and the ViewedBySM mode.
        Dim aNewForm As New StudentReport("", "", "", "ΔΟΚΙΜΑΣΤΙΚΟΣ", StudentReport.ReportModes.ViewedBySM)
        aNewForm.Show()
        ' Maximizing after Show resizes the window once it is already on screen.
        aNewForm.WindowState = FormWindowState.Maximized

    End Sub
End Class
