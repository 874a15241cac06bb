<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AvailableProductsManager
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.AvPrGrid = New System.Windows.Forms.DataGridView
        Me.CreateAvPr = New System.Windows.Forms.Button
        Me.EditAvPr = New System.Windows.Forms.Button
        Me.DeleteAvPr = New System.Windows.Forms.Button
        Me.AvPrViewed = New System.Windows.Forms.Label
        Me.RefreshGrid = New System.Windows.Forms.Button
        Me.ProduceCopyButton = New System.Windows.Forms.Button
        Me.CopyProgress = New System.Windows.Forms.ProgressBar
        CType(Me.AvPrGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(169, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Διαθέσιμα προϊόντα"
        '
        'AvPrGrid
        '
        Me.AvPrGrid.AllowUserToAddRows = False
        Me.AvPrGrid.AllowUserToDeleteRows = False
        Me.AvPrGrid.AllowUserToOrderColumns = True
        Me.AvPrGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.AvPrGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.AvPrGrid.Location = New System.Drawing.Point(16, 54)
        Me.AvPrGrid.Name = "AvPrGrid"
        Me.AvPrGrid.ReadOnly = True
        Me.AvPrGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.AvPrGrid.ShowEditingIcon = False
        Me.AvPrGrid.Size = New System.Drawing.Size(945, 569)
        Me.AvPrGrid.TabIndex = 1
        '
        'CreateAvPr
        '
        Me.CreateAvPr.Location = New System.Drawing.Point(984, 100)
        Me.CreateAvPr.Name = "CreateAvPr"
        Me.CreateAvPr.Size = New System.Drawing.Size(190, 40)
        Me.CreateAvPr.TabIndex = 2
        Me.CreateAvPr.Text = "Δημιουργία"
        Me.CreateAvPr.UseVisualStyleBackColor = True
        '
        'EditAvPr
        '
        Me.EditAvPr.Location = New System.Drawing.Point(984, 54)
        Me.EditAvPr.Name = "EditAvPr"
        Me.EditAvPr.Size = New System.Drawing.Size(190, 40)
        Me.EditAvPr.TabIndex = 3
        Me.EditAvPr.Text = "Επεξεργασία"
        Me.EditAvPr.UseVisualStyleBackColor = True
        '
        'DeleteAvPr
        '
        Me.DeleteAvPr.Location = New System.Drawing.Point(984, 443)
        Me.DeleteAvPr.Name = "DeleteAvPr"
        Me.DeleteAvPr.Size = New System.Drawing.Size(190, 40)
        Me.DeleteAvPr.TabIndex = 4
        Me.DeleteAvPr.Text = "Διαγραφή"
        Me.DeleteAvPr.UseVisualStyleBackColor = True
        '
        'AvPrViewed
        '
        Me.AvPrViewed.AutoSize = True
        Me.AvPrViewed.Location = New System.Drawing.Point(12, 636)
        Me.AvPrViewed.Name = "AvPrViewed"
        Me.AvPrViewed.Size = New System.Drawing.Size(0, 23)
        Me.AvPrViewed.TabIndex = 5
        '
        'RefreshGrid
        '
        Me.RefreshGrid.Location = New System.Drawing.Point(984, 583)
        Me.RefreshGrid.Name = "RefreshGrid"
        Me.RefreshGrid.Size = New System.Drawing.Size(190, 40)
        Me.RefreshGrid.TabIndex = 6
        Me.RefreshGrid.Text = "Ανανέωση"
        Me.RefreshGrid.UseVisualStyleBackColor = True
        '
        'ProduceCopyButton
        '
        Me.ProduceCopyButton.Location = New System.Drawing.Point(984, 146)
        Me.ProduceCopyButton.Name = "ProduceCopyButton"
        Me.ProduceCopyButton.Size = New System.Drawing.Size(190, 59)
        Me.ProduceCopyButton.TabIndex = 7
        Me.ProduceCopyButton.Text = "Παραγωγή αντιγράφου"
        Me.ProduceCopyButton.UseVisualStyleBackColor = True
        '
        'CopyProgress
        '
        Me.CopyProgress.Location = New System.Drawing.Point(984, 225)
        Me.CopyProgress.Name = "CopyProgress"
        Me.CopyProgress.Size = New System.Drawing.Size(189, 31)
        Me.CopyProgress.TabIndex = 8
        Me.CopyProgress.Visible = False
        '
        'AvailableProductsManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1186, 668)
        Me.Controls.Add(Me.CopyProgress)
        Me.Controls.Add(Me.ProduceCopyButton)
        Me.Controls.Add(Me.RefreshGrid)
        Me.Controls.Add(Me.AvPrViewed)
        Me.Controls.Add(Me.DeleteAvPr)
        Me.Controls.Add(Me.EditAvPr)
        Me.Controls.Add(Me.CreateAvPr)
        Me.Controls.Add(Me.AvPrGrid)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "AvailableProductsManager"
        Me.Text = "AvailableProductsManager"
        CType(Me.AvPrGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AvPrGrid As System.Windows.Forms.DataGridView
    Friend WithEvents CreateAvPr As System.Windows.Forms.Button
    Friend WithEvents EditAvPr As System.Windows.Forms.Button
    Friend WithEvents DeleteAvPr As System.Windows.Forms.Button
    Friend WithEvents AvPrViewed As System.Windows.Forms.Label
    Friend WithEvents RefreshGrid As System.Windows.Forms.Button
    Friend WithEvents ProduceCopyButton As System.Windows.Forms.Button
    Friend WithEvents CopyProgress As System.Windows.Forms.ProgressBar
End Class
