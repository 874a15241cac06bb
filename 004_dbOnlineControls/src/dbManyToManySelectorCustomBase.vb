' Base control for choosing which items are linked to one record, identified by PivotID, through a
' checked list with save and revert buttons. Derived classes do the data work through four
' overridable functions, which return False here because they have no body. SetupServer must be
' called before SaveCurrentSelection, which otherwise throws. SetupSelection starts editing a
' record, first offering to save a previous selection that has changes. The control is shown only
' when SelectionExtraSetup returns True. Checking any item marks the selection dirty; a successful
' setup or save clears it.
Imports System.Windows.Forms

Imports System.Data

Imports frmTools.FormTools
Imports sTools

Public Class dbManyToManySelectorCustomBase
    Public Event SelectionSaved()
    Public Event ChangesReverted()
    Public Event SelectionClosed()
    Protected Friend myServ As sTools.mySQLServer
    Protected Friend mySQLServer As sTools.mySQLServer.mySQLServers
    Protected Friend ExternalMySqlServer As String
    ''' <summary>
    ''' This is True from SetupSelection until a close button is used, and it decides whether the
    ''' user is prompted about unsaved changes.
    ''' </summary>
    Protected Friend HasOtherSelection As Boolean
    Protected Friend SelectionNeverSaved As Boolean
    Private _PivotID As Integer
    Private _isDirty As Boolean
    ''' <summary>
    ''' SaveCurrentSelection checks this flag and throws while it is False.
    ''' </summary>
    Private ServerIsSetup As Boolean
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    Private _FullSelectionListDT As DataTable

    Private _InitSelectionDT As DataTable

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CreateAndConnectToolTip("Αποθήκευση επιλογών", "Αποθηκεύει τις αλλαγές που έχουν γίνει.", SaveSelection)
        CreateAndConnectToolTip("Αποθήκευση επιλογών και κλείσιμο", "Αποθηκεύει τις αλλαγές που έχουν γίνει και κλείνει το παράθυρο", SaveAndClose)

        CreateAndConnectToolTip("Ακύρωση επιλογών", "Επαναφέρει τα δεδομένα όπως ήταν καταργώντας όλες τις επιλογές που έγιναν από την τελευταία φορά αποθήκευση.", RevertChanges)
        CreateAndConnectToolTip("Ακύρωση επιλογών και κλείσιμο", "Επαναφέρει τα δεδομένα όπως ήταν καταργώντας όλες τις επιλογές που έγιναν από την τελευταία αποθήκευση και κλείνει το παράθυρο.", RevertAndClose)

        HasOtherSelection = False
        _isDirty = False
        ' The buttons stay disabled until SetupSelection enables them.
        SaveSelection.Enabled = False
        RevertChanges.Enabled = False
        SaveAndClose.Enabled = False
        RevertAndClose.Enabled = False
        ServerIsSetup = False
        _InitSelectionDT = Nothing

    End Sub

    ''' <summary>
    ''' ItemCheck fires before the new state applies and also for checks made in code. Filling the
    ''' list during setup therefore sets the flag, which is why SetupSelection clears it afterwards.
    ''' </summary>
    Private Sub RecordsChecker_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles RecordsChecker.ItemCheck
        _isDirty = True
    End Sub

    Private Sub dbManyToManySelectorCustomBase_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim pen As New System.Drawing.SolidBrush(System.Drawing.Color.DarkBlue)
        Dim g As System.Drawing.Graphics = e.Graphics
        Dim y As Integer = Me.SaveSelection.Top + Me.SaveSelection.Height + 2
        g.FillRectangle(pen, New Rectangle(0, y, Me.Width, 2))
        pen.Dispose()
    End Sub

    Public Sub SetupSelection(PivotID As Integer)
        If HasOtherSelection Then
            DealWithExistingSelectionBeforeClose()
        End If
        HasOtherSelection = True
        SelectionNeverSaved = False
        SaveSelection.Enabled = True
        SaveAndClose.Enabled = True
        RevertChanges.Enabled = True
        RevertAndClose.Enabled = True
        Me.PivotID = PivotID
        ' The base version returns False, so nothing is shown unless a derived class returns True.
        If SelectionExtraSetup() Then
            _isDirty = False
            Me.Show()
        End If
    End Sub

    Public Sub CloseSelector()
        If HasOtherSelection Then
            DealWithExistingSelectionBeforeClose()
        End If
    End Sub

    Private Sub DealWithExistingSelectionBeforeClose()
        ' Answering No leaves the changes in the controls without reverting them.
        If _isDirty Then
            If MsgBox("Έχετε κάνει αλλαγές στην εγγραφή. Να αποθηκευτούν οι αλλαγές πριν την κλείσετε;", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                SaveCurrentSelection()
            End If
        End If
    End Sub

    Public Sub SetupServer(mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String, mySQLServer As sTools.mySQLServer.mySQLServers, Optional ExternalMySqlServer As String = "")

        Me.mySQLServer = mySQLServer
        Me.ExternalMySqlServer = ExternalMySqlServer
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords

        myServ = New sTools.mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", Me.mySQLServer, False)
        If Me.mySQLServer = sTools.mySQLServer.mySQLServers.DTWEBTOOLSExternal Then
            myServ.SetExternalmySQLServer(Me.ExternalMySqlServer)
        End If
        ServerIsSetup = True
    End Sub

    Public Overridable Function SaveCurrentSelectionExtra() As Boolean

    End Function

    Public Overridable Function RevertChangesOfCurrectSelection() As Boolean

    End Function

    Public Overridable Function SelectionExtraSetup() As Boolean

    End Function

    Public Overridable Function UpdateInitSelectionFromControls() As Boolean

    End Function

    ''' <summary>
    ''' Returns True only when the server is set up, the selection is dirty and
    ''' SaveCurrentSelectionExtra succeeds. A selection that is not dirty returns False without
    ''' calling SaveCurrentSelectionExtra.
    ''' </summary>
    Public Function SaveCurrentSelection() As Boolean
        If ServerIsSetup Then
            If _isDirty Then
                Dim col As Color = SaveSelection.BackColor
                'mark save button to indicate activity
                SaveSelection.BackColor = Color.Red
                If SaveCurrentSelectionExtra() Then
                    _isDirty = False
                    'update Init selection from currect controls as now they are the DB ones
                    UpdateInitSelectionFromControls()
                    RaiseEvent SelectionSaved()
                    SaveCurrentSelection = True
                End If
                SaveSelection.BackColor = col
            End If
        Else
            Throw New Exception("Δεν έχεις κάνει setup τον server. Χρησιμοποίησε την sub SetupServer πριν ξεκινήσεις την επεξεργασίας ή δημιουργία εγγραφής")
        End If
    End Function

    Public Property InitSelectionDT As DataTable
        Set(value As DataTable)
            ' The old table's rows are cleared before it is replaced, so other references to that
            ' table see it empty. Assigning the same instance again also empties it.
            If _InitSelectionDT IsNot Nothing Then
                _InitSelectionDT.Clear()
            End If
            _InitSelectionDT = value
        End Set
        Get
            Return _InitSelectionDT
        End Get
    End Property

    Public Property FullSelectionListDT As DataTable
        Set(value As DataTable)
            If _FullSelectionListDT IsNot Nothing Then
                _FullSelectionListDT.Clear()
            End If
            _FullSelectionListDT = value
        End Set
        Get
            Return _FullSelectionListDT
        End Get
    End Property

    Property IsDirty As Boolean
        Get
            Return _isDirty
        End Get
        Set(value As Boolean)
            _isDirty = value
        End Set
    End Property

    Public Property PivotID As Integer
        Get
            Return _PivotID
        End Get
        Set(value As Integer)
            _PivotID = value
        End Set
    End Property

    Private Sub SaveSelection_Click(sender As Object, e As EventArgs) Handles SaveSelection.Click
        SaveCurrentSelection()
    End Sub

    Private Sub RevertChanges_Click(sender As Object, e As EventArgs) Handles RevertChanges.Click
        RevertChangesOfCurrectSelection()
    End Sub

    Private Sub SaveAndClose_Click(sender As Object, e As EventArgs) Handles SaveAndClose.Click
        ' The form is hidden whatever the save returns. Clearing HasOtherSelection means the next
        ' SetupSelection will not prompt.
        SaveCurrentSelection()
        HasOtherSelection = False
        Me.Hide()
    End Sub

    Private Sub RevertAndClose_Click(sender As Object, e As EventArgs) Handles RevertAndClose.Click
        ' HasOtherSelection is cleared after the revert, so no save prompt follows for this
        ' record.
        RevertChangesOfCurrectSelection()
        HasOtherSelection = False
        Me.Hide()
    End Sub
End Class
