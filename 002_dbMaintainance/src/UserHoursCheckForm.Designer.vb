<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserHoursCheckForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserHoursCheckForm))
        Me.UpdateOptions = New System.Windows.Forms.GroupBox()
        Me.DoNotUpdateIfHoursLess = New System.Windows.Forms.CheckBox()
        Me.DoNotUpdate = New System.Windows.Forms.RadioButton()
        Me.SmallerThan = New System.Windows.Forms.NumericUpDown()
        Me.UpdateIfSmaller = New System.Windows.Forms.RadioButton()
        Me.AskEveryTime = New System.Windows.Forms.RadioButton()
        Me.BiggerThan = New System.Windows.Forms.NumericUpDown()
        Me.AskIfBigger = New System.Windows.Forms.RadioButton()
        Me.UpdateAll = New System.Windows.Forms.RadioButton()
        Me.SessionsOptions = New System.Windows.Forms.GroupBox()
        Me.CheckUnSuccessfullSessions = New System.Windows.Forms.RadioButton()
        Me.CheckAllSessions = New System.Windows.Forms.RadioButton()
        Me.ReportOptions = New System.Windows.Forms.GroupBox()
        Me.DoNotReportSessionsAndLessonsIfHoursSame = New System.Windows.Forms.CheckBox()
        Me.SessionAnalysis = New System.Windows.Forms.GroupBox()
        Me.DetailedSessionAnalysis = New System.Windows.Forms.RadioButton()
        Me.DetailedSessionAnalysisOnlyForExcluded = New System.Windows.Forms.RadioButton()
        Me.SimpleSessionAnalysis = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DiffHoursToPrintRed = New System.Windows.Forms.NumericUpDown()
        Me.PrintRedIfDiffBigger = New System.Windows.Forms.CheckBox()
        Me.ReportUsernamesSessionsAndEduObjects = New System.Windows.Forms.RadioButton()
        Me.ReportUsernamesAndSessions = New System.Windows.Forms.RadioButton()
        Me.ReportOnlyUsernames = New System.Windows.Forms.RadioButton()
        Me.Έλεγχος = New System.Windows.Forms.GroupBox()
        Me.StudentsSelectSQLCommand = New System.Windows.Forms.TextBox()
        Me.CustomSQLStudentsCheck = New System.Windows.Forms.RadioButton()
        Me.UserNameToCheck = New System.Windows.Forms.TextBox()
        Me.KodikosKentrouID = New System.Windows.Forms.TextBox()
        Me.AllUserNamesCheck = New System.Windows.Forms.RadioButton()
        Me.SingleUsernameCheck = New System.Windows.Forms.RadioButton()
        Me.KentroUsernamesCheck = New System.Windows.Forms.RadioButton()
        Me.StartCheck = New System.Windows.Forms.Button()
        Me.SetExcludedSessions = New System.Windows.Forms.CheckBox()
        Me.StopCheck = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.UpdateOptions.SuspendLayout()
        CType(Me.SmallerThan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BiggerThan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SessionsOptions.SuspendLayout()
        Me.ReportOptions.SuspendLayout()
        Me.SessionAnalysis.SuspendLayout()
        CType(Me.DiffHoursToPrintRed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Έλεγχος.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UpdateOptions
        '
        Me.UpdateOptions.Controls.Add(Me.DoNotUpdateIfHoursLess)
        Me.UpdateOptions.Controls.Add(Me.DoNotUpdate)
        Me.UpdateOptions.Controls.Add(Me.SmallerThan)
        Me.UpdateOptions.Controls.Add(Me.UpdateIfSmaller)
        Me.UpdateOptions.Controls.Add(Me.AskEveryTime)
        Me.UpdateOptions.Controls.Add(Me.BiggerThan)
        Me.UpdateOptions.Controls.Add(Me.AskIfBigger)
        Me.UpdateOptions.Controls.Add(Me.UpdateAll)
        Me.UpdateOptions.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.UpdateOptions.Location = New System.Drawing.Point(198, 12)
        Me.UpdateOptions.Name = "UpdateOptions"
        Me.UpdateOptions.Size = New System.Drawing.Size(660, 258)
        Me.UpdateOptions.TabIndex = 12
        Me.UpdateOptions.TabStop = False
        Me.UpdateOptions.Text = "Πως θα γίνει η ενημέρωση των ωρών μετά τον έλεγχο"
        '
        'DoNotUpdateIfHoursLess
        '
        Me.DoNotUpdateIfHoursLess.AutoSize = True
        Me.DoNotUpdateIfHoursLess.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.DoNotUpdateIfHoursLess.Location = New System.Drawing.Point(31, 213)
        Me.DoNotUpdateIfHoursLess.Name = "DoNotUpdateIfHoursLess"
        Me.DoNotUpdateIfHoursLess.Size = New System.Drawing.Size(501, 27)
        Me.DoNotUpdateIfHoursLess.TabIndex = 7
        Me.DoNotUpdateIfHoursLess.Text = "Απαγόρευση ενημέρωσης με λιγότερες ώρες από τις αρχικές"
        Me.DoNotUpdateIfHoursLess.UseVisualStyleBackColor = True
        '
        'DoNotUpdate
        '
        Me.DoNotUpdate.AutoSize = True
        Me.DoNotUpdate.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.DoNotUpdate.Location = New System.Drawing.Point(29, 161)
        Me.DoNotUpdate.Name = "DoNotUpdate"
        Me.DoNotUpdate.Size = New System.Drawing.Size(360, 27)
        Me.DoNotUpdate.TabIndex = 6
        Me.DoNotUpdate.Text = "Να γίνει μόνο υπολογισμός όχι ενημέρωση"
        Me.DoNotUpdate.UseVisualStyleBackColor = True
        '
        'SmallerThan
        '
        Me.SmallerThan.DecimalPlaces = 1
        Me.SmallerThan.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SmallerThan.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.SmallerThan.Location = New System.Drawing.Point(526, 125)
        Me.SmallerThan.Name = "SmallerThan"
        Me.SmallerThan.Size = New System.Drawing.Size(52, 30)
        Me.SmallerThan.TabIndex = 5
        '
        'UpdateIfSmaller
        '
        Me.UpdateIfSmaller.AutoSize = True
        Me.UpdateIfSmaller.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.UpdateIfSmaller.Location = New System.Drawing.Point(29, 128)
        Me.UpdateIfSmaller.Name = "UpdateIfSmaller"
        Me.UpdateIfSmaller.Size = New System.Drawing.Size(491, 27)
        Me.UpdateIfSmaller.TabIndex = 4
        Me.UpdateIfSmaller.Text = "Ενημέρωση μόνο αν η διαφορά είναι μικρότερη από (ώρες)"
        Me.UpdateIfSmaller.UseVisualStyleBackColor = True
        '
        'AskEveryTime
        '
        Me.AskEveryTime.AutoSize = True
        Me.AskEveryTime.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.AskEveryTime.Location = New System.Drawing.Point(29, 95)
        Me.AskEveryTime.Name = "AskEveryTime"
        Me.AskEveryTime.Size = New System.Drawing.Size(224, 27)
        Me.AskEveryTime.TabIndex = 3
        Me.AskEveryTime.Text = "Ερώτηση σε κάθε μαθητή"
        Me.AskEveryTime.UseVisualStyleBackColor = True
        '
        'BiggerThan
        '
        Me.BiggerThan.DecimalPlaces = 1
        Me.BiggerThan.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.BiggerThan.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.BiggerThan.Location = New System.Drawing.Point(518, 59)
        Me.BiggerThan.Name = "BiggerThan"
        Me.BiggerThan.Size = New System.Drawing.Size(50, 30)
        Me.BiggerThan.TabIndex = 2
        '
        'AskIfBigger
        '
        Me.AskIfBigger.AutoSize = True
        Me.AskIfBigger.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.AskIfBigger.Location = New System.Drawing.Point(29, 62)
        Me.AskIfBigger.Name = "AskIfBigger"
        Me.AskIfBigger.Size = New System.Drawing.Size(483, 27)
        Me.AskIfBigger.TabIndex = 1
        Me.AskIfBigger.Text = "Ερώτηση μόνο αν η διαφορά είναι μεγαλύτερη από (ώρες)"
        Me.AskIfBigger.UseVisualStyleBackColor = True
        '
        'UpdateAll
        '
        Me.UpdateAll.AutoSize = True
        Me.UpdateAll.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.UpdateAll.Location = New System.Drawing.Point(29, 29)
        Me.UpdateAll.Name = "UpdateAll"
        Me.UpdateAll.Size = New System.Drawing.Size(284, 27)
        Me.UpdateAll.TabIndex = 0
        Me.UpdateAll.Text = "Ενημέρωση όλων χωρίς ερώτηση"
        Me.UpdateAll.UseVisualStyleBackColor = True
        '
        'SessionsOptions
        '
        Me.SessionsOptions.Controls.Add(Me.CheckUnSuccessfullSessions)
        Me.SessionsOptions.Controls.Add(Me.SetExcludedSessions)
        Me.SessionsOptions.Controls.Add(Me.CheckAllSessions)
        Me.SessionsOptions.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SessionsOptions.Location = New System.Drawing.Point(198, 276)
        Me.SessionsOptions.Name = "SessionsOptions"
        Me.SessionsOptions.Size = New System.Drawing.Size(1159, 110)
        Me.SessionsOptions.TabIndex = 13
        Me.SessionsOptions.TabStop = False
        Me.SessionsOptions.Text = "Πως θα γίνει ο έλεγχος κάθε Session"
        '
        'CheckUnSuccessfullSessions
        '
        Me.CheckUnSuccessfullSessions.AutoSize = True
        Me.CheckUnSuccessfullSessions.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.CheckUnSuccessfullSessions.Location = New System.Drawing.Point(29, 72)
        Me.CheckUnSuccessfullSessions.Name = "CheckUnSuccessfullSessions"
        Me.CheckUnSuccessfullSessions.Size = New System.Drawing.Size(604, 27)
        Me.CheckUnSuccessfullSessions.TabIndex = 1
        Me.CheckUnSuccessfullSessions.Text = "να υπολογιστούν ξανά μόνο τα Sessions που δεν έχουν τερματιστεί σωστά"
        Me.CheckUnSuccessfullSessions.UseVisualStyleBackColor = True
        '
        'CheckAllSessions
        '
        Me.CheckAllSessions.AutoSize = True
        Me.CheckAllSessions.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.CheckAllSessions.Location = New System.Drawing.Point(29, 39)
        Me.CheckAllSessions.Name = "CheckAllSessions"
        Me.CheckAllSessions.Size = New System.Drawing.Size(329, 27)
        Me.CheckAllSessions.TabIndex = 0
        Me.CheckAllSessions.Text = "να υπολογιστούν ξανά όλα τα Sessions"
        Me.CheckAllSessions.UseVisualStyleBackColor = True
        '
        'ReportOptions
        '
        Me.ReportOptions.Controls.Add(Me.DoNotReportSessionsAndLessonsIfHoursSame)
        Me.ReportOptions.Controls.Add(Me.SessionAnalysis)
        Me.ReportOptions.Controls.Add(Me.Label3)
        Me.ReportOptions.Controls.Add(Me.DiffHoursToPrintRed)
        Me.ReportOptions.Controls.Add(Me.PrintRedIfDiffBigger)
        Me.ReportOptions.Controls.Add(Me.ReportUsernamesSessionsAndEduObjects)
        Me.ReportOptions.Controls.Add(Me.ReportUsernamesAndSessions)
        Me.ReportOptions.Controls.Add(Me.ReportOnlyUsernames)
        Me.ReportOptions.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ReportOptions.Location = New System.Drawing.Point(198, 392)
        Me.ReportOptions.Name = "ReportOptions"
        Me.ReportOptions.Size = New System.Drawing.Size(1158, 278)
        Me.ReportOptions.TabIndex = 14
        Me.ReportOptions.TabStop = False
        Me.ReportOptions.Text = "Πως θα παραχθεί η αναφορά"
        '
        'DoNotReportSessionsAndLessonsIfHoursSame
        '
        Me.DoNotReportSessionsAndLessonsIfHoursSame.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.DoNotReportSessionsAndLessonsIfHoursSame.Location = New System.Drawing.Point(29, 197)
        Me.DoNotReportSessionsAndLessonsIfHoursSame.Name = "DoNotReportSessionsAndLessonsIfHoursSame"
        Me.DoNotReportSessionsAndLessonsIfHoursSame.Size = New System.Drawing.Size(627, 74)
        Me.DoNotReportSessionsAndLessonsIfHoursSame.TabIndex = 11
        Me.DoNotReportSessionsAndLessonsIfHoursSame.Text = "Να μην εμφανίζονται Sessions και εκπαιδευτικά αντικείμενα για Usernames των οποίων " & _
            "οι αποθηκευμένες και υπολογισμένες ώρες ήταν ίδιες"
        Me.DoNotReportSessionsAndLessonsIfHoursSame.UseVisualStyleBackColor = True
        '
        'SessionAnalysis
        '
        Me.SessionAnalysis.Controls.Add(Me.DetailedSessionAnalysis)
        Me.SessionAnalysis.Controls.Add(Me.DetailedSessionAnalysisOnlyForExcluded)
        Me.SessionAnalysis.Controls.Add(Me.SimpleSessionAnalysis)
        Me.SessionAnalysis.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SessionAnalysis.Location = New System.Drawing.Point(731, 29)
        Me.SessionAnalysis.Name = "SessionAnalysis"
        Me.SessionAnalysis.Size = New System.Drawing.Size(335, 136)
        Me.SessionAnalysis.TabIndex = 8
        Me.SessionAnalysis.TabStop = False
        Me.SessionAnalysis.Text = "Ανάλυση αναφοράς των Sessions"
        '
        'DetailedSessionAnalysis
        '
        Me.DetailedSessionAnalysis.AutoSize = True
        Me.DetailedSessionAnalysis.Location = New System.Drawing.Point(24, 95)
        Me.DetailedSessionAnalysis.Name = "DetailedSessionAnalysis"
        Me.DetailedSessionAnalysis.Size = New System.Drawing.Size(109, 27)
        Me.DetailedSessionAnalysis.TabIndex = 2
        Me.DetailedSessionAnalysis.TabStop = True
        Me.DetailedSessionAnalysis.Text = "Αναλυτικά"
        Me.DetailedSessionAnalysis.UseVisualStyleBackColor = True
        '
        'DetailedSessionAnalysisOnlyForExcluded
        '
        Me.DetailedSessionAnalysisOnlyForExcluded.AutoSize = True
        Me.DetailedSessionAnalysisOnlyForExcluded.Location = New System.Drawing.Point(24, 62)
        Me.DetailedSessionAnalysisOnlyForExcluded.Name = "DetailedSessionAnalysisOnlyForExcluded"
        Me.DetailedSessionAnalysisOnlyForExcluded.Size = New System.Drawing.Size(296, 27)
        Me.DetailedSessionAnalysisOnlyForExcluded.TabIndex = 1
        Me.DetailedSessionAnalysisOnlyForExcluded.TabStop = True
        Me.DetailedSessionAnalysisOnlyForExcluded.Text = "Αναλυτικά μόνο για τα εξαιρεμένα"
        Me.DetailedSessionAnalysisOnlyForExcluded.UseVisualStyleBackColor = True
        '
        'SimpleSessionAnalysis
        '
        Me.SimpleSessionAnalysis.AutoSize = True
        Me.SimpleSessionAnalysis.Location = New System.Drawing.Point(24, 29)
        Me.SimpleSessionAnalysis.Name = "SimpleSessionAnalysis"
        Me.SimpleSessionAnalysis.Size = New System.Drawing.Size(108, 27)
        Me.SimpleSessionAnalysis.TabIndex = 0
        Me.SimpleSessionAnalysis.TabStop = True
        Me.SimpleSessionAnalysis.Text = "Συνοπτικά"
        Me.SimpleSessionAnalysis.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label3.Location = New System.Drawing.Point(106, 168)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 23)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "ώρες"
        '
        'DiffHoursToPrintRed
        '
        Me.DiffHoursToPrintRed.DecimalPlaces = 1
        Me.DiffHoursToPrintRed.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.DiffHoursToPrintRed.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.DiffHoursToPrintRed.Location = New System.Drawing.Point(48, 161)
        Me.DiffHoursToPrintRed.Name = "DiffHoursToPrintRed"
        Me.DiffHoursToPrintRed.Size = New System.Drawing.Size(52, 30)
        Me.DiffHoursToPrintRed.TabIndex = 6
        '
        'PrintRedIfDiffBigger
        '
        Me.PrintRedIfDiffBigger.AutoSize = True
        Me.PrintRedIfDiffBigger.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.PrintRedIfDiffBigger.Location = New System.Drawing.Point(29, 128)
        Me.PrintRedIfDiffBigger.Name = "PrintRedIfDiffBigger"
        Me.PrintRedIfDiffBigger.Size = New System.Drawing.Size(617, 27)
        Me.PrintRedIfDiffBigger.TabIndex = 3
        Me.PrintRedIfDiffBigger.Text = "Εμφάνιση με κόκκινο χρώμα αν η διαφορά των ωρών είναι μεγαλύτερη από"
        Me.PrintRedIfDiffBigger.UseVisualStyleBackColor = True
        '
        'ReportUsernamesSessionsAndEduObjects
        '
        Me.ReportUsernamesSessionsAndEduObjects.AutoSize = True
        Me.ReportUsernamesSessionsAndEduObjects.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ReportUsernamesSessionsAndEduObjects.Location = New System.Drawing.Point(29, 95)
        Me.ReportUsernamesSessionsAndEduObjects.Name = "ReportUsernamesSessionsAndEduObjects"
        Me.ReportUsernamesSessionsAndEduObjects.Size = New System.Drawing.Size(627, 27)
        Me.ReportUsernamesSessionsAndEduObjects.TabIndex = 2
        Me.ReportUsernamesSessionsAndEduObjects.Text = "Εμφάνιση των Usernames, των Sessions και των εκπαιδευτικών αντικειμένων"
        Me.ReportUsernamesSessionsAndEduObjects.UseVisualStyleBackColor = True
        '
        'ReportUsernamesAndSessions
        '
        Me.ReportUsernamesAndSessions.AutoSize = True
        Me.ReportUsernamesAndSessions.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ReportUsernamesAndSessions.Location = New System.Drawing.Point(29, 62)
        Me.ReportUsernamesAndSessions.Name = "ReportUsernamesAndSessions"
        Me.ReportUsernamesAndSessions.Size = New System.Drawing.Size(359, 27)
        Me.ReportUsernamesAndSessions.TabIndex = 1
        Me.ReportUsernamesAndSessions.Text = "Εμφάνιση των Usernames και των Sessions"
        Me.ReportUsernamesAndSessions.UseVisualStyleBackColor = True
        '
        'ReportOnlyUsernames
        '
        Me.ReportOnlyUsernames.AutoSize = True
        Me.ReportOnlyUsernames.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ReportOnlyUsernames.Location = New System.Drawing.Point(29, 29)
        Me.ReportOnlyUsernames.Name = "ReportOnlyUsernames"
        Me.ReportOnlyUsernames.Size = New System.Drawing.Size(264, 27)
        Me.ReportOnlyUsernames.TabIndex = 0
        Me.ReportOnlyUsernames.Text = "Εμφάνιση μόνο των Usenames"
        Me.ReportOnlyUsernames.UseVisualStyleBackColor = True
        '
        'Έλεγχος
        '
        Me.Έλεγχος.Controls.Add(Me.StudentsSelectSQLCommand)
        Me.Έλεγχος.Controls.Add(Me.CustomSQLStudentsCheck)
        Me.Έλεγχος.Controls.Add(Me.UserNameToCheck)
        Me.Έλεγχος.Controls.Add(Me.KodikosKentrouID)
        Me.Έλεγχος.Controls.Add(Me.AllUserNamesCheck)
        Me.Έλεγχος.Controls.Add(Me.SingleUsernameCheck)
        Me.Έλεγχος.Controls.Add(Me.KentroUsernamesCheck)
        Me.Έλεγχος.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Έλεγχος.Location = New System.Drawing.Point(874, 12)
        Me.Έλεγχος.Name = "Έλεγχος"
        Me.Έλεγχος.Size = New System.Drawing.Size(482, 240)
        Me.Έλεγχος.TabIndex = 15
        Me.Έλεγχος.TabStop = False
        Me.Έλεγχος.Text = "Να γίνει έλεγχος"
        '
        'StudentsSelectSQLCommand
        '
        Me.StudentsSelectSQLCommand.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.StudentsSelectSQLCommand.Location = New System.Drawing.Point(47, 197)
        Me.StudentsSelectSQLCommand.Name = "StudentsSelectSQLCommand"
        Me.StudentsSelectSQLCommand.Size = New System.Drawing.Size(429, 30)
        Me.StudentsSelectSQLCommand.TabIndex = 8
        '
        'CustomSQLStudentsCheck
        '
        Me.CustomSQLStudentsCheck.AutoSize = True
        Me.CustomSQLStudentsCheck.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.CustomSQLStudentsCheck.Location = New System.Drawing.Point(29, 164)
        Me.CustomSQLStudentsCheck.Name = "CustomSQLStudentsCheck"
        Me.CustomSQLStudentsCheck.Size = New System.Drawing.Size(268, 27)
        Me.CustomSQLStudentsCheck.TabIndex = 7
        Me.CustomSQLStudentsCheck.Text = "των μαθητών της SQL επιλογής"
        Me.CustomSQLStudentsCheck.UseVisualStyleBackColor = True
        '
        'UserNameToCheck
        '
        Me.UserNameToCheck.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.UserNameToCheck.Location = New System.Drawing.Point(47, 128)
        Me.UserNameToCheck.Name = "UserNameToCheck"
        Me.UserNameToCheck.Size = New System.Drawing.Size(429, 30)
        Me.UserNameToCheck.TabIndex = 5
        '
        'KodikosKentrouID
        '
        Me.KodikosKentrouID.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.KodikosKentrouID.Location = New System.Drawing.Point(310, 62)
        Me.KodikosKentrouID.Name = "KodikosKentrouID"
        Me.KodikosKentrouID.Size = New System.Drawing.Size(80, 30)
        Me.KodikosKentrouID.TabIndex = 4
        '
        'AllUserNamesCheck
        '
        Me.AllUserNamesCheck.AutoSize = True
        Me.AllUserNamesCheck.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.AllUserNamesCheck.Location = New System.Drawing.Point(29, 29)
        Me.AllUserNamesCheck.Name = "AllUserNamesCheck"
        Me.AllUserNamesCheck.Size = New System.Drawing.Size(176, 27)
        Me.AllUserNamesCheck.TabIndex = 2
        Me.AllUserNamesCheck.Text = "όλων των μαθητών"
        Me.AllUserNamesCheck.UseVisualStyleBackColor = True
        '
        'SingleUsernameCheck
        '
        Me.SingleUsernameCheck.AutoSize = True
        Me.SingleUsernameCheck.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SingleUsernameCheck.Location = New System.Drawing.Point(29, 95)
        Me.SingleUsernameCheck.Name = "SingleUsernameCheck"
        Me.SingleUsernameCheck.Size = New System.Drawing.Size(225, 27)
        Me.SingleUsernameCheck.TabIndex = 1
        Me.SingleUsernameCheck.Text = "του μαθητή με UserName"
        Me.SingleUsernameCheck.UseVisualStyleBackColor = True
        '
        'KentroUsernamesCheck
        '
        Me.KentroUsernamesCheck.AutoSize = True
        Me.KentroUsernamesCheck.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.KentroUsernamesCheck.Location = New System.Drawing.Point(29, 62)
        Me.KentroUsernamesCheck.Name = "KentroUsernamesCheck"
        Me.KentroUsernamesCheck.Size = New System.Drawing.Size(275, 27)
        Me.KentroUsernamesCheck.TabIndex = 0
        Me.KentroUsernamesCheck.Text = "των μαθητών του κέντρου με ID"
        Me.KentroUsernamesCheck.UseVisualStyleBackColor = True
        '
        'StartCheck
        '
        Me.StartCheck.Location = New System.Drawing.Point(14, 176)
        Me.StartCheck.Name = "StartCheck"
        Me.StartCheck.Size = New System.Drawing.Size(178, 42)
        Me.StartCheck.TabIndex = 16
        Me.StartCheck.Text = "Εκκίνηση ελέγχου"
        Me.StartCheck.UseVisualStyleBackColor = True
        '
        'SetExcludedSessions
        '
        Me.SetExcludedSessions.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SetExcludedSessions.Location = New System.Drawing.Point(705, 49)
        Me.SetExcludedSessions.Name = "SetExcludedSessions"
        Me.SetExcludedSessions.Size = New System.Drawing.Size(432, 29)
        Me.SetExcludedSessions.TabIndex = 17
        Me.SetExcludedSessions.Text = "Ενημέρωση Session που δεν περιλαμβάνονται"
        Me.SetExcludedSessions.UseVisualStyleBackColor = True
        '
        'StopCheck
        '
        Me.StopCheck.Enabled = False
        Me.StopCheck.Location = New System.Drawing.Point(14, 224)
        Me.StopCheck.Name = "StopCheck"
        Me.StopCheck.Size = New System.Drawing.Size(178, 42)
        Me.StopCheck.TabIndex = 18
        Me.StopCheck.Text = "Διακοπή"
        Me.StopCheck.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.dbMaintainance.My.Resources.Resources.Clock
        Me.PictureBox1.Location = New System.Drawing.Point(33, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(133, 133)
        Me.PictureBox1.TabIndex = 19
        Me.PictureBox1.TabStop = False
        '
        'UserHoursCheckForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1369, 697)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.StopCheck)
        Me.Controls.Add(Me.StartCheck)
        Me.Controls.Add(Me.Έλεγχος)
        Me.Controls.Add(Me.ReportOptions)
        Me.Controls.Add(Me.SessionsOptions)
        Me.Controls.Add(Me.UpdateOptions)
        Me.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "UserHoursCheckForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Έλεγχος των ωρών εκπαίδευσης"
        Me.UpdateOptions.ResumeLayout(False)
        Me.UpdateOptions.PerformLayout()
        CType(Me.SmallerThan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BiggerThan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SessionsOptions.ResumeLayout(False)
        Me.SessionsOptions.PerformLayout()
        Me.ReportOptions.ResumeLayout(False)
        Me.ReportOptions.PerformLayout()
        Me.SessionAnalysis.ResumeLayout(False)
        Me.SessionAnalysis.PerformLayout()
        CType(Me.DiffHoursToPrintRed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Έλεγχος.ResumeLayout(False)
        Me.Έλεγχος.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UpdateOptions As System.Windows.Forms.GroupBox
    Friend WithEvents UpdateAll As System.Windows.Forms.RadioButton
    Friend WithEvents BiggerThan As System.Windows.Forms.NumericUpDown
    Friend WithEvents AskIfBigger As System.Windows.Forms.RadioButton
    Friend WithEvents DoNotUpdate As System.Windows.Forms.RadioButton
    Friend WithEvents SmallerThan As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpdateIfSmaller As System.Windows.Forms.RadioButton
    Friend WithEvents AskEveryTime As System.Windows.Forms.RadioButton
    Friend WithEvents SessionsOptions As System.Windows.Forms.GroupBox
    Friend WithEvents CheckAllSessions As System.Windows.Forms.RadioButton
    Friend WithEvents CheckUnSuccessfullSessions As System.Windows.Forms.RadioButton
    Friend WithEvents ReportOptions As System.Windows.Forms.GroupBox
    Friend WithEvents ReportUsernamesSessionsAndEduObjects As System.Windows.Forms.RadioButton
    Friend WithEvents ReportUsernamesAndSessions As System.Windows.Forms.RadioButton
    Friend WithEvents ReportOnlyUsernames As System.Windows.Forms.RadioButton
    Friend WithEvents Έλεγχος As System.Windows.Forms.GroupBox
    Friend WithEvents AllUserNamesCheck As System.Windows.Forms.RadioButton
    Friend WithEvents SingleUsernameCheck As System.Windows.Forms.RadioButton
    Friend WithEvents KentroUsernamesCheck As System.Windows.Forms.RadioButton
    Friend WithEvents StartCheck As System.Windows.Forms.Button
    Friend WithEvents UserNameToCheck As System.Windows.Forms.TextBox
    Friend WithEvents KodikosKentrouID As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DiffHoursToPrintRed As System.Windows.Forms.NumericUpDown
    Friend WithEvents PrintRedIfDiffBigger As System.Windows.Forms.CheckBox
    Friend WithEvents SetExcludedSessions As System.Windows.Forms.CheckBox
    Friend WithEvents SessionAnalysis As System.Windows.Forms.GroupBox
    Friend WithEvents DetailedSessionAnalysis As System.Windows.Forms.RadioButton
    Friend WithEvents DetailedSessionAnalysisOnlyForExcluded As System.Windows.Forms.RadioButton
    Friend WithEvents SimpleSessionAnalysis As System.Windows.Forms.RadioButton
    Friend WithEvents DoNotReportSessionsAndLessonsIfHoursSame As System.Windows.Forms.CheckBox
    Friend WithEvents StopCheck As System.Windows.Forms.Button
    Friend WithEvents DoNotUpdateIfHoursLess As System.Windows.Forms.CheckBox
    Friend WithEvents StudentsSelectSQLCommand As System.Windows.Forms.TextBox
    Friend WithEvents CustomSQLStudentsCheck As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

End Class
