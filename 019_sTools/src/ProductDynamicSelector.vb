' Shows the given products as clickable icons and stores the clicked icon's ID in ProductSelected
' before closing itself. The parameterised constructor sets a background, keeps six parallel
' arrays and adds an icon for each product image it can obtain, sizing the list to the largest
' image. Load then initialises the list. While icons exist and no positive ID is stored, user
' closes are cancelled, so callers read ProductSelected after the form closes.
Imports frmTools
Imports platformControls
Public Class ProductDynamicSelector
    Inherits BaseResizerForm

    ''' <summary>
    ''' Stays 0 until an icon is clicked; FormClosing refuses a user close while it is 0 or less and icons are shown.
    ''' </summary>
    Public ProductSelected As Integer

    ''' <summary>
    ''' Parallel arrays: index i of each describes one product. The loop runs over ProductsImages,
    ''' so the IDs, titles and hover arrays need at least as many entries, or setup ends in the
    ''' outer Catch.
    ''' </summary>
    Private ProductsIDs() As Integer
    Private ProductsTitles() As String
    Private ProductsLinks() As String
    Private ProductsLinksTitles() As String
    Private ProductsImages() As String
    Private ProductsImagesOvr() As String
    ''' <summary>
    ''' Set once any icon is added; the outer Catch clears it, which also lifts the close guard.
    ''' </summary>
    Private HasIcons As Boolean
    Public Sub New()
        MyBase.New(50, False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetBackgroundImage(myResizer.CreateBlankBackground(Brushes.White))
        myResizer.LoadControls()

        ' Call Resizing Initialization
        ResizerInit = True

    End Sub


    Public Sub New(ByVal BackgroundImageFullPath As String, ByRef ProductsIDs() As Integer, ByRef ProductsTitles() As String, ByRef ProductsLinks() As String, ByRef ProductsLinksTitles() As String, ByRef ProductsImages() As String, ByRef ProductsImagesOvr() As String)
        MyBase.New(50, False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            Dim ImageLoaded As Boolean
            ImageLoaded = False
            ' The background falls back to a blank white image when the file is missing or fails
            ' to load; both failures are swallowed so setup goes on.
            If My.Computer.FileSystem.FileExists(BackgroundImageFullPath) Then
                Try
                    SetBackgroundImage(Drawing.Image.FromFile(BackgroundImageFullPath))
                    ImageLoaded = True
                Catch ex As Exception

                End Try

            End If
            If Not ImageLoaded Then
                Try
                    SetBackgroundImage(myResizer.CreateBlankBackground(Brushes.White))
                Catch ex As Exception

                End Try
            End If

            Me.ProductsIDs = ProductsIDs
            Me.ProductsTitles = ProductsTitles
            Me.ProductsLinks = ProductsLinks
            Me.ProductsLinksTitles = ProductsLinksTitles
            Me.ProductsImages = ProductsImages
            Me.ProductsImagesOvr = ProductsImagesOvr

            myResizer.LoadControls()

            ' Call Resizing Initialization
            ResizerInit = True

            ProductsIconsList.OwnedToFormResizer = myResizer

            Dim ProductImage As Image = Nothing
            Dim ProductImageOvr As Image = Nothing
            ' Προσθήκη μέσα στο IconList της εικόνας 
            For i As Integer = 0 To ProductsImages.Count - 1

                Dim ImageLoaded2 As Boolean
                ImageLoaded2 = False
                ' The image comes from the file path, else from the embedded list by ID; for
                ' example, ID 7 looks up "dsProductImage7-1.png". ImageLoaded2 marks that
                ' fallback.
                If My.Computer.FileSystem.FileExists(ProductsImages(i)) Then
                    Try
                        ProductImage = Drawing.Image.FromFile(ProductsImages(i))
                    Catch ex As Exception
                        ' Αν υπάρχει πρόβλημα τότε δοκίμασε να εμφανίσεις ενσωματωμένες εικόνες
                        ProductImage = dsProductsImages.Images("dsProductImage" & CStr(ProductsIDs(i)) & "-1.png")
                        ImageLoaded2 = True
                    End Try
                Else
                    ProductImage = dsProductsImages.Images("dsProductImage" & CStr(ProductsIDs(i)) & "-1.png")
                    ImageLoaded2 = True
                End If

                If ProductImage IsNot Nothing Then
                    ' Icon cell size becomes the largest image height and width, and i = 0
                    ' overwrites any earlier value; for example, heights 40, 64 and 50 give 64.
                    If (i = 0) Or (ProductsIconsList.IconsHeight < ProductImage.Height) Then ProductsIconsList.IconsHeight = ProductImage.Height
                    If (i = 0) Or (ProductsIconsList.IconsWidth < ProductImage.Width) Then ProductsIconsList.IconsWidth = ProductImage.Width


                    ' A hover image is read only when the main image came from disk; embedded or
                    ' unreadable hover images reuse the main image.
                    If Not ImageLoaded2 AndAlso My.Computer.FileSystem.FileExists(ProductsImagesOvr(i)) Then
                        Try
                            ProductImageOvr = Drawing.Image.FromFile(ProductsImagesOvr(i))
                        Catch ex As Exception
                            ' Αν υπάρχει πρόβλημα τότε δοκίμασε να εμφανίσεις ενσωματωμένες εικόνες
                            ProductImageOvr = ProductImage
                        End Try
                    Else
                        ProductImageOvr = ProductImage
                    End If

                    ProductsIconsList.AddIcon(New IconForList(ProductsIDs(i), ProductsTitles(i), ProductImage, ProductImageOvr))
                    HasIcons = True

                End If

            Next

            ProductsIconsList.SetInitSizes()


        Catch ex As Exception
            ' Any setup failure clears HasIcons, so the form can be closed without a choice.
            HasIcons = False
            MsgBox("ProductDynamicSelector : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try


    End Sub


    Private Sub ProductDynamicSelector_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Close() from code also reports UserClosing, so an icon whose ID is 0 or negative leaves
        ' ProductSelected at 0 or below and its close is refused too.
        If ProductSelected <= 0 AndAlso HasIcons AndAlso e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
            e.Cancel = True
            ' TopMost is dropped while the message shows so it is not hidden behind the form, then
            ' set back on.
            TopMost = False
            MsgBox("Δεν μπορείτε να κλείσετε την φόρμα πριν επιλέξετε προϊόν.", , "Δεν επιλέξατε προϊόν")
            TopMost = True
        End If

    End Sub

    Private Sub ProductDynamicSelector_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ProductsIconsList.InitControl()
    End Sub

    Private Sub ProductsIconsList_IconClicked() Handles ProductsIconsList.IconClicked
        ' The ID is stored before Close() so FormClosing sees it and lets the form close.
        ProductSelected = CInt(ProductsIconsList.SelectedIconID)
        Close()
    End Sub
End Class
