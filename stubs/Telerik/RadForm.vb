' Stand-in for Telerik's RadForm (Telerik UI for WinForms can't be had): a plain Windows Forms Form
' with the members that the suite sets on it.
Namespace Telerik.WinControls.UI
    Public Class RadForm
        Inherits Form
        Implements System.ComponentModel.ISupportInitialize

        Public ReadOnly Property RootElement As New Telerik.WinControls.RadElement
        Public Property ThemeName As String

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
