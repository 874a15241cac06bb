<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StatisticsCenter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatisticsCenter))
        Me.StatsGrid = New System.Windows.Forms.DataGridView()
        Me.RecordCount = New System.Windows.Forms.Label()
        Me.ProductComboBox = New System.Windows.Forms.ComboBox()
        Me.ProductFilter = New System.Windows.Forms.CheckBox()
        Me.DatesFilter = New System.Windows.Forms.CheckBox()
        Me.fromDate = New System.Windows.Forms.DateTimePicker()
        Me.toDate = New System.Windows.Forms.DateTimePicker()
        Me.CenterFilter = New System.Windows.Forms.CheckBox()
        Me.CenterID = New System.Windows.Forms.TextBox()
        Me.lastweek = New System.Windows.Forms.Button()
        Me.lastmonth = New System.Windows.Forms.Button()
        Me.last3months = New System.Windows.Forms.Button()
        Me.last6months = New System.Windows.Forms.Button()
        Me.lastyear = New System.Windows.Forms.Button()
        Me.ExportData = New System.Windows.Forms.Button()
        Me.ProductUsagePerDay = New System.Windows.Forms.Button()
        Me.ProductUsagePerCenter = New System.Windows.Forms.Button()
        Me.GeneralStatisticsPerProduct = New System.Windows.Forms.Button()
        Me.ActiveNoExpireCodes = New System.Windows.Forms.Button()
        Me.ActiveRecurringCodes = New System.Windows.Forms.Button()
        Me.CodesPerPlatformVersion = New System.Windows.Forms.Button()
        Me.PlatformUsagePerDayPerCenter = New System.Windows.Forms.Button()
        Me.PlatformUsagePerDay = New System.Windows.Forms.Button()
        Me.UsagePerProductCode = New System.Windows.Forms.Button()
        Me.GeneralStatisticsPerCenter = New System.Windows.Forms.Button()
        Me.ShowServerLoad = New System.Windows.Forms.Button()
        Me.ShowConcurrentCodes = New System.Windows.Forms.Button()
        CType(Me.StatsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatsGrid
        '
        Me.StatsGrid.AllowUserToAddRows = False
        Me.StatsGrid.AllowUserToDeleteRows = False
        Me.StatsGrid.AllowUserToOrderColumns = True
        Me.StatsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.StatsGrid.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatsGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.StatsGrid.Location = New System.Drawing.Point(0, 235)
        Me.StatsGrid.Name = "StatsGrid"
        Me.StatsGrid.ReadOnly = True
        Me.StatsGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.StatsGrid.Size = New System.Drawing.Size(1538, 465)
        Me.StatsGrid.TabIndex = 2
        '
        'RecordCount
        '
        Me.RecordCount.AutoSize = True
        Me.RecordCount.Location = New System.Drawing.Point(9, 217)
        Me.RecordCount.Name = "RecordCount"
        Me.RecordCount.Size = New System.Drawing.Size(57, 15)
        Me.RecordCount.TabIndex = 3
        Me.RecordCount.Text = "Records :"
        '
        'ProductComboBox
        '
        Me.ProductComboBox.FormattingEnabled = True
        Me.ProductComboBox.Location = New System.Drawing.Point(33, 126)
        Me.ProductComboBox.Name = "ProductComboBox"
        Me.ProductComboBox.Size = New System.Drawing.Size(474, 23)
        Me.ProductComboBox.TabIndex = 13
        '
        'ProductFilter
        '
        Me.ProductFilter.AutoSize = True
        Me.ProductFilter.Location = New System.Drawing.Point(12, 130)
        Me.ProductFilter.Name = "ProductFilter"
        Me.ProductFilter.Size = New System.Drawing.Size(15, 14)
        Me.ProductFilter.TabIndex = 14
        Me.ProductFilter.UseVisualStyleBackColor = True
        '
        'DatesFilter
        '
        Me.DatesFilter.AutoSize = True
        Me.DatesFilter.Location = New System.Drawing.Point(12, 162)
        Me.DatesFilter.Name = "DatesFilter"
        Me.DatesFilter.Size = New System.Drawing.Size(15, 14)
        Me.DatesFilter.TabIndex = 15
        Me.DatesFilter.UseVisualStyleBackColor = True
        '
        'fromDate
        '
        Me.fromDate.Location = New System.Drawing.Point(33, 155)
        Me.fromDate.Name = "fromDate"
        Me.fromDate.Size = New System.Drawing.Size(227, 23)
        Me.fromDate.TabIndex = 16
        '
        'toDate
        '
        Me.toDate.Location = New System.Drawing.Point(280, 155)
        Me.toDate.Name = "toDate"
        Me.toDate.Size = New System.Drawing.Size(227, 23)
        Me.toDate.TabIndex = 17
        '
        'CenterFilter
        '
        Me.CenterFilter.AutoSize = True
        Me.CenterFilter.Location = New System.Drawing.Point(12, 193)
        Me.CenterFilter.Name = "CenterFilter"
        Me.CenterFilter.Size = New System.Drawing.Size(15, 14)
        Me.CenterFilter.TabIndex = 18
        Me.CenterFilter.UseVisualStyleBackColor = True
        '
        'CenterID
        '
        Me.CenterID.Location = New System.Drawing.Point(33, 189)
        Me.CenterID.Name = "CenterID"
        Me.CenterID.Size = New System.Drawing.Size(100, 23)
        Me.CenterID.TabIndex = 19
        '
        'lastweek
        '
        Me.lastweek.Enabled = False
        Me.lastweek.Font = New System.Drawing.Font("Calibri", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lastweek.Location = New System.Drawing.Point(511, 155)
        Me.lastweek.Name = "lastweek"
        Me.lastweek.Size = New System.Drawing.Size(31, 21)
        Me.lastweek.TabIndex = 21
        Me.lastweek.Text = "w"
        Me.lastweek.UseVisualStyleBackColor = True
        '
        'lastmonth
        '
        Me.lastmonth.Enabled = False
        Me.lastmonth.Font = New System.Drawing.Font("Calibri", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lastmonth.Location = New System.Drawing.Point(548, 155)
        Me.lastmonth.Name = "lastmonth"
        Me.lastmonth.Size = New System.Drawing.Size(31, 21)
        Me.lastmonth.TabIndex = 22
        Me.lastmonth.Text = "m"
        Me.lastmonth.UseVisualStyleBackColor = True
        '
        'last3months
        '
        Me.last3months.Enabled = False
        Me.last3months.Font = New System.Drawing.Font("Calibri", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.last3months.Location = New System.Drawing.Point(585, 155)
        Me.last3months.Name = "last3months"
        Me.last3months.Size = New System.Drawing.Size(31, 21)
        Me.last3months.TabIndex = 23
        Me.last3months.Text = "3m"
        Me.last3months.UseVisualStyleBackColor = True
        '
        'last6months
        '
        Me.last6months.Enabled = False
        Me.last6months.Font = New System.Drawing.Font("Calibri", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.last6months.Location = New System.Drawing.Point(622, 155)
        Me.last6months.Name = "last6months"
        Me.last6months.Size = New System.Drawing.Size(31, 21)
        Me.last6months.TabIndex = 24
        Me.last6months.Text = "6m"
        Me.last6months.UseVisualStyleBackColor = True
        '
        'lastyear
        '
        Me.lastyear.Enabled = False
        Me.lastyear.Font = New System.Drawing.Font("Calibri", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lastyear.Location = New System.Drawing.Point(659, 155)
        Me.lastyear.Name = "lastyear"
        Me.lastyear.Size = New System.Drawing.Size(31, 21)
        Me.lastyear.TabIndex = 25
        Me.lastyear.Text = "y"
        Me.lastyear.UseVisualStyleBackColor = True
        '
        'ExportData
        '
        Me.ExportData.Image = My.Resources.Resources.Excel
        Me.ExportData.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ExportData.Location = New System.Drawing.Point(1482, 189)
        Me.ExportData.Name = "ExportData"
        Me.ExportData.Size = New System.Drawing.Size(44, 43)
        Me.ExportData.TabIndex = 26
        Me.ExportData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ExportData.UseVisualStyleBackColor = True
        '
        'ProductUsagePerDay
        '
        Me.ProductUsagePerDay.Image = CType(resources.GetObject("ProductUsagePerDay.Image"), System.Drawing.Image)
        Me.ProductUsagePerDay.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ProductUsagePerDay.Location = New System.Drawing.Point(1084, 125)
        Me.ProductUsagePerDay.Name = "ProductUsagePerDay"
        Me.ProductUsagePerDay.Size = New System.Drawing.Size(128, 108)
        Me.ProductUsagePerDay.TabIndex = 20
        Me.ProductUsagePerDay.Text = "Χρήση προϊόντος ανά ημέρα"
        Me.ProductUsagePerDay.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ProductUsagePerDay.UseVisualStyleBackColor = True
        '
        'ProductUsagePerCenter
        '
        Me.ProductUsagePerCenter.Image = CType(resources.GetObject("ProductUsagePerCenter.Image"), System.Drawing.Image)
        Me.ProductUsagePerCenter.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ProductUsagePerCenter.Location = New System.Drawing.Point(1218, 12)
        Me.ProductUsagePerCenter.Name = "ProductUsagePerCenter"
        Me.ProductUsagePerCenter.Size = New System.Drawing.Size(128, 108)
        Me.ProductUsagePerCenter.TabIndex = 12
        Me.ProductUsagePerCenter.Text = "Χρήση προϊόντος ανά κέντρο"
        Me.ProductUsagePerCenter.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ProductUsagePerCenter.UseVisualStyleBackColor = True
        '
        'GeneralStatisticsPerProduct
        '
        Me.GeneralStatisticsPerProduct.Image = CType(resources.GetObject("GeneralStatisticsPerProduct.Image"), System.Drawing.Image)
        Me.GeneralStatisticsPerProduct.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.GeneralStatisticsPerProduct.Location = New System.Drawing.Point(1084, 12)
        Me.GeneralStatisticsPerProduct.Name = "GeneralStatisticsPerProduct"
        Me.GeneralStatisticsPerProduct.Size = New System.Drawing.Size(128, 108)
        Me.GeneralStatisticsPerProduct.TabIndex = 11
        Me.GeneralStatisticsPerProduct.Text = "Συγκεντρωτικά στατιστικά ανά προϊόν"
        Me.GeneralStatisticsPerProduct.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.GeneralStatisticsPerProduct.UseVisualStyleBackColor = True
        '
        'ActiveNoExpireCodes
        '
        Me.ActiveNoExpireCodes.Image = CType(resources.GetObject("ActiveNoExpireCodes.Image"), System.Drawing.Image)
        Me.ActiveNoExpireCodes.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ActiveNoExpireCodes.Location = New System.Drawing.Point(950, 12)
        Me.ActiveNoExpireCodes.Name = "ActiveNoExpireCodes"
        Me.ActiveNoExpireCodes.Size = New System.Drawing.Size(128, 108)
        Me.ActiveNoExpireCodes.TabIndex = 10
        Me.ActiveNoExpireCodes.Text = "Εν ενεργεία κωδικοί αορίστου χρόνου"
        Me.ActiveNoExpireCodes.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ActiveNoExpireCodes.UseVisualStyleBackColor = True
        '
        'ActiveRecurringCodes
        '
        Me.ActiveRecurringCodes.Image = CType(resources.GetObject("ActiveRecurringCodes.Image"), System.Drawing.Image)
        Me.ActiveRecurringCodes.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ActiveRecurringCodes.Location = New System.Drawing.Point(816, 12)
        Me.ActiveRecurringCodes.Name = "ActiveRecurringCodes"
        Me.ActiveRecurringCodes.Size = New System.Drawing.Size(128, 108)
        Me.ActiveRecurringCodes.TabIndex = 9
        Me.ActiveRecurringCodes.Text = "Εν ενεργεία συνδρομητικοί κωδικοί"
        Me.ActiveRecurringCodes.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ActiveRecurringCodes.UseVisualStyleBackColor = True
        '
        'CodesPerPlatformVersion
        '
        Me.CodesPerPlatformVersion.Image = CType(resources.GetObject("CodesPerPlatformVersion.Image"), System.Drawing.Image)
        Me.CodesPerPlatformVersion.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.CodesPerPlatformVersion.Location = New System.Drawing.Point(548, 12)
        Me.CodesPerPlatformVersion.Name = "CodesPerPlatformVersion"
        Me.CodesPerPlatformVersion.Size = New System.Drawing.Size(128, 108)
        Me.CodesPerPlatformVersion.TabIndex = 8
        Me.CodesPerPlatformVersion.Text = "Πλήθος κωδικών ανά έκδοση πλατφόρμας"
        Me.CodesPerPlatformVersion.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CodesPerPlatformVersion.UseVisualStyleBackColor = True
        '
        'PlatformUsagePerDayPerCenter
        '
        Me.PlatformUsagePerDayPerCenter.Image = CType(resources.GetObject("PlatformUsagePerDayPerCenter.Image"), System.Drawing.Image)
        Me.PlatformUsagePerDayPerCenter.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.PlatformUsagePerDayPerCenter.Location = New System.Drawing.Point(682, 12)
        Me.PlatformUsagePerDayPerCenter.Name = "PlatformUsagePerDayPerCenter"
        Me.PlatformUsagePerDayPerCenter.Size = New System.Drawing.Size(128, 108)
        Me.PlatformUsagePerDayPerCenter.TabIndex = 7
        Me.PlatformUsagePerDayPerCenter.Text = "Συνολική χρήση της πλατφόρμας ανά ημέρα ανά κέντρο"
        Me.PlatformUsagePerDayPerCenter.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.PlatformUsagePerDayPerCenter.UseVisualStyleBackColor = True
        '
        'PlatformUsagePerDay
        '
        Me.PlatformUsagePerDay.Image = CType(resources.GetObject("PlatformUsagePerDay.Image"), System.Drawing.Image)
        Me.PlatformUsagePerDay.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.PlatformUsagePerDay.Location = New System.Drawing.Point(414, 12)
        Me.PlatformUsagePerDay.Name = "PlatformUsagePerDay"
        Me.PlatformUsagePerDay.Size = New System.Drawing.Size(128, 108)
        Me.PlatformUsagePerDay.TabIndex = 6
        Me.PlatformUsagePerDay.Text = "Συνολική χρήση της πλατφόρμας ανά ημέρα"
        Me.PlatformUsagePerDay.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.PlatformUsagePerDay.UseVisualStyleBackColor = True
        '
        'UsagePerProductCode
        '
        Me.UsagePerProductCode.Image = CType(resources.GetObject("UsagePerProductCode.Image"), System.Drawing.Image)
        Me.UsagePerProductCode.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.UsagePerProductCode.Location = New System.Drawing.Point(280, 12)
        Me.UsagePerProductCode.Name = "UsagePerProductCode"
        Me.UsagePerProductCode.Size = New System.Drawing.Size(128, 108)
        Me.UsagePerProductCode.TabIndex = 5
        Me.UsagePerProductCode.Text = "Χρήση ανά κωδικό προϊόντος"
        Me.UsagePerProductCode.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.UsagePerProductCode.UseVisualStyleBackColor = True
        '
        'GeneralStatisticsPerCenter
        '
        Me.GeneralStatisticsPerCenter.Image = CType(resources.GetObject("GeneralStatisticsPerCenter.Image"), System.Drawing.Image)
        Me.GeneralStatisticsPerCenter.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.GeneralStatisticsPerCenter.Location = New System.Drawing.Point(146, 12)
        Me.GeneralStatisticsPerCenter.Name = "GeneralStatisticsPerCenter"
        Me.GeneralStatisticsPerCenter.Size = New System.Drawing.Size(128, 108)
        Me.GeneralStatisticsPerCenter.TabIndex = 4
        Me.GeneralStatisticsPerCenter.Text = "Συγκεντρωτικά στατιστικά ανά κέντρο"
        Me.GeneralStatisticsPerCenter.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.GeneralStatisticsPerCenter.UseVisualStyleBackColor = True
        '
        'ShowServerLoad
        '
        Me.ShowServerLoad.Image = CType(resources.GetObject("ShowServerLoad.Image"), System.Drawing.Image)
        Me.ShowServerLoad.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ShowServerLoad.Location = New System.Drawing.Point(1398, 12)
        Me.ShowServerLoad.Name = "ShowServerLoad"
        Me.ShowServerLoad.Size = New System.Drawing.Size(128, 108)
        Me.ShowServerLoad.TabIndex = 1
        Me.ShowServerLoad.Text = "Εξέλιξη φόρτου του MySQL Server"
        Me.ShowServerLoad.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ShowServerLoad.UseVisualStyleBackColor = True
        '
        'ShowConcurrentCodes
        '
        Me.ShowConcurrentCodes.Image = CType(resources.GetObject("ShowConcurrentCodes.Image"), System.Drawing.Image)
        Me.ShowConcurrentCodes.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ShowConcurrentCodes.Location = New System.Drawing.Point(12, 12)
        Me.ShowConcurrentCodes.Name = "ShowConcurrentCodes"
        Me.ShowConcurrentCodes.Size = New System.Drawing.Size(128, 108)
        Me.ShowConcurrentCodes.TabIndex = 0
        Me.ShowConcurrentCodes.Text = "Κωδικοί που βρίσκονται Online αυτή τη στιγμή"
        Me.ShowConcurrentCodes.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ShowConcurrentCodes.UseVisualStyleBackColor = True
        '
        'StatisticsCenter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1538, 700)
        Me.Controls.Add(Me.ExportData)
        Me.Controls.Add(Me.lastyear)
        Me.Controls.Add(Me.last6months)
        Me.Controls.Add(Me.last3months)
        Me.Controls.Add(Me.lastmonth)
        Me.Controls.Add(Me.lastweek)
        Me.Controls.Add(Me.ProductUsagePerDay)
        Me.Controls.Add(Me.CenterID)
        Me.Controls.Add(Me.CenterFilter)
        Me.Controls.Add(Me.toDate)
        Me.Controls.Add(Me.fromDate)
        Me.Controls.Add(Me.DatesFilter)
        Me.Controls.Add(Me.ProductFilter)
        Me.Controls.Add(Me.ProductComboBox)
        Me.Controls.Add(Me.ProductUsagePerCenter)
        Me.Controls.Add(Me.GeneralStatisticsPerProduct)
        Me.Controls.Add(Me.ActiveNoExpireCodes)
        Me.Controls.Add(Me.ActiveRecurringCodes)
        Me.Controls.Add(Me.CodesPerPlatformVersion)
        Me.Controls.Add(Me.PlatformUsagePerDayPerCenter)
        Me.Controls.Add(Me.PlatformUsagePerDay)
        Me.Controls.Add(Me.UsagePerProductCode)
        Me.Controls.Add(Me.GeneralStatisticsPerCenter)
        Me.Controls.Add(Me.RecordCount)
        Me.Controls.Add(Me.StatsGrid)
        Me.Controls.Add(Me.ShowServerLoad)
        Me.Controls.Add(Me.ShowConcurrentCodes)
        Me.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Name = "StatisticsCenter"
        Me.Text = "StatisticsCenter"
        CType(Me.StatsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ShowConcurrentCodes As Button
    Friend WithEvents ShowServerLoad As Button
    Friend WithEvents StatsGrid As DataGridView
    Friend WithEvents RecordCount As Label
    Friend WithEvents GeneralStatisticsPerCenter As Button
    Friend WithEvents UsagePerProductCode As Button
    Friend WithEvents PlatformUsagePerDay As Button
    Friend WithEvents PlatformUsagePerDayPerCenter As Button
    Friend WithEvents CodesPerPlatformVersion As Button
    Friend WithEvents ActiveRecurringCodes As Button
    Friend WithEvents ActiveNoExpireCodes As Button
    Friend WithEvents GeneralStatisticsPerProduct As Button
    Friend WithEvents ProductUsagePerCenter As Button
    Friend WithEvents ProductComboBox As ComboBox
    Friend WithEvents ProductFilter As CheckBox
    Friend WithEvents DatesFilter As CheckBox
    Friend WithEvents fromDate As DateTimePicker
    Friend WithEvents toDate As DateTimePicker
    Friend WithEvents CenterFilter As CheckBox
    Friend WithEvents CenterID As TextBox
    Friend WithEvents ProductUsagePerDay As Button
    Friend WithEvents lastweek As Button
    Friend WithEvents lastmonth As Button
    Friend WithEvents last3months As Button
    Friend WithEvents last6months As Button
    Friend WithEvents lastyear As Button
    Friend WithEvents ExportData As Button
End Class
