' Stand-in for Telerik's ChamferedRectShape (Telerik UI for WinForms can't be had): the shape that
' a ShapedForm is given; the stand-in form keeps its plain rectangle.
Namespace Telerik.WinControls
    Public Class ChamferedRectShape
    End Class
End Namespace
