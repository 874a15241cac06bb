<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class dbSingleRecCustomBase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dbSingleRecCustomBase))
        RevertAndClose = New Button()
        SaveAndClose = New Button()
        SaveRecord = New Button()
        RevertChanges = New Button()
        SuspendLayout()
        ' 
        ' RevertAndClose
        ' 
        RevertAndClose.FlatAppearance.BorderSize = 0
        RevertAndClose.FlatStyle = FlatStyle.Flat
        RevertAndClose.Image = My.Resources.Resources.RevertAndExit
        RevertAndClose.Location = New Point(289, 3)
        RevertAndClose.Name = "RevertAndClose"
        RevertAndClose.Size = New Size(40, 39)
        RevertAndClose.TabIndex = 3
        RevertAndClose.UseVisualStyleBackColor = True
        ' 
        ' SaveAndClose
        ' 
        SaveAndClose.FlatAppearance.BorderSize = 0
        SaveAndClose.FlatStyle = FlatStyle.Flat
        SaveAndClose.Image = CType(resources.GetObject("SaveAndClose.Image"), Image)
        SaveAndClose.Location = New Point(243, 3)
        SaveAndClose.Name = "SaveAndClose"
        SaveAndClose.Size = New Size(40, 39)
        SaveAndClose.TabIndex = 2
        SaveAndClose.UseVisualStyleBackColor = True
        ' 
        ' SaveRecord
        ' 
        SaveRecord.FlatAppearance.BorderSize = 0
        SaveRecord.FlatStyle = FlatStyle.Flat
        SaveRecord.Image = My.Resources.Resources.save_smalldisk
        SaveRecord.Location = New Point(-7, 10)
        SaveRecord.Name = "SaveRecord"
        SaveRecord.Size = New Size(40, 39)
        SaveRecord.TabIndex = 1
        SaveRecord.UseVisualStyleBackColor = True
        ' 
        ' RevertChanges
        ' 
        RevertChanges.FlatAppearance.BorderSize = 0
        RevertChanges.FlatStyle = FlatStyle.Flat
        RevertChanges.Image = My.Resources.Resources.revert_changes
        RevertChanges.Location = New Point(39, 10)
        RevertChanges.Name = "RevertChanges"
        RevertChanges.Size = New Size(32, 32)
        RevertChanges.TabIndex = 0
        RevertChanges.UseVisualStyleBackColor = True
        ' 
        ' dbSingleRecCustomBase
        ' 
        AutoScaleMode = AutoScaleMode.None
        BackColor = Color.Transparent
        Controls.Add(RevertAndClose)
        Controls.Add(SaveAndClose)
        Controls.Add(SaveRecord)
        Controls.Add(RevertChanges)
        DoubleBuffered = True
        Font = New Font("Calibri", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(161))
        Name = "dbSingleRecCustomBase"
        Size = New Size(340, 402)
        ResumeLayout(False)
    End Sub
    Protected Friend WithEvents RevertChanges As Button
    Protected Friend WithEvents SaveRecord As Button
    Protected Friend WithEvents SaveAndClose As Button
    Protected Friend WithEvents RevertAndClose As Button


End Class
