<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StudentReport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StudentReport))
        Me.VisitsTitles = New System.Windows.Forms.DataGridView()
        Me.UserInfo = New System.Windows.Forms.TextBox()
        Me.LessonsOfVisit = New System.Windows.Forms.DataGridView()
        Me.LessonInfo = New System.Windows.Forms.TextBox()
        CType(Me.VisitsTitles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LessonsOfVisit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'VisitsTitles
        '
        Me.VisitsTitles.AllowUserToAddRows = False
        Me.VisitsTitles.AllowUserToDeleteRows = False
        Me.VisitsTitles.AllowUserToOrderColumns = True
        Me.VisitsTitles.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.VisitsTitles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.VisitsTitles.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.VisitsTitles.Location = New System.Drawing.Point(941, 25)
        Me.VisitsTitles.Margin = New System.Windows.Forms.Padding(4)
        Me.VisitsTitles.MultiSelect = False
        Me.VisitsTitles.Name = "VisitsTitles"
        Me.VisitsTitles.ReadOnly = True
        Me.VisitsTitles.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.VisitsTitles.Size = New System.Drawing.Size(480, 317)
        Me.VisitsTitles.TabIndex = 0
        '
        'UserInfo
        '
        Me.UserInfo.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.UserInfo.Location = New System.Drawing.Point(290, 25)
        Me.UserInfo.Margin = New System.Windows.Forms.Padding(4)
        Me.UserInfo.Multiline = True
        Me.UserInfo.Name = "UserInfo"
        Me.UserInfo.ReadOnly = True
        Me.UserInfo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.UserInfo.Size = New System.Drawing.Size(643, 317)
        Me.UserInfo.TabIndex = 1
        '
        'LessonsOfVisit
        '
        Me.LessonsOfVisit.AllowUserToAddRows = False
        Me.LessonsOfVisit.AllowUserToDeleteRows = False
        Me.LessonsOfVisit.AllowUserToOrderColumns = True
        Me.LessonsOfVisit.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.LessonsOfVisit.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.LessonsOfVisit.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.LessonsOfVisit.Location = New System.Drawing.Point(25, 349)
        Me.LessonsOfVisit.MultiSelect = False
        Me.LessonsOfVisit.Name = "LessonsOfVisit"
        Me.LessonsOfVisit.ReadOnly = True
        Me.LessonsOfVisit.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.LessonsOfVisit.Size = New System.Drawing.Size(1396, 500)
        Me.LessonsOfVisit.TabIndex = 2
        '
        'LessonInfo
        '
        Me.LessonInfo.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LessonInfo.Location = New System.Drawing.Point(226, 647)
        Me.LessonInfo.Margin = New System.Windows.Forms.Padding(4)
        Me.LessonInfo.Multiline = True
        Me.LessonInfo.Name = "LessonInfo"
        Me.LessonInfo.ReadOnly = True
        Me.LessonInfo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.LessonInfo.Size = New System.Drawing.Size(1195, 202)
        Me.LessonInfo.TabIndex = 3
        Me.LessonInfo.Visible = False
        '
        'StudentReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(1434, 862)
        Me.Controls.Add(Me.LessonInfo)
        Me.Controls.Add(Me.LessonsOfVisit)
        Me.Controls.Add(Me.UserInfo)
        Me.Controls.Add(Me.VisitsTitles)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "StudentReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Αναφορά προόδου μαθητή"
        CType(Me.VisitsTitles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LessonsOfVisit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub
    Friend WithEvents VisitsTitles As System.Windows.Forms.DataGridView
    Friend WithEvents UserInfo As System.Windows.Forms.TextBox
    Friend WithEvents LessonsOfVisit As System.Windows.Forms.DataGridView
    Friend WithEvents LessonInfo As System.Windows.Forms.TextBox
End Class
