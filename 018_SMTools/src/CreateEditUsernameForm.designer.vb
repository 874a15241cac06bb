<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateEditUsernameForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreateEditUsernameForm))
        Me.Label1 = New System.Windows.Forms.Label
        Me._Name = New System.Windows.Forms.TextBox
        Me.SurName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Phones = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Username = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Password = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.StudentMessage = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.DisableReason = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.MaxHours = New System.Windows.Forms.NumericUpDown
        Me.cboKodikosKentrou = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.StudentType = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Suspend = New System.Windows.Forms.RadioButton
        Me.Stopped = New System.Windows.Forms.RadioButton
        Me.Finished = New System.Windows.Forms.RadioButton
        Me.StudentActive = New System.Windows.Forms.RadioButton
        Me.Label11 = New System.Windows.Forms.Label
        Me.EnotitesTree = New System.Windows.Forms.TreeView
        Me.Label12 = New System.Windows.Forms.Label
        Me.ExpireDate = New System.Windows.Forms.DateTimePicker
        Me.CreateProductCode = New System.Windows.Forms.CheckBox
        Me.ParamsOptions = New System.Windows.Forms.GroupBox
        Me.UserDefinedParams = New System.Windows.Forms.RadioButton
        Me.DefaultDemoParams = New System.Windows.Forms.RadioButton
        Me.ProductCodeCreated = New System.Windows.Forms.TextBox
        Me.OtherInfo = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.CreateDemoUser = New System.Windows.Forms.Button
        Me.CreateSaveUser = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.StrictEduPath = New System.Windows.Forms.CheckBox
        Me.EnotitaOptions = New System.Windows.Forms.GroupBox
        Me.EduPlanEnotita = New System.Windows.Forms.ComboBox
        Me.EduPlanLabel = New System.Windows.Forms.Label
        Me.StrictEduPlanEnotita = New System.Windows.Forms.CheckBox
        Me.MassProduction = New System.Windows.Forms.Button
        Me.SpecialCategory = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.AssignedTeachers = New System.Windows.Forms.Button
        CType(Me.MaxHours, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.ParamsOptions.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EnotitaOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(152, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 19)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Όνομα"
        '
        '_Name
        '
        Me._Name.Location = New System.Drawing.Point(156, 31)
        Me._Name.Name = "_Name"
        Me._Name.Size = New System.Drawing.Size(222, 27)
        Me._Name.TabIndex = 0
        '
        'SurName
        '
        Me.SurName.Location = New System.Drawing.Point(156, 87)
        Me.SurName.Name = "SurName"
        Me.SurName.Size = New System.Drawing.Size(222, 27)
        Me.SurName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(152, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 19)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Επώνυμο"
        '
        'Phones
        '
        Me.Phones.Location = New System.Drawing.Point(156, 139)
        Me.Phones.Name = "Phones"
        Me.Phones.Size = New System.Drawing.Size(222, 27)
        Me.Phones.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(152, 117)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 19)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Τηλέφωνα"
        '
        'Username
        '
        Me.Username.Location = New System.Drawing.Point(156, 191)
        Me.Username.Name = "Username"
        Me.Username.Size = New System.Drawing.Size(222, 27)
        Me.Username.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(152, 169)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 19)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Username"
        '
        'Password
        '
        Me.Password.Location = New System.Drawing.Point(156, 243)
        Me.Password.Name = "Password"
        Me.Password.Size = New System.Drawing.Size(222, 27)
        Me.Password.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(152, 221)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 19)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Password"
        '
        'StudentMessage
        '
        Me.StudentMessage.Location = New System.Drawing.Point(156, 295)
        Me.StudentMessage.Multiline = True
        Me.StudentMessage.Name = "StudentMessage"
        Me.StudentMessage.Size = New System.Drawing.Size(222, 89)
        Me.StudentMessage.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(152, 273)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(138, 19)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Προσωπικό μήνυμα"
        '
        'DisableReason
        '
        Me.DisableReason.Location = New System.Drawing.Point(10, 171)
        Me.DisableReason.Multiline = True
        Me.DisableReason.Name = "DisableReason"
        Me.DisableReason.Size = New System.Drawing.Size(200, 163)
        Me.DisableReason.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 144)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(204, 19)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Λόγος αναστολής πρόσβασης"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(395, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(131, 19)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Ώρες εκπαιδευσης"
        '
        'MaxHours
        '
        Me.MaxHours.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.MaxHours.Location = New System.Drawing.Point(399, 31)
        Me.MaxHours.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.MaxHours.Name = "MaxHours"
        Me.MaxHours.Size = New System.Drawing.Size(77, 27)
        Me.MaxHours.TabIndex = 5
        '
        'cboKodikosKentrou
        '
        Me.cboKodikosKentrou.Location = New System.Drawing.Point(399, 148)
        Me.cboKodikosKentrou.Name = "cboKodikosKentrou"
        Me.cboKodikosKentrou.Size = New System.Drawing.Size(178, 27)
        Me.cboKodikosKentrou.TabIndex = 7
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(395, 126)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(118, 19)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Κωδικός Κέντρου"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(395, 178)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(110, 19)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "Πρόσβαση από"
        '
        'StudentType
        '
        Me.StudentType.FormattingEnabled = True
        Me.StudentType.Items.AddRange(New Object() {"Home", "School", "Home/School"})
        Me.StudentType.Location = New System.Drawing.Point(399, 200)
        Me.StudentType.Name = "StudentType"
        Me.StudentType.Size = New System.Drawing.Size(223, 27)
        Me.StudentType.TabIndex = 8
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Suspend)
        Me.GroupBox1.Controls.Add(Me.Stopped)
        Me.GroupBox1.Controls.Add(Me.Finished)
        Me.GroupBox1.Controls.Add(Me.StudentActive)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.DisableReason)
        Me.GroupBox1.Location = New System.Drawing.Point(399, 233)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(223, 340)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Τρέχουσα κατάσταση"
        '
        'Suspend
        '
        Me.Suspend.AutoSize = True
        Me.Suspend.Location = New System.Drawing.Point(6, 113)
        Me.Suspend.Name = "Suspend"
        Me.Suspend.Size = New System.Drawing.Size(172, 23)
        Me.Suspend.TabIndex = 3
        Me.Suspend.TabStop = True
        Me.Suspend.Text = "Αναστολή πρόσβασης"
        Me.Suspend.UseVisualStyleBackColor = True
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
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(638, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(222, 19)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "Ενότητες που θα έχει πρόσβαση"
        '
        'EnotitesTree
        '
        Me.EnotitesTree.CheckBoxes = True
        Me.EnotitesTree.ForeColor = System.Drawing.Color.DarkGray
        Me.EnotitesTree.Location = New System.Drawing.Point(642, 31)
        Me.EnotitesTree.Name = "EnotitesTree"
        Me.EnotitesTree.Size = New System.Drawing.Size(643, 481)
        Me.EnotitesTree.TabIndex = 13
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(396, 65)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(96, 19)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "Ημ/νια λήξης"
        '
        'ExpireDate
        '
        Me.ExpireDate.CustomFormat = "dd MMMM yyyy"
        Me.ExpireDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.ExpireDate.Location = New System.Drawing.Point(399, 87)
        Me.ExpireDate.Name = "ExpireDate"
        Me.ExpireDate.Size = New System.Drawing.Size(223, 27)
        Me.ExpireDate.TabIndex = 6
        '
        'CreateProductCode
        '
        Me.CreateProductCode.AutoSize = True
        Me.CreateProductCode.Location = New System.Drawing.Point(730, 671)
        Me.CreateProductCode.Name = "CreateProductCode"
        Me.CreateProductCode.Size = New System.Drawing.Size(253, 23)
        Me.CreateProductCode.TabIndex = 15
        Me.CreateProductCode.Text = "Δημιουργία και κωδικού προϊόντος"
        Me.CreateProductCode.UseVisualStyleBackColor = True
        '
        'ParamsOptions
        '
        Me.ParamsOptions.Controls.Add(Me.UserDefinedParams)
        Me.ParamsOptions.Controls.Add(Me.DefaultDemoParams)
        Me.ParamsOptions.Enabled = False
        Me.ParamsOptions.Location = New System.Drawing.Point(989, 655)
        Me.ParamsOptions.Name = "ParamsOptions"
        Me.ParamsOptions.Size = New System.Drawing.Size(296, 79)
        Me.ParamsOptions.TabIndex = 16
        Me.ParamsOptions.TabStop = False
        '
        'UserDefinedParams
        '
        Me.UserDefinedParams.AutoSize = True
        Me.UserDefinedParams.Location = New System.Drawing.Point(6, 45)
        Me.UserDefinedParams.Name = "UserDefinedParams"
        Me.UserDefinedParams.Size = New System.Drawing.Size(233, 23)
        Me.UserDefinedParams.TabIndex = 1
        Me.UserDefinedParams.TabStop = True
        Me.UserDefinedParams.Text = "Να ορίσω εγώ τις παραμέτρους"
        Me.UserDefinedParams.UseVisualStyleBackColor = True
        '
        'DefaultDemoParams
        '
        Me.DefaultDemoParams.AutoSize = True
        Me.DefaultDemoParams.Location = New System.Drawing.Point(6, 16)
        Me.DefaultDemoParams.Name = "DefaultDemoParams"
        Me.DefaultDemoParams.Size = New System.Drawing.Size(254, 23)
        Me.DefaultDemoParams.TabIndex = 0
        Me.DefaultDemoParams.TabStop = True
        Me.DefaultDemoParams.Text = "Με default παραμέτρους για demo"
        Me.DefaultDemoParams.UseVisualStyleBackColor = True
        '
        'ProductCodeCreated
        '
        Me.ProductCodeCreated.Enabled = False
        Me.ProductCodeCreated.Font = New System.Drawing.Font("Calibri", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ProductCodeCreated.Location = New System.Drawing.Point(730, 707)
        Me.ProductCodeCreated.Name = "ProductCodeCreated"
        Me.ProductCodeCreated.Size = New System.Drawing.Size(253, 25)
        Me.ProductCodeCreated.TabIndex = 17
        '
        'OtherInfo
        '
        Me.OtherInfo.Location = New System.Drawing.Point(156, 409)
        Me.OtherInfo.Multiline = True
        Me.OtherInfo.Name = "OtherInfo"
        Me.OtherInfo.Size = New System.Drawing.Size(222, 128)
        Me.OtherInfo.TabIndex = 18
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(152, 387)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(135, 19)
        Me.Label13.TabIndex = 36
        Me.Label13.Text = "Άλλες πληροφορίες"
        '
        'CreateDemoUser
        '
        Me.CreateDemoUser.Image = My.Resources.Resources.MagicWand
        Me.CreateDemoUser.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CreateDemoUser.Location = New System.Drawing.Point(2, 227)
        Me.CreateDemoUser.Name = "CreateDemoUser"
        Me.CreateDemoUser.Size = New System.Drawing.Size(144, 56)
        Me.CreateDemoUser.TabIndex = 20
        Me.CreateDemoUser.Text = "Demo" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Μαθητής"
        Me.CreateDemoUser.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CreateDemoUser.UseVisualStyleBackColor = True
        '
        'CreateSaveUser
        '
        Me.CreateSaveUser.Image = My.Resources.Resources.Save
        Me.CreateSaveUser.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CreateSaveUser.Location = New System.Drawing.Point(2, 161)
        Me.CreateSaveUser.Name = "CreateSaveUser"
        Me.CreateSaveUser.Size = New System.Drawing.Size(144, 56)
        Me.CreateSaveUser.TabIndex = 19
        Me.CreateSaveUser.Text = "Δημιουργία"
        Me.CreateSaveUser.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CreateSaveUser.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.search
        Me.Button1.Location = New System.Drawing.Point(587, 148)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(35, 27)
        Me.Button1.TabIndex = 22
        Me.Button1.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.AddUser
        Me.PictureBox1.Location = New System.Drawing.Point(2, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(144, 143)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'StrictEduPath
        '
        Me.StrictEduPath.AutoSize = True
        Me.StrictEduPath.Location = New System.Drawing.Point(400, 597)
        Me.StrictEduPath.Name = "StrictEduPath"
        Me.StrictEduPath.Size = New System.Drawing.Size(205, 23)
        Me.StrictEduPath.TabIndex = 12
        Me.StrictEduPath.Text = "Αυστηρή οδήγηση μαθητή"
        Me.StrictEduPath.UseVisualStyleBackColor = True
        '
        'EnotitaOptions
        '
        Me.EnotitaOptions.Controls.Add(Me.EduPlanEnotita)
        Me.EnotitaOptions.Controls.Add(Me.EduPlanLabel)
        Me.EnotitaOptions.Controls.Add(Me.StrictEduPlanEnotita)
        Me.EnotitaOptions.Enabled = False
        Me.EnotitaOptions.Location = New System.Drawing.Point(642, 525)
        Me.EnotitaOptions.Name = "EnotitaOptions"
        Me.EnotitaOptions.Size = New System.Drawing.Size(642, 130)
        Me.EnotitaOptions.TabIndex = 14
        Me.EnotitaOptions.TabStop = False
        Me.EnotitaOptions.Text = "Επιλογές τρέχουσας ενότητας"
        '
        'EduPlanEnotita
        '
        Me.EduPlanEnotita.FormattingEnabled = True
        Me.EduPlanEnotita.Location = New System.Drawing.Point(6, 88)
        Me.EduPlanEnotita.Name = "EduPlanEnotita"
        Me.EduPlanEnotita.Size = New System.Drawing.Size(630, 27)
        Me.EduPlanEnotita.TabIndex = 2
        '
        'EduPlanLabel
        '
        Me.EduPlanLabel.AutoSize = True
        Me.EduPlanLabel.Location = New System.Drawing.Point(6, 64)
        Me.EduPlanLabel.Name = "EduPlanLabel"
        Me.EduPlanLabel.Size = New System.Drawing.Size(138, 19)
        Me.EduPlanLabel.TabIndex = 1
        Me.EduPlanLabel.Text = "Εκπαιδευτικό πλάνο"
        '
        'StrictEduPlanEnotita
        '
        Me.StrictEduPlanEnotita.AutoSize = True
        Me.StrictEduPlanEnotita.Location = New System.Drawing.Point(6, 26)
        Me.StrictEduPlanEnotita.Name = "StrictEduPlanEnotita"
        Me.StrictEduPlanEnotita.Size = New System.Drawing.Size(213, 23)
        Me.StrictEduPlanEnotita.TabIndex = 0
        Me.StrictEduPlanEnotita.Text = "Αυστηρή οδήγηση ενότητας"
        Me.StrictEduPlanEnotita.UseVisualStyleBackColor = True
        '
        'MassProduction
        '
        Me.MassProduction.Image = My.Resources.Resources.MultipleUsers
        Me.MassProduction.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MassProduction.Location = New System.Drawing.Point(2, 295)
        Me.MassProduction.Name = "MassProduction"
        Me.MassProduction.Size = New System.Drawing.Size(144, 50)
        Me.MassProduction.TabIndex = 21
        Me.MassProduction.Text = "Μαζική   παραγωγή"
        Me.MassProduction.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.MassProduction.UseVisualStyleBackColor = True
        '
        'SpecialCategory
        '
        Me.SpecialCategory.Location = New System.Drawing.Point(159, 566)
        Me.SpecialCategory.Multiline = True
        Me.SpecialCategory.Name = "SpecialCategory"
        Me.SpecialCategory.Size = New System.Drawing.Size(222, 54)
        Me.SpecialCategory.TabIndex = 10
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(155, 540)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(119, 19)
        Me.Label14.TabIndex = 41
        Me.Label14.Text = "Ειδική κατηγορία"
        '
        'AssignedTeachers
        '
        Me.AssignedTeachers.Image = My.Resources.Resources.TeacherAssign
        Me.AssignedTeachers.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.AssignedTeachers.Location = New System.Drawing.Point(2, 404)
        Me.AssignedTeachers.Name = "AssignedTeachers"
        Me.AssignedTeachers.Size = New System.Drawing.Size(144, 50)
        Me.AssignedTeachers.TabIndex = 42
        Me.AssignedTeachers.Text = "Συνδεμένοι καθηγητές"
        Me.AssignedTeachers.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.AssignedTeachers.UseVisualStyleBackColor = True
        '
        'CreateEditUsernameForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1297, 746)
        Me.Controls.Add(Me.AssignedTeachers)
        Me.Controls.Add(Me.SpecialCategory)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.MassProduction)
        Me.Controls.Add(Me.EnotitaOptions)
        Me.Controls.Add(Me.StrictEduPath)
        Me.Controls.Add(Me.OtherInfo)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.CreateDemoUser)
        Me.Controls.Add(Me.ProductCodeCreated)
        Me.Controls.Add(Me.ParamsOptions)
        Me.Controls.Add(Me.CreateProductCode)
        Me.Controls.Add(Me.ExpireDate)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.CreateSaveUser)
        Me.Controls.Add(Me.EnotitesTree)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.StudentType)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cboKodikosKentrou)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.MaxHours)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.StudentMessage)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Password)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Username)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Phones)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SurName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me._Name)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "CreateEditUsernameForm"
        Me.Text = "Δημιουργία νέου μαθητή"
        CType(Me.MaxHours, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ParamsOptions.ResumeLayout(False)
        Me.ParamsOptions.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EnotitaOptions.ResumeLayout(False)
        Me.EnotitaOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents _Name As System.Windows.Forms.TextBox
    Friend WithEvents SurName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Phones As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Username As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Password As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents StudentMessage As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DisableReason As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents MaxHours As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboKodikosKentrou As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents StudentType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Suspend As System.Windows.Forms.RadioButton
    Friend WithEvents Stopped As System.Windows.Forms.RadioButton
    Friend WithEvents Finished As System.Windows.Forms.RadioButton
    Friend WithEvents StudentActive As System.Windows.Forms.RadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents EnotitesTree As System.Windows.Forms.TreeView
    Friend WithEvents CreateSaveUser As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ExpireDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents CreateProductCode As System.Windows.Forms.CheckBox
    Friend WithEvents ParamsOptions As System.Windows.Forms.GroupBox
    Friend WithEvents UserDefinedParams As System.Windows.Forms.RadioButton
    Friend WithEvents DefaultDemoParams As System.Windows.Forms.RadioButton
    Friend WithEvents ProductCodeCreated As System.Windows.Forms.TextBox
    Friend WithEvents CreateDemoUser As System.Windows.Forms.Button
    Friend WithEvents OtherInfo As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents StrictEduPath As System.Windows.Forms.CheckBox
    Friend WithEvents EnotitaOptions As System.Windows.Forms.GroupBox
    Friend WithEvents EduPlanLabel As System.Windows.Forms.Label
    Friend WithEvents StrictEduPlanEnotita As System.Windows.Forms.CheckBox
    Friend WithEvents EduPlanEnotita As System.Windows.Forms.ComboBox
    Friend WithEvents MassProduction As System.Windows.Forms.Button
    Friend WithEvents SpecialCategory As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents AssignedTeachers As System.Windows.Forms.Button

End Class
