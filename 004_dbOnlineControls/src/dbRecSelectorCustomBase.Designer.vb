<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dbRecSelectorCustomBase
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
        SearchText = New TextBox()
        SearchButton = New Button()
        DeleteRecord = New Button()
        NewRecord = New Button()
        SuspendLayout()
        ' 
        ' SearchText
        ' 
        SearchText.Location = New Point(3, 48)
        SearchText.Name = "SearchText"
        SearchText.Size = New Size(343, 30)
        SearchText.TabIndex = 4
        SearchText.Visible = False
        ' 
        ' SearchButton
        ' 
        SearchButton.FlatAppearance.BorderSize = 0
        SearchButton.FlatStyle = FlatStyle.Flat
        SearchButton.Image = My.Resources.Resources.searchList
        SearchButton.Location = New Point(352, 47)
        SearchButton.Name = "SearchButton"
        SearchButton.Size = New Size(40, 30)
        SearchButton.TabIndex = 5
        SearchButton.UseVisualStyleBackColor = True
        SearchButton.Visible = False
        ' 
        ' DeleteRecord
        ' 
        DeleteRecord.FlatAppearance.BorderSize = 0
        DeleteRecord.FlatStyle = FlatStyle.Flat
        DeleteRecord.Image = My.Resources.Resources.delete_record
        DeleteRecord.Location = New Point(431, 3)
        DeleteRecord.Name = "DeleteRecord"
        DeleteRecord.Size = New Size(40, 39)
        DeleteRecord.TabIndex = 3
        DeleteRecord.UseVisualStyleBackColor = True
        ' 
        ' NewRecord
        ' 
        NewRecord.FlatAppearance.BorderSize = 0
        NewRecord.FlatStyle = FlatStyle.Flat
        NewRecord.Image = My.Resources.Resources.add_record
        NewRecord.Location = New Point(3, 3)
        NewRecord.Name = "NewRecord"
        NewRecord.Size = New Size(40, 39)
        NewRecord.TabIndex = 2
        NewRecord.UseVisualStyleBackColor = True
        ' 
        ' dbRecSelectorCustomBase
        ' 
        AutoScaleMode = AutoScaleMode.None
        BackColor = Color.Transparent
        Controls.Add(SearchButton)
        Controls.Add(SearchText)
        Controls.Add(DeleteRecord)
        Controls.Add(NewRecord)
        DoubleBuffered = True
        Font = New Font("Calibri", 14F, FontStyle.Regular, GraphicsUnit.Point, CByte(161))
        Name = "dbRecSelectorCustomBase"
        Size = New Size(474, 514)
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Protected Friend WithEvents NewRecord As Button
    Protected Friend WithEvents DeleteRecord As Button
    Protected Friend WithEvents SearchButton As Button
    Protected Friend WithEvents SearchText As TextBox

End Class
