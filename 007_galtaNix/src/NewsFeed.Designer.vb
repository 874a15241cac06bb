<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewsFeed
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
        Me.NewsFeedTitleLabel = New System.Windows.Forms.Label()
        Me.RefreshFeed = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'NewsFeedTitleLabel
        '
        Me.NewsFeedTitleLabel.BackColor = System.Drawing.Color.Snow
        Me.NewsFeedTitleLabel.Font = New System.Drawing.Font("Cambria", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.NewsFeedTitleLabel.Location = New System.Drawing.Point(3, 0)
        Me.NewsFeedTitleLabel.Name = "NewsFeedTitleLabel"
        Me.NewsFeedTitleLabel.Size = New System.Drawing.Size(243, 17)
        Me.NewsFeedTitleLabel.TabIndex = 0
        Me.NewsFeedTitleLabel.Text = "Ροή ειδήσεων"
        '
        'RefreshFeed
        '
        Me.RefreshFeed.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RefreshFeed.FlatAppearance.BorderSize = 0
        Me.RefreshFeed.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RefreshFeed.Image = My.Resources.Resources.refreshbutton
        Me.RefreshFeed.Location = New System.Drawing.Point(223, 0)
        Me.RefreshFeed.Name = "RefreshFeed"
        Me.RefreshFeed.Size = New System.Drawing.Size(17, 17)
        Me.RefreshFeed.TabIndex = 1
        Me.RefreshFeed.UseVisualStyleBackColor = True
        '
        'NewsFeed
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.RefreshFeed)
        Me.Controls.Add(Me.NewsFeedTitleLabel)
        Me.Name = "NewsFeed"
        Me.Size = New System.Drawing.Size(246, 300)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents RefreshFeed As Button
    Friend WithEvents NewsFeedTitleLabel As Label
End Class
