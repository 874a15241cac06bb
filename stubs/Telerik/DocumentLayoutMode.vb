' Stand-in for Telerik's DocumentLayoutMode (Telerik UI for WinForms can't be had): the layout of
' a RadRichTextEditor; the designer sets the value 0.
Namespace Telerik.WinForms.Documents.Model
    Public Enum DocumentLayoutMode
        Flow = 0
    End Enum
End Namespace
