<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SessionViewerFrm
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
        Me.SearchPanel = New System.Windows.Forms.Panel()
        Me.FromLabel = New System.Windows.Forms.Label()
        Me.FromDate = New System.Windows.Forms.DateTimePicker()
        Me.ToLabel = New System.Windows.Forms.Label()
        Me.ToDate = New System.Windows.Forms.DateTimePicker()
        Me.SearchButton = New System.Windows.Forms.Button()
        Me.SessionsCountLabel = New System.Windows.Forms.Label()
        Me.SessionsGrid = New System.Windows.Forms.DataGridView()
        Me.PartsGrid = New System.Windows.Forms.DataGridView()
        Me.SearchPanel.SuspendLayout()
        CType(Me.SessionsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PartsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SearchPanel
        '
        Me.SearchPanel.Controls.Add(Me.FromLabel)
        Me.SearchPanel.Controls.Add(Me.FromDate)
        Me.SearchPanel.Controls.Add(Me.ToLabel)
        Me.SearchPanel.Controls.Add(Me.ToDate)
        Me.SearchPanel.Controls.Add(Me.SearchButton)
        Me.SearchPanel.Location = New System.Drawing.Point(12, 12)
        Me.SearchPanel.Name = "SearchPanel"
        Me.SearchPanel.Size = New System.Drawing.Size(760, 40)
        Me.SearchPanel.TabIndex = 0
        '
        'FromLabel
        '
        Me.FromLabel.AutoSize = True
        Me.FromLabel.Location = New System.Drawing.Point(3, 10)
        Me.FromLabel.Name = "FromLabel"
        Me.FromLabel.Size = New System.Drawing.Size(35, 19)
        Me.FromLabel.TabIndex = 0
        Me.FromLabel.Text = "Από"
        '
        'FromDate
        '
        Me.FromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.FromDate.Location = New System.Drawing.Point(60, 6)
        Me.FromDate.Name = "FromDate"
        Me.FromDate.Size = New System.Drawing.Size(160, 27)
        Me.FromDate.TabIndex = 1
        '
        'ToLabel
        '
        Me.ToLabel.AutoSize = True
        Me.ToLabel.Location = New System.Drawing.Point(240, 10)
        Me.ToLabel.Name = "ToLabel"
        Me.ToLabel.Size = New System.Drawing.Size(35, 19)
        Me.ToLabel.TabIndex = 2
        Me.ToLabel.Text = "Έως"
        '
        'ToDate
        '
        Me.ToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ToDate.Location = New System.Drawing.Point(290, 6)
        Me.ToDate.Name = "ToDate"
        Me.ToDate.Size = New System.Drawing.Size(160, 27)
        Me.ToDate.TabIndex = 3
        '
        'SearchButton
        '
        Me.SearchButton.Location = New System.Drawing.Point(470, 4)
        Me.SearchButton.Name = "SearchButton"
        Me.SearchButton.Size = New System.Drawing.Size(120, 31)
        Me.SearchButton.TabIndex = 4
        Me.SearchButton.Text = "Αναζήτηση"
        Me.SearchButton.UseVisualStyleBackColor = True
        '
        'SessionsCountLabel
        '
        Me.SessionsCountLabel.AutoSize = True
        Me.SessionsCountLabel.Location = New System.Drawing.Point(790, 22)
        Me.SessionsCountLabel.Name = "SessionsCountLabel"
        Me.SessionsCountLabel.Size = New System.Drawing.Size(80, 19)
        Me.SessionsCountLabel.TabIndex = 1
        Me.SessionsCountLabel.Text = "Sessions"
        '
        'SessionsGrid
        '
        Me.SessionsGrid.AllowUserToAddRows = False
        Me.SessionsGrid.AllowUserToDeleteRows = False
        Me.SessionsGrid.Location = New System.Drawing.Point(12, 60)
        Me.SessionsGrid.MultiSelect = False
        Me.SessionsGrid.Name = "SessionsGrid"
        Me.SessionsGrid.ReadOnly = True
        Me.SessionsGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.SessionsGrid.Size = New System.Drawing.Size(1160, 300)
        Me.SessionsGrid.TabIndex = 2
        '
        'PartsGrid
        '
        Me.PartsGrid.AllowUserToAddRows = False
        Me.PartsGrid.AllowUserToDeleteRows = False
        Me.PartsGrid.Location = New System.Drawing.Point(12, 370)
        Me.PartsGrid.MultiSelect = False
        Me.PartsGrid.Name = "PartsGrid"
        Me.PartsGrid.ReadOnly = True
        Me.PartsGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.PartsGrid.Size = New System.Drawing.Size(1160, 380)
        Me.PartsGrid.TabIndex = 3
        '
        'SessionViewerFrm
        '
        Me.ClientSize = New System.Drawing.Size(1184, 762)
        Me.Controls.Add(Me.PartsGrid)
        Me.Controls.Add(Me.SessionsGrid)
        Me.Controls.Add(Me.SessionsCountLabel)
        Me.Controls.Add(Me.SearchPanel)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "SessionViewerFrm"
        Me.Text = "Ιστορικό sessions"
        Me.SearchPanel.ResumeLayout(False)
        Me.SearchPanel.PerformLayout()
        CType(Me.SessionsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PartsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SearchPanel As System.Windows.Forms.Panel
    Friend WithEvents FromLabel As System.Windows.Forms.Label
    Friend WithEvents FromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents ToLabel As System.Windows.Forms.Label
    Friend WithEvents ToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents SearchButton As System.Windows.Forms.Button
    Friend WithEvents SessionsCountLabel As System.Windows.Forms.Label
    Friend WithEvents SessionsGrid As System.Windows.Forms.DataGridView
    Friend WithEvents PartsGrid As System.Windows.Forms.DataGridView
End Class
