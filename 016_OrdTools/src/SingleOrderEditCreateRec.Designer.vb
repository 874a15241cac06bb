<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SingleOrderEditCreateRec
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.OrderExecuted = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CreditUsed = New System.Windows.Forms.CheckBox()
        Me.InvoiceNeeded = New System.Windows.Forms.CheckBox()
        Me.InvoiceIssued = New System.Windows.Forms.CheckBox()
        Me.InvoiceDetails = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.OrderTitle = New System.Windows.Forms.TextBox()
        Me.cboClientID = New System.Windows.Forms.TextBox()
        Me.OrderPlacedDT = New System.Windows.Forms.DateTimePicker()
        Me.NetSum = New System.Windows.Forms.NumericUpDown()
        Me.FPA = New System.Windows.Forms.NumericUpDown()
        Me.OrderStatus = New System.Windows.Forms.ComboBox()
        Me.OrderActivatedDT = New System.Windows.Forms.DateTimePicker()
        Me.ValidUntilDT = New System.Windows.Forms.DateTimePicker()
        Me.PaidInTotalDT = New System.Windows.Forms.DateTimePicker()
        Me.OrderNotes = New System.Windows.Forms.TextBox()
        Me.OrderCancelled = New System.Windows.Forms.CheckBox()
        CType(Me.NetSum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FPA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RevertChanges
        '
        Me.RevertChanges.FlatAppearance.BorderSize = 0
        '
        'SaveRecord
        '
        Me.SaveRecord.FlatAppearance.BorderSize = 0
        '
        'SaveAndClose
        '
        Me.SaveAndClose.FlatAppearance.BorderSize = 0
        Me.SaveAndClose.Location = New System.Drawing.Point(234, 7)
        '
        'RevertAndClose
        '
        Me.RevertAndClose.FlatAppearance.BorderSize = 0
        Me.RevertAndClose.Location = New System.Drawing.Point(280, 7)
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
        Me.Label1.Location = New System.Drawing.Point(3, 105)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 19)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Πελάτης"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 151)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(211, 19)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Ημ. Τοποθέτησης παραγγελίας"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 202)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 19)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Καθαρό ποσό"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 254)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 19)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Συντελεστής ΦΠΑ"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 306)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(156, 19)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Κατάσταση πληρωμής"
        '
        'OrderExecuted
        '
        Me.OrderExecuted.AutoSize = True
        Me.OrderExecuted.Location = New System.Drawing.Point(7, 355)
        Me.OrderExecuted.Name = "OrderExecuted"
        Me.OrderExecuted.Size = New System.Drawing.Size(125, 23)
        Me.OrderExecuted.TabIndex = 12
        Me.OrderExecuted.Text = "Έχει εκτελεστεί"
        Me.OrderExecuted.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 381)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(192, 19)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Ημερομηνία ενεργοποίησης"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 433)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(171, 19)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Προσωρινά ενεργή μέχρι"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 485)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(207, 19)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Ημ. ολοκληρωτικής πληρωμής"
        '
        'CreditUsed
        '
        Me.CreditUsed.AutoSize = True
        Me.CreditUsed.Location = New System.Drawing.Point(7, 540)
        Me.CreditUsed.Name = "CreditUsed"
        Me.CreditUsed.Size = New System.Drawing.Size(244, 23)
        Me.CreditUsed.TabIndex = 16
        Me.CreditUsed.Text = "Πληρωμή με πιστωτικό υπόλοιπο"
        Me.CreditUsed.UseVisualStyleBackColor = True
        '
        'InvoiceNeeded
        '
        Me.InvoiceNeeded.AutoSize = True
        Me.InvoiceNeeded.Location = New System.Drawing.Point(7, 569)
        Me.InvoiceNeeded.Name = "InvoiceNeeded"
        Me.InvoiceNeeded.Size = New System.Drawing.Size(160, 23)
        Me.InvoiceNeeded.TabIndex = 17
        Me.InvoiceNeeded.Text = "Απαιτείται τιμολόγιο"
        Me.InvoiceNeeded.UseVisualStyleBackColor = True
        '
        'InvoiceIssued
        '
        Me.InvoiceIssued.AutoSize = True
        Me.InvoiceIssued.Location = New System.Drawing.Point(7, 598)
        Me.InvoiceIssued.Name = "InvoiceIssued"
        Me.InvoiceIssued.Size = New System.Drawing.Size(156, 23)
        Me.InvoiceIssued.TabIndex = 18
        Me.InvoiceIssued.Text = "Εκδόθηκε τιμολόγιο"
        Me.InvoiceIssued.UseVisualStyleBackColor = True
        '
        'InvoiceDetails
        '
        Me.InvoiceDetails.Location = New System.Drawing.Point(225, 592)
        Me.InvoiceDetails.Name = "InvoiceDetails"
        Me.InvoiceDetails.Size = New System.Drawing.Size(98, 32)
        Me.InvoiceDetails.TabIndex = 19
        Me.InvoiceDetails.Text = "Τιμολόγιο"
        Me.InvoiceDetails.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 59)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(131, 19)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Είδος παραγγελίας"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(3, 627)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(317, 44)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "Σημειώσεις για την παραγγελία (δεν τις βλέπει ο πελάτης)"
        '
        'OrderTitle
        '
        Me.OrderTitle.Enabled = False
        Me.OrderTitle.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.OrderTitle.Location = New System.Drawing.Point(7, 81)
        Me.OrderTitle.Name = "OrderTitle"
        Me.OrderTitle.Size = New System.Drawing.Size(313, 21)
        Me.OrderTitle.TabIndex = 22
        Me.OrderTitle.Text = "είδος παραγγελίας"
        '
        'cboClientID
        '
        Me.cboClientID.Enabled = False
        Me.cboClientID.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.cboClientID.Location = New System.Drawing.Point(7, 127)
        Me.cboClientID.Name = "cboClientID"
        Me.cboClientID.Size = New System.Drawing.Size(313, 21)
        Me.cboClientID.TabIndex = 23
        Me.cboClientID.Text = "πελάτης (αν μπορώ και επωνυμία)"
        '
        'OrderPlacedDT
        '
        Me.OrderPlacedDT.Location = New System.Drawing.Point(7, 172)
        Me.OrderPlacedDT.Name = "OrderPlacedDT"
        Me.OrderPlacedDT.Size = New System.Drawing.Size(313, 27)
        Me.OrderPlacedDT.TabIndex = 24
        '
        'NetSum
        '
        Me.NetSum.DecimalPlaces = 2
        Me.NetSum.Location = New System.Drawing.Point(7, 224)
        Me.NetSum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NetSum.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.NetSum.Name = "NetSum"
        Me.NetSum.Size = New System.Drawing.Size(120, 27)
        Me.NetSum.TabIndex = 25
        '
        'FPA
        '
        Me.FPA.DecimalPlaces = 1
        Me.FPA.Location = New System.Drawing.Point(7, 276)
        Me.FPA.Name = "FPA"
        Me.FPA.Size = New System.Drawing.Size(120, 27)
        Me.FPA.TabIndex = 26
        '
        'OrderStatus
        '
        Me.OrderStatus.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.OrderStatus.FormattingEnabled = True
        Me.OrderStatus.Location = New System.Drawing.Point(7, 328)
        Me.OrderStatus.Name = "OrderStatus"
        Me.OrderStatus.Size = New System.Drawing.Size(313, 21)
        Me.OrderStatus.TabIndex = 27
        '
        'OrderActivatedDT
        '
        Me.OrderActivatedDT.Location = New System.Drawing.Point(7, 403)
        Me.OrderActivatedDT.Name = "OrderActivatedDT"
        Me.OrderActivatedDT.Size = New System.Drawing.Size(313, 27)
        Me.OrderActivatedDT.TabIndex = 28
        '
        'ValidUntilDT
        '
        Me.ValidUntilDT.Location = New System.Drawing.Point(7, 455)
        Me.ValidUntilDT.Name = "ValidUntilDT"
        Me.ValidUntilDT.Size = New System.Drawing.Size(313, 27)
        Me.ValidUntilDT.TabIndex = 29
        '
        'PaidInTotalDT
        '
        Me.PaidInTotalDT.Location = New System.Drawing.Point(7, 507)
        Me.PaidInTotalDT.Name = "PaidInTotalDT"
        Me.PaidInTotalDT.Size = New System.Drawing.Size(313, 27)
        Me.PaidInTotalDT.TabIndex = 30
        '
        'OrderNotes
        '
        Me.OrderNotes.Location = New System.Drawing.Point(7, 675)
        Me.OrderNotes.Multiline = True
        Me.OrderNotes.Name = "OrderNotes"
        Me.OrderNotes.Size = New System.Drawing.Size(313, 155)
        Me.OrderNotes.TabIndex = 31
        '
        'OrderCancelled
        '
        Me.OrderCancelled.AutoSize = True
        Me.OrderCancelled.Location = New System.Drawing.Point(180, 355)
        Me.OrderCancelled.Name = "OrderCancelled"
        Me.OrderCancelled.Size = New System.Drawing.Size(140, 23)
        Me.OrderCancelled.TabIndex = 32
        Me.OrderCancelled.Text = "Είναι ακυρωμένη"
        Me.OrderCancelled.UseVisualStyleBackColor = True
        '
        'SingleOrderEditCreateRec
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.OrderCancelled)
        Me.Controls.Add(Me.OrderNotes)
        Me.Controls.Add(Me.PaidInTotalDT)
        Me.Controls.Add(Me.ValidUntilDT)
        Me.Controls.Add(Me.OrderActivatedDT)
        Me.Controls.Add(Me.OrderStatus)
        Me.Controls.Add(Me.FPA)
        Me.Controls.Add(Me.NetSum)
        Me.Controls.Add(Me.OrderPlacedDT)
        Me.Controls.Add(Me.cboClientID)
        Me.Controls.Add(Me.OrderTitle)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.InvoiceDetails)
        Me.Controls.Add(Me.InvoiceIssued)
        Me.Controls.Add(Me.InvoiceNeeded)
        Me.Controls.Add(Me.CreditUsed)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.OrderExecuted)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.IDLabel)
        Me.Controls.Add(Me.Label1)
        Me.Name = "SingleOrderEditCreateRec"
        Me.Size = New System.Drawing.Size(340, 838)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.IDLabel, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.OrderExecuted, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.CreditUsed, 0)
        Me.Controls.SetChildIndex(Me.InvoiceNeeded, 0)
        Me.Controls.SetChildIndex(Me.InvoiceIssued, 0)
        Me.Controls.SetChildIndex(Me.InvoiceDetails, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.Label10, 0)
        Me.Controls.SetChildIndex(Me.OrderTitle, 0)
        Me.Controls.SetChildIndex(Me.cboClientID, 0)
        Me.Controls.SetChildIndex(Me.OrderPlacedDT, 0)
        Me.Controls.SetChildIndex(Me.NetSum, 0)
        Me.Controls.SetChildIndex(Me.FPA, 0)
        Me.Controls.SetChildIndex(Me.OrderStatus, 0)
        Me.Controls.SetChildIndex(Me.OrderActivatedDT, 0)
        Me.Controls.SetChildIndex(Me.ValidUntilDT, 0)
        Me.Controls.SetChildIndex(Me.PaidInTotalDT, 0)
        Me.Controls.SetChildIndex(Me.OrderNotes, 0)
        Me.Controls.SetChildIndex(Me.RevertAndClose, 0)
        Me.Controls.SetChildIndex(Me.SaveAndClose, 0)
        Me.Controls.SetChildIndex(Me.RevertChanges, 0)
        Me.Controls.SetChildIndex(Me.SaveRecord, 0)
        Me.Controls.SetChildIndex(Me.OrderCancelled, 0)
        CType(Me.NetSum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FPA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents IDLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents OrderExecuted As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CreditUsed As System.Windows.Forms.CheckBox
    Friend WithEvents InvoiceNeeded As System.Windows.Forms.CheckBox
    Friend WithEvents InvoiceIssued As System.Windows.Forms.CheckBox
    Friend WithEvents InvoiceDetails As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents OrderTitle As System.Windows.Forms.TextBox
    Friend WithEvents cboClientID As System.Windows.Forms.TextBox
    Friend WithEvents OrderPlacedDT As System.Windows.Forms.DateTimePicker
    Friend WithEvents NetSum As System.Windows.Forms.NumericUpDown
    Friend WithEvents FPA As System.Windows.Forms.NumericUpDown
    Friend WithEvents OrderStatus As System.Windows.Forms.ComboBox
    Friend WithEvents OrderActivatedDT As System.Windows.Forms.DateTimePicker
    Friend WithEvents ValidUntilDT As System.Windows.Forms.DateTimePicker
    Friend WithEvents PaidInTotalDT As System.Windows.Forms.DateTimePicker
    Friend WithEvents OrderNotes As System.Windows.Forms.TextBox
    Friend WithEvents OrderCancelled As System.Windows.Forms.CheckBox

End Class
