' Stand-in for Telerik's RadRichTextEditor (Telerik UI for WinForms can't be had): a RichTextBox
' that shows the text it is given as it is (HTML is not rendered).
Namespace Telerik.WinControls.UI
    Public Class RadRichTextEditor
        Inherits RichTextBox
        Implements System.ComponentModel.ISupportInitialize

        Public Property IsReadOnly As Boolean
            Get
                Return MyBase.ReadOnly
            End Get
            Set(value As Boolean)
                MyBase.ReadOnly = value
            End Set
        End Property

        Public Property IsSelectionEnabled As Boolean = True
        Public Property LayoutMode As Telerik.WinForms.Documents.Model.DocumentLayoutMode
        Public Property BorderColor As Color
        Public Property SelectionFill As Color
        Public Property SelectionStroke As Color

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
