<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dbEnDataGrid
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.myDataGridView = New System.Windows.Forms.DataGridView()
        Me.SearchTextBox = New System.Windows.Forms.TextBox()
        Me.CopyRecord = New System.Windows.Forms.Button()
        Me.MassEditRecords = New System.Windows.Forms.Button()
        Me.RefreshButton = New System.Windows.Forms.Button()
        Me.DeleteRecords = New System.Windows.Forms.Button()
        Me.EditRecord = New System.Windows.Forms.Button()
        Me.NewRecord = New System.Windows.Forms.Button()
        Me.LoadingLabel = New System.Windows.Forms.Label()
        Me.RecordCount = New System.Windows.Forms.Label()
        Me.NextPage = New System.Windows.Forms.Button()
        Me.PrevPage = New System.Windows.Forms.Button()
        Me.RowsPerPageSet = New System.Windows.Forms.TextBox()
        CType(Me.myDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'myDataGridView
        '
        Me.myDataGridView.AllowUserToAddRows = False
        Me.myDataGridView.AllowUserToDeleteRows = False
        Me.myDataGridView.AllowUserToOrderColumns = True
        Me.myDataGridView.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.RaisedHorizontal
        Me.myDataGridView.Location = New System.Drawing.Point(0, 51)
        Me.myDataGridView.Margin = New System.Windows.Forms.Padding(5)
        Me.myDataGridView.Name = "myDataGridView"
        Me.myDataGridView.ReadOnly = True
        Me.myDataGridView.RowTemplate.ReadOnly = True
        Me.myDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.myDataGridView.Size = New System.Drawing.Size(785, 548)
        Me.myDataGridView.TabIndex = 0
        '
        'SearchTextBox
        '
        Me.SearchTextBox.Location = New System.Drawing.Point(5, 5)
        Me.SearchTextBox.Margin = New System.Windows.Forms.Padding(5)
        Me.SearchTextBox.Multiline = True
        Me.SearchTextBox.Name = "SearchTextBox"
        Me.SearchTextBox.Size = New System.Drawing.Size(266, 30)
        Me.SearchTextBox.TabIndex = 1
        '
        'CopyRecord
        '
        Me.CopyRecord.Location = New System.Drawing.Point(519, 8)
        Me.CopyRecord.Name = "CopyRecord"
        Me.CopyRecord.Size = New System.Drawing.Size(35, 35)
        Me.CopyRecord.TabIndex = 5
        Me.CopyRecord.Text = "c"
        Me.CopyRecord.UseVisualStyleBackColor = True
        Me.CopyRecord.Visible = False
        '
        'MassEditRecords
        '
        Me.MassEditRecords.Location = New System.Drawing.Point(560, 8)
        Me.MassEditRecords.Name = "MassEditRecords"
        Me.MassEditRecords.Size = New System.Drawing.Size(35, 35)
        Me.MassEditRecords.TabIndex = 6
        Me.MassEditRecords.Text = "m"
        Me.MassEditRecords.UseVisualStyleBackColor = True
        Me.MassEditRecords.Visible = False
        '
        'RefreshButton
        '
        Me.RefreshButton.Image = Global.dbOnlineControls.My.Resources.Resources.RefreshDataGrid
        Me.RefreshButton.Location = New System.Drawing.Point(747, 8)
        Me.RefreshButton.Name = "RefreshButton"
        Me.RefreshButton.Size = New System.Drawing.Size(35, 35)
        Me.RefreshButton.TabIndex = 7
        Me.RefreshButton.UseVisualStyleBackColor = True
        '
        'DeleteRecords
        '
        Me.DeleteRecords.Image = Global.dbOnlineControls.My.Resources.Resources.DeleteRecord
        Me.DeleteRecords.Location = New System.Drawing.Point(683, 8)
        Me.DeleteRecords.Name = "DeleteRecords"
        Me.DeleteRecords.Size = New System.Drawing.Size(35, 35)
        Me.DeleteRecords.TabIndex = 4
        Me.DeleteRecords.UseVisualStyleBackColor = True
        '
        'EditRecord
        '
        Me.EditRecord.Image = Global.dbOnlineControls.My.Resources.Resources.EditRecord
        Me.EditRecord.Location = New System.Drawing.Point(642, 8)
        Me.EditRecord.Name = "EditRecord"
        Me.EditRecord.Size = New System.Drawing.Size(35, 35)
        Me.EditRecord.TabIndex = 3
        Me.EditRecord.UseVisualStyleBackColor = True
        '
        'NewRecord
        '
        Me.NewRecord.Image = Global.dbOnlineControls.My.Resources.Resources.NewRecord
        Me.NewRecord.Location = New System.Drawing.Point(601, 8)
        Me.NewRecord.Name = "NewRecord"
        Me.NewRecord.Size = New System.Drawing.Size(35, 35)
        Me.NewRecord.TabIndex = 2
        Me.NewRecord.UseVisualStyleBackColor = True
        '
        'LoadingLabel
        '
        Me.LoadingLabel.Font = New System.Drawing.Font("Calibri", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LoadingLabel.Location = New System.Drawing.Point(0, 51)
        Me.LoadingLabel.Name = "LoadingLabel"
        Me.LoadingLabel.Size = New System.Drawing.Size(785, 548)
        Me.LoadingLabel.TabIndex = 8
        Me.LoadingLabel.Text = "Loading Data ..."
        Me.LoadingLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RecordCount
        '
        Me.RecordCount.AutoSize = True
        Me.RecordCount.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.RecordCount.Location = New System.Drawing.Point(279, 14)
        Me.RecordCount.Name = "RecordCount"
        Me.RecordCount.Size = New System.Drawing.Size(84, 17)
        Me.RecordCount.TabIndex = 9
        Me.RecordCount.Text = "Record Count"
        '
        'NextPage
        '
        Me.NextPage.Location = New System.Drawing.Point(408, 3)
        Me.NextPage.Name = "NextPage"
        Me.NextPage.Size = New System.Drawing.Size(35, 35)
        Me.NextPage.TabIndex = 10
        Me.NextPage.Text = ">"
        Me.NextPage.UseVisualStyleBackColor = True
        '
        'PrevPage
        '
        Me.PrevPage.Location = New System.Drawing.Point(367, 3)
        Me.PrevPage.Name = "PrevPage"
        Me.PrevPage.Size = New System.Drawing.Size(35, 35)
        Me.PrevPage.TabIndex = 11
        Me.PrevPage.Text = "<"
        Me.PrevPage.UseVisualStyleBackColor = True
        '
        'RowsPerPageSet
        '
        Me.RowsPerPageSet.Location = New System.Drawing.Point(447, 5)
        Me.RowsPerPageSet.Name = "RowsPerPageSet"
        Me.RowsPerPageSet.Size = New System.Drawing.Size(37, 30)
        Me.RowsPerPageSet.TabIndex = 12
        '
        'dbEnDataGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RowsPerPageSet)
        Me.Controls.Add(Me.PrevPage)
        Me.Controls.Add(Me.NextPage)
        Me.Controls.Add(Me.RecordCount)
        Me.Controls.Add(Me.LoadingLabel)
        Me.Controls.Add(Me.RefreshButton)
        Me.Controls.Add(Me.MassEditRecords)
        Me.Controls.Add(Me.CopyRecord)
        Me.Controls.Add(Me.DeleteRecords)
        Me.Controls.Add(Me.EditRecord)
        Me.Controls.Add(Me.NewRecord)
        Me.Controls.Add(Me.SearchTextBox)
        Me.Controls.Add(Me.myDataGridView)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "dbEnDataGrid"
        Me.Size = New System.Drawing.Size(785, 599)
        CType(Me.myDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents myDataGridView As DataGridView
    Friend WithEvents SearchTextBox As TextBox
    Friend WithEvents NewRecord As Button
    Friend WithEvents EditRecord As Button
    Friend WithEvents DeleteRecords As Button
    Friend WithEvents CopyRecord As Button
    Friend WithEvents MassEditRecords As Button
    Friend WithEvents RefreshButton As Button
    Friend WithEvents LoadingLabel As Label
    Friend WithEvents RecordCount As Label
    Friend WithEvents NextPage As Button
    Friend WithEvents PrevPage As Button
    Friend WithEvents RowsPerPageSet As TextBox
End Class
