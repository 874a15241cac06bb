''' <summary>
''' Shows a dialog of extra study options and reports the user's choices back to the caller. The
''' constructor only stores, for each option, a code that decides whether the user may change it,
''' plus the value to show first. The Load handler turns these into control states and binds the
''' three combo boxes to tables of the shared DataSet. After the dialog closes, the caller checks
''' OkButtonPressed and reads the results through GetFormOptions. The OK button also writes the
''' help-video settings straight into the caller's DataSet. Each of the three combo boxes is paired
''' with a "Free" check box through guard flags, so that their change handlers do not keep
''' triggering each other.
''' </summary>
Public Class AthinaExtraOptionsForm : Inherits frmTools.BaseResizerForm

    ''' <summary>
    ''' Set to True only in OkButton_Click. Closing the form any other way leaves it False.
    ''' GetFormOptions does not look at it, so the caller must check it to tell OK from cancel.
    ''' </summary>
    Public OkButtonPressed As Boolean

    ''' <summary>
    ''' Codes that decide how an option is shown. For ForceEduPlanOption and the three video
    ''' options, -1 means the user may change it, 1 means checked and locked, and 2 means unchecked
    ''' and locked; any other value leaves the designer state. For FixedCert, FixedLevel and
    ''' FixedTarget, -1 means the user may choose, and any other value is an ID that is selected and
    ''' locked.
    ''' </summary>
    Dim ForceEduPlanOption As Integer
    Dim FixedCert As Integer
    Dim FixedLevel As Integer
    Dim FixedTarget As Integer
    Dim VideoLessonsEnabledOption As Integer
    Dim LessonsVideoAnswersEnabledOption As Integer
    Dim ExamTestsVideoAnswersEnabledOption As Integer

    ''' <summary>
    ''' -2 and -1 make the check box editable, 0 hides the whole option, and 1 and 2 show the passed
    ''' value locked. Only the negative codes let GetFormOptions report a new value.
    ''' </summary>
    Dim FastTrackEnabledOption As Integer

    ''' <summary>
    ''' Values shown at start when an option is editable. For the FixedXSelected fields, -1 means no
    ''' selection with Free checked, 0 means Free checked, and any other value is the ID to select
    ''' in the combo box.
    ''' </summary>
    Dim ForceEduPlanSelected As Boolean
    Dim FixedCertSelected As Integer
    Dim FixedLevelSelected As Integer
    Dim FixedTargetSelected As Integer
    Dim VideoLessonsEnabledOptionSelected As Boolean
    Dim LessonsVideoAnswersEnabledOptionSelected As Boolean
    Dim ExamTestsVideoAnswersEnabledOptionSelected As Boolean
    Dim FastTrackEnabledOptionSelected As Integer

    ''' <summary>
    ''' Holds the caller's DataSet object, not a copy. OkButton_Click writes into row 0 of its
    ''' help-videos table, so the caller sees those edits without calling GetFormOptions.
    ''' </summary>
    Dim UserParamsDS As DataSet
    ''' <summary>
    ''' Supplies the items ("Value"/"Text" columns) for the three help-video behavior combo boxes.
    ''' </summary>
    Dim tblGMApp_HelpVideosBehaviors As DataTable
    Dim CertsDT As DataTable
    Dim LevelsDT As DataTable
    Dim TargetsDT As DataTable

    ''' <summary>
    ''' Guard flags for the three combo/Free pairs. Before a handler changes its partner control it
    ''' sets the partner's flag, so the partner's handler skips its work. It clears the flag
    ''' afterwards. All six flags start False.
    ''' </summary>
    Dim DisableEduPlanCertSelectedValueChanged As Boolean
    Dim DisableFreeCertCheckChanged As Boolean
    Dim DisableEduPlanLevelSelectedValueChanged As Boolean
    Dim DisableFreeLevelCheckChanged As Boolean
    Dim DisableEduPlanTargetSelectedValueChanged As Boolean
    Dim DisableFreeTargetCheckChanged As Boolean

    ''' <summary>
    ''' These use the same codes as FastTrackEnabledOption (-2/-1 editable, 0 hidden, 1/2 locked).
    ''' The Checked values are what SetValue shows and what GetFormOptions returns when the option
    ''' is not editable.
    ''' </summary>
    Dim CrossEnotitesTestsEnabled As Integer
    Dim CrossEnotitesTestsChecked As Integer
    Dim RealExamSimEnabled As Integer
    Dim RealExamSimChecked As Integer

    ''' <summary>
    ''' Only copies the arguments into fields and prepares the resizer; no control is set from them
    ''' until Load runs. The ByRef Integer arguments are only read here, and changed values come
    ''' back through GetFormOptions instead.
    ''' </summary>
    Public Sub New(ByVal ForceEduPlan As Integer, ByVal FixedCert As Integer, ByVal FixedLevel As Integer, ByVal FixedTarget As Integer, ByVal VideoLessonsEnabled As Integer, ByVal LessonsVideoAnswersEnabled As Integer, ByVal ExamTestsVideoAnswersEnabled As Integer, ByVal FastTrackEnabled As Integer, ByVal ForceEduPlanSelected As Boolean, ByVal FixedCertSelected As Integer, ByVal FixedLevelSelected As Integer, ByVal FixedTargetSelected As Integer, VideoLessonsEnabledSelected As Boolean, ByVal LessonsVideoAnswersEnabledSelected As Boolean, ByVal ExamTestsVideoAnswersEnabledSelected As Boolean, ByRef FastTrackEnabledSelected As Integer, ByVal CrossEnotitesTestsEnabled As Integer, ByRef CrossEnotitesTestsChecked As Integer, ByVal RealExamSimEnabled As Integer, ByRef RealExamSimChecked As Integer, ByRef UserParamsDS As DataSet, ByRef tblGMApp_HelpVideosBehaviors As DataTable)
        MyBase.New(50, False, False)

        ' This call is required by the designer.
        InitializeComponent()

        ForceEduPlanOption = ForceEduPlan
        Me.FixedCert = FixedCert
        Me.FixedLevel = FixedLevel
        Me.FixedTarget = FixedTarget
        VideoLessonsEnabledOption = VideoLessonsEnabled
        LessonsVideoAnswersEnabledOption = LessonsVideoAnswersEnabled
        ExamTestsVideoAnswersEnabledOption = ExamTestsVideoAnswersEnabled

        FastTrackEnabledOption = FastTrackEnabled

        Me.CrossEnotitesTestsEnabled = CrossEnotitesTestsEnabled
        Me.RealExamSimEnabled = RealExamSimEnabled

        Me.ForceEduPlanSelected = ForceEduPlanSelected
        Me.FixedCertSelected = FixedCertSelected
        Me.FixedLevelSelected = FixedLevelSelected
        Me.FixedTargetSelected = FixedTargetSelected
        VideoLessonsEnabledOptionSelected = VideoLessonsEnabledSelected
        LessonsVideoAnswersEnabledOptionSelected = LessonsVideoAnswersEnabledSelected
        ExamTestsVideoAnswersEnabledOptionSelected = ExamTestsVideoAnswersEnabledSelected
        FastTrackEnabledOptionSelected = FastTrackEnabledSelected

        Me.CrossEnotitesTestsChecked = CrossEnotitesTestsChecked
        Me.RealExamSimChecked = RealExamSimChecked

        Me.UserParamsDS = UserParamsDS
        Me.tblGMApp_HelpVideosBehaviors = tblGMApp_HelpVideosBehaviors

        OkButtonPressed = False


        Me.DisableEduPlanCertSelectedValueChanged = False
        Me.DisableEduPlanLevelSelectedValueChanged = False
        Me.DisableEduPlanTargetSelectedValueChanged = False
        Me.DisableFreeCertCheckChanged = False
        Me.DisableFreeLevelCheckChanged = False
        Me.DisableFreeTargetCheckChanged = False

        ' Runs after InitializeComponent, so the designer controls already exist when the resizer
        ' is given a white background and loads them.
        Me.myResizer.SetBackgroundImage(Me.myResizer.CreateBlankBackground(Brushes.White))

        Me.myResizer.LoadControls()

    End Sub

    Private Sub AthinaExtraOptionsForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Any exception stops the setup at that point. Later controls keep their designer state,
        ' a message is shown and the OK button is disabled.
        Try
            ' Binding comes before the selection code below because SelectedValue lookups need
            ' ValueMember "ID". When a table is missing, a warning is shown and the combo box
            ' keeps its designer items. Any SelectedValueChanged raised during binding unchecks
            ' the matching Free box through its handler, and the code below sets the Free boxes
            ' again afterwards.
            If (Me.UserParamsDS IsNot Nothing) AndAlso (Me.UserParamsDS.Tables.Contains("tblCerts")) Then
                Me.EduPlanCert.DataSource = Me.UserParamsDS.Tables("tblCerts")
                Me.EduPlanCert.DisplayMember = "CertName"
                Me.EduPlanCert.ValueMember = "ID"
            Else
                MsgBox("Δεν βρέθηκαν οι επιλογές για τις πιστοποιήσεις. Χρησιμοποιούνται οι ενσωματωμένες", MsgBoxStyle.Exclamation)
            End If
            If (Me.UserParamsDS IsNot Nothing) AndAlso (Me.UserParamsDS.Tables.Contains("tblStudentLevels")) Then
                Me.EduPlanLevel.DataSource = Me.UserParamsDS.Tables("tblStudentLevels")
                Me.EduPlanLevel.DisplayMember = "StudentLevelName"
                Me.EduPlanLevel.ValueMember = "ID"
            Else
                MsgBox("Δεν βρέθηκαν οι επιλογές για τα επίπεδα. Χρησιμοποιούνται οι ενσωματωμένες", MsgBoxStyle.Exclamation)
            End If
            If (Me.UserParamsDS IsNot Nothing) AndAlso (Me.UserParamsDS.Tables.Contains("tblStudentTargets")) Then
                Me.EduPlanTarget.DataSource = Me.UserParamsDS.Tables("tblStudentTargets")
                Me.EduPlanTarget.DisplayMember = "StudentTargetName"
                Me.EduPlanTarget.ValueMember = "ID"
            Else
                MsgBox("Δεν βρέθηκαν οι επιλογές για τους στόχους. Χρησιμοποιούνται οι ενσωματωμένες", MsgBoxStyle.Exclamation)
            End If

            ' The Checked assignment raises ForceEduPlan_CheckedChanged only when it changes the
            ' value; that handler keeps EduPlanOptionsPanel enabled in step with the check box. A
            ' code other than -1, 1 or 2 leaves both the check box and the panel as designed.
            If ForceEduPlanOption = -1 Then
                Me.ForceEduPlan.Checked = Me.ForceEduPlanSelected
                Me.ForceEduPlan.Enabled = True
            ElseIf ForceEduPlanOption = 1 Then
                Me.ForceEduPlan.Checked = True
                Me.ForceEduPlan.Enabled = False
            ElseIf ForceEduPlanOption = 2 Then
                Me.ForceEduPlan.Checked = False
                Me.ForceEduPlan.Enabled = False
            End If

            ' Example with FixedCert = -1: a selected value of -1 clears the combo box and checks
            ' Free, and 0 just checks Free, whose handler then clears the selection if the check
            ' is a change. A value of 7 unchecks Free and selects the row with ID 7. A forced
            ' FixedCert locks both controls; its SelectedValueChanged handler unchecks Free when
            ' the value changes, so GetFormOptions returns the forced ID.
            If Me.FixedCert = -1 Then
                If (Me.FixedCertSelected = -1) OrElse (Me.FixedCertSelected = 0) Then
                    If (Me.FixedCertSelected = -1) Then
                        Me.EduPlanCert.SelectedIndex = -1
                    End If
                    Me.FreeCert.Checked = True
                Else
                    Me.FreeCert.Checked = False
                    Me.EduPlanCert.SelectedValue = Me.FixedCertSelected
                End If
                Me.EduPlanCert.Enabled = True
            Else
                Me.EduPlanCert.SelectedValue = Me.FixedCert
                Me.FreeCert.Enabled = False
                Me.EduPlanCert.Enabled = False
            End If
            ' Same rules as the certificate block, applied to the level combo box and FreeLevel.
            If Me.FixedLevel = -1 Then
                If (Me.FixedLevelSelected = -1) OrElse (Me.FixedLevelSelected = 0) Then
                    If (Me.FixedLevelSelected = -1) Then
                        Me.EduPlanLevel.SelectedIndex = -1
                    End If
                    Me.FreeLevel.Checked = True
                Else
                    Me.FreeLevel.Checked = False
                    Me.EduPlanLevel.SelectedValue = Me.FixedLevelSelected

                End If
                Me.EduPlanLevel.Enabled = True
            Else
                Me.EduPlanLevel.SelectedValue = Me.FixedLevel
                Me.FreeLevel.Enabled = False
                Me.EduPlanLevel.Enabled = False
            End If
            ' Same rules as the certificate block, applied to the target combo box and FreeTarget.
            If Me.FixedTarget = -1 Then
                If (Me.FixedTargetSelected = -1) OrElse (Me.FixedTargetSelected = 0) Then
                    If (Me.FixedTargetSelected = -1) Then
                        Me.EduPlanTarget.SelectedIndex = -1
                    End If
                    Me.FreeTarget.Checked = True
                Else
                    Me.FreeTarget.Checked = False
                    Me.EduPlanTarget.SelectedValue = Me.FixedTargetSelected
                End If
                Me.EduPlanTarget.Enabled = True
            Else
                Me.EduPlanTarget.SelectedValue = Me.FixedTarget
                Me.FreeTarget.Enabled = False
                Me.EduPlanTarget.Enabled = False
            End If

            ' The three video options use the same -1/1/2 codes as ForceEduPlanOption. An unknown
            ' code leaves the check box as designed.
            If VideoLessonsEnabledOption = -1 Then
                Me.VideoLessonsEnabled.Checked = Me.VideoLessonsEnabledOptionSelected
                Me.VideoLessonsEnabled.Enabled = True
            ElseIf VideoLessonsEnabledOption = 1 Then
                Me.VideoLessonsEnabled.Checked = True
                Me.VideoLessonsEnabled.Enabled = False
            ElseIf VideoLessonsEnabledOption = 2 Then
                Me.VideoLessonsEnabled.Checked = False
                Me.VideoLessonsEnabled.Enabled = False
            End If

            If LessonsVideoAnswersEnabledOption = -1 Then
                Me.LessonsVideoAnswersEnabled.Checked = Me.LessonsVideoAnswersEnabledOptionSelected
                Me.LessonsVideoAnswersEnabled.Enabled = True
            ElseIf LessonsVideoAnswersEnabledOption = 1 Then
                Me.LessonsVideoAnswersEnabled.Checked = True
                Me.LessonsVideoAnswersEnabled.Enabled = False
            ElseIf LessonsVideoAnswersEnabledOption = 2 Then
                Me.LessonsVideoAnswersEnabled.Checked = False
                Me.LessonsVideoAnswersEnabled.Enabled = False
            End If

            If ExamTestsVideoAnswersEnabledOption = -1 Then
                Me.ExamTestsVideoAnswersEnabled.Checked = Me.ExamTestsVideoAnswersEnabledOptionSelected
                Me.ExamTestsVideoAnswersEnabled.Enabled = True
            ElseIf ExamTestsVideoAnswersEnabledOption = 1 Then
                Me.ExamTestsVideoAnswersEnabled.Checked = True
                Me.ExamTestsVideoAnswersEnabled.Enabled = False
            ElseIf ExamTestsVideoAnswersEnabledOption = 2 Then
                Me.ExamTestsVideoAnswersEnabled.Checked = False
                Me.ExamTestsVideoAnswersEnabled.Enabled = False
            End If

            ' This block needs a row 0 in the help-videos table. An empty table, or a DBNull that
            ' CInt cannot convert, throws and ends in the Catch below. Each control is given the
            ' resizer before it is filled. The three behavior combo boxes get their items before
            ' SetValue, so the stored value can match an item.
            If (Me.UserParamsDS IsNot Nothing) AndAlso (Me.UserParamsDS.Tables.IndexOf("tblUsersParams_HelpVideos") >= 0) Then
                Me.HelpVideoPanel.Visible = True

                Me.ProductHelpVideoCheckBox.OwnedToFormResizer = Me.myResizer
                Me.ProductHelpVideoCheckBox.SetValue(CInt(Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("ProductHelpVideoVisible")))

                Me.FirstTimesProductHelpVideoBehaviorComboBox.OwnedToFormResizer = Me.myResizer
                Me.FirstTimesProductHelpVideoBehaviorComboBox.SetComboItems(Me.tblGMApp_HelpVideosBehaviors, "Value", "Text")
                Me.FirstTimesProductHelpVideoBehaviorComboBox.SetValue(CInt(Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesProductHelpVideoBehavior")))

                Me.FirstTimesProductHelpVideoCountNumericUpDown.OwnedToFormResizer = Me.myResizer
                Me.FirstTimesProductHelpVideoCountNumericUpDown.SetValue(CInt(Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesProductHelpVideoCount")))

                Me.PracticeTestHelpVideoCheckBox.OwnedToFormResizer = Me.myResizer
                Me.PracticeTestHelpVideoCheckBox.SetValue(CInt(Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("PracticeTestHelpVideoVisible")))

                Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.OwnedToFormResizer = Me.myResizer
                Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.SetComboItems(Me.tblGMApp_HelpVideosBehaviors, "Value", "Text")
                Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.SetValue(CInt(Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesPracticeTestHelpVideoBehavior")))

                Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.OwnedToFormResizer = Me.myResizer
                Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.SetValue(CInt(Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesPracticeTestHelpVideoCount")))

                Me.ExamTestHelpVideoCheckBox.OwnedToFormResizer = Me.myResizer
                Me.ExamTestHelpVideoCheckBox.SetValue(CInt(Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("ExamTestHelpVideoVisible")))

                Me.FirstTimesExamTestHelpVideoBehaviorComboBox.OwnedToFormResizer = Me.myResizer
                Me.FirstTimesExamTestHelpVideoBehaviorComboBox.SetComboItems(Me.tblGMApp_HelpVideosBehaviors, "Value", "Text")
                Me.FirstTimesExamTestHelpVideoBehaviorComboBox.SetValue(CInt(Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesExamTestHelpVideoBehavior")))

                Me.FirstTimesExamTestHelpVideoCountNumericUpDown.OwnedToFormResizer = Me.myResizer
                Me.FirstTimesExamTestHelpVideoCountNumericUpDown.SetValue(CInt(Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesExamTestHelpVideoCount")))
            Else
                Me.HelpVideoPanel.Visible = False
            End If

            ' The -2/-1 branches and the 1/2 branches differ only in whether the check box is
            ' enabled. Code 0 hides the check box, its group box and its help link.
            If (FastTrackEnabledOption = -2) Then
                Me.FastTrackEnabledCheckBox.Enabled = True
                Me.FastTrackEnabledCheckBox.SetValue(FastTrackEnabledOptionSelected)
            ElseIf (FastTrackEnabledOption = -1) Then
                Me.FastTrackEnabledCheckBox.Enabled = True
                Me.FastTrackEnabledCheckBox.SetValue(FastTrackEnabledOptionSelected)
            ElseIf (FastTrackEnabledOption = 0) Then
                Me.FastTrackEnabledCheckBox.Visible = False
                Me.FastTrackGroupBox.Visible = False
                Me.FastTrackHelpLink.Visible = False
            ElseIf (FastTrackEnabledOption = 1) Then
                Me.FastTrackEnabledCheckBox.Enabled = False
                Me.FastTrackEnabledCheckBox.SetValue(FastTrackEnabledOptionSelected)
            ElseIf (FastTrackEnabledOption = 2) Then
                Me.FastTrackEnabledCheckBox.Enabled = False
                Me.FastTrackEnabledCheckBox.SetValue(FastTrackEnabledOptionSelected)
            End If

            ' Same codes and handling as the fast-track block, for the cross-tests option.
            If (CrossEnotitesTestsEnabled = -2) Then
                Me.CrossEnotitesTestsCheckBox.Enabled = True
                Me.CrossEnotitesTestsCheckBox.SetValue(CrossEnotitesTestsChecked)
            ElseIf (CrossEnotitesTestsEnabled = -1) Then
                Me.CrossEnotitesTestsCheckBox.Enabled = True
                Me.CrossEnotitesTestsCheckBox.SetValue(CrossEnotitesTestsChecked)
            ElseIf (CrossEnotitesTestsEnabled = 0) Then
                Me.CrossEnotitesTestsCheckBox.Visible = False
                Me.CrossEnotitesTestsGroupBox.Visible = False
                Me.CrossEnotitesTestsHelpLink.Visible = False
            ElseIf (CrossEnotitesTestsEnabled = 1) Then
                Me.CrossEnotitesTestsCheckBox.Enabled = False
                Me.CrossEnotitesTestsCheckBox.SetValue(CrossEnotitesTestsChecked)
            ElseIf (CrossEnotitesTestsEnabled = 2) Then
                Me.CrossEnotitesTestsCheckBox.Enabled = False
                Me.CrossEnotitesTestsCheckBox.SetValue(CrossEnotitesTestsChecked)
            End If

            ' Same codes and handling as the fast-track block, for the exam-simulation option.
            If (RealExamSimEnabled = -2) Then
                Me.RealExamSimCheckBox.Enabled = True
                Me.RealExamSimCheckBox.SetValue(RealExamSimChecked)
            ElseIf (RealExamSimEnabled = -1) Then
                Me.RealExamSimCheckBox.Enabled = True
                Me.RealExamSimCheckBox.SetValue(RealExamSimChecked)
            ElseIf (RealExamSimEnabled = 0) Then
                Me.RealExamSimCheckBox.Visible = False
                Me.RealExamSimGroupBox.Visible = False
                Me.RealExamSimHelpLink.Visible = False
            ElseIf (RealExamSimEnabled = 1) Then
                Me.RealExamSimCheckBox.Enabled = False
                Me.RealExamSimCheckBox.SetValue(RealExamSimChecked)
            ElseIf (RealExamSimEnabled = 2) Then
                Me.RealExamSimCheckBox.Enabled = False
                Me.RealExamSimCheckBox.SetValue(RealExamSimChecked)
            End If

        Catch ex As Exception
            ' Disabling OK stops OkButton_Click from writing the help-video row, so settings that
            ' were only partly loaded are not written back.
            MsgBox("AthinaExtraOptionsForm_Load : " & ex.Message, MsgBoxStyle.Exclamation)
            Me.OkButton.Enabled = False
        End Try

    End Sub

    ''' <summary>
    ''' Reads the current control states into the ByRef arguments, so it is meant to be called once
    ''' the dialog has returned. A checked Free box gives -1. Otherwise the combo box's
    ''' SelectedValue goes through an implicit conversion. For example, ID 7 gives 7, while no
    ''' selection (Nothing) gives 0, which the constructor treats as Free checked on the next call.
    ''' </summary>
    Public Sub GetFormOptions(ByRef ForceEduPlanOptionSelected As Boolean, ByRef FixedCertSelected As Integer, ByRef FixedLevelSelected As Integer, ByRef FixedTargetSelected As Integer, ByRef VideoLessonsEnabledOptionSelected As Boolean, ByRef LessonsVideoAnswersEnabledOptionSelected As Boolean, ByRef ExamTestsVideoAnswersEnabledOptionSelected As Boolean, ByRef FastTrackEnabledOptionSelected As Integer, ByRef CrossEnotitesTestsChecked As Integer, ByRef RealExamSimChecked As Integer)
        ForceEduPlanOptionSelected = Me.ForceEduPlan.Checked

        FixedCertSelected = -1
        If Me.FreeCert.Checked = False Then
            FixedCertSelected = Me.EduPlanCert.SelectedValue
        End If

        FixedLevelSelected = -1
        If Me.FreeLevel.Checked = False Then
            FixedLevelSelected = Me.EduPlanLevel.SelectedValue
        End If

        FixedTargetSelected = -1
        If Me.FreeTarget.Checked = False Then
            FixedTargetSelected = Me.EduPlanTarget.SelectedValue
        End If

        VideoLessonsEnabledOptionSelected = Me.VideoLessonsEnabled.Checked
        LessonsVideoAnswersEnabledOptionSelected = Me.LessonsVideoAnswersEnabled.Checked
        ExamTestsVideoAnswersEnabledOptionSelected = Me.ExamTestsVideoAnswersEnabled.Checked

        ' Only the editable codes (-2/-1) overwrite the argument. For locked or hidden options the
        ' caller's own value stays unchanged. The same holds for the two checks below.
        If FastTrackEnabledOption < 0 Then
            FastTrackEnabledOptionSelected = Me.FastTrackEnabledCheckBox.GetValue()
        End If

        If CrossEnotitesTestsEnabled < 0 Then
            CrossEnotitesTestsChecked = Me.CrossEnotitesTestsCheckBox.GetValue()
        End If

        If RealExamSimEnabled < 0 Then
            RealExamSimChecked = Me.RealExamSimCheckBox.GetValue()
        End If

    End Sub

    ''' <summary>
    ''' Turning off ForceEduPlan disables the whole panel of combo boxes and Free boxes, but their
    ''' values stay as they are. GetFormOptions still reports them.
    ''' </summary>
    Private Sub ForceEduPlan_CheckedChanged(sender As Object, e As System.EventArgs) Handles ForceEduPlan.CheckedChanged
        Me.EduPlanOptionsPanel.Enabled = Me.ForceEduPlan.Checked
    End Sub

    ''' <summary>
    ''' Copies all nine help-video control values into row 0 of the shared table, without checking
    ''' them, before closing. If that table is absent, the panel stayed hidden and nothing is
    ''' written. Closing without OK leaves the row untouched.
    ''' </summary>
    Private Sub OkButton_Click(sender As Object, e As System.EventArgs) Handles OkButton.Click
        OkButtonPressed = True

        If (Me.UserParamsDS IsNot Nothing) AndAlso (Me.UserParamsDS.Tables.IndexOf("tblUsersParams_HelpVideos") >= 0) Then
            Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("ProductHelpVideoVisible") = Me.ProductHelpVideoCheckBox.GetValue()
            Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesProductHelpVideoBehavior") = Me.FirstTimesProductHelpVideoBehaviorComboBox.GetValue()
            Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesProductHelpVideoCount") = Me.FirstTimesProductHelpVideoCountNumericUpDown.GetValue()

            Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("PracticeTestHelpVideoVisible") = Me.PracticeTestHelpVideoCheckBox.GetValue()
            Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesPracticeTestHelpVideoBehavior") = Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.GetValue()
            Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesPracticeTestHelpVideoCount") = Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.GetValue()

            Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("ExamTestHelpVideoVisible") = Me.ExamTestHelpVideoCheckBox.GetValue()
            Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesExamTestHelpVideoBehavior") = Me.FirstTimesExamTestHelpVideoBehaviorComboBox.GetValue()
            Me.UserParamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesExamTestHelpVideoCount") = Me.FirstTimesExamTestHelpVideoCountNumericUpDown.GetValue()
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' Each help link reads a URL column from row 0 of the application DataSet's
    ''' "tblGMApp_HelpParams" table and opens it through the application's members-area helper. The
    ''' five handlers differ only in the column they read.
    ''' </summary>
    Private Sub CrossEnotitesTestsHelpLink_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles CrossEnotitesTestsHelpLink.LinkClicked
        GMAppObjs.GMApplication.OpenGartaNixPageInMembersArea(CStr(GMAppObjs.GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams")(0)("CrossEnotitesTestsHelpLink")))
    End Sub

    Private Sub RealExamSimHelpLink_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles RealExamSimHelpLink.LinkClicked
        GMAppObjs.GMApplication.OpenGartaNixPageInMembersArea(CStr(GMAppObjs.GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams")(0)("RealExamSimHelpLink")))
    End Sub

    Private Sub FastTrackHelpLink_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles FastTrackHelpLink.LinkClicked
        GMAppObjs.GMApplication.OpenGartaNixPageInMembersArea(CStr(GMAppObjs.GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams")(0)("FastTrackHelpLink")))
    End Sub

    Private Sub EduPlanHelpLink_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles EduPlanHelpLink.LinkClicked
        GMAppObjs.GMApplication.OpenGartaNixPageInMembersArea(CStr(GMAppObjs.GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams")(0)("EduPlanHowToUseUrl")))
    End Sub

    Private Sub HelpVideosLink_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles HelpVideosLink.LinkClicked
        GMAppObjs.GMApplication.OpenGartaNixPageInMembersArea(CStr(GMAppObjs.GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams")(0)("HelpVideosStudentHowToSetupUrl")))
    End Sub

    ''' <summary>
    ''' Picking a specific certificate means it is no longer free, so Free is unchecked. The guard
    ''' stops FreeCert_CheckedChanged from then moving the selection back to index 0.
    ''' </summary>
    Private Sub EduPlanCert_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles EduPlanCert.SelectedValueChanged
        If Me.DisableEduPlanCertSelectedValueChanged = False Then
            Me.DisableFreeCertCheckChanged = True
            Me.FreeCert.Checked = False
            Me.DisableFreeCertCheckChanged = False
        End If
    End Sub

    ''' <summary>
    ''' Checking Free clears the certificate selection, and unchecking it selects the first item so
    ''' that a concrete value exists. The guard stops the SelectedValueChanged handler from
    ''' unchecking Free again. On an empty list, index 0 is out of range and the assignment throws.
    ''' </summary>
    Private Sub FreeCert_CheckedChanged(sender As Object, e As EventArgs) Handles FreeCert.CheckedChanged
        If Me.DisableFreeCertCheckChanged = False Then
            Me.DisableEduPlanCertSelectedValueChanged = True
            If Me.FreeCert.Checked Then
                Me.EduPlanCert.SelectedIndex = -1
            Else
                Me.EduPlanCert.SelectedIndex = 0
            End If
            Me.DisableEduPlanCertSelectedValueChanged = False
        End If
    End Sub
    ''' <summary>
    ''' Same pairing as the certificate handlers, for the level combo box and FreeLevel.
    ''' </summary>
    Private Sub EduPlanLevel_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles EduPlanLevel.SelectedValueChanged
        If Me.DisableEduPlanLevelSelectedValueChanged = False Then
            Me.DisableFreeLevelCheckChanged = True
            Me.FreeLevel.Checked = False
            Me.DisableFreeLevelCheckChanged = False
        End If
    End Sub

    ''' <summary>
    ''' Same behavior as FreeCert_CheckedChanged, for levels.
    ''' </summary>
    Private Sub FreeLevel_CheckedChanged(sender As Object, e As EventArgs) Handles FreeLevel.CheckedChanged
        If Me.DisableFreeLevelCheckChanged = False Then
            Me.DisableEduPlanLevelSelectedValueChanged = True
            If Me.FreeLevel.Checked Then
                Me.EduPlanLevel.SelectedIndex = -1
            Else
                Me.EduPlanLevel.SelectedIndex = 0
            End If
            Me.DisableEduPlanLevelSelectedValueChanged = False
        End If
    End Sub
    ''' <summary>
    ''' Same pairing as the certificate handlers, for the target combo box and FreeTarget.
    ''' </summary>
    Private Sub EduPlanTarget_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles EduPlanTarget.SelectedValueChanged
        If Me.DisableEduPlanTargetSelectedValueChanged = False Then
            Me.DisableFreeTargetCheckChanged = True
            Me.FreeTarget.Checked = False
            Me.DisableFreeTargetCheckChanged = False
        End If
    End Sub

    ''' <summary>
    ''' Same behavior as FreeCert_CheckedChanged, for targets.
    ''' </summary>
    Private Sub FreeTarget_CheckedChanged(sender As Object, e As EventArgs) Handles FreeTarget.CheckedChanged
        If Me.DisableFreeTargetCheckChanged = False Then
            Me.DisableEduPlanTargetSelectedValueChanged = True
            If Me.FreeTarget.Checked Then
                Me.EduPlanTarget.SelectedIndex = -1
            Else
                Me.EduPlanTarget.SelectedIndex = 0
            End If
            Me.DisableEduPlanTargetSelectedValueChanged = False
        End If
    End Sub


End Class
