Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NortevelGrUserNamesMover
    Inherits Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NortevelGrUserNamesMover))
        Me.XangrUsernames = New System.Windows.Forms.DataGridView()
        Me.ActiveNortevelGrUsernames = New System.Windows.Forms.Button()
        Me.UsernamesContaining = New System.Windows.Forms.Button()
        Me.UsernamePart = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UserNamesWithHoursToGo = New System.Windows.Forms.Button()
        Me.StartMoving = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.KentroID = New System.Windows.Forms.TextBox()
        Me.UsernamesKentrou = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.DeactivateSelected = New System.Windows.Forms.Button()
        Me.UsernameToBeDeactivated = New System.Windows.Forms.Button()
        Me.DeActivateSelectedAlreadyMoved = New System.Windows.Forms.Button()
        CType(Me.XangrUsernames, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'XangrUsernames
        '
        Me.XangrUsernames.AllowUserToAddRows = False
        Me.XangrUsernames.AllowUserToDeleteRows = False
        Me.XangrUsernames.AllowUserToOrderColumns = True
        Me.XangrUsernames.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.XangrUsernames.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.XangrUsernames.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.XangrUsernames.Location = New System.Drawing.Point(307, 76)
        Me.XangrUsernames.Margin = New System.Windows.Forms.Padding(4)
        Me.XangrUsernames.Name = "XangrUsernames"
        Me.XangrUsernames.ReadOnly = True
        Me.XangrUsernames.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.XangrUsernames.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.XangrUsernames.Size = New System.Drawing.Size(954, 463)
        Me.XangrUsernames.TabIndex = 0
        '
        'ActiveNortevelGrUsernames
        '
        Me.ActiveNortevelGrUsernames.Location = New System.Drawing.Point(7, 174)
        Me.ActiveNortevelGrUsernames.Margin = New System.Windows.Forms.Padding(4)
        Me.ActiveNortevelGrUsernames.Name = "ActiveNortevelGrUsernames"
        Me.ActiveNortevelGrUsernames.Size = New System.Drawing.Size(278, 51)
        Me.ActiveNortevelGrUsernames.TabIndex = 1
        Me.ActiveNortevelGrUsernames.Text = "Ενεργά usernames στον old-server.example"
        Me.ActiveNortevelGrUsernames.UseVisualStyleBackColor = True
        '
        'UsernamesContaining
        '
        Me.UsernamesContaining.Image = CType(resources.GetObject("UsernamesContaining.Image"), System.Drawing.Image)
        Me.UsernamesContaining.Location = New System.Drawing.Point(234, 229)
        Me.UsernamesContaining.Name = "UsernamesContaining"
        Me.UsernamesContaining.Size = New System.Drawing.Size(51, 52)
        Me.UsernamesContaining.TabIndex = 2
        Me.UsernamesContaining.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.UsernamesContaining.UseVisualStyleBackColor = True
        '
        'UsernamePart
        '
        Me.UsernamePart.Location = New System.Drawing.Point(7, 254)
        Me.UsernamePart.Name = "UsernamePart"
        Me.UsernamePart.Size = New System.Drawing.Size(225, 27)
        Me.UsernamePart.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 229)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(182, 19)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Usernames που περιέχουν"
        '
        'UserNamesWithHoursToGo
        '
        Me.UserNamesWithHoursToGo.Location = New System.Drawing.Point(7, 299)
        Me.UserNamesWithHoursToGo.Margin = New System.Windows.Forms.Padding(4)
        Me.UserNamesWithHoursToGo.Name = "UserNamesWithHoursToGo"
        Me.UserNamesWithHoursToGo.Size = New System.Drawing.Size(278, 50)
        Me.UserNamesWithHoursToGo.TabIndex = 5
        Me.UserNamesWithHoursToGo.Text = "Usernames στον old-server.example που δεν έχουν τελειώσει οι ώρες τους"
        Me.UserNamesWithHoursToGo.UseVisualStyleBackColor = True
        '
        'StartMoving
        '
        Me.StartMoving.Location = New System.Drawing.Point(1079, 546)
        Me.StartMoving.Name = "StartMoving"
        Me.StartMoving.Size = New System.Drawing.Size(182, 55)
        Me.StartMoving.TabIndex = 6
        Me.StartMoving.Text = "Μεταφορά των επιλεγμένων"
        Me.StartMoving.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 363)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(165, 19)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Usernames του κέντρου"
        '
        'KentroID
        '
        Me.KentroID.Location = New System.Drawing.Point(7, 388)
        Me.KentroID.Name = "KentroID"
        Me.KentroID.Size = New System.Drawing.Size(225, 27)
        Me.KentroID.TabIndex = 8
        '
        'UsernamesKentrou
        '
        Me.UsernamesKentrou.Image = CType(resources.GetObject("UsernamesKentrou.Image"), System.Drawing.Image)
        Me.UsernamesKentrou.Location = New System.Drawing.Point(234, 363)
        Me.UsernamesKentrou.Name = "UsernamesKentrou"
        Me.UsernamesKentrou.Size = New System.Drawing.Size(51, 52)
        Me.UsernamesKentrou.TabIndex = 7
        Me.UsernamesKentrou.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.UsernamesKentrou.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.MoveStudents
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(142, 155)
        Me.PictureBox1.TabIndex = 10
        Me.PictureBox1.TabStop = False
        '
        'DeactivateSelected
        '
        Me.DeactivateSelected.Location = New System.Drawing.Point(891, 546)
        Me.DeactivateSelected.Name = "DeactivateSelected"
        Me.DeactivateSelected.Size = New System.Drawing.Size(182, 55)
        Me.DeactivateSelected.TabIndex = 11
        Me.DeactivateSelected.Text = "Απενεργοποίηση των επιλεγμένων"
        Me.DeactivateSelected.UseVisualStyleBackColor = True
        '
        'UsernameToBeDeactivated
        '
        Me.UsernameToBeDeactivated.Location = New System.Drawing.Point(7, 422)
        Me.UsernameToBeDeactivated.Margin = New System.Windows.Forms.Padding(4)
        Me.UsernameToBeDeactivated.Name = "UsernameToBeDeactivated"
        Me.UsernameToBeDeactivated.Size = New System.Drawing.Size(278, 71)
        Me.UsernameToBeDeactivated.TabIndex = 12
        Me.UsernameToBeDeactivated.Text = "Usernames στον old-server.example που έχουν μεταφερθεί και πρέπει ν' απενεργοποιηθούν"
        Me.UsernameToBeDeactivated.UseVisualStyleBackColor = True
        '
        'DeActivateSelectedAlreadyMoved
        '
        Me.DeActivateSelectedAlreadyMoved.Location = New System.Drawing.Point(636, 546)
        Me.DeActivateSelectedAlreadyMoved.Name = "DeActivateSelectedAlreadyMoved"
        Me.DeActivateSelectedAlreadyMoved.Size = New System.Drawing.Size(249, 55)
        Me.DeActivateSelectedAlreadyMoved.TabIndex = 13
        Me.DeActivateSelectedAlreadyMoved.Text = "Απενεργοποίηση των επιλεγμένων που έχουν μετακινηθεί"
        Me.DeActivateSelectedAlreadyMoved.UseVisualStyleBackColor = True
        '
        'NortevelGrUserNamesMover
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1274, 631)
        Me.Controls.Add(Me.DeActivateSelectedAlreadyMoved)
        Me.Controls.Add(Me.UsernameToBeDeactivated)
        Me.Controls.Add(Me.DeactivateSelected)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.KentroID)
        Me.Controls.Add(Me.UsernamesKentrou)
        Me.Controls.Add(Me.StartMoving)
        Me.Controls.Add(Me.UserNamesWithHoursToGo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.UsernamePart)
        Me.Controls.Add(Me.UsernamesContaining)
        Me.Controls.Add(Me.ActiveNortevelGrUsernames)
        Me.Controls.Add(Me.XangrUsernames)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "NortevelGrUserNamesMover"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Μετακίνηση μαθητών από τον παλιό server (old-server.example) στον καινούργιο (new-server.example)"
        CType(Me.XangrUsernames, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents XangrUsernames As DataGridView
    Friend WithEvents ActiveNortevelGrUsernames As Button
    Friend WithEvents UsernamesContaining As Button
    Friend WithEvents UsernamePart As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents UserNamesWithHoursToGo As Button
    Friend WithEvents StartMoving As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents KentroID As TextBox
    Friend WithEvents UsernamesKentrou As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents DeactivateSelected As Button
    Friend WithEvents UsernameToBeDeactivated As Button
    Friend WithEvents DeActivateSelectedAlreadyMoved As Button
End Class
