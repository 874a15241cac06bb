<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GlobalProductCodesStatistics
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
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GlobalProductCodesStatistics))
        Me.PrCodesStatisticsGrid = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ExportToExcel = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.PrCodesStatisticsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PrCodesStatisticsGrid
        '
        Me.PrCodesStatisticsGrid.AllowUserToAddRows = False
        Me.PrCodesStatisticsGrid.AllowUserToDeleteRows = False
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.PrCodesStatisticsGrid.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        Me.PrCodesStatisticsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.PrCodesStatisticsGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.PrCodesStatisticsGrid.Location = New System.Drawing.Point(149, 40)
        Me.PrCodesStatisticsGrid.Name = "PrCodesStatisticsGrid"
        Me.PrCodesStatisticsGrid.ReadOnly = True
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.PrCodesStatisticsGrid.RowsDefaultCellStyle = DataGridViewCellStyle8
        Me.PrCodesStatisticsGrid.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.PrCodesStatisticsGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.PrCodesStatisticsGrid.Size = New System.Drawing.Size(1098, 520)
        Me.PrCodesStatisticsGrid.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label1.Location = New System.Drawing.Point(145, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(293, 19)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Αναλυτικά στατιστικά ανά κωδικό προϊόντος"
        '
        'ExportToExcel
        '
        Me.ExportToExcel.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ExportToExcel.Image = CType(resources.GetObject("ExportToExcel.Image"), System.Drawing.Image)
        Me.ExportToExcel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ExportToExcel.Location = New System.Drawing.Point(12, 40)
        Me.ExportToExcel.Name = "ExportToExcel"
        Me.ExportToExcel.Size = New System.Drawing.Size(131, 103)
        Me.ExportToExcel.TabIndex = 2
        Me.ExportToExcel.Text = "Εξαγωγή σε Excel"
        Me.ExportToExcel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ExportToExcel.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 439)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(131, 126)
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'GlobalProductCodesStatistics
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1259, 577)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ExportToExcel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PrCodesStatisticsGrid)
        Me.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "GlobalProductCodesStatistics"
        Me.Text = "GlobalProductCodesStatistics"
        CType(Me.PrCodesStatisticsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PrCodesStatisticsGrid As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents ExportToExcel As Button
    Friend WithEvents PictureBox1 As PictureBox
End Class
