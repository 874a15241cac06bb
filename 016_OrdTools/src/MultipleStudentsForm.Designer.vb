<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MultipleStudentsForm
    Inherits frmTools.BaseResizerForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.StudentContact1 = New System.Windows.Forms.TextBox()
        Me.StudentContact1_Label = New System.Windows.Forms.Label()
        Me.StudentSurname1 = New System.Windows.Forms.TextBox()
        Me.StudentName1 = New System.Windows.Forms.TextBox()
        Me.StudentSurname1_Label = New System.Windows.Forms.Label()
        Me.StudentName1_Label = New System.Windows.Forms.Label()
        Me.NamesPanel = New System.Windows.Forms.Panel()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.AddRow = New System.Windows.Forms.Button()
        Me.NamesPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'StudentContact1
        '
        Me.StudentContact1.Location = New System.Drawing.Point(443, 41)
        Me.StudentContact1.Name = "StudentContact1"
        Me.StudentContact1.Size = New System.Drawing.Size(207, 27)
        Me.StudentContact1.TabIndex = 2
        '
        'StudentContact1_Label
        '
        Me.StudentContact1_Label.AutoSize = True
        Me.StudentContact1_Label.BackColor = System.Drawing.Color.Transparent
        Me.StudentContact1_Label.Location = New System.Drawing.Point(443, 19)
        Me.StudentContact1_Label.Name = "StudentContact1_Label"
        Me.StudentContact1_Label.Size = New System.Drawing.Size(203, 19)
        Me.StudentContact1_Label.TabIndex = 6
        Me.StudentContact1_Label.Text = "Στοιχεία επικοινωνίας μαθητή"
        '
        'StudentSurname1
        '
        Me.StudentSurname1.Location = New System.Drawing.Point(230, 41)
        Me.StudentSurname1.Name = "StudentSurname1"
        Me.StudentSurname1.Size = New System.Drawing.Size(207, 27)
        Me.StudentSurname1.TabIndex = 1
        '
        'StudentName1
        '
        Me.StudentName1.Location = New System.Drawing.Point(17, 41)
        Me.StudentName1.Name = "StudentName1"
        Me.StudentName1.Size = New System.Drawing.Size(207, 27)
        Me.StudentName1.TabIndex = 0
        '
        'StudentSurname1_Label
        '
        Me.StudentSurname1_Label.AutoSize = True
        Me.StudentSurname1_Label.BackColor = System.Drawing.Color.Transparent
        Me.StudentSurname1_Label.Location = New System.Drawing.Point(230, 19)
        Me.StudentSurname1_Label.Name = "StudentSurname1_Label"
        Me.StudentSurname1_Label.Size = New System.Drawing.Size(125, 19)
        Me.StudentSurname1_Label.TabIndex = 5
        Me.StudentSurname1_Label.Text = "Επώνυμο μαθητή"
        '
        'StudentName1_Label
        '
        Me.StudentName1_Label.AutoSize = True
        Me.StudentName1_Label.BackColor = System.Drawing.Color.Transparent
        Me.StudentName1_Label.Location = New System.Drawing.Point(17, 19)
        Me.StudentName1_Label.Name = "StudentName1_Label"
        Me.StudentName1_Label.Size = New System.Drawing.Size(108, 19)
        Me.StudentName1_Label.TabIndex = 4
        Me.StudentName1_Label.Text = "Όνομα μαθητή"
        '
        'NamesPanel
        '
        Me.NamesPanel.AutoScroll = True
        Me.NamesPanel.BackColor = System.Drawing.Color.Transparent
        Me.NamesPanel.Controls.Add(Me.AddRow)
        Me.NamesPanel.Controls.Add(Me.StudentName1_Label)
        Me.NamesPanel.Controls.Add(Me.StudentContact1)
        Me.NamesPanel.Controls.Add(Me.StudentSurname1_Label)
        Me.NamesPanel.Controls.Add(Me.StudentContact1_Label)
        Me.NamesPanel.Controls.Add(Me.StudentName1)
        Me.NamesPanel.Controls.Add(Me.StudentSurname1)
        Me.NamesPanel.Location = New System.Drawing.Point(12, 12)
        Me.NamesPanel.Name = "NamesPanel"
        Me.NamesPanel.Size = New System.Drawing.Size(688, 455)
        Me.NamesPanel.TabIndex = 0
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(579, 500)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(99, 43)
        Me.OkButton.TabIndex = 1
        Me.OkButton.Text = "Εντάξει"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'AddRow
        '
        Me.AddRow.Location = New System.Drawing.Point(17, 74)
        Me.AddRow.Name = "AddRow"
        Me.AddRow.Size = New System.Drawing.Size(28, 30)
        Me.AddRow.TabIndex = 3
        Me.AddRow.Text = "+"
        Me.AddRow.UseVisualStyleBackColor = True
        '
        'MultipleStudentsForm
        '
        Me.ClientSize = New System.Drawing.Size(702, 555)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.NamesPanel)
        Me.Name = "MultipleStudentsForm"
        Me.Text = "Εισαγωγή πολλαπλών ονομάτων"
        Me.NamesPanel.ResumeLayout(False)
        Me.NamesPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents StudentContact1 As TextBox
    Friend WithEvents StudentContact1_Label As Label
    Friend WithEvents StudentSurname1 As TextBox
    Friend WithEvents StudentName1 As TextBox
    Friend WithEvents StudentSurname1_Label As Label
    Friend WithEvents StudentName1_Label As Label
    Friend WithEvents NamesPanel As Panel
    Friend WithEvents AddRow As Button
    Friend WithEvents OkButton As Button
End Class
