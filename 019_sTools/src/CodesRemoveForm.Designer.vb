<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CodesRemoveForm
    Inherits Telerik.WinControls.UI.RadForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CodesRemoveForm))
        Me.CodesInstalledRadCheckedListBox = New Telerik.WinControls.UI.RadCheckedListBox()
        Me.RadLabel1 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel2 = New Telerik.WinControls.UI.RadLabel()
        Me.RemoveCodesButton = New Telerik.WinControls.UI.RadButton()
        Me.Windows8Theme1 = New Telerik.WinControls.Themes.Windows8Theme()
        CType(Me.CodesInstalledRadCheckedListBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RemoveCodesButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CodesInstalledRadCheckedListBox
        '
        Me.CodesInstalledRadCheckedListBox.Location = New System.Drawing.Point(12, 45)
        Me.CodesInstalledRadCheckedListBox.Name = "CodesInstalledRadCheckedListBox"
        Me.CodesInstalledRadCheckedListBox.Size = New System.Drawing.Size(447, 182)
        Me.CodesInstalledRadCheckedListBox.TabIndex = 0
        Me.CodesInstalledRadCheckedListBox.Text = "RadCheckedListBox1"
        '
        'RadLabel1
        '
        Me.RadLabel1.Location = New System.Drawing.Point(12, 21)
        Me.RadLabel1.Name = "RadLabel1"
        Me.RadLabel1.Size = New System.Drawing.Size(286, 18)
        Me.RadLabel1.TabIndex = 1
        Me.RadLabel1.Text = "Επιλέξτε τον/τους κωδικούς που θέλετε να αφαιρέσετε"
        '
        'RadLabel2
        '
        Me.RadLabel2.AutoSize = False
        Me.RadLabel2.Location = New System.Drawing.Point(12, 263)
        Me.RadLabel2.Name = "RadLabel2"
        Me.RadLabel2.Size = New System.Drawing.Size(447, 66)
        Me.RadLabel2.TabIndex = 2
        Me.RadLabel2.Text = resources.GetString("RadLabel2.Text")
        '
        'RemoveCodesButton
        '
        Me.RemoveCodesButton.Location = New System.Drawing.Point(12, 233)
        Me.RemoveCodesButton.Name = "RemoveCodesButton"
        Me.RemoveCodesButton.Size = New System.Drawing.Size(119, 24)
        Me.RemoveCodesButton.TabIndex = 3
        Me.RemoveCodesButton.Text = "Αφαίρεση"
        '
        'CodesRemoveForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(471, 341)
        Me.Controls.Add(Me.RemoveCodesButton)
        Me.Controls.Add(Me.RadLabel2)
        Me.Controls.Add(Me.RadLabel1)
        Me.Controls.Add(Me.CodesInstalledRadCheckedListBox)
        Me.Name = "CodesRemoveForm"
        Me.RootElement.ApplyShapeToControl = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Αφαίρεση κωδικών από αυτόν τον υπολογιστή"
        Me.ThemeName = "Windows8"
        CType(Me.CodesInstalledRadCheckedListBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RemoveCodesButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CodesInstalledRadCheckedListBox As Telerik.WinControls.UI.RadCheckedListBox
    Friend WithEvents RadLabel1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel2 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RemoveCodesButton As Telerik.WinControls.UI.RadButton
    Friend WithEvents Windows8Theme1 As Telerik.WinControls.Themes.Windows8Theme
End Class
