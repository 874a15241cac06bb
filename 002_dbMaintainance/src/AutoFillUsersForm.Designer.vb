<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AutoFillUsersForm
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.KodikosKentrou = New System.Windows.Forms.TextBox()
        Me.KentroUserNames = New System.Windows.Forms.RadioButton()
        Me.SingleUserNameToAutoFill = New System.Windows.Forms.TextBox()
        Me.SingleUserName = New System.Windows.Forms.RadioButton()
        Me.StopCheck = New System.Windows.Forms.Button()
        Me.StartAutoFill = New System.Windows.Forms.Button()
        Me.CompleteAutoFillPlanID = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LocalDBPath = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LocalDBPassword = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.SqlSelectUsernames = New System.Windows.Forms.RadioButton()
        Me.SqlUsernames = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.SqlUsernames)
        Me.GroupBox1.Controls.Add(Me.SqlSelectUsernames)
        Me.GroupBox1.Controls.Add(Me.KodikosKentrou)
        Me.GroupBox1.Controls.Add(Me.KentroUserNames)
        Me.GroupBox1.Controls.Add(Me.SingleUserNameToAutoFill)
        Me.GroupBox1.Controls.Add(Me.SingleUserName)
        Me.GroupBox1.Location = New System.Drawing.Point(235, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(579, 234)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Επιλογή usernames "
        '
        'KodikosKentrou
        '
        Me.KodikosKentrou.Location = New System.Drawing.Point(228, 85)
        Me.KodikosKentrou.Name = "KodikosKentrou"
        Me.KodikosKentrou.Size = New System.Drawing.Size(272, 31)
        Me.KodikosKentrou.TabIndex = 3
        '
        'KentroUserNames
        '
        Me.KentroUserNames.AutoSize = True
        Me.KentroUserNames.Location = New System.Drawing.Point(22, 85)
        Me.KentroUserNames.Name = "KentroUserNames"
        Me.KentroUserNames.Size = New System.Drawing.Size(183, 27)
        Me.KentroUserNames.TabIndex = 2
        Me.KentroUserNames.Text = "Usernames κέντρου"
        Me.KentroUserNames.UseVisualStyleBackColor = True
        '
        'SingleUserNameToAutoFill
        '
        Me.SingleUserNameToAutoFill.Location = New System.Drawing.Point(228, 26)
        Me.SingleUserNameToAutoFill.Name = "SingleUserNameToAutoFill"
        Me.SingleUserNameToAutoFill.Size = New System.Drawing.Size(272, 31)
        Me.SingleUserNameToAutoFill.TabIndex = 1
        Me.SingleUserNameToAutoFill.Text = "user8"
        '
        'SingleUserName
        '
        Me.SingleUserName.AutoSize = True
        Me.SingleUserName.Checked = True
        Me.SingleUserName.Location = New System.Drawing.Point(22, 30)
        Me.SingleUserName.Name = "SingleUserName"
        Me.SingleUserName.Size = New System.Drawing.Size(138, 27)
        Me.SingleUserName.TabIndex = 0
        Me.SingleUserName.TabStop = True
        Me.SingleUserName.Text = "Ένα username"
        Me.SingleUserName.UseVisualStyleBackColor = True
        '
        'StopCheck
        '
        Me.StopCheck.Enabled = False
        Me.StopCheck.Location = New System.Drawing.Point(20, 237)
        Me.StopCheck.Name = "StopCheck"
        Me.StopCheck.Size = New System.Drawing.Size(178, 42)
        Me.StopCheck.TabIndex = 20
        Me.StopCheck.Text = "Διακοπή"
        Me.StopCheck.UseVisualStyleBackColor = True
        '
        'StartAutoFill
        '
        Me.StartAutoFill.Location = New System.Drawing.Point(20, 189)
        Me.StartAutoFill.Name = "StartAutoFill"
        Me.StartAutoFill.Size = New System.Drawing.Size(178, 42)
        Me.StartAutoFill.TabIndex = 19
        Me.StartAutoFill.Text = "Εκκίνηση"
        Me.StartAutoFill.UseVisualStyleBackColor = True
        '
        'CompleteAutoFillPlanID
        '
        Me.CompleteAutoFillPlanID.FormattingEnabled = True
        Me.CompleteAutoFillPlanID.Location = New System.Drawing.Point(235, 352)
        Me.CompleteAutoFillPlanID.Name = "CompleteAutoFillPlanID"
        Me.CompleteAutoFillPlanID.Size = New System.Drawing.Size(579, 31)
        Me.CompleteAutoFillPlanID.TabIndex = 21
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(231, 317)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(186, 23)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Auto Fill Complete Plan"
        '
        'LocalDBPath
        '
        Me.LocalDBPath.Location = New System.Drawing.Point(235, 428)
        Me.LocalDBPath.Name = "LocalDBPath"
        Me.LocalDBPath.Size = New System.Drawing.Size(579, 31)
        Me.LocalDBPath.TabIndex = 23
        Me.LocalDBPath.Text = "\\fileserver.example\Share\Βάση Ερωτήσεων\Ερωτήσεις2-Full.mdb"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(231, 402)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(107, 23)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Τοπική βάση"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(231, 474)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(168, 23)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "Κωδικός πρόσβασης"
        '
        'LocalDBPassword
        '
        Me.LocalDBPassword.Location = New System.Drawing.Point(235, 509)
        Me.LocalDBPassword.Name = "LocalDBPassword"
        Me.LocalDBPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.LocalDBPassword.Size = New System.Drawing.Size(579, 31)
        Me.LocalDBPassword.TabIndex = 26
        Me.LocalDBPassword.Text = "YOUR_DB_PASSWORD"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.AutoFillStudents
        Me.PictureBox1.Location = New System.Drawing.Point(43, 21)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(139, 144)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'SqlSelectUsernames
        '
        Me.SqlSelectUsernames.AutoSize = True
        Me.SqlSelectUsernames.Location = New System.Drawing.Point(22, 139)
        Me.SqlSelectUsernames.Name = "SqlSelectUsernames"
        Me.SqlSelectUsernames.Size = New System.Drawing.Size(246, 27)
        Me.SqlSelectUsernames.TabIndex = 4
        Me.SqlSelectUsernames.Text = "Usernames από το ερώτημα"
        Me.SqlSelectUsernames.UseVisualStyleBackColor = True
        '
        'SqlUsernames
        '
        Me.SqlUsernames.Location = New System.Drawing.Point(22, 197)
        Me.SqlUsernames.Name = "SqlUsernames"
        Me.SqlUsernames.Size = New System.Drawing.Size(551, 31)
        Me.SqlUsernames.TabIndex = 5
        Me.SqlUsernames.Text = "SELECT * FROM `tblUsers` WHERE"
        '
        'AutoFillUsersForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(943, 561)
        Me.Controls.Add(Me.LocalDBPassword)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LocalDBPath)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CompleteAutoFillPlanID)
        Me.Controls.Add(Me.StopCheck)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.StartAutoFill)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "AutoFillUsersForm"
        Me.Text = "AutoFillUsersForm"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents StopCheck As System.Windows.Forms.Button
    Friend WithEvents StartAutoFill As System.Windows.Forms.Button
    Friend WithEvents KodikosKentrou As System.Windows.Forms.TextBox
    Friend WithEvents KentroUserNames As System.Windows.Forms.RadioButton
    Friend WithEvents SingleUserNameToAutoFill As System.Windows.Forms.TextBox
    Friend WithEvents SingleUserName As System.Windows.Forms.RadioButton
    Friend WithEvents CompleteAutoFillPlanID As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LocalDBPath As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LocalDBPassword As System.Windows.Forms.TextBox
    Friend WithEvents SqlSelectUsernames As System.Windows.Forms.RadioButton
    Friend WithEvents SqlUsernames As System.Windows.Forms.TextBox
End Class
