<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MsgBoxRich
    Inherits Telerik.WinControls.UI.ShapedForm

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
        Me.RadTitleBar1 = New Telerik.WinControls.UI.RadTitleBar()
        Me.RadPictureBox1 = New Telerik.WinControls.UI.RadPictureBox()
        Me.RichMessageBox = New Telerik.WinControls.UI.RadRichTextEditor()
        Me.ChamferedRectShape1 = New Telerik.WinControls.ChamferedRectShape()
        Me.MaterialTheme1 = New Telerik.WinControls.Themes.MaterialTheme()
        CType(Me.RadTitleBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadPictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RichMessageBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadTitleBar1
        '
        Me.RadTitleBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RadTitleBar1.Location = New System.Drawing.Point(0, 0)
        Me.RadTitleBar1.Name = "RadTitleBar1"
        Me.RadTitleBar1.RootElement.ApplyShapeToControl = True
        Me.RadTitleBar1.Size = New System.Drawing.Size(601, 23)
        Me.RadTitleBar1.TabIndex = 2
        Me.RadTitleBar1.TabStop = False
        Me.RadTitleBar1.Text = "Μήνυμα"
        '
        'RadPictureBox1
        '
        Me.RadPictureBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.RadPictureBox1.Location = New System.Drawing.Point(0, 23)
        Me.RadPictureBox1.Name = "RadPictureBox1"
        Me.RadPictureBox1.Size = New System.Drawing.Size(45, 152)
        Me.RadPictureBox1.SvgImageXml = Nothing
        Me.RadPictureBox1.TabIndex = 1
        '
        'RichMessageBox
        '
        Me.RichMessageBox.BorderColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.RichMessageBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichMessageBox.IsReadOnly = True
        Me.RichMessageBox.IsSelectionEnabled = False
        Me.RichMessageBox.LayoutMode = CType(0, Telerik.WinForms.Documents.Model.DocumentLayoutMode)
        Me.RichMessageBox.Location = New System.Drawing.Point(45, 23)
        Me.RichMessageBox.Name = "RichMessageBox"
        Me.RichMessageBox.SelectionFill = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.RichMessageBox.SelectionStroke = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.RichMessageBox.Size = New System.Drawing.Size(556, 152)
        Me.RichMessageBox.TabIndex = 0
        '
        'ChamferedRectShape1
        '
        '
        'MaterialTheme1
        '
        '
        'MsgBoxRich
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderColor = System.Drawing.Color.DarkRed
        Me.BorderWidth = 3
        Me.ClientSize = New System.Drawing.Size(601, 175)
        Me.Controls.Add(Me.RichMessageBox)
        Me.Controls.Add(Me.RadPictureBox1)
        Me.Controls.Add(Me.RadTitleBar1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "MsgBoxRich"
        Me.Opacity = 0.9R
        Me.Shape = Me.ChamferedRectShape1
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Μήνυμα"
        Me.ThemeName = "Material"
        CType(Me.RadTitleBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadPictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RichMessageBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents RadTitleBar1 As Telerik.WinControls.UI.RadTitleBar
    Friend WithEvents RadPictureBox1 As Telerik.WinControls.UI.RadPictureBox
    Friend WithEvents RichMessageBox As Telerik.WinControls.UI.RadRichTextEditor
    Friend WithEvents ChamferedRectShape1 As Telerik.WinControls.ChamferedRectShape
    Friend WithEvents MaterialTheme1 As Telerik.WinControls.Themes.MaterialTheme
End Class
