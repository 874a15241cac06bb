<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MaintainanceMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MaintainanceMenu))
        Me.GradesFix = New System.Windows.Forms.Button
        Me.HomeResellerReturnHours = New System.Windows.Forms.Button
        Me.SpecialQueries = New System.Windows.Forms.Button
        Me.AutoFillStudents = New System.Windows.Forms.Button
        Me.UsersHoursCheck = New System.Windows.Forms.Button
        Me.RecordsDataCheck = New System.Windows.Forms.Button
        Me.emailTestButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'GradesFix
        '
        Me.GradesFix.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.GradesFix.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.GradesFix.Location = New System.Drawing.Point(918, 13)
        Me.GradesFix.Margin = New System.Windows.Forms.Padding(4)
        Me.GradesFix.Name = "GradesFix"
        Me.GradesFix.Size = New System.Drawing.Size(137, 167)
        Me.GradesFix.TabIndex = 4
        Me.GradesFix.Text = "Grades Fix (flex)"
        Me.GradesFix.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.GradesFix.UseVisualStyleBackColor = True
        '
        'HomeResellerReturnHours
        '
        Me.HomeResellerReturnHours.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold)
        Me.HomeResellerReturnHours.Image = CType(resources.GetObject("HomeResellerReturnHours.Image"), System.Drawing.Image)
        Me.HomeResellerReturnHours.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.HomeResellerReturnHours.Location = New System.Drawing.Point(630, 13)
        Me.HomeResellerReturnHours.Margin = New System.Windows.Forms.Padding(4)
        Me.HomeResellerReturnHours.Name = "HomeResellerReturnHours"
        Me.HomeResellerReturnHours.Size = New System.Drawing.Size(137, 167)
        Me.HomeResellerReturnHours.TabIndex = 6
        Me.HomeResellerReturnHours.Text = "Home Reseller - επιστροφή ωρών"
        Me.HomeResellerReturnHours.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.HomeResellerReturnHours.UseVisualStyleBackColor = True
        '
        'SpecialQueries
        '
        Me.SpecialQueries.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SpecialQueries.Image = My.Resources.Resources.SpecialQueries
        Me.SpecialQueries.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.SpecialQueries.Location = New System.Drawing.Point(460, 13)
        Me.SpecialQueries.Margin = New System.Windows.Forms.Padding(4)
        Me.SpecialQueries.Name = "SpecialQueries"
        Me.SpecialQueries.Size = New System.Drawing.Size(137, 167)
        Me.SpecialQueries.TabIndex = 5
        Me.SpecialQueries.Text = "Ειδικά ερωτήματα"
        Me.SpecialQueries.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.SpecialQueries.UseVisualStyleBackColor = True
        '
        'AutoFillStudents
        '
        Me.AutoFillStudents.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.AutoFillStudents.Image = My.Resources.Resources.AutoFillStudents
        Me.AutoFillStudents.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.AutoFillStudents.Location = New System.Drawing.Point(315, 13)
        Me.AutoFillStudents.Margin = New System.Windows.Forms.Padding(4)
        Me.AutoFillStudents.Name = "AutoFillStudents"
        Me.AutoFillStudents.Size = New System.Drawing.Size(137, 167)
        Me.AutoFillStudents.TabIndex = 3
        Me.AutoFillStudents.Text = "Auto Fill"
        Me.AutoFillStudents.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.AutoFillStudents.UseVisualStyleBackColor = True
        '
        'UsersHoursCheck
        '
        Me.UsersHoursCheck.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.UsersHoursCheck.Image = My.Resources.Resources.Clock
        Me.UsersHoursCheck.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.UsersHoursCheck.Location = New System.Drawing.Point(170, 13)
        Me.UsersHoursCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.UsersHoursCheck.Name = "UsersHoursCheck"
        Me.UsersHoursCheck.Size = New System.Drawing.Size(137, 167)
        Me.UsersHoursCheck.TabIndex = 1
        Me.UsersHoursCheck.Text = "Ώρες μαθητή"
        Me.UsersHoursCheck.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.UsersHoursCheck.UseVisualStyleBackColor = True
        '
        'RecordsDataCheck
        '
        Me.RecordsDataCheck.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.RecordsDataCheck.Image = My.Resources.Resources.database_check
        Me.RecordsDataCheck.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.RecordsDataCheck.Location = New System.Drawing.Point(25, 13)
        Me.RecordsDataCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.RecordsDataCheck.Name = "RecordsDataCheck"
        Me.RecordsDataCheck.Size = New System.Drawing.Size(137, 167)
        Me.RecordsDataCheck.TabIndex = 0
        Me.RecordsDataCheck.Text = "Έλεγχος"
        Me.RecordsDataCheck.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.RecordsDataCheck.UseVisualStyleBackColor = True
        '
        'emailTestButton
        '
        Me.emailTestButton.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.emailTestButton.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.emailTestButton.Location = New System.Drawing.Point(775, 13)
        Me.emailTestButton.Margin = New System.Windows.Forms.Padding(4)
        Me.emailTestButton.Name = "emailTestButton"
        Me.emailTestButton.Size = New System.Drawing.Size(135, 61)
        Me.emailTestButton.TabIndex = 7
        Me.emailTestButton.Text = "emails test"
        Me.emailTestButton.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.emailTestButton.UseVisualStyleBackColor = True
        '
        'MaintainanceMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1068, 197)
        Me.Controls.Add(Me.emailTestButton)
        Me.Controls.Add(Me.HomeResellerReturnHours)
        Me.Controls.Add(Me.SpecialQueries)
        Me.Controls.Add(Me.GradesFix)
        Me.Controls.Add(Me.AutoFillStudents)
        Me.Controls.Add(Me.UsersHoursCheck)
        Me.Controls.Add(Me.RecordsDataCheck)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "MaintainanceMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MaintainanceMenu"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RecordsDataCheck As System.Windows.Forms.Button
    Friend WithEvents UsersHoursCheck As System.Windows.Forms.Button
    Friend WithEvents AutoFillStudents As System.Windows.Forms.Button
    Friend WithEvents GradesFix As System.Windows.Forms.Button
    Friend WithEvents SpecialQueries As System.Windows.Forms.Button
    Friend WithEvents HomeResellerReturnHours As System.Windows.Forms.Button
    Friend WithEvents emailTestButton As System.Windows.Forms.Button
End Class
