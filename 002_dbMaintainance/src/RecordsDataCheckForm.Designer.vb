<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RecordsDataCheckForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RecordsDataCheckForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.StudentsWithTotalHoursWithoutVisits_Label = New System.Windows.Forms.Label
        Me.StudentsWithTotalHoursWithoutVisits_Button = New System.Windows.Forms.Button
        Me.LabelText_StudentsWithTotalHoursWithoutVisits = New System.Windows.Forms.Label
        Me.stTotalHoursInvalid_Label = New System.Windows.Forms.Label
        Me.stExceededMaxHours_Label = New System.Windows.Forms.Label
        Me.stTotalHoursInvalid_Button = New System.Windows.Forms.Button
        Me.LabelText_stTotalHoursInvalid = New System.Windows.Forms.Label
        Me.stExceededMaxHours_Button = New System.Windows.Forms.Button
        Me.LabelText_stExceededMaxHours = New System.Windows.Forms.Label
        Me.StartCheck = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.SessionsInvalidTotalHoursTotalSecondsDiff_Label = New System.Windows.Forms.Label
        Me.LabelText_SessionsInvalidTotalHoursTotalSecondsDiff = New System.Windows.Forms.Label
        Me.SessionsInvalidTotalHoursTotalSecondsDiff_Button = New System.Windows.Forms.Button
        Me.SessionsInvalidTotalHours_Label = New System.Windows.Forms.Label
        Me.LabelText_SessionsInvalidTotalHours = New System.Windows.Forms.Label
        Me.SessionsInvalidTotalHours_Button = New System.Windows.Forms.Button
        Me.SessionsInvalidVisitStartEnd_Label = New System.Windows.Forms.Label
        Me.LabelText_SessionsInvalidVisitStartEnd = New System.Windows.Forms.Label
        Me.SessionsInvalidVisitStartEnd_Button = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.LessonsWithOutSubCategory_Label = New System.Windows.Forms.Label
        Me.LabelText_LessonsWithOutSubCategory = New System.Windows.Forms.Label
        Me.LessonsWithOutSubCategory_Button = New System.Windows.Forms.Button
        Me.LessonsWithOutEnotita_Label = New System.Windows.Forms.Label
        Me.LabelText_LessonsWithOutEnotita = New System.Windows.Forms.Label
        Me.LessonsWithOutEnotita_Button = New System.Windows.Forms.Button
        Me.LessonsZeroTotalSeconds_Label = New System.Windows.Forms.Label
        Me.LabelText_LessonsZeroTotalSeconds = New System.Windows.Forms.Label
        Me.LessonsZeroTotalSeconds_Button = New System.Windows.Forms.Button
        Me.LessonsInvalidTotalSeconds_Label = New System.Windows.Forms.Label
        Me.LabelText_LessonsInvalidTotalSeconds = New System.Windows.Forms.Label
        Me.LessonsInvalidTotalSeconds_Button = New System.Windows.Forms.Button
        Me.LessonsInvalidStartEndDateTime_Label = New System.Windows.Forms.Label
        Me.LabelText_LessonsInvalidStartEndDateTime = New System.Windows.Forms.Label
        Me.LessonsInvalidStartEndDateTime_Button = New System.Windows.Forms.Button
        Me.LessonsWithoutSessions_Label = New System.Windows.Forms.Label
        Me.LabelText_LessonsWithoutSessions = New System.Windows.Forms.Label
        Me.LessonsWithoutSessions_Button = New System.Windows.Forms.Button
        Me.StudentsHoursReCalc = New System.Windows.Forms.GroupBox
        Me.StudentsWithHoursDiff_Button = New System.Windows.Forms.Button
        Me.StudentsWithHoursDiffAfter_Label = New System.Windows.Forms.Label
        Me.LabelText_StudentsWithHoursDiffAfter = New System.Windows.Forms.Label
        Me.StudentsWithHoursDiffBefore_Label = New System.Windows.Forms.Label
        Me.LabelText_StudentsWithHoursDiffBefore = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.KentraWithStudentsStillWorkingOldPlatform_Label = New System.Windows.Forms.Label
        Me.LabelText_KentraWithStudentsStillWorkingOldPlatform = New System.Windows.Forms.Label
        Me.KentraWithStudentsStillWorkingOldPlatform_Button = New System.Windows.Forms.Button
        Me.StudentsStillWorkingOldPlatform_Button = New System.Windows.Forms.Button
        Me.StudentsStillWorkingOldPlatform_Label = New System.Windows.Forms.Label
        Me.LabelText_StudentsStillWorkingOldPlatform = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.StudentsStillWorkingOnNortevelGr_Label = New System.Windows.Forms.Label
        Me.KentraWithStudentsStillWorkingOnNortevelGr_Label = New System.Windows.Forms.Label
        Me.OldProductsLog_List = New System.Windows.Forms.ComboBox
        Me.OldProductsLog_Button = New System.Windows.Forms.Button
        Me.LabelText_OldProductsLog = New System.Windows.Forms.Label
        Me.LabelText_KentraWithStudentsStillWorkingOnNortevelGr = New System.Windows.Forms.Label
        Me.StudentsStillWorkingOnNortevelGr_Button = New System.Windows.Forms.Button
        Me.KentraWithStudentsStillWorkingOnNortevelGr_Button = New System.Windows.Forms.Button
        Me.LabelText_StudentsStillWorkingOnNortevelGr = New System.Windows.Forms.Label
        Me.StudentHoursCheck_Button = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.StudentsHoursReCalc.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.StudentsWithTotalHoursWithoutVisits_Label)
        Me.GroupBox1.Controls.Add(Me.StudentsWithTotalHoursWithoutVisits_Button)
        Me.GroupBox1.Controls.Add(Me.LabelText_StudentsWithTotalHoursWithoutVisits)
        Me.GroupBox1.Controls.Add(Me.stTotalHoursInvalid_Label)
        Me.GroupBox1.Controls.Add(Me.stExceededMaxHours_Label)
        Me.GroupBox1.Controls.Add(Me.stTotalHoursInvalid_Button)
        Me.GroupBox1.Controls.Add(Me.LabelText_stTotalHoursInvalid)
        Me.GroupBox1.Controls.Add(Me.stExceededMaxHours_Button)
        Me.GroupBox1.Controls.Add(Me.LabelText_stExceededMaxHours)
        Me.GroupBox1.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(152, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(500, 189)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Έλεγχος δεδομένων μαθητών (tblUsers)"
        '
        'StudentsWithTotalHoursWithoutVisits_Label
        '
        Me.StudentsWithTotalHoursWithoutVisits_Label.AutoSize = True
        Me.StudentsWithTotalHoursWithoutVisits_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.StudentsWithTotalHoursWithoutVisits_Label.Location = New System.Drawing.Point(312, 138)
        Me.StudentsWithTotalHoursWithoutVisits_Label.Name = "StudentsWithTotalHoursWithoutVisits_Label"
        Me.StudentsWithTotalHoursWithoutVisits_Label.Size = New System.Drawing.Size(12, 17)
        Me.StudentsWithTotalHoursWithoutVisits_Label.TabIndex = 8
        Me.StudentsWithTotalHoursWithoutVisits_Label.Text = ":"
        '
        'StudentsWithTotalHoursWithoutVisits_Button
        '
        Me.StudentsWithTotalHoursWithoutVisits_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.StudentsWithTotalHoursWithoutVisits_Button.Location = New System.Drawing.Point(381, 138)
        Me.StudentsWithTotalHoursWithoutVisits_Button.Name = "StudentsWithTotalHoursWithoutVisits_Button"
        Me.StudentsWithTotalHoursWithoutVisits_Button.Size = New System.Drawing.Size(73, 30)
        Me.StudentsWithTotalHoursWithoutVisits_Button.TabIndex = 7
        Me.StudentsWithTotalHoursWithoutVisits_Button.Text = "Εμφάνιση"
        Me.StudentsWithTotalHoursWithoutVisits_Button.UseVisualStyleBackColor = True
        '
        'LabelText_StudentsWithTotalHoursWithoutVisits
        '
        Me.LabelText_StudentsWithTotalHoursWithoutVisits.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_StudentsWithTotalHoursWithoutVisits.Location = New System.Drawing.Point(24, 133)
        Me.LabelText_StudentsWithTotalHoursWithoutVisits.Name = "LabelText_StudentsWithTotalHoursWithoutVisits"
        Me.LabelText_StudentsWithTotalHoursWithoutVisits.Size = New System.Drawing.Size(289, 38)
        Me.LabelText_StudentsWithTotalHoursWithoutVisits.TabIndex = 6
        Me.LabelText_StudentsWithTotalHoursWithoutVisits.Text = "Μαθητές έχουν TotalHours > 0 αλλά δεν έχουν καμία εγγραφή στον tblVisits"
        '
        'stTotalHoursInvalid_Label
        '
        Me.stTotalHoursInvalid_Label.AutoSize = True
        Me.stTotalHoursInvalid_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.stTotalHoursInvalid_Label.Location = New System.Drawing.Point(312, 81)
        Me.stTotalHoursInvalid_Label.Name = "stTotalHoursInvalid_Label"
        Me.stTotalHoursInvalid_Label.Size = New System.Drawing.Size(12, 17)
        Me.stTotalHoursInvalid_Label.TabIndex = 5
        Me.stTotalHoursInvalid_Label.Text = ":"
        '
        'stExceededMaxHours_Label
        '
        Me.stExceededMaxHours_Label.AutoSize = True
        Me.stExceededMaxHours_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.stExceededMaxHours_Label.Location = New System.Drawing.Point(312, 37)
        Me.stExceededMaxHours_Label.Name = "stExceededMaxHours_Label"
        Me.stExceededMaxHours_Label.Size = New System.Drawing.Size(12, 17)
        Me.stExceededMaxHours_Label.TabIndex = 4
        Me.stExceededMaxHours_Label.Text = ":"
        '
        'stTotalHoursInvalid_Button
        '
        Me.stTotalHoursInvalid_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.stTotalHoursInvalid_Button.Location = New System.Drawing.Point(381, 81)
        Me.stTotalHoursInvalid_Button.Name = "stTotalHoursInvalid_Button"
        Me.stTotalHoursInvalid_Button.Size = New System.Drawing.Size(73, 30)
        Me.stTotalHoursInvalid_Button.TabIndex = 3
        Me.stTotalHoursInvalid_Button.Text = "Εμφάνιση"
        Me.stTotalHoursInvalid_Button.UseVisualStyleBackColor = True
        '
        'LabelText_stTotalHoursInvalid
        '
        Me.LabelText_stTotalHoursInvalid.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_stTotalHoursInvalid.Location = New System.Drawing.Point(24, 76)
        Me.LabelText_stTotalHoursInvalid.Name = "LabelText_stTotalHoursInvalid"
        Me.LabelText_stTotalHoursInvalid.Size = New System.Drawing.Size(289, 38)
        Me.LabelText_stTotalHoursInvalid.TabIndex = 2
        Me.LabelText_stTotalHoursInvalid.Text = "Μαθητές που οι ώρες τους (TotalHours) έχουν ξεφύγει προς τα πάνω ή προς τα κάτω"
        '
        'stExceededMaxHours_Button
        '
        Me.stExceededMaxHours_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.stExceededMaxHours_Button.Location = New System.Drawing.Point(381, 29)
        Me.stExceededMaxHours_Button.Name = "stExceededMaxHours_Button"
        Me.stExceededMaxHours_Button.Size = New System.Drawing.Size(73, 30)
        Me.stExceededMaxHours_Button.TabIndex = 1
        Me.stExceededMaxHours_Button.Text = "Εμφάνιση"
        Me.stExceededMaxHours_Button.UseVisualStyleBackColor = True
        '
        'LabelText_stExceededMaxHours
        '
        Me.LabelText_stExceededMaxHours.AutoSize = True
        Me.LabelText_stExceededMaxHours.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_stExceededMaxHours.Location = New System.Drawing.Point(24, 37)
        Me.LabelText_stExceededMaxHours.Name = "LabelText_stExceededMaxHours"
        Me.LabelText_stExceededMaxHours.Size = New System.Drawing.Size(282, 17)
        Me.LabelText_stExceededMaxHours.TabIndex = 0
        Me.LabelText_stExceededMaxHours.Text = "Μαθητές που ξεπέρασαν το όριο των ωρών τους"
        '
        'StartCheck
        '
        Me.StartCheck.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.StartCheck.Location = New System.Drawing.Point(7, 174)
        Me.StartCheck.Name = "StartCheck"
        Me.StartCheck.Size = New System.Drawing.Size(139, 45)
        Me.StartCheck.TabIndex = 1
        Me.StartCheck.Text = "Έλεγχος Όλων"
        Me.StartCheck.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.SessionsInvalidTotalHoursTotalSecondsDiff_Label)
        Me.GroupBox2.Controls.Add(Me.LabelText_SessionsInvalidTotalHoursTotalSecondsDiff)
        Me.GroupBox2.Controls.Add(Me.SessionsInvalidTotalHoursTotalSecondsDiff_Button)
        Me.GroupBox2.Controls.Add(Me.SessionsInvalidTotalHours_Label)
        Me.GroupBox2.Controls.Add(Me.LabelText_SessionsInvalidTotalHours)
        Me.GroupBox2.Controls.Add(Me.SessionsInvalidTotalHours_Button)
        Me.GroupBox2.Controls.Add(Me.SessionsInvalidVisitStartEnd_Label)
        Me.GroupBox2.Controls.Add(Me.LabelText_SessionsInvalidVisitStartEnd)
        Me.GroupBox2.Controls.Add(Me.SessionsInvalidVisitStartEnd_Button)
        Me.GroupBox2.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(152, 234)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(500, 245)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Έλεγχος δεδομένων Sessions (tblVisits)"
        '
        'SessionsInvalidTotalHoursTotalSecondsDiff_Label
        '
        Me.SessionsInvalidTotalHoursTotalSecondsDiff_Label.AutoSize = True
        Me.SessionsInvalidTotalHoursTotalSecondsDiff_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SessionsInvalidTotalHoursTotalSecondsDiff_Label.Location = New System.Drawing.Point(312, 189)
        Me.SessionsInvalidTotalHoursTotalSecondsDiff_Label.Name = "SessionsInvalidTotalHoursTotalSecondsDiff_Label"
        Me.SessionsInvalidTotalHoursTotalSecondsDiff_Label.Size = New System.Drawing.Size(12, 17)
        Me.SessionsInvalidTotalHoursTotalSecondsDiff_Label.TabIndex = 14
        Me.SessionsInvalidTotalHoursTotalSecondsDiff_Label.Text = ":"
        '
        'LabelText_SessionsInvalidTotalHoursTotalSecondsDiff
        '
        Me.LabelText_SessionsInvalidTotalHoursTotalSecondsDiff.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_SessionsInvalidTotalHoursTotalSecondsDiff.Location = New System.Drawing.Point(24, 171)
        Me.LabelText_SessionsInvalidTotalHoursTotalSecondsDiff.Name = "LabelText_SessionsInvalidTotalHoursTotalSecondsDiff"
        Me.LabelText_SessionsInvalidTotalHoursTotalSecondsDiff.Size = New System.Drawing.Size(282, 55)
        Me.LabelText_SessionsInvalidTotalHoursTotalSecondsDiff.TabIndex = 12
        Me.LabelText_SessionsInvalidTotalHoursTotalSecondsDiff.Text = "Sessions στα οποία υπάρχει διαφορά ανάμεσα στον χρόνο που εκφράζει το TotalSecond" & _
            "s και σ' αυτόν που εκφράζει το TotalHours"
        '
        'SessionsInvalidTotalHoursTotalSecondsDiff_Button
        '
        Me.SessionsInvalidTotalHoursTotalSecondsDiff_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SessionsInvalidTotalHoursTotalSecondsDiff_Button.Location = New System.Drawing.Point(381, 181)
        Me.SessionsInvalidTotalHoursTotalSecondsDiff_Button.Name = "SessionsInvalidTotalHoursTotalSecondsDiff_Button"
        Me.SessionsInvalidTotalHoursTotalSecondsDiff_Button.Size = New System.Drawing.Size(73, 30)
        Me.SessionsInvalidTotalHoursTotalSecondsDiff_Button.TabIndex = 13
        Me.SessionsInvalidTotalHoursTotalSecondsDiff_Button.Text = "Εμφάνιση"
        Me.SessionsInvalidTotalHoursTotalSecondsDiff_Button.UseVisualStyleBackColor = True
        '
        'SessionsInvalidTotalHours_Label
        '
        Me.SessionsInvalidTotalHours_Label.AutoSize = True
        Me.SessionsInvalidTotalHours_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SessionsInvalidTotalHours_Label.Location = New System.Drawing.Point(312, 120)
        Me.SessionsInvalidTotalHours_Label.Name = "SessionsInvalidTotalHours_Label"
        Me.SessionsInvalidTotalHours_Label.Size = New System.Drawing.Size(12, 17)
        Me.SessionsInvalidTotalHours_Label.TabIndex = 11
        Me.SessionsInvalidTotalHours_Label.Text = ":"
        '
        'LabelText_SessionsInvalidTotalHours
        '
        Me.LabelText_SessionsInvalidTotalHours.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_SessionsInvalidTotalHours.Location = New System.Drawing.Point(24, 102)
        Me.LabelText_SessionsInvalidTotalHours.Name = "LabelText_SessionsInvalidTotalHours"
        Me.LabelText_SessionsInvalidTotalHours.Size = New System.Drawing.Size(282, 55)
        Me.LabelText_SessionsInvalidTotalHours.TabIndex = 9
        Me.LabelText_SessionsInvalidTotalHours.Text = "Sessions των οποίων το πεδίο TotalHours (οι ώρες που μετρήθηκαν γι' αυτό) είναι αρ" & _
            "νητικές ή πάρα πολλές"
        '
        'SessionsInvalidTotalHours_Button
        '
        Me.SessionsInvalidTotalHours_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SessionsInvalidTotalHours_Button.Location = New System.Drawing.Point(381, 112)
        Me.SessionsInvalidTotalHours_Button.Name = "SessionsInvalidTotalHours_Button"
        Me.SessionsInvalidTotalHours_Button.Size = New System.Drawing.Size(73, 30)
        Me.SessionsInvalidTotalHours_Button.TabIndex = 10
        Me.SessionsInvalidTotalHours_Button.Text = "Εμφάνιση"
        Me.SessionsInvalidTotalHours_Button.UseVisualStyleBackColor = True
        '
        'SessionsInvalidVisitStartEnd_Label
        '
        Me.SessionsInvalidVisitStartEnd_Label.AutoSize = True
        Me.SessionsInvalidVisitStartEnd_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SessionsInvalidVisitStartEnd_Label.Location = New System.Drawing.Point(312, 53)
        Me.SessionsInvalidVisitStartEnd_Label.Name = "SessionsInvalidVisitStartEnd_Label"
        Me.SessionsInvalidVisitStartEnd_Label.Size = New System.Drawing.Size(12, 17)
        Me.SessionsInvalidVisitStartEnd_Label.TabIndex = 8
        Me.SessionsInvalidVisitStartEnd_Label.Text = ":"
        '
        'LabelText_SessionsInvalidVisitStartEnd
        '
        Me.LabelText_SessionsInvalidVisitStartEnd.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_SessionsInvalidVisitStartEnd.Location = New System.Drawing.Point(24, 35)
        Me.LabelText_SessionsInvalidVisitStartEnd.Name = "LabelText_SessionsInvalidVisitStartEnd"
        Me.LabelText_SessionsInvalidVisitStartEnd.Size = New System.Drawing.Size(282, 55)
        Me.LabelText_SessionsInvalidVisitStartEnd.TabIndex = 6
        Me.LabelText_SessionsInvalidVisitStartEnd.Text = "Sessions των οποίων η αρχή ή το τέλος (VisitStart, VisitEnd) είναι πιο παλιό ή πι" & _
            "ο καινούργιο απ' ότι πρέπει"
        '
        'SessionsInvalidVisitStartEnd_Button
        '
        Me.SessionsInvalidVisitStartEnd_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SessionsInvalidVisitStartEnd_Button.Location = New System.Drawing.Point(381, 45)
        Me.SessionsInvalidVisitStartEnd_Button.Name = "SessionsInvalidVisitStartEnd_Button"
        Me.SessionsInvalidVisitStartEnd_Button.Size = New System.Drawing.Size(73, 30)
        Me.SessionsInvalidVisitStartEnd_Button.TabIndex = 7
        Me.SessionsInvalidVisitStartEnd_Button.Text = "Εμφάνιση"
        Me.SessionsInvalidVisitStartEnd_Button.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LessonsWithOutSubCategory_Label)
        Me.GroupBox3.Controls.Add(Me.LabelText_LessonsWithOutSubCategory)
        Me.GroupBox3.Controls.Add(Me.LessonsWithOutSubCategory_Button)
        Me.GroupBox3.Controls.Add(Me.LessonsWithOutEnotita_Label)
        Me.GroupBox3.Controls.Add(Me.LabelText_LessonsWithOutEnotita)
        Me.GroupBox3.Controls.Add(Me.LessonsWithOutEnotita_Button)
        Me.GroupBox3.Controls.Add(Me.LessonsZeroTotalSeconds_Label)
        Me.GroupBox3.Controls.Add(Me.LabelText_LessonsZeroTotalSeconds)
        Me.GroupBox3.Controls.Add(Me.LessonsZeroTotalSeconds_Button)
        Me.GroupBox3.Controls.Add(Me.LessonsInvalidTotalSeconds_Label)
        Me.GroupBox3.Controls.Add(Me.LabelText_LessonsInvalidTotalSeconds)
        Me.GroupBox3.Controls.Add(Me.LessonsInvalidTotalSeconds_Button)
        Me.GroupBox3.Controls.Add(Me.LessonsInvalidStartEndDateTime_Label)
        Me.GroupBox3.Controls.Add(Me.LabelText_LessonsInvalidStartEndDateTime)
        Me.GroupBox3.Controls.Add(Me.LessonsInvalidStartEndDateTime_Button)
        Me.GroupBox3.Controls.Add(Me.LessonsWithoutSessions_Label)
        Me.GroupBox3.Controls.Add(Me.LabelText_LessonsWithoutSessions)
        Me.GroupBox3.Controls.Add(Me.LessonsWithoutSessions_Button)
        Me.GroupBox3.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(685, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(499, 467)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Έλεγχος δεδομένων εκπαιδευτικών αντικειμένων (tblLessons)"
        '
        'LessonsWithOutSubCategory_Label
        '
        Me.LessonsWithOutSubCategory_Label.AutoSize = True
        Me.LessonsWithOutSubCategory_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LessonsWithOutSubCategory_Label.Location = New System.Drawing.Point(312, 311)
        Me.LessonsWithOutSubCategory_Label.Name = "LessonsWithOutSubCategory_Label"
        Me.LessonsWithOutSubCategory_Label.Size = New System.Drawing.Size(12, 17)
        Me.LessonsWithOutSubCategory_Label.TabIndex = 26
        Me.LessonsWithOutSubCategory_Label.Text = ":"
        '
        'LabelText_LessonsWithOutSubCategory
        '
        Me.LabelText_LessonsWithOutSubCategory.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_LessonsWithOutSubCategory.Location = New System.Drawing.Point(24, 303)
        Me.LabelText_LessonsWithOutSubCategory.Name = "LabelText_LessonsWithOutSubCategory"
        Me.LabelText_LessonsWithOutSubCategory.Size = New System.Drawing.Size(282, 40)
        Me.LabelText_LessonsWithOutSubCategory.TabIndex = 24
        Me.LabelText_LessonsWithOutSubCategory.Text = "Εγγραφές που δεν ανήκουν σε καμία εκπαιδευτική υποκατηγορία"
        '
        'LessonsWithOutSubCategory_Button
        '
        Me.LessonsWithOutSubCategory_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LessonsWithOutSubCategory_Button.Location = New System.Drawing.Point(381, 303)
        Me.LessonsWithOutSubCategory_Button.Name = "LessonsWithOutSubCategory_Button"
        Me.LessonsWithOutSubCategory_Button.Size = New System.Drawing.Size(73, 30)
        Me.LessonsWithOutSubCategory_Button.TabIndex = 25
        Me.LessonsWithOutSubCategory_Button.Text = "Εμφάνιση"
        Me.LessonsWithOutSubCategory_Button.UseVisualStyleBackColor = True
        '
        'LessonsWithOutEnotita_Label
        '
        Me.LessonsWithOutEnotita_Label.AutoSize = True
        Me.LessonsWithOutEnotita_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LessonsWithOutEnotita_Label.Location = New System.Drawing.Point(312, 257)
        Me.LessonsWithOutEnotita_Label.Name = "LessonsWithOutEnotita_Label"
        Me.LessonsWithOutEnotita_Label.Size = New System.Drawing.Size(12, 17)
        Me.LessonsWithOutEnotita_Label.TabIndex = 23
        Me.LessonsWithOutEnotita_Label.Text = ":"
        '
        'LabelText_LessonsWithOutEnotita
        '
        Me.LabelText_LessonsWithOutEnotita.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_LessonsWithOutEnotita.Location = New System.Drawing.Point(24, 249)
        Me.LabelText_LessonsWithOutEnotita.Name = "LabelText_LessonsWithOutEnotita"
        Me.LabelText_LessonsWithOutEnotita.Size = New System.Drawing.Size(282, 40)
        Me.LabelText_LessonsWithOutEnotita.TabIndex = 21
        Me.LabelText_LessonsWithOutEnotita.Text = "Εγγραφές που δεν ανήκουν σε καμία εκπαιδευτική ενότητα"
        '
        'LessonsWithOutEnotita_Button
        '
        Me.LessonsWithOutEnotita_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LessonsWithOutEnotita_Button.Location = New System.Drawing.Point(381, 249)
        Me.LessonsWithOutEnotita_Button.Name = "LessonsWithOutEnotita_Button"
        Me.LessonsWithOutEnotita_Button.Size = New System.Drawing.Size(73, 30)
        Me.LessonsWithOutEnotita_Button.TabIndex = 22
        Me.LessonsWithOutEnotita_Button.Text = "Εμφάνιση"
        Me.LessonsWithOutEnotita_Button.UseVisualStyleBackColor = True
        '
        'LessonsZeroTotalSeconds_Label
        '
        Me.LessonsZeroTotalSeconds_Label.AutoSize = True
        Me.LessonsZeroTotalSeconds_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LessonsZeroTotalSeconds_Label.Location = New System.Drawing.Point(312, 211)
        Me.LessonsZeroTotalSeconds_Label.Name = "LessonsZeroTotalSeconds_Label"
        Me.LessonsZeroTotalSeconds_Label.Size = New System.Drawing.Size(12, 17)
        Me.LessonsZeroTotalSeconds_Label.TabIndex = 20
        Me.LessonsZeroTotalSeconds_Label.Text = ":"
        '
        'LabelText_LessonsZeroTotalSeconds
        '
        Me.LabelText_LessonsZeroTotalSeconds.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_LessonsZeroTotalSeconds.Location = New System.Drawing.Point(24, 209)
        Me.LabelText_LessonsZeroTotalSeconds.Name = "LabelText_LessonsZeroTotalSeconds"
        Me.LabelText_LessonsZeroTotalSeconds.Size = New System.Drawing.Size(282, 24)
        Me.LabelText_LessonsZeroTotalSeconds.TabIndex = 18
        Me.LabelText_LessonsZeroTotalSeconds.Text = "Εγγραφές των οποίων το TotalSeconds είναι 0"
        '
        'LessonsZeroTotalSeconds_Button
        '
        Me.LessonsZeroTotalSeconds_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LessonsZeroTotalSeconds_Button.Location = New System.Drawing.Point(381, 203)
        Me.LessonsZeroTotalSeconds_Button.Name = "LessonsZeroTotalSeconds_Button"
        Me.LessonsZeroTotalSeconds_Button.Size = New System.Drawing.Size(73, 30)
        Me.LessonsZeroTotalSeconds_Button.TabIndex = 19
        Me.LessonsZeroTotalSeconds_Button.Text = "Εμφάνιση"
        Me.LessonsZeroTotalSeconds_Button.UseVisualStyleBackColor = True
        '
        'LessonsInvalidTotalSeconds_Label
        '
        Me.LessonsInvalidTotalSeconds_Label.AutoSize = True
        Me.LessonsInvalidTotalSeconds_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LessonsInvalidTotalSeconds_Label.Location = New System.Drawing.Point(312, 157)
        Me.LessonsInvalidTotalSeconds_Label.Name = "LessonsInvalidTotalSeconds_Label"
        Me.LessonsInvalidTotalSeconds_Label.Size = New System.Drawing.Size(12, 17)
        Me.LessonsInvalidTotalSeconds_Label.TabIndex = 17
        Me.LessonsInvalidTotalSeconds_Label.Text = ":"
        '
        'LabelText_LessonsInvalidTotalSeconds
        '
        Me.LabelText_LessonsInvalidTotalSeconds.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_LessonsInvalidTotalSeconds.Location = New System.Drawing.Point(24, 149)
        Me.LabelText_LessonsInvalidTotalSeconds.Name = "LabelText_LessonsInvalidTotalSeconds"
        Me.LabelText_LessonsInvalidTotalSeconds.Size = New System.Drawing.Size(282, 40)
        Me.LabelText_LessonsInvalidTotalSeconds.TabIndex = 15
        Me.LabelText_LessonsInvalidTotalSeconds.Text = "Εγγραφές των οποίων το TotalSeconds είναι αρνητικό ή πολύ μεγάλο"
        '
        'LessonsInvalidTotalSeconds_Button
        '
        Me.LessonsInvalidTotalSeconds_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LessonsInvalidTotalSeconds_Button.Location = New System.Drawing.Point(381, 149)
        Me.LessonsInvalidTotalSeconds_Button.Name = "LessonsInvalidTotalSeconds_Button"
        Me.LessonsInvalidTotalSeconds_Button.Size = New System.Drawing.Size(73, 30)
        Me.LessonsInvalidTotalSeconds_Button.TabIndex = 16
        Me.LessonsInvalidTotalSeconds_Button.Text = "Εμφάνιση"
        Me.LessonsInvalidTotalSeconds_Button.UseVisualStyleBackColor = True
        '
        'LessonsInvalidStartEndDateTime_Label
        '
        Me.LessonsInvalidStartEndDateTime_Label.AutoSize = True
        Me.LessonsInvalidStartEndDateTime_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LessonsInvalidStartEndDateTime_Label.Location = New System.Drawing.Point(312, 94)
        Me.LessonsInvalidStartEndDateTime_Label.Name = "LessonsInvalidStartEndDateTime_Label"
        Me.LessonsInvalidStartEndDateTime_Label.Size = New System.Drawing.Size(12, 17)
        Me.LessonsInvalidStartEndDateTime_Label.TabIndex = 14
        Me.LessonsInvalidStartEndDateTime_Label.Text = ":"
        '
        'LabelText_LessonsInvalidStartEndDateTime
        '
        Me.LabelText_LessonsInvalidStartEndDateTime.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_LessonsInvalidStartEndDateTime.Location = New System.Drawing.Point(24, 76)
        Me.LabelText_LessonsInvalidStartEndDateTime.Name = "LabelText_LessonsInvalidStartEndDateTime"
        Me.LabelText_LessonsInvalidStartEndDateTime.Size = New System.Drawing.Size(282, 55)
        Me.LabelText_LessonsInvalidStartEndDateTime.TabIndex = 12
        Me.LabelText_LessonsInvalidStartEndDateTime.Text = "Εγγραφές των οποίων η αρχή ή το τέλος (StartDateTime, EndDateTime) είναι πιο παλι" & _
            "ό ή πιο καινούργιο απ' ότι πρέπει"
        '
        'LessonsInvalidStartEndDateTime_Button
        '
        Me.LessonsInvalidStartEndDateTime_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LessonsInvalidStartEndDateTime_Button.Location = New System.Drawing.Point(381, 86)
        Me.LessonsInvalidStartEndDateTime_Button.Name = "LessonsInvalidStartEndDateTime_Button"
        Me.LessonsInvalidStartEndDateTime_Button.Size = New System.Drawing.Size(73, 30)
        Me.LessonsInvalidStartEndDateTime_Button.TabIndex = 13
        Me.LessonsInvalidStartEndDateTime_Button.Text = "Εμφάνιση"
        Me.LessonsInvalidStartEndDateTime_Button.UseVisualStyleBackColor = True
        '
        'LessonsWithoutSessions_Label
        '
        Me.LessonsWithoutSessions_Label.AutoSize = True
        Me.LessonsWithoutSessions_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LessonsWithoutSessions_Label.Location = New System.Drawing.Point(312, 36)
        Me.LessonsWithoutSessions_Label.Name = "LessonsWithoutSessions_Label"
        Me.LessonsWithoutSessions_Label.Size = New System.Drawing.Size(12, 17)
        Me.LessonsWithoutSessions_Label.TabIndex = 11
        Me.LessonsWithoutSessions_Label.Text = ":"
        '
        'LabelText_LessonsWithoutSessions
        '
        Me.LabelText_LessonsWithoutSessions.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_LessonsWithoutSessions.Location = New System.Drawing.Point(24, 36)
        Me.LabelText_LessonsWithoutSessions.Name = "LabelText_LessonsWithoutSessions"
        Me.LabelText_LessonsWithoutSessions.Size = New System.Drawing.Size(289, 18)
        Me.LabelText_LessonsWithoutSessions.TabIndex = 9
        Me.LabelText_LessonsWithoutSessions.Text = "Εγγραφές που δεν αντιστοιχούν σε κανένα Session"
        '
        'LessonsWithoutSessions_Button
        '
        Me.LessonsWithoutSessions_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LessonsWithoutSessions_Button.Location = New System.Drawing.Point(381, 28)
        Me.LessonsWithoutSessions_Button.Name = "LessonsWithoutSessions_Button"
        Me.LessonsWithoutSessions_Button.Size = New System.Drawing.Size(73, 30)
        Me.LessonsWithoutSessions_Button.TabIndex = 10
        Me.LessonsWithoutSessions_Button.Text = "Εμφάνιση"
        Me.LessonsWithoutSessions_Button.UseVisualStyleBackColor = True
        '
        'StudentsHoursReCalc
        '
        Me.StudentsHoursReCalc.Controls.Add(Me.StudentsWithHoursDiff_Button)
        Me.StudentsHoursReCalc.Controls.Add(Me.StudentsWithHoursDiffAfter_Label)
        Me.StudentsHoursReCalc.Controls.Add(Me.LabelText_StudentsWithHoursDiffAfter)
        Me.StudentsHoursReCalc.Controls.Add(Me.StudentsWithHoursDiffBefore_Label)
        Me.StudentsHoursReCalc.Controls.Add(Me.LabelText_StudentsWithHoursDiffBefore)
        Me.StudentsHoursReCalc.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.StudentsHoursReCalc.Location = New System.Drawing.Point(152, 485)
        Me.StudentsHoursReCalc.Name = "StudentsHoursReCalc"
        Me.StudentsHoursReCalc.Size = New System.Drawing.Size(641, 93)
        Me.StudentsHoursReCalc.TabIndex = 4
        Me.StudentsHoursReCalc.TabStop = False
        Me.StudentsHoursReCalc.Text = "Έλεγχος εγκυρότητας ωρών εκπαίδευσης"
        '
        'StudentsWithHoursDiff_Button
        '
        Me.StudentsWithHoursDiff_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.StudentsWithHoursDiff_Button.Location = New System.Drawing.Point(515, 13)
        Me.StudentsWithHoursDiff_Button.Name = "StudentsWithHoursDiff_Button"
        Me.StudentsWithHoursDiff_Button.Size = New System.Drawing.Size(119, 74)
        Me.StudentsWithHoursDiff_Button.TabIndex = 15
        Me.StudentsWithHoursDiff_Button.Text = "Εμφάνιση μαθητών με διαφορές"
        Me.StudentsWithHoursDiff_Button.UseVisualStyleBackColor = True
        '
        'StudentsWithHoursDiffAfter_Label
        '
        Me.StudentsWithHoursDiffAfter_Label.AutoSize = True
        Me.StudentsWithHoursDiffAfter_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.StudentsWithHoursDiffAfter_Label.Location = New System.Drawing.Point(441, 58)
        Me.StudentsWithHoursDiffAfter_Label.Name = "StudentsWithHoursDiffAfter_Label"
        Me.StudentsWithHoursDiffAfter_Label.Size = New System.Drawing.Size(12, 17)
        Me.StudentsWithHoursDiffAfter_Label.TabIndex = 9
        Me.StudentsWithHoursDiffAfter_Label.Text = ":"
        '
        'LabelText_StudentsWithHoursDiffAfter
        '
        Me.LabelText_StudentsWithHoursDiffAfter.AutoSize = True
        Me.LabelText_StudentsWithHoursDiffAfter.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_StudentsWithHoursDiffAfter.Location = New System.Drawing.Point(24, 58)
        Me.LabelText_StudentsWithHoursDiffAfter.Name = "LabelText_StudentsWithHoursDiffAfter"
        Me.LabelText_StudentsWithHoursDiffAfter.Size = New System.Drawing.Size(403, 17)
        Me.LabelText_StudentsWithHoursDiffAfter.TabIndex = 8
        Me.LabelText_StudentsWithHoursDiffAfter.Text = "Μαθητές που συνεχίζουν να παρουσιάζουν διαφορές μετά τον έλεγχο"
        '
        'StudentsWithHoursDiffBefore_Label
        '
        Me.StudentsWithHoursDiffBefore_Label.AutoSize = True
        Me.StudentsWithHoursDiffBefore_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.StudentsWithHoursDiffBefore_Label.Location = New System.Drawing.Point(441, 28)
        Me.StudentsWithHoursDiffBefore_Label.Name = "StudentsWithHoursDiffBefore_Label"
        Me.StudentsWithHoursDiffBefore_Label.Size = New System.Drawing.Size(12, 17)
        Me.StudentsWithHoursDiffBefore_Label.TabIndex = 7
        Me.StudentsWithHoursDiffBefore_Label.Text = ":"
        '
        'LabelText_StudentsWithHoursDiffBefore
        '
        Me.LabelText_StudentsWithHoursDiffBefore.AutoSize = True
        Me.LabelText_StudentsWithHoursDiffBefore.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_StudentsWithHoursDiffBefore.Location = New System.Drawing.Point(24, 28)
        Me.LabelText_StudentsWithHoursDiffBefore.Name = "LabelText_StudentsWithHoursDiffBefore"
        Me.LabelText_StudentsWithHoursDiffBefore.Size = New System.Drawing.Size(311, 17)
        Me.LabelText_StudentsWithHoursDiffBefore.TabIndex = 6
        Me.LabelText_StudentsWithHoursDiffBefore.Text = "Μαθητές που παρουσίαζαν διαφορές πριν τον έλεγχο"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(-10, 698)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(1204, 17)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'KentraWithStudentsStillWorkingOldPlatform_Label
        '
        Me.KentraWithStudentsStillWorkingOldPlatform_Label.AutoSize = True
        Me.KentraWithStudentsStillWorkingOldPlatform_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.KentraWithStudentsStillWorkingOldPlatform_Label.Location = New System.Drawing.Point(560, 35)
        Me.KentraWithStudentsStillWorkingOldPlatform_Label.Name = "KentraWithStudentsStillWorkingOldPlatform_Label"
        Me.KentraWithStudentsStillWorkingOldPlatform_Label.Size = New System.Drawing.Size(12, 17)
        Me.KentraWithStudentsStillWorkingOldPlatform_Label.TabIndex = 17
        Me.KentraWithStudentsStillWorkingOldPlatform_Label.Text = ":"
        '
        'LabelText_KentraWithStudentsStillWorkingOldPlatform
        '
        Me.LabelText_KentraWithStudentsStillWorkingOldPlatform.AutoSize = True
        Me.LabelText_KentraWithStudentsStillWorkingOldPlatform.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_KentraWithStudentsStillWorkingOldPlatform.Location = New System.Drawing.Point(24, 35)
        Me.LabelText_KentraWithStudentsStillWorkingOldPlatform.Name = "LabelText_KentraWithStudentsStillWorkingOldPlatform"
        Me.LabelText_KentraWithStudentsStillWorkingOldPlatform.Size = New System.Drawing.Size(471, 17)
        Me.LabelText_KentraWithStudentsStillWorkingOldPlatform.TabIndex = 16
        Me.LabelText_KentraWithStudentsStillWorkingOldPlatform.Text = "Πόσα κέντρα έχουν μαθητές που ακόμα χρησιμοποιούν παλιές άδειες (όχι Global)"
        '
        'KentraWithStudentsStillWorkingOldPlatform_Button
        '
        Me.KentraWithStudentsStillWorkingOldPlatform_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.KentraWithStudentsStillWorkingOldPlatform_Button.Location = New System.Drawing.Point(635, 27)
        Me.KentraWithStudentsStillWorkingOldPlatform_Button.Name = "KentraWithStudentsStillWorkingOldPlatform_Button"
        Me.KentraWithStudentsStillWorkingOldPlatform_Button.Size = New System.Drawing.Size(73, 30)
        Me.KentraWithStudentsStillWorkingOldPlatform_Button.TabIndex = 15
        Me.KentraWithStudentsStillWorkingOldPlatform_Button.Text = "Εμφάνιση"
        Me.KentraWithStudentsStillWorkingOldPlatform_Button.UseVisualStyleBackColor = True
        '
        'StudentsStillWorkingOldPlatform_Button
        '
        Me.StudentsStillWorkingOldPlatform_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.StudentsStillWorkingOldPlatform_Button.Location = New System.Drawing.Point(635, 63)
        Me.StudentsStillWorkingOldPlatform_Button.Name = "StudentsStillWorkingOldPlatform_Button"
        Me.StudentsStillWorkingOldPlatform_Button.Size = New System.Drawing.Size(73, 30)
        Me.StudentsStillWorkingOldPlatform_Button.TabIndex = 18
        Me.StudentsStillWorkingOldPlatform_Button.Text = "Εμφάνιση"
        Me.StudentsStillWorkingOldPlatform_Button.UseVisualStyleBackColor = True
        '
        'StudentsStillWorkingOldPlatform_Label
        '
        Me.StudentsStillWorkingOldPlatform_Label.AutoSize = True
        Me.StudentsStillWorkingOldPlatform_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.StudentsStillWorkingOldPlatform_Label.Location = New System.Drawing.Point(560, 71)
        Me.StudentsStillWorkingOldPlatform_Label.Name = "StudentsStillWorkingOldPlatform_Label"
        Me.StudentsStillWorkingOldPlatform_Label.Size = New System.Drawing.Size(12, 17)
        Me.StudentsStillWorkingOldPlatform_Label.TabIndex = 20
        Me.StudentsStillWorkingOldPlatform_Label.Text = ":"
        '
        'LabelText_StudentsStillWorkingOldPlatform
        '
        Me.LabelText_StudentsStillWorkingOldPlatform.AutoSize = True
        Me.LabelText_StudentsStillWorkingOldPlatform.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_StudentsStillWorkingOldPlatform.Location = New System.Drawing.Point(24, 71)
        Me.LabelText_StudentsStillWorkingOldPlatform.Name = "LabelText_StudentsStillWorkingOldPlatform"
        Me.LabelText_StudentsStillWorkingOldPlatform.Size = New System.Drawing.Size(533, 17)
        Me.LabelText_StudentsStillWorkingOldPlatform.TabIndex = 19
        Me.LabelText_StudentsStillWorkingOldPlatform.Text = "Πόσα είναι τα usernames των μαθητών που χρησιμοποιούν ακόμα παλιές άδειες (όχι Glo" & _
            "bal)"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LabelText_KentraWithStudentsStillWorkingOldPlatform)
        Me.GroupBox4.Controls.Add(Me.StudentsStillWorkingOldPlatform_Button)
        Me.GroupBox4.Controls.Add(Me.KentraWithStudentsStillWorkingOldPlatform_Label)
        Me.GroupBox4.Controls.Add(Me.StudentsStillWorkingOldPlatform_Label)
        Me.GroupBox4.Controls.Add(Me.KentraWithStudentsStillWorkingOldPlatform_Button)
        Me.GroupBox4.Controls.Add(Me.LabelText_StudentsStillWorkingOldPlatform)
        Me.GroupBox4.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(152, 586)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(769, 109)
        Me.GroupBox4.TabIndex = 21
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Μαθητές που ακόμα χρησιμοποιούν την παλιά (όχι Global) πλατφόρμα"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.StudentsStillWorkingOnNortevelGr_Label)
        Me.GroupBox5.Controls.Add(Me.KentraWithStudentsStillWorkingOnNortevelGr_Label)
        Me.GroupBox5.Controls.Add(Me.OldProductsLog_List)
        Me.GroupBox5.Controls.Add(Me.OldProductsLog_Button)
        Me.GroupBox5.Controls.Add(Me.LabelText_OldProductsLog)
        Me.GroupBox5.Controls.Add(Me.LabelText_KentraWithStudentsStillWorkingOnNortevelGr)
        Me.GroupBox5.Controls.Add(Me.StudentsStillWorkingOnNortevelGr_Button)
        Me.GroupBox5.Controls.Add(Me.KentraWithStudentsStillWorkingOnNortevelGr_Button)
        Me.GroupBox5.Controls.Add(Me.LabelText_StudentsStillWorkingOnNortevelGr)
        Me.GroupBox5.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(152, 718)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(641, 157)
        Me.GroupBox5.TabIndex = 22
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Στοιχεία χρήσης του nortevel.gr"
        '
        'StudentsStillWorkingOnNortevelGr_Label
        '
        Me.StudentsStillWorkingOnNortevelGr_Label.AutoSize = True
        Me.StudentsStillWorkingOnNortevelGr_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.StudentsStillWorkingOnNortevelGr_Label.Location = New System.Drawing.Point(472, 71)
        Me.StudentsStillWorkingOnNortevelGr_Label.Name = "StudentsStillWorkingOnNortevelGr_Label"
        Me.StudentsStillWorkingOnNortevelGr_Label.Size = New System.Drawing.Size(12, 17)
        Me.StudentsStillWorkingOnNortevelGr_Label.TabIndex = 25
        Me.StudentsStillWorkingOnNortevelGr_Label.Text = ":"
        '
        'KentraWithStudentsStillWorkingOnNortevelGr_Label
        '
        Me.KentraWithStudentsStillWorkingOnNortevelGr_Label.AutoSize = True
        Me.KentraWithStudentsStillWorkingOnNortevelGr_Label.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.KentraWithStudentsStillWorkingOnNortevelGr_Label.Location = New System.Drawing.Point(415, 35)
        Me.KentraWithStudentsStillWorkingOnNortevelGr_Label.Name = "KentraWithStudentsStillWorkingOnNortevelGr_Label"
        Me.KentraWithStudentsStillWorkingOnNortevelGr_Label.Size = New System.Drawing.Size(12, 17)
        Me.KentraWithStudentsStillWorkingOnNortevelGr_Label.TabIndex = 24
        Me.KentraWithStudentsStillWorkingOnNortevelGr_Label.Text = ":"
        '
        'OldProductsLog_List
        '
        Me.OldProductsLog_List.FormattingEnabled = True
        Me.OldProductsLog_List.Items.AddRange(New Object() {"tblLog", "tblLogCore3", "tblLogCambridgeStandard", "tblLogCambridgeProficiency", "tblLogPlus", "tblLogEnglishTT", "tblLogHomeCore", "tblLogHomePlus", "tblLogHomeCAD2D"})
        Me.OldProductsLog_List.Location = New System.Drawing.Point(214, 109)
        Me.OldProductsLog_List.Name = "OldProductsLog_List"
        Me.OldProductsLog_List.Size = New System.Drawing.Size(317, 23)
        Me.OldProductsLog_List.TabIndex = 23
        '
        'OldProductsLog_Button
        '
        Me.OldProductsLog_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.OldProductsLog_Button.Location = New System.Drawing.Point(547, 104)
        Me.OldProductsLog_Button.Name = "OldProductsLog_Button"
        Me.OldProductsLog_Button.Size = New System.Drawing.Size(73, 30)
        Me.OldProductsLog_Button.TabIndex = 21
        Me.OldProductsLog_Button.Text = "Εμφάνιση"
        Me.OldProductsLog_Button.UseVisualStyleBackColor = True
        '
        'LabelText_OldProductsLog
        '
        Me.LabelText_OldProductsLog.AutoSize = True
        Me.LabelText_OldProductsLog.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_OldProductsLog.Location = New System.Drawing.Point(24, 112)
        Me.LabelText_OldProductsLog.Name = "LabelText_OldProductsLog"
        Me.LabelText_OldProductsLog.Size = New System.Drawing.Size(184, 17)
        Me.LabelText_OldProductsLog.TabIndex = 22
        Me.LabelText_OldProductsLog.Text = "Οι τελευταίες 60 εγγραφές του "
        '
        'LabelText_KentraWithStudentsStillWorkingOnNortevelGr
        '
        Me.LabelText_KentraWithStudentsStillWorkingOnNortevelGr.AutoSize = True
        Me.LabelText_KentraWithStudentsStillWorkingOnNortevelGr.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_KentraWithStudentsStillWorkingOnNortevelGr.Location = New System.Drawing.Point(24, 35)
        Me.LabelText_KentraWithStudentsStillWorkingOnNortevelGr.Name = "LabelText_KentraWithStudentsStillWorkingOnNortevelGr"
        Me.LabelText_KentraWithStudentsStillWorkingOnNortevelGr.Size = New System.Drawing.Size(383, 17)
        Me.LabelText_KentraWithStudentsStillWorkingOnNortevelGr.TabIndex = 16
        Me.LabelText_KentraWithStudentsStillWorkingOnNortevelGr.Text = "Πόσα κέντρα έχουν μαθητές που ακόμα χρησιμοποιούν τον nortevel.gr"
        '
        'StudentsStillWorkingOnNortevelGr_Button
        '
        Me.StudentsStillWorkingOnNortevelGr_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.StudentsStillWorkingOnNortevelGr_Button.Location = New System.Drawing.Point(547, 63)
        Me.StudentsStillWorkingOnNortevelGr_Button.Name = "StudentsStillWorkingOnNortevelGr_Button"
        Me.StudentsStillWorkingOnNortevelGr_Button.Size = New System.Drawing.Size(73, 30)
        Me.StudentsStillWorkingOnNortevelGr_Button.TabIndex = 18
        Me.StudentsStillWorkingOnNortevelGr_Button.Text = "Εμφάνιση"
        Me.StudentsStillWorkingOnNortevelGr_Button.UseVisualStyleBackColor = True
        '
        'KentraWithStudentsStillWorkingOnNortevelGr_Button
        '
        Me.KentraWithStudentsStillWorkingOnNortevelGr_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.KentraWithStudentsStillWorkingOnNortevelGr_Button.Location = New System.Drawing.Point(547, 27)
        Me.KentraWithStudentsStillWorkingOnNortevelGr_Button.Name = "KentraWithStudentsStillWorkingOnNortevelGr_Button"
        Me.KentraWithStudentsStillWorkingOnNortevelGr_Button.Size = New System.Drawing.Size(73, 30)
        Me.KentraWithStudentsStillWorkingOnNortevelGr_Button.TabIndex = 15
        Me.KentraWithStudentsStillWorkingOnNortevelGr_Button.Text = "Εμφάνιση"
        Me.KentraWithStudentsStillWorkingOnNortevelGr_Button.UseVisualStyleBackColor = True
        '
        'LabelText_StudentsStillWorkingOnNortevelGr
        '
        Me.LabelText_StudentsStillWorkingOnNortevelGr.AutoSize = True
        Me.LabelText_StudentsStillWorkingOnNortevelGr.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelText_StudentsStillWorkingOnNortevelGr.Location = New System.Drawing.Point(24, 71)
        Me.LabelText_StudentsStillWorkingOnNortevelGr.Name = "LabelText_StudentsStillWorkingOnNortevelGr"
        Me.LabelText_StudentsStillWorkingOnNortevelGr.Size = New System.Drawing.Size(445, 17)
        Me.LabelText_StudentsStillWorkingOnNortevelGr.TabIndex = 19
        Me.LabelText_StudentsStillWorkingOnNortevelGr.Text = "Πόσα είναι τα usernames των μαθητών που ακόμα χρησιμοποιούν τον nortevel.gr"
        '
        'StudentHoursCheck_Button
        '
        Me.StudentHoursCheck_Button.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.StudentHoursCheck_Button.Image = My.Resources.Resources.Clock
        Me.StudentHoursCheck_Button.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.StudentHoursCheck_Button.Location = New System.Drawing.Point(7, 283)
        Me.StudentHoursCheck_Button.Name = "StudentHoursCheck_Button"
        Me.StudentHoursCheck_Button.Size = New System.Drawing.Size(139, 196)
        Me.StudentHoursCheck_Button.TabIndex = 25
        Me.StudentHoursCheck_Button.Text = "Εργαλείο αναλυτικού ελέγχου ωρών μαθητή"
        Me.StudentHoursCheck_Button.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.StudentHoursCheck_Button.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.database_check
        Me.PictureBox1.Location = New System.Drawing.Point(7, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(139, 144)
        Me.PictureBox1.TabIndex = 23
        Me.PictureBox1.TabStop = False
        '
        'RecordsDataCheckForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1189, 887)
        Me.Controls.Add(Me.StudentHoursCheck_Button)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StudentsHoursReCalc)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.StartCheck)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "RecordsDataCheckForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Έλεγχος δεδομένων εγγραφών"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.StudentsHoursReCalc.ResumeLayout(False)
        Me.StudentsHoursReCalc.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelText_stExceededMaxHours As System.Windows.Forms.Label
    Friend WithEvents stExceededMaxHours_Button As System.Windows.Forms.Button
    Friend WithEvents StartCheck As System.Windows.Forms.Button
    Friend WithEvents stTotalHoursInvalid_Button As System.Windows.Forms.Button
    Friend WithEvents LabelText_stTotalHoursInvalid As System.Windows.Forms.Label
    Friend WithEvents stExceededMaxHours_Label As System.Windows.Forms.Label
    Friend WithEvents stTotalHoursInvalid_Label As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents SessionsInvalidVisitStartEnd_Label As System.Windows.Forms.Label
    Friend WithEvents LabelText_SessionsInvalidVisitStartEnd As System.Windows.Forms.Label
    Friend WithEvents SessionsInvalidVisitStartEnd_Button As System.Windows.Forms.Button
    Friend WithEvents SessionsInvalidTotalHours_Label As System.Windows.Forms.Label
    Friend WithEvents LabelText_SessionsInvalidTotalHours As System.Windows.Forms.Label
    Friend WithEvents SessionsInvalidTotalHours_Button As System.Windows.Forms.Button
    Friend WithEvents SessionsInvalidTotalHoursTotalSecondsDiff_Label As System.Windows.Forms.Label
    Friend WithEvents LabelText_SessionsInvalidTotalHoursTotalSecondsDiff As System.Windows.Forms.Label
    Friend WithEvents SessionsInvalidTotalHoursTotalSecondsDiff_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents LessonsWithoutSessions_Label As System.Windows.Forms.Label
    Friend WithEvents LabelText_LessonsWithoutSessions As System.Windows.Forms.Label
    Friend WithEvents LessonsWithoutSessions_Button As System.Windows.Forms.Button
    Friend WithEvents LessonsInvalidStartEndDateTime_Label As System.Windows.Forms.Label
    Friend WithEvents LabelText_LessonsInvalidStartEndDateTime As System.Windows.Forms.Label
    Friend WithEvents LessonsInvalidStartEndDateTime_Button As System.Windows.Forms.Button
    Friend WithEvents LessonsInvalidTotalSeconds_Label As System.Windows.Forms.Label
    Friend WithEvents LabelText_LessonsInvalidTotalSeconds As System.Windows.Forms.Label
    Friend WithEvents LessonsInvalidTotalSeconds_Button As System.Windows.Forms.Button
    Friend WithEvents LessonsZeroTotalSeconds_Label As System.Windows.Forms.Label
    Friend WithEvents LabelText_LessonsZeroTotalSeconds As System.Windows.Forms.Label
    Friend WithEvents LessonsZeroTotalSeconds_Button As System.Windows.Forms.Button
    Friend WithEvents LessonsWithOutEnotita_Label As System.Windows.Forms.Label
    Friend WithEvents LabelText_LessonsWithOutEnotita As System.Windows.Forms.Label
    Friend WithEvents LessonsWithOutEnotita_Button As System.Windows.Forms.Button
    Friend WithEvents LessonsWithOutSubCategory_Label As System.Windows.Forms.Label
    Friend WithEvents LabelText_LessonsWithOutSubCategory As System.Windows.Forms.Label
    Friend WithEvents LessonsWithOutSubCategory_Button As System.Windows.Forms.Button
    Friend WithEvents StudentsHoursReCalc As System.Windows.Forms.GroupBox
    Friend WithEvents StudentsWithHoursDiff_Button As System.Windows.Forms.Button
    Friend WithEvents StudentsWithHoursDiffAfter_Label As System.Windows.Forms.Label
    Friend WithEvents LabelText_StudentsWithHoursDiffAfter As System.Windows.Forms.Label
    Friend WithEvents StudentsWithHoursDiffBefore_Label As System.Windows.Forms.Label
    Friend WithEvents LabelText_StudentsWithHoursDiffBefore As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents KentraWithStudentsStillWorkingOldPlatform_Label As System.Windows.Forms.Label
    Friend WithEvents LabelText_KentraWithStudentsStillWorkingOldPlatform As System.Windows.Forms.Label
    Friend WithEvents KentraWithStudentsStillWorkingOldPlatform_Button As System.Windows.Forms.Button
    Friend WithEvents StudentsStillWorkingOldPlatform_Button As System.Windows.Forms.Button
    Friend WithEvents StudentsStillWorkingOldPlatform_Label As System.Windows.Forms.Label
    Friend WithEvents LabelText_StudentsStillWorkingOldPlatform As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelText_KentraWithStudentsStillWorkingOnNortevelGr As System.Windows.Forms.Label
    Friend WithEvents StudentsStillWorkingOnNortevelGr_Button As System.Windows.Forms.Button
    Friend WithEvents KentraWithStudentsStillWorkingOnNortevelGr_Button As System.Windows.Forms.Button
    Friend WithEvents LabelText_StudentsStillWorkingOnNortevelGr As System.Windows.Forms.Label
    Friend WithEvents OldProductsLog_List As System.Windows.Forms.ComboBox
    Friend WithEvents OldProductsLog_Button As System.Windows.Forms.Button
    Friend WithEvents LabelText_OldProductsLog As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents StudentHoursCheck_Button As System.Windows.Forms.Button
    Friend WithEvents StudentsWithTotalHoursWithoutVisits_Label As System.Windows.Forms.Label
    Friend WithEvents StudentsWithTotalHoursWithoutVisits_Button As System.Windows.Forms.Button
    Friend WithEvents LabelText_StudentsWithTotalHoursWithoutVisits As System.Windows.Forms.Label
    Friend WithEvents KentraWithStudentsStillWorkingOnNortevelGr_Label As System.Windows.Forms.Label
    Friend WithEvents StudentsStillWorkingOnNortevelGr_Label As System.Windows.Forms.Label
End Class
