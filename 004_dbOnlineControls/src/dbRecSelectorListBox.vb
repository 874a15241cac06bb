' Shows the rows of a DataTable in a Telerik list control, with the value and display columns
' named by the base class, and reports selection changes to the host through its own events. A
' subclass fills RecordsDT in LoadDataRecords and returns True; LoadRecords then rebinds the list,
' restores or sets the selection, and raises RecordSelected and RecordsLoaded. During rebinding
' the RecordsListLoaded flag is held False, so the SelectedIndexChanged handler stays silent and
' RecordSelected is raised at most once per load. Right-click and double-click handlers hit-test
' the list so that only clicks on an actual item count.
Imports System.Windows.Forms
Imports System.Drawing
Imports sTools
Imports System.Collections
Imports Telerik.WinControls.UI.Data
Imports Telerik.WinControls
Imports System.Data
Imports Telerik.WinControls.UI

''' <summary>
''' Εμφανίζει μια λίστα από Row-Value + Display-Value αποΈνα datatable ή dataview.
''' Η inherit κλάση αναλαμβάνει να φορτώσει τις τιμές στο RecordsDT.
''' </summary>
''' <remarks></remarks>
Public Class dbRecSelectorListBox
    Inherits dbOnlineControls.dbRecSelectorCustomBase
#Region "Events"
    Public Event RecordSelected()
    Public Event RecordsLoaded(ByVal CountOfRecord As Integer)
    ''' <summary>
    ''' CancelChange is passed ByRef, so a handler that sets it True vetoes the move from the
    ''' current index to the new one.
    ''' </summary>
    Public Event BeforeRecordChange(ByVal CurrentRecordIndex As Integer, ByVal NewRecordIndex As Integer, ByRef CancelChange As Boolean)
    Public Event RecordDoubleClicked()
#End Region

#Region "Context menu"
    ''' <summary>
    ''' When this is Nothing, right clicks on the list are ignored completely.
    ''' </summary>
    Public RightClickContextMenu As RadContextMenu
    ''' <summary>
    ''' Αν δεν n RightClickContextMenu, έχει ορίσει το row της δεξιάς επιλογής πατώντας δεξί κουμπί.
    ''' </summary>
    ''' <remarks></remarks>
    Public RightClickedDataRow As DataRow
    ''' <summary>
    ''' When True, a right click also selects the clicked item before the menu opens.
    ''' </summary>
    Public RightClickSelectsRow As Boolean = False
#End Region

#Region "Default Clients List"
    Private _DefaultClientsID As ArrayList
    Property DefaultClientsID() As ArrayList
        Get
            Return _DefaultClientsID
        End Get
        Set(ByVal value As ArrayList)
            ' Clear empties the old ArrayList object itself, so any other code holding that same
            ' list sees it emptied.
            If _DefaultClientsID IsNot Nothing Then
                _DefaultClientsID.Clear()
                _DefaultClientsID = Nothing
            End If
            _DefaultClientsID = value
        End Set
    End Property
#End Region

#Region "Set record event on load"
    ' Αν δεν δινετε NULL, αντό είναι το row που θα επιλεγεί όταν η λίστας έχει φορτωθεί επιτυχώς.
    Private InitialSelectedRecordValue As Object
    Public Sub SetInitialSelectedRecordValue(ByVal ValueSelected As Object)
        ' Η τιμή που ή λίστα θα επιλέξει σαν default, όταν η λίστα έχει φορτωθεί. Πχ ο πελάτης που εμφανίζεται ότανΈνα document δεν έχει πελάτης επιλεγμένον
        InitialSelectedRecordValue = ValueSelected
    End Sub
#End Region

#Region "Property for dealing with current (selected) record Value and DataRow"
    ''' <summary>
    ''' The value comes from the ValueMember column, or Nothing when no item is selected.
    ''' </summary>
    Public ReadOnly Property CurrentRecordValue As Object
        Get
            Return Me.RecordList.SelectedValue
        End Get
    End Property

    Public Property CurrentRecordDataRow As DataRow
        Get
            Try
                Dim Row As DataRow = Nothing
                If Me.RecordList.SelectedItem IsNot Nothing Then
                    ' The selected item's RowIndex is mapped through DataRowOfPosition, which
                    ' returns Nothing for an index out of range or an item not bound to a
                    ' DataRowView.
                    Row = Me.DataRowOfPosition(Me.RecordList.SelectedItem.RowIndex)
                End If
                Return Row
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As DataRow)
            Try
                If Me.RecordList.SelectedItem IsNot Nothing AndAlso Me.RecordList.SelectedItem.DataBoundItem IsNot Nothing Then
                    Dim Rowview As DataRowView = TryCast(Me.RecordList.SelectedItem.DataBoundItem, DataRowView)
                    If Rowview IsNot Nothing Then
                        ' Copies the given row's values over the bound row, so value must have the
                        ' same column layout; with no selection nothing changes, and a Nothing
                        ' value raises an error that is shown in a message box.
                        Rowview.Row.ItemArray = value.ItemArray
                    End If
                End If
            Catch ex As Exception
                MsgBox("CurrentRecordDataRow: Error updating current record > " & ex.Message, MsgBoxStyle.Exclamation)
            End Try

        End Set
    End Property

#End Region

#Region "Construction destruction"
    Public Sub New()
        InitializeComponent()
        Me.DefaultClientsID = Nothing
        Me.InitialSelectedRecordValue = Nothing
        Me.RightClickContextMenu = Nothing
        Me.RightClickedDataRow = Nothing
        Me.RightClickSelectsRow = False
    End Sub

    Private Sub dbRecSelectorListBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The list starts with nothing selected.
        Me.RecordList.SelectedIndex = -1
    End Sub

#End Region

#Region "Load Records"
    ''' <summary>
    ''' Φορτώνει τα αρχικά records στον RecordsDT DataTable.
    ''' <para> </para>
    ''' <para>ΚΛΗΣΗ:</para>
    ''' <para>-Αρχική φόρτωση των records.</para>
    ''' <para>-Όταν αλλάζουν οι παράμετρο φόρτωσης</para>
    ''' <para></para>
    ''' <para>Στον RecordsDT θα πρέπει  να υπάρχουν στήλες οι: DataValueMember και DataDisplayMember</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function LoadDataRecords() As Boolean
        ' Οι inherit κλάσεις θα φορτώσουν τις τιμές στο RecordsDT. Όταν υπάρξει λόγος ανανέωσης της λίστας, αυτό θα κληθεί
        Return Nothing
    End Function

    Public Sub LoadRecords()
        Try
            ' The list counts as loading for the first time while it has no items yet.
            Dim FirstTimeLoad As Boolean = (Me.RecordList.Items.Count = 0)
            Dim CurrentlySelectedValue As Object
            Me.Cursor = Cursors.WaitCursor
            If Me.LoadDataRecords Then
                Dim RaiseChange As Boolean

                If Me.RecordsDT.Rows.Count >= 0 Then
                    If Me.RecordsListLoaded Then
                        ' Αν ο RecordList έχει ήδη φορτωθεί
                        If Me.RecordList.SelectedValue IsNot Nothing Then
                            CurrentlySelectedValue = Me.RecordList.SelectedValue
                        Else
                            ' The number -2 marks "loaded, but nothing selected", and -1 marks
                            ' "not loaded yet"; a real selected value is expected to be 0 or more.
                            CurrentlySelectedValue = -2
                        End If
                    Else
                        ' σήμαινει ότι η λίστα έχει γίνει refresh
                        CurrentlySelectedValue = -1
                    End If

                    ' Held False while the data source is swapped, so selection changes made
                    ' during rebinding don't raise RecordSelected through the SelectedIndexChanged
                    ' handler.
                    Me.RecordsListLoaded = False
                    Me.RecordList.DataSource = Me.RecordsDT
                    Me.RecordList.DisplayMember = Me.DataDisplayMember
                    Me.RecordList.ValueMember = Me.DataValueMember
                    RaiseChange = False

                    If Not FirstTimeLoad Then
                        ' For example, if value 42 was selected before the reload, 42 is selected
                        ' again after rebinding; if nothing was selected (-2), the selection is
                        ' cleared; for -1 the selection is left as binding set it.
                        If CurrentlySelectedValue >= 0 Then
                            Me.RecordList.SelectedValue = CurrentlySelectedValue
                            RaiseChange = True
                        ElseIf CurrentlySelectedValue = -2 Then
                            Me.RecordList.SelectedIndex = -1
                            RaiseChange = True
                        End If
                    Else
                        ' Only whether a default list was given matters here, not its contents: on
                        ' the first load it selects the first row.
                        If Me.DefaultClientsID IsNot Nothing Then
                            Me.RecordList.SelectedIndex = 0
                            RaiseChange = True
                        Else
                            CurrentlySelectedValue = -1
                            Me.RecordList.SelectedIndex = -1
                            RaiseChange = True
                        End If
                    End If

                    Me.RecordsListLoaded = True

                    ' A value set through SetInitialSelectedRecordValue overrides every choice
                    ' above.
                    If Me.InitialSelectedRecordValue IsNot Nothing Then
                        Me.RecordList.SelectedValue = Me.InitialSelectedRecordValue
                        RaiseChange = True
                    End If

                    If RaiseChange Then
                        ' Raised once after all selection changes are done, not once for each
                        ' change.
                        RaiseEvent RecordSelected()
                    End If

                End If

                RaiseEvent RecordsLoaded(Me.RecordsDT.Rows.Count)
            End If
            ' Both settings apply to one load only and are reset even when LoadDataRecords returns
            ' False.
            _DefaultClientsID = Nothing
            Me.InitialSelectedRecordValue = Nothing
        Catch ex As Exception
            MsgBox("dbRecSelectorListBox.LoadRecords : " & ex.Message)
        End Try
        ' Runs outside the Try, so the wait cursor is reset even after an error.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub RecordList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RecordList.SelectedIndexChanged
        ' Changes while RecordsListLoaded is False, or ones that leave no selected value, raise
        ' nothing; a new left-button selection also clears the row stored by the last right click.
        If Me.RecordsListLoaded And Me.RecordList.SelectedValue IsNot Nothing Then
            Me.RightClickedDataRow = Nothing
            RaiseEvent RecordSelected()
        End If
    End Sub

#End Region

#Region "Custom Base Overrides"
    Private Sub dbRecSelectorListBox_NewRecordButtonPressed() Handles Me.NewRecordButtonPressed
        ' After the selection is cleared SelectedValue is Nothing, so the SelectedIndexChanged
        ' handler raises no RecordSelected here.
        Me.RecordList.SelectedIndex = -1
    End Sub

    Private Sub SearchButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchButton.Click
        Me.ExecuteSearch()
    End Sub

    Private Sub SearchText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SearchText.KeyPress
        ' Enter runs the search, and marking the key as handled keeps the control from processing
        ' it further.
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            ExecuteSearch()
        End If
    End Sub

    Public Sub ExecuteSearch()
        ' A search is a full reload, so the subclass's LoadDataRecords must apply any search
        ' criteria itself.
        Me.LoadRecords()
    End Sub

#End Region

#Region "Extra Events"
    Private Sub RecordList_SelectedIndexChanging(ByVal sender As Object, ByVal e As Telerik.WinControls.UI.Data.PositionChangingCancelEventArgs) Handles RecordList.SelectedIndexChanging
        Dim CancelChange As Boolean = False
        ' e.Position is the index the list is about to move to.
        RaiseEvent BeforeRecordChange(Me.RecordList.SelectedIndex, e.Position, CancelChange)
        e.Cancel = CancelChange
    End Sub

    Public Function DataRowOfPosition(ByVal PositionIndex As Integer) As DataRow
        Dim RecRow As DataRow = Nothing
        Try
            ' Indexes out of range give Nothing instead of an error.
            If PositionIndex >= 0 AndAlso PositionIndex < Me.RecordList.Items.Count Then
                If Me.RecordList.Items(PositionIndex) IsNot Nothing AndAlso Me.RecordList.Items(PositionIndex).DataBoundItem IsNot Nothing Then
                    Dim Rowview As DataRowView = TryCast(Me.RecordList.Items(PositionIndex).DataBoundItem, DataRowView)
                    If Rowview IsNot Nothing Then
                        RecRow = Rowview.Row
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("DataRowOfPosition : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return RecRow
    End Function

    Private Sub RecordList_DoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RecordList.DoubleClick
        Try
            ' The hit test makes sure only a double click on an item raises the event, not one on
            ' empty space in the list.
            Dim ClickedElement As Telerik.WinControls.RadElement = Me.RecordList.ElementTree.GetElementAtPoint(e.Location)
            If TypeOf ClickedElement Is Telerik.WinControls.UI.RadListVisualItem Then

                RaiseEvent RecordDoubleClicked()

            End If
        Catch ex As Exception
            MsgBox("RecordList_DoubleClick : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub RecordList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RecordList.MouseDown
        Try
            If e.Button = MouseButtons.Right AndAlso Me.RightClickContextMenu IsNot Nothing Then
                Dim ClickedElement As Telerik.WinControls.RadElement = Me.RecordList.ElementTree.GetElementAtPoint(e.Location)
                If TypeOf ClickedElement Is Telerik.WinControls.UI.RadListVisualItem Then
                    Dim ClickedDataItem As Telerik.WinControls.UI.RadListDataItem
                    ClickedDataItem = CType(ClickedElement, Telerik.WinControls.UI.RadListVisualItem).Data
                    If ClickedDataItem IsNot Nothing Then

                        If Me.RightClickSelectsRow Then
                            ' Selecting here fires SelectedIndexChanged, which sets
                            ' RightClickedDataRow to Nothing, so the row must be stored after this
                            ' line.
                            Me.RecordList.SelectedItem = ClickedDataItem
                        End If

                        ' Stored before the menu opens so menu item handlers can read which row
                        ' was clicked; a bound item that is not a DataRowView raises an error that
                        ' is shown in a message box.
                        Me.RightClickedDataRow = CType(ClickedDataItem.DataBoundItem, DataRowView).Row
                        Me.RightClickContextMenu.Show(Me.RecordList, e.Location)

                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("RecordList_MouseDown : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
#End Region

End Class
