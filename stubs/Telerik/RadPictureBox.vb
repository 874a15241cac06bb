' Stand-in for Telerik's RadPictureBox (Telerik UI for WinForms can't be had): a PictureBox; an SVG
' image is kept as text and not drawn.
Namespace Telerik.WinControls.UI
    Public Class RadPictureBox
        Inherits PictureBox

        Public Property SvgImageXml As String
    End Class
End Namespace
