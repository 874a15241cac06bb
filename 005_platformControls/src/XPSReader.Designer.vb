<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XPSReader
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
        Me.XPSHost = New System.Windows.Forms.Integration.ElementHost()
        Me.myXPS1 = New platformControls.myXPS()
        Me.FullForm = New System.Windows.Forms.Button()
        Me.ZoomTwoPages = New System.Windows.Forms.Button()
        Me.ZoomOnePage = New System.Windows.Forms.Button()
        Me.ZoomOut = New System.Windows.Forms.Button()
        Me.ZoomIn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'XPSHost
        '
        Me.XPSHost.Location = New System.Drawing.Point(0, 0)
        Me.XPSHost.Name = "XPSHost"
        Me.XPSHost.Size = New System.Drawing.Size(716, 449)
        Me.XPSHost.TabIndex = 0
        Me.XPSHost.Text = "ElementHost1"
        Me.XPSHost.Child = Me.myXPS1
        '
        'FullForm
        '
        Me.FullForm.FlatAppearance.BorderSize = 0
        Me.FullForm.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FullForm.Image = My.Resources.Resources.expand
        Me.FullForm.Location = New System.Drawing.Point(722, 187)
        Me.FullForm.Name = "FullForm"
        Me.FullForm.Size = New System.Drawing.Size(40, 40)
        Me.FullForm.TabIndex = 5
        Me.FullForm.UseVisualStyleBackColor = True
        '
        'ZoomTwoPages
        '
        Me.ZoomTwoPages.FlatAppearance.BorderSize = 0
        Me.ZoomTwoPages.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ZoomTwoPages.Image = My.Resources.Resources.TwoPageZoom
        Me.ZoomTwoPages.Location = New System.Drawing.Point(722, 141)
        Me.ZoomTwoPages.Name = "ZoomTwoPages"
        Me.ZoomTwoPages.Size = New System.Drawing.Size(40, 40)
        Me.ZoomTwoPages.TabIndex = 4
        Me.ZoomTwoPages.UseVisualStyleBackColor = True
        '
        'ZoomOnePage
        '
        Me.ZoomOnePage.FlatAppearance.BorderSize = 0
        Me.ZoomOnePage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ZoomOnePage.Image = My.Resources.Resources.OnePageZoom
        Me.ZoomOnePage.Location = New System.Drawing.Point(722, 95)
        Me.ZoomOnePage.Name = "ZoomOnePage"
        Me.ZoomOnePage.Size = New System.Drawing.Size(40, 40)
        Me.ZoomOnePage.TabIndex = 3
        Me.ZoomOnePage.UseVisualStyleBackColor = True
        '
        'ZoomOut
        '
        Me.ZoomOut.FlatAppearance.BorderSize = 0
        Me.ZoomOut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ZoomOut.ForeColor = System.Drawing.Color.Black
        Me.ZoomOut.Image = My.Resources.Resources.ZoomOut
        Me.ZoomOut.Location = New System.Drawing.Point(722, 49)
        Me.ZoomOut.Name = "ZoomOut"
        Me.ZoomOut.Size = New System.Drawing.Size(40, 40)
        Me.ZoomOut.TabIndex = 2
        Me.ZoomOut.UseVisualStyleBackColor = True
        '
        'ZoomIn
        '
        Me.ZoomIn.FlatAppearance.BorderSize = 0
        Me.ZoomIn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ZoomIn.Image = My.Resources.Resources.ZoomIn
        Me.ZoomIn.Location = New System.Drawing.Point(722, 3)
        Me.ZoomIn.Name = "ZoomIn"
        Me.ZoomIn.Size = New System.Drawing.Size(40, 40)
        Me.ZoomIn.TabIndex = 1
        Me.ZoomIn.UseVisualStyleBackColor = True
        '
        'XPSReader
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.FullForm)
        Me.Controls.Add(Me.ZoomTwoPages)
        Me.Controls.Add(Me.ZoomOnePage)
        Me.Controls.Add(Me.ZoomOut)
        Me.Controls.Add(Me.ZoomIn)
        Me.Controls.Add(Me.XPSHost)
        Me.DoubleBuffered = True
        Me.Name = "XPSReader"
        Me.Size = New System.Drawing.Size(769, 450)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents XPSHost As System.Windows.Forms.Integration.ElementHost
    Friend WithEvents ZoomIn As System.Windows.Forms.Button
    Friend WithEvents ZoomOut As System.Windows.Forms.Button
    Friend WithEvents ZoomOnePage As System.Windows.Forms.Button
    Friend WithEvents ZoomTwoPages As System.Windows.Forms.Button
    Friend WithEvents FullForm As System.Windows.Forms.Button
    Friend myXPS1 As platformControls.myXPS

End Class
