<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MassUserProduction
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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.MainOptions = New System.Windows.Forms.GroupBox
        Me.AoristouButton = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.ExpireDate = New System.Windows.Forms.DateTimePicker
        Me.SerialUsernamesOptions = New System.Windows.Forms.GroupBox
        Me.CustomUserNameBody = New System.Windows.Forms.TextBox
        Me.UseCustomUserNameBody = New System.Windows.Forms.RadioButton
        Me.UseUserNameBodyFromPrototype = New System.Windows.Forms.RadioButton
        Me.CreateSerialUsernames = New System.Windows.Forms.RadioButton
        Me.UseUsernamesInExcel = New System.Windows.Forms.RadioButton
        Me.ProductCodesOptions = New System.Windows.Forms.GroupBox
        Me.CustomProductCode = New System.Windows.Forms.TextBox
        Me.CustomProductCodePrototype = New System.Windows.Forms.RadioButton
        Me.GetProductCodePrototypeFromOtherInfo = New System.Windows.Forms.RadioButton
        Me.LaunchMassProduction = New System.Windows.Forms.Button
        Me.MassProductionWorkerThread = New System.ComponentModel.BackgroundWorker
        Me.ProductionProgress = New System.Windows.Forms.ProgressBar
        Me.Status = New System.Windows.Forms.Label
        Me.SelectExcelFile = New System.Windows.Forms.Button
        Me.CreateExcelPrototype = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.OpenListFile = New System.Windows.Forms.OpenFileDialog
        Me.ConnectWithTeacher = New System.Windows.Forms.CheckBox
        Me.TeachersListSelector = New selleZo.UsersListSelector
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainOptions.SuspendLayout()
        Me.SerialUsernamesOptions.SuspendLayout()
        Me.ProductCodesOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.MultipleUsers128
        Me.PictureBox1.Location = New System.Drawing.Point(2, 14)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(133, 136)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'MainOptions
        '
        Me.MainOptions.Controls.Add(Me.ConnectWithTeacher)
        Me.MainOptions.Controls.Add(Me.TeachersListSelector)
        Me.MainOptions.Controls.Add(Me.AoristouButton)
        Me.MainOptions.Controls.Add(Me.Label1)
        Me.MainOptions.Controls.Add(Me.ExpireDate)
        Me.MainOptions.Controls.Add(Me.SerialUsernamesOptions)
        Me.MainOptions.Controls.Add(Me.CreateSerialUsernames)
        Me.MainOptions.Controls.Add(Me.UseUsernamesInExcel)
        Me.MainOptions.Controls.Add(Me.ProductCodesOptions)
        Me.MainOptions.Enabled = False
        Me.MainOptions.Location = New System.Drawing.Point(400, 14)
        Me.MainOptions.Margin = New System.Windows.Forms.Padding(5)
        Me.MainOptions.Name = "MainOptions"
        Me.MainOptions.Padding = New System.Windows.Forms.Padding(5)
        Me.MainOptions.Size = New System.Drawing.Size(1051, 558)
        Me.MainOptions.TabIndex = 1
        Me.MainOptions.TabStop = False
        Me.MainOptions.Text = "Επιλογές"
        '
        'AoristouButton
        '
        Me.AoristouButton.Location = New System.Drawing.Point(518, 28)
        Me.AoristouButton.Name = "AoristouButton"
        Me.AoristouButton.Size = New System.Drawing.Size(36, 30)
        Me.AoristouButton.TabIndex = 12
        Me.AoristouButton.Text = "**"
        Me.AoristouButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(154, 23)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Ημερομηνία λήξης"
        '
        'ExpireDate
        '
        Me.ExpireDate.Location = New System.Drawing.Point(175, 28)
        Me.ExpireDate.Name = "ExpireDate"
        Me.ExpireDate.Size = New System.Drawing.Size(337, 30)
        Me.ExpireDate.TabIndex = 10
        '
        'SerialUsernamesOptions
        '
        Me.SerialUsernamesOptions.Controls.Add(Me.CustomUserNameBody)
        Me.SerialUsernamesOptions.Controls.Add(Me.UseCustomUserNameBody)
        Me.SerialUsernamesOptions.Controls.Add(Me.UseUserNameBodyFromPrototype)
        Me.SerialUsernamesOptions.Enabled = False
        Me.SerialUsernamesOptions.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SerialUsernamesOptions.Location = New System.Drawing.Point(56, 171)
        Me.SerialUsernamesOptions.Name = "SerialUsernamesOptions"
        Me.SerialUsernamesOptions.Size = New System.Drawing.Size(466, 102)
        Me.SerialUsernamesOptions.TabIndex = 8
        Me.SerialUsernamesOptions.TabStop = False
        Me.SerialUsernamesOptions.Text = "Επιλογές σειριακών usernames"
        '
        'CustomUserNameBody
        '
        Me.CustomUserNameBody.Location = New System.Drawing.Point(177, 61)
        Me.CustomUserNameBody.Name = "CustomUserNameBody"
        Me.CustomUserNameBody.Size = New System.Drawing.Size(282, 27)
        Me.CustomUserNameBody.TabIndex = 2
        '
        'UseCustomUserNameBody
        '
        Me.UseCustomUserNameBody.AutoSize = True
        Me.UseCustomUserNameBody.Location = New System.Drawing.Point(4, 62)
        Me.UseCustomUserNameBody.Name = "UseCustomUserNameBody"
        Me.UseCustomUserNameBody.Size = New System.Drawing.Size(145, 23)
        Me.UseCustomUserNameBody.TabIndex = 1
        Me.UseCustomUserNameBody.TabStop = True
        Me.UseCustomUserNameBody.Text = "σώμα username : "
        Me.UseCustomUserNameBody.UseVisualStyleBackColor = True
        '
        'UseUserNameBodyFromPrototype
        '
        Me.UseUserNameBodyFromPrototype.AutoSize = True
        Me.UseUserNameBodyFromPrototype.Checked = True
        Me.UseUserNameBodyFromPrototype.Location = New System.Drawing.Point(4, 29)
        Me.UseUserNameBodyFromPrototype.Name = "UseUserNameBodyFromPrototype"
        Me.UseUserNameBodyFromPrototype.Size = New System.Drawing.Size(392, 23)
        Me.UseUserNameBodyFromPrototype.TabIndex = 0
        Me.UseUserNameBodyFromPrototype.TabStop = True
        Me.UseUserNameBodyFromPrototype.Text = "χρησιμοποίησε ως σώμα username αυτό του προτύπου"
        Me.UseUserNameBodyFromPrototype.UseVisualStyleBackColor = True
        '
        'CreateSerialUsernames
        '
        Me.CreateSerialUsernames.Location = New System.Drawing.Point(19, 109)
        Me.CreateSerialUsernames.Name = "CreateSerialUsernames"
        Me.CreateSerialUsernames.Size = New System.Drawing.Size(498, 56)
        Me.CreateSerialUsernames.TabIndex = 7
        Me.CreateSerialUsernames.Text = "Αγνόησε τα usernames μέσα στο excel. Δημιούργησε σειριακά usernames σύμφωνα με τα" & _
            " παρακάτω"
        Me.CreateSerialUsernames.UseVisualStyleBackColor = True
        '
        'UseUsernamesInExcel
        '
        Me.UseUsernamesInExcel.AutoSize = True
        Me.UseUsernamesInExcel.Checked = True
        Me.UseUsernamesInExcel.Location = New System.Drawing.Point(19, 76)
        Me.UseUsernamesInExcel.Name = "UseUsernamesInExcel"
        Me.UseUsernamesInExcel.Size = New System.Drawing.Size(376, 27)
        Me.UseUsernamesInExcel.TabIndex = 6
        Me.UseUsernamesInExcel.TabStop = True
        Me.UseUsernamesInExcel.Text = "Χρησιμοποίησε τα usernames μέσα στο excel"
        Me.UseUsernamesInExcel.UseVisualStyleBackColor = True
        '
        'ProductCodesOptions
        '
        Me.ProductCodesOptions.Controls.Add(Me.CustomProductCode)
        Me.ProductCodesOptions.Controls.Add(Me.CustomProductCodePrototype)
        Me.ProductCodesOptions.Controls.Add(Me.GetProductCodePrototypeFromOtherInfo)
        Me.ProductCodesOptions.Location = New System.Drawing.Point(19, 345)
        Me.ProductCodesOptions.Name = "ProductCodesOptions"
        Me.ProductCodesOptions.Size = New System.Drawing.Size(515, 195)
        Me.ProductCodesOptions.TabIndex = 4
        Me.ProductCodesOptions.TabStop = False
        Me.ProductCodesOptions.Text = "Πηγή για τους κωδικούς προϊόντος"
        '
        'CustomProductCode
        '
        Me.CustomProductCode.Enabled = False
        Me.CustomProductCode.Location = New System.Drawing.Point(17, 159)
        Me.CustomProductCode.Name = "CustomProductCode"
        Me.CustomProductCode.Size = New System.Drawing.Size(492, 30)
        Me.CustomProductCode.TabIndex = 2
        '
        'CustomProductCodePrototype
        '
        Me.CustomProductCodePrototype.Location = New System.Drawing.Point(14, 95)
        Me.CustomProductCodePrototype.Name = "CustomProductCodePrototype"
        Me.CustomProductCodePrototype.Size = New System.Drawing.Size(495, 66)
        Me.CustomProductCodePrototype.TabIndex = 1
        Me.CustomProductCodePrototype.Text = "Χρησιμοποίησε τον παρακάτω κωδικό προϊόντος για να δημιουργήσεις αντίγραφα"
        Me.CustomProductCodePrototype.UseVisualStyleBackColor = True
        '
        'GetProductCodePrototypeFromOtherInfo
        '
        Me.GetProductCodePrototypeFromOtherInfo.Checked = True
        Me.GetProductCodePrototypeFromOtherInfo.Location = New System.Drawing.Point(14, 29)
        Me.GetProductCodePrototypeFromOtherInfo.Name = "GetProductCodePrototypeFromOtherInfo"
        Me.GetProductCodePrototypeFromOtherInfo.Size = New System.Drawing.Size(495, 60)
        Me.GetProductCodePrototypeFromOtherInfo.TabIndex = 0
        Me.GetProductCodePrototypeFromOtherInfo.TabStop = True
        Me.GetProductCodePrototypeFromOtherInfo.Text = "Ο κωδικός προϊόντος βρίσκεται στο πεδίο Άλλες πληροφορίες του προτύπου μαθητή"
        Me.GetProductCodePrototypeFromOtherInfo.UseVisualStyleBackColor = True
        '
        'LaunchMassProduction
        '
        Me.LaunchMassProduction.Location = New System.Drawing.Point(2, 158)
        Me.LaunchMassProduction.Name = "LaunchMassProduction"
        Me.LaunchMassProduction.Size = New System.Drawing.Size(133, 44)
        Me.LaunchMassProduction.TabIndex = 2
        Me.LaunchMassProduction.Text = "Εκκίνηση"
        Me.LaunchMassProduction.UseVisualStyleBackColor = True
        '
        'MassProductionWorkerThread
        '
        '
        'ProductionProgress
        '
        Me.ProductionProgress.Location = New System.Drawing.Point(2, 208)
        Me.ProductionProgress.Name = "ProductionProgress"
        Me.ProductionProgress.Size = New System.Drawing.Size(133, 32)
        Me.ProductionProgress.TabIndex = 3
        '
        'Status
        '
        Me.Status.Location = New System.Drawing.Point(-2, 247)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(139, 128)
        Me.Status.TabIndex = 4
        Me.Status.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SelectExcelFile
        '
        Me.SelectExcelFile.Location = New System.Drawing.Point(147, 48)
        Me.SelectExcelFile.Name = "SelectExcelFile"
        Me.SelectExcelFile.Size = New System.Drawing.Size(210, 39)
        Me.SelectExcelFile.TabIndex = 5
        Me.SelectExcelFile.Text = "άνοιγμα αρχείου"
        Me.SelectExcelFile.UseVisualStyleBackColor = True
        '
        'CreateExcelPrototype
        '
        Me.CreateExcelPrototype.Location = New System.Drawing.Point(147, 96)
        Me.CreateExcelPrototype.Name = "CreateExcelPrototype"
        Me.CreateExcelPrototype.Size = New System.Drawing.Size(210, 36)
        Me.CreateExcelPrototype.TabIndex = 9
        Me.CreateExcelPrototype.Text = "δημιουργία"
        Me.CreateExcelPrototype.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(143, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(153, 23)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Προέλευση λίστας"
        '
        'OpenListFile
        '
        Me.OpenListFile.Filter = "Αρχεία Excel|*.xlsx|Όλα τα αρχεία|*.*"
        '
        'ConnectWithTeacher
        '
        Me.ConnectWithTeacher.AutoSize = True
        Me.ConnectWithTeacher.Location = New System.Drawing.Point(846, 46)
        Me.ConnectWithTeacher.Name = "ConnectWithTeacher"
        Me.ConnectWithTeacher.Size = New System.Drawing.Size(197, 27)
        Me.ConnectWithTeacher.TabIndex = 14
        Me.ConnectWithTeacher.Text = "Σύνδεση με καθηγητή"
        Me.ConnectWithTeacher.UseVisualStyleBackColor = True
        '
        'TeachersListSelector
        '
        Me.TeachersListSelector.BackColor = System.Drawing.Color.Transparent
        Me.TeachersListSelector.DataDisplayMember = Nothing
        Me.TeachersListSelector.DataValueMember = Nothing
        Me.TeachersListSelector.DefaultClientsID = Nothing
        Me.TeachersListSelector.DeleteButtonVisible = True
        Me.TeachersListSelector.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.TeachersListSelector.Location = New System.Drawing.Point(564, 76)
        Me.TeachersListSelector.Name = "TeachersListSelector"
        Me.TeachersListSelector.NewButtonVisible = True
        Me.TeachersListSelector.Size = New System.Drawing.Size(479, 463)
        Me.TeachersListSelector.TabIndex = 13
        '
        'MassUserProduction
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1465, 586)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.CreateExcelPrototype)
        Me.Controls.Add(Me.ProductionProgress)
        Me.Controls.Add(Me.LaunchMassProduction)
        Me.Controls.Add(Me.MainOptions)
        Me.Controls.Add(Me.SelectExcelFile)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "MassUserProduction"
        Me.Text = "MassUserProduction"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainOptions.ResumeLayout(False)
        Me.MainOptions.PerformLayout()
        Me.SerialUsernamesOptions.ResumeLayout(False)
        Me.SerialUsernamesOptions.PerformLayout()
        Me.ProductCodesOptions.ResumeLayout(False)
        Me.ProductCodesOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents MainOptions As System.Windows.Forms.GroupBox
    Friend WithEvents ProductCodesOptions As System.Windows.Forms.GroupBox
    Friend WithEvents CustomProductCodePrototype As System.Windows.Forms.RadioButton
    Friend WithEvents GetProductCodePrototypeFromOtherInfo As System.Windows.Forms.RadioButton
    Friend WithEvents LaunchMassProduction As System.Windows.Forms.Button
    Friend WithEvents MassProductionWorkerThread As System.ComponentModel.BackgroundWorker
    Friend WithEvents CustomProductCode As System.Windows.Forms.TextBox
    Friend WithEvents ProductionProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents Status As System.Windows.Forms.Label
    Friend WithEvents CreateExcelPrototype As System.Windows.Forms.Button
    Friend WithEvents SerialUsernamesOptions As System.Windows.Forms.GroupBox
    Friend WithEvents CustomUserNameBody As System.Windows.Forms.TextBox
    Friend WithEvents UseCustomUserNameBody As System.Windows.Forms.RadioButton
    Friend WithEvents UseUserNameBodyFromPrototype As System.Windows.Forms.RadioButton
    Friend WithEvents CreateSerialUsernames As System.Windows.Forms.RadioButton
    Friend WithEvents UseUsernamesInExcel As System.Windows.Forms.RadioButton
    Friend WithEvents SelectExcelFile As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ExpireDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents AoristouButton As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OpenListFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ConnectWithTeacher As System.Windows.Forms.CheckBox
    Friend WithEvents TeachersListSelector As selleZo.UsersListSelector
End Class
