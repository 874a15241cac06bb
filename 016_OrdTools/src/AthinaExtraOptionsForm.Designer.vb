<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AthinaExtraOptionsForm
    Inherits frmTools.BaseResizerForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AthinaExtraOptionsForm))
        Me.EduPlanOptionsPanel = New System.Windows.Forms.Panel()
        Me.FreeTarget = New System.Windows.Forms.CheckBox()
        Me.FreeLevel = New System.Windows.Forms.CheckBox()
        Me.FreeCert = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.EduPlanHelpLink = New System.Windows.Forms.LinkLabel()
        Me.EduPlanTarget = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EduPlanLevel = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.EduPlanCert = New System.Windows.Forms.ComboBox()
        Me.ForceEduPlan = New System.Windows.Forms.CheckBox()
        Me.VideoLessonsEnabled = New System.Windows.Forms.CheckBox()
        Me.LessonsVideoAnswersEnabled = New System.Windows.Forms.CheckBox()
        Me.ExamTestsVideoAnswersEnabled = New System.Windows.Forms.CheckBox()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.HelpVideoPanel = New System.Windows.Forms.Panel()
        Me.HelpVideosLink = New System.Windows.Forms.LinkLabel()
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox = New dbOnlineControls.ComboBoxValueLockable()
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox = New dbOnlineControls.ComboBoxValueLockable()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ExamTestHelpVideoCheckBox = New dbOnlineControls.CheckBoxValueLockable()
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown = New dbOnlineControls.NumericValueLockable()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.FirstTimesProductHelpVideoBehaviorComboBox = New dbOnlineControls.ComboBoxValueLockable()
        Me.PracticeTestHelpVideoCheckBox = New dbOnlineControls.CheckBoxValueLockable()
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown = New dbOnlineControls.NumericValueLockable()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ProductHelpVideoCheckBox = New dbOnlineControls.CheckBoxValueLockable()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.FirstTimesProductHelpVideoCountNumericUpDown = New dbOnlineControls.NumericValueLockable()
        Me.FastTrackGroupBox = New System.Windows.Forms.GroupBox()
        Me.FastTrackEnabledCheckBox = New dbOnlineControls.CheckBoxValueLockable()
        Me.RealExamSimGroupBox = New System.Windows.Forms.GroupBox()
        Me.RealExamSimCheckBox = New dbOnlineControls.CheckBoxValueLockable()
        Me.CrossEnotitesTestsGroupBox = New System.Windows.Forms.GroupBox()
        Me.CrossEnotitesTestsCheckBox = New dbOnlineControls.CheckBoxValueLockable()
        Me.FastTrackHelpLink = New System.Windows.Forms.LinkLabel()
        Me.RealExamSimHelpLink = New System.Windows.Forms.LinkLabel()
        Me.CrossEnotitesTestsHelpLink = New System.Windows.Forms.LinkLabel()
        Me.EduPlanOptionsPanel.SuspendLayout()
        Me.HelpVideoPanel.SuspendLayout()
        Me.FastTrackGroupBox.SuspendLayout()
        Me.RealExamSimGroupBox.SuspendLayout()
        Me.CrossEnotitesTestsGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'EduPlanOptionsPanel
        '
        Me.EduPlanOptionsPanel.BackColor = System.Drawing.Color.Transparent
        Me.EduPlanOptionsPanel.Controls.Add(Me.FreeTarget)
        Me.EduPlanOptionsPanel.Controls.Add(Me.FreeLevel)
        Me.EduPlanOptionsPanel.Controls.Add(Me.FreeCert)
        Me.EduPlanOptionsPanel.Controls.Add(Me.Label3)
        Me.EduPlanOptionsPanel.Controls.Add(Me.EduPlanHelpLink)
        Me.EduPlanOptionsPanel.Controls.Add(Me.EduPlanTarget)
        Me.EduPlanOptionsPanel.Controls.Add(Me.Label2)
        Me.EduPlanOptionsPanel.Controls.Add(Me.EduPlanLevel)
        Me.EduPlanOptionsPanel.Controls.Add(Me.Label1)
        Me.EduPlanOptionsPanel.Controls.Add(Me.EduPlanCert)
        Me.EduPlanOptionsPanel.Enabled = False
        Me.EduPlanOptionsPanel.Location = New System.Drawing.Point(32, 190)
        Me.EduPlanOptionsPanel.Name = "EduPlanOptionsPanel"
        Me.EduPlanOptionsPanel.Size = New System.Drawing.Size(555, 185)
        Me.EduPlanOptionsPanel.TabIndex = 16
        '
        'FreeTarget
        '
        Me.FreeTarget.AutoSize = True
        Me.FreeTarget.BackColor = System.Drawing.Color.Transparent
        Me.FreeTarget.Location = New System.Drawing.Point(379, 146)
        Me.FreeTarget.Name = "FreeTarget"
        Me.FreeTarget.Size = New System.Drawing.Size(98, 23)
        Me.FreeTarget.TabIndex = 18
        Me.FreeTarget.Text = "Ελεύθερος"
        Me.FreeTarget.UseVisualStyleBackColor = False
        '
        'FreeLevel
        '
        Me.FreeLevel.AutoSize = True
        Me.FreeLevel.BackColor = System.Drawing.Color.Transparent
        Me.FreeLevel.Location = New System.Drawing.Point(289, 93)
        Me.FreeLevel.Name = "FreeLevel"
        Me.FreeLevel.Size = New System.Drawing.Size(91, 23)
        Me.FreeLevel.TabIndex = 17
        Me.FreeLevel.Text = "Ελεύθερο"
        Me.FreeLevel.UseVisualStyleBackColor = False
        '
        'FreeCert
        '
        Me.FreeCert.AutoSize = True
        Me.FreeCert.BackColor = System.Drawing.Color.Transparent
        Me.FreeCert.Location = New System.Drawing.Point(289, 37)
        Me.FreeCert.Name = "FreeCert"
        Me.FreeCert.Size = New System.Drawing.Size(92, 23)
        Me.FreeCert.TabIndex = 16
        Me.FreeCert.Text = "Ελεύθερη"
        Me.FreeCert.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 122)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 19)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Στόχος"
        '
        'EduPlanHelpLink
        '
        Me.EduPlanHelpLink.AutoSize = True
        Me.EduPlanHelpLink.BackColor = System.Drawing.Color.Transparent
        Me.EduPlanHelpLink.Location = New System.Drawing.Point(337, 8)
        Me.EduPlanHelpLink.Name = "EduPlanHelpLink"
        Me.EduPlanHelpLink.Size = New System.Drawing.Size(214, 19)
        Me.EduPlanHelpLink.TabIndex = 21
        Me.EduPlanHelpLink.TabStop = True
        Me.EduPlanHelpLink.Text = "(τι είναι το εκπαιδευτικό πλάνο)"
        '
        'EduPlanTarget
        '
        Me.EduPlanTarget.FormattingEnabled = True
        Me.EduPlanTarget.Items.AddRange(New Object() {"Ελεύθερος", "1 - Πιστοποίηση για το δημόσιο", "2 - Απόκτηση γνώσεων και πιστοποίηση", "3 - Εκπαίδευση για τον ιδιωτικό τομέα και πιστοποίηση"})
        Me.EduPlanTarget.Location = New System.Drawing.Point(7, 144)
        Me.EduPlanTarget.Name = "EduPlanTarget"
        Me.EduPlanTarget.Size = New System.Drawing.Size(351, 27)
        Me.EduPlanTarget.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 19)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Επίπεδο"
        '
        'EduPlanLevel
        '
        Me.EduPlanLevel.FormattingEnabled = True
        Me.EduPlanLevel.Items.AddRange(New Object() {"Ελεύθερο", "Αρχάριος", "Επίπεδο 2", "Επίπεδο 3", "Επίπεδο 4"})
        Me.EduPlanLevel.Location = New System.Drawing.Point(7, 91)
        Me.EduPlanLevel.Name = "EduPlanLevel"
        Me.EduPlanLevel.Size = New System.Drawing.Size(254, 27)
        Me.EduPlanLevel.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 19)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Πιστοποίηση"
        '
        'EduPlanCert
        '
        Me.EduPlanCert.FormattingEnabled = True
        Me.EduPlanCert.Items.AddRange(New Object() {"Ελεύθερη", "ECDL", "Vellum", "UniCert", "ACTA", "KeyCert"})
        Me.EduPlanCert.Location = New System.Drawing.Point(7, 35)
        Me.EduPlanCert.Name = "EduPlanCert"
        Me.EduPlanCert.Size = New System.Drawing.Size(254, 27)
        Me.EduPlanCert.TabIndex = 0
        '
        'ForceEduPlan
        '
        Me.ForceEduPlan.AutoSize = True
        Me.ForceEduPlan.BackColor = System.Drawing.Color.Transparent
        Me.ForceEduPlan.Location = New System.Drawing.Point(32, 161)
        Me.ForceEduPlan.Name = "ForceEduPlan"
        Me.ForceEduPlan.Size = New System.Drawing.Size(381, 23)
        Me.ForceEduPlan.TabIndex = 15
        Me.ForceEduPlan.Text = "Ενεργοποίηση προεπιλεγμένου εκπαιδευτικού πλάνου"
        Me.ForceEduPlan.UseVisualStyleBackColor = False
        '
        'VideoLessonsEnabled
        '
        Me.VideoLessonsEnabled.AutoSize = True
        Me.VideoLessonsEnabled.BackColor = System.Drawing.Color.Transparent
        Me.VideoLessonsEnabled.Location = New System.Drawing.Point(32, 28)
        Me.VideoLessonsEnabled.Name = "VideoLessonsEnabled"
        Me.VideoLessonsEnabled.Size = New System.Drawing.Size(240, 23)
        Me.VideoLessonsEnabled.TabIndex = 17
        Me.VideoLessonsEnabled.Text = "Να βλέπει τα βίντεο μαθημάτων"
        Me.VideoLessonsEnabled.UseVisualStyleBackColor = False
        '
        'LessonsVideoAnswersEnabled
        '
        Me.LessonsVideoAnswersEnabled.AutoSize = True
        Me.LessonsVideoAnswersEnabled.BackColor = System.Drawing.Color.Transparent
        Me.LessonsVideoAnswersEnabled.Location = New System.Drawing.Point(32, 68)
        Me.LessonsVideoAnswersEnabled.Name = "LessonsVideoAnswersEnabled"
        Me.LessonsVideoAnswersEnabled.Size = New System.Drawing.Size(453, 23)
        Me.LessonsVideoAnswersEnabled.TabIndex = 18
        Me.LessonsVideoAnswersEnabled.Text = "Να βλέπει τα βίντεο απάντησης των ερωτήσεων των μαθημάτων"
        Me.LessonsVideoAnswersEnabled.UseVisualStyleBackColor = False
        '
        'ExamTestsVideoAnswersEnabled
        '
        Me.ExamTestsVideoAnswersEnabled.AutoSize = True
        Me.ExamTestsVideoAnswersEnabled.BackColor = System.Drawing.Color.Transparent
        Me.ExamTestsVideoAnswersEnabled.Location = New System.Drawing.Point(32, 107)
        Me.ExamTestsVideoAnswersEnabled.Name = "ExamTestsVideoAnswersEnabled"
        Me.ExamTestsVideoAnswersEnabled.Size = New System.Drawing.Size(508, 23)
        Me.ExamTestsVideoAnswersEnabled.TabIndex = 19
        Me.ExamTestsVideoAnswersEnabled.Text = "Να βλέπει τα βίντεο απάντησης των ερωτήσεων των επαναληπτικών τεστ"
        Me.ExamTestsVideoAnswersEnabled.UseVisualStyleBackColor = False
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(515, 546)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(75, 40)
        Me.OkButton.TabIndex = 20
        Me.OkButton.Text = "Ok"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'HelpVideoPanel
        '
        Me.HelpVideoPanel.BackColor = System.Drawing.Color.Transparent
        Me.HelpVideoPanel.Controls.Add(Me.HelpVideosLink)
        Me.HelpVideoPanel.Controls.Add(Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox)
        Me.HelpVideoPanel.Controls.Add(Me.FirstTimesExamTestHelpVideoBehaviorComboBox)
        Me.HelpVideoPanel.Controls.Add(Me.Label6)
        Me.HelpVideoPanel.Controls.Add(Me.ExamTestHelpVideoCheckBox)
        Me.HelpVideoPanel.Controls.Add(Me.FirstTimesExamTestHelpVideoCountNumericUpDown)
        Me.HelpVideoPanel.Controls.Add(Me.Label5)
        Me.HelpVideoPanel.Controls.Add(Me.FirstTimesProductHelpVideoBehaviorComboBox)
        Me.HelpVideoPanel.Controls.Add(Me.PracticeTestHelpVideoCheckBox)
        Me.HelpVideoPanel.Controls.Add(Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown)
        Me.HelpVideoPanel.Controls.Add(Me.Label11)
        Me.HelpVideoPanel.Controls.Add(Me.ProductHelpVideoCheckBox)
        Me.HelpVideoPanel.Controls.Add(Me.Label4)
        Me.HelpVideoPanel.Controls.Add(Me.FirstTimesProductHelpVideoCountNumericUpDown)
        Me.HelpVideoPanel.Location = New System.Drawing.Point(610, 23)
        Me.HelpVideoPanel.Name = "HelpVideoPanel"
        Me.HelpVideoPanel.Size = New System.Drawing.Size(393, 570)
        Me.HelpVideoPanel.TabIndex = 49
        '
        'HelpVideosLink
        '
        Me.HelpVideosLink.AutoSize = True
        Me.HelpVideosLink.BackColor = System.Drawing.Color.Transparent
        Me.HelpVideosLink.Location = New System.Drawing.Point(155, 9)
        Me.HelpVideosLink.Name = "HelpVideosLink"
        Me.HelpVideosLink.Size = New System.Drawing.Size(194, 19)
        Me.HelpVideosLink.TabIndex = 50
        Me.HelpVideosLink.TabStop = True
        Me.HelpVideosLink.Text = "(τι είναι τα βίντεο βοήθειας)"
        '
        'FirstTimesPracticeTestHelpVideoBehaviorComboBox
        '
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.BackColor = System.Drawing.Color.Transparent
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.HideCheckPanelWhenDefaultIsChecked = False
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.Location = New System.Drawing.Point(159, 246)
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.LockedImage = CType(resources.GetObject("FirstTimesPracticeTestHelpVideoBehaviorComboBox.LockedImage"), System.Drawing.Image)
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.Name = "FirstTimesPracticeTestHelpVideoBehaviorComboBox"
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.OwnedToFormResizer = Nothing
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.ShowLockImage = False
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.Size = New System.Drawing.Size(223, 87)
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.TabIndex = 50
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.TitleMainCheckBox = "αυτόματη ενέργεια"
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.UnLockedImage = CType(resources.GetObject("FirstTimesPracticeTestHelpVideoBehaviorComboBox.UnLockedImage"), System.Drawing.Image)
        '
        'FirstTimesExamTestHelpVideoBehaviorComboBox
        '
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.BackColor = System.Drawing.Color.Transparent
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.HideCheckPanelWhenDefaultIsChecked = False
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.Location = New System.Drawing.Point(159, 423)
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.LockedImage = CType(resources.GetObject("FirstTimesExamTestHelpVideoBehaviorComboBox.LockedImage"), System.Drawing.Image)
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.Name = "FirstTimesExamTestHelpVideoBehaviorComboBox"
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.OwnedToFormResizer = Nothing
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.ShowLockImage = False
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.Size = New System.Drawing.Size(223, 87)
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.TabIndex = 50
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.TitleMainCheckBox = "αυτόματη ενέργεια"
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.UnLockedImage = CType(resources.GetObject("FirstTimesExamTestHelpVideoBehaviorComboBox.UnLockedImage"), System.Drawing.Image)
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label6.Location = New System.Drawing.Point(19, 401)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(319, 19)
        Me.Label6.TabIndex = 60
        Me.Label6.Text = "των mock και επαναληπτικών τεστ _________"
        '
        'ExamTestHelpVideoCheckBox
        '
        Me.ExamTestHelpVideoCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.ExamTestHelpVideoCheckBox.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.ExamTestHelpVideoCheckBox.HideCheckPanelWhenDefaultIsChecked = False
        Me.ExamTestHelpVideoCheckBox.Location = New System.Drawing.Point(35, 423)
        Me.ExamTestHelpVideoCheckBox.LockedImage = CType(resources.GetObject("ExamTestHelpVideoCheckBox.LockedImage"), System.Drawing.Image)
        Me.ExamTestHelpVideoCheckBox.Name = "ExamTestHelpVideoCheckBox"
        Me.ExamTestHelpVideoCheckBox.OwnedToFormResizer = Nothing
        Me.ExamTestHelpVideoCheckBox.ShowLockImage = False
        Me.ExamTestHelpVideoCheckBox.Size = New System.Drawing.Size(118, 59)
        Me.ExamTestHelpVideoCheckBox.TabIndex = 58
        Me.ExamTestHelpVideoCheckBox.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.ExamTestHelpVideoCheckBox.TitleMainCheckBox = "Ορατό"
        Me.ExamTestHelpVideoCheckBox.UnLockedImage = CType(resources.GetObject("ExamTestHelpVideoCheckBox.UnLockedImage"), System.Drawing.Image)
        '
        'FirstTimesExamTestHelpVideoCountNumericUpDown
        '
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.BackColor = System.Drawing.Color.Transparent
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.HideCheckPanelWhenDefaultIsChecked = False
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.Location = New System.Drawing.Point(35, 495)
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.LockedImage = CType(resources.GetObject("FirstTimesExamTestHelpVideoCountNumericUpDown.LockedImage"), System.Drawing.Image)
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.Name = "FirstTimesExamTestHelpVideoCountNumericUpDown"
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.OwnedToFormResizer = Nothing
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.ShowLockImage = False
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.Size = New System.Drawing.Size(223, 68)
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.TabIndex = 61
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.TitleMainCheckBox = "πόσες φορές"
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.UnLockedImage = CType(resources.GetObject("FirstTimesExamTestHelpVideoCountNumericUpDown.UnLockedImage"), System.Drawing.Image)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label5.Location = New System.Drawing.Point(19, 224)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(320, 19)
        Me.Label5.TabIndex = 56
        Me.Label5.Text = "της εξάσκησης __________________________"
        '
        'FirstTimesProductHelpVideoBehaviorComboBox
        '
        Me.FirstTimesProductHelpVideoBehaviorComboBox.BackColor = System.Drawing.Color.Transparent
        Me.FirstTimesProductHelpVideoBehaviorComboBox.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.FirstTimesProductHelpVideoBehaviorComboBox.HideCheckPanelWhenDefaultIsChecked = False
        Me.FirstTimesProductHelpVideoBehaviorComboBox.Location = New System.Drawing.Point(159, 71)
        Me.FirstTimesProductHelpVideoBehaviorComboBox.LockedImage = CType(resources.GetObject("FirstTimesProductHelpVideoBehaviorComboBox.LockedImage"), System.Drawing.Image)
        Me.FirstTimesProductHelpVideoBehaviorComboBox.Name = "FirstTimesProductHelpVideoBehaviorComboBox"
        Me.FirstTimesProductHelpVideoBehaviorComboBox.OwnedToFormResizer = Nothing
        Me.FirstTimesProductHelpVideoBehaviorComboBox.ShowLockImage = False
        Me.FirstTimesProductHelpVideoBehaviorComboBox.Size = New System.Drawing.Size(223, 79)
        Me.FirstTimesProductHelpVideoBehaviorComboBox.TabIndex = 51
        Me.FirstTimesProductHelpVideoBehaviorComboBox.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.FirstTimesProductHelpVideoBehaviorComboBox.TitleMainCheckBox = "αυτόματη ενέργεια"
        Me.FirstTimesProductHelpVideoBehaviorComboBox.UnLockedImage = CType(resources.GetObject("FirstTimesProductHelpVideoBehaviorComboBox.UnLockedImage"), System.Drawing.Image)
        '
        'PracticeTestHelpVideoCheckBox
        '
        Me.PracticeTestHelpVideoCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.PracticeTestHelpVideoCheckBox.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.PracticeTestHelpVideoCheckBox.HideCheckPanelWhenDefaultIsChecked = False
        Me.PracticeTestHelpVideoCheckBox.Location = New System.Drawing.Point(35, 246)
        Me.PracticeTestHelpVideoCheckBox.LockedImage = CType(resources.GetObject("PracticeTestHelpVideoCheckBox.LockedImage"), System.Drawing.Image)
        Me.PracticeTestHelpVideoCheckBox.Name = "PracticeTestHelpVideoCheckBox"
        Me.PracticeTestHelpVideoCheckBox.OwnedToFormResizer = Nothing
        Me.PracticeTestHelpVideoCheckBox.ShowLockImage = False
        Me.PracticeTestHelpVideoCheckBox.Size = New System.Drawing.Size(118, 59)
        Me.PracticeTestHelpVideoCheckBox.TabIndex = 54
        Me.PracticeTestHelpVideoCheckBox.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.PracticeTestHelpVideoCheckBox.TitleMainCheckBox = "Ορατό"
        Me.PracticeTestHelpVideoCheckBox.UnLockedImage = CType(resources.GetObject("PracticeTestHelpVideoCheckBox.UnLockedImage"), System.Drawing.Image)
        '
        'FirstTimesPracticeTestHelpVideoCountNumericUpDown
        '
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.BackColor = System.Drawing.Color.Transparent
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.HideCheckPanelWhenDefaultIsChecked = False
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.Location = New System.Drawing.Point(35, 318)
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.LockedImage = CType(resources.GetObject("FirstTimesPracticeTestHelpVideoCountNumericUpDown.LockedImage"), System.Drawing.Image)
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.Name = "FirstTimesPracticeTestHelpVideoCountNumericUpDown"
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.OwnedToFormResizer = Nothing
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.ShowLockImage = False
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.Size = New System.Drawing.Size(223, 68)
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.TabIndex = 57
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.TitleMainCheckBox = "πόσες φορές"
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.UnLockedImage = CType(resources.GetObject("FirstTimesPracticeTestHelpVideoCountNumericUpDown.UnLockedImage"), System.Drawing.Image)
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label11.Location = New System.Drawing.Point(19, 49)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(319, 19)
        Me.Label11.TabIndex = 52
        Me.Label11.Text = "της πλατφόρμας (Αθηνά) _________________"
        '
        'ProductHelpVideoCheckBox
        '
        Me.ProductHelpVideoCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.ProductHelpVideoCheckBox.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.ProductHelpVideoCheckBox.HideCheckPanelWhenDefaultIsChecked = False
        Me.ProductHelpVideoCheckBox.Location = New System.Drawing.Point(35, 71)
        Me.ProductHelpVideoCheckBox.LockedImage = CType(resources.GetObject("ProductHelpVideoCheckBox.LockedImage"), System.Drawing.Image)
        Me.ProductHelpVideoCheckBox.Name = "ProductHelpVideoCheckBox"
        Me.ProductHelpVideoCheckBox.OwnedToFormResizer = Nothing
        Me.ProductHelpVideoCheckBox.ShowLockImage = False
        Me.ProductHelpVideoCheckBox.Size = New System.Drawing.Size(118, 59)
        Me.ProductHelpVideoCheckBox.TabIndex = 50
        Me.ProductHelpVideoCheckBox.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.ProductHelpVideoCheckBox.TitleMainCheckBox = "Ορατό"
        Me.ProductHelpVideoCheckBox.UnLockedImage = CType(resources.GetObject("ProductHelpVideoCheckBox.UnLockedImage"), System.Drawing.Image)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(138, 23)
        Me.Label4.TabIndex = 49
        Me.Label4.Text = "Βίντεο βοήθειας"
        '
        'FirstTimesProductHelpVideoCountNumericUpDown
        '
        Me.FirstTimesProductHelpVideoCountNumericUpDown.BackColor = System.Drawing.Color.Transparent
        Me.FirstTimesProductHelpVideoCountNumericUpDown.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.FirstTimesProductHelpVideoCountNumericUpDown.HideCheckPanelWhenDefaultIsChecked = False
        Me.FirstTimesProductHelpVideoCountNumericUpDown.Location = New System.Drawing.Point(35, 143)
        Me.FirstTimesProductHelpVideoCountNumericUpDown.LockedImage = CType(resources.GetObject("FirstTimesProductHelpVideoCountNumericUpDown.LockedImage"), System.Drawing.Image)
        Me.FirstTimesProductHelpVideoCountNumericUpDown.Name = "FirstTimesProductHelpVideoCountNumericUpDown"
        Me.FirstTimesProductHelpVideoCountNumericUpDown.OwnedToFormResizer = Nothing
        Me.FirstTimesProductHelpVideoCountNumericUpDown.ShowLockImage = False
        Me.FirstTimesProductHelpVideoCountNumericUpDown.Size = New System.Drawing.Size(223, 68)
        Me.FirstTimesProductHelpVideoCountNumericUpDown.TabIndex = 53
        Me.FirstTimesProductHelpVideoCountNumericUpDown.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.FirstTimesProductHelpVideoCountNumericUpDown.TitleMainCheckBox = "πόσες φορές"
        Me.FirstTimesProductHelpVideoCountNumericUpDown.UnLockedImage = CType(resources.GetObject("FirstTimesProductHelpVideoCountNumericUpDown.UnLockedImage"), System.Drawing.Image)
        '
        'FastTrackGroupBox
        '
        Me.FastTrackGroupBox.BackColor = System.Drawing.Color.Transparent
        Me.FastTrackGroupBox.Controls.Add(Me.FastTrackEnabledCheckBox)
        Me.FastTrackGroupBox.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FastTrackGroupBox.Location = New System.Drawing.Point(49, 413)
        Me.FastTrackGroupBox.Name = "FastTrackGroupBox"
        Me.FastTrackGroupBox.Size = New System.Drawing.Size(162, 67)
        Me.FastTrackGroupBox.TabIndex = 67
        Me.FastTrackGroupBox.TabStop = False
        Me.FastTrackGroupBox.Text = "FastTrack"
        '
        'FastTrackEnabledCheckBox
        '
        Me.FastTrackEnabledCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.FastTrackEnabledCheckBox.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FastTrackEnabledCheckBox.HideCheckPanelWhenDefaultIsChecked = True
        Me.FastTrackEnabledCheckBox.Location = New System.Drawing.Point(6, 15)
        Me.FastTrackEnabledCheckBox.LockedImage = CType(resources.GetObject("FastTrackEnabledCheckBox.LockedImage"), System.Drawing.Image)
        Me.FastTrackEnabledCheckBox.Name = "FastTrackEnabledCheckBox"
        Me.FastTrackEnabledCheckBox.OwnedToFormResizer = Nothing
        Me.FastTrackEnabledCheckBox.ShowLockImage = False
        Me.FastTrackEnabledCheckBox.Size = New System.Drawing.Size(150, 53)
        Me.FastTrackEnabledCheckBox.TabIndex = 66
        Me.FastTrackEnabledCheckBox.TitleDefaultCheckBox = "όπως έχει προεπιλεγεί"
        Me.FastTrackEnabledCheckBox.TitleMainCheckBox = "ενεργό"
        Me.FastTrackEnabledCheckBox.UnLockedImage = CType(resources.GetObject("FastTrackEnabledCheckBox.UnLockedImage"), System.Drawing.Image)
        '
        'RealExamSimGroupBox
        '
        Me.RealExamSimGroupBox.BackColor = System.Drawing.Color.Transparent
        Me.RealExamSimGroupBox.Controls.Add(Me.RealExamSimCheckBox)
        Me.RealExamSimGroupBox.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.RealExamSimGroupBox.Location = New System.Drawing.Point(217, 413)
        Me.RealExamSimGroupBox.Name = "RealExamSimGroupBox"
        Me.RealExamSimGroupBox.Size = New System.Drawing.Size(185, 67)
        Me.RealExamSimGroupBox.TabIndex = 68
        Me.RealExamSimGroupBox.TabStop = False
        Me.RealExamSimGroupBox.Text = "Τεστ προσομοίωσης εξετάσεων"
        '
        'RealExamSimCheckBox
        '
        Me.RealExamSimCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.RealExamSimCheckBox.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.RealExamSimCheckBox.HideCheckPanelWhenDefaultIsChecked = True
        Me.RealExamSimCheckBox.Location = New System.Drawing.Point(6, 15)
        Me.RealExamSimCheckBox.LockedImage = CType(resources.GetObject("RealExamSimCheckBox.LockedImage"), System.Drawing.Image)
        Me.RealExamSimCheckBox.Name = "RealExamSimCheckBox"
        Me.RealExamSimCheckBox.OwnedToFormResizer = Nothing
        Me.RealExamSimCheckBox.ShowLockImage = False
        Me.RealExamSimCheckBox.Size = New System.Drawing.Size(174, 47)
        Me.RealExamSimCheckBox.TabIndex = 66
        Me.RealExamSimCheckBox.TitleDefaultCheckBox = "όπως έχει προεπιλεγεί"
        Me.RealExamSimCheckBox.TitleMainCheckBox = "ενεργό"
        Me.RealExamSimCheckBox.UnLockedImage = CType(resources.GetObject("RealExamSimCheckBox.UnLockedImage"), System.Drawing.Image)
        '
        'CrossEnotitesTestsGroupBox
        '
        Me.CrossEnotitesTestsGroupBox.BackColor = System.Drawing.Color.Transparent
        Me.CrossEnotitesTestsGroupBox.Controls.Add(Me.CrossEnotitesTestsCheckBox)
        Me.CrossEnotitesTestsGroupBox.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.CrossEnotitesTestsGroupBox.Location = New System.Drawing.Point(408, 413)
        Me.CrossEnotitesTestsGroupBox.Name = "CrossEnotitesTestsGroupBox"
        Me.CrossEnotitesTestsGroupBox.Size = New System.Drawing.Size(165, 67)
        Me.CrossEnotitesTestsGroupBox.TabIndex = 69
        Me.CrossEnotitesTestsGroupBox.TabStop = False
        Me.CrossEnotitesTestsGroupBox.Text = "Διαθεματικά τεστ"
        '
        'CrossEnotitesTestsCheckBox
        '
        Me.CrossEnotitesTestsCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.CrossEnotitesTestsCheckBox.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.CrossEnotitesTestsCheckBox.HideCheckPanelWhenDefaultIsChecked = True
        Me.CrossEnotitesTestsCheckBox.Location = New System.Drawing.Point(6, 15)
        Me.CrossEnotitesTestsCheckBox.LockedImage = CType(resources.GetObject("CrossEnotitesTestsCheckBox.LockedImage"), System.Drawing.Image)
        Me.CrossEnotitesTestsCheckBox.Name = "CrossEnotitesTestsCheckBox"
        Me.CrossEnotitesTestsCheckBox.OwnedToFormResizer = Nothing
        Me.CrossEnotitesTestsCheckBox.ShowLockImage = False
        Me.CrossEnotitesTestsCheckBox.Size = New System.Drawing.Size(153, 47)
        Me.CrossEnotitesTestsCheckBox.TabIndex = 66
        Me.CrossEnotitesTestsCheckBox.TitleDefaultCheckBox = "όπως έχει προεπιλεγεί"
        Me.CrossEnotitesTestsCheckBox.TitleMainCheckBox = "ενεργό"
        Me.CrossEnotitesTestsCheckBox.UnLockedImage = CType(resources.GetObject("CrossEnotitesTestsCheckBox.UnLockedImage"), System.Drawing.Image)
        '
        'FastTrackHelpLink
        '
        Me.FastTrackHelpLink.BackColor = System.Drawing.Color.Transparent
        Me.FastTrackHelpLink.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.FastTrackHelpLink.Location = New System.Drawing.Point(51, 486)
        Me.FastTrackHelpLink.Name = "FastTrackHelpLink"
        Me.FastTrackHelpLink.Size = New System.Drawing.Size(162, 33)
        Me.FastTrackHelpLink.TabIndex = 70
        Me.FastTrackHelpLink.TabStop = True
        Me.FastTrackHelpLink.Text = "(τι είναι το FastTrack)"
        Me.FastTrackHelpLink.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'RealExamSimHelpLink
        '
        Me.RealExamSimHelpLink.BackColor = System.Drawing.Color.Transparent
        Me.RealExamSimHelpLink.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.RealExamSimHelpLink.Location = New System.Drawing.Point(219, 486)
        Me.RealExamSimHelpLink.Name = "RealExamSimHelpLink"
        Me.RealExamSimHelpLink.Size = New System.Drawing.Size(183, 33)
        Me.RealExamSimHelpLink.TabIndex = 71
        Me.RealExamSimHelpLink.TabStop = True
        Me.RealExamSimHelpLink.Text = "(τι είναι τα τεστ προσομοίωσης εξετάσεων φορέων πιστοποίησης)"
        Me.RealExamSimHelpLink.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CrossEnotitesTestsHelpLink
        '
        Me.CrossEnotitesTestsHelpLink.BackColor = System.Drawing.Color.Transparent
        Me.CrossEnotitesTestsHelpLink.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.CrossEnotitesTestsHelpLink.Location = New System.Drawing.Point(407, 486)
        Me.CrossEnotitesTestsHelpLink.Name = "CrossEnotitesTestsHelpLink"
        Me.CrossEnotitesTestsHelpLink.Size = New System.Drawing.Size(166, 33)
        Me.CrossEnotitesTestsHelpLink.TabIndex = 72
        Me.CrossEnotitesTestsHelpLink.TabStop = True
        Me.CrossEnotitesTestsHelpLink.Text = "(τι είναι τα διαθεματικά τεστ)"
        Me.CrossEnotitesTestsHelpLink.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'AthinaExtraOptionsForm
        '
        Me.ClientSize = New System.Drawing.Size(1015, 605)
        Me.Controls.Add(Me.CrossEnotitesTestsHelpLink)
        Me.Controls.Add(Me.RealExamSimHelpLink)
        Me.Controls.Add(Me.FastTrackHelpLink)
        Me.Controls.Add(Me.CrossEnotitesTestsGroupBox)
        Me.Controls.Add(Me.RealExamSimGroupBox)
        Me.Controls.Add(Me.FastTrackGroupBox)
        Me.Controls.Add(Me.HelpVideoPanel)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.ExamTestsVideoAnswersEnabled)
        Me.Controls.Add(Me.LessonsVideoAnswersEnabled)
        Me.Controls.Add(Me.VideoLessonsEnabled)
        Me.Controls.Add(Me.EduPlanOptionsPanel)
        Me.Controls.Add(Me.ForceEduPlan)
        Me.Name = "AthinaExtraOptionsForm"
        Me.Text = "Επιπρόσθετες επιλογές"
        Me.EduPlanOptionsPanel.ResumeLayout(False)
        Me.EduPlanOptionsPanel.PerformLayout()
        Me.HelpVideoPanel.ResumeLayout(False)
        Me.HelpVideoPanel.PerformLayout()
        Me.FastTrackGroupBox.ResumeLayout(False)
        Me.RealExamSimGroupBox.ResumeLayout(False)
        Me.CrossEnotitesTestsGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents EduPlanOptionsPanel As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents EduPlanTarget As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EduPlanLevel As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents EduPlanCert As System.Windows.Forms.ComboBox
    Friend WithEvents ForceEduPlan As System.Windows.Forms.CheckBox
    Friend WithEvents VideoLessonsEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents LessonsVideoAnswersEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents ExamTestsVideoAnswersEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents EduPlanHelpLink As System.Windows.Forms.LinkLabel
    Friend WithEvents HelpVideoPanel As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents FirstTimesProductHelpVideoCountNumericUpDown As dbOnlineControls.NumericValueLockable
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents FirstTimesProductHelpVideoBehaviorComboBox As dbOnlineControls.ComboBoxValueLockable
    Friend WithEvents ProductHelpVideoCheckBox As dbOnlineControls.CheckBoxValueLockable
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ExamTestHelpVideoCheckBox As dbOnlineControls.CheckBoxValueLockable
    Friend WithEvents FirstTimesExamTestHelpVideoCountNumericUpDown As dbOnlineControls.NumericValueLockable
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PracticeTestHelpVideoCheckBox As dbOnlineControls.CheckBoxValueLockable
    Friend WithEvents FirstTimesPracticeTestHelpVideoCountNumericUpDown As dbOnlineControls.NumericValueLockable
    Friend WithEvents FirstTimesPracticeTestHelpVideoBehaviorComboBox As dbOnlineControls.ComboBoxValueLockable
    Friend WithEvents FirstTimesExamTestHelpVideoBehaviorComboBox As dbOnlineControls.ComboBoxValueLockable
    Friend WithEvents HelpVideosLink As System.Windows.Forms.LinkLabel
    Friend WithEvents FreeTarget As System.Windows.Forms.CheckBox
    Friend WithEvents FreeLevel As System.Windows.Forms.CheckBox
    Friend WithEvents FreeCert As System.Windows.Forms.CheckBox
    Friend WithEvents FastTrackEnabledCheckBox As dbOnlineControls.CheckBoxValueLockable
    Friend WithEvents FastTrackGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents RealExamSimGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents RealExamSimCheckBox As dbOnlineControls.CheckBoxValueLockable
    Friend WithEvents CrossEnotitesTestsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents CrossEnotitesTestsCheckBox As dbOnlineControls.CheckBoxValueLockable
    Friend WithEvents FastTrackHelpLink As System.Windows.Forms.LinkLabel
    Friend WithEvents RealExamSimHelpLink As System.Windows.Forms.LinkLabel
    Friend WithEvents CrossEnotitesTestsHelpLink As System.Windows.Forms.LinkLabel
End Class
