' Stand-in for Telerik's ShapedForm (Telerik UI for WinForms can't be had): a plain Windows Forms
' Form with the members that the suite sets on it.
Namespace Telerik.WinControls.UI
    Public Class ShapedForm
        Inherits Form

        Public Property BorderColor As Color
        Public Property BorderWidth As Integer
        Public Property Shape As Telerik.WinControls.ChamferedRectShape
        Public Property ThemeName As String
    End Class
End Namespace
