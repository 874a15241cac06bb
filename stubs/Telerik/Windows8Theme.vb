' Stand-in for Telerik's Windows8Theme (Telerik UI for WinForms can't be had): a component that the
' designer creates; the stand-in controls keep the Windows look.
Namespace Telerik.WinControls.Themes
    Public Class Windows8Theme
        Inherits System.ComponentModel.Component
    End Class
End Namespace
