<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductDynamicSelector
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProductDynamicSelector))
        Me.ProductsIconsList = New platformControls.IconsList()
        Me.dsProductsImages = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'ProductsIconsList
        '
        Me.ProductsIconsList.AutoArrangeHorizontalAlign = True
        Me.ProductsIconsList.AutoArrangeIcons = True
        Me.ProductsIconsList.AutoScroll = True
        Me.ProductsIconsList.BackColor = System.Drawing.Color.Transparent
        Me.ProductsIconsList.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold)
        Me.ProductsIconsList.HorizontalMargin = 0
        Me.ProductsIconsList.IconsColumns = -1
        Me.ProductsIconsList.IconsHeight = 300
        Me.ProductsIconsList.IconsHorizontalSpacing = 5
        Me.ProductsIconsList.IconsRows = -1
        Me.ProductsIconsList.IconsVerticalSpacing = 20
        Me.ProductsIconsList.IconsWidth = 250
        Me.ProductsIconsList.Location = New System.Drawing.Point(0, 190)
        Me.ProductsIconsList.Margin = New System.Windows.Forms.Padding(5)
        Me.ProductsIconsList.Name = "ProductsIconsList"
        Me.ProductsIconsList.OwnedToFormResizer = Nothing
        Me.ProductsIconsList.Size = New System.Drawing.Size(1000, 320)
        Me.ProductsIconsList.TabIndex = 0
        Me.ProductsIconsList.TitleColor = System.Drawing.Color.Black
        Me.ProductsIconsList.TitleFont = New System.Drawing.Font("Cambria", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ProductsIconsList.TitleHeight = 50
        Me.ProductsIconsList.TitleVerticalSpacing = 5
        Me.ProductsIconsList.VerticalMargin = 0
        '
        'dsProductsImages
        '
        Me.dsProductsImages.ImageStream = CType(resources.GetObject("dsProductsImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.dsProductsImages.TransparentColor = System.Drawing.Color.Transparent
        Me.dsProductsImages.Images.SetKeyName(0, "dsProductImage11-1.png")
        Me.dsProductsImages.Images.SetKeyName(1, "dsProductImage77-1.png")
        Me.dsProductsImages.Images.SetKeyName(2, "dsProductImage79-1.png")
        Me.dsProductsImages.Images.SetKeyName(3, "dsProductImage80-1.png")
        Me.dsProductsImages.Images.SetKeyName(4, "dsProductImage86-1.png")
        Me.dsProductsImages.Images.SetKeyName(5, "dsProductImage87-1.png")
        Me.dsProductsImages.Images.SetKeyName(6, "dsProductImage88-1.png")
        '
        'ProductDynamicSelector
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.ControlBox = False
        Me.Controls.Add(Me.ProductsIconsList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ProductDynamicSelector"
        Me.Text = "Επιλογή εκπαίδευσης"
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.ResumeLayout(False)

    End Sub
    Protected Friend WithEvents ProductsIconsList As platformControls.IconsList
    Friend WithEvents dsProductsImages As System.Windows.Forms.ImageList
End Class
