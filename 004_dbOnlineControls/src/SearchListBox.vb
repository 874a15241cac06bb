' Filterable list control built from a search text box and a list box. ListBoxDT holds the full
' table. On every keystroke the list is rebound to a filtered copy of that table, while the member
' and selection properties pass straight through to the inner list box. Selection changes of the
' inner list are re-raised as this control's own event.
Imports sTools

Public Class SearchListBox
    Public Event SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' The setter keeps the unfiltered table and also shows it. Every search filters from this
    ''' stored table, not from whatever the list currently displays.
    ''' </summary>
    Public Property ListBoxDT As DataTable
        Get
            Return ListBoxDT_
        End Get
        Set(value As DataTable)
            ListBoxDT_ = value
            myListBox.DataSource = value
        End Set
    End Property
    Dim ListBoxDT_ As DataTable

    Public Property ListBoxValueMember
        Get
            Return myListBox.ValueMember
        End Get
        Set(value)
            myListBox.ValueMember = value
        End Set
    End Property
    Dim ListBoxValueMember_ As String
    Public Property ListBoxDisplayMember
        Get
            Return myListBox.DisplayMember
        End Get
        Set(value)
            myListBox.DisplayMember = value
        End Set
    End Property
    Dim ListBoxDisplayMember_ As String
    Public Property SelectedIndex()
        Get
            Return myListBox.SelectedIndex
        End Get
        Set(value)
            ' An index of -1 is ignored without clearing the selection. Other out-of-range values
            ' only show a message. For example, with 3 items, 3 is rejected and 2 is selected.
            Try

                If value <> -1 Then
                    If (value >= 0 And value < myListBox.Items.Count) Then
                        myListBox.SelectedIndex = CInt(value)
                    Else
                        MsgBox("Cannot select index no " & value & " no such index exists.", vbExclamation)
                    End If

                End If


            Catch ex As Exception
                MsgBox("SearchListBox.SelectedIndex : " & ex.Message, vbExclamation)
            End Try
        End Set
    End Property
    Public Property SelectedValue
        Get
            Return myListBox.SelectedValue
        End Get
        Set(value)
            myListBox.SelectedValue = value
        End Set
    End Property

    Private Sub SearchStr_TextChanged(sender As Object, e As EventArgs) Handles SearchStr.TextChanged
        Dim SearchedDT As DataTable

        ' When the search returns Nothing, the list keeps its previous data source rather than
        ' going empty.
        SearchedDT = gDBTools.SearchDataTable(ListBoxDT_, SearchStr.Text)
        If Not SearchedDT Is Nothing Then
            myListBox.DataSource = SearchedDT
        End If

    End Sub

    Private Sub myListBox_SelectedValueChanged(sender As Object, e As EventArgs) Handles myListBox.SelectedValueChanged
        ' Passes the inner list box as sender, not this control.
        RaiseEvent SelectedValueChanged(sender, e)
    End Sub
End Class
