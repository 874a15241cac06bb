<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dbRecSelectorListBox
    Inherits dbOnlineControls.dbRecSelectorCustomBase

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RecordListVB = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RecordList = New Telerik.WinControls.UI.RadListControl()
        CType(Me.RecordList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NewRecord
        '
        Me.NewRecord.FlatAppearance.BorderSize = 0
        '
        'DeleteRecord
        '
        Me.DeleteRecord.FlatAppearance.BorderSize = 0
        Me.DeleteRecord.Location = New System.Drawing.Point(352, 3)
        '
        'SearchButton
        '
        Me.SearchButton.FlatAppearance.BorderSize = 0
        Me.SearchButton.Location = New System.Drawing.Point(352, 53)
        Me.SearchButton.Visible = True
        '
        'SearchText
        '
        Me.SearchText.Location = New System.Drawing.Point(3, 54)
        Me.SearchText.Size = New System.Drawing.Size(343, 27)
        Me.SearchText.Visible = True
        '
        'RecordListVB
        '
        Me.RecordListVB.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RecordListVB.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.RecordListVB.FormattingEnabled = True
        Me.RecordListVB.ItemHeight = 26
        Me.RecordListVB.Location = New System.Drawing.Point(107, 243)
        Me.RecordListVB.Name = "RecordListVB"
        Me.RecordListVB.ScrollAlwaysVisible = True
        Me.RecordListVB.Size = New System.Drawing.Size(285, 234)
        Me.RecordListVB.TabIndex = 4
        Me.RecordListVB.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Calibri", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label1.Location = New System.Drawing.Point(49, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(297, 27)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Τίτλος λίστας"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RecordList
        '
        Me.RecordList.Font = New System.Drawing.Font("Calibri", 15.0!, System.Drawing.FontStyle.Bold)
        Me.RecordList.ItemHeight = 24
        Me.RecordList.Location = New System.Drawing.Point(3, 132)
        Me.RecordList.Name = "RecordList"
        Me.RecordList.Size = New System.Drawing.Size(398, 382)
        Me.RecordList.TabIndex = 7
        Me.RecordList.ThemeName = "ControlDefault"
        '
        'dbRecSelectorListBox
        '
        Me.Controls.Add(Me.RecordList)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RecordListVB)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "dbRecSelectorListBox"
        Me.Size = New System.Drawing.Size(401, 514)
        Me.Controls.SetChildIndex(Me.SearchText, 0)
        Me.Controls.SetChildIndex(Me.SearchButton, 0)
        Me.Controls.SetChildIndex(Me.RecordListVB, 0)
        Me.Controls.SetChildIndex(Me.NewRecord, 0)
        Me.Controls.SetChildIndex(Me.DeleteRecord, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.RecordList, 0)
        CType(Me.RecordList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Protected Friend WithEvents RecordListVB As ListBox
    Protected Friend WithEvents Label1 As Label
    Protected Friend WithEvents RecordList As Telerik.WinControls.UI.RadListControl
End Class
