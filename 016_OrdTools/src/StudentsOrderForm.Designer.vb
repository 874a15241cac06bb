<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StudentsOrderForm
    Inherits frmTools.BaseResizerForm

    'Form overrides dispose to clean up the component list.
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
        Me.StudentProducts = New System.Windows.Forms.ListBox()
        Me.StudentProductsEducations = New System.Windows.Forms.ListBox()
        Me.StudentProductsEducationsVersions = New System.Windows.Forms.ListBox()
        Me.StudentProductsEducationsVersionsEnotites = New System.Windows.Forms.CheckedListBox()
        Me.StudentInfoPanel = New System.Windows.Forms.Panel()
        Me.ExpireDateLabel = New System.Windows.Forms.Label()
        Me.Duration = New System.Windows.Forms.NumericUpDown()
        Me.ExtraOptionsButton = New System.Windows.Forms.Button()
        Me.HoursLimit = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.StudentContact = New System.Windows.Forms.TextBox()
        Me.StudentContactLabel = New System.Windows.Forms.Label()
        Me.MultipleStudentsButton = New System.Windows.Forms.Button()
        Me.MultipleStudentsCheck = New System.Windows.Forms.CheckBox()
        Me.StudentSurname = New System.Windows.Forms.TextBox()
        Me.StudentName = New System.Windows.Forms.TextBox()
        Me.StudentSurnameLabel = New System.Windows.Forms.Label()
        Me.StudentNameLabel = New System.Windows.Forms.Label()
        Me.OrderPlacement = New System.Windows.Forms.Button()
        Me.PriceLabel = New System.Windows.Forms.Label()
        Me.WhatToDoLabel = New System.Windows.Forms.Label()
        Me.ClientCreditSumLabel = New System.Windows.Forms.Label()
        Me.StudentInfoPanel.SuspendLayout()
        CType(Me.Duration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HoursLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StudentProducts
        '
        Me.StudentProducts.Enabled = False
        Me.StudentProducts.FormattingEnabled = True
        Me.StudentProducts.ItemHeight = 19
        Me.StudentProducts.Location = New System.Drawing.Point(12, 32)
        Me.StudentProducts.Name = "StudentProducts"
        Me.StudentProducts.Size = New System.Drawing.Size(309, 384)
        Me.StudentProducts.TabIndex = 1
        '
        'StudentProductsEducations
        '
        Me.StudentProductsEducations.FormattingEnabled = True
        Me.StudentProductsEducations.ItemHeight = 19
        Me.StudentProductsEducations.Location = New System.Drawing.Point(327, 32)
        Me.StudentProductsEducations.Name = "StudentProductsEducations"
        Me.StudentProductsEducations.Size = New System.Drawing.Size(201, 156)
        Me.StudentProductsEducations.TabIndex = 2
        Me.StudentProductsEducations.Visible = False
        '
        'StudentProductsEducationsVersions
        '
        Me.StudentProductsEducationsVersions.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.StudentProductsEducationsVersions.FormattingEnabled = True
        Me.StudentProductsEducationsVersions.ItemHeight = 15
        Me.StudentProductsEducationsVersions.Location = New System.Drawing.Point(327, 194)
        Me.StudentProductsEducationsVersions.Name = "StudentProductsEducationsVersions"
        Me.StudentProductsEducationsVersions.Size = New System.Drawing.Size(201, 154)
        Me.StudentProductsEducationsVersions.TabIndex = 3
        Me.StudentProductsEducationsVersions.Visible = False
        '
        'StudentProductsEducationsVersionsEnotites
        '
        Me.StudentProductsEducationsVersionsEnotites.CheckOnClick = True
        Me.StudentProductsEducationsVersionsEnotites.FormattingEnabled = True
        Me.StudentProductsEducationsVersionsEnotites.Location = New System.Drawing.Point(534, 32)
        Me.StudentProductsEducationsVersionsEnotites.Name = "StudentProductsEducationsVersionsEnotites"
        Me.StudentProductsEducationsVersionsEnotites.Size = New System.Drawing.Size(340, 378)
        Me.StudentProductsEducationsVersionsEnotites.TabIndex = 4
        Me.StudentProductsEducationsVersionsEnotites.Visible = False
        '
        'StudentInfoPanel
        '
        Me.StudentInfoPanel.BackColor = System.Drawing.Color.Transparent
        Me.StudentInfoPanel.Controls.Add(Me.ExpireDateLabel)
        Me.StudentInfoPanel.Controls.Add(Me.Duration)
        Me.StudentInfoPanel.Controls.Add(Me.ExtraOptionsButton)
        Me.StudentInfoPanel.Controls.Add(Me.HoursLimit)
        Me.StudentInfoPanel.Controls.Add(Me.Label5)
        Me.StudentInfoPanel.Controls.Add(Me.Label4)
        Me.StudentInfoPanel.Controls.Add(Me.StudentContact)
        Me.StudentInfoPanel.Controls.Add(Me.StudentContactLabel)
        Me.StudentInfoPanel.Controls.Add(Me.MultipleStudentsButton)
        Me.StudentInfoPanel.Controls.Add(Me.MultipleStudentsCheck)
        Me.StudentInfoPanel.Controls.Add(Me.StudentSurname)
        Me.StudentInfoPanel.Controls.Add(Me.StudentName)
        Me.StudentInfoPanel.Controls.Add(Me.StudentSurnameLabel)
        Me.StudentInfoPanel.Controls.Add(Me.StudentNameLabel)
        Me.StudentInfoPanel.Location = New System.Drawing.Point(12, 422)
        Me.StudentInfoPanel.Name = "StudentInfoPanel"
        Me.StudentInfoPanel.Size = New System.Drawing.Size(862, 193)
        Me.StudentInfoPanel.TabIndex = 5
        Me.StudentInfoPanel.Visible = False
        '
        'ExpireDateLabel
        '
        Me.ExpireDateLabel.Location = New System.Drawing.Point(224, 106)
        Me.ExpireDateLabel.Name = "ExpireDateLabel"
        Me.ExpireDateLabel.Size = New System.Drawing.Size(292, 19)
        Me.ExpireDateLabel.TabIndex = 10
        Me.ExpireDateLabel.Text = "Λήξη :"
        '
        'Duration
        '
        Me.Duration.Location = New System.Drawing.Point(228, 76)
        Me.Duration.Maximum = New Decimal(New Integer() {40000, 0, 0, 0})
        Me.Duration.Name = "Duration"
        Me.Duration.Size = New System.Drawing.Size(104, 27)
        Me.Duration.TabIndex = 6
        '
        'ExtraOptionsButton
        '
        Me.ExtraOptionsButton.Location = New System.Drawing.Point(757, 86)
        Me.ExtraOptionsButton.Name = "ExtraOptionsButton"
        Me.ExtraOptionsButton.Size = New System.Drawing.Size(102, 98)
        Me.ExtraOptionsButton.TabIndex = 7
        Me.ExtraOptionsButton.Text = "Πρόσθετες επιλογές"
        Me.ExtraOptionsButton.UseVisualStyleBackColor = True
        '
        'HoursLimit
        '
        Me.HoursLimit.Location = New System.Drawing.Point(228, 24)
        Me.HoursLimit.Maximum = New Decimal(New Integer() {40000, 0, 0, 0})
        Me.HoursLimit.Name = "HoursLimit"
        Me.HoursLimit.Size = New System.Drawing.Size(104, 27)
        Me.HoursLimit.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(224, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(118, 19)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Διάρκεια (μέρες)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(224, 2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 19)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Ώρες"
        '
        'StudentContact
        '
        Me.StudentContact.Location = New System.Drawing.Point(11, 128)
        Me.StudentContact.Name = "StudentContact"
        Me.StudentContact.Size = New System.Drawing.Size(207, 27)
        Me.StudentContact.TabIndex = 2
        '
        'StudentContactLabel
        '
        Me.StudentContactLabel.AutoSize = True
        Me.StudentContactLabel.Location = New System.Drawing.Point(11, 106)
        Me.StudentContactLabel.Name = "StudentContactLabel"
        Me.StudentContactLabel.Size = New System.Drawing.Size(203, 19)
        Me.StudentContactLabel.TabIndex = 6
        Me.StudentContactLabel.Text = "Στοιχεία επικοινωνίας μαθητή"
        '
        'MultipleStudentsButton
        '
        Me.MultipleStudentsButton.Enabled = False
        Me.MultipleStudentsButton.Location = New System.Drawing.Point(174, 161)
        Me.MultipleStudentsButton.Name = "MultipleStudentsButton"
        Me.MultipleStudentsButton.Size = New System.Drawing.Size(27, 23)
        Me.MultipleStudentsButton.TabIndex = 4
        Me.MultipleStudentsButton.Text = "+"
        Me.MultipleStudentsButton.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.MultipleStudentsButton.UseVisualStyleBackColor = True
        '
        'MultipleStudentsCheck
        '
        Me.MultipleStudentsCheck.AutoSize = True
        Me.MultipleStudentsCheck.Location = New System.Drawing.Point(11, 161)
        Me.MultipleStudentsCheck.Name = "MultipleStudentsCheck"
        Me.MultipleStudentsCheck.Size = New System.Drawing.Size(157, 23)
        Me.MultipleStudentsCheck.TabIndex = 3
        Me.MultipleStudentsCheck.Text = "Πολλαπλοί μαθητές"
        Me.MultipleStudentsCheck.UseVisualStyleBackColor = True
        '
        'StudentSurname
        '
        Me.StudentSurname.Location = New System.Drawing.Point(11, 76)
        Me.StudentSurname.Name = "StudentSurname"
        Me.StudentSurname.Size = New System.Drawing.Size(207, 27)
        Me.StudentSurname.TabIndex = 1
        '
        'StudentName
        '
        Me.StudentName.Location = New System.Drawing.Point(11, 24)
        Me.StudentName.Name = "StudentName"
        Me.StudentName.Size = New System.Drawing.Size(207, 27)
        Me.StudentName.TabIndex = 0
        '
        'StudentSurnameLabel
        '
        Me.StudentSurnameLabel.AutoSize = True
        Me.StudentSurnameLabel.Location = New System.Drawing.Point(11, 54)
        Me.StudentSurnameLabel.Name = "StudentSurnameLabel"
        Me.StudentSurnameLabel.Size = New System.Drawing.Size(125, 19)
        Me.StudentSurnameLabel.TabIndex = 1
        Me.StudentSurnameLabel.Text = "Επώνυμο μαθητή"
        '
        'StudentNameLabel
        '
        Me.StudentNameLabel.AutoSize = True
        Me.StudentNameLabel.Location = New System.Drawing.Point(11, 2)
        Me.StudentNameLabel.Name = "StudentNameLabel"
        Me.StudentNameLabel.Size = New System.Drawing.Size(108, 19)
        Me.StudentNameLabel.TabIndex = 0
        Me.StudentNameLabel.Text = "Όνομα μαθητή"
        '
        'OrderPlacement
        '
        Me.OrderPlacement.Enabled = False
        Me.OrderPlacement.Location = New System.Drawing.Point(881, 85)
        Me.OrderPlacement.Name = "OrderPlacement"
        Me.OrderPlacement.Size = New System.Drawing.Size(143, 48)
        Me.OrderPlacement.TabIndex = 6
        Me.OrderPlacement.Text = "Τοποθέτηση παραγγελίας"
        Me.OrderPlacement.UseVisualStyleBackColor = True
        '
        'PriceLabel
        '
        Me.PriceLabel.BackColor = System.Drawing.Color.White
        Me.PriceLabel.Location = New System.Drawing.Point(880, 32)
        Me.PriceLabel.Name = "PriceLabel"
        Me.PriceLabel.Size = New System.Drawing.Size(144, 50)
        Me.PriceLabel.TabIndex = 8
        Me.PriceLabel.Text = "-"
        Me.PriceLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'WhatToDoLabel
        '
        Me.WhatToDoLabel.BackColor = System.Drawing.Color.Transparent
        Me.WhatToDoLabel.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.WhatToDoLabel.Location = New System.Drawing.Point(881, 145)
        Me.WhatToDoLabel.Name = "WhatToDoLabel"
        Me.WhatToDoLabel.Size = New System.Drawing.Size(143, 224)
        Me.WhatToDoLabel.TabIndex = 7
        Me.WhatToDoLabel.Text = "xxx"
        '
        'ClientCreditSumLabel
        '
        Me.ClientCreditSumLabel.BackColor = System.Drawing.Color.Transparent
        Me.ClientCreditSumLabel.Location = New System.Drawing.Point(310, 5)
        Me.ClientCreditSumLabel.Name = "ClientCreditSumLabel"
        Me.ClientCreditSumLabel.Size = New System.Drawing.Size(421, 21)
        Me.ClientCreditSumLabel.TabIndex = 0
        Me.ClientCreditSumLabel.Text = "-"
        Me.ClientCreditSumLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StudentsOrderForm
        '
        Me.ClientSize = New System.Drawing.Size(1040, 627)
        Me.Controls.Add(Me.ClientCreditSumLabel)
        Me.Controls.Add(Me.PriceLabel)
        Me.Controls.Add(Me.WhatToDoLabel)
        Me.Controls.Add(Me.OrderPlacement)
        Me.Controls.Add(Me.StudentInfoPanel)
        Me.Controls.Add(Me.StudentProductsEducationsVersionsEnotites)
        Me.Controls.Add(Me.StudentProductsEducationsVersions)
        Me.Controls.Add(Me.StudentProductsEducations)
        Me.Controls.Add(Me.StudentProducts)
        Me.Name = "StudentsOrderForm"
        Me.Text = "Αγορά / Ανανέωση μαθητών"
        Me.StudentInfoPanel.ResumeLayout(False)
        Me.StudentInfoPanel.PerformLayout()
        CType(Me.Duration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HoursLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents StudentProducts As System.Windows.Forms.ListBox
    Friend WithEvents StudentProductsEducations As System.Windows.Forms.ListBox
    Friend WithEvents StudentProductsEducationsVersions As System.Windows.Forms.ListBox
    Friend WithEvents StudentProductsEducationsVersionsEnotites As System.Windows.Forms.CheckedListBox
    Friend WithEvents StudentInfoPanel As System.Windows.Forms.Panel
    Friend WithEvents StudentContact As System.Windows.Forms.TextBox
    Friend WithEvents StudentContactLabel As System.Windows.Forms.Label
    Friend WithEvents MultipleStudentsButton As System.Windows.Forms.Button
    Friend WithEvents MultipleStudentsCheck As System.Windows.Forms.CheckBox
    Friend WithEvents StudentSurname As System.Windows.Forms.TextBox
    Friend WithEvents StudentName As System.Windows.Forms.TextBox
    Friend WithEvents StudentSurnameLabel As System.Windows.Forms.Label
    Friend WithEvents StudentNameLabel As System.Windows.Forms.Label
    Friend WithEvents HoursLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ExtraOptionsButton As System.Windows.Forms.Button
    Friend WithEvents OrderPlacement As System.Windows.Forms.Button
    Friend WithEvents PriceLabel As System.Windows.Forms.Label
    Friend WithEvents WhatToDoLabel As System.Windows.Forms.Label
    Friend WithEvents Duration As System.Windows.Forms.NumericUpDown
    Friend WithEvents ClientCreditSumLabel As System.Windows.Forms.Label
    Friend WithEvents ExpireDateLabel As System.Windows.Forms.Label
End Class
