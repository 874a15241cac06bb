' Code-behind handlers for one part of the control panel form: opening the student instructions
' document in Word, choosing a default save folder, opening a help page, and keeping three "free"
' checkboxes in step with their matching edu-plan combo boxes. Each checkbox and combo pair uses
' two Boolean guard fields, so that when one control changes the other in code, the second
' control's handler does not push the change back.
Imports frmTools
Imports cTools
Imports galtaNix
Imports GMAppObjs
Imports SMTools
Imports sTools.clsTools
Imports Microsoft.Office.Interop
Imports Microsoft.Office

Partial Public Class CenterControlPanelForm
    Inherits frmTools.BaseResizerForm

    Private Sub StudentInstructionsDocumentEditButton_Click(sender As Object, e As EventArgs) Handles StudentInstructionsDocumentEditButton.Click

        ' Takes the document name from the first row of tblGMAPP_Params and removes every "<cc>"
        ' marker. A DBNull cell gives an empty name, so the path ends in "\" and the file check
        ' fails.
        Dim StudentInstructionsDocument = GMApplication.myApp.AppDS.Tables("tblGMAPP_Params")(0)("InstructionsDocumentName").ToString.Replace("<cc>", "")

        Dim instructionspath As String = GMApplication.myApp.EssentialsPath & "\" & StudentInstructionsDocument

        Dim test = My.Computer.FileSystem.FileExists(instructionspath)

        If My.Computer.FileSystem.FileExists(instructionspath) Then

            Cursor = Cursors.WaitCursor

            Try
                ' Each click starts its own Word instance. Word is shown only after the document
                ' has opened, and a failure from Word or Open is reported in a message box.
                Dim wapp As New Word.ApplicationClass
                Dim newDoc As Word.Document
                newDoc = wapp.Documents.Open(instructionspath)

                wapp.Visible = True
            Catch ex As Exception
                Cursor = Cursors.Default
                MsgBox("StudentInstructionsDocumentEditButton_Click : " & ex.Message, MsgBoxStyle.Exclamation)
            End Try

            ' This runs on both the success and the failure path, so the wait cursor never stays
            ' on.
            Cursor = Cursors.Default

        Else
            MsgBox("Δεν ήταν δυνατό να βρεθεί το έγγραφο οδηγιών.", MsgBoxStyle.Exclamation)

        End If

    End Sub

    Private Sub StudentInstructionDefaultSaveFolderChooseButton_Click(sender As Object, e As EventArgs) Handles StudentInstructionDefaultSaveFolderChooseButton.Click

        ' When the text box holds an existing folder, the dialog starts there. Otherwise its root
        ' is set to the Desktop.
        If My.Computer.FileSystem.DirectoryExists(StudentInstructionDefaultSaveFolder.Text) Then
            FolderBrowserDialogCustomGUI.SelectedPath = StudentInstructionDefaultSaveFolder.Text
        Else
            FolderBrowserDialogCustomGUI.RootFolder = Environment.SpecialFolder.Desktop
        End If

        FolderBrowserDialogCustomGUI.ShowNewFolderButton = True
        If FolderBrowserDialogCustomGUI.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            StudentInstructionDefaultSaveFolder.Text = FolderBrowserDialogCustomGUI.SelectedPath
        End If

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Passes the raw cell from the first row of tblGMApp_HelpParams as the page to open.
        GMApplication.OpenGartaNixPageInMembersArea(GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams")(0)("WhatIsStudentInstructionsOptions"))
    End Sub

    Private Sub FreeCert_CheckedChanged(sender As Object, e As EventArgs) Handles FreeCert.CheckedChanged
        ' Checking FreeCert sets EduPlanCert to index -1, which clears its selection; unchecking
        ' selects index 0, the first item. Either change raises EduPlanCert_SelectedValueChanged,
        ' and the guard flag makes it skip, so FreeCert is not unchecked again straight away.
        If Not DisableFreeCertCheckChanged Then
            DisableEduPlanCertSelectedValueChanged = True
            If FreeCert.Checked Then
                EduPlanCert.SelectedIndex = -1
            Else
                EduPlanCert.SelectedIndex = 0
            End If
            DisableEduPlanCertSelectedValueChanged = False
        End If
    End Sub

    Private Sub EduPlanCert_SelectedValueChanged(sender As Object, e As EventArgs) Handles EduPlanCert.SelectedValueChanged
        ' When the user picks a certificate, FreeCert is cleared. The guard stops
        ' FreeCert_CheckedChanged from then forcing the combo back to index 0.
        If Not DisableEduPlanCertSelectedValueChanged Then
            DisableFreeCertCheckChanged = True
            FreeCert.Checked = False
            DisableFreeCertCheckChanged = False
        End If
    End Sub

    Private Sub EduPlanLevel_SelectedValueChanged(sender As Object, e As EventArgs) Handles EduPlanLevel.SelectedValueChanged
        ' Same guard pattern as the certificate pair, applied to the level controls.
        If Not DisableEduPlanLevelSelectedValueChanged Then
            DisableFreeLevelCheckChanged = True
            FreeLevel.Checked = False
            DisableFreeLevelCheckChanged = False
        End If
    End Sub

    Private Sub FreeLevel_CheckedChanged(sender As Object, e As EventArgs) Handles FreeLevel.CheckedChanged
        ' Checking FreeLevel clears the level selection (index -1); unchecking it selects the
        ' first level.
        If Not DisableFreeLevelCheckChanged Then
            DisableEduPlanLevelSelectedValueChanged = True
            If FreeLevel.Checked Then
                EduPlanLevel.SelectedIndex = -1
            Else
                EduPlanLevel.SelectedIndex = 0
            End If
            DisableEduPlanLevelSelectedValueChanged = False

        End If

    End Sub

    Private Sub EduPlanTarget_SelectedValueChanged(sender As Object, e As EventArgs) Handles EduPlanTarget.SelectedValueChanged
        ' Same guard pattern, applied to the target controls.
        If Not DisableEduPlanTargetSelectedValueChanged Then
            DisableFreeTargetCheckChanged = True
            FreeTarget.Checked = False
            DisableFreeTargetCheckChanged = False
        End If
    End Sub

    Private Sub FreeTarget_CheckedChanged(sender As Object, e As EventArgs) Handles FreeTarget.CheckedChanged
        ' Checking FreeTarget clears the target selection; unchecking it selects index 0.
        If Not DisableFreeTargetCheckChanged Then
            DisableEduPlanTargetSelectedValueChanged = True
            If FreeTarget.Checked Then
                EduPlanTarget.SelectedIndex = -1
            Else
                EduPlanTarget.SelectedIndex = 0
            End If
            DisableEduPlanTargetSelectedValueChanged = False

        End If

    End Sub


End Class
