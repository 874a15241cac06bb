<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XPSViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(XPSViewer))
        Me.PlayVideoButton = New System.Windows.Forms.Button()
        Me.myXpsReader = New platformControls.XPSReader()
        Me.DocumentSolutionButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'PlayVideoButton
        '
        Me.PlayVideoButton.BackColor = System.Drawing.Color.Transparent
        Me.PlayVideoButton.FlatAppearance.BorderSize = 0
        Me.PlayVideoButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PlayVideoButton.Image = Global.platformControls.My.Resources.Resources.lesson_video
        Me.PlayVideoButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.PlayVideoButton.Location = New System.Drawing.Point(12, 12)
        Me.PlayVideoButton.Name = "PlayVideoButton"
        Me.PlayVideoButton.Size = New System.Drawing.Size(128, 184)
        Me.PlayVideoButton.TabIndex = 1
        Me.PlayVideoButton.Text = "Βίντεο"
        Me.PlayVideoButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.PlayVideoButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.PlayVideoButton.UseVisualStyleBackColor = False
        '
        'myXpsReader
        '
        Me.myXpsReader.BackColor = System.Drawing.Color.Transparent
        Me.myXpsReader.Location = New System.Drawing.Point(146, 1)
        Me.myXpsReader.Name = "myXpsReader"
        Me.myXpsReader.OwnedToFormResizer = Nothing
        Me.myXpsReader.Size = New System.Drawing.Size(1234, 857)
        Me.myXpsReader.TabIndex = 2
        '
        'DocumentSolutionButton
        '
        Me.DocumentSolutionButton.BackColor = System.Drawing.Color.Transparent
        Me.DocumentSolutionButton.FlatAppearance.BorderSize = 0
        Me.DocumentSolutionButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DocumentSolutionButton.Image = Global.platformControls.My.Resources.Resources.SolutionDocument
        Me.DocumentSolutionButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.DocumentSolutionButton.Location = New System.Drawing.Point(12, 202)
        Me.DocumentSolutionButton.Name = "DocumentSolutionButton"
        Me.DocumentSolutionButton.Size = New System.Drawing.Size(128, 184)
        Me.DocumentSolutionButton.TabIndex = 3
        Me.DocumentSolutionButton.Text = "Λύση"
        Me.DocumentSolutionButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DocumentSolutionButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.DocumentSolutionButton.UseVisualStyleBackColor = False
        '
        'XPSViewer
        '
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1384, 862)
        Me.Controls.Add(Me.DocumentSolutionButton)
        Me.Controls.Add(Me.myXpsReader)
        Me.Controls.Add(Me.PlayVideoButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "XPSViewer"
        Me.Text = ""
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PlayVideoButton As System.Windows.Forms.Button
    Friend WithEvents myXpsReader As platformControls.XPSReader
    Friend WithEvents DocumentSolutionButton As System.Windows.Forms.Button
End Class
