<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dbEnDataGridForm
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
        Me.EnchancedDataGrid = New dbOnlineControls.dbEnDataGrid()
        Me.SuspendLayout()
        '
        'EnchancedDataGrid
        '
        Me.EnchancedDataGrid.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.EnchancedDataGrid.Location = New System.Drawing.Point(14, 14)
        Me.EnchancedDataGrid.Margin = New System.Windows.Forms.Padding(5)
        Me.EnchancedDataGrid.Name = "EnchancedDataGrid"
        Me.EnchancedDataGrid.Size = New System.Drawing.Size(1356, 834)
        Me.EnchancedDataGrid.TabIndex = 0
        '
        'dbEnDataGridForm
        '
        Me.BackgroundImage = My.Resources.Resources.blank_background_1400x900
        Me.ClientSize = New System.Drawing.Size(1384, 862)
        Me.Controls.Add(Me.EnchancedDataGrid)
        Me.Name = "dbEnDataGridForm"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents EnchancedDataGrid As dbEnDataGrid
End Class
