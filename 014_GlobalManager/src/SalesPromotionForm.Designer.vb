<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SalesPromotionForm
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
        Me.ContactsList = New System.Windows.Forms.Button()
        Me.FollowupsList = New System.Windows.Forms.Button()
        Me.SchoolsList = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ContactsList
        '
        Me.ContactsList.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ContactsList.Image = My.Resources.Resources.ContactsList
        Me.ContactsList.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ContactsList.Location = New System.Drawing.Point(362, 12)
        Me.ContactsList.Name = "ContactsList"
        Me.ContactsList.Size = New System.Drawing.Size(169, 101)
        Me.ContactsList.TabIndex = 9
        Me.ContactsList.Text = "Λίστα επικοινωνιών"
        Me.ContactsList.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ContactsList.UseVisualStyleBackColor = True
        '
        'FollowupsList
        '
        Me.FollowupsList.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.FollowupsList.Image = My.Resources.Resources.FollowupList
        Me.FollowupsList.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.FollowupsList.Location = New System.Drawing.Point(187, 12)
        Me.FollowupsList.Name = "FollowupsList"
        Me.FollowupsList.Size = New System.Drawing.Size(169, 101)
        Me.FollowupsList.TabIndex = 8
        Me.FollowupsList.Text = "Follow ups"
        Me.FollowupsList.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.FollowupsList.UseVisualStyleBackColor = True
        '
        'SchoolsList
        '
        Me.SchoolsList.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SchoolsList.Image = My.Resources.Resources.SchoolsList
        Me.SchoolsList.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.SchoolsList.Location = New System.Drawing.Point(12, 12)
        Me.SchoolsList.Name = "SchoolsList"
        Me.SchoolsList.Size = New System.Drawing.Size(169, 101)
        Me.SchoolsList.TabIndex = 7
        Me.SchoolsList.Text = "Λίστα φροντιστηρίων"
        Me.SchoolsList.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.SchoolsList.UseVisualStyleBackColor = True
        '
        'SalesPromotionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(542, 120)
        Me.Controls.Add(Me.ContactsList)
        Me.Controls.Add(Me.FollowupsList)
        Me.Controls.Add(Me.SchoolsList)
        Me.Name = "SalesPromotionForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Προώθηση πωλήσεων"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SchoolsList As System.Windows.Forms.Button
    Friend WithEvents FollowupsList As System.Windows.Forms.Button
    Friend WithEvents ContactsList As System.Windows.Forms.Button
End Class
