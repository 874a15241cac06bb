<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GlobalProductCodesManager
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GlobalProductCodesManager))
        Me.IDKentrou = New System.Windows.Forms.TextBox()
        Me.IDKentrou_Label = New System.Windows.Forms.Label()
        Me.GlobalProductCodes = New System.Windows.Forms.DataGridView()
        Me.DeleteProductCode = New System.Windows.Forms.Button()
        Me.CreateProductCodes = New System.Windows.Forms.Button()
        Me.ProductCodeStats = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ProductCodePart = New System.Windows.Forms.TextBox()
        Me.ProductCodesViewed = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.AvailableProducts = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.EditMassiveProductCodes = New System.Windows.Forms.Button()
        Me.CodesContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CodesCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.CodesAndExpireDatesCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.CodesExpireDatesAndProductCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.CodesAndProductCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.DoNotShowExpiredCodes = New System.Windows.Forms.CheckBox()
        Me.LastDaysInteval = New System.Windows.Forms.NumericUpDown()
        Me.ProductCodeSessions = New System.Windows.Forms.Button()
        Me.HowToFindMyCodesLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.ViewKentroButton = New System.Windows.Forms.Button()
        Me.CodesDisconnect = New System.Windows.Forms.Button()
        Me.CodeSessionReport = New System.Windows.Forms.Button()
        Me.ShowAllSubscriptionCodes = New System.Windows.Forms.Button()
        Me.RenewSubscriptionCodes = New System.Windows.Forms.Button()
        Me.LastCodesCreated = New System.Windows.Forms.Button()
        Me.ProductCodesOfProduct = New System.Windows.Forms.Button()
        Me.CodesToExpire = New System.Windows.Forms.Button()
        Me.FindProductCodes = New System.Windows.Forms.Button()
        Me.EditProductCode = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.GlobalProductCodes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CodesContextMenu.SuspendLayout()
        CType(Me.LastDaysInteval, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'IDKentrou
        '
        Me.IDKentrou.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.IDKentrou.Location = New System.Drawing.Point(5, 39)
        Me.IDKentrou.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.IDKentrou.Name = "IDKentrou"
        Me.IDKentrou.Size = New System.Drawing.Size(123, 27)
        Me.IDKentrou.TabIndex = 0
        Me.IDKentrou.Tag = ""
        Me.IDKentrou.Visible = False
        '
        'IDKentrou_Label
        '
        Me.IDKentrou_Label.BackColor = System.Drawing.Color.Transparent
        Me.IDKentrou_Label.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.IDKentrou_Label.Location = New System.Drawing.Point(1, 9)
        Me.IDKentrou_Label.Name = "IDKentrou_Label"
        Me.IDKentrou_Label.Size = New System.Drawing.Size(127, 35)
        Me.IDKentrou_Label.TabIndex = 1
        Me.IDKentrou_Label.Text = "Κενό ή ID Κέντρου ή όνομα κέντρου"
        Me.IDKentrou_Label.Visible = False
        '
        'GlobalProductCodes
        '
        Me.GlobalProductCodes.AllowUserToAddRows = False
        Me.GlobalProductCodes.AllowUserToDeleteRows = False
        Me.GlobalProductCodes.AllowUserToOrderColumns = True
        Me.GlobalProductCodes.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.GlobalProductCodes.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.GlobalProductCodes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GlobalProductCodes.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GlobalProductCodes.Location = New System.Drawing.Point(1, 73)
        Me.GlobalProductCodes.Name = "GlobalProductCodes"
        Me.GlobalProductCodes.ReadOnly = True
        Me.GlobalProductCodes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GlobalProductCodes.Size = New System.Drawing.Size(1048, 507)
        Me.GlobalProductCodes.TabIndex = 5
        '
        'DeleteProductCode
        '
        Me.DeleteProductCode.Location = New System.Drawing.Point(1059, 569)
        Me.DeleteProductCode.Name = "DeleteProductCode"
        Me.DeleteProductCode.Size = New System.Drawing.Size(82, 33)
        Me.DeleteProductCode.TabIndex = 10
        Me.DeleteProductCode.Text = "Διαγραφή"
        Me.DeleteProductCode.UseVisualStyleBackColor = True
        Me.DeleteProductCode.Visible = False
        '
        'CreateProductCodes
        '
        Me.CreateProductCodes.Location = New System.Drawing.Point(1059, 389)
        Me.CreateProductCodes.Name = "CreateProductCodes"
        Me.CreateProductCodes.Size = New System.Drawing.Size(200, 33)
        Me.CreateProductCodes.TabIndex = 11
        Me.CreateProductCodes.Text = "Δημιουργία"
        Me.CreateProductCodes.UseVisualStyleBackColor = True
        Me.CreateProductCodes.Visible = False
        '
        'ProductCodeStats
        '
        Me.ProductCodeStats.Location = New System.Drawing.Point(1059, 428)
        Me.ProductCodeStats.Name = "ProductCodeStats"
        Me.ProductCodeStats.Size = New System.Drawing.Size(200, 33)
        Me.ProductCodeStats.TabIndex = 12
        Me.ProductCodeStats.Text = "Στατιστικά"
        Me.ProductCodeStats.UseVisualStyleBackColor = True
        Me.ProductCodeStats.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label1.Location = New System.Drawing.Point(649, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(158, 19)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Κωδικοί που περιέχουν"
        Me.Label1.Visible = False
        '
        'ProductCodePart
        '
        Me.ProductCodePart.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ProductCodePart.Location = New System.Drawing.Point(653, 29)
        Me.ProductCodePart.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ProductCodePart.Name = "ProductCodePart"
        Me.ProductCodePart.Size = New System.Drawing.Size(308, 27)
        Me.ProductCodePart.TabIndex = 15
        Me.ProductCodePart.Visible = False
        '
        'ProductCodesViewed
        '
        Me.ProductCodesViewed.AutoSize = True
        Me.ProductCodesViewed.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ProductCodesViewed.Location = New System.Drawing.Point(12, 583)
        Me.ProductCodesViewed.Name = "ProductCodesViewed"
        Me.ProductCodesViewed.Size = New System.Drawing.Size(0, 19)
        Me.ProductCodesViewed.TabIndex = 18
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label2.Location = New System.Drawing.Point(179, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(274, 19)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Κωδικοί που έχουν εκδοθεί για το προϊόν"
        Me.Label2.Visible = False
        '
        'AvailableProducts
        '
        Me.AvailableProducts.FormattingEnabled = True
        Me.AvailableProducts.Location = New System.Drawing.Point(183, 29)
        Me.AvailableProducts.Name = "AvailableProducts"
        Me.AvailableProducts.Size = New System.Drawing.Size(404, 27)
        Me.AvailableProducts.TabIndex = 21
        Me.AvailableProducts.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(1068, 498)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(178, 19)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "των επιλεγμένων κωδικών"
        Me.Label4.Visible = False
        '
        'EditMassiveProductCodes
        '
        Me.EditMassiveProductCodes.Location = New System.Drawing.Point(1059, 350)
        Me.EditMassiveProductCodes.Name = "EditMassiveProductCodes"
        Me.EditMassiveProductCodes.Size = New System.Drawing.Size(200, 33)
        Me.EditMassiveProductCodes.TabIndex = 9
        Me.EditMassiveProductCodes.Text = "Μαζική Επεξεργασία"
        Me.EditMassiveProductCodes.UseVisualStyleBackColor = True
        Me.EditMassiveProductCodes.Visible = False
        '
        'CodesContextMenu
        '
        Me.CodesContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CodesCopy, Me.CodesAndExpireDatesCopy, Me.CodesExpireDatesAndProductCopy, Me.CodesAndProductCopy})
        Me.CodesContextMenu.Name = "CodesContextMenu"
        Me.CodesContextMenu.Size = New System.Drawing.Size(327, 92)
        '
        'CodesCopy
        '
        Me.CodesCopy.Name = "CodesCopy"
        Me.CodesCopy.Size = New System.Drawing.Size(326, 22)
        Me.CodesCopy.Text = "Αντιγραφή κωδικών"
        '
        'CodesAndExpireDatesCopy
        '
        Me.CodesAndExpireDatesCopy.Name = "CodesAndExpireDatesCopy"
        Me.CodesAndExpireDatesCopy.Size = New System.Drawing.Size(326, 22)
        Me.CodesAndExpireDatesCopy.Text = "Αντιγραφή κωδικών και ημ. λήξης"
        '
        'CodesExpireDatesAndProductCopy
        '
        Me.CodesExpireDatesAndProductCopy.Name = "CodesExpireDatesAndProductCopy"
        Me.CodesExpireDatesAndProductCopy.Size = New System.Drawing.Size(326, 22)
        Me.CodesExpireDatesAndProductCopy.Text = "Αντιγραφή κωδικών, ημ. λήξης και προϊόντων"
        '
        'CodesAndProductCopy
        '
        Me.CodesAndProductCopy.Name = "CodesAndProductCopy"
        Me.CodesAndProductCopy.Size = New System.Drawing.Size(326, 22)
        Me.CodesAndProductCopy.Text = "Αντιγραφή κωδικών και προϊόντων"
        '
        'DoNotShowExpiredCodes
        '
        Me.DoNotShowExpiredCodes.Checked = True
        Me.DoNotShowExpiredCodes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DoNotShowExpiredCodes.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.DoNotShowExpiredCodes.Location = New System.Drawing.Point(1061, 194)
        Me.DoNotShowExpiredCodes.Name = "DoNotShowExpiredCodes"
        Me.DoNotShowExpiredCodes.Size = New System.Drawing.Size(198, 42)
        Me.DoNotShowExpiredCodes.TabIndex = 25
        Me.DoNotShowExpiredCodes.Text = "Να μην εμφανίζονται οι κωδικοί που έχουν λήξει πάνω από 30 μέρες"
        Me.DoNotShowExpiredCodes.UseVisualStyleBackColor = True
        '
        'LastDaysInteval
        '
        Me.LastDaysInteval.Location = New System.Drawing.Point(1210, 252)
        Me.LastDaysInteval.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.LastDaysInteval.Name = "LastDaysInteval"
        Me.LastDaysInteval.Size = New System.Drawing.Size(44, 27)
        Me.LastDaysInteval.TabIndex = 27
        '
        'ProductCodeSessions
        '
        Me.ProductCodeSessions.Location = New System.Drawing.Point(1059, 467)
        Me.ProductCodeSessions.Name = "ProductCodeSessions"
        Me.ProductCodeSessions.Size = New System.Drawing.Size(200, 33)
        Me.ProductCodeSessions.TabIndex = 29
        Me.ProductCodeSessions.Text = "Sessions"
        Me.ProductCodeSessions.UseVisualStyleBackColor = True
        Me.ProductCodeSessions.Visible = False
        '
        'HowToFindMyCodesLinkLabel
        '
        Me.HowToFindMyCodesLinkLabel.AutoSize = True
        Me.HowToFindMyCodesLinkLabel.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.HowToFindMyCodesLinkLabel.Location = New System.Drawing.Point(180, 59)
        Me.HowToFindMyCodesLinkLabel.Name = "HowToFindMyCodesLinkLabel"
        Me.HowToFindMyCodesLinkLabel.Size = New System.Drawing.Size(164, 14)
        Me.HowToFindMyCodesLinkLabel.TabIndex = 33
        Me.HowToFindMyCodesLinkLabel.TabStop = True
        Me.HowToFindMyCodesLinkLabel.Text = "πως βρίσκω τους κωδικούς μου"
        '
        'ViewKentroButton
        '
        Me.ViewKentroButton.Image = CType(resources.GetObject("ViewKentroButton.Image"), System.Drawing.Image)
        Me.ViewKentroButton.Location = New System.Drawing.Point(134, 12)
        Me.ViewKentroButton.Name = "ViewKentroButton"
        Me.ViewKentroButton.Size = New System.Drawing.Size(43, 46)
        Me.ViewKentroButton.TabIndex = 2
        Me.ViewKentroButton.UseVisualStyleBackColor = True
        Me.ViewKentroButton.Visible = False
        '
        'CodesDisconnect
        '
        Me.CodesDisconnect.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.CodesDisconnect.Image = Global.GlobalManager.My.Resources.Resources.UserDisconnect
        Me.CodesDisconnect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CodesDisconnect.Location = New System.Drawing.Point(1061, 73)
        Me.CodesDisconnect.Name = "CodesDisconnect"
        Me.CodesDisconnect.Size = New System.Drawing.Size(42, 44)
        Me.CodesDisconnect.TabIndex = 47
        Me.CodesDisconnect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CodesDisconnect.UseVisualStyleBackColor = True
        '
        'CodeSessionReport
        '
        Me.CodeSessionReport.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.CodeSessionReport.Image = Global.GlobalManager.My.Resources.Resources.Εκπαιδευτικό_ιστορικό
        Me.CodeSessionReport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CodeSessionReport.Location = New System.Drawing.Point(1094, 14)
        Me.CodeSessionReport.Name = "CodeSessionReport"
        Me.CodeSessionReport.Size = New System.Drawing.Size(47, 44)
        Me.CodeSessionReport.TabIndex = 46
        Me.CodeSessionReport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CodeSessionReport.UseVisualStyleBackColor = True
        '
        'ShowAllSubscriptionCodes
        '
        Me.ShowAllSubscriptionCodes.Image = Global.GlobalManager.My.Resources.Resources.ShowAllSubscriptionCodes
        Me.ShowAllSubscriptionCodes.Location = New System.Drawing.Point(1161, 14)
        Me.ShowAllSubscriptionCodes.Name = "ShowAllSubscriptionCodes"
        Me.ShowAllSubscriptionCodes.Size = New System.Drawing.Size(43, 44)
        Me.ShowAllSubscriptionCodes.TabIndex = 34
        Me.ShowAllSubscriptionCodes.UseVisualStyleBackColor = True
        Me.ShowAllSubscriptionCodes.Visible = False
        '
        'RenewSubscriptionCodes
        '
        Me.RenewSubscriptionCodes.Image = Global.GlobalManager.My.Resources.Resources.RenewSubscriptionCodes
        Me.RenewSubscriptionCodes.Location = New System.Drawing.Point(1045, 14)
        Me.RenewSubscriptionCodes.Name = "RenewSubscriptionCodes"
        Me.RenewSubscriptionCodes.Size = New System.Drawing.Size(43, 44)
        Me.RenewSubscriptionCodes.TabIndex = 28
        Me.RenewSubscriptionCodes.UseVisualStyleBackColor = True
        Me.RenewSubscriptionCodes.Visible = False
        '
        'LastCodesCreated
        '
        Me.LastCodesCreated.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.LastCodesCreated.Image = Global.GlobalManager.My.Resources.Resources.LastCreatedCodes
        Me.LastCodesCreated.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LastCodesCreated.Location = New System.Drawing.Point(1061, 241)
        Me.LastCodesCreated.Name = "LastCodesCreated"
        Me.LastCodesCreated.Size = New System.Drawing.Size(143, 49)
        Me.LastCodesCreated.TabIndex = 26
        Me.LastCodesCreated.Text = "Κωδικοί που δημιουργήθηκαν τις τελευταίες μέρες"
        Me.LastCodesCreated.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LastCodesCreated.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.LastCodesCreated.UseVisualStyleBackColor = True
        '
        'ProductCodesOfProduct
        '
        Me.ProductCodesOfProduct.Image = CType(resources.GetObject("ProductCodesOfProduct.Image"), System.Drawing.Image)
        Me.ProductCodesOfProduct.Location = New System.Drawing.Point(593, 12)
        Me.ProductCodesOfProduct.Name = "ProductCodesOfProduct"
        Me.ProductCodesOfProduct.Size = New System.Drawing.Size(43, 46)
        Me.ProductCodesOfProduct.TabIndex = 22
        Me.ProductCodesOfProduct.UseVisualStyleBackColor = True
        Me.ProductCodesOfProduct.Visible = False
        '
        'CodesToExpire
        '
        Me.CodesToExpire.Image = CType(resources.GetObject("CodesToExpire.Image"), System.Drawing.Image)
        Me.CodesToExpire.Location = New System.Drawing.Point(1211, 14)
        Me.CodesToExpire.Name = "CodesToExpire"
        Me.CodesToExpire.Size = New System.Drawing.Size(43, 44)
        Me.CodesToExpire.TabIndex = 24
        Me.CodesToExpire.UseVisualStyleBackColor = True
        Me.CodesToExpire.Visible = False
        '
        'FindProductCodes
        '
        Me.FindProductCodes.Image = CType(resources.GetObject("FindProductCodes.Image"), System.Drawing.Image)
        Me.FindProductCodes.Location = New System.Drawing.Point(967, 14)
        Me.FindProductCodes.Name = "FindProductCodes"
        Me.FindProductCodes.Size = New System.Drawing.Size(43, 44)
        Me.FindProductCodes.TabIndex = 17
        Me.FindProductCodes.UseVisualStyleBackColor = True
        Me.FindProductCodes.Visible = False
        '
        'EditProductCode
        '
        Me.EditProductCode.Image = Global.GlobalManager.My.Resources.Resources.EditProductCode
        Me.EditProductCode.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.EditProductCode.Location = New System.Drawing.Point(1059, 303)
        Me.EditProductCode.Name = "EditProductCode"
        Me.EditProductCode.Size = New System.Drawing.Size(200, 41)
        Me.EditProductCode.TabIndex = 9
        Me.EditProductCode.Text = "Επεξεργασία"
        Me.EditProductCode.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(1176, 528)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(78, 74)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 14
        Me.PictureBox1.TabStop = False
        '
        'GlobalProductCodesManager
        '
        Me.AcceptButton = Me.ViewKentroButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(1262, 611)
        Me.Controls.Add(Me.CodesDisconnect)
        Me.Controls.Add(Me.IDKentrou)
        Me.Controls.Add(Me.CodeSessionReport)
        Me.Controls.Add(Me.ShowAllSubscriptionCodes)
        Me.Controls.Add(Me.HowToFindMyCodesLinkLabel)
        Me.Controls.Add(Me.RenewSubscriptionCodes)
        Me.Controls.Add(Me.ProductCodeSessions)
        Me.Controls.Add(Me.LastDaysInteval)
        Me.Controls.Add(Me.LastCodesCreated)
        Me.Controls.Add(Me.DoNotShowExpiredCodes)
        Me.Controls.Add(Me.ProductCodesOfProduct)
        Me.Controls.Add(Me.CodesToExpire)
        Me.Controls.Add(Me.AvailableProducts)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ProductCodesViewed)
        Me.Controls.Add(Me.FindProductCodes)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ProductCodePart)
        Me.Controls.Add(Me.CreateProductCodes)
        Me.Controls.Add(Me.EditMassiveProductCodes)
        Me.Controls.Add(Me.EditProductCode)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GlobalProductCodes)
        Me.Controls.Add(Me.ProductCodeStats)
        Me.Controls.Add(Me.ViewKentroButton)
        Me.Controls.Add(Me.IDKentrou_Label)
        Me.Controls.Add(Me.DeleteProductCode)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "GlobalProductCodesManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Διαχείριση των Global Product Codes"
        CType(Me.GlobalProductCodes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CodesContextMenu.ResumeLayout(False)
        CType(Me.LastDaysInteval, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents IDKentrou As System.Windows.Forms.TextBox
    Friend WithEvents IDKentrou_Label As System.Windows.Forms.Label
    Friend WithEvents ViewKentroButton As System.Windows.Forms.Button
    Friend WithEvents GlobalProductCodes As System.Windows.Forms.DataGridView
    Friend WithEvents EditProductCode As System.Windows.Forms.Button
    Friend WithEvents DeleteProductCode As System.Windows.Forms.Button
    Friend WithEvents CreateProductCodes As System.Windows.Forms.Button
    Friend WithEvents ProductCodeStats As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents FindProductCodes As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ProductCodePart As System.Windows.Forms.TextBox
    Friend WithEvents ProductCodesViewed As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents AvailableProducts As System.Windows.Forms.ComboBox
    Friend WithEvents ProductCodesOfProduct As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents EditMassiveProductCodes As System.Windows.Forms.Button
    Friend WithEvents CodesToExpire As System.Windows.Forms.Button
    Friend WithEvents CodesContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CodesCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CodesAndExpireDatesCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CodesExpireDatesAndProductCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CodesAndProductCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DoNotShowExpiredCodes As System.Windows.Forms.CheckBox
    Friend WithEvents LastCodesCreated As System.Windows.Forms.Button
    Friend WithEvents LastDaysInteval As System.Windows.Forms.NumericUpDown
    Friend WithEvents RenewSubscriptionCodes As System.Windows.Forms.Button
    Friend WithEvents ProductCodeSessions As System.Windows.Forms.Button
    Friend WithEvents HowToFindMyCodesLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents ShowAllSubscriptionCodes As System.Windows.Forms.Button
    Friend WithEvents CodeSessionReport As System.Windows.Forms.Button
    Friend WithEvents CodesDisconnect As System.Windows.Forms.Button

End Class
