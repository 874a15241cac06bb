' Stand-in for Telerik's RadButton (Telerik UI for WinForms can't be had): a Button.
Namespace Telerik.WinControls.UI
    Public Class RadButton
        Inherits Button
        Implements System.ComponentModel.ISupportInitialize

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
