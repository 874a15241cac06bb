<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class QueryPresenterForm
    Inherits frmTools.BaseResizerForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QueryPresenterForm))
        Me.QueryDescription = New System.Windows.Forms.TextBox()
        Me.DataGridDisplay = New System.Windows.Forms.DataGridView()
        Me.SqlCommand = New System.Windows.Forms.TextBox()
        Me.DisplayQueryButton = New System.Windows.Forms.Button()
        Me.ExportToExcelButton = New System.Windows.Forms.Button()
        Me.CountLabel = New System.Windows.Forms.Label()
        CType(Me.DataGridDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'QueryDescription
        '
        Me.QueryDescription.Location = New System.Drawing.Point(5, 3)
        Me.QueryDescription.Multiline = True
        Me.QueryDescription.Name = "QueryDescription"
        Me.QueryDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.QueryDescription.Size = New System.Drawing.Size(1353, 94)
        Me.QueryDescription.TabIndex = 1
        '
        'DataGridDisplay
        '
        Me.DataGridDisplay.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridDisplay.Location = New System.Drawing.Point(5, 236)
        Me.DataGridDisplay.Name = "DataGridDisplay"
        Me.DataGridDisplay.Size = New System.Drawing.Size(1353, 364)
        Me.DataGridDisplay.TabIndex = 2
        '
        'SqlCommand
        '
        Me.SqlCommand.Location = New System.Drawing.Point(5, 103)
        Me.SqlCommand.Multiline = True
        Me.SqlCommand.Name = "SqlCommand"
        Me.SqlCommand.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.SqlCommand.Size = New System.Drawing.Size(1353, 127)
        Me.SqlCommand.TabIndex = 3
        '
        'DisplayQueryButton
        '
        Me.DisplayQueryButton.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.DisplayQueryButton.Image = My.Resources.Resources.view
        Me.DisplayQueryButton.Location = New System.Drawing.Point(1364, 3)
        Me.DisplayQueryButton.Name = "DisplayQueryButton"
        Me.DisplayQueryButton.Size = New System.Drawing.Size(52, 59)
        Me.DisplayQueryButton.TabIndex = 4
        Me.DisplayQueryButton.UseVisualStyleBackColor = True
        '
        'ExportToExcelButton
        '
        Me.ExportToExcelButton.Enabled = False
        Me.ExportToExcelButton.Image = My.Resources.Resources.excel
        Me.ExportToExcelButton.Location = New System.Drawing.Point(1364, 236)
        Me.ExportToExcelButton.Name = "ExportToExcelButton"
        Me.ExportToExcelButton.Size = New System.Drawing.Size(52, 44)
        Me.ExportToExcelButton.TabIndex = 5
        Me.ExportToExcelButton.UseVisualStyleBackColor = True
        '
        'CountLabel
        '
        Me.CountLabel.AutoSize = True
        Me.CountLabel.BackColor = System.Drawing.Color.Transparent
        Me.CountLabel.Location = New System.Drawing.Point(1, 603)
        Me.CountLabel.Name = "CountLabel"
        Me.CountLabel.Size = New System.Drawing.Size(137, 19)
        Me.CountLabel.TabIndex = 7
        Me.CountLabel.Text = "Πλήθος εγγραφών :"
        '
        'QueryPresenterForm
        '
        Me.ClientSize = New System.Drawing.Size(1440, 630)
        Me.Controls.Add(Me.CountLabel)
        Me.Controls.Add(Me.ExportToExcelButton)
        Me.Controls.Add(Me.DisplayQueryButton)
        Me.Controls.Add(Me.SqlCommand)
        Me.Controls.Add(Me.DataGridDisplay)
        Me.Controls.Add(Me.QueryDescription)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "QueryPresenterForm"
        Me.Text = "Παρουσίαση δεδομένων"
        CType(Me.DataGridDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents QueryDescription As TextBox
    Friend WithEvents DataGridDisplay As DataGridView
    Friend WithEvents SqlCommand As TextBox
    Friend WithEvents DisplayQueryButton As Button
    Friend WithEvents ExportToExcelButton As Button
    Friend WithEvents CountLabel As Label
End Class
