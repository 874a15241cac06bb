Partial Class OrdersPaymentsMonitorForm
    Inherits frmTools.BaseResizerForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.PaymentsList = New System.Windows.Forms.CheckedListBox()
        Me.ConfirmSelectedPayments = New System.Windows.Forms.Button()
        Me.ConfirmedAccuracy = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CancelOrders = New System.Windows.Forms.Button()
        Me.DiscountGroup = New System.Windows.Forms.GroupBox()
        Me.ReverseDiscount = New System.Windows.Forms.CheckBox()
        Me.DiscountPerOrder = New System.Windows.Forms.RadioButton()
        Me.DiscountHole = New System.Windows.Forms.RadioButton()
        Me.DiscountPercentage = New System.Windows.Forms.RadioButton()
        Me.DiscountNum = New System.Windows.Forms.NumericUpDown()
        Me.ApplyDiscountButton = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.DateTimePicker7 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker6 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker5 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker4 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker3 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.NumericUpDown5 = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.ShowOrders = New System.Windows.Forms.Button()
        Me.OrdersTabs = New System.Windows.Forms.TabControl()
        Me.OrdersTabPage = New System.Windows.Forms.TabPage()
        Me.CentersToInclude = New System.Windows.Forms.TextBox()
        Me.CentersFilterOn = New System.Windows.Forms.CheckBox()
        Me.NotCancelledOrders = New System.Windows.Forms.CheckBox()
        Me.CancelledOrders = New System.Windows.Forms.CheckBox()
        Me.toNetSum = New System.Windows.Forms.NumericUpDown()
        Me.fromNetSum = New System.Windows.Forms.NumericUpDown()
        Me.toNetSumLabel = New System.Windows.Forms.Label()
        Me.fromNetSumLabel = New System.Windows.Forms.Label()
        Me.NetSumFilterOn = New System.Windows.Forms.CheckBox()
        Me.OrderNotesToFind = New System.Windows.Forms.TextBox()
        Me.OrderNotesFilterOn = New System.Windows.Forms.CheckBox()
        Me.toOrderPlacedDTLabel = New System.Windows.Forms.Label()
        Me.fromOrderPlacedDTLabel = New System.Windows.Forms.Label()
        Me.toOrderPlacedDate = New System.Windows.Forms.DateTimePicker()
        Me.fromOrderPlacedDate = New System.Windows.Forms.DateTimePicker()
        Me.DatePlacedFilterOn = New System.Windows.Forms.CheckBox()
        Me.NotInvoiceIssued = New System.Windows.Forms.CheckBox()
        Me.InvoiceIssued = New System.Windows.Forms.CheckBox()
        Me.NotInvoiceNeeded = New System.Windows.Forms.CheckBox()
        Me.InvoiceNeeded = New System.Windows.Forms.CheckBox()
        Me.NotPaidWithCredit = New System.Windows.Forms.CheckBox()
        Me.PaidWithCredit = New System.Windows.Forms.CheckBox()
        Me.NotOrderExecuted = New System.Windows.Forms.CheckBox()
        Me.OrderExecuted = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.OrdersList = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.OrdersTypesToInclude = New System.Windows.Forms.CheckedListBox()
        Me.ShowPartPaymentPending = New System.Windows.Forms.CheckBox()
        Me.ShowHolePaymentPending = New System.Windows.Forms.CheckBox()
        Me.ShowHolePaymentDoneButNotConfirmed = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ShowHolePaymentDoneAndConfirmed = New System.Windows.Forms.CheckBox()
        Me.ShowNoCostOrder = New System.Windows.Forms.CheckBox()
        Me.PaymentsTabPage = New System.Windows.Forms.TabPage()
        Me.OrdersFromPaymentsToExcel = New System.Windows.Forms.Button()
        Me.PaymentsCenters = New System.Windows.Forms.TextBox()
        Me.PaymentsCentersFilterOn = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ShowOrdersFromPayments = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OrdersInSelectedPayments = New System.Windows.Forms.ListBox()
        Me.ShowPayments = New System.Windows.Forms.Button()
        Me.DateFilterOn = New System.Windows.Forms.CheckBox()
        Me.DatesGroup = New System.Windows.Forms.GroupBox()
        Me.PaymentDT2 = New System.Windows.Forms.DateTimePicker()
        Me.DateBetween = New System.Windows.Forms.RadioButton()
        Me.DateAfter = New System.Windows.Forms.RadioButton()
        Me.DateBefore = New System.Windows.Forms.RadioButton()
        Me.PaymentDT1 = New System.Windows.Forms.DateTimePicker()
        Me.NotConfirmedPayments = New System.Windows.Forms.CheckBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PayMethods = New System.Windows.Forms.CheckedListBox()
        Me.ConfirmedPayments = New System.Windows.Forms.CheckBox()
        Me.OrderControl = New OrdTools.SingleOrderEditCreateRec()
        Me.OrderFromPaymentSelected = New OrdTools.SingleOrderEditCreateRec()
        Me.OrdersToExcel = New System.Windows.Forms.Button()
        CType(Me.ConfirmedAccuracy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DiscountGroup.SuspendLayout()
        CType(Me.DiscountNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OrdersTabs.SuspendLayout()
        Me.OrdersTabPage.SuspendLayout()
        CType(Me.toNetSum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fromNetSum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PaymentsTabPage.SuspendLayout()
        Me.DatesGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'PaymentsList
        '
        Me.PaymentsList.CheckOnClick = True
        Me.PaymentsList.FormattingEnabled = True
        Me.PaymentsList.HorizontalScrollbar = True
        Me.PaymentsList.Location = New System.Drawing.Point(11, 38)
        Me.PaymentsList.Name = "PaymentsList"
        Me.PaymentsList.Size = New System.Drawing.Size(462, 730)
        Me.PaymentsList.TabIndex = 0
        '
        'ConfirmSelectedPayments
        '
        Me.ConfirmSelectedPayments.Enabled = False
        Me.ConfirmSelectedPayments.Location = New System.Drawing.Point(502, 728)
        Me.ConfirmSelectedPayments.Name = "ConfirmSelectedPayments"
        Me.ConfirmSelectedPayments.Size = New System.Drawing.Size(147, 40)
        Me.ConfirmSelectedPayments.TabIndex = 2
        Me.ConfirmSelectedPayments.Text = "Επιβεβαίωση"
        Me.ConfirmSelectedPayments.UseVisualStyleBackColor = True
        '
        'ConfirmedAccuracy
        '
        Me.ConfirmedAccuracy.Location = New System.Drawing.Point(669, 697)
        Me.ConfirmedAccuracy.Name = "ConfirmedAccuracy"
        Me.ConfirmedAccuracy.Size = New System.Drawing.Size(46, 27)
        Me.ConfirmedAccuracy.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(498, 699)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(165, 22)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Ημέρες καθυστέρησης"
        '
        'CancelOrders
        '
        Me.CancelOrders.Location = New System.Drawing.Point(177, 6)
        Me.CancelOrders.Name = "CancelOrders"
        Me.CancelOrders.Size = New System.Drawing.Size(211, 27)
        Me.CancelOrders.TabIndex = 7
        Me.CancelOrders.Text = "Ακύρωση παραγγελίας"
        Me.CancelOrders.UseVisualStyleBackColor = True
        '
        'DiscountGroup
        '
        Me.DiscountGroup.BackColor = System.Drawing.Color.Transparent
        Me.DiscountGroup.Controls.Add(Me.ReverseDiscount)
        Me.DiscountGroup.Controls.Add(Me.DiscountPerOrder)
        Me.DiscountGroup.Controls.Add(Me.DiscountHole)
        Me.DiscountGroup.Controls.Add(Me.DiscountPercentage)
        Me.DiscountGroup.Controls.Add(Me.DiscountNum)
        Me.DiscountGroup.Controls.Add(Me.ApplyDiscountButton)
        Me.DiscountGroup.Enabled = False
        Me.DiscountGroup.Location = New System.Drawing.Point(821, 39)
        Me.DiscountGroup.Name = "DiscountGroup"
        Me.DiscountGroup.Size = New System.Drawing.Size(307, 198)
        Me.DiscountGroup.TabIndex = 10
        Me.DiscountGroup.TabStop = False
        Me.DiscountGroup.Text = "Εφαρμογή έκπτωσης"
        '
        'ReverseDiscount
        '
        Me.ReverseDiscount.AutoSize = True
        Me.ReverseDiscount.Location = New System.Drawing.Point(20, 123)
        Me.ReverseDiscount.Name = "ReverseDiscount"
        Me.ReverseDiscount.Size = New System.Drawing.Size(174, 23)
        Me.ReverseDiscount.TabIndex = 25
        Me.ReverseDiscount.Text = "Επαναφορά έκπτωσης"
        Me.ReverseDiscount.UseVisualStyleBackColor = True
        '
        'DiscountPerOrder
        '
        Me.DiscountPerOrder.AutoSize = True
        Me.DiscountPerOrder.Location = New System.Drawing.Point(20, 84)
        Me.DiscountPerOrder.Name = "DiscountPerOrder"
        Me.DiscountPerOrder.Size = New System.Drawing.Size(195, 23)
        Me.DiscountPerOrder.TabIndex = 24
        Me.DiscountPerOrder.TabStop = True
        Me.DiscountPerOrder.Text = "Έκπτωση ανά παραγγελία"
        Me.DiscountPerOrder.UseVisualStyleBackColor = True
        '
        'DiscountHole
        '
        Me.DiscountHole.AutoSize = True
        Me.DiscountHole.Location = New System.Drawing.Point(20, 55)
        Me.DiscountHole.Name = "DiscountHole"
        Me.DiscountHole.Size = New System.Drawing.Size(147, 23)
        Me.DiscountHole.TabIndex = 23
        Me.DiscountHole.TabStop = True
        Me.DiscountHole.Text = "Συνολική έκπτωση"
        Me.DiscountHole.UseVisualStyleBackColor = True
        '
        'DiscountPercentage
        '
        Me.DiscountPercentage.AutoSize = True
        Me.DiscountPercentage.Location = New System.Drawing.Point(20, 26)
        Me.DiscountPercentage.Name = "DiscountPercentage"
        Me.DiscountPercentage.Size = New System.Drawing.Size(165, 23)
        Me.DiscountPercentage.TabIndex = 22
        Me.DiscountPercentage.TabStop = True
        Me.DiscountPercentage.Text = "Ποσοστιαία έκπτωση"
        Me.DiscountPercentage.UseVisualStyleBackColor = True
        '
        'DiscountNum
        '
        Me.DiscountNum.DecimalPlaces = 2
        Me.DiscountNum.Location = New System.Drawing.Point(20, 161)
        Me.DiscountNum.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.DiscountNum.Name = "DiscountNum"
        Me.DiscountNum.Size = New System.Drawing.Size(70, 27)
        Me.DiscountNum.TabIndex = 21
        '
        'ApplyDiscountButton
        '
        Me.ApplyDiscountButton.Location = New System.Drawing.Point(151, 152)
        Me.ApplyDiscountButton.Name = "ApplyDiscountButton"
        Me.ApplyDiscountButton.Size = New System.Drawing.Size(147, 40)
        Me.ApplyDiscountButton.TabIndex = 15
        Me.ApplyDiscountButton.Text = "Εφαρμογή"
        Me.ApplyDiscountButton.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.White
        Me.GroupBox2.Controls.Add(Me.Button4)
        Me.GroupBox2.Controls.Add(Me.DateTimePicker7)
        Me.GroupBox2.Controls.Add(Me.DateTimePicker6)
        Me.GroupBox2.Controls.Add(Me.DateTimePicker5)
        Me.GroupBox2.Controls.Add(Me.DateTimePicker4)
        Me.GroupBox2.Controls.Add(Me.DateTimePicker3)
        Me.GroupBox2.Controls.Add(Me.DateTimePicker2)
        Me.GroupBox2.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox2.Controls.Add(Me.NumericUpDown5)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.NumericUpDown4)
        Me.GroupBox2.Controls.Add(Me.CheckBox5)
        Me.GroupBox2.Controls.Add(Me.CheckBox4)
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Location = New System.Drawing.Point(821, 243)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(307, 515)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Εφαρμογή δόσεων"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(151, 459)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(147, 40)
        Me.Button4.TabIndex = 31
        Me.Button4.Text = "Εφαρμογή"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'DateTimePicker7
        '
        Me.DateTimePicker7.Location = New System.Drawing.Point(15, 417)
        Me.DateTimePicker7.Name = "DateTimePicker7"
        Me.DateTimePicker7.Size = New System.Drawing.Size(283, 27)
        Me.DateTimePicker7.TabIndex = 30
        '
        'DateTimePicker6
        '
        Me.DateTimePicker6.Location = New System.Drawing.Point(15, 384)
        Me.DateTimePicker6.Name = "DateTimePicker6"
        Me.DateTimePicker6.Size = New System.Drawing.Size(283, 27)
        Me.DateTimePicker6.TabIndex = 29
        '
        'DateTimePicker5
        '
        Me.DateTimePicker5.Location = New System.Drawing.Point(15, 351)
        Me.DateTimePicker5.Name = "DateTimePicker5"
        Me.DateTimePicker5.Size = New System.Drawing.Size(283, 27)
        Me.DateTimePicker5.TabIndex = 28
        '
        'DateTimePicker4
        '
        Me.DateTimePicker4.Location = New System.Drawing.Point(15, 318)
        Me.DateTimePicker4.Name = "DateTimePicker4"
        Me.DateTimePicker4.Size = New System.Drawing.Size(283, 27)
        Me.DateTimePicker4.TabIndex = 27
        '
        'DateTimePicker3
        '
        Me.DateTimePicker3.Location = New System.Drawing.Point(15, 285)
        Me.DateTimePicker3.Name = "DateTimePicker3"
        Me.DateTimePicker3.Size = New System.Drawing.Size(283, 27)
        Me.DateTimePicker3.TabIndex = 26
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Location = New System.Drawing.Point(15, 252)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(283, 27)
        Me.DateTimePicker2.TabIndex = 25
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(34, 174)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(264, 27)
        Me.DateTimePicker1.TabIndex = 24
        '
        'NumericUpDown5
        '
        Me.NumericUpDown5.Location = New System.Drawing.Point(32, 126)
        Me.NumericUpDown5.Name = "NumericUpDown5"
        Me.NumericUpDown5.Size = New System.Drawing.Size(70, 27)
        Me.NumericUpDown5.TabIndex = 23
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(28, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(188, 19)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Ημερομηνία πρώτης δόσης"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(28, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(183, 19)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Μέρες μεταξύ των δόσεων"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(28, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(117, 19)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Αριθμός δόσεων"
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Location = New System.Drawing.Point(32, 74)
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(70, 27)
        Me.NumericUpDown4.TabIndex = 19
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(15, 223)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(144, 23)
        Me.CheckBox5.TabIndex = 18
        Me.CheckBox5.Text = "Ορισμένες δόσεις"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(15, 26)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(225, 23)
        Me.CheckBox4.TabIndex = 17
        Me.CheckBox4.Text = "Δόσεις με σταθερή απόσταση"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'ShowOrders
        '
        Me.ShowOrders.Location = New System.Drawing.Point(296, 741)
        Me.ShowOrders.Name = "ShowOrders"
        Me.ShowOrders.Size = New System.Drawing.Size(108, 40)
        Me.ShowOrders.TabIndex = 13
        Me.ShowOrders.Text = "Εμφάνιση"
        Me.ShowOrders.UseVisualStyleBackColor = True
        '
        'OrdersTabs
        '
        Me.OrdersTabs.Controls.Add(Me.OrdersTabPage)
        Me.OrdersTabs.Controls.Add(Me.PaymentsTabPage)
        Me.OrdersTabs.Location = New System.Drawing.Point(2, 0)
        Me.OrdersTabs.Name = "OrdersTabs"
        Me.OrdersTabs.SelectedIndex = 0
        Me.OrdersTabs.Size = New System.Drawing.Size(1518, 821)
        Me.OrdersTabs.TabIndex = 15
        '
        'OrdersTabPage
        '
        Me.OrdersTabPage.Controls.Add(Me.OrdersToExcel)
        Me.OrdersTabPage.Controls.Add(Me.CentersToInclude)
        Me.OrdersTabPage.Controls.Add(Me.CentersFilterOn)
        Me.OrdersTabPage.Controls.Add(Me.NotCancelledOrders)
        Me.OrdersTabPage.Controls.Add(Me.CancelledOrders)
        Me.OrdersTabPage.Controls.Add(Me.toNetSum)
        Me.OrdersTabPage.Controls.Add(Me.fromNetSum)
        Me.OrdersTabPage.Controls.Add(Me.toNetSumLabel)
        Me.OrdersTabPage.Controls.Add(Me.fromNetSumLabel)
        Me.OrdersTabPage.Controls.Add(Me.NetSumFilterOn)
        Me.OrdersTabPage.Controls.Add(Me.OrderNotesToFind)
        Me.OrdersTabPage.Controls.Add(Me.OrderNotesFilterOn)
        Me.OrdersTabPage.Controls.Add(Me.toOrderPlacedDTLabel)
        Me.OrdersTabPage.Controls.Add(Me.fromOrderPlacedDTLabel)
        Me.OrdersTabPage.Controls.Add(Me.toOrderPlacedDate)
        Me.OrdersTabPage.Controls.Add(Me.fromOrderPlacedDate)
        Me.OrdersTabPage.Controls.Add(Me.DatePlacedFilterOn)
        Me.OrdersTabPage.Controls.Add(Me.NotInvoiceIssued)
        Me.OrdersTabPage.Controls.Add(Me.InvoiceIssued)
        Me.OrdersTabPage.Controls.Add(Me.NotInvoiceNeeded)
        Me.OrdersTabPage.Controls.Add(Me.InvoiceNeeded)
        Me.OrdersTabPage.Controls.Add(Me.NotPaidWithCredit)
        Me.OrdersTabPage.Controls.Add(Me.PaidWithCredit)
        Me.OrdersTabPage.Controls.Add(Me.NotOrderExecuted)
        Me.OrdersTabPage.Controls.Add(Me.OrderExecuted)
        Me.OrdersTabPage.Controls.Add(Me.Label10)
        Me.OrdersTabPage.Controls.Add(Me.OrderControl)
        Me.OrdersTabPage.Controls.Add(Me.OrdersList)
        Me.OrdersTabPage.Controls.Add(Me.Label3)
        Me.OrdersTabPage.Controls.Add(Me.OrdersTypesToInclude)
        Me.OrdersTabPage.Controls.Add(Me.ShowPartPaymentPending)
        Me.OrdersTabPage.Controls.Add(Me.ShowHolePaymentPending)
        Me.OrdersTabPage.Controls.Add(Me.ShowHolePaymentDoneButNotConfirmed)
        Me.OrdersTabPage.Controls.Add(Me.Label7)
        Me.OrdersTabPage.Controls.Add(Me.ShowHolePaymentDoneAndConfirmed)
        Me.OrdersTabPage.Controls.Add(Me.ShowNoCostOrder)
        Me.OrdersTabPage.Controls.Add(Me.ShowOrders)
        Me.OrdersTabPage.Controls.Add(Me.GroupBox2)
        Me.OrdersTabPage.Controls.Add(Me.CancelOrders)
        Me.OrdersTabPage.Controls.Add(Me.DiscountGroup)
        Me.OrdersTabPage.Location = New System.Drawing.Point(4, 28)
        Me.OrdersTabPage.Name = "OrdersTabPage"
        Me.OrdersTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.OrdersTabPage.Size = New System.Drawing.Size(1510, 789)
        Me.OrdersTabPage.TabIndex = 0
        Me.OrdersTabPage.Text = "Παραγγελίες"
        Me.OrdersTabPage.UseVisualStyleBackColor = True
        '
        'CentersToInclude
        '
        Me.CentersToInclude.Enabled = False
        Me.CentersToInclude.Location = New System.Drawing.Point(523, 752)
        Me.CentersToInclude.Name = "CentersToInclude"
        Me.CentersToInclude.Size = New System.Drawing.Size(276, 27)
        Me.CentersToInclude.TabIndex = 48
        '
        'CentersFilterOn
        '
        Me.CentersFilterOn.AutoSize = True
        Me.CentersFilterOn.Location = New System.Drawing.Point(414, 754)
        Me.CentersFilterOn.Name = "CentersFilterOn"
        Me.CentersFilterOn.Size = New System.Drawing.Size(109, 23)
        Me.CentersFilterOn.TabIndex = 47
        Me.CentersFilterOn.Text = "των κέντρων"
        Me.CentersFilterOn.UseVisualStyleBackColor = True
        '
        'NotCancelledOrders
        '
        Me.NotCancelledOrders.AutoSize = True
        Me.NotCancelledOrders.Checked = True
        Me.NotCancelledOrders.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NotCancelledOrders.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.NotCancelledOrders.Location = New System.Drawing.Point(603, 567)
        Me.NotCancelledOrders.Name = "NotCancelledOrders"
        Me.NotCancelledOrders.Size = New System.Drawing.Size(118, 21)
        Me.NotCancelledOrders.TabIndex = 46
        Me.NotCancelledOrders.Text = "όχι ακυρωμένες"
        Me.NotCancelledOrders.UseVisualStyleBackColor = True
        '
        'CancelledOrders
        '
        Me.CancelledOrders.AutoSize = True
        Me.CancelledOrders.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.CancelledOrders.Location = New System.Drawing.Point(433, 567)
        Me.CancelledOrders.Name = "CancelledOrders"
        Me.CancelledOrders.Size = New System.Drawing.Size(98, 21)
        Me.CancelledOrders.TabIndex = 45
        Me.CancelledOrders.Text = "ακυρωμένες"
        Me.CancelledOrders.UseVisualStyleBackColor = True
        '
        'toNetSum
        '
        Me.toNetSum.Enabled = False
        Me.toNetSum.Location = New System.Drawing.Point(723, 716)
        Me.toNetSum.Name = "toNetSum"
        Me.toNetSum.Size = New System.Drawing.Size(76, 27)
        Me.toNetSum.TabIndex = 44
        '
        'fromNetSum
        '
        Me.fromNetSum.Enabled = False
        Me.fromNetSum.Location = New System.Drawing.Point(596, 716)
        Me.fromNetSum.Name = "fromNetSum"
        Me.fromNetSum.Size = New System.Drawing.Size(76, 27)
        Me.fromNetSum.TabIndex = 43
        '
        'toNetSumLabel
        '
        Me.toNetSumLabel.BackColor = System.Drawing.Color.Transparent
        Me.toNetSumLabel.Enabled = False
        Me.toNetSumLabel.Location = New System.Drawing.Point(684, 720)
        Me.toNetSumLabel.Name = "toNetSumLabel"
        Me.toNetSumLabel.Size = New System.Drawing.Size(39, 22)
        Me.toNetSumLabel.TabIndex = 42
        Me.toNetSumLabel.Text = "έως"
        '
        'fromNetSumLabel
        '
        Me.fromNetSumLabel.BackColor = System.Drawing.Color.Transparent
        Me.fromNetSumLabel.Enabled = False
        Me.fromNetSumLabel.Location = New System.Drawing.Point(557, 721)
        Me.fromNetSumLabel.Name = "fromNetSumLabel"
        Me.fromNetSumLabel.Size = New System.Drawing.Size(39, 22)
        Me.fromNetSumLabel.TabIndex = 41
        Me.fromNetSumLabel.Text = "από"
        '
        'NetSumFilterOn
        '
        Me.NetSumFilterOn.AutoSize = True
        Me.NetSumFilterOn.Location = New System.Drawing.Point(414, 720)
        Me.NetSumFilterOn.Name = "NetSumFilterOn"
        Me.NetSumFilterOn.Size = New System.Drawing.Size(135, 23)
        Me.NetSumFilterOn.TabIndex = 40
        Me.NetSumFilterOn.Text = "με καθαρό ποσό"
        Me.NetSumFilterOn.UseVisualStyleBackColor = True
        '
        'OrderNotesToFind
        '
        Me.OrderNotesToFind.Enabled = False
        Me.OrderNotesToFind.Location = New System.Drawing.Point(437, 682)
        Me.OrderNotesToFind.Name = "OrderNotesToFind"
        Me.OrderNotesToFind.Size = New System.Drawing.Size(362, 27)
        Me.OrderNotesToFind.TabIndex = 39
        '
        'OrderNotesFilterOn
        '
        Me.OrderNotesFilterOn.AutoSize = True
        Me.OrderNotesFilterOn.Location = New System.Drawing.Point(414, 653)
        Me.OrderNotesFilterOn.Name = "OrderNotesFilterOn"
        Me.OrderNotesFilterOn.Size = New System.Drawing.Size(211, 23)
        Me.OrderNotesFilterOn.TabIndex = 38
        Me.OrderNotesFilterOn.Text = "να περιέχει στις σημειώσεις"
        Me.OrderNotesFilterOn.UseVisualStyleBackColor = True
        '
        'toOrderPlacedDTLabel
        '
        Me.toOrderPlacedDTLabel.BackColor = System.Drawing.Color.Transparent
        Me.toOrderPlacedDTLabel.Enabled = False
        Me.toOrderPlacedDTLabel.Location = New System.Drawing.Point(583, 625)
        Me.toOrderPlacedDTLabel.Name = "toOrderPlacedDTLabel"
        Me.toOrderPlacedDTLabel.Size = New System.Drawing.Size(39, 22)
        Me.toOrderPlacedDTLabel.TabIndex = 37
        Me.toOrderPlacedDTLabel.Text = "έως"
        '
        'fromOrderPlacedDTLabel
        '
        Me.fromOrderPlacedDTLabel.BackColor = System.Drawing.Color.Transparent
        Me.fromOrderPlacedDTLabel.Enabled = False
        Me.fromOrderPlacedDTLabel.Location = New System.Drawing.Point(425, 625)
        Me.fromOrderPlacedDTLabel.Name = "fromOrderPlacedDTLabel"
        Me.fromOrderPlacedDTLabel.Size = New System.Drawing.Size(39, 22)
        Me.fromOrderPlacedDTLabel.TabIndex = 36
        Me.fromOrderPlacedDTLabel.Text = "από"
        '
        'toOrderPlacedDate
        '
        Me.toOrderPlacedDate.Enabled = False
        Me.toOrderPlacedDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.toOrderPlacedDate.Location = New System.Drawing.Point(628, 620)
        Me.toOrderPlacedDate.Name = "toOrderPlacedDate"
        Me.toOrderPlacedDate.Size = New System.Drawing.Size(107, 27)
        Me.toOrderPlacedDate.TabIndex = 35
        '
        'fromOrderPlacedDate
        '
        Me.fromOrderPlacedDate.Enabled = False
        Me.fromOrderPlacedDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.fromOrderPlacedDate.Location = New System.Drawing.Point(470, 620)
        Me.fromOrderPlacedDate.Name = "fromOrderPlacedDate"
        Me.fromOrderPlacedDate.Size = New System.Drawing.Size(107, 27)
        Me.fromOrderPlacedDate.TabIndex = 34
        '
        'DatePlacedFilterOn
        '
        Me.DatePlacedFilterOn.AutoSize = True
        Me.DatePlacedFilterOn.Location = New System.Drawing.Point(414, 591)
        Me.DatePlacedFilterOn.Name = "DatePlacedFilterOn"
        Me.DatePlacedFilterOn.Size = New System.Drawing.Size(218, 23)
        Me.DatePlacedFilterOn.TabIndex = 33
        Me.DatePlacedFilterOn.Text = "με ημερομηνία τοποθέτησης"
        Me.DatePlacedFilterOn.UseVisualStyleBackColor = True
        '
        'NotInvoiceIssued
        '
        Me.NotInvoiceIssued.AutoSize = True
        Me.NotInvoiceIssued.Checked = True
        Me.NotInvoiceIssued.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NotInvoiceIssued.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.NotInvoiceIssued.Location = New System.Drawing.Point(603, 542)
        Me.NotInvoiceIssued.Name = "NotInvoiceIssued"
        Me.NotInvoiceIssued.Size = New System.Drawing.Size(159, 21)
        Me.NotInvoiceIssued.TabIndex = 32
        Me.NotInvoiceIssued.Text = "δεν εκδόθηκε τιμολόγιο"
        Me.NotInvoiceIssued.UseVisualStyleBackColor = True
        '
        'InvoiceIssued
        '
        Me.InvoiceIssued.AutoSize = True
        Me.InvoiceIssued.Checked = True
        Me.InvoiceIssued.CheckState = System.Windows.Forms.CheckState.Checked
        Me.InvoiceIssued.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.InvoiceIssued.Location = New System.Drawing.Point(433, 542)
        Me.InvoiceIssued.Name = "InvoiceIssued"
        Me.InvoiceIssued.Size = New System.Drawing.Size(137, 21)
        Me.InvoiceIssued.TabIndex = 31
        Me.InvoiceIssued.Text = "εκδόθηκε τιμολόγιο"
        Me.InvoiceIssued.UseVisualStyleBackColor = True
        '
        'NotInvoiceNeeded
        '
        Me.NotInvoiceNeeded.AutoSize = True
        Me.NotInvoiceNeeded.Checked = True
        Me.NotInvoiceNeeded.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NotInvoiceNeeded.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.NotInvoiceNeeded.Location = New System.Drawing.Point(603, 517)
        Me.NotInvoiceNeeded.Name = "NotInvoiceNeeded"
        Me.NotInvoiceNeeded.Size = New System.Drawing.Size(166, 21)
        Me.NotInvoiceNeeded.TabIndex = 30
        Me.NotInvoiceNeeded.Text = "δεν απαιτείται τιμολόγιο"
        Me.NotInvoiceNeeded.UseVisualStyleBackColor = True
        '
        'InvoiceNeeded
        '
        Me.InvoiceNeeded.AutoSize = True
        Me.InvoiceNeeded.Checked = True
        Me.InvoiceNeeded.CheckState = System.Windows.Forms.CheckState.Checked
        Me.InvoiceNeeded.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.InvoiceNeeded.Location = New System.Drawing.Point(433, 517)
        Me.InvoiceNeeded.Name = "InvoiceNeeded"
        Me.InvoiceNeeded.Size = New System.Drawing.Size(144, 21)
        Me.InvoiceNeeded.TabIndex = 29
        Me.InvoiceNeeded.Text = "απαιτείται τιμολόγιο"
        Me.InvoiceNeeded.UseVisualStyleBackColor = True
        '
        'NotPaidWithCredit
        '
        Me.NotPaidWithCredit.AutoSize = True
        Me.NotPaidWithCredit.Checked = True
        Me.NotPaidWithCredit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NotPaidWithCredit.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.NotPaidWithCredit.Location = New System.Drawing.Point(603, 496)
        Me.NotPaidWithCredit.Name = "NotPaidWithCredit"
        Me.NotPaidWithCredit.Size = New System.Drawing.Size(167, 17)
        Me.NotPaidWithCredit.TabIndex = 28
        Me.NotPaidWithCredit.Text = "δεν πλρ με πιστωτικό υπόλοιπο"
        Me.NotPaidWithCredit.UseVisualStyleBackColor = True
        '
        'PaidWithCredit
        '
        Me.PaidWithCredit.AutoSize = True
        Me.PaidWithCredit.Checked = True
        Me.PaidWithCredit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PaidWithCredit.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.PaidWithCredit.Location = New System.Drawing.Point(433, 496)
        Me.PaidWithCredit.Name = "PaidWithCredit"
        Me.PaidWithCredit.Size = New System.Drawing.Size(149, 17)
        Me.PaidWithCredit.TabIndex = 27
        Me.PaidWithCredit.Text = "πλρ με πιστωτικό υπόλοιπο"
        Me.PaidWithCredit.UseVisualStyleBackColor = True
        '
        'NotOrderExecuted
        '
        Me.NotOrderExecuted.AutoSize = True
        Me.NotOrderExecuted.Checked = True
        Me.NotOrderExecuted.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NotOrderExecuted.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.NotOrderExecuted.Location = New System.Drawing.Point(603, 471)
        Me.NotOrderExecuted.Name = "NotOrderExecuted"
        Me.NotOrderExecuted.Size = New System.Drawing.Size(142, 21)
        Me.NotOrderExecuted.TabIndex = 26
        Me.NotOrderExecuted.Text = "δεν έχουν εκτελεστεί"
        Me.NotOrderExecuted.UseVisualStyleBackColor = True
        '
        'OrderExecuted
        '
        Me.OrderExecuted.AutoSize = True
        Me.OrderExecuted.Checked = True
        Me.OrderExecuted.CheckState = System.Windows.Forms.CheckState.Checked
        Me.OrderExecuted.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.OrderExecuted.Location = New System.Drawing.Point(433, 471)
        Me.OrderExecuted.Name = "OrderExecuted"
        Me.OrderExecuted.Size = New System.Drawing.Size(120, 21)
        Me.OrderExecuted.TabIndex = 25
        Me.OrderExecuted.Text = "έχουν εκτελεστεί"
        Me.OrderExecuted.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(410, 446)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(385, 22)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Να εμφανίζονται παραγγελίες που"
        '
        'OrdersList
        '
        Me.OrdersList.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.OrdersList.FormattingEnabled = True
        Me.OrdersList.HorizontalScrollbar = True
        Me.OrdersList.Location = New System.Drawing.Point(7, 39)
        Me.OrdersList.Name = "OrdersList"
        Me.OrdersList.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.OrdersList.Size = New System.Drawing.Size(397, 693)
        Me.OrdersList.TabIndex = 22
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(410, 215)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(385, 22)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Να εμφανίζονται τα παρακάτω είδη παραγγελιών"
        '
        'OrdersTypesToInclude
        '
        Me.OrdersTypesToInclude.CheckOnClick = True
        Me.OrdersTypesToInclude.FormattingEnabled = True
        Me.OrdersTypesToInclude.Location = New System.Drawing.Point(414, 241)
        Me.OrdersTypesToInclude.Name = "OrdersTypesToInclude"
        Me.OrdersTypesToInclude.Size = New System.Drawing.Size(381, 202)
        Me.OrdersTypesToInclude.TabIndex = 20
        '
        'ShowPartPaymentPending
        '
        Me.ShowPartPaymentPending.AutoSize = True
        Me.ShowPartPaymentPending.Location = New System.Drawing.Point(433, 180)
        Me.ShowPartPaymentPending.Name = "ShowPartPaymentPending"
        Me.ShowPartPaymentPending.Size = New System.Drawing.Size(290, 23)
        Me.ShowPartPaymentPending.TabIndex = 19
        Me.ShowPartPaymentPending.Text = "που εκκρεμεί μέρος της πληρωμής τους"
        Me.ShowPartPaymentPending.UseVisualStyleBackColor = True
        '
        'ShowHolePaymentPending
        '
        Me.ShowHolePaymentPending.AutoSize = True
        Me.ShowHolePaymentPending.Checked = True
        Me.ShowHolePaymentPending.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowHolePaymentPending.Location = New System.Drawing.Point(433, 151)
        Me.ShowHolePaymentPending.Name = "ShowHolePaymentPending"
        Me.ShowHolePaymentPending.Size = New System.Drawing.Size(294, 23)
        Me.ShowHolePaymentPending.TabIndex = 18
        Me.ShowHolePaymentPending.Text = "που εκκρεμεί ολόκληρη η πληρωμή τους"
        Me.ShowHolePaymentPending.UseVisualStyleBackColor = True
        '
        'ShowHolePaymentDoneButNotConfirmed
        '
        Me.ShowHolePaymentDoneButNotConfirmed.AutoSize = True
        Me.ShowHolePaymentDoneButNotConfirmed.Location = New System.Drawing.Point(433, 122)
        Me.ShowHolePaymentDoneButNotConfirmed.Name = "ShowHolePaymentDoneButNotConfirmed"
        Me.ShowHolePaymentDoneButNotConfirmed.Size = New System.Drawing.Size(362, 23)
        Me.ShowHolePaymentDoneButNotConfirmed.TabIndex = 17
        Me.ShowHolePaymentDoneButNotConfirmed.Text = "που πληρώθηκαν αλλά δεν επιβεβαιώθηκαν ακόμα"
        Me.ShowHolePaymentDoneButNotConfirmed.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(410, 39)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(385, 22)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Να εμφανίζονται παραγγελίες σε κατάσταση"
        '
        'ShowHolePaymentDoneAndConfirmed
        '
        Me.ShowHolePaymentDoneAndConfirmed.AutoSize = True
        Me.ShowHolePaymentDoneAndConfirmed.Location = New System.Drawing.Point(433, 93)
        Me.ShowHolePaymentDoneAndConfirmed.Name = "ShowHolePaymentDoneAndConfirmed"
        Me.ShowHolePaymentDoneAndConfirmed.Size = New System.Drawing.Size(278, 23)
        Me.ShowHolePaymentDoneAndConfirmed.TabIndex = 15
        Me.ShowHolePaymentDoneAndConfirmed.Text = "που πληρώθηκαν και επιβεβαιώθηκαν"
        Me.ShowHolePaymentDoneAndConfirmed.UseVisualStyleBackColor = True
        '
        'ShowNoCostOrder
        '
        Me.ShowNoCostOrder.AutoSize = True
        Me.ShowNoCostOrder.Location = New System.Drawing.Point(433, 64)
        Me.ShowNoCostOrder.Name = "ShowNoCostOrder"
        Me.ShowNoCostOrder.Size = New System.Drawing.Size(113, 23)
        Me.ShowNoCostOrder.TabIndex = 14
        Me.ShowNoCostOrder.Text = "χωρίς κόστος"
        Me.ShowNoCostOrder.UseVisualStyleBackColor = True
        '
        'PaymentsTabPage
        '
        Me.PaymentsTabPage.Controls.Add(Me.OrdersFromPaymentsToExcel)
        Me.PaymentsTabPage.Controls.Add(Me.PaymentsCenters)
        Me.PaymentsTabPage.Controls.Add(Me.PaymentsCentersFilterOn)
        Me.PaymentsTabPage.Controls.Add(Me.Label9)
        Me.PaymentsTabPage.Controls.Add(Me.ShowOrdersFromPayments)
        Me.PaymentsTabPage.Controls.Add(Me.Label1)
        Me.PaymentsTabPage.Controls.Add(Me.OrderFromPaymentSelected)
        Me.PaymentsTabPage.Controls.Add(Me.OrdersInSelectedPayments)
        Me.PaymentsTabPage.Controls.Add(Me.ShowPayments)
        Me.PaymentsTabPage.Controls.Add(Me.DateFilterOn)
        Me.PaymentsTabPage.Controls.Add(Me.DatesGroup)
        Me.PaymentsTabPage.Controls.Add(Me.NotConfirmedPayments)
        Me.PaymentsTabPage.Controls.Add(Me.Button2)
        Me.PaymentsTabPage.Controls.Add(Me.Label8)
        Me.PaymentsTabPage.Controls.Add(Me.PayMethods)
        Me.PaymentsTabPage.Controls.Add(Me.ConfirmedPayments)
        Me.PaymentsTabPage.Controls.Add(Me.PaymentsList)
        Me.PaymentsTabPage.Controls.Add(Me.ConfirmSelectedPayments)
        Me.PaymentsTabPage.Controls.Add(Me.Label2)
        Me.PaymentsTabPage.Controls.Add(Me.ConfirmedAccuracy)
        Me.PaymentsTabPage.Location = New System.Drawing.Point(4, 28)
        Me.PaymentsTabPage.Name = "PaymentsTabPage"
        Me.PaymentsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.PaymentsTabPage.Size = New System.Drawing.Size(1510, 789)
        Me.PaymentsTabPage.TabIndex = 1
        Me.PaymentsTabPage.Text = "Πληρωμές"
        Me.PaymentsTabPage.UseVisualStyleBackColor = True
        '
        'OrdersFromPaymentsToExcel
        '
        Me.OrdersFromPaymentsToExcel.Location = New System.Drawing.Point(1040, 11)
        Me.OrdersFromPaymentsToExcel.Name = "OrdersFromPaymentsToExcel"
        Me.OrdersFromPaymentsToExcel.Size = New System.Drawing.Size(22, 21)
        Me.OrdersFromPaymentsToExcel.TabIndex = 51
        Me.OrdersFromPaymentsToExcel.Text = "X"
        Me.OrdersFromPaymentsToExcel.UseVisualStyleBackColor = True
        '
        'PaymentsCenters
        '
        Me.PaymentsCenters.Enabled = False
        Me.PaymentsCenters.Location = New System.Drawing.Point(605, 608)
        Me.PaymentsCenters.Name = "PaymentsCenters"
        Me.PaymentsCenters.Size = New System.Drawing.Size(139, 27)
        Me.PaymentsCenters.TabIndex = 50
        '
        'PaymentsCentersFilterOn
        '
        Me.PaymentsCentersFilterOn.AutoSize = True
        Me.PaymentsCentersFilterOn.Location = New System.Drawing.Point(496, 610)
        Me.PaymentsCentersFilterOn.Name = "PaymentsCentersFilterOn"
        Me.PaymentsCentersFilterOn.Size = New System.Drawing.Size(109, 23)
        Me.PaymentsCentersFilterOn.TabIndex = 49
        Me.PaymentsCentersFilterOn.Text = "των κέντρων"
        Me.PaymentsCentersFilterOn.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(1216, 13)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(288, 22)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "Λεπτομέρειες παραγγελίας"
        '
        'ShowOrdersFromPayments
        '
        Me.ShowOrdersFromPayments.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.ShowOrdersFromPayments.Location = New System.Drawing.Point(1068, 10)
        Me.ShowOrdersFromPayments.Name = "ShowOrdersFromPayments"
        Me.ShowOrdersFromPayments.Size = New System.Drawing.Size(62, 22)
        Me.ShowOrdersFromPayments.TabIndex = 34
        Me.ShowOrdersFromPayments.Text = "Εμφάνιση"
        Me.ShowOrdersFromPayments.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(746, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(303, 22)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "Παραγγελίες των επιλεγμένων πληρωμών"
        '
        'OrdersInSelectedPayments
        '
        Me.OrdersInSelectedPayments.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.OrdersInSelectedPayments.FormattingEnabled = True
        Me.OrdersInSelectedPayments.HorizontalScrollbar = True
        Me.OrdersInSelectedPayments.Location = New System.Drawing.Point(750, 38)
        Me.OrdersInSelectedPayments.Name = "OrdersInSelectedPayments"
        Me.OrdersInSelectedPayments.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.OrdersInSelectedPayments.Size = New System.Drawing.Size(380, 719)
        Me.OrdersInSelectedPayments.TabIndex = 32
        '
        'ShowPayments
        '
        Me.ShowPayments.Location = New System.Drawing.Point(496, 647)
        Me.ShowPayments.Name = "ShowPayments"
        Me.ShowPayments.Size = New System.Drawing.Size(108, 40)
        Me.ShowPayments.TabIndex = 31
        Me.ShowPayments.Text = "Εμφάνιση"
        Me.ShowPayments.UseVisualStyleBackColor = True
        '
        'DateFilterOn
        '
        Me.DateFilterOn.AutoSize = True
        Me.DateFilterOn.Location = New System.Drawing.Point(496, 353)
        Me.DateFilterOn.Name = "DateFilterOn"
        Me.DateFilterOn.Size = New System.Drawing.Size(173, 23)
        Me.DateFilterOn.TabIndex = 30
        Me.DateFilterOn.Text = "Κριτήριο ημερομηνίας"
        Me.DateFilterOn.UseVisualStyleBackColor = True
        '
        'DatesGroup
        '
        Me.DatesGroup.Controls.Add(Me.PaymentDT2)
        Me.DatesGroup.Controls.Add(Me.DateBetween)
        Me.DatesGroup.Controls.Add(Me.DateAfter)
        Me.DatesGroup.Controls.Add(Me.DateBefore)
        Me.DatesGroup.Controls.Add(Me.PaymentDT1)
        Me.DatesGroup.Enabled = False
        Me.DatesGroup.Location = New System.Drawing.Point(496, 382)
        Me.DatesGroup.Name = "DatesGroup"
        Me.DatesGroup.Size = New System.Drawing.Size(248, 222)
        Me.DatesGroup.TabIndex = 29
        Me.DatesGroup.TabStop = False
        Me.DatesGroup.Text = "Ημερομηνίες πληρωμών"
        '
        'PaymentDT2
        '
        Me.PaymentDT2.CustomFormat = "dddd dd MMM yyyy"
        Me.PaymentDT2.Enabled = False
        Me.PaymentDT2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.PaymentDT2.Location = New System.Drawing.Point(6, 164)
        Me.PaymentDT2.Name = "PaymentDT2"
        Me.PaymentDT2.Size = New System.Drawing.Size(236, 27)
        Me.PaymentDT2.TabIndex = 27
        '
        'DateBetween
        '
        Me.DateBetween.AutoSize = True
        Me.DateBetween.Location = New System.Drawing.Point(16, 92)
        Me.DateBetween.Name = "DateBetween"
        Me.DateBetween.Size = New System.Drawing.Size(204, 23)
        Me.DateBetween.TabIndex = 2
        Me.DateBetween.Text = "Ανάμεσα στις ημερομηνίες"
        Me.DateBetween.UseVisualStyleBackColor = True
        '
        'DateAfter
        '
        Me.DateAfter.AutoSize = True
        Me.DateAfter.Checked = True
        Me.DateAfter.Location = New System.Drawing.Point(16, 63)
        Me.DateAfter.Name = "DateAfter"
        Me.DateAfter.Size = New System.Drawing.Size(171, 23)
        Me.DateAfter.TabIndex = 1
        Me.DateAfter.TabStop = True
        Me.DateAfter.Text = "Μετά την ημερομηνία"
        Me.DateAfter.UseVisualStyleBackColor = True
        '
        'DateBefore
        '
        Me.DateBefore.AutoSize = True
        Me.DateBefore.Location = New System.Drawing.Point(16, 34)
        Me.DateBefore.Name = "DateBefore"
        Me.DateBefore.Size = New System.Drawing.Size(165, 23)
        Me.DateBefore.TabIndex = 0
        Me.DateBefore.Text = "Πριν την ημερομηνία"
        Me.DateBefore.UseVisualStyleBackColor = True
        '
        'PaymentDT1
        '
        Me.PaymentDT1.CustomFormat = "dddd dd MMM yyyy"
        Me.PaymentDT1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.PaymentDT1.Location = New System.Drawing.Point(6, 131)
        Me.PaymentDT1.Name = "PaymentDT1"
        Me.PaymentDT1.Size = New System.Drawing.Size(236, 27)
        Me.PaymentDT1.TabIndex = 26
        '
        'NotConfirmedPayments
        '
        Me.NotConfirmedPayments.AutoSize = True
        Me.NotConfirmedPayments.Checked = True
        Me.NotConfirmedPayments.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NotConfirmedPayments.Location = New System.Drawing.Point(496, 67)
        Me.NotConfirmedPayments.Name = "NotConfirmedPayments"
        Me.NotConfirmedPayments.Size = New System.Drawing.Size(231, 23)
        Me.NotConfirmedPayments.TabIndex = 24
        Me.NotConfirmedPayments.Text = "Μη επιβεβαιωμένες πληρωμές"
        Me.NotConfirmedPayments.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(262, 6)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(211, 27)
        Me.Button2.TabIndex = 23
        Me.Button2.Text = "Ακύρωση πληρωμής"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(492, 111)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(252, 22)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Τρόποι πληρωμών "
        '
        'PayMethods
        '
        Me.PayMethods.CheckOnClick = True
        Me.PayMethods.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.PayMethods.FormattingEnabled = True
        Me.PayMethods.Location = New System.Drawing.Point(496, 136)
        Me.PayMethods.Name = "PayMethods"
        Me.PayMethods.Size = New System.Drawing.Size(248, 194)
        Me.PayMethods.TabIndex = 21
        '
        'ConfirmedPayments
        '
        Me.ConfirmedPayments.AutoSize = True
        Me.ConfirmedPayments.Location = New System.Drawing.Point(496, 38)
        Me.ConfirmedPayments.Name = "ConfirmedPayments"
        Me.ConfirmedPayments.Size = New System.Drawing.Size(206, 23)
        Me.ConfirmedPayments.TabIndex = 15
        Me.ConfirmedPayments.Text = "Επιβεβαιωμένες πληρωμές"
        Me.ConfirmedPayments.UseVisualStyleBackColor = True
        '
        'OrderControl
        '
        Me.OrderControl.AutoScroll = True
        Me.OrderControl.BackColor = System.Drawing.Color.Transparent
        Me.OrderControl.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.OrderControl.InitRec = Nothing
        Me.OrderControl.IsDirty = False
        Me.OrderControl.Location = New System.Drawing.Point(1153, 34)
        Me.OrderControl.Name = "OrderControl"
        Me.OrderControl.Size = New System.Drawing.Size(341, 724)
        Me.OrderControl.TabIndex = 23
        '
        'OrderFromPaymentSelected
        '
        Me.OrderFromPaymentSelected.AutoScroll = True
        Me.OrderFromPaymentSelected.BackColor = System.Drawing.Color.Transparent
        Me.OrderFromPaymentSelected.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.OrderFromPaymentSelected.InitRec = Nothing
        Me.OrderFromPaymentSelected.IsDirty = False
        Me.OrderFromPaymentSelected.Location = New System.Drawing.Point(1143, 41)
        Me.OrderFromPaymentSelected.Name = "OrderFromPaymentSelected"
        Me.OrderFromPaymentSelected.Size = New System.Drawing.Size(360, 716)
        Me.OrderFromPaymentSelected.TabIndex = 36
        '
        'OrdersToExcel
        '
        Me.OrdersToExcel.Location = New System.Drawing.Point(7, 12)
        Me.OrdersToExcel.Name = "OrdersToExcel"
        Me.OrdersToExcel.Size = New System.Drawing.Size(22, 21)
        Me.OrdersToExcel.TabIndex = 52
        Me.OrdersToExcel.Text = "X"
        Me.OrdersToExcel.UseVisualStyleBackColor = True
        '
        'OrdersPaymentsMonitorForm
        '
        Me.BackgroundImage = Nothing
        Me.ClientSize = New System.Drawing.Size(1528, 832)
        Me.Controls.Add(Me.OrdersTabs)
        Me.Name = "OrdersPaymentsMonitorForm"
        Me.Text = "Παρακολούθηση παραγγελιών και πληρωμών"
        CType(Me.ConfirmedAccuracy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DiscountGroup.ResumeLayout(False)
        Me.DiscountGroup.PerformLayout()
        CType(Me.DiscountNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OrdersTabs.ResumeLayout(False)
        Me.OrdersTabPage.ResumeLayout(False)
        Me.OrdersTabPage.PerformLayout()
        CType(Me.toNetSum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fromNetSum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PaymentsTabPage.ResumeLayout(False)
        Me.PaymentsTabPage.PerformLayout()
        Me.DatesGroup.ResumeLayout(False)
        Me.DatesGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
