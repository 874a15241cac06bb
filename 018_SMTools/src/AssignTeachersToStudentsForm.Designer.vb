Imports frmTools

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AssignTeachersToStudentsForm
    Inherits BaseResizerForm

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.UsersList = New selleZo.UsersListSelector()
        Me.AttachTeachers = New System.Windows.Forms.Button()
        Me.CancelAttachTeachers = New System.Windows.Forms.Button()
        Me.ExcludeFromTeachers = New System.Windows.Forms.Button()
        Me.CancelExcludeFromTeachers = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'UsersList
        '
        Me.UsersList.BackColor = System.Drawing.Color.Transparent
        Me.UsersList.DataDisplayMember = Nothing
        Me.UsersList.DataValueMember = Nothing
        Me.UsersList.DeleteButtonVisible = True
        Me.UsersList.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.UsersList.Location = New System.Drawing.Point(12, 12)
        Me.UsersList.Name = "UsersList"
        Me.UsersList.NewButtonVisible = True
        Me.UsersList.Size = New System.Drawing.Size(474, 514)
        Me.UsersList.TabIndex = 0
        '
        'AttachTeachers
        '
        Me.AttachTeachers.Location = New System.Drawing.Point(518, 19)
        Me.AttachTeachers.Name = "AttachTeachers"
        Me.AttachTeachers.Size = New System.Drawing.Size(186, 39)
        Me.AttachTeachers.TabIndex = 1
        Me.AttachTeachers.Text = "Σύνδεση"
        Me.AttachTeachers.UseVisualStyleBackColor = True
        '
        'CancelAttachTeachers
        '
        Me.CancelAttachTeachers.Location = New System.Drawing.Point(518, 73)
        Me.CancelAttachTeachers.Name = "CancelAttachTeachers"
        Me.CancelAttachTeachers.Size = New System.Drawing.Size(186, 39)
        Me.CancelAttachTeachers.TabIndex = 2
        Me.CancelAttachTeachers.Text = "Ακύρωση σύνδεσης"
        Me.CancelAttachTeachers.UseVisualStyleBackColor = True
        '
        'ExcludeFromTeachers
        '
        Me.ExcludeFromTeachers.Enabled = False
        Me.ExcludeFromTeachers.Location = New System.Drawing.Point(518, 170)
        Me.ExcludeFromTeachers.Name = "ExcludeFromTeachers"
        Me.ExcludeFromTeachers.Size = New System.Drawing.Size(186, 39)
        Me.ExcludeFromTeachers.TabIndex = 3
        Me.ExcludeFromTeachers.Text = "Εξαίρεση"
        Me.ExcludeFromTeachers.UseVisualStyleBackColor = True
        '
        'CancelExcludeFromTeachers
        '
        Me.CancelExcludeFromTeachers.Enabled = False
        Me.CancelExcludeFromTeachers.Location = New System.Drawing.Point(518, 215)
        Me.CancelExcludeFromTeachers.Name = "CancelExcludeFromTeachers"
        Me.CancelExcludeFromTeachers.Size = New System.Drawing.Size(186, 39)
        Me.CancelExcludeFromTeachers.TabIndex = 4
        Me.CancelExcludeFromTeachers.Text = "Ακύρωση εξαίρεσης"
        Me.CancelExcludeFromTeachers.UseVisualStyleBackColor = True
        '
        'AssignTeachersToStudentsForm
        '
        Me.ClientSize = New System.Drawing.Size(1360, 742)
        Me.Controls.Add(Me.CancelExcludeFromTeachers)
        Me.Controls.Add(Me.ExcludeFromTeachers)
        Me.Controls.Add(Me.CancelAttachTeachers)
        Me.Controls.Add(Me.AttachTeachers)
        Me.Controls.Add(Me.UsersList)
        Me.Name = "AssignTeachersToStudentsForm"
        Me.Text = "Ανάθεση μαθητών σε καθηγητές ή χρήστες του global manager"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UsersList As selleZo.UsersListSelector
    Friend WithEvents AttachTeachers As System.Windows.Forms.Button
    Friend WithEvents CancelAttachTeachers As System.Windows.Forms.Button
    Friend WithEvents ExcludeFromTeachers As System.Windows.Forms.Button
    Friend WithEvents CancelExcludeFromTeachers As System.Windows.Forms.Button
End Class
