Public Class ServerSelect
    ''' <summary>
    ''' Index of the double-clicked name, matching its position in ServersNames; stays 0 until a
    ''' double-click.
    ''' </summary>
    Public ServerSelected As Integer

    Sub New(ByVal ServersNames() As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        For ind = 0 To ServersNames.Count - 1
            ServersListBox.Items.Add(ServersNames(ind))
        Next

    End Sub

    Private Sub ServersListBox_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ServersListBox.MouseDoubleClick
        Me.ServerSelected = CType(sender, ListBox).SelectedIndex
        Me.Close()
    End Sub
End Class
