<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SingleGlobalManagerUserEditCreateRec
    Inherits dbOnlineControls.dbSingleRecCustomBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.IDLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LastName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FirstName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Username = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Password = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Phone = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.email = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.DeactivationReason = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'IDLabel
        '
        Me.IDLabel.Location = New System.Drawing.Point(77, 10)
        Me.IDLabel.Name = "IDLabel"
        Me.IDLabel.Size = New System.Drawing.Size(134, 36)
        Me.IDLabel.TabIndex = 5
        Me.IDLabel.Text = "ID"
        Me.IDLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Επώνυμο"
        '
        'LastName
        '
        Me.LastName.Location = New System.Drawing.Point(7, 82)
        Me.LastName.Name = "LastName"
        Me.LastName.Size = New System.Drawing.Size(400, 27)
        Me.LastName.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 122)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Όνομα"
        '
        'FirstName
        '
        Me.FirstName.Location = New System.Drawing.Point(7, 144)
        Me.FirstName.Name = "FirstName"
        Me.FirstName.Size = New System.Drawing.Size(400, 27)
        Me.FirstName.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 184)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Όνομα χρήστη"
        '
        'Username
        '
        Me.Username.Location = New System.Drawing.Point(7, 206)
        Me.Username.Name = "Username"
        Me.Username.Size = New System.Drawing.Size(400, 27)
        Me.Username.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 246)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Κωδικός"
        '
        'Password
        '
        Me.Password.Location = New System.Drawing.Point(7, 268)
        Me.Password.Name = "Password"
        Me.Password.Size = New System.Drawing.Size(400, 27)
        Me.Password.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 308)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Τηλέφωνο"
        '
        'Phone
        '
        Me.Phone.Location = New System.Drawing.Point(7, 330)
        Me.Phone.Name = "Phone"
        Me.Phone.Size = New System.Drawing.Size(400, 27)
        Me.Phone.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 370)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "email"
        '
        'email
        '
        Me.email.Location = New System.Drawing.Point(7, 392)
        Me.email.Name = "email"
        Me.email.Size = New System.Drawing.Size(400, 27)
        Me.email.TabIndex = 17
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 432)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Λόγος απενεργοποίησης"
        '
        'DeactivationReason
        '
        Me.DeactivationReason.Location = New System.Drawing.Point(7, 454)
        Me.DeactivationReason.Name = "DeactivationReason"
        Me.DeactivationReason.Size = New System.Drawing.Size(400, 27)
        Me.DeactivationReason.TabIndex = 19
        '
        'SingleGlobalManagerUserEditCreateRec
        '
        Me.Controls.Add(Me.DeactivationReason)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.email)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Phone)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Password)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Username)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.FirstName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LastName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.IDLabel)
        Me.Name = "SingleGlobalManagerUserEditCreateRec"
        Me.Size = New System.Drawing.Size(479, 588)
        Me.Controls.SetChildIndex(Me.IDLabel, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.LastName, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.FirstName, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Username, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Password, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.Phone, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.email, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.DeactivationReason, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents IDLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LastName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FirstName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Username As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Password As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Phone As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents email As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents DeactivationReason As System.Windows.Forms.TextBox

End Class
