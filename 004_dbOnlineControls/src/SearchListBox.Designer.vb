<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SearchListBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SearchStr = New System.Windows.Forms.TextBox()
        Me.myListBox = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'SearchStr
        '
        Me.SearchStr.Dock = System.Windows.Forms.DockStyle.Top
        Me.SearchStr.Location = New System.Drawing.Point(0, 0)
        Me.SearchStr.Name = "SearchStr"
        Me.SearchStr.Size = New System.Drawing.Size(290, 27)
        Me.SearchStr.TabIndex = 1
        '
        'myListBox
        '
        Me.myListBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.myListBox.FormattingEnabled = True
        Me.myListBox.ItemHeight = 19
        Me.myListBox.Location = New System.Drawing.Point(0, 27)
        Me.myListBox.Name = "myListBox"
        Me.myListBox.Size = New System.Drawing.Size(290, 194)
        Me.myListBox.TabIndex = 2
        '
        'SearchListBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.myListBox)
        Me.Controls.Add(Me.SearchStr)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "SearchListBox"
        Me.Size = New System.Drawing.Size(290, 224)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SearchStr As TextBox
    Friend WithEvents myListBox As ListBox
End Class
