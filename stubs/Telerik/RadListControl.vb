' Stand-in for Telerik's RadListControl and the types around it (Telerik UI for WinForms can't be
' had): a ListBox whose items are handed out as RadListDataItem, whose SelectedIndexChanging may
' cancel a move, and whose ElementTree finds the visual item under a point. RadContextMenu is a
' ContextMenuStrip.
Namespace Telerik.WinControls.UI
    Public Class RadListControl
        Inherits ListBox
        Implements System.ComponentModel.ISupportInitialize

        Public Event SelectedIndexChanging(ByVal sender As Object, ByVal e As Data.PositionChangingCancelEventArgs)

        Public Property ThemeName As String

        ' The index the list stands on, as its handlers last saw it; during SelectedIndexChanging
        ' SelectedIndex still gives it.
        Private Position As Integer = -1
        Private Changing As Boolean = False

        Public Shadows Property SelectedIndex As Integer
            Get
                If Changing Then Return Position
                Return MyBase.SelectedIndex
            End Get
            Set(ByVal value As Integer)
                MyBase.SelectedIndex = value
            End Set
        End Property

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            If Changing Then Return
            Dim NewPosition As Integer = MyBase.SelectedIndex
            If NewPosition <> Position Then
                Dim Args As New Data.PositionChangingCancelEventArgs(NewPosition)
                Changing = True
                Try
                    RaiseEvent SelectedIndexChanging(Me, Args)
                    If Args.Cancel Then
                        MyBase.SelectedIndex = Position
                        Return
                    End If
                Finally
                    Changing = False
                End Try
                Position = NewPosition
            End If
            MyBase.OnSelectedIndexChanged(e)
        End Sub

        Public Shadows ReadOnly Property Items As List(Of RadListDataItem)
            Get
                Dim List As New List(Of RadListDataItem)
                For Index As Integer = 0 To MyBase.Items.Count - 1
                    List.Add(New RadListDataItem(Index, MyBase.Items(Index)))
                Next
                Return List
            End Get
        End Property

        Public Shadows Property SelectedItem As RadListDataItem
            Get
                If MyBase.SelectedIndex < 0 Then Return Nothing
                Return New RadListDataItem(MyBase.SelectedIndex, MyBase.SelectedItem)
            End Get
            Set(ByVal value As RadListDataItem)
                If value Is Nothing Then MyBase.SelectedIndex = -1 Else MyBase.SelectedIndex = value.RowIndex
            End Set
        End Property

        Public ReadOnly Property ElementTree As New RadListElementTree(Me)

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>The element tree of a RadListControl: the visual item under a point of the list.</summary>
    Public Class RadListElementTree
        Private ReadOnly List As RadListControl

        Public Sub New(ByVal List As RadListControl)
            Me.List = List
        End Sub

        Public Function GetElementAtPoint(ByVal Location As Drawing.Point) As RadElement
            Dim Index As Integer = List.IndexFromPoint(Location)
            If Index < 0 Then Return New RadElement
            Return New RadListVisualItem(List.Items(Index))
        End Function
    End Class

    Public Class RadListDataItem
        Public ReadOnly Property RowIndex As Integer
        Public ReadOnly Property DataBoundItem As Object

        Public Sub New(ByVal RowIndex As Integer, ByVal DataBoundItem As Object)
            Me.RowIndex = RowIndex
            Me.DataBoundItem = DataBoundItem
        End Sub
    End Class

    Public Class RadListVisualItem
        Inherits RadElement

        Public ReadOnly Property Data As RadListDataItem

        Public Sub New(ByVal Data As RadListDataItem)
            Me.Data = Data
        End Sub
    End Class

    Public Class RadContextMenu
        Inherits ContextMenuStrip
    End Class
End Namespace

Namespace Telerik.WinControls.UI.Data
    Public Class PositionChangingCancelEventArgs
        Inherits System.ComponentModel.CancelEventArgs

        Public ReadOnly Property Position As Integer

        Public Sub New(ByVal Position As Integer)
            Me.Position = Position
        End Sub
    End Class
End Namespace
