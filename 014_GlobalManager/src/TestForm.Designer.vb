<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestForm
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.StudentOrder = New System.Windows.Forms.Button()
        Me.OrderCodeButton = New System.Windows.Forms.Button()
        Me.OrderActivateButton = New System.Windows.Forms.Button()
        Me.ShowOrder = New System.Windows.Forms.Button()
        Me.OrderID = New System.Windows.Forms.TextBox()
        Me.OrderControl = New OrdTools.SingleOrderEditCreateRec()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(23, 174)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(241, 29)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Καταχώρηση πληρωμής από τον πελάτη"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(23, 209)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(241, 29)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Επιβεβαίωση πληρωμής από gartanix"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(23, 12)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(241, 29)
        Me.Button3.TabIndex = 3
        Me.Button3.Text = "Παραγγελία προπληρωμένου πακέτου"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'StudentOrder
        '
        Me.StudentOrder.Location = New System.Drawing.Point(23, 82)
        Me.StudentOrder.Name = "StudentOrder"
        Me.StudentOrder.Size = New System.Drawing.Size(241, 29)
        Me.StudentOrder.TabIndex = 4
        Me.StudentOrder.Text = "Παραγγελία μαθητή"
        Me.StudentOrder.UseVisualStyleBackColor = True
        '
        'OrderCodeButton
        '
        Me.OrderCodeButton.Location = New System.Drawing.Point(23, 47)
        Me.OrderCodeButton.Name = "OrderCodeButton"
        Me.OrderCodeButton.Size = New System.Drawing.Size(241, 29)
        Me.OrderCodeButton.TabIndex = 5
        Me.OrderCodeButton.Text = "Παραγγελία κωδικού"
        Me.OrderCodeButton.UseVisualStyleBackColor = True
        '
        'OrderActivateButton
        '
        Me.OrderActivateButton.Location = New System.Drawing.Point(301, 14)
        Me.OrderActivateButton.Name = "OrderActivateButton"
        Me.OrderActivateButton.Size = New System.Drawing.Size(123, 53)
        Me.OrderActivateButton.TabIndex = 6
        Me.OrderActivateButton.Text = "Ενεργοποίηση συστήματος παραγγελιοληψίας"
        Me.OrderActivateButton.UseVisualStyleBackColor = True
        '
        'ShowOrder
        '
        Me.ShowOrder.Location = New System.Drawing.Point(407, 156)
        Me.ShowOrder.Name = "ShowOrder"
        Me.ShowOrder.Size = New System.Drawing.Size(20, 25)
        Me.ShowOrder.TabIndex = 8
        Me.ShowOrder.Text = "O"
        Me.ShowOrder.UseVisualStyleBackColor = True
        '
        'OrderID
        '
        Me.OrderID.Location = New System.Drawing.Point(301, 159)
        Me.OrderID.Name = "OrderID"
        Me.OrderID.Size = New System.Drawing.Size(100, 20)
        Me.OrderID.TabIndex = 9
        Me.OrderID.Text = "211"
        '
        'OrderControl
        '
        Me.OrderControl.AutoScroll = True
        Me.OrderControl.BackColor = System.Drawing.Color.Transparent
        Me.OrderControl.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.OrderControl.InitRec = Nothing
        Me.OrderControl.IsDirty = False
        Me.OrderControl.Location = New System.Drawing.Point(450, 20)
        Me.OrderControl.Name = "OrderControl"
        Me.OrderControl.Size = New System.Drawing.Size(349, 322)
        Me.OrderControl.TabIndex = 7
        '
        'TestForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(823, 368)
        Me.Controls.Add(Me.OrderID)
        Me.Controls.Add(Me.ShowOrder)
        Me.Controls.Add(Me.OrderControl)
        Me.Controls.Add(Me.OrderActivateButton)
        Me.Controls.Add(Me.OrderCodeButton)
        Me.Controls.Add(Me.StudentOrder)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Name = "TestForm"
        Me.Text = "TestForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents StudentOrder As Button
    Friend WithEvents OrderCodeButton As Button
    Friend WithEvents OrderActivateButton As Button
    Friend WithEvents OrderControl As OrdTools.SingleOrderEditCreateRec
    Friend WithEvents ShowOrder As Button
    Friend WithEvents OrderID As TextBox
End Class
