Partial Class StudentManagerForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Kentro = New System.Windows.Forms.TextBox()
        Me.KentroLabel = New System.Windows.Forms.Label()
        Me.UsernameSearchLabel = New System.Windows.Forms.Label()
        Me.UsernameFilter = New System.Windows.Forms.TextBox()
        Me.InActiveDaysLimit = New System.Windows.Forms.NumericUpDown()
        Me.ActiveDaysLimit = New System.Windows.Forms.NumericUpDown()
        Me.StudentsGrid = New System.Windows.Forms.DataGridView()
        Me.RecordsCount = New System.Windows.Forms.Label()
        Me.MassProduction = New System.Windows.Forms.Button()
        Me.UserUsageReportBtn = New System.Windows.Forms.Button()
        Me.DisconnectStudent = New System.Windows.Forms.Button()
        Me.ExportStudents = New System.Windows.Forms.Button()
        Me.DeleteStudent = New System.Windows.Forms.Button()
        Me.StudentReport = New System.Windows.Forms.Button()
        Me.SetupParamsStudent = New System.Windows.Forms.Button()
        Me.EduObjsStudent = New System.Windows.Forms.Button()
        Me.EditStudent = New System.Windows.Forms.Button()
        Me.CreateStudent = New System.Windows.Forms.Button()
        Me.StudentsOnline = New System.Windows.Forms.Button()
        Me.StudentsActive = New System.Windows.Forms.Button()
        Me.StudentsInActive = New System.Windows.Forms.Button()
        Me.AllStudents = New System.Windows.Forms.Button()
        Me.StudentsMatching = New System.Windows.Forms.Button()
        Me.StudentsOfKentro = New System.Windows.Forms.Button()
        Me.MassEditStudents = New System.Windows.Forms.Button()
        Me.GradesBook = New System.Windows.Forms.Button()
        Me.CorrectTasks = New System.Windows.Forms.Button()
        Me.CleanupGrades = New System.Windows.Forms.Button()
        Me.StudentInstructionsPDF = New System.Windows.Forms.Button()
        Me.MassUserSign = New System.Windows.Forms.Button()
        Me.TeacherAssign = New System.Windows.Forms.Button()
        Me.DoNotShowDisabledStudents = New System.Windows.Forms.CheckBox()
        Me.StudentsLastCreated = New System.Windows.Forms.Button()
        Me.LastCreatedDaysLimit = New System.Windows.Forms.NumericUpDown()
        Me.UserExtendAccount = New System.Windows.Forms.Button()
        Me.CustomMassUserProduction = New System.Windows.Forms.Button()
        Me.UserModifyAccount = New System.Windows.Forms.Button()
        Me.HowToFindMyStudentsLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.UserDisconnect = New System.Windows.Forms.Button()
        Me.LineLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UserFreeze = New System.Windows.Forms.Button()
        Me.UserUnFreeze = New System.Windows.Forms.Button()
        Me.FrozenUsers = New System.Windows.Forms.Button()
        Me.StudentSessionReport = New System.Windows.Forms.Button()
        CType(Me.InActiveDaysLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ActiveDaysLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StudentsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LastCreatedDaysLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Kentro
        '
        Me.Kentro.Location = New System.Drawing.Point(15, 48)
        Me.Kentro.Name = "Kentro"
        Me.Kentro.Size = New System.Drawing.Size(149, 27)
        Me.Kentro.TabIndex = 0
        '
        'KentroLabel
        '
        Me.KentroLabel.AutoSize = True
        Me.KentroLabel.Location = New System.Drawing.Point(12, 23)
        Me.KentroLabel.Name = "KentroLabel"
        Me.KentroLabel.Size = New System.Drawing.Size(152, 19)
        Me.KentroLabel.TabIndex = 1
        Me.KentroLabel.Text = "Μαθητές του κέντρου"
        '
        'UsernameSearchLabel
        '
        Me.UsernameSearchLabel.AutoSize = True
        Me.UsernameSearchLabel.Location = New System.Drawing.Point(12, 107)
        Me.UsernameSearchLabel.Name = "UsernameSearchLabel"
        Me.UsernameSearchLabel.Size = New System.Drawing.Size(82, 19)
        Me.UsernameSearchLabel.TabIndex = 4
        Me.UsernameSearchLabel.Text = "Αναζήτηση"
        '
        'UsernameFilter
        '
        Me.UsernameFilter.Location = New System.Drawing.Point(15, 132)
        Me.UsernameFilter.Name = "UsernameFilter"
        Me.UsernameFilter.Size = New System.Drawing.Size(149, 27)
        Me.UsernameFilter.TabIndex = 3
        '
        'InActiveDaysLimit
        '
        Me.InActiveDaysLimit.Location = New System.Drawing.Point(180, 395)
        Me.InActiveDaysLimit.Name = "InActiveDaysLimit"
        Me.InActiveDaysLimit.Size = New System.Drawing.Size(45, 27)
        Me.InActiveDaysLimit.TabIndex = 9
        '
        'ActiveDaysLimit
        '
        Me.ActiveDaysLimit.Location = New System.Drawing.Point(180, 450)
        Me.ActiveDaysLimit.Name = "ActiveDaysLimit"
        Me.ActiveDaysLimit.Size = New System.Drawing.Size(45, 27)
        Me.ActiveDaysLimit.TabIndex = 11
        '
        'StudentsGrid
        '
        Me.StudentsGrid.AllowUserToAddRows = False
        Me.StudentsGrid.AllowUserToDeleteRows = False
        Me.StudentsGrid.AllowUserToOrderColumns = True
        Me.StudentsGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.StudentsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.StudentsGrid.GridColor = System.Drawing.Color.Gainsboro
        Me.StudentsGrid.Location = New System.Drawing.Point(253, 79)
        Me.StudentsGrid.Name = "StudentsGrid"
        Me.StudentsGrid.ReadOnly = True
        Me.StudentsGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.StudentsGrid.Size = New System.Drawing.Size(1119, 715)
        Me.StudentsGrid.TabIndex = 13
        '
        'RecordsCount
        '
        Me.RecordsCount.AutoSize = True
        Me.RecordsCount.Location = New System.Drawing.Point(260, 800)
        Me.RecordsCount.Name = "RecordsCount"
        Me.RecordsCount.Size = New System.Drawing.Size(0, 19)
        Me.RecordsCount.TabIndex = 22
        '
        'MassProduction
        '
        Me.MassProduction.Image = My.Resources.Resources.MultipleUsers
        Me.MassProduction.Location = New System.Drawing.Point(1114, 23)
        Me.MassProduction.Name = "MassProduction"
        Me.MassProduction.Size = New System.Drawing.Size(34, 50)
        Me.MassProduction.TabIndex = 24
        Me.MassProduction.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.MassProduction.UseVisualStyleBackColor = True
        '
        'UserUsageReportBtn
        '
        Me.UserUsageReportBtn.Image = My.Resources.Resources.UsagePerUserReport
        Me.UserUsageReportBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.UserUsageReportBtn.Location = New System.Drawing.Point(1338, 23)
        Me.UserUsageReportBtn.Name = "UserUsageReportBtn"
        Me.UserUsageReportBtn.Size = New System.Drawing.Size(34, 50)
        Me.UserUsageReportBtn.TabIndex = 23
        Me.UserUsageReportBtn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.UserUsageReportBtn.UseVisualStyleBackColor = True
        '
        'DisconnectStudent
        '
        Me.DisconnectStudent.Enabled = False
        Me.DisconnectStudent.Image = My.Resources.Resources.UserDisconnect
        Me.DisconnectStudent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DisconnectStudent.Location = New System.Drawing.Point(1117, 800)
        Me.DisconnectStudent.Name = "DisconnectStudent"
        Me.DisconnectStudent.Size = New System.Drawing.Size(129, 50)
        Me.DisconnectStudent.TabIndex = 21
        Me.DisconnectStudent.Text = "Αποσύνδεση"
        Me.DisconnectStudent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DisconnectStudent.UseVisualStyleBackColor = True
        Me.DisconnectStudent.Visible = False
        '
        'ExportStudents
        '
        Me.ExportStudents.Image = My.Resources.Resources.Excel
        Me.ExportStudents.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ExportStudents.Location = New System.Drawing.Point(858, 23)
        Me.ExportStudents.Name = "ExportStudents"
        Me.ExportStudents.Size = New System.Drawing.Size(44, 50)
        Me.ExportStudents.TabIndex = 20
        Me.ExportStudents.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ExportStudents.UseVisualStyleBackColor = True
        '
        'DeleteStudent
        '
        Me.DeleteStudent.Image = My.Resources.Resources.UserDelete
        Me.DeleteStudent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DeleteStudent.Location = New System.Drawing.Point(1210, 23)
        Me.DeleteStudent.Name = "DeleteStudent"
        Me.DeleteStudent.Size = New System.Drawing.Size(34, 50)
        Me.DeleteStudent.TabIndex = 19
        Me.DeleteStudent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DeleteStudent.UseVisualStyleBackColor = True
        '
        'StudentReport
        '
        Me.StudentReport.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.StudentReport.Image = My.Resources.Resources.UserReport
        Me.StudentReport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StudentReport.Location = New System.Drawing.Point(843, 759)
        Me.StudentReport.Name = "StudentReport"
        Me.StudentReport.Size = New System.Drawing.Size(90, 25)
        Me.StudentReport.TabIndex = 18
        Me.StudentReport.Text = "Έκθεση"
        Me.StudentReport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.StudentReport.UseVisualStyleBackColor = True
        Me.StudentReport.Visible = False
        '
        'SetupParamsStudent
        '
        Me.SetupParamsStudent.Enabled = False
        Me.SetupParamsStudent.Image = My.Resources.Resources.UserOptions
        Me.SetupParamsStudent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SetupParamsStudent.Location = New System.Drawing.Point(1252, 800)
        Me.SetupParamsStudent.Name = "SetupParamsStudent"
        Me.SetupParamsStudent.Size = New System.Drawing.Size(120, 50)
        Me.SetupParamsStudent.TabIndex = 17
        Me.SetupParamsStudent.Text = "Ρυθμίσεις"
        Me.SetupParamsStudent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.SetupParamsStudent.UseVisualStyleBackColor = True
        Me.SetupParamsStudent.Visible = False
        '
        'EduObjsStudent
        '
        Me.EduObjsStudent.Enabled = False
        Me.EduObjsStudent.Image = My.Resources.Resources.UserEduObjects
        Me.EduObjsStudent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.EduObjsStudent.Location = New System.Drawing.Point(991, 800)
        Me.EduObjsStudent.Name = "EduObjsStudent"
        Me.EduObjsStudent.Size = New System.Drawing.Size(120, 50)
        Me.EduObjsStudent.TabIndex = 16
        Me.EduObjsStudent.Text = "Εκπαιδευτ. Αντικείμενα"
        Me.EduObjsStudent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.EduObjsStudent.UseVisualStyleBackColor = True
        Me.EduObjsStudent.Visible = False
        '
        'EditStudent
        '
        Me.EditStudent.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.EditStudent.Image = My.Resources.Resources.UserEdit
        Me.EditStudent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.EditStudent.Location = New System.Drawing.Point(253, 23)
        Me.EditStudent.Name = "EditStudent"
        Me.EditStudent.Size = New System.Drawing.Size(105, 50)
        Me.EditStudent.TabIndex = 15
        Me.EditStudent.Text = "Επεξεργασία" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "λογαριασμού"
        Me.EditStudent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.EditStudent.UseVisualStyleBackColor = True
        '
        'CreateStudent
        '
        Me.CreateStudent.Image = My.Resources.Resources.AddUser_button_size
        Me.CreateStudent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CreateStudent.Location = New System.Drawing.Point(1082, 23)
        Me.CreateStudent.Name = "CreateStudent"
        Me.CreateStudent.Size = New System.Drawing.Size(34, 50)
        Me.CreateStudent.TabIndex = 14
        Me.CreateStudent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CreateStudent.UseVisualStyleBackColor = True
        '
        'StudentsOnline
        '
        Me.StudentsOnline.Image = My.Resources.Resources.Alive
        Me.StudentsOnline.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StudentsOnline.Location = New System.Drawing.Point(15, 494)
        Me.StudentsOnline.Name = "StudentsOnline"
        Me.StudentsOnline.Size = New System.Drawing.Size(159, 49)
        Me.StudentsOnline.TabIndex = 12
        Me.StudentsOnline.Text = "Online τώρα"
        Me.StudentsOnline.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.StudentsOnline.UseVisualStyleBackColor = True
        '
        'StudentsActive
        '
        Me.StudentsActive.Image = My.Resources.Resources.Active
        Me.StudentsActive.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StudentsActive.Location = New System.Drawing.Point(15, 439)
        Me.StudentsActive.Name = "StudentsActive"
        Me.StudentsActive.Size = New System.Drawing.Size(159, 49)
        Me.StudentsActive.TabIndex = 10
        Me.StudentsActive.Text = "Ενεργοί"
        Me.StudentsActive.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.StudentsActive.UseVisualStyleBackColor = True
        '
        'StudentsInActive
        '
        Me.StudentsInActive.Image = My.Resources.Resources.Absent
        Me.StudentsInActive.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StudentsInActive.Location = New System.Drawing.Point(15, 384)
        Me.StudentsInActive.Name = "StudentsInActive"
        Me.StudentsInActive.Size = New System.Drawing.Size(159, 49)
        Me.StudentsInActive.TabIndex = 8
        Me.StudentsInActive.Text = "Ασυνεπείς"
        Me.StudentsInActive.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.StudentsInActive.UseVisualStyleBackColor = True
        '
        'AllStudents
        '
        Me.AllStudents.Image = My.Resources.Resources.AllStudents
        Me.AllStudents.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.AllStudents.Location = New System.Drawing.Point(4, 191)
        Me.AllStudents.Name = "AllStudents"
        Me.AllStudents.Size = New System.Drawing.Size(242, 49)
        Me.AllStudents.TabIndex = 7
        Me.AllStudents.Text = "Όλοι οι μαθητές"
        Me.AllStudents.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.AllStudents.UseVisualStyleBackColor = True
        '
        'StudentsMatching
        '
        Me.StudentsMatching.Image = My.Resources.Resources.search1
        Me.StudentsMatching.Location = New System.Drawing.Point(170, 110)
        Me.StudentsMatching.Name = "StudentsMatching"
        Me.StudentsMatching.Size = New System.Drawing.Size(56, 49)
        Me.StudentsMatching.TabIndex = 5
        Me.StudentsMatching.UseVisualStyleBackColor = True
        '
        'StudentsOfKentro
        '
        Me.StudentsOfKentro.Image = My.Resources.Resources.StudentsList
        Me.StudentsOfKentro.Location = New System.Drawing.Point(170, 26)
        Me.StudentsOfKentro.Name = "StudentsOfKentro"
        Me.StudentsOfKentro.Size = New System.Drawing.Size(56, 49)
        Me.StudentsOfKentro.TabIndex = 2
        Me.StudentsOfKentro.UseVisualStyleBackColor = True
        '
        'MassEditStudents
        '
        Me.MassEditStudents.Image = My.Resources.Resources.MassEditUsers_button_size
        Me.MassEditStudents.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MassEditStudents.Location = New System.Drawing.Point(1178, 23)
        Me.MassEditStudents.Name = "MassEditStudents"
        Me.MassEditStudents.Size = New System.Drawing.Size(34, 50)
        Me.MassEditStudents.TabIndex = 25
        Me.MassEditStudents.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.MassEditStudents.UseVisualStyleBackColor = True
        '
        'GradesBook
        '
        Me.GradesBook.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.GradesBook.Image = My.Resources.Resources.GradesBook_small
        Me.GradesBook.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.GradesBook.Location = New System.Drawing.Point(1142, 741)
        Me.GradesBook.Name = "GradesBook"
        Me.GradesBook.Size = New System.Drawing.Size(112, 50)
        Me.GradesBook.TabIndex = 26
        Me.GradesBook.Text = "Βαθμολογία" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(flex English)"
        Me.GradesBook.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.GradesBook.UseVisualStyleBackColor = True
        Me.GradesBook.Visible = False
        '
        'CorrectTasks
        '
        Me.CorrectTasks.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.CorrectTasks.Image = My.Resources.Resources.Correct_small
        Me.CorrectTasks.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CorrectTasks.Location = New System.Drawing.Point(1019, 741)
        Me.CorrectTasks.Name = "CorrectTasks"
        Me.CorrectTasks.Size = New System.Drawing.Size(117, 50)
        Me.CorrectTasks.TabIndex = 27
        Me.CorrectTasks.Text = "Διόρθωση" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(flex English)"
        Me.CorrectTasks.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CorrectTasks.UseVisualStyleBackColor = True
        Me.CorrectTasks.Visible = False
        '
        'CleanupGrades
        '
        Me.CleanupGrades.Image = My.Resources.Resources.cleanup_grades
        Me.CleanupGrades.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CleanupGrades.Location = New System.Drawing.Point(1274, 743)
        Me.CleanupGrades.Name = "CleanupGrades"
        Me.CleanupGrades.Size = New System.Drawing.Size(34, 50)
        Me.CleanupGrades.TabIndex = 28
        Me.CleanupGrades.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CleanupGrades.UseVisualStyleBackColor = True
        Me.CleanupGrades.Visible = False
        '
        'StudentInstructionsPDF
        '
        Me.StudentInstructionsPDF.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.StudentInstructionsPDF.Image = My.Resources.Resources.Student_Instructions_PDF
        Me.StudentInstructionsPDF.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StudentInstructionsPDF.Location = New System.Drawing.Point(364, 23)
        Me.StudentInstructionsPDF.Name = "StudentInstructionsPDF"
        Me.StudentInstructionsPDF.Size = New System.Drawing.Size(98, 50)
        Me.StudentInstructionsPDF.TabIndex = 29
        Me.StudentInstructionsPDF.Text = "Έγγραφο" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "οδηγιών"
        Me.StudentInstructionsPDF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.StudentInstructionsPDF.UseVisualStyleBackColor = True
        '
        'MassUserSign
        '
        Me.MassUserSign.Image = My.Resources.Resources.signature
        Me.MassUserSign.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MassUserSign.Location = New System.Drawing.Point(1274, 23)
        Me.MassUserSign.Name = "MassUserSign"
        Me.MassUserSign.Size = New System.Drawing.Size(34, 50)
        Me.MassUserSign.TabIndex = 30
        Me.MassUserSign.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.MassUserSign.UseVisualStyleBackColor = True
        '
        'TeacherAssign
        '
        Me.TeacherAssign.Image = My.Resources.Resources.TeacherAssign
        Me.TeacherAssign.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TeacherAssign.Location = New System.Drawing.Point(1242, 23)
        Me.TeacherAssign.Name = "TeacherAssign"
        Me.TeacherAssign.Size = New System.Drawing.Size(34, 50)
        Me.TeacherAssign.TabIndex = 31
        Me.TeacherAssign.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TeacherAssign.UseVisualStyleBackColor = True
        '
        'DoNotShowDisabledStudents
        '
        Me.DoNotShowDisabledStudents.BackColor = System.Drawing.Color.Transparent
        Me.DoNotShowDisabledStudents.Checked = True
        Me.DoNotShowDisabledStudents.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DoNotShowDisabledStudents.Font = New System.Drawing.Font("Calibri", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DoNotShowDisabledStudents.ForeColor = System.Drawing.Color.Maroon
        Me.DoNotShowDisabledStudents.Location = New System.Drawing.Point(4, 319)
        Me.DoNotShowDisabledStudents.Name = "DoNotShowDisabledStudents"
        Me.DoNotShowDisabledStudents.Size = New System.Drawing.Size(242, 43)
        Me.DoNotShowDisabledStudents.TabIndex = 32
        Me.DoNotShowDisabledStudents.Text = "Να μην εμφανίζονται μαθητές που ο λογαριασμός τους έχει λήξει ή είναι ανενεργός"
        Me.DoNotShowDisabledStudents.UseVisualStyleBackColor = False
        '
        'StudentsLastCreated
        '
        Me.StudentsLastCreated.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.StudentsLastCreated.Image = My.Resources.Resources.LastCreatedStudents
        Me.StudentsLastCreated.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StudentsLastCreated.Location = New System.Drawing.Point(4, 264)
        Me.StudentsLastCreated.Name = "StudentsLastCreated"
        Me.StudentsLastCreated.Size = New System.Drawing.Size(191, 49)
        Me.StudentsLastCreated.TabIndex = 33
        Me.StudentsLastCreated.Text = "Μαθητές που δημιουργήθηκαν τις τελευταίες μέρες"
        Me.StudentsLastCreated.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StudentsLastCreated.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.StudentsLastCreated.UseVisualStyleBackColor = True
        '
        'LastCreatedDaysLimit
        '
        Me.LastCreatedDaysLimit.Location = New System.Drawing.Point(201, 275)
        Me.LastCreatedDaysLimit.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.LastCreatedDaysLimit.Name = "LastCreatedDaysLimit"
        Me.LastCreatedDaysLimit.Size = New System.Drawing.Size(45, 27)
        Me.LastCreatedDaysLimit.TabIndex = 34
        '
        'UserExtendAccount
        '
        Me.UserExtendAccount.Image = My.Resources.Resources.UserExtendAccount
        Me.UserExtendAccount.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.UserExtendAccount.Location = New System.Drawing.Point(12, 666)
        Me.UserExtendAccount.Name = "UserExtendAccount"
        Me.UserExtendAccount.Size = New System.Drawing.Size(159, 49)
        Me.UserExtendAccount.TabIndex = 35
        Me.UserExtendAccount.Text = "Ανανέωση λογαριασμού"
        Me.UserExtendAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.UserExtendAccount.UseVisualStyleBackColor = True
        '
        'CustomMassUserProduction
        '
        Me.CustomMassUserProduction.Image = My.Resources.Resources.CustomMassUserProduction
        Me.CustomMassUserProduction.Location = New System.Drawing.Point(1146, 23)
        Me.CustomMassUserProduction.Name = "CustomMassUserProduction"
        Me.CustomMassUserProduction.Size = New System.Drawing.Size(34, 50)
        Me.CustomMassUserProduction.TabIndex = 36
        Me.CustomMassUserProduction.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CustomMassUserProduction.UseVisualStyleBackColor = True
        '
        'UserModifyAccount
        '
        Me.UserModifyAccount.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.UserModifyAccount.Location = New System.Drawing.Point(12, 735)
        Me.UserModifyAccount.Name = "UserModifyAccount"
        Me.UserModifyAccount.Size = New System.Drawing.Size(159, 49)
        Me.UserModifyAccount.TabIndex = 37
        Me.UserModifyAccount.Text = "Τροποποίηση" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "λογαριασμού"
        Me.UserModifyAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.UserModifyAccount.UseVisualStyleBackColor = True
        '
        'HowToFindMyStudentsLinkLabel
        '
        Me.HowToFindMyStudentsLinkLabel.AutoSize = True
        Me.HowToFindMyStudentsLinkLabel.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.HowToFindMyStudentsLinkLabel.Location = New System.Drawing.Point(13, 93)
        Me.HowToFindMyStudentsLinkLabel.Name = "HowToFindMyStudentsLinkLabel"
        Me.HowToFindMyStudentsLinkLabel.Size = New System.Drawing.Size(159, 14)
        Me.HowToFindMyStudentsLinkLabel.TabIndex = 38
        Me.HowToFindMyStudentsLinkLabel.TabStop = True
        Me.HowToFindMyStudentsLinkLabel.Text = "πως βρίσκω τους μαθητές μου"
        Me.HowToFindMyStudentsLinkLabel.Visible = False
        '
        'UserDisconnect
        '
        Me.UserDisconnect.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.UserDisconnect.Image = My.Resources.Resources.UserDisconnect1
        Me.UserDisconnect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.UserDisconnect.Location = New System.Drawing.Point(564, 23)
        Me.UserDisconnect.Name = "UserDisconnect"
        Me.UserDisconnect.Size = New System.Drawing.Size(98, 50)
        Me.UserDisconnect.TabIndex = 39
        Me.UserDisconnect.Text = "Αποσύνδεση"
        Me.UserDisconnect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.UserDisconnect.UseVisualStyleBackColor = True
        '
        'LineLabel
        '
        Me.LineLabel.BackColor = System.Drawing.Color.Transparent
        Me.LineLabel.Font = New System.Drawing.Font("Calibri", 24.0!)
        Me.LineLabel.Location = New System.Drawing.Point(836, 26)
        Me.LineLabel.Name = "LineLabel"
        Me.LineLabel.Size = New System.Drawing.Size(19, 44)
        Me.LineLabel.TabIndex = 40
        Me.LineLabel.Text = "|"
        Me.LineLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Calibri", 24.0!)
        Me.Label1.Location = New System.Drawing.Point(994, 743)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(19, 44)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "|"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.Visible = False
        '
        'UserFreeze
        '
        Me.UserFreeze.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.UserFreeze.Image = My.Resources.Resources.freeze
        Me.UserFreeze.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.UserFreeze.Location = New System.Drawing.Point(668, 23)
        Me.UserFreeze.Name = "UserFreeze"
        Me.UserFreeze.Size = New System.Drawing.Size(78, 50)
        Me.UserFreeze.TabIndex = 42
        Me.UserFreeze.Text = "Πάγωμα"
        Me.UserFreeze.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.UserFreeze.UseVisualStyleBackColor = True
        '
        'UserUnFreeze
        '
        Me.UserUnFreeze.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.UserUnFreeze.Image = My.Resources.Resources.unfreeze
        Me.UserUnFreeze.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.UserUnFreeze.Location = New System.Drawing.Point(752, 23)
        Me.UserUnFreeze.Name = "UserUnFreeze"
        Me.UserUnFreeze.Size = New System.Drawing.Size(78, 50)
        Me.UserUnFreeze.TabIndex = 43
        Me.UserUnFreeze.Text = "Ξεπάγωμα"
        Me.UserUnFreeze.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.UserUnFreeze.UseVisualStyleBackColor = True
        '
        'FrozenUsers
        '
        Me.FrozenUsers.Image = My.Resources.Resources.freeze
        Me.FrozenUsers.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FrozenUsers.Location = New System.Drawing.Point(15, 549)
        Me.FrozenUsers.Name = "FrozenUsers"
        Me.FrozenUsers.Size = New System.Drawing.Size(159, 49)
        Me.FrozenUsers.TabIndex = 44
        Me.FrozenUsers.Text = "Παγωμένοι λογαριασμοί"
        Me.FrozenUsers.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.FrozenUsers.UseVisualStyleBackColor = True
        '
        'StudentSessionReport
        '
        Me.StudentSessionReport.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.StudentSessionReport.Image = My.Resources.Resources.Εκπαιδευτικό_ιστορικό
        Me.StudentSessionReport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StudentSessionReport.Location = New System.Drawing.Point(468, 23)
        Me.StudentSessionReport.Name = "StudentSessionReport"
        Me.StudentSessionReport.Size = New System.Drawing.Size(90, 50)
        Me.StudentSessionReport.TabIndex = 45
        Me.StudentSessionReport.Text = "Ιστορικό"
        Me.StudentSessionReport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.StudentSessionReport.UseVisualStyleBackColor = True
        '
        'StudentManagerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.blank_background_1400x900
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(1379, 796)
        Me.Controls.Add(Me.CorrectTasks)
        Me.Controls.Add(Me.GradesBook)
        Me.Controls.Add(Me.LineLabel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StudentSessionReport)
        Me.Controls.Add(Me.FrozenUsers)
        Me.Controls.Add(Me.UserUnFreeze)
        Me.Controls.Add(Me.UserFreeze)
        Me.Controls.Add(Me.UserDisconnect)
        Me.Controls.Add(Me.HowToFindMyStudentsLinkLabel)
        Me.Controls.Add(Me.UserModifyAccount)
        Me.Controls.Add(Me.CustomMassUserProduction)
        Me.Controls.Add(Me.UserExtendAccount)
        Me.Controls.Add(Me.LastCreatedDaysLimit)
        Me.Controls.Add(Me.StudentsLastCreated)
        Me.Controls.Add(Me.DoNotShowDisabledStudents)
        Me.Controls.Add(Me.TeacherAssign)
        Me.Controls.Add(Me.MassUserSign)
        Me.Controls.Add(Me.StudentInstructionsPDF)
        Me.Controls.Add(Me.CleanupGrades)
        Me.Controls.Add(Me.MassEditStudents)
        Me.Controls.Add(Me.MassProduction)
        Me.Controls.Add(Me.UserUsageReportBtn)
        Me.Controls.Add(Me.RecordsCount)
        Me.Controls.Add(Me.DisconnectStudent)
        Me.Controls.Add(Me.ExportStudents)
        Me.Controls.Add(Me.DeleteStudent)
        Me.Controls.Add(Me.StudentReport)
        Me.Controls.Add(Me.SetupParamsStudent)
        Me.Controls.Add(Me.EduObjsStudent)
        Me.Controls.Add(Me.EditStudent)
        Me.Controls.Add(Me.CreateStudent)
        Me.Controls.Add(Me.StudentsGrid)
        Me.Controls.Add(Me.StudentsOnline)
        Me.Controls.Add(Me.ActiveDaysLimit)
        Me.Controls.Add(Me.StudentsActive)
        Me.Controls.Add(Me.InActiveDaysLimit)
        Me.Controls.Add(Me.StudentsInActive)
        Me.Controls.Add(Me.AllStudents)
        Me.Controls.Add(Me.StudentsMatching)
        Me.Controls.Add(Me.UsernameSearchLabel)
        Me.Controls.Add(Me.UsernameFilter)
        Me.Controls.Add(Me.StudentsOfKentro)
        Me.Controls.Add(Me.KentroLabel)
        Me.Controls.Add(Me.Kentro)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "StudentManagerForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Διαχείριση Μαθητών"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.InActiveDaysLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ActiveDaysLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StudentsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LastCreatedDaysLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
