<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StudentActivitiesToCorrect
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
        Me.ActivitiesGrid = New System.Windows.Forms.DataGridView()
        Me.CorrectButton = New System.Windows.Forms.Button()
        CType(Me.ActivitiesGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ActivitiesGrid
        '
        Me.ActivitiesGrid.AllowUserToAddRows = False
        Me.ActivitiesGrid.AllowUserToDeleteRows = False
        Me.ActivitiesGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ActivitiesGrid.Location = New System.Drawing.Point(12, 12)
        Me.ActivitiesGrid.MultiSelect = False
        Me.ActivitiesGrid.Name = "ActivitiesGrid"
        Me.ActivitiesGrid.ReadOnly = True
        Me.ActivitiesGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ActivitiesGrid.Size = New System.Drawing.Size(860, 480)
        Me.ActivitiesGrid.TabIndex = 0
        '
        'CorrectButton
        '
        Me.CorrectButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CorrectButton.Location = New System.Drawing.Point(732, 504)
        Me.CorrectButton.Name = "CorrectButton"
        Me.CorrectButton.Size = New System.Drawing.Size(140, 36)
        Me.CorrectButton.TabIndex = 1
        Me.CorrectButton.Text = "Βαθμολόγηση"
        Me.CorrectButton.UseVisualStyleBackColor = True
        '
        'StudentActivitiesToCorrect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 552)
        Me.Controls.Add(Me.CorrectButton)
        Me.Controls.Add(Me.ActivitiesGrid)
        Me.Font = New System.Drawing.Font("Calibri", 11.25!)
        Me.Name = "StudentActivitiesToCorrect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Δραστηριότητες για βαθμολόγηση"
        CType(Me.ActivitiesGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ActivitiesGrid As System.Windows.Forms.DataGridView
    Friend WithEvents CorrectButton As System.Windows.Forms.Button
End Class
