<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HomeReturnHoursForm
    Inherits frmTools.BaseResizerForm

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
        Me.CalcReturnHours = New System.Windows.Forms.Button()
        Me.ReturnHoursCalced = New System.Windows.Forms.Button()
        Me.CalcReturnHoursProgressBar = New System.Windows.Forms.ProgressBar()
        Me.ReturnHoursCalcedProgressBar = New System.Windows.Forms.ProgressBar()
        Me.myDataGrid = New System.Windows.Forms.DataGridView()
        Me.CalcReturnHoursTestMode = New System.Windows.Forms.CheckBox()
        Me.ShowVisitsButton = New System.Windows.Forms.Button()
        Me.StudentReportButton = New System.Windows.Forms.Button()
        Me.AllOrdersOfStudentButton = New System.Windows.Forms.Button()
        Me.ShowOrdersWithReturnOptionButton = New System.Windows.Forms.Button()
        Me.HoursCalcedCheckBox = New System.Windows.Forms.CheckBox()
        Me.HoursReturnedCheckBox = New System.Windows.Forms.CheckBox()
        CType(Me.myDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CalcReturnHours
        '
        Me.CalcReturnHours.Image = My.Resources.Resources.timemachine
        Me.CalcReturnHours.Location = New System.Drawing.Point(12, 12)
        Me.CalcReturnHours.Name = "CalcReturnHours"
        Me.CalcReturnHours.Size = New System.Drawing.Size(215, 75)
        Me.CalcReturnHours.TabIndex = 0
        Me.CalcReturnHours.Text = "Υπολόγισε τις ώρες για επιστροφή"
        Me.CalcReturnHours.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CalcReturnHours.UseVisualStyleBackColor = True
        '
        'ReturnHoursCalced
        '
        Me.ReturnHoursCalced.Image = My.Resources.Resources.returnhours
        Me.ReturnHoursCalced.Location = New System.Drawing.Point(906, 12)
        Me.ReturnHoursCalced.Name = "ReturnHoursCalced"
        Me.ReturnHoursCalced.Size = New System.Drawing.Size(215, 75)
        Me.ReturnHoursCalced.TabIndex = 1
        Me.ReturnHoursCalced.Text = "Επέστρεψε τις ώρες που είναι υπολογισμένες"
        Me.ReturnHoursCalced.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ReturnHoursCalced.UseVisualStyleBackColor = True
        '
        'CalcReturnHoursProgressBar
        '
        Me.CalcReturnHoursProgressBar.Location = New System.Drawing.Point(12, 93)
        Me.CalcReturnHoursProgressBar.Name = "CalcReturnHoursProgressBar"
        Me.CalcReturnHoursProgressBar.Size = New System.Drawing.Size(215, 32)
        Me.CalcReturnHoursProgressBar.TabIndex = 2
        '
        'ReturnHoursCalcedProgressBar
        '
        Me.ReturnHoursCalcedProgressBar.Location = New System.Drawing.Point(906, 93)
        Me.ReturnHoursCalcedProgressBar.Name = "ReturnHoursCalcedProgressBar"
        Me.ReturnHoursCalcedProgressBar.Size = New System.Drawing.Size(215, 32)
        Me.ReturnHoursCalcedProgressBar.TabIndex = 3
        '
        'myDataGrid
        '
        Me.myDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.myDataGrid.Location = New System.Drawing.Point(12, 154)
        Me.myDataGrid.Name = "myDataGrid"
        Me.myDataGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.myDataGrid.Size = New System.Drawing.Size(1109, 432)
        Me.myDataGrid.TabIndex = 4
        '
        'CalcReturnHoursTestMode
        '
        Me.CalcReturnHoursTestMode.AutoSize = True
        Me.CalcReturnHoursTestMode.Checked = True
        Me.CalcReturnHoursTestMode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CalcReturnHoursTestMode.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.CalcReturnHoursTestMode.Location = New System.Drawing.Point(12, 131)
        Me.CalcReturnHoursTestMode.Name = "CalcReturnHoursTestMode"
        Me.CalcReturnHoursTestMode.Size = New System.Drawing.Size(322, 17)
        Me.CalcReturnHoursTestMode.TabIndex = 5
        Me.CalcReturnHoursTestMode.Text = "test mode (οι ώρες θα υπολογιστούν αλλά δεν θα αποθηκευτούν)"
        Me.CalcReturnHoursTestMode.UseVisualStyleBackColor = True
        '
        'ShowVisitsButton
        '
        Me.ShowVisitsButton.Location = New System.Drawing.Point(12, 596)
        Me.ShowVisitsButton.Name = "ShowVisitsButton"
        Me.ShowVisitsButton.Size = New System.Drawing.Size(173, 29)
        Me.ShowVisitsButton.TabIndex = 6
        Me.ShowVisitsButton.Text = "Sessions παραγγελίας"
        Me.ShowVisitsButton.UseVisualStyleBackColor = True
        '
        'StudentReportButton
        '
        Me.StudentReportButton.Location = New System.Drawing.Point(191, 596)
        Me.StudentReportButton.Name = "StudentReportButton"
        Me.StudentReportButton.Size = New System.Drawing.Size(173, 29)
        Me.StudentReportButton.TabIndex = 7
        Me.StudentReportButton.Text = "Αναφορά μαθητή"
        Me.StudentReportButton.UseVisualStyleBackColor = True
        '
        'AllOrdersOfStudentButton
        '
        Me.AllOrdersOfStudentButton.Location = New System.Drawing.Point(370, 596)
        Me.AllOrdersOfStudentButton.Name = "AllOrdersOfStudentButton"
        Me.AllOrdersOfStudentButton.Size = New System.Drawing.Size(250, 29)
        Me.AllOrdersOfStudentButton.TabIndex = 8
        Me.AllOrdersOfStudentButton.Text = "Όλες οι παραγγελίες του μαθητή"
        Me.AllOrdersOfStudentButton.UseVisualStyleBackColor = True
        '
        'ShowOrdersWithReturnOptionButton
        '
        Me.ShowOrdersWithReturnOptionButton.Image = My.Resources.Resources.eye
        Me.ShowOrdersWithReturnOptionButton.Location = New System.Drawing.Point(451, 12)
        Me.ShowOrdersWithReturnOptionButton.Name = "ShowOrdersWithReturnOptionButton"
        Me.ShowOrdersWithReturnOptionButton.Size = New System.Drawing.Size(231, 75)
        Me.ShowOrdersWithReturnOptionButton.TabIndex = 9
        Me.ShowOrdersWithReturnOptionButton.Text = "Εμφάνιση παραγγελιών με δυνατότητα επιστροφής ωρών"
        Me.ShowOrdersWithReturnOptionButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ShowOrdersWithReturnOptionButton.UseVisualStyleBackColor = True
        '
        'HoursCalcedCheckBox
        '
        Me.HoursCalcedCheckBox.AutoSize = True
        Me.HoursCalcedCheckBox.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.HoursCalcedCheckBox.Location = New System.Drawing.Point(451, 93)
        Me.HoursCalcedCheckBox.Name = "HoursCalcedCheckBox"
        Me.HoursCalcedCheckBox.Size = New System.Drawing.Size(208, 17)
        Me.HoursCalcedCheckBox.TabIndex = 10
        Me.HoursCalcedCheckBox.Text = "που υπολογίστηκαν οι ώρες επιστροφής"
        Me.HoursCalcedCheckBox.UseVisualStyleBackColor = True
        '
        'HoursReturnedCheckBox
        '
        Me.HoursReturnedCheckBox.AutoSize = True
        Me.HoursReturnedCheckBox.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.HoursReturnedCheckBox.Location = New System.Drawing.Point(451, 116)
        Me.HoursReturnedCheckBox.Name = "HoursReturnedCheckBox"
        Me.HoursReturnedCheckBox.Size = New System.Drawing.Size(235, 17)
        Me.HoursReturnedCheckBox.TabIndex = 11
        Me.HoursReturnedCheckBox.Text = "και επιστράφηκαν οι ώρες που υπολογίστηκαν"
        Me.HoursReturnedCheckBox.UseVisualStyleBackColor = True
        '
        'HomeReturnHoursForm
        '
        Me.ClientSize = New System.Drawing.Size(1136, 637)
        Me.Controls.Add(Me.HoursReturnedCheckBox)
        Me.Controls.Add(Me.HoursCalcedCheckBox)
        Me.Controls.Add(Me.ShowOrdersWithReturnOptionButton)
        Me.Controls.Add(Me.AllOrdersOfStudentButton)
        Me.Controls.Add(Me.StudentReportButton)
        Me.Controls.Add(Me.ShowVisitsButton)
        Me.Controls.Add(Me.CalcReturnHoursTestMode)
        Me.Controls.Add(Me.myDataGrid)
        Me.Controls.Add(Me.ReturnHoursCalcedProgressBar)
        Me.Controls.Add(Me.CalcReturnHoursProgressBar)
        Me.Controls.Add(Me.ReturnHoursCalced)
        Me.Controls.Add(Me.CalcReturnHours)
        Me.Name = "HomeReturnHoursForm"
        Me.Text = "HomeReturnHoursForm"
        CType(Me.myDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CalcReturnHours As System.Windows.Forms.Button
    Friend WithEvents ReturnHoursCalced As System.Windows.Forms.Button
    Friend WithEvents CalcReturnHoursProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents ReturnHoursCalcedProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents myDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents CalcReturnHoursTestMode As System.Windows.Forms.CheckBox
    Friend WithEvents ShowVisitsButton As System.Windows.Forms.Button
    Friend WithEvents StudentReportButton As System.Windows.Forms.Button
    Friend WithEvents AllOrdersOfStudentButton As System.Windows.Forms.Button
    Friend WithEvents ShowOrdersWithReturnOptionButton As System.Windows.Forms.Button
    Friend WithEvents HoursCalcedCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents HoursReturnedCheckBox As System.Windows.Forms.CheckBox
End Class
