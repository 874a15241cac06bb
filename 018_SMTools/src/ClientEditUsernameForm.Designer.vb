<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClientEditUsernameForm
    Inherits frmTools.BaseResizerForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ClientEditUsernameForm))
        Me.StudentInfo = New System.Windows.Forms.Label()
        Me.StudentMessage_Label = New System.Windows.Forms.Label()
        Me.StudentClass_Label = New System.Windows.Forms.Label()
        Me.StudentMessage = New System.Windows.Forms.TextBox()
        Me.StudentClass = New System.Windows.Forms.TextBox()
        Me.SendChanges = New System.Windows.Forms.Button()
        Me.StudentStateGroup = New System.Windows.Forms.GroupBox()
        Me.Stopped = New System.Windows.Forms.RadioButton()
        Me.Finished = New System.Windows.Forms.RadioButton()
        Me.StudentActive = New System.Windows.Forms.RadioButton()
        Me.EnotitesVisible = New System.Windows.Forms.CheckedListBox()
        Me.EnotitesVisibleLabel = New System.Windows.Forms.Label()
        Me.ForceEduPlan = New System.Windows.Forms.CheckBox()
        Me.EduPlanOptionsPanel = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.EduPlanTarget = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EduPlanLevel = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.EduPlanCert = New System.Windows.Forms.ComboBox()
        Me.AthinaExtraOptionsButton = New System.Windows.Forms.Button()
        Me.StudentStateGroup.SuspendLayout()
        Me.EduPlanOptionsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'StudentInfo
        '
        Me.StudentInfo.AutoSize = True
        Me.StudentInfo.BackColor = System.Drawing.Color.Transparent
        Me.StudentInfo.Location = New System.Drawing.Point(12, 24)
        Me.StudentInfo.Name = "StudentInfo"
        Me.StudentInfo.Size = New System.Drawing.Size(193, 19)
        Me.StudentInfo.TabIndex = 0
        Me.StudentInfo.Text = "Επώνυμο και όνομα μαθητή"
        '
        'StudentMessage_Label
        '
        Me.StudentMessage_Label.AutoSize = True
        Me.StudentMessage_Label.BackColor = System.Drawing.Color.Transparent
        Me.StudentMessage_Label.Location = New System.Drawing.Point(12, 87)
        Me.StudentMessage_Label.Name = "StudentMessage_Label"
        Me.StudentMessage_Label.Size = New System.Drawing.Size(138, 19)
        Me.StudentMessage_Label.TabIndex = 1
        Me.StudentMessage_Label.Text = "Προσωπικό μήνυμα"
        '
        'StudentClass_Label
        '
        Me.StudentClass_Label.AutoSize = True
        Me.StudentClass_Label.BackColor = System.Drawing.Color.Transparent
        Me.StudentClass_Label.Location = New System.Drawing.Point(392, 87)
        Me.StudentClass_Label.Name = "StudentClass_Label"
        Me.StudentClass_Label.Size = New System.Drawing.Size(41, 19)
        Me.StudentClass_Label.TabIndex = 2
        Me.StudentClass_Label.Text = "Τάξη"
        '
        'StudentMessage
        '
        Me.StudentMessage.Location = New System.Drawing.Point(16, 109)
        Me.StudentMessage.MaxLength = 1000
        Me.StudentMessage.Multiline = True
        Me.StudentMessage.Name = "StudentMessage"
        Me.StudentMessage.Size = New System.Drawing.Size(368, 390)
        Me.StudentMessage.TabIndex = 3
        '
        'StudentClass
        '
        Me.StudentClass.Location = New System.Drawing.Point(390, 109)
        Me.StudentClass.MaxLength = 100
        Me.StudentClass.Name = "StudentClass"
        Me.StudentClass.Size = New System.Drawing.Size(223, 27)
        Me.StudentClass.TabIndex = 4
        '
        'SendChanges
        '
        Me.SendChanges.Image = My.Resources.Resources.Save
        Me.SendChanges.Location = New System.Drawing.Point(16, 505)
        Me.SendChanges.Name = "SendChanges"
        Me.SendChanges.Size = New System.Drawing.Size(151, 52)
        Me.SendChanges.TabIndex = 5
        Me.SendChanges.Text = "Αποθήκευση αλλαγών"
        Me.SendChanges.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SendChanges.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SendChanges.UseVisualStyleBackColor = True
        '
        'StudentStateGroup
        '
        Me.StudentStateGroup.BackColor = System.Drawing.Color.Transparent
        Me.StudentStateGroup.Controls.Add(Me.Stopped)
        Me.StudentStateGroup.Controls.Add(Me.Finished)
        Me.StudentStateGroup.Controls.Add(Me.StudentActive)
        Me.StudentStateGroup.Location = New System.Drawing.Point(390, 142)
        Me.StudentStateGroup.Name = "StudentStateGroup"
        Me.StudentStateGroup.Size = New System.Drawing.Size(223, 121)
        Me.StudentStateGroup.TabIndex = 10
        Me.StudentStateGroup.TabStop = False
        Me.StudentStateGroup.Text = "Τρέχουσα κατάσταση"
        '
        'Stopped
        '
        Me.Stopped.AutoSize = True
        Me.Stopped.Location = New System.Drawing.Point(6, 84)
        Me.Stopped.Name = "Stopped"
        Me.Stopped.Size = New System.Drawing.Size(79, 23)
        Me.Stopped.TabIndex = 2
        Me.Stopped.TabStop = True
        Me.Stopped.Text = "Διέκοψε"
        Me.Stopped.UseVisualStyleBackColor = True
        '
        'Finished
        '
        Me.Finished.AutoSize = True
        Me.Finished.Location = New System.Drawing.Point(6, 55)
        Me.Finished.Name = "Finished"
        Me.Finished.Size = New System.Drawing.Size(87, 23)
        Me.Finished.TabIndex = 1
        Me.Finished.TabStop = True
        Me.Finished.Text = "Τελείωσε"
        Me.Finished.UseVisualStyleBackColor = True
        '
        'StudentActive
        '
        Me.StudentActive.AutoSize = True
        Me.StudentActive.Location = New System.Drawing.Point(6, 26)
        Me.StudentActive.Name = "StudentActive"
        Me.StudentActive.Size = New System.Drawing.Size(79, 23)
        Me.StudentActive.TabIndex = 0
        Me.StudentActive.TabStop = True
        Me.StudentActive.Text = "Ενεργός"
        Me.StudentActive.UseVisualStyleBackColor = True
        '
        'EnotitesVisible
        '
        Me.EnotitesVisible.FormattingEnabled = True
        Me.EnotitesVisible.HorizontalScrollbar = True
        Me.EnotitesVisible.Location = New System.Drawing.Point(619, 109)
        Me.EnotitesVisible.Name = "EnotitesVisible"
        Me.EnotitesVisible.Size = New System.Drawing.Size(353, 444)
        Me.EnotitesVisible.TabIndex = 11
        '
        'EnotitesVisibleLabel
        '
        Me.EnotitesVisibleLabel.AutoSize = True
        Me.EnotitesVisibleLabel.BackColor = System.Drawing.Color.Transparent
        Me.EnotitesVisibleLabel.Location = New System.Drawing.Point(615, 87)
        Me.EnotitesVisibleLabel.Name = "EnotitesVisibleLabel"
        Me.EnotitesVisibleLabel.Size = New System.Drawing.Size(142, 19)
        Me.EnotitesVisibleLabel.TabIndex = 12
        Me.EnotitesVisibleLabel.Text = "Επιλογή πρόσβασης"
        '
        'ForceEduPlan
        '
        Me.ForceEduPlan.AutoSize = True
        Me.ForceEduPlan.BackColor = System.Drawing.Color.Transparent
        Me.ForceEduPlan.Location = New System.Drawing.Point(570, 285)
        Me.ForceEduPlan.Name = "ForceEduPlan"
        Me.ForceEduPlan.Size = New System.Drawing.Size(381, 23)
        Me.ForceEduPlan.TabIndex = 13
        Me.ForceEduPlan.Text = "Ενεργοποίηση προεπιλεγμένου εκπαιδευτικού πλάνου"
        Me.ForceEduPlan.UseVisualStyleBackColor = False
        Me.ForceEduPlan.Visible = False
        '
        'EduPlanOptionsPanel
        '
        Me.EduPlanOptionsPanel.BackColor = System.Drawing.Color.Transparent
        Me.EduPlanOptionsPanel.Controls.Add(Me.Label3)
        Me.EduPlanOptionsPanel.Controls.Add(Me.EduPlanTarget)
        Me.EduPlanOptionsPanel.Controls.Add(Me.Label2)
        Me.EduPlanOptionsPanel.Controls.Add(Me.EduPlanLevel)
        Me.EduPlanOptionsPanel.Controls.Add(Me.Label1)
        Me.EduPlanOptionsPanel.Controls.Add(Me.EduPlanCert)
        Me.EduPlanOptionsPanel.Enabled = False
        Me.EduPlanOptionsPanel.Location = New System.Drawing.Point(396, 314)
        Me.EduPlanOptionsPanel.Name = "EduPlanOptionsPanel"
        Me.EduPlanOptionsPanel.Size = New System.Drawing.Size(555, 185)
        Me.EduPlanOptionsPanel.TabIndex = 14
        Me.EduPlanOptionsPanel.Visible = False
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
        'EduPlanTarget
        '
        Me.EduPlanTarget.FormattingEnabled = True
        Me.EduPlanTarget.Items.AddRange(New Object() {"Ελεύθερος", "1 - Πιστοποίηση για το δημόσιο", "2 - Απόκτηση γνώσεων και πιστοποίηση", "3 - Εκπαίδευση για τον ιδιωτικό τομέα και πιστοποίηση"})
        Me.EduPlanTarget.Location = New System.Drawing.Point(7, 144)
        Me.EduPlanTarget.Name = "EduPlanTarget"
        Me.EduPlanTarget.Size = New System.Drawing.Size(534, 27)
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
        Me.EduPlanLevel.Size = New System.Drawing.Size(121, 27)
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
        Me.EduPlanCert.Size = New System.Drawing.Size(121, 27)
        Me.EduPlanCert.TabIndex = 0
        '
        'AthinaExtraOptionsButton
        '
        Me.AthinaExtraOptionsButton.Image = My.Resources.Resources.ExtraOptions48
        Me.AthinaExtraOptionsButton.Location = New System.Drawing.Point(390, 269)
        Me.AthinaExtraOptionsButton.Name = "AthinaExtraOptionsButton"
        Me.AthinaExtraOptionsButton.Size = New System.Drawing.Size(223, 56)
        Me.AthinaExtraOptionsButton.TabIndex = 15
        Me.AthinaExtraOptionsButton.Text = "Επιπρόσθετες επιλογές"
        Me.AthinaExtraOptionsButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.AthinaExtraOptionsButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.AthinaExtraOptionsButton.UseVisualStyleBackColor = True
        Me.AthinaExtraOptionsButton.Visible = False
        '
        'ClientEditUsernameForm
        '
        Me.ClientSize = New System.Drawing.Size(979, 569)
        Me.Controls.Add(Me.AthinaExtraOptionsButton)
        Me.Controls.Add(Me.EduPlanOptionsPanel)
        Me.Controls.Add(Me.ForceEduPlan)
        Me.Controls.Add(Me.EnotitesVisibleLabel)
        Me.Controls.Add(Me.EnotitesVisible)
        Me.Controls.Add(Me.StudentStateGroup)
        Me.Controls.Add(Me.SendChanges)
        Me.Controls.Add(Me.StudentClass)
        Me.Controls.Add(Me.StudentMessage)
        Me.Controls.Add(Me.StudentClass_Label)
        Me.Controls.Add(Me.StudentMessage_Label)
        Me.Controls.Add(Me.StudentInfo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ClientEditUsernameForm"
        Me.Text = "Επεξεργασία μαθητή"
        Me.StudentStateGroup.ResumeLayout(False)
        Me.StudentStateGroup.PerformLayout()
        Me.EduPlanOptionsPanel.ResumeLayout(False)
        Me.EduPlanOptionsPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StudentInfo As System.Windows.Forms.Label
    Friend WithEvents StudentMessage_Label As System.Windows.Forms.Label
    Friend WithEvents StudentClass_Label As System.Windows.Forms.Label
    Friend WithEvents StudentMessage As System.Windows.Forms.TextBox
    Friend WithEvents StudentClass As System.Windows.Forms.TextBox
    Friend WithEvents SendChanges As System.Windows.Forms.Button
    Friend WithEvents StudentStateGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Stopped As System.Windows.Forms.RadioButton
    Friend WithEvents Finished As System.Windows.Forms.RadioButton
    Friend WithEvents StudentActive As System.Windows.Forms.RadioButton
    Friend WithEvents EnotitesVisible As System.Windows.Forms.CheckedListBox
    Friend WithEvents EnotitesVisibleLabel As System.Windows.Forms.Label
    Friend WithEvents ForceEduPlan As System.Windows.Forms.CheckBox
    Friend WithEvents EduPlanOptionsPanel As System.Windows.Forms.Panel
    Friend WithEvents EduPlanCert As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents EduPlanTarget As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EduPlanLevel As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AthinaExtraOptionsButton As System.Windows.Forms.Button
End Class
