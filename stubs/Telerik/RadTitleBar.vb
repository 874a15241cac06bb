' Stand-in for Telerik's RadTitleBar (Telerik UI for WinForms can't be had): a Label that shows the
' title text.
Namespace Telerik.WinControls.UI
    Public Class RadTitleBar
        Inherits Label
        Implements System.ComponentModel.ISupportInitialize

        Public ReadOnly Property RootElement As New Telerik.WinControls.RadElement

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
