' Stand-in for Telerik's RadElement (Telerik UI for WinForms can't be had): the element behind a
' control's RootElement, with the members that the suite sets.
Namespace Telerik.WinControls
    Public Class RadElement
        Public Property ApplyShapeToControl As Boolean
    End Class
End Namespace
