<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SpecialQueriesForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SpecialQueriesForm))
        Me.SpQuerySelector = New System.Windows.Forms.ComboBox()
        Me.SpQueryDescription = New System.Windows.Forms.TextBox()
        Me.DataGridDisplay = New System.Windows.Forms.DataGridView()
        Me.SqlCommand = New System.Windows.Forms.TextBox()
        Me.DisplayQueryButton = New System.Windows.Forms.Button()
        Me.ExportToExcelButton = New System.Windows.Forms.Button()
        Me.SaveChanges = New System.Windows.Forms.Button()
        Me.CountLabel = New System.Windows.Forms.Label()
        Me.sqSearchBox = New System.Windows.Forms.TextBox()
        Me.sqSearchBoxLabel = New System.Windows.Forms.Label()
        Me.GroupTextBox = New System.Windows.Forms.TextBox()
        Me.GroupsListBox = New System.Windows.Forms.ListBox()
        Me.GroupsSearchBox = New System.Windows.Forms.TextBox()
        Me.GroupsSearchBoxLabel = New System.Windows.Forms.Label()
        Me.EditQueriesTableButton = New System.Windows.Forms.Button()
        Me.ReloadQueriesButton = New System.Windows.Forms.Button()
        Me.SqQueryTitle = New System.Windows.Forms.TextBox()
        CType(Me.DataGridDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SpQuerySelector
        '
        Me.SpQuerySelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.SpQuerySelector.FormattingEnabled = True
        Me.SpQuerySelector.Location = New System.Drawing.Point(29, 75)
        Me.SpQuerySelector.Name = "SpQuerySelector"
        Me.SpQuerySelector.Size = New System.Drawing.Size(1067, 255)
        Me.SpQuerySelector.TabIndex = 0
        '
        'SpQueryDescription
        '
        Me.SpQueryDescription.Location = New System.Drawing.Point(29, 387)
        Me.SpQueryDescription.Multiline = True
        Me.SpQueryDescription.Name = "SpQueryDescription"
        Me.SpQueryDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.SpQueryDescription.Size = New System.Drawing.Size(1067, 73)
        Me.SpQueryDescription.TabIndex = 1
        '
        'DataGridDisplay
        '
        Me.DataGridDisplay.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridDisplay.Location = New System.Drawing.Point(29, 566)
        Me.DataGridDisplay.Name = "DataGridDisplay"
        Me.DataGridDisplay.Size = New System.Drawing.Size(1067, 364)
        Me.DataGridDisplay.TabIndex = 2
        '
        'SqlCommand
        '
        Me.SqlCommand.Location = New System.Drawing.Point(29, 466)
        Me.SqlCommand.Multiline = True
        Me.SqlCommand.Name = "SqlCommand"
        Me.SqlCommand.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.SqlCommand.Size = New System.Drawing.Size(1067, 94)
        Me.SqlCommand.TabIndex = 3
        '
        'DisplayQueryButton
        '
        Me.DisplayQueryButton.Enabled = False
        Me.DisplayQueryButton.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.DisplayQueryButton.Image = My.Resources.Resources.view
        Me.DisplayQueryButton.Location = New System.Drawing.Point(1102, 159)
        Me.DisplayQueryButton.Name = "DisplayQueryButton"
        Me.DisplayQueryButton.Size = New System.Drawing.Size(52, 59)
        Me.DisplayQueryButton.TabIndex = 4
        Me.DisplayQueryButton.UseVisualStyleBackColor = True
        '
        'ExportToExcelButton
        '
        Me.ExportToExcelButton.Enabled = False
        Me.ExportToExcelButton.Image = My.Resources.Resources.Excel
        Me.ExportToExcelButton.Location = New System.Drawing.Point(1102, 340)
        Me.ExportToExcelButton.Name = "ExportToExcelButton"
        Me.ExportToExcelButton.Size = New System.Drawing.Size(52, 44)
        Me.ExportToExcelButton.TabIndex = 5
        Me.ExportToExcelButton.UseVisualStyleBackColor = True
        '
        'SaveChanges
        '
        Me.SaveChanges.Enabled = False
        Me.SaveChanges.Image = My.Resources.Resources.save
        Me.SaveChanges.Location = New System.Drawing.Point(1102, 240)
        Me.SaveChanges.Name = "SaveChanges"
        Me.SaveChanges.Size = New System.Drawing.Size(52, 52)
        Me.SaveChanges.TabIndex = 6
        Me.SaveChanges.UseVisualStyleBackColor = True
        '
        'CountLabel
        '
        Me.CountLabel.AutoSize = True
        Me.CountLabel.BackColor = System.Drawing.Color.Transparent
        Me.CountLabel.Location = New System.Drawing.Point(25, 933)
        Me.CountLabel.Name = "CountLabel"
        Me.CountLabel.Size = New System.Drawing.Size(137, 19)
        Me.CountLabel.TabIndex = 7
        Me.CountLabel.Text = "Πλήθος εγγραφών :"
        '
        'sqSearchBox
        '
        Me.sqSearchBox.Location = New System.Drawing.Point(113, 12)
        Me.sqSearchBox.Name = "sqSearchBox"
        Me.sqSearchBox.Size = New System.Drawing.Size(983, 27)
        Me.sqSearchBox.TabIndex = 8
        '
        'sqSearchBoxLabel
        '
        Me.sqSearchBoxLabel.AutoSize = True
        Me.sqSearchBoxLabel.BackColor = System.Drawing.Color.Transparent
        Me.sqSearchBoxLabel.Location = New System.Drawing.Point(25, 15)
        Me.sqSearchBoxLabel.Name = "sqSearchBoxLabel"
        Me.sqSearchBoxLabel.Size = New System.Drawing.Size(82, 19)
        Me.sqSearchBoxLabel.TabIndex = 10
        Me.sqSearchBoxLabel.Text = "Αναζήτηση"
        '
        'GroupTextBox
        '
        Me.GroupTextBox.Location = New System.Drawing.Point(29, 357)
        Me.GroupTextBox.Name = "GroupTextBox"
        Me.GroupTextBox.Size = New System.Drawing.Size(1067, 27)
        Me.GroupTextBox.TabIndex = 12
        '
        'GroupsListBox
        '
        Me.GroupsListBox.FormattingEnabled = True
        Me.GroupsListBox.ItemHeight = 19
        Me.GroupsListBox.Location = New System.Drawing.Point(1171, 85)
        Me.GroupsListBox.Name = "GroupsListBox"
        Me.GroupsListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.GroupsListBox.Size = New System.Drawing.Size(277, 612)
        Me.GroupsListBox.TabIndex = 13
        '
        'GroupsSearchBox
        '
        Me.GroupsSearchBox.Location = New System.Drawing.Point(1171, 52)
        Me.GroupsSearchBox.Name = "GroupsSearchBox"
        Me.GroupsSearchBox.Size = New System.Drawing.Size(277, 27)
        Me.GroupsSearchBox.TabIndex = 14
        '
        'GroupsSearchBoxLabel
        '
        Me.GroupsSearchBoxLabel.AutoSize = True
        Me.GroupsSearchBoxLabel.BackColor = System.Drawing.Color.Transparent
        Me.GroupsSearchBoxLabel.Location = New System.Drawing.Point(1167, 30)
        Me.GroupsSearchBoxLabel.Name = "GroupsSearchBoxLabel"
        Me.GroupsSearchBoxLabel.Size = New System.Drawing.Size(82, 19)
        Me.GroupsSearchBoxLabel.TabIndex = 15
        Me.GroupsSearchBoxLabel.Text = "Αναζήτηση"
        '
        'EditQueriesTableButton
        '
        Me.EditQueriesTableButton.Image = My.Resources.Resources.CreateEditSQLTable
        Me.EditQueriesTableButton.Location = New System.Drawing.Point(1102, 652)
        Me.EditQueriesTableButton.Name = "EditQueriesTableButton"
        Me.EditQueriesTableButton.Size = New System.Drawing.Size(52, 52)
        Me.EditQueriesTableButton.TabIndex = 16
        Me.EditQueriesTableButton.UseVisualStyleBackColor = True
        '
        'ReloadQueriesButton
        '
        Me.ReloadQueriesButton.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ReloadQueriesButton.Image = My.Resources.Resources.refresh
        Me.ReloadQueriesButton.Location = New System.Drawing.Point(1110, 70)
        Me.ReloadQueriesButton.Name = "ReloadQueriesButton"
        Me.ReloadQueriesButton.Size = New System.Drawing.Size(36, 37)
        Me.ReloadQueriesButton.TabIndex = 17
        Me.ReloadQueriesButton.UseVisualStyleBackColor = True
        '
        'SqQueryTitle
        '
        Me.SqQueryTitle.Location = New System.Drawing.Point(29, 324)
        Me.SqQueryTitle.Name = "SqQueryTitle"
        Me.SqQueryTitle.Size = New System.Drawing.Size(1067, 27)
        Me.SqQueryTitle.TabIndex = 18
        '
        'SpecialQueriesForm
        '
        Me.ClientSize = New System.Drawing.Size(1506, 961)
        Me.Controls.Add(Me.SqQueryTitle)
        Me.Controls.Add(Me.ReloadQueriesButton)
        Me.Controls.Add(Me.EditQueriesTableButton)
        Me.Controls.Add(Me.GroupsSearchBoxLabel)
        Me.Controls.Add(Me.GroupsSearchBox)
        Me.Controls.Add(Me.GroupsListBox)
        Me.Controls.Add(Me.GroupTextBox)
        Me.Controls.Add(Me.sqSearchBoxLabel)
        Me.Controls.Add(Me.sqSearchBox)
        Me.Controls.Add(Me.CountLabel)
        Me.Controls.Add(Me.SaveChanges)
        Me.Controls.Add(Me.ExportToExcelButton)
        Me.Controls.Add(Me.DisplayQueryButton)
        Me.Controls.Add(Me.SqlCommand)
        Me.Controls.Add(Me.DataGridDisplay)
        Me.Controls.Add(Me.SpQueryDescription)
        Me.Controls.Add(Me.SpQuerySelector)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SpecialQueriesForm"
        Me.Text = "Φόρμα ειδικών ερωτημάτων"
        CType(Me.DataGridDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SpQuerySelector As System.Windows.Forms.ComboBox
    Friend WithEvents SpQueryDescription As System.Windows.Forms.TextBox
    Friend WithEvents DataGridDisplay As System.Windows.Forms.DataGridView
    Friend WithEvents SqlCommand As System.Windows.Forms.TextBox
    Friend WithEvents DisplayQueryButton As System.Windows.Forms.Button
    Friend WithEvents ExportToExcelButton As System.Windows.Forms.Button
    Friend WithEvents SaveChanges As System.Windows.Forms.Button
    Friend WithEvents CountLabel As System.Windows.Forms.Label
    Friend WithEvents sqSearchBox As System.Windows.Forms.TextBox
    Friend WithEvents sqSearchBoxLabel As System.Windows.Forms.Label
    Friend WithEvents GroupTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GroupsListBox As System.Windows.Forms.ListBox
    Friend WithEvents GroupsSearchBox As System.Windows.Forms.TextBox
    Friend WithEvents GroupsSearchBoxLabel As System.Windows.Forms.Label
    Friend WithEvents EditQueriesTableButton As System.Windows.Forms.Button
    Friend WithEvents ReloadQueriesButton As System.Windows.Forms.Button
    Friend WithEvents SqQueryTitle As System.Windows.Forms.TextBox
End Class
