<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EduPlansCalc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EduPlansCalc))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.StudentName = New System.Windows.Forms.TextBox()
        Me.StudentSurName = New System.Windows.Forms.TextBox()
        Me.EnotitesOfProduct = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ProductSelected = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CalcButton = New System.Windows.Forms.Button()
        Me.MinHoursLabel = New System.Windows.Forms.Label()
        Me.MinHoursCalced = New System.Windows.Forms.Label()
        Me.Cert = New System.Windows.Forms.ComboBox()
        Me.ReportButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(12, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Στοιχεία μαθητή"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(85, 90)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 23)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Όνομα"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(66, 133)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 23)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Επώνυμο"
        '
        'StudentName
        '
        Me.StudentName.Location = New System.Drawing.Point(154, 87)
        Me.StudentName.Name = "StudentName"
        Me.StudentName.Size = New System.Drawing.Size(317, 30)
        Me.StudentName.TabIndex = 3
        '
        'StudentSurName
        '
        Me.StudentSurName.Location = New System.Drawing.Point(154, 133)
        Me.StudentSurName.Name = "StudentSurName"
        Me.StudentSurName.Size = New System.Drawing.Size(317, 30)
        Me.StudentSurName.TabIndex = 4
        '
        'EnotitesOfProduct
        '
        Me.EnotitesOfProduct.AutoScroll = True
        Me.EnotitesOfProduct.BackColor = System.Drawing.Color.Transparent
        Me.EnotitesOfProduct.Location = New System.Drawing.Point(12, 320)
        Me.EnotitesOfProduct.Name = "EnotitesOfProduct"
        Me.EnotitesOfProduct.Size = New System.Drawing.Size(1360, 191)
        Me.EnotitesOfProduct.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(82, 204)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 23)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Προϊόν"
        Me.Label4.Visible = False
        '
        'ProductSelected
        '
        Me.ProductSelected.FormattingEnabled = True
        Me.ProductSelected.Items.AddRange(New Object() {"Core 4 - Windows 7 / Office 2007"})
        Me.ProductSelected.Location = New System.Drawing.Point(154, 204)
        Me.ProductSelected.Name = "ProductSelected"
        Me.ProductSelected.Size = New System.Drawing.Size(317, 31)
        Me.ProductSelected.TabIndex = 7
        Me.ProductSelected.Text = "Επιλέξτε προϊόν"
        Me.ProductSelected.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.Label5.Location = New System.Drawing.Point(800, 728)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(416, 17)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Επίπεδο 1 : Αρχάριος στους υπολογιστές και στην συγκεκριμένη ενότητα"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.Label6.Location = New System.Drawing.Point(800, 763)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(522, 17)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Επίπεδο 2 : Υπάρχει επαφή με τον υπολογιστή γενικά αλλά όχι με τη συγκεκριμένη ενό" & _
    "τητα"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.Label7.Location = New System.Drawing.Point(800, 798)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(570, 17)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Επίπεδο 3 : Υπάρχει επαφή με τον υπολογιστή γενικά και μικρή επαφή με τη συγκεκριμ" & _
    "ένη ενότητα"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.Label8.Location = New System.Drawing.Point(800, 833)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(565, 17)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Επίπεδο 4 : Υπάρχει επαφή με τον υπολογιστή γενικά και καλή επαφή με τη συγκεκριμέ" & _
    "νη ενότητα"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label9.Location = New System.Drawing.Point(13, 514)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(631, 29)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Στόχος 1 : Γρήγορη πιστοποίηση αποκλειστικά για το δημόσιο"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(13, 583)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(904, 29)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "Στόχος 2 : Απόκτηση γνώσεων για προσωπική και επαγγελματική χρήση και πιστοποίηση"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label11.Location = New System.Drawing.Point(13, 652)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(889, 29)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Στόχος 3 : Εκπαίδευση για εργασία στον ιδιωτικό τομέα ή το εξωτερικό και πιστοποίη" & _
    "ση"
        '
        'CalcButton
        '
        Me.CalcButton.BackColor = System.Drawing.Color.Transparent
        Me.CalcButton.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CalcButton.Image = My.Resources.Resources.eduplansmanager
        Me.CalcButton.Location = New System.Drawing.Point(1241, 108)
        Me.CalcButton.Name = "CalcButton"
        Me.CalcButton.Size = New System.Drawing.Size(129, 145)
        Me.CalcButton.TabIndex = 15
        Me.CalcButton.Text = "Υπολογισμός"
        Me.CalcButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.CalcButton.UseVisualStyleBackColor = False
        '
        'MinHoursLabel
        '
        Me.MinHoursLabel.AutoSize = True
        Me.MinHoursLabel.BackColor = System.Drawing.Color.Transparent
        Me.MinHoursLabel.Location = New System.Drawing.Point(619, 87)
        Me.MinHoursLabel.Name = "MinHoursLabel"
        Me.MinHoursLabel.Size = New System.Drawing.Size(355, 23)
        Me.MinHoursLabel.TabIndex = 16
        Me.MinHoursLabel.Text = "Ελάχιστος εκτιμώμενος χρόνος εκπαίδευσης"
        Me.MinHoursLabel.Visible = False
        '
        'MinHoursCalced
        '
        Me.MinHoursCalced.BackColor = System.Drawing.Color.Transparent
        Me.MinHoursCalced.Font = New System.Drawing.Font("Calibri", 54.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.MinHoursCalced.Location = New System.Drawing.Point(619, 115)
        Me.MinHoursCalced.Name = "MinHoursCalced"
        Me.MinHoursCalced.Size = New System.Drawing.Size(355, 94)
        Me.MinHoursCalced.TabIndex = 17
        Me.MinHoursCalced.Text = "22 ώρες"
        Me.MinHoursCalced.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.MinHoursCalced.Visible = False
        '
        'Cert
        '
        Me.Cert.FormattingEnabled = True
        Me.Cert.Items.AddRange(New Object() {"ECDL", "Vellum", "GlobalCert/UniCert", "ACTA", "KeyCert"})
        Me.Cert.Location = New System.Drawing.Point(12, 283)
        Me.Cert.Name = "Cert"
        Me.Cert.Size = New System.Drawing.Size(317, 31)
        Me.Cert.TabIndex = 19
        Me.Cert.Text = "Επιλέξτε πιστοποίηση"
        '
        'ReportButton
        '
        Me.ReportButton.BackColor = System.Drawing.Color.Transparent
        Me.ReportButton.Enabled = False
        Me.ReportButton.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ReportButton.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.ReportButton.Image = My.Resources.Resources.EduPlanCalcReportExport
        Me.ReportButton.Location = New System.Drawing.Point(1143, 152)
        Me.ReportButton.Name = "ReportButton"
        Me.ReportButton.Size = New System.Drawing.Size(92, 101)
        Me.ReportButton.TabIndex = 20
        Me.ReportButton.Text = "Έκθεση"
        Me.ReportButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.ReportButton.UseVisualStyleBackColor = False
        '
        'EduPlansCalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.EduPlansCalcBackground
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(1384, 862)
        Me.Controls.Add(Me.ReportButton)
        Me.Controls.Add(Me.Cert)
        Me.Controls.Add(Me.MinHoursCalced)
        Me.Controls.Add(Me.MinHoursLabel)
        Me.Controls.Add(Me.CalcButton)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ProductSelected)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.EnotitesOfProduct)
        Me.Controls.Add(Me.StudentSurName)
        Me.Controls.Add(Me.StudentName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "EduPlansCalc"
        Me.Text = "Plan Calculator"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents StudentName As System.Windows.Forms.TextBox
    Friend WithEvents StudentSurName As System.Windows.Forms.TextBox
    Friend WithEvents EnotitesOfProduct As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ProductSelected As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CalcButton As System.Windows.Forms.Button
    Friend WithEvents MinHoursLabel As System.Windows.Forms.Label
    Friend WithEvents MinHoursCalced As System.Windows.Forms.Label
    Friend WithEvents Cert As System.Windows.Forms.ComboBox
    Friend WithEvents ReportButton As System.Windows.Forms.Button
End Class
