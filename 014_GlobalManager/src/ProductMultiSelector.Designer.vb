<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductMultiSelector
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
        Me.ProductsList = New System.Windows.Forms.ListBox()
        Me.SelectAllButton = New System.Windows.Forms.Button()
        Me.DeselectAllButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ProductsList
        '
        Me.ProductsList.FormattingEnabled = True
        Me.ProductsList.ItemHeight = 23
        Me.ProductsList.Location = New System.Drawing.Point(12, 48)
        Me.ProductsList.Name = "ProductsList"
        Me.ProductsList.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ProductsList.Size = New System.Drawing.Size(569, 510)
        Me.ProductsList.TabIndex = 0
        '
        'SelectAllButton
        '
        Me.SelectAllButton.Location = New System.Drawing.Point(12, 12)
        Me.SelectAllButton.Name = "SelectAllButton"
        Me.SelectAllButton.Size = New System.Drawing.Size(165, 30)
        Me.SelectAllButton.TabIndex = 1
        Me.SelectAllButton.Text = "Επιλογή όλων"
        Me.SelectAllButton.UseVisualStyleBackColor = True
        '
        'DeselectAllButton
        '
        Me.DeselectAllButton.Location = New System.Drawing.Point(416, 12)
        Me.DeselectAllButton.Name = "DeselectAllButton"
        Me.DeselectAllButton.Size = New System.Drawing.Size(165, 30)
        Me.DeselectAllButton.TabIndex = 2
        Me.DeselectAllButton.Text = "Κατάργηση όλων"
        Me.DeselectAllButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(602, 444)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(165, 39)
        Me.OkButton.TabIndex = 3
        Me.OkButton.Text = "Εντάξει"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(602, 507)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(165, 39)
        Me.CancelButton.TabIndex = 4
        Me.CancelButton.Text = "Άκυρο"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'ProductMultiSelector
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        MyBase.CancelButton = Me.CancelButton
        Me.ClientSize = New System.Drawing.Size(792, 570)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.DeselectAllButton)
        Me.Controls.Add(Me.SelectAllButton)
        Me.Controls.Add(Me.ProductsList)
        Me.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "ProductMultiSelector"
        Me.Text = "ProductMultiSelector"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ProductsList As ListBox
    Friend WithEvents SelectAllButton As Button
    Friend WithEvents DeselectAllButton As Button
    Friend WithEvents OkButton As Button
    Friend WithEvents CancelButton As Button
End Class
