Imports frmTools
Imports dbOnlineControls
Partial Class CenterControlPanelForm
    Inherits BaseResizerForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CenterControlPanelForm))
        Me.GeneralControlsTab = New System.Windows.Forms.TabPage()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.StudentInstructionsNewMethodOptionsGroupBox = New System.Windows.Forms.GroupBox()
        Me.StudentInstructionDefaultSaveFolderChooseButton = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.StudentInstructionDefaultSaveFolder = New System.Windows.Forms.TextBox()
        Me.StudentInstructionsDefaultOpenPDF = New System.Windows.Forms.CheckBox()
        Me.StudentInstructionsNewMethodEnabledByUser = New System.Windows.Forms.CheckBox()
        Me.WhatIsSchoolStudentsLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.EduPlanHelpLink = New System.Windows.Forms.LinkLabel()
        Me.EduPlanFixedOptions = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.EduPlanTarget = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EduPlanLevel = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.EduPlanCert = New System.Windows.Forms.ComboBox()
        Me.SchoolUsersStrictModeDisabled = New System.Windows.Forms.CheckBox()
        Me.DisablePublishSessionScore = New System.Windows.Forms.CheckBox()
        Me.ForceEduPlan = New System.Windows.Forms.CheckBox()
        Me.CenterControlsTab = New System.Windows.Forms.TabControl()
        Me.customGUITab = New System.Windows.Forms.TabPage()
        Me.customGUΙHowToSetupLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.customGUIWhatLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.customGUIPanel = New System.Windows.Forms.Panel()
        Me.StudentInstructionsDocumentEditButton = New System.Windows.Forms.Button()
        Me.StudentInstructionsDocumentUploadButton = New System.Windows.Forms.Button()
        Me.DynamicSelectionHowToSetupLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.DynamicSelectionWhatIsLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.DynamicSelectorCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.SubscriptionsNamesPanel = New System.Windows.Forms.Panel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.DynamicProductsPanel = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.UploadImageForDynamicSelectorFormButton = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.DynamicSelectorFormImagePreview = New System.Windows.Forms.PictureBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.plInsideTitlesColorAlert = New System.Windows.Forms.Label()
        Me.plInsideTitlesColorNormal = New System.Windows.Forms.Label()
        Me.plInsideTitlesColorAlertButton = New System.Windows.Forms.Button()
        Me.plInsideTitlesColorNormalButton = New System.Windows.Forms.Button()
        Me.UploadInsideImageButton = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.InsideImagePreview = New System.Windows.Forms.PictureBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.plHighlightTransparencyPercentage = New System.Windows.Forms.NumericUpDown()
        Me.plHighlightTransparencyColorLabel = New System.Windows.Forms.Label()
        Me.plHighlightTransparencyColorButton = New System.Windows.Forms.Button()
        Me.plHighlightForeColorLabel = New System.Windows.Forms.Label()
        Me.plHighlightForeColorButton = New System.Windows.Forms.Button()
        Me.plTransparencyKeyColorLabel = New System.Windows.Forms.Label()
        Me.plTransparencyKeyColorButton = New System.Windows.Forms.Button()
        Me.plBackColorLabel = New System.Windows.Forms.Label()
        Me.plBackColorButton = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ProductLauncherFormImagePreview = New System.Windows.Forms.PictureBox()
        Me.UploadImageForProductLauncherFormButton = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.customGUIEnabledByCenterNOT = New System.Windows.Forms.CheckBox()
        Me.customGUIServiceInfoLabel = New System.Windows.Forms.Label()
        Me.HelpVideosOptions = New System.Windows.Forms.TabPage()
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown = New dbOnlineControls.NumericValueLockable()
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown = New dbOnlineControls.NumericValueLockable()
        Me.FirstTimesProductHelpVideoCountNumericUpDown = New dbOnlineControls.NumericValueLockable()
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox = New dbOnlineControls.ComboBoxValueLockable()
        Me.ExamTestHelpVideoCheckBox = New dbOnlineControls.CheckBoxValueLockable()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.HowToSetupHelpVideosLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox = New dbOnlineControls.ComboBoxValueLockable()
        Me.PracticeTestHelpVideoCheckBox = New dbOnlineControls.CheckBoxValueLockable()
        Me.FirstTimesProductHelpVideoBehaviorComboBox = New dbOnlineControls.ComboBoxValueLockable()
        Me.ProductHelpVideoCheckBox = New dbOnlineControls.CheckBoxValueLockable()
        Me.HomeReturnHoursTab = New System.Windows.Forms.TabPage()
        Me.ReturnHoursReportGrid = New System.Windows.Forms.DataGridView()
        Me.ShowReturnHoursButton = New System.Windows.Forms.Button()
        Me.CentersSelect = New System.Windows.Forms.ComboBox()
        Me.CenterSelect_Label = New System.Windows.Forms.Label()
        Me.SaveChanges = New System.Windows.Forms.Button()
        Me.NoEditLabel = New System.Windows.Forms.Label()
        Me.customGUIOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.myColorDialog = New System.Windows.Forms.ColorDialog()
        Me.FolderBrowserDialogCustomGUI = New System.Windows.Forms.FolderBrowserDialog()
        Me.FreeTarget = New System.Windows.Forms.CheckBox()
        Me.FreeLevel = New System.Windows.Forms.CheckBox()
        Me.FreeCert = New System.Windows.Forms.CheckBox()
        Me.GeneralControlsTab.SuspendLayout()
        Me.StudentInstructionsNewMethodOptionsGroupBox.SuspendLayout()
        Me.EduPlanFixedOptions.SuspendLayout()
        Me.CenterControlsTab.SuspendLayout()
        Me.customGUITab.SuspendLayout()
        Me.customGUIPanel.SuspendLayout()
        Me.SubscriptionsNamesPanel.SuspendLayout()
        Me.DynamicProductsPanel.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DynamicSelectorFormImagePreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InsideImagePreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.plHighlightTransparencyPercentage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProductLauncherFormImagePreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HelpVideosOptions.SuspendLayout()
        Me.HomeReturnHoursTab.SuspendLayout()
        CType(Me.ReturnHoursReportGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GeneralControlsTab
        '
        Me.GeneralControlsTab.Controls.Add(Me.LinkLabel1)
        Me.GeneralControlsTab.Controls.Add(Me.StudentInstructionsNewMethodOptionsGroupBox)
        Me.GeneralControlsTab.Controls.Add(Me.WhatIsSchoolStudentsLinkLabel)
        Me.GeneralControlsTab.Controls.Add(Me.EduPlanHelpLink)
        Me.GeneralControlsTab.Controls.Add(Me.EduPlanFixedOptions)
        Me.GeneralControlsTab.Controls.Add(Me.SchoolUsersStrictModeDisabled)
        Me.GeneralControlsTab.Controls.Add(Me.DisablePublishSessionScore)
        Me.GeneralControlsTab.Controls.Add(Me.ForceEduPlan)
        Me.GeneralControlsTab.Location = New System.Drawing.Point(4, 28)
        Me.GeneralControlsTab.Name = "GeneralControlsTab"
        Me.GeneralControlsTab.Padding = New System.Windows.Forms.Padding(3)
        Me.GeneralControlsTab.Size = New System.Drawing.Size(941, 419)
        Me.GeneralControlsTab.TabIndex = 1
        Me.GeneralControlsTab.Text = "Γενικές επιλογές"
        Me.GeneralControlsTab.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(490, 137)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(277, 19)
        Me.LinkLabel1.TabIndex = 7
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "(τι είναι οι ρυθμίσεις εγγράφου οδηγιών)"
        '
        'StudentInstructionsNewMethodOptionsGroupBox
        '
        Me.StudentInstructionsNewMethodOptionsGroupBox.Controls.Add(Me.StudentInstructionDefaultSaveFolderChooseButton)
        Me.StudentInstructionsNewMethodOptionsGroupBox.Controls.Add(Me.Label23)
        Me.StudentInstructionsNewMethodOptionsGroupBox.Controls.Add(Me.StudentInstructionDefaultSaveFolder)
        Me.StudentInstructionsNewMethodOptionsGroupBox.Controls.Add(Me.StudentInstructionsDefaultOpenPDF)
        Me.StudentInstructionsNewMethodOptionsGroupBox.Controls.Add(Me.StudentInstructionsNewMethodEnabledByUser)
        Me.StudentInstructionsNewMethodOptionsGroupBox.Location = New System.Drawing.Point(484, 159)
        Me.StudentInstructionsNewMethodOptionsGroupBox.Name = "StudentInstructionsNewMethodOptionsGroupBox"
        Me.StudentInstructionsNewMethodOptionsGroupBox.Size = New System.Drawing.Size(422, 173)
        Me.StudentInstructionsNewMethodOptionsGroupBox.TabIndex = 6
        Me.StudentInstructionsNewMethodOptionsGroupBox.TabStop = False
        Me.StudentInstructionsNewMethodOptionsGroupBox.Text = "Ρυθμίσεις εγγράφου οδηγιών μαθητή"
        '
        'StudentInstructionDefaultSaveFolderChooseButton
        '
        Me.StudentInstructionDefaultSaveFolderChooseButton.Location = New System.Drawing.Point(326, 85)
        Me.StudentInstructionDefaultSaveFolderChooseButton.Name = "StudentInstructionDefaultSaveFolderChooseButton"
        Me.StudentInstructionDefaultSaveFolderChooseButton.Size = New System.Drawing.Size(86, 27)
        Me.StudentInstructionDefaultSaveFolderChooseButton.TabIndex = 11
        Me.StudentInstructionDefaultSaveFolderChooseButton.Text = "Επιλογή"
        Me.StudentInstructionDefaultSaveFolderChooseButton.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(23, 63)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(290, 19)
        Me.Label23.TabIndex = 10
        Me.Label23.Text = "Φάκελος αποθήκευσης εγγράφων οδηγιών"
        '
        'StudentInstructionDefaultSaveFolder
        '
        Me.StudentInstructionDefaultSaveFolder.Location = New System.Drawing.Point(27, 85)
        Me.StudentInstructionDefaultSaveFolder.Name = "StudentInstructionDefaultSaveFolder"
        Me.StudentInstructionDefaultSaveFolder.Size = New System.Drawing.Size(291, 27)
        Me.StudentInstructionDefaultSaveFolder.TabIndex = 9
        '
        'StudentInstructionsDefaultOpenPDF
        '
        Me.StudentInstructionsDefaultOpenPDF.AutoSize = True
        Me.StudentInstructionsDefaultOpenPDF.Location = New System.Drawing.Point(27, 135)
        Me.StudentInstructionsDefaultOpenPDF.Name = "StudentInstructionsDefaultOpenPDF"
        Me.StudentInstructionsDefaultOpenPDF.Size = New System.Drawing.Size(284, 23)
        Me.StudentInstructionsDefaultOpenPDF.TabIndex = 8
        Me.StudentInstructionsDefaultOpenPDF.Text = "Άνοιγμα των pdf μετά την αποθήκευση"
        Me.StudentInstructionsDefaultOpenPDF.UseVisualStyleBackColor = True
        '
        'StudentInstructionsNewMethodEnabledByUser
        '
        Me.StudentInstructionsNewMethodEnabledByUser.AutoSize = True
        Me.StudentInstructionsNewMethodEnabledByUser.Location = New System.Drawing.Point(27, 32)
        Me.StudentInstructionsNewMethodEnabledByUser.Name = "StudentInstructionsNewMethodEnabledByUser"
        Me.StudentInstructionsNewMethodEnabledByUser.Size = New System.Drawing.Size(291, 23)
        Me.StudentInstructionsNewMethodEnabledByUser.TabIndex = 7
        Me.StudentInstructionsNewMethodEnabledByUser.Text = "Χρήση νέας μεθόδου (απαιτεί MS Word)"
        Me.StudentInstructionsNewMethodEnabledByUser.UseVisualStyleBackColor = True
        '
        'WhatIsSchoolStudentsLinkLabel
        '
        Me.WhatIsSchoolStudentsLinkLabel.AutoSize = True
        Me.WhatIsSchoolStudentsLinkLabel.Location = New System.Drawing.Point(680, 72)
        Me.WhatIsSchoolStudentsLinkLabel.Name = "WhatIsSchoolStudentsLinkLabel"
        Me.WhatIsSchoolStudentsLinkLabel.Size = New System.Drawing.Size(186, 19)
        Me.WhatIsSchoolStudentsLinkLabel.TabIndex = 5
        Me.WhatIsSchoolStudentsLinkLabel.TabStop = True
        Me.WhatIsSchoolStudentsLinkLabel.Text = "(τι είναι οι School μαθητές)"
        '
        'EduPlanHelpLink
        '
        Me.EduPlanHelpLink.AutoSize = True
        Me.EduPlanHelpLink.Location = New System.Drawing.Point(17, 51)
        Me.EduPlanHelpLink.Name = "EduPlanHelpLink"
        Me.EduPlanHelpLink.Size = New System.Drawing.Size(214, 19)
        Me.EduPlanHelpLink.TabIndex = 4
        Me.EduPlanHelpLink.TabStop = True
        Me.EduPlanHelpLink.Text = "(τι είναι το εκπαιδευτικό πλάνο)"
        '
        'EduPlanFixedOptions
        '
        Me.EduPlanFixedOptions.Controls.Add(Me.FreeTarget)
        Me.EduPlanFixedOptions.Controls.Add(Me.FreeLevel)
        Me.EduPlanFixedOptions.Controls.Add(Me.FreeCert)
        Me.EduPlanFixedOptions.Controls.Add(Me.Label3)
        Me.EduPlanFixedOptions.Controls.Add(Me.EduPlanTarget)
        Me.EduPlanFixedOptions.Controls.Add(Me.Label2)
        Me.EduPlanFixedOptions.Controls.Add(Me.EduPlanLevel)
        Me.EduPlanFixedOptions.Controls.Add(Me.Label1)
        Me.EduPlanFixedOptions.Controls.Add(Me.EduPlanCert)
        Me.EduPlanFixedOptions.Location = New System.Drawing.Point(6, 73)
        Me.EduPlanFixedOptions.Name = "EduPlanFixedOptions"
        Me.EduPlanFixedOptions.Size = New System.Drawing.Size(457, 227)
        Me.EduPlanFixedOptions.TabIndex = 3
        Me.EduPlanFixedOptions.TabStop = False
        Me.EduPlanFixedOptions.Text = "Προεπιλεγμένο εκπαιδευτικό πλάνο"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 139)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 19)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Στόχος"
        '
        'EduPlanTarget
        '
        Me.EduPlanTarget.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.EduPlanTarget.FormattingEnabled = True
        Me.EduPlanTarget.Items.AddRange(New Object() {"Ελεύθερος", "1 - Πιστοποίηση για το δημόσιο", "2 - Απόκτηση γνώσεων και πιστοποίηση", "3 - Εκπαίδευση για τον ιδιωτικό τομέα και πιστοποίηση"})
        Me.EduPlanTarget.Location = New System.Drawing.Point(15, 161)
        Me.EduPlanTarget.Name = "EduPlanTarget"
        Me.EduPlanTarget.Size = New System.Drawing.Size(331, 23)
        Me.EduPlanTarget.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 86)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 19)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Επίπεδο"
        '
        'EduPlanLevel
        '
        Me.EduPlanLevel.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.EduPlanLevel.FormattingEnabled = True
        Me.EduPlanLevel.Items.AddRange(New Object() {"Ελεύθερο", "Αρχάριος", "Επίπεδο 2", "Επίπεδο 3", "Επίπεδο 4"})
        Me.EduPlanLevel.Location = New System.Drawing.Point(15, 108)
        Me.EduPlanLevel.Name = "EduPlanLevel"
        Me.EduPlanLevel.Size = New System.Drawing.Size(204, 23)
        Me.EduPlanLevel.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 19)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Πιστοποίηση"
        '
        'EduPlanCert
        '
        Me.EduPlanCert.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.EduPlanCert.FormattingEnabled = True
        Me.EduPlanCert.Items.AddRange(New Object() {"Ελεύθερη", "ECDL", "Vellum", "UniCert", "ACTA", "KeyCert"})
        Me.EduPlanCert.Location = New System.Drawing.Point(15, 52)
        Me.EduPlanCert.Name = "EduPlanCert"
        Me.EduPlanCert.Size = New System.Drawing.Size(204, 23)
        Me.EduPlanCert.TabIndex = 6
        '
        'SchoolUsersStrictModeDisabled
        '
        Me.SchoolUsersStrictModeDisabled.AutoSize = True
        Me.SchoolUsersStrictModeDisabled.Location = New System.Drawing.Point(484, 46)
        Me.SchoolUsersStrictModeDisabled.Name = "SchoolUsersStrictModeDisabled"
        Me.SchoolUsersStrictModeDisabled.Size = New System.Drawing.Size(382, 23)
        Me.SchoolUsersStrictModeDisabled.TabIndex = 2
        Me.SchoolUsersStrictModeDisabled.Text = "Να επιτρέπεται η ανώνυμη είσοδος στις School άδειες"
        Me.SchoolUsersStrictModeDisabled.UseVisualStyleBackColor = True
        '
        'DisablePublishSessionScore
        '
        Me.DisablePublishSessionScore.AutoSize = True
        Me.DisablePublishSessionScore.Location = New System.Drawing.Point(484, 17)
        Me.DisablePublishSessionScore.Name = "DisablePublishSessionScore"
        Me.DisablePublishSessionScore.Size = New System.Drawing.Size(422, 23)
        Me.DisablePublishSessionScore.TabIndex = 1
        Me.DisablePublishSessionScore.Text = "Να μην μπορούν να δημοσιεύσουν τα σκορ τους οι μαθητές"
        Me.DisablePublishSessionScore.UseVisualStyleBackColor = True
        '
        'ForceEduPlan
        '
        Me.ForceEduPlan.AutoSize = True
        Me.ForceEduPlan.Location = New System.Drawing.Point(6, 17)
        Me.ForceEduPlan.Name = "ForceEduPlan"
        Me.ForceEduPlan.Size = New System.Drawing.Size(242, 23)
        Me.ForceEduPlan.TabIndex = 0
        Me.ForceEduPlan.Text = "Υποχρεωτικό εκπαιδευτικό πλάνο"
        Me.ForceEduPlan.UseVisualStyleBackColor = True
        '
        'CenterControlsTab
        '
        Me.CenterControlsTab.Controls.Add(Me.GeneralControlsTab)
        Me.CenterControlsTab.Controls.Add(Me.customGUITab)
        Me.CenterControlsTab.Controls.Add(Me.HelpVideosOptions)
        Me.CenterControlsTab.Controls.Add(Me.HomeReturnHoursTab)
        Me.CenterControlsTab.Location = New System.Drawing.Point(12, 73)
        Me.CenterControlsTab.Name = "CenterControlsTab"
        Me.CenterControlsTab.SelectedIndex = 0
        Me.CenterControlsTab.Size = New System.Drawing.Size(949, 451)
        Me.CenterControlsTab.TabIndex = 0
        Me.CenterControlsTab.Visible = False
        '
        'customGUITab
        '
        Me.customGUITab.AutoScroll = True
        Me.customGUITab.Controls.Add(Me.customGUΙHowToSetupLinkLabel)
        Me.customGUITab.Controls.Add(Me.customGUIWhatLinkLabel)
        Me.customGUITab.Controls.Add(Me.customGUIPanel)
        Me.customGUITab.Controls.Add(Me.customGUIServiceInfoLabel)
        Me.customGUITab.Location = New System.Drawing.Point(4, 28)
        Me.customGUITab.Name = "customGUITab"
        Me.customGUITab.Padding = New System.Windows.Forms.Padding(3)
        Me.customGUITab.Size = New System.Drawing.Size(941, 419)
        Me.customGUITab.TabIndex = 2
        Me.customGUITab.Text = "Προσαρμοσμένη εμφάνιση"
        Me.customGUITab.UseVisualStyleBackColor = True
        '
        'customGUΙHowToSetupLinkLabel
        '
        Me.customGUΙHowToSetupLinkLabel.AutoSize = True
        Me.customGUΙHowToSetupLinkLabel.Location = New System.Drawing.Point(113, 3)
        Me.customGUΙHowToSetupLinkLabel.Name = "customGUΙHowToSetupLinkLabel"
        Me.customGUΙHowToSetupLinkLabel.Size = New System.Drawing.Size(146, 19)
        Me.customGUΙHowToSetupLinkLabel.TabIndex = 32
        Me.customGUΙHowToSetupLinkLabel.TabStop = True
        Me.customGUΙHowToSetupLinkLabel.Text = "(οδηγίες ρυθμίσεων)"
        '
        'customGUIWhatLinkLabel
        '
        Me.customGUIWhatLinkLabel.AutoSize = True
        Me.customGUIWhatLinkLabel.Location = New System.Drawing.Point(6, 3)
        Me.customGUIWhatLinkLabel.Name = "customGUIWhatLinkLabel"
        Me.customGUIWhatLinkLabel.Size = New System.Drawing.Size(64, 19)
        Me.customGUIWhatLinkLabel.TabIndex = 31
        Me.customGUIWhatLinkLabel.TabStop = True
        Me.customGUIWhatLinkLabel.Text = "(τι είναι)"
        '
        'customGUIPanel
        '
        Me.customGUIPanel.Controls.Add(Me.StudentInstructionsDocumentEditButton)
        Me.customGUIPanel.Controls.Add(Me.StudentInstructionsDocumentUploadButton)
        Me.customGUIPanel.Controls.Add(Me.DynamicSelectionHowToSetupLinkLabel)
        Me.customGUIPanel.Controls.Add(Me.DynamicSelectionWhatIsLinkLabel)
        Me.customGUIPanel.Controls.Add(Me.DynamicSelectorCheckBox)
        Me.customGUIPanel.Controls.Add(Me.Label28)
        Me.customGUIPanel.Controls.Add(Me.SubscriptionsNamesPanel)
        Me.customGUIPanel.Controls.Add(Me.Label22)
        Me.customGUIPanel.Controls.Add(Me.DynamicProductsPanel)
        Me.customGUIPanel.Controls.Add(Me.UploadImageForDynamicSelectorFormButton)
        Me.customGUIPanel.Controls.Add(Me.Label13)
        Me.customGUIPanel.Controls.Add(Me.DynamicSelectorFormImagePreview)
        Me.customGUIPanel.Controls.Add(Me.Label14)
        Me.customGUIPanel.Controls.Add(Me.Label12)
        Me.customGUIPanel.Controls.Add(Me.plInsideTitlesColorAlert)
        Me.customGUIPanel.Controls.Add(Me.plInsideTitlesColorNormal)
        Me.customGUIPanel.Controls.Add(Me.plInsideTitlesColorAlertButton)
        Me.customGUIPanel.Controls.Add(Me.plInsideTitlesColorNormalButton)
        Me.customGUIPanel.Controls.Add(Me.UploadInsideImageButton)
        Me.customGUIPanel.Controls.Add(Me.Label10)
        Me.customGUIPanel.Controls.Add(Me.InsideImagePreview)
        Me.customGUIPanel.Controls.Add(Me.Label8)
        Me.customGUIPanel.Controls.Add(Me.Label7)
        Me.customGUIPanel.Controls.Add(Me.Label6)
        Me.customGUIPanel.Controls.Add(Me.Label9)
        Me.customGUIPanel.Controls.Add(Me.plHighlightTransparencyPercentage)
        Me.customGUIPanel.Controls.Add(Me.plHighlightTransparencyColorLabel)
        Me.customGUIPanel.Controls.Add(Me.plHighlightTransparencyColorButton)
        Me.customGUIPanel.Controls.Add(Me.plHighlightForeColorLabel)
        Me.customGUIPanel.Controls.Add(Me.plHighlightForeColorButton)
        Me.customGUIPanel.Controls.Add(Me.plTransparencyKeyColorLabel)
        Me.customGUIPanel.Controls.Add(Me.plTransparencyKeyColorButton)
        Me.customGUIPanel.Controls.Add(Me.plBackColorLabel)
        Me.customGUIPanel.Controls.Add(Me.plBackColorButton)
        Me.customGUIPanel.Controls.Add(Me.Label5)
        Me.customGUIPanel.Controls.Add(Me.ProductLauncherFormImagePreview)
        Me.customGUIPanel.Controls.Add(Me.UploadImageForProductLauncherFormButton)
        Me.customGUIPanel.Controls.Add(Me.Label4)
        Me.customGUIPanel.Controls.Add(Me.customGUIEnabledByCenterNOT)
        Me.customGUIPanel.Location = New System.Drawing.Point(10, 63)
        Me.customGUIPanel.Name = "customGUIPanel"
        Me.customGUIPanel.Size = New System.Drawing.Size(895, 1367)
        Me.customGUIPanel.TabIndex = 1
        '
        'StudentInstructionsDocumentEditButton
        '
        Me.StudentInstructionsDocumentEditButton.Location = New System.Drawing.Point(206, 1293)
        Me.StudentInstructionsDocumentEditButton.Name = "StudentInstructionsDocumentEditButton"
        Me.StudentInstructionsDocumentEditButton.Size = New System.Drawing.Size(149, 50)
        Me.StudentInstructionsDocumentEditButton.TabIndex = 44
        Me.StudentInstructionsDocumentEditButton.Text = "Επεξεργασία εγγράφου οδηγιών"
        Me.StudentInstructionsDocumentEditButton.UseVisualStyleBackColor = True
        '
        'StudentInstructionsDocumentUploadButton
        '
        Me.StudentInstructionsDocumentUploadButton.Location = New System.Drawing.Point(25, 1294)
        Me.StudentInstructionsDocumentUploadButton.Name = "StudentInstructionsDocumentUploadButton"
        Me.StudentInstructionsDocumentUploadButton.Size = New System.Drawing.Size(163, 51)
        Me.StudentInstructionsDocumentUploadButton.TabIndex = 43
        Me.StudentInstructionsDocumentUploadButton.Text = "Ανέβασμα" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "εγγράφου οδηγιών"
        Me.StudentInstructionsDocumentUploadButton.UseVisualStyleBackColor = True
        '
        'DynamicSelectionHowToSetupLinkLabel
        '
        Me.DynamicSelectionHowToSetupLinkLabel.AutoSize = True
        Me.DynamicSelectionHowToSetupLinkLabel.Location = New System.Drawing.Point(148, 487)
        Me.DynamicSelectionHowToSetupLinkLabel.Name = "DynamicSelectionHowToSetupLinkLabel"
        Me.DynamicSelectionHowToSetupLinkLabel.Size = New System.Drawing.Size(137, 19)
        Me.DynamicSelectionHowToSetupLinkLabel.TabIndex = 42
        Me.DynamicSelectionHowToSetupLinkLabel.TabStop = True
        Me.DynamicSelectionHowToSetupLinkLabel.Text = "(οδηγίες ρύθμισης)"
        '
        'DynamicSelectionWhatIsLinkLabel
        '
        Me.DynamicSelectionWhatIsLinkLabel.AutoSize = True
        Me.DynamicSelectionWhatIsLinkLabel.Location = New System.Drawing.Point(10, 487)
        Me.DynamicSelectionWhatIsLinkLabel.Name = "DynamicSelectionWhatIsLinkLabel"
        Me.DynamicSelectionWhatIsLinkLabel.Size = New System.Drawing.Size(64, 19)
        Me.DynamicSelectionWhatIsLinkLabel.TabIndex = 41
        Me.DynamicSelectionWhatIsLinkLabel.TabStop = True
        Me.DynamicSelectionWhatIsLinkLabel.Text = "(τι είναι)"
        '
        'DynamicSelectorCheckBox
        '
        Me.DynamicSelectorCheckBox.AutoSize = True
        Me.DynamicSelectorCheckBox.Location = New System.Drawing.Point(11, 509)
        Me.DynamicSelectorCheckBox.Name = "DynamicSelectorCheckBox"
        Me.DynamicSelectorCheckBox.Size = New System.Drawing.Size(444, 23)
        Me.DynamicSelectorCheckBox.TabIndex = 40
        Me.DynamicSelectorCheckBox.Text = "Να είναι ενεργή η δυναμική επιλογή προϊόντος κατά την έναρξη"
        Me.DynamicSelectorCheckBox.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(32, 976)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(609, 19)
        Me.Label28.TabIndex = 39
        Me.Label28.Text = "Ονομασίες συνδρομών στην έναρξη της πλατφόρμας όταν η δυναμική επιλογή είναι εν" &
    "εργή"
        '
        'SubscriptionsNamesPanel
        '
        Me.SubscriptionsNamesPanel.AutoScroll = True
        Me.SubscriptionsNamesPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SubscriptionsNamesPanel.Controls.Add(Me.Label24)
        Me.SubscriptionsNamesPanel.Controls.Add(Me.TextBox6)
        Me.SubscriptionsNamesPanel.Location = New System.Drawing.Point(25, 998)
        Me.SubscriptionsNamesPanel.Name = "SubscriptionsNamesPanel"
        Me.SubscriptionsNamesPanel.Size = New System.Drawing.Size(867, 282)
        Me.SubscriptionsNamesPanel.TabIndex = 38
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(5, 20)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(812, 23)
        Me.Label24.TabIndex = 44
        Me.Label24.Text = "Αθηνά Πληροφορική Πιστοποίηση"
        Me.Label24.Visible = False
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(9, 46)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(531, 27)
        Me.TextBox6.TabIndex = 0
        Me.TextBox6.Text = "Αθηνά - Εκπαίδευση στην πληροφορική"
        Me.TextBox6.Visible = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(30, 642)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(398, 19)
        Me.Label22.TabIndex = 37
        Me.Label22.Text = "Ορισμός εμφάνισης ανά προϊόν κατά την δυναμική επιλογή"
        '
        'DynamicProductsPanel
        '
        Me.DynamicProductsPanel.AutoScroll = True
        Me.DynamicProductsPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DynamicProductsPanel.Controls.Add(Me.Label21)
        Me.DynamicProductsPanel.Controls.Add(Me.Button3)
        Me.DynamicProductsPanel.Controls.Add(Me.Label20)
        Me.DynamicProductsPanel.Controls.Add(Me.Button1)
        Me.DynamicProductsPanel.Controls.Add(Me.PictureBox1)
        Me.DynamicProductsPanel.Controls.Add(Me.Label18)
        Me.DynamicProductsPanel.Controls.Add(Me.TextBox3)
        Me.DynamicProductsPanel.Controls.Add(Me.Label17)
        Me.DynamicProductsPanel.Controls.Add(Me.TextBox2)
        Me.DynamicProductsPanel.Controls.Add(Me.Label15)
        Me.DynamicProductsPanel.Controls.Add(Me.TextBox1)
        Me.DynamicProductsPanel.Controls.Add(Me.CheckBox4)
        Me.DynamicProductsPanel.Controls.Add(Me.PictureBox3)
        Me.DynamicProductsPanel.Location = New System.Drawing.Point(25, 664)
        Me.DynamicProductsPanel.Name = "DynamicProductsPanel"
        Me.DynamicProductsPanel.Size = New System.Drawing.Size(867, 295)
        Me.DynamicProductsPanel.TabIndex = 36
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.Label21.Location = New System.Drawing.Point(397, 260)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(412, 17)
        Me.Label21.TabIndex = 57
        Me.Label21.Text = "κάθε εικόνα να έχει διαστάσεις 300x250 pixels και να είναι μορφής PNG"
        Me.Label21.Visible = False
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.Button3.Location = New System.Drawing.Point(616, 230)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(201, 25)
        Me.Button3.TabIndex = 56
        Me.Button3.Text = "Ανέβασμα εικόνας εναλλαγής"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.SteelBlue
        Me.Label20.ForeColor = System.Drawing.Color.White
        Me.Label20.Location = New System.Drawing.Point(5, 22)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(812, 23)
        Me.Label20.TabIndex = 44
        Me.Label20.Text = "Αθηνά School Core - Βασικό επίπεδο γνώσεων Η/Υ"
        Me.Label20.Visible = False
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.Button1.Location = New System.Drawing.Point(390, 230)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(205, 25)
        Me.Button1.TabIndex = 43
        Me.Button1.Text = "Ανέβασμα εικόνας"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(390, 48)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(205, 170)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 41
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 189)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(307, 19)
        Me.Label18.TabIndex = 40
        Me.Label18.Text = "προτροπή link για περισσότερες πληροφορίες"
        Me.Label18.Visible = False
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(9, 211)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(296, 27)
        Me.TextBox3.TabIndex = 39
        Me.TextBox3.Visible = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 133)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(238, 19)
        Me.Label17.TabIndex = 38
        Me.Label17.Text = "link για περισσότερες πληροφορίες"
        Me.Label17.Visible = False
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(9, 155)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(296, 27)
        Me.TextBox2.TabIndex = 37
        Me.TextBox2.Visible = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 81)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(118, 19)
        Me.Label15.TabIndex = 35
        Me.Label15.Text = "Τίτλος προϊόντος"
        Me.Label15.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(9, 103)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(296, 27)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Visible = False
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(180, 81)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(125, 23)
        Me.CheckBox4.TabIndex = 36
        Me.CheckBox4.Text = "Να είναι ορατό"
        Me.CheckBox4.UseVisualStyleBackColor = True
        Me.CheckBox4.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Location = New System.Drawing.Point(616, 48)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(205, 170)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 55
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.Visible = False
        '
        'UploadImageForDynamicSelectorFormButton
        '
        Me.UploadImageForDynamicSelectorFormButton.Location = New System.Drawing.Point(486, 487)
        Me.UploadImageForDynamicSelectorFormButton.Name = "UploadImageForDynamicSelectorFormButton"
        Me.UploadImageForDynamicSelectorFormButton.Size = New System.Drawing.Size(132, 51)
        Me.UploadImageForDynamicSelectorFormButton.TabIndex = 35
        Me.UploadImageForDynamicSelectorFormButton.Text = "Ανέβασμα" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "εικόνας"
        Me.UploadImageForDynamicSelectorFormButton.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(725, 637)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(148, 19)
        Me.Label13.TabIndex = 34
        Me.Label13.Text = "Μικρογραφία εικόνας"
        '
        'DynamicSelectorFormImagePreview
        '
        Me.DynamicSelectorFormImagePreview.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.DynamicSelectorFormImagePreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DynamicSelectorFormImagePreview.Location = New System.Drawing.Point(629, 487)
        Me.DynamicSelectorFormImagePreview.Name = "DynamicSelectorFormImagePreview"
        Me.DynamicSelectorFormImagePreview.Size = New System.Drawing.Size(244, 147)
        Me.DynamicSelectorFormImagePreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.DynamicSelectorFormImagePreview.TabIndex = 33
        Me.DynamicSelectorFormImagePreview.TabStop = False
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.Label14.Location = New System.Drawing.Point(464, 550)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(159, 95)
        Me.Label14.TabIndex = 32
        Me.Label14.Text = "Επιλέξτε την εικόνα που θέλετε να εμφανίζεται στο παράθυρο δυναμικής επιλογής πρ" &
    "οϊόντος. Η εικόνα πρέπει να έχει διαστάσεις ακριβώς 1000x700 pixel (πλάτος,ύψος)" &
    " και να είναι μορφής PNG."
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.Label12.Location = New System.Drawing.Point(9, 454)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(864, 23)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "Προσαρμογή δυναμικής επιλογής προϊόντος"
        '
        'plInsideTitlesColorAlert
        '
        Me.plInsideTitlesColorAlert.Location = New System.Drawing.Point(218, 403)
        Me.plInsideTitlesColorAlert.Name = "plInsideTitlesColorAlert"
        Me.plInsideTitlesColorAlert.Size = New System.Drawing.Size(42, 25)
        Me.plInsideTitlesColorAlert.TabIndex = 30
        '
        'plInsideTitlesColorNormal
        '
        Me.plInsideTitlesColorNormal.Location = New System.Drawing.Point(218, 371)
        Me.plInsideTitlesColorNormal.Name = "plInsideTitlesColorNormal"
        Me.plInsideTitlesColorNormal.Size = New System.Drawing.Size(42, 25)
        Me.plInsideTitlesColorNormal.TabIndex = 28
        '
        'plInsideTitlesColorAlertButton
        '
        Me.plInsideTitlesColorAlertButton.Location = New System.Drawing.Point(13, 403)
        Me.plInsideTitlesColorAlertButton.Name = "plInsideTitlesColorAlertButton"
        Me.plInsideTitlesColorAlertButton.Size = New System.Drawing.Size(199, 26)
        Me.plInsideTitlesColorAlertButton.TabIndex = 29
        Me.plInsideTitlesColorAlertButton.Text = "Χρώμα κειμένου (alert)"
        Me.plInsideTitlesColorAlertButton.UseVisualStyleBackColor = True
        '
        'plInsideTitlesColorNormalButton
        '
        Me.plInsideTitlesColorNormalButton.Location = New System.Drawing.Point(13, 371)
        Me.plInsideTitlesColorNormalButton.Name = "plInsideTitlesColorNormalButton"
        Me.plInsideTitlesColorNormalButton.Size = New System.Drawing.Size(199, 26)
        Me.plInsideTitlesColorNormalButton.TabIndex = 27
        Me.plInsideTitlesColorNormalButton.Text = "Χρώμα κειμένου (normal)"
        Me.plInsideTitlesColorNormalButton.UseVisualStyleBackColor = True
        '
        'UploadInsideImageButton
        '
        Me.UploadInsideImageButton.Location = New System.Drawing.Point(476, 271)
        Me.UploadInsideImageButton.Name = "UploadInsideImageButton"
        Me.UploadInsideImageButton.Size = New System.Drawing.Size(132, 51)
        Me.UploadInsideImageButton.TabIndex = 26
        Me.UploadInsideImageButton.Text = "Ανέβασμα" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "εικόνας"
        Me.UploadInsideImageButton.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(725, 421)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(148, 19)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "Μικρογραφία εικόνας"
        '
        'InsideImagePreview
        '
        Me.InsideImagePreview.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.InsideImagePreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.InsideImagePreview.Location = New System.Drawing.Point(629, 271)
        Me.InsideImagePreview.Name = "InsideImagePreview"
        Me.InsideImagePreview.Size = New System.Drawing.Size(244, 147)
        Me.InsideImagePreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.InsideImagePreview.TabIndex = 24
        Me.InsideImagePreview.TabStop = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(9, 267)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(463, 101)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = resources.GetString("Label8.Text")
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.Label7.Location = New System.Drawing.Point(9, 241)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(864, 23)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Προσαρμογή εσωτερικής οθόνης"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.Label6.Location = New System.Drawing.Point(9, 33)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(864, 23)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Προσαρμογή αρχικής οθόνης"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.Label9.Location = New System.Drawing.Point(483, 131)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 38)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Ποσοστό διαφάνειας επιλογέα"
        '
        'plHighlightTransparencyPercentage
        '
        Me.plHighlightTransparencyPercentage.Location = New System.Drawing.Point(535, 172)
        Me.plHighlightTransparencyPercentage.Name = "plHighlightTransparencyPercentage"
        Me.plHighlightTransparencyPercentage.Size = New System.Drawing.Size(68, 27)
        Me.plHighlightTransparencyPercentage.TabIndex = 19
        '
        'plHighlightTransparencyColorLabel
        '
        Me.plHighlightTransparencyColorLabel.Location = New System.Drawing.Point(435, 163)
        Me.plHighlightTransparencyColorLabel.Name = "plHighlightTransparencyColorLabel"
        Me.plHighlightTransparencyColorLabel.Size = New System.Drawing.Size(42, 25)
        Me.plHighlightTransparencyColorLabel.TabIndex = 18
        '
        'plHighlightTransparencyColorButton
        '
        Me.plHighlightTransparencyColorButton.Font = New System.Drawing.Font("Calibri", 12.0!)
        Me.plHighlightTransparencyColorButton.Location = New System.Drawing.Point(281, 164)
        Me.plHighlightTransparencyColorButton.Name = "plHighlightTransparencyColorButton"
        Me.plHighlightTransparencyColorButton.Size = New System.Drawing.Size(148, 26)
        Me.plHighlightTransparencyColorButton.TabIndex = 17
        Me.plHighlightTransparencyColorButton.Text = "Χρώμα επιλογέα"
        Me.plHighlightTransparencyColorButton.UseVisualStyleBackColor = True
        '
        'plHighlightForeColorLabel
        '
        Me.plHighlightForeColorLabel.Location = New System.Drawing.Point(435, 130)
        Me.plHighlightForeColorLabel.Name = "plHighlightForeColorLabel"
        Me.plHighlightForeColorLabel.Size = New System.Drawing.Size(42, 25)
        Me.plHighlightForeColorLabel.TabIndex = 16
        '
        'plHighlightForeColorButton
        '
        Me.plHighlightForeColorButton.Location = New System.Drawing.Point(281, 131)
        Me.plHighlightForeColorButton.Name = "plHighlightForeColorButton"
        Me.plHighlightForeColorButton.Size = New System.Drawing.Size(148, 26)
        Me.plHighlightForeColorButton.TabIndex = 15
        Me.plHighlightForeColorButton.Text = "Χρώμα γραμμάτων"
        Me.plHighlightForeColorButton.UseVisualStyleBackColor = True
        '
        'plTransparencyKeyColorLabel
        '
        Me.plTransparencyKeyColorLabel.Location = New System.Drawing.Point(216, 162)
        Me.plTransparencyKeyColorLabel.Name = "plTransparencyKeyColorLabel"
        Me.plTransparencyKeyColorLabel.Size = New System.Drawing.Size(42, 25)
        Me.plTransparencyKeyColorLabel.TabIndex = 14
        '
        'plTransparencyKeyColorButton
        '
        Me.plTransparencyKeyColorButton.Location = New System.Drawing.Point(11, 162)
        Me.plTransparencyKeyColorButton.Name = "plTransparencyKeyColorButton"
        Me.plTransparencyKeyColorButton.Size = New System.Drawing.Size(199, 26)
        Me.plTransparencyKeyColorButton.TabIndex = 13
        Me.plTransparencyKeyColorButton.Text = "Διαφανές χρώμα φόρμας"
        Me.plTransparencyKeyColorButton.UseVisualStyleBackColor = True
        '
        'plBackColorLabel
        '
        Me.plBackColorLabel.Location = New System.Drawing.Point(216, 130)
        Me.plBackColorLabel.Name = "plBackColorLabel"
        Me.plBackColorLabel.Size = New System.Drawing.Size(42, 25)
        Me.plBackColorLabel.TabIndex = 12
        '
        'plBackColorButton
        '
        Me.plBackColorButton.Location = New System.Drawing.Point(11, 130)
        Me.plBackColorButton.Name = "plBackColorButton"
        Me.plBackColorButton.Size = New System.Drawing.Size(199, 26)
        Me.plBackColorButton.TabIndex = 11
        Me.plBackColorButton.Text = "Χρώμα background φόρμας"
        Me.plBackColorButton.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(725, 209)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(148, 19)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Μικρογραφία εικόνας"
        '
        'ProductLauncherFormImagePreview
        '
        Me.ProductLauncherFormImagePreview.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ProductLauncherFormImagePreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ProductLauncherFormImagePreview.Location = New System.Drawing.Point(629, 59)
        Me.ProductLauncherFormImagePreview.Name = "ProductLauncherFormImagePreview"
        Me.ProductLauncherFormImagePreview.Size = New System.Drawing.Size(244, 147)
        Me.ProductLauncherFormImagePreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ProductLauncherFormImagePreview.TabIndex = 9
        Me.ProductLauncherFormImagePreview.TabStop = False
        '
        'UploadImageForProductLauncherFormButton
        '
        Me.UploadImageForProductLauncherFormButton.Location = New System.Drawing.Point(476, 59)
        Me.UploadImageForProductLauncherFormButton.Name = "UploadImageForProductLauncherFormButton"
        Me.UploadImageForProductLauncherFormButton.Size = New System.Drawing.Size(132, 51)
        Me.UploadImageForProductLauncherFormButton.TabIndex = 8
        Me.UploadImageForProductLauncherFormButton.Text = "Ανέβασμα" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "εικόνας"
        Me.UploadImageForProductLauncherFormButton.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(7, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(463, 68)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Επιλέξτε την εικόνα που θέλετε να εμφανίζεται στην αρχή της πλατφόρμας κάνοντας κ" &
    "λικ στο παρακάτω κουμπί. Η εικόνα πρέπει να έχει διαστάσεις ακριβώς 950x490 pixe" &
    "ls και να είναι μορφής PNG."
        '
        'customGUIEnabledByCenterNOT
        '
        Me.customGUIEnabledByCenterNOT.AutoSize = True
        Me.customGUIEnabledByCenterNOT.Location = New System.Drawing.Point(7, 7)
        Me.customGUIEnabledByCenterNOT.Name = "customGUIEnabledByCenterNOT"
        Me.customGUIEnabledByCenterNOT.Size = New System.Drawing.Size(452, 23)
        Me.customGUIEnabledByCenterNOT.TabIndex = 5
        Me.customGUIEnabledByCenterNOT.Text = "Προσαρμοσμένη εμφάνιση μόνο με την χρήση shift στην έναρξη"
        Me.customGUIEnabledByCenterNOT.UseVisualStyleBackColor = True
        '
        'customGUIServiceInfoLabel
        '
        Me.customGUIServiceInfoLabel.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.customGUIServiceInfoLabel.Location = New System.Drawing.Point(7, 26)
        Me.customGUIServiceInfoLabel.Name = "customGUIServiceInfoLabel"
        Me.customGUIServiceInfoLabel.Size = New System.Drawing.Size(830, 34)
        Me.customGUIServiceInfoLabel.TabIndex = 0
        Me.customGUIServiceInfoLabel.Text = "customGUIServiceInfo"
        '
        'HelpVideosOptions
        '
        Me.HelpVideosOptions.Controls.Add(Me.FirstTimesExamTestHelpVideoCountNumericUpDown)
        Me.HelpVideosOptions.Controls.Add(Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown)
        Me.HelpVideosOptions.Controls.Add(Me.FirstTimesProductHelpVideoCountNumericUpDown)
        Me.HelpVideosOptions.Controls.Add(Me.FirstTimesExamTestHelpVideoBehaviorComboBox)
        Me.HelpVideosOptions.Controls.Add(Me.ExamTestHelpVideoCheckBox)
        Me.HelpVideosOptions.Controls.Add(Me.CheckBox1)
        Me.HelpVideosOptions.Controls.Add(Me.CheckBox2)
        Me.HelpVideosOptions.Controls.Add(Me.CheckBox3)
        Me.HelpVideosOptions.Controls.Add(Me.Label11)
        Me.HelpVideosOptions.Controls.Add(Me.HowToSetupHelpVideosLinkLabel)
        Me.HelpVideosOptions.Controls.Add(Me.Label19)
        Me.HelpVideosOptions.Controls.Add(Me.Label16)
        Me.HelpVideosOptions.Controls.Add(Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox)
        Me.HelpVideosOptions.Controls.Add(Me.PracticeTestHelpVideoCheckBox)
        Me.HelpVideosOptions.Controls.Add(Me.FirstTimesProductHelpVideoBehaviorComboBox)
        Me.HelpVideosOptions.Controls.Add(Me.ProductHelpVideoCheckBox)
        Me.HelpVideosOptions.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.HelpVideosOptions.Location = New System.Drawing.Point(4, 28)
        Me.HelpVideosOptions.Name = "HelpVideosOptions"
        Me.HelpVideosOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.HelpVideosOptions.Size = New System.Drawing.Size(941, 419)
        Me.HelpVideosOptions.TabIndex = 4
        Me.HelpVideosOptions.Text = "Βίντεο βοήθειας"
        Me.HelpVideosOptions.UseVisualStyleBackColor = True
        '
        'FirstTimesExamTestHelpVideoCountNumericUpDown
        '
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.BackColor = System.Drawing.Color.Transparent
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.Location = New System.Drawing.Point(629, 252)
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.LockedImage = My.Resources.Resources.lock_locked
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.Name = "FirstTimesExamTestHelpVideoCountNumericUpDown"
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.OwnedToFormResizer = Nothing
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.Size = New System.Drawing.Size(223, 84)
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.TabIndex = 50
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.TitleMainCheckBox = "πόσες φορές"
        Me.FirstTimesExamTestHelpVideoCountNumericUpDown.UnLockedImage = My.Resources.Resources.lock_unlocked
        '
        'FirstTimesPracticeTestHelpVideoCountNumericUpDown
        '
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.BackColor = System.Drawing.Color.Transparent
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.Location = New System.Drawing.Point(320, 252)
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.LockedImage = My.Resources.Resources.lock_locked
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.Name = "FirstTimesPracticeTestHelpVideoCountNumericUpDown"
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.OwnedToFormResizer = Nothing
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.Size = New System.Drawing.Size(223, 84)
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.TabIndex = 49
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.TitleMainCheckBox = "πόσες φορές"
        Me.FirstTimesPracticeTestHelpVideoCountNumericUpDown.UnLockedImage = My.Resources.Resources.lock_unlocked
        '
        'FirstTimesProductHelpVideoCountNumericUpDown
        '
        Me.FirstTimesProductHelpVideoCountNumericUpDown.BackColor = System.Drawing.Color.Transparent
        Me.FirstTimesProductHelpVideoCountNumericUpDown.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FirstTimesProductHelpVideoCountNumericUpDown.Location = New System.Drawing.Point(21, 252)
        Me.FirstTimesProductHelpVideoCountNumericUpDown.LockedImage = My.Resources.Resources.lock_locked
        Me.FirstTimesProductHelpVideoCountNumericUpDown.Name = "FirstTimesProductHelpVideoCountNumericUpDown"
        Me.FirstTimesProductHelpVideoCountNumericUpDown.OwnedToFormResizer = Nothing
        Me.FirstTimesProductHelpVideoCountNumericUpDown.Size = New System.Drawing.Size(223, 84)
        Me.FirstTimesProductHelpVideoCountNumericUpDown.TabIndex = 48
        Me.FirstTimesProductHelpVideoCountNumericUpDown.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.FirstTimesProductHelpVideoCountNumericUpDown.TitleMainCheckBox = "πόσες φορές"
        Me.FirstTimesProductHelpVideoCountNumericUpDown.UnLockedImage = My.Resources.Resources.lock_unlocked
        '
        'FirstTimesExamTestHelpVideoBehaviorComboBox
        '
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.BackColor = System.Drawing.Color.Transparent
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.Location = New System.Drawing.Point(629, 167)
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.LockedImage = My.Resources.Resources.lock_locked
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.Name = "FirstTimesExamTestHelpVideoBehaviorComboBox"
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.OwnedToFormResizer = Nothing
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.Size = New System.Drawing.Size(223, 75)
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.TabIndex = 47
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.TitleMainCheckBox = "αυτόματη ενέργεια"
        Me.FirstTimesExamTestHelpVideoBehaviorComboBox.UnLockedImage = My.Resources.Resources.lock_unlocked
        '
        'ExamTestHelpVideoCheckBox
        '
        Me.ExamTestHelpVideoCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.ExamTestHelpVideoCheckBox.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ExamTestHelpVideoCheckBox.Location = New System.Drawing.Point(629, 102)
        Me.ExamTestHelpVideoCheckBox.LockedImage = My.Resources.Resources.lock_locked
        Me.ExamTestHelpVideoCheckBox.Name = "ExamTestHelpVideoCheckBox"
        Me.ExamTestHelpVideoCheckBox.OwnedToFormResizer = Nothing
        Me.ExamTestHelpVideoCheckBox.Size = New System.Drawing.Size(110, 61)
        Me.ExamTestHelpVideoCheckBox.TabIndex = 46
        Me.ExamTestHelpVideoCheckBox.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.ExamTestHelpVideoCheckBox.TitleMainCheckBox = "Ορατό"
        Me.ExamTestHelpVideoCheckBox.UnLockedImage = My.Resources.Resources.lock_unlocked
        '
        'CheckBox1
        '
        Me.CheckBox1.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.FlatAppearance.BorderSize = 0
        Me.CheckBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox1.Location = New System.Drawing.Point(768, 197)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(6, 6)
        Me.CheckBox1.TabIndex = 45
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.FlatAppearance.BorderSize = 0
        Me.CheckBox2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox2.Location = New System.Drawing.Point(837, 256)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(6, 6)
        Me.CheckBox2.TabIndex = 44
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.FlatAppearance.BorderSize = 0
        Me.CheckBox3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox3.Location = New System.Drawing.Point(698, 102)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(6, 6)
        Me.CheckBox3.TabIndex = 43
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label11.Location = New System.Drawing.Point(17, 71)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(179, 19)
        Me.Label11.TabIndex = 39
        Me.Label11.Text = "της πλατφόρμας (Αθηνά)"
        '
        'HowToSetupHelpVideosLinkLabel
        '
        Me.HowToSetupHelpVideosLinkLabel.AutoSize = True
        Me.HowToSetupHelpVideosLinkLabel.Location = New System.Drawing.Point(6, 19)
        Me.HowToSetupHelpVideosLinkLabel.Name = "HowToSetupHelpVideosLinkLabel"
        Me.HowToSetupHelpVideosLinkLabel.Size = New System.Drawing.Size(350, 19)
        Me.HowToSetupHelpVideosLinkLabel.TabIndex = 33
        Me.HowToSetupHelpVideosLinkLabel.TabStop = True
        Me.HowToSetupHelpVideosLinkLabel.Text = "(τί είναι τα βίντεο βοήθειας και πως να τα ρυθμίσω)"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label19.Location = New System.Drawing.Point(625, 71)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(243, 19)
        Me.Label19.TabIndex = 20
        Me.Label19.Text = "των mock και επαναληπτικών τεστ"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label16.Location = New System.Drawing.Point(316, 71)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(108, 19)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "της εξάσκησης"
        '
        'FirstTimesPracticeTestHelpVideoBehaviorComboBox
        '
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.BackColor = System.Drawing.Color.Transparent
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.Location = New System.Drawing.Point(320, 171)
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.LockedImage = My.Resources.Resources.lock_locked
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.Name = "FirstTimesPracticeTestHelpVideoBehaviorComboBox"
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.OwnedToFormResizer = Nothing
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.Size = New System.Drawing.Size(223, 75)
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.TabIndex = 41
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.TitleMainCheckBox = "αυτόματη ενέργεια"
        Me.FirstTimesPracticeTestHelpVideoBehaviorComboBox.UnLockedImage = My.Resources.Resources.lock_unlocked
        '
        'PracticeTestHelpVideoCheckBox
        '
        Me.PracticeTestHelpVideoCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.PracticeTestHelpVideoCheckBox.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.PracticeTestHelpVideoCheckBox.Location = New System.Drawing.Point(320, 104)
        Me.PracticeTestHelpVideoCheckBox.LockedImage = My.Resources.Resources.lock_locked
        Me.PracticeTestHelpVideoCheckBox.Name = "PracticeTestHelpVideoCheckBox"
        Me.PracticeTestHelpVideoCheckBox.OwnedToFormResizer = Nothing
        Me.PracticeTestHelpVideoCheckBox.Size = New System.Drawing.Size(110, 61)
        Me.PracticeTestHelpVideoCheckBox.TabIndex = 40
        Me.PracticeTestHelpVideoCheckBox.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.PracticeTestHelpVideoCheckBox.TitleMainCheckBox = "Ορατό"
        Me.PracticeTestHelpVideoCheckBox.UnLockedImage = My.Resources.Resources.lock_unlocked
        '
        'FirstTimesProductHelpVideoBehaviorComboBox
        '
        Me.FirstTimesProductHelpVideoBehaviorComboBox.BackColor = System.Drawing.Color.Transparent
        Me.FirstTimesProductHelpVideoBehaviorComboBox.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FirstTimesProductHelpVideoBehaviorComboBox.Location = New System.Drawing.Point(21, 167)
        Me.FirstTimesProductHelpVideoBehaviorComboBox.LockedImage = My.Resources.Resources.lock_locked
        Me.FirstTimesProductHelpVideoBehaviorComboBox.Name = "FirstTimesProductHelpVideoBehaviorComboBox"
        Me.FirstTimesProductHelpVideoBehaviorComboBox.OwnedToFormResizer = Nothing
        Me.FirstTimesProductHelpVideoBehaviorComboBox.Size = New System.Drawing.Size(223, 79)
        Me.FirstTimesProductHelpVideoBehaviorComboBox.TabIndex = 38
        Me.FirstTimesProductHelpVideoBehaviorComboBox.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.FirstTimesProductHelpVideoBehaviorComboBox.TitleMainCheckBox = "αυτόματη ενέργεια"
        Me.FirstTimesProductHelpVideoBehaviorComboBox.UnLockedImage = My.Resources.Resources.lock_unlocked
        '
        'ProductHelpVideoCheckBox
        '
        Me.ProductHelpVideoCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.ProductHelpVideoCheckBox.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ProductHelpVideoCheckBox.Location = New System.Drawing.Point(21, 102)
        Me.ProductHelpVideoCheckBox.LockedImage = My.Resources.Resources.lock_locked
        Me.ProductHelpVideoCheckBox.Name = "ProductHelpVideoCheckBox"
        Me.ProductHelpVideoCheckBox.OwnedToFormResizer = Nothing
        Me.ProductHelpVideoCheckBox.Size = New System.Drawing.Size(185, 63)
        Me.ProductHelpVideoCheckBox.TabIndex = 36
        Me.ProductHelpVideoCheckBox.TitleDefaultCheckBox = "χωρίς ρύθμιση"
        Me.ProductHelpVideoCheckBox.TitleMainCheckBox = "Ορατό"
        Me.ProductHelpVideoCheckBox.UnLockedImage = My.Resources.Resources.lock_unlocked
        '
        'HomeReturnHoursTab
        '
        Me.HomeReturnHoursTab.Controls.Add(Me.ReturnHoursReportGrid)
        Me.HomeReturnHoursTab.Controls.Add(Me.ShowReturnHoursButton)
        Me.HomeReturnHoursTab.Location = New System.Drawing.Point(4, 28)
        Me.HomeReturnHoursTab.Name = "HomeReturnHoursTab"
        Me.HomeReturnHoursTab.Padding = New System.Windows.Forms.Padding(3)
        Me.HomeReturnHoursTab.Size = New System.Drawing.Size(941, 419)
        Me.HomeReturnHoursTab.TabIndex = 3
        Me.HomeReturnHoursTab.Text = "Home Reseller - Παρακολούθηση επιστροφών"
        Me.HomeReturnHoursTab.UseVisualStyleBackColor = True
        '
        'ReturnHoursReportGrid
        '
        Me.ReturnHoursReportGrid.AllowUserToAddRows = False
        Me.ReturnHoursReportGrid.AllowUserToDeleteRows = False
        Me.ReturnHoursReportGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.ReturnHoursReportGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ReturnHoursReportGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.ReturnHoursReportGrid.Location = New System.Drawing.Point(6, 43)
        Me.ReturnHoursReportGrid.Name = "ReturnHoursReportGrid"
        Me.ReturnHoursReportGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ReturnHoursReportGrid.Size = New System.Drawing.Size(929, 361)
        Me.ReturnHoursReportGrid.TabIndex = 1
        '
        'ShowReturnHoursButton
        '
        Me.ShowReturnHoursButton.Location = New System.Drawing.Point(6, 6)
        Me.ShowReturnHoursButton.Name = "ShowReturnHoursButton"
        Me.ShowReturnHoursButton.Size = New System.Drawing.Size(182, 31)
        Me.ShowReturnHoursButton.TabIndex = 0
        Me.ShowReturnHoursButton.Text = "Εμφάνιση αναφοράς"
        Me.ShowReturnHoursButton.UseVisualStyleBackColor = True
        '
        'CentersSelect
        '
        Me.CentersSelect.FormattingEnabled = True
        Me.CentersSelect.Location = New System.Drawing.Point(16, 40)
        Me.CentersSelect.Name = "CentersSelect"
        Me.CentersSelect.Size = New System.Drawing.Size(701, 27)
        Me.CentersSelect.TabIndex = 1
        '
        'CenterSelect_Label
        '
        Me.CenterSelect_Label.AutoSize = True
        Me.CenterSelect_Label.BackColor = System.Drawing.Color.Transparent
        Me.CenterSelect_Label.Location = New System.Drawing.Point(12, 9)
        Me.CenterSelect_Label.Name = "CenterSelect_Label"
        Me.CenterSelect_Label.Size = New System.Drawing.Size(162, 19)
        Me.CenterSelect_Label.TabIndex = 2
        Me.CenterSelect_Label.Text = "Διαχείριση του κέντρου"
        '
        'SaveChanges
        '
        Me.SaveChanges.Image = My.Resources.Resources.Save
        Me.SaveChanges.Location = New System.Drawing.Point(790, 40)
        Me.SaveChanges.Name = "SaveChanges"
        Me.SaveChanges.Size = New System.Drawing.Size(135, 54)
        Me.SaveChanges.TabIndex = 3
        Me.SaveChanges.Text = "Αποθήκευση αλλαγών"
        Me.SaveChanges.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SaveChanges.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SaveChanges.UseVisualStyleBackColor = True
        '
        'NoEditLabel
        '
        Me.NoEditLabel.Location = New System.Drawing.Point(0, 73)
        Me.NoEditLabel.Name = "NoEditLabel"
        Me.NoEditLabel.Size = New System.Drawing.Size(952, 444)
        Me.NoEditLabel.TabIndex = 2
        Me.NoEditLabel.Text = "Δεν έχετε τη δυνατότητα να επεξεργαστείτε καμία ρύθμιση για το κέντρο αυτό."
        Me.NoEditLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.NoEditLabel.Visible = False
        '
        'customGUIOpenFileDialog
        '
        Me.customGUIOpenFileDialog.Filter = "Εικόνες png|*.png"
        Me.customGUIOpenFileDialog.Title = "επιλογή εικόνας"
        '
        'myColorDialog
        '
        Me.myColorDialog.AnyColor = True
        Me.myColorDialog.FullOpen = True
        '
        'FreeTarget
        '
        Me.FreeTarget.AutoSize = True
        Me.FreeTarget.BackColor = System.Drawing.Color.Transparent
        Me.FreeTarget.Location = New System.Drawing.Point(353, 161)
        Me.FreeTarget.Name = "FreeTarget"
        Me.FreeTarget.Size = New System.Drawing.Size(98, 23)
        Me.FreeTarget.TabIndex = 21
        Me.FreeTarget.Text = "Ελεύθερος"
        Me.FreeTarget.UseVisualStyleBackColor = False
        '
        'FreeLevel
        '
        Me.FreeLevel.AutoSize = True
        Me.FreeLevel.BackColor = System.Drawing.Color.Transparent
        Me.FreeLevel.Location = New System.Drawing.Point(225, 108)
        Me.FreeLevel.Name = "FreeLevel"
        Me.FreeLevel.Size = New System.Drawing.Size(91, 23)
        Me.FreeLevel.TabIndex = 20
        Me.FreeLevel.Text = "Ελεύθερο"
        Me.FreeLevel.UseVisualStyleBackColor = False
        '
        'FreeCert
        '
        Me.FreeCert.AutoSize = True
        Me.FreeCert.BackColor = System.Drawing.Color.Transparent
        Me.FreeCert.Location = New System.Drawing.Point(225, 52)
        Me.FreeCert.Name = "FreeCert"
        Me.FreeCert.Size = New System.Drawing.Size(92, 23)
        Me.FreeCert.TabIndex = 19
        Me.FreeCert.Text = "Ελεύθερη"
        Me.FreeCert.UseVisualStyleBackColor = False
        '
        'CenterControlPanelForm
        '
        Me.ClientSize = New System.Drawing.Size(964, 526)
        Me.Controls.Add(Me.SaveChanges)
        Me.Controls.Add(Me.CenterSelect_Label)
        Me.Controls.Add(Me.CentersSelect)
        Me.Controls.Add(Me.CenterControlsTab)
        Me.Controls.Add(Me.NoEditLabel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CenterControlPanelForm"
        Me.Text = "Πίνακας ελέγχου κέντρου"
        Me.GeneralControlsTab.ResumeLayout(False)
        Me.GeneralControlsTab.PerformLayout()
        Me.StudentInstructionsNewMethodOptionsGroupBox.ResumeLayout(False)
        Me.StudentInstructionsNewMethodOptionsGroupBox.PerformLayout()
        Me.EduPlanFixedOptions.ResumeLayout(False)
        Me.EduPlanFixedOptions.PerformLayout()
        Me.CenterControlsTab.ResumeLayout(False)
        Me.customGUITab.ResumeLayout(False)
        Me.customGUITab.PerformLayout()
        Me.customGUIPanel.ResumeLayout(False)
        Me.customGUIPanel.PerformLayout()
        Me.SubscriptionsNamesPanel.ResumeLayout(False)
        Me.SubscriptionsNamesPanel.PerformLayout()
        Me.DynamicProductsPanel.ResumeLayout(False)
        Me.DynamicProductsPanel.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DynamicSelectorFormImagePreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InsideImagePreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.plHighlightTransparencyPercentage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProductLauncherFormImagePreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HelpVideosOptions.ResumeLayout(False)
        Me.HelpVideosOptions.PerformLayout()
        Me.HomeReturnHoursTab.ResumeLayout(False)
        CType(Me.ReturnHoursReportGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
