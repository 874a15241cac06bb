' Stand-in for Telerik's RadCheckedListBox and its ListViewDataItem (Telerik UI for WinForms can't
' be had): a CheckedListBox bound to its DataSource, each item shown by its DataMember; CheckedItems
' gives the checked items as ListViewDataItems that carry that text.
Namespace Telerik.WinControls.UI
    Public Class RadCheckedListBox
        Inherits CheckedListBox
        Implements System.ComponentModel.ISupportInitialize

        ' The member of each data item that the list shows.
        Public Property DataMember As String
            Get
                Return DisplayMember
            End Get
            Set(value As String)
                DisplayMember = value
            End Set
        End Property

        Public Shadows ReadOnly Property CheckedItems As List(Of ListViewDataItem)
            Get
                Dim Items As New List(Of ListViewDataItem)
                For Each Item As Object In MyBase.CheckedItems
                    Items.Add(New ListViewDataItem With {.Text = GetItemText(Item)})
                Next
                Return Items
            End Get
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ListViewDataItem
        Public Property Text As String
    End Class
End Namespace
