' Stand-in for Telerik's RadLabel (Telerik UI for WinForms can't be had): a Label.
Namespace Telerik.WinControls.UI
    Public Class RadLabel
        Inherits Label
        Implements System.ComponentModel.ISupportInitialize

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
