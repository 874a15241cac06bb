<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AvPrEditCreate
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AvPrEditCreate))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ID = New System.Windows.Forms.TextBox()
        Me.ProductName = New System.Windows.Forms.TextBox()
        Me.ProductType = New System.Windows.Forms.TextBox()
        Me.ProductPlatform = New System.Windows.Forms.TextBox()
        Me.SubmitCreateProduct = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SetupParamsGrid = New System.Windows.Forms.DataGridView()
        Me.EditSetupParam = New System.Windows.Forms.Button()
        Me.CreateSetupParam = New System.Windows.Forms.Button()
        Me.DeleteSetupParams = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ParamName = New System.Windows.Forms.TextBox()
        Me.ParamValue = New System.Windows.Forms.TextBox()
        Me.SubmitCreateParam = New System.Windows.Forms.Button()
        Me.ParamEditCreateContainer = New System.Windows.Forms.GroupBox()
        Me.IsEncrypted = New System.Windows.Forms.CheckBox()
        Me.SetupParamsContainer = New System.Windows.Forms.GroupBox()
        Me.CopySetupParams = New System.Windows.Forms.Button()
        Me.SearchFilter = New System.Windows.Forms.TextBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Sign = New System.Windows.Forms.TextBox()
        Me.SignLabel = New System.Windows.Forms.Label()
        Me.CheckSign = New System.Windows.Forms.Button()
        Me.ComputerTraining = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.IsProductVisibleCheckBox = New System.Windows.Forms.CheckBox()
        Me.IsProductOutOfOrderCheckBox = New System.Windows.Forms.CheckBox()
        Me.IsProductInDevelopmentCheckBox = New System.Windows.Forms.CheckBox()
        Me.IsProductObsoleteCheckBox = New System.Windows.Forms.CheckBox()
        Me.DynamicSelectorCheckBox = New System.Windows.Forms.CheckBox()
        Me.ProductVisibleTitleTextbox = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ViewOrderTextBox = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ProductSeeMoreLinkTextBox = New System.Windows.Forms.TextBox()
        Me.ProductSeeMoreTitleTextBox = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        CType(Me.SetupParamsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ParamEditCreateContainer.SuspendLayout()
        Me.SetupParamsContainer.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 150)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(147, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Όνομα προϊόντος"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(344, 101)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 23)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "ID"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label3.Location = New System.Drawing.Point(7, 500)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 14)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "ProductType"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label4.Location = New System.Drawing.Point(7, 542)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 14)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "ProductPlatform"
        '
        'ID
        '
        Me.ID.Location = New System.Drawing.Point(295, 127)
        Me.ID.Name = "ID"
        Me.ID.ReadOnly = True
        Me.ID.Size = New System.Drawing.Size(77, 31)
        Me.ID.TabIndex = 4
        '
        'ProductName
        '
        Me.ProductName.Location = New System.Drawing.Point(12, 176)
        Me.ProductName.Name = "ProductName"
        Me.ProductName.Size = New System.Drawing.Size(360, 31)
        Me.ProductName.TabIndex = 5
        '
        'ProductType
        '
        Me.ProductType.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ProductType.Location = New System.Drawing.Point(11, 517)
        Me.ProductType.Name = "ProductType"
        Me.ProductType.Size = New System.Drawing.Size(360, 22)
        Me.ProductType.TabIndex = 6
        '
        'ProductPlatform
        '
        Me.ProductPlatform.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ProductPlatform.Location = New System.Drawing.Point(11, 560)
        Me.ProductPlatform.Name = "ProductPlatform"
        Me.ProductPlatform.Size = New System.Drawing.Size(360, 22)
        Me.ProductPlatform.TabIndex = 7
        '
        'SubmitCreateProduct
        '
        Me.SubmitCreateProduct.Location = New System.Drawing.Point(12, 710)
        Me.SubmitCreateProduct.Name = "SubmitCreateProduct"
        Me.SubmitCreateProduct.Size = New System.Drawing.Size(281, 42)
        Me.SubmitCreateProduct.TabIndex = 8
        Me.SubmitCreateProduct.Text = "Αποστολή αλλαγών / Δημιουργία"
        Me.SubmitCreateProduct.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(24, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(189, 23)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Παράμετροι προϊόντος"
        '
        'SetupParamsGrid
        '
        Me.SetupParamsGrid.AllowUserToAddRows = False
        Me.SetupParamsGrid.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SetupParamsGrid.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.SetupParamsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SetupParamsGrid.Location = New System.Drawing.Point(28, 68)
        Me.SetupParamsGrid.Name = "SetupParamsGrid"
        Me.SetupParamsGrid.ReadOnly = True
        Me.SetupParamsGrid.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SetupParamsGrid.Size = New System.Drawing.Size(582, 440)
        Me.SetupParamsGrid.TabIndex = 10
        '
        'EditSetupParam
        '
        Me.EditSetupParam.Location = New System.Drawing.Point(616, 68)
        Me.EditSetupParam.Name = "EditSetupParam"
        Me.EditSetupParam.Size = New System.Drawing.Size(189, 44)
        Me.EditSetupParam.TabIndex = 11
        Me.EditSetupParam.Text = "Επεξεργασία"
        Me.EditSetupParam.UseVisualStyleBackColor = True
        '
        'CreateSetupParam
        '
        Me.CreateSetupParam.Location = New System.Drawing.Point(616, 118)
        Me.CreateSetupParam.Name = "CreateSetupParam"
        Me.CreateSetupParam.Size = New System.Drawing.Size(189, 44)
        Me.CreateSetupParam.TabIndex = 12
        Me.CreateSetupParam.Text = "Δημιουργία"
        Me.CreateSetupParam.UseVisualStyleBackColor = True
        '
        'DeleteSetupParams
        '
        Me.DeleteSetupParams.Location = New System.Drawing.Point(616, 168)
        Me.DeleteSetupParams.Name = "DeleteSetupParams"
        Me.DeleteSetupParams.Size = New System.Drawing.Size(189, 44)
        Me.DeleteSetupParams.TabIndex = 13
        Me.DeleteSetupParams.Text = "Διαγραφή"
        Me.DeleteSetupParams.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 39)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(167, 23)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Όνομα Παραμέτρου"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 99)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(148, 23)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Τιμή Παραμέτρου"
        '
        'ParamName
        '
        Me.ParamName.Location = New System.Drawing.Point(10, 65)
        Me.ParamName.Name = "ParamName"
        Me.ParamName.Size = New System.Drawing.Size(414, 31)
        Me.ParamName.TabIndex = 16
        '
        'ParamValue
        '
        Me.ParamValue.Location = New System.Drawing.Point(12, 126)
        Me.ParamValue.Name = "ParamValue"
        Me.ParamValue.Size = New System.Drawing.Size(582, 31)
        Me.ParamValue.TabIndex = 17
        '
        'SubmitCreateParam
        '
        Me.SubmitCreateParam.Location = New System.Drawing.Point(490, 54)
        Me.SubmitCreateParam.Name = "SubmitCreateParam"
        Me.SubmitCreateParam.Size = New System.Drawing.Size(293, 42)
        Me.SubmitCreateParam.TabIndex = 18
        Me.SubmitCreateParam.Text = "Αποστολή αλλαγών / Δημιουργία"
        Me.SubmitCreateParam.UseVisualStyleBackColor = True
        '
        'ParamEditCreateContainer
        '
        Me.ParamEditCreateContainer.Controls.Add(Me.IsEncrypted)
        Me.ParamEditCreateContainer.Controls.Add(Me.SubmitCreateParam)
        Me.ParamEditCreateContainer.Controls.Add(Me.ParamValue)
        Me.ParamEditCreateContainer.Controls.Add(Me.ParamName)
        Me.ParamEditCreateContainer.Controls.Add(Me.Label7)
        Me.ParamEditCreateContainer.Controls.Add(Me.Label6)
        Me.ParamEditCreateContainer.Location = New System.Drawing.Point(16, 503)
        Me.ParamEditCreateContainer.Name = "ParamEditCreateContainer"
        Me.ParamEditCreateContainer.Size = New System.Drawing.Size(789, 165)
        Me.ParamEditCreateContainer.TabIndex = 19
        Me.ParamEditCreateContainer.TabStop = False
        Me.ParamEditCreateContainer.Visible = False
        '
        'IsEncrypted
        '
        Me.IsEncrypted.AutoSize = True
        Me.IsEncrypted.Location = New System.Drawing.Point(607, 128)
        Me.IsEncrypted.Name = "IsEncrypted"
        Me.IsEncrypted.Size = New System.Drawing.Size(176, 27)
        Me.IsEncrypted.TabIndex = 25
        Me.IsEncrypted.Text = "Κρυπτογραφημένο"
        Me.IsEncrypted.UseVisualStyleBackColor = True
        '
        'SetupParamsContainer
        '
        Me.SetupParamsContainer.Controls.Add(Me.CopySetupParams)
        Me.SetupParamsContainer.Controls.Add(Me.SearchFilter)
        Me.SetupParamsContainer.Controls.Add(Me.PictureBox2)
        Me.SetupParamsContainer.Controls.Add(Me.ParamEditCreateContainer)
        Me.SetupParamsContainer.Controls.Add(Me.DeleteSetupParams)
        Me.SetupParamsContainer.Controls.Add(Me.CreateSetupParam)
        Me.SetupParamsContainer.Controls.Add(Me.EditSetupParam)
        Me.SetupParamsContainer.Controls.Add(Me.SetupParamsGrid)
        Me.SetupParamsContainer.Controls.Add(Me.Label5)
        Me.SetupParamsContainer.Location = New System.Drawing.Point(394, 12)
        Me.SetupParamsContainer.Name = "SetupParamsContainer"
        Me.SetupParamsContainer.Size = New System.Drawing.Size(823, 674)
        Me.SetupParamsContainer.TabIndex = 20
        Me.SetupParamsContainer.TabStop = False
        '
        'CopySetupParams
        '
        Me.CopySetupParams.Location = New System.Drawing.Point(616, 269)
        Me.CopySetupParams.Name = "CopySetupParams"
        Me.CopySetupParams.Size = New System.Drawing.Size(189, 44)
        Me.CopySetupParams.TabIndex = 22
        Me.CopySetupParams.Text = "Αντιγραφή"
        Me.CopySetupParams.UseVisualStyleBackColor = True
        '
        'SearchFilter
        '
        Me.SearchFilter.Location = New System.Drawing.Point(283, 24)
        Me.SearchFilter.Name = "SearchFilter"
        Me.SearchFilter.Size = New System.Drawing.Size(327, 31)
        Me.SearchFilter.TabIndex = 21
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(646, 361)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(143, 136)
        Me.PictureBox2.TabIndex = 20
        Me.PictureBox2.TabStop = False
        '
        'Sign
        '
        Me.Sign.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Sign.Location = New System.Drawing.Point(11, 624)
        Me.Sign.Multiline = True
        Me.Sign.Name = "Sign"
        Me.Sign.ReadOnly = True
        Me.Sign.Size = New System.Drawing.Size(360, 29)
        Me.Sign.TabIndex = 21
        '
        'SignLabel
        '
        Me.SignLabel.AutoSize = True
        Me.SignLabel.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SignLabel.Location = New System.Drawing.Point(7, 604)
        Me.SignLabel.Name = "SignLabel"
        Me.SignLabel.Size = New System.Drawing.Size(107, 14)
        Me.SignLabel.TabIndex = 22
        Me.SignLabel.Text = "Ψηφιακή υπογραφή"
        '
        'CheckSign
        '
        Me.CheckSign.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.CheckSign.Location = New System.Drawing.Point(182, 659)
        Me.CheckSign.Name = "CheckSign"
        Me.CheckSign.Size = New System.Drawing.Size(189, 27)
        Me.CheckSign.TabIndex = 20
        Me.CheckSign.Text = "Έλεγχος ψηφιακής υπογραφής"
        Me.CheckSign.UseVisualStyleBackColor = True
        '
        'ComputerTraining
        '
        Me.ComputerTraining.AutoSize = True
        Me.ComputerTraining.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ComputerTraining.Location = New System.Drawing.Point(10, 583)
        Me.ComputerTraining.Name = "ComputerTraining"
        Me.ComputerTraining.Size = New System.Drawing.Size(122, 18)
        Me.ComputerTraining.TabIndex = 24
        Me.ComputerTraining.Text = "ComputerTraining"
        Me.ComputerTraining.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(134, 135)
        Me.PictureBox1.TabIndex = 25
        Me.PictureBox1.TabStop = False
        '
        'IsProductVisibleCheckBox
        '
        Me.IsProductVisibleCheckBox.AutoSize = True
        Me.IsProductVisibleCheckBox.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.IsProductVisibleCheckBox.Location = New System.Drawing.Point(12, 281)
        Me.IsProductVisibleCheckBox.Name = "IsProductVisibleCheckBox"
        Me.IsProductVisibleCheckBox.Size = New System.Drawing.Size(61, 19)
        Me.IsProductVisibleCheckBox.TabIndex = 26
        Me.IsProductVisibleCheckBox.Text = "Ορατό"
        Me.IsProductVisibleCheckBox.UseVisualStyleBackColor = True
        '
        'IsProductOutOfOrderCheckBox
        '
        Me.IsProductOutOfOrderCheckBox.AutoSize = True
        Me.IsProductOutOfOrderCheckBox.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.IsProductOutOfOrderCheckBox.Location = New System.Drawing.Point(12, 306)
        Me.IsProductOutOfOrderCheckBox.Name = "IsProductOutOfOrderCheckBox"
        Me.IsProductOutOfOrderCheckBox.Size = New System.Drawing.Size(122, 19)
        Me.IsProductOutOfOrderCheckBox.TabIndex = 27
        Me.IsProductOutOfOrderCheckBox.Text = "Εκτός λειτουργίας"
        Me.IsProductOutOfOrderCheckBox.UseVisualStyleBackColor = True
        '
        'IsProductInDevelopmentCheckBox
        '
        Me.IsProductInDevelopmentCheckBox.AutoSize = True
        Me.IsProductInDevelopmentCheckBox.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.IsProductInDevelopmentCheckBox.Location = New System.Drawing.Point(79, 281)
        Me.IsProductInDevelopmentCheckBox.Name = "IsProductInDevelopmentCheckBox"
        Me.IsProductInDevelopmentCheckBox.Size = New System.Drawing.Size(107, 19)
        Me.IsProductInDevelopmentCheckBox.TabIndex = 28
        Me.IsProductInDevelopmentCheckBox.Text = "Υπό κατασκευή"
        Me.IsProductInDevelopmentCheckBox.UseVisualStyleBackColor = True
        '
        'IsProductObsoleteCheckBox
        '
        Me.IsProductObsoleteCheckBox.AutoSize = True
        Me.IsProductObsoleteCheckBox.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.IsProductObsoleteCheckBox.Location = New System.Drawing.Point(140, 306)
        Me.IsProductObsoleteCheckBox.Name = "IsProductObsoleteCheckBox"
        Me.IsProductObsoleteCheckBox.Size = New System.Drawing.Size(94, 19)
        Me.IsProductObsoleteCheckBox.TabIndex = 29
        Me.IsProductObsoleteCheckBox.Text = "Αποσύρθηκε"
        Me.IsProductObsoleteCheckBox.UseVisualStyleBackColor = True
        '
        'DynamicSelectorCheckBox
        '
        Me.DynamicSelectorCheckBox.AutoSize = True
        Me.DynamicSelectorCheckBox.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.DynamicSelectorCheckBox.Location = New System.Drawing.Point(11, 347)
        Me.DynamicSelectorCheckBox.Name = "DynamicSelectorCheckBox"
        Me.DynamicSelectorCheckBox.Size = New System.Drawing.Size(121, 19)
        Me.DynamicSelectorCheckBox.TabIndex = 30
        Me.DynamicSelectorCheckBox.Text = "Dynamic Selector"
        Me.DynamicSelectorCheckBox.UseVisualStyleBackColor = True
        '
        'ProductVisibleTitleTextbox
        '
        Me.ProductVisibleTitleTextbox.Location = New System.Drawing.Point(11, 236)
        Me.ProductVisibleTitleTextbox.Name = "ProductVisibleTitleTextbox"
        Me.ProductVisibleTitleTextbox.Size = New System.Drawing.Size(360, 31)
        Me.ProductVisibleTitleTextbox.TabIndex = 32
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 210)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(202, 23)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = "Ορατό Όνομα προϊόντος"
        '
        'ViewOrderTextBox
        '
        Me.ViewOrderTextBox.Location = New System.Drawing.Point(280, 303)
        Me.ViewOrderTextBox.Name = "ViewOrderTextBox"
        Me.ViewOrderTextBox.Size = New System.Drawing.Size(91, 31)
        Me.ViewOrderTextBox.TabIndex = 34
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(277, 277)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(94, 23)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "ViewOrder"
        '
        'ProductSeeMoreLinkTextBox
        '
        Me.ProductSeeMoreLinkTextBox.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ProductSeeMoreLinkTextBox.Location = New System.Drawing.Point(12, 465)
        Me.ProductSeeMoreLinkTextBox.Name = "ProductSeeMoreLinkTextBox"
        Me.ProductSeeMoreLinkTextBox.Size = New System.Drawing.Size(360, 22)
        Me.ProductSeeMoreLinkTextBox.TabIndex = 38
        '
        'ProductSeeMoreTitleTextBox
        '
        Me.ProductSeeMoreTitleTextBox.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ProductSeeMoreTitleTextBox.Location = New System.Drawing.Point(12, 422)
        Me.ProductSeeMoreTitleTextBox.Name = "ProductSeeMoreTitleTextBox"
        Me.ProductSeeMoreTitleTextBox.Size = New System.Drawing.Size(360, 22)
        Me.ProductSeeMoreTitleTextBox.TabIndex = 37
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label10.Location = New System.Drawing.Point(8, 447)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(126, 14)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Product See More Link"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label11.Location = New System.Drawing.Point(8, 405)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(129, 14)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "Product See More Title"
        '
        'AvPrEditCreate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1221, 764)
        Me.Controls.Add(Me.ProductSeeMoreLinkTextBox)
        Me.Controls.Add(Me.ProductSeeMoreTitleTextBox)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.ViewOrderTextBox)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.ProductVisibleTitleTextbox)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.DynamicSelectorCheckBox)
        Me.Controls.Add(Me.IsProductObsoleteCheckBox)
        Me.Controls.Add(Me.IsProductInDevelopmentCheckBox)
        Me.Controls.Add(Me.IsProductOutOfOrderCheckBox)
        Me.Controls.Add(Me.IsProductVisibleCheckBox)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ComputerTraining)
        Me.Controls.Add(Me.CheckSign)
        Me.Controls.Add(Me.SignLabel)
        Me.Controls.Add(Me.Sign)
        Me.Controls.Add(Me.SetupParamsContainer)
        Me.Controls.Add(Me.SubmitCreateProduct)
        Me.Controls.Add(Me.ProductPlatform)
        Me.Controls.Add(Me.ProductType)
        Me.Controls.Add(Me.ProductName)
        Me.Controls.Add(Me.ID)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "AvPrEditCreate"
        Me.Text = "AvPrEditCreate"
        CType(Me.SetupParamsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ParamEditCreateContainer.ResumeLayout(False)
        Me.ParamEditCreateContainer.PerformLayout()
        Me.SetupParamsContainer.ResumeLayout(False)
        Me.SetupParamsContainer.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents ID As TextBox
    Friend WithEvents ProductName As TextBox
    Friend WithEvents ProductType As TextBox
    Friend WithEvents ProductPlatform As TextBox
    Friend WithEvents SubmitCreateProduct As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents SetupParamsGrid As DataGridView
    Friend WithEvents EditSetupParam As Button
    Friend WithEvents CreateSetupParam As Button
    Friend WithEvents DeleteSetupParams As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents ParamName As TextBox
    Friend WithEvents ParamValue As TextBox
    Friend WithEvents SubmitCreateParam As Button
    Friend WithEvents ParamEditCreateContainer As GroupBox
    Friend WithEvents SetupParamsContainer As GroupBox
    Friend WithEvents Sign As TextBox
    Friend WithEvents SignLabel As Label
    Friend WithEvents CheckSign As Button
    Friend WithEvents ComputerTraining As CheckBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents IsEncrypted As CheckBox
    Friend WithEvents SearchFilter As TextBox
    Friend WithEvents CopySetupParams As Button
    Friend WithEvents IsProductVisibleCheckBox As CheckBox
    Friend WithEvents IsProductOutOfOrderCheckBox As CheckBox
    Friend WithEvents IsProductInDevelopmentCheckBox As CheckBox
    Friend WithEvents IsProductObsoleteCheckBox As CheckBox
    Friend WithEvents DynamicSelectorCheckBox As CheckBox
    Friend WithEvents ProductVisibleTitleTextbox As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents ViewOrderTextBox As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents ProductSeeMoreLinkTextBox As TextBox
    Friend WithEvents ProductSeeMoreTitleTextBox As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
End Class
