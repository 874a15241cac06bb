<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UsersListSelector
    Inherits dbOnlineControls.dbRecSelectorListBox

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
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Text = "Χρήστες"
        '
        'NewRecord
        '
        Me.NewRecord.FlatAppearance.BorderSize = 0
        '
        'DeleteRecord
        '
        Me.DeleteRecord.FlatAppearance.BorderSize = 0
        '
        'SearchButton
        '
        Me.SearchButton.FlatAppearance.BorderSize = 0
        '
        'UsersListSelector
        '
        Me.Name = "UsersListSelector"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
