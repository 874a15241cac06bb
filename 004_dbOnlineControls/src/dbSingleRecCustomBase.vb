' Implements a reusable editor for a single database record: a subclass fills the controls and
' does the saving, and this base handles the buttons, change tracking and the save or close flow.
' A caller must call SetupServer first, then SetupForNewRecord or SetupForEditRecord, and
' AttachDirtyEventToAllControls so that edits set the dirty flag. SaveCurrentRecord sends an
' unsaved record to SaveCurrentRecordAsNew and a stored one to SaveCurrentRecordAsExisting.
' HasOtherRecord and _isDirty decide whether the user is asked to save before another record
' replaces the current one or the editor closes.
Imports frmTools
Imports sTools

Public Class dbSingleRecCustomBase
    ''' <summary>
    ''' Connection object built by SetupServer; it stays Nothing until SetupServer runs.
    ''' </summary>
    Protected Friend myServ As mySQLServer
    Protected Friend mySQLServer As mySQLServer.mySQLServers
    Protected Friend ExternalMySqlServer As String
    ''' <summary>
    ''' True while a record is loaded in the editor, so setting up another record or closing first
    ''' offers to save pending changes.
    ''' </summary>
    Protected Friend HasOtherRecord As Boolean
    ''' <summary>
    ''' Chooses the save path in SaveCurrentRecord: True means insert as new, False means update by
    ''' _ID.
    ''' </summary>
    Protected Friend RecordNeverSaved As Boolean

    Private _ID As Integer
    Private _isDirty As Boolean
    ''' <summary>
    ''' Set only by SetupServer; SaveCurrentRecord throws while it is False.
    ''' </summary>
    Private ServerIsSetup As Boolean
    Protected Friend myResizer As FormResizer
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    Private _InitRec As DataRow

    Public Delegate Sub ChangesRevertedEventHandler()
    Public Event ChangesReverted As ChangesRevertedEventHandler

    Public Delegate Sub EditRecordSavedEventHandler()
    Public Event EditRecordSaved As EditRecordSavedEventHandler

    Public Delegate Sub NewRecordSavedEventHandler()
    Public Event NewRecordSaved As NewRecordSavedEventHandler

    Public Delegate Sub RecordClosedEventHandler()
    Public Event RecordClosed As RecordClosedEventHandler

    ''' <summary>
    ''' Must return the new record's ID. The base returns 0, which SaveCurrentRecord treats as a
    ''' failed save, because it needs NewID &gt; 0.
    ''' </summary>
    Public Overridable Function SaveCurrentRecordAsNew() As Integer
        'validate data
        'save new record as new
        'get the returned ID
        'the new record is the only record. Fill _currentEditingRecord
        'tell the gui it's not dirty
        'return the rec ID
    End Function

    ''' <summary>
    ''' Must return True on success. The base returns False, so nothing counts as saved until a
    ''' subclass overrides this.
    ''' </summary>
    Public Overridable Function SaveCurrentRecordAsExisting() As Boolean
        'validate data
        'Save record as existing with _currentEditingRecord ID
        'update _currentEditingRecord as necessary
        'tell the gui it's not dirty
    End Function

    Public Overridable Function RevertChangesOfCurrectRecord() As Boolean
        'revert data
    End Function

    ''' <summary>
    ''' The base returns False, and then SetupForNewRecord never shows the control, so a subclass
    ''' must override this and return True.
    ''' </summary>
    Public Overridable Function NewRecordExtraSetup() As Boolean

    End Function

    Public Overridable Function EditRecordExtraSetup() As Boolean

    End Function
    Public Overridable Function UpdateInitRecordFromControls() As Boolean
        'the inheriting class needs to override this and MUST call it as MyBase in implementation
    End Function

    ''' <summary>
    ''' Assigning a new row calls Delete on the previous non-Nothing row. The setup methods clear
    ''' _InitRec directly and skip that Delete.
    ''' </summary>
    Public Property InitRec As DataRow
        Get
            Return _InitRec
        End Get
        Set(value As DataRow)
            If Not _InitRec Is Nothing Then
                _InitRec.Delete()
            End If
            _InitRec = value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Tooltips for the four action buttons. All four stay disabled until a record is set up.
        FormTools.CreateAndConnectToolTip("Αποθήκευση εγγραφής", "Αποθηκεύει την εγγραφή με τις αλλαγές που έχουν γίνει.",
                  SaveRecord)
        FormTools.CreateAndConnectToolTip("Αποθήκευση εγγραφής και κλείσιμο",
                  "Αποθηκεύει την εγγραφή με τις αλλαγές που έχουν γίνει και κλείνει το παράθυρο της εγγραφής",
                  SaveAndClose)
        FormTools.CreateAndConnectToolTip("Ακύρωση αλλαγών",
                  "Επαναφέρει τα δεδομένα όπως ήταν καταργώντας όλες τις αλλαγές που έγιναν από την τελευταία φορά που αποθηκεύτηκε η εγγραφή.",
                  RevertChanges)
        FormTools.CreateAndConnectToolTip("Ακύρωση αλλαγών και κλείσιμο",
                  "Επαναφέρει τα δεδομένα όπως ήταν καταργώντας όλες τις αλλαγές που έγιναν από την τελευταία φορά που αποθηκεύτηκε η εγγραφή και κλείνει το παράθυρο της εγγραφής.",
                  RevertAndClose)


        HasOtherRecord = False

        ' Add any initialization after the InitializeComponent() call.
        _isDirty = False
        _ID = 0
        SaveRecord.Enabled = False
        RevertChanges.Enabled = False
        SaveAndClose.Enabled = False
        RevertAndClose.Enabled = False
        ServerIsSetup = False

        _InitRec = Nothing

    End Sub

    ''' <summary>
    ''' Returns 1 for True; for False, returnvar keeps the Integer default of 0.
    ''' </summary>
    Public Shared Function BoolToDBInt(BoolVar As Boolean) As Integer
        Dim returnvar As Integer
        If BoolVar = True Then
            returnvar = 1
        Else
            BoolVar = False
        End If
        Return returnvar
    End Function
    Public ReadOnly Property ID As Integer
        Get
            Return _ID
        End Get
    End Property

    Public Property IsDirty As Boolean
        Get
            Return _isDirty
        End Get
        Set(value As Boolean)
            _isDirty = value
        End Set
    End Property

    ''' <summary>
    ''' Recurses only into Panel-derived containers, so children of other containers, such as a
    ''' GroupBox, are not hooked. Calling this twice attaches the handlers twice.
    ''' </summary>
    Public Sub AttachDirtyEventToAllControls(Optional ParentControl As Control.ControlCollection = Nothing)
        If ParentControl Is Nothing Then ParentControl = Controls

        For Each ctrl As Control In ParentControl
            If TypeOf ctrl Is TextBox Then
                Dim ctl As TextBox = ctrl
                AddHandler ctl.TextChanged, Sub() MarkAsDirty()
            ElseIf TypeOf ctrl Is CheckBox Then
                Dim ctl As CheckBox = ctrl
                AddHandler ctl.CheckedChanged, Sub() MarkAsDirty()
            ElseIf TypeOf ctrl Is ListBox Then
                Dim ctl As ListBox = ctrl
                AddHandler ctl.SelectedValueChanged, Sub() MarkAsDirty()
            ElseIf TypeOf ctrl Is ComboBox Then
                Dim ctl As ComboBox = ctrl
                AddHandler ctl.SelectedValueChanged, Sub() MarkAsDirty()
            ElseIf TypeOf ctrl Is NumericUpDown Then
                Dim ctl As NumericUpDown = ctrl
                AddHandler ctl.ValueChanged, Sub() MarkAsDirty()
            ElseIf TypeOf ctrl Is DateTimePicker Then
                Dim ctl As DateTimePicker = ctrl
                AddHandler ctl.ValueChanged, Sub() MarkAsDirty()
            ElseIf TypeOf ctrl Is RadioButton Then
                Dim ctl As RadioButton = ctrl
                AddHandler ctl.CheckedChanged, Sub() MarkAsDirty()
            ElseIf TypeOf ctrl Is Panel Then
                AttachDirtyEventToAllControls(ctrl.Controls)
            End If
        Next

    End Sub

    Private Sub MarkAsDirty()
        _isDirty = True
    End Sub

    ''' <summary>
    ''' Draws a 2-pixel dark-blue line across the full width, 2 pixels below the Save button; for
    ''' example, Top 5 and Height 23 give Y = 30.
    ''' </summary>
    Private Sub dbSingleRecCustomBase_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim br As New SolidBrush(Color.DarkBlue)
        Dim gr As Graphics = e.Graphics
        Dim YofFoatingLine As Integer = SaveRecord.Top + SaveRecord.Height + 2
        gr.FillRectangle(br, New Rectangle(0, YofFoatingLine, Width, 2))

        br.Dispose()
    End Sub

    Public Sub SetupForNewRecord()

        ' Offers to save the previous record before its state is overwritten below.
        If HasOtherRecord Then DealWithExistingRecordBeforeClose()

        HasOtherRecord = True
        RecordNeverSaved = True
        SaveRecord.Enabled = True
        SaveAndClose.Enabled = True
        RevertChanges.Enabled = True
        RevertAndClose.Enabled = True

        ' Clears the row and ID so nothing from the previously loaded record carries into the new
        ' one.
        _InitRec = Nothing
        _ID = 0

        ' here the intheriting class will do whatever it needs to setup the child controls for editing
        If NewRecordExtraSetup() Then
            _isDirty = False
            Show()
        End If

    End Sub

    Public Sub SetupForEditRecord(ID As Integer)


        ' Offers to save the previous record before _ID is replaced.
        If HasOtherRecord Then DealWithExistingRecordBeforeClose()


        HasOtherRecord = True
        RecordNeverSaved = False
        SaveRecord.Enabled = True
        SaveAndClose.Enabled = True
        RevertChanges.Enabled = True
        RevertAndClose.Enabled = True

        _ID = ID


        ' here the intheriting class will do whatever it needs to setup the child controls for editing
        If EditRecordExtraSetup() Then
            _isDirty = False
            Show()
        End If


    End Sub

    Public Sub CloseRecord()

        ' HasOtherRecord is not cleared here, so a later setup call can prompt again if the dirty
        ' flag is still set.
        If HasOtherRecord Then DealWithExistingRecordBeforeClose()

        Hide()
    End Sub

    Private Sub DealWithExistingRecordBeforeClose()
        Focus()
        ' Asks only when there are unsaved changes. Answering No leaves the changes unsaved and
        ' the flow continues.
        If _isDirty AndAlso MsgBox("Έχετε κάνει αλλαγές στην εγγραφή. Να αποθηκευτούν οι αλλαγές πριν την κλείσετε;", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then SaveCurrentRecord()
    End Sub

    Public Sub SetupFormResizer(ExternalFormResizer As FormResizer)
        myResizer = ExternalFormResizer
    End Sub

    ''' <summary>
    ''' The optional ExternalMySqlServer value is used only when the server choice is External.
    ''' </summary>
    Public Sub SetupServer(mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String,
                           mySQLServer As mySQLServer.mySQLServers, Optional ExternalMySqlServer As String = "")
        Me.mySQLServer = mySQLServer
        Me.ExternalMySqlServer = ExternalMySqlServer


        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords

        myServ = New mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords,
                                  "00105105400100104<5<:04Z4<51049", Me.mySQLServer, False)

        If Me.mySQLServer = sTools.mySQLServer.mySQLServers.External Then _
                myServ.SetExternalmySQLServer(Me.ExternalMySqlServer)

        ServerIsSetup = True
    End Sub

    ''' <summary>
    ''' Returns True only after a successful insert or update. It returns False when nothing is
    ''' dirty or the subclass reports a failure, and it throws if SetupServer was never called.
    ''' </summary>
    Public Function SaveCurrentRecord() As Boolean
        If Not ServerIsSetup Then Throw New Exception("Δεν έχεις κάνει setup τον server. Χρησιμοποίησε την sub SetupServer πριν ξεκινήσεις την επεξεργασίας ή δημιουργία εγγραφής")
        'check if anything to save
        If _isDirty Then

            If RecordNeverSaved Then
                Dim NewID As Integer = SaveCurrentRecordAsNew()
                If NewID > 0 Then
                    RecordNeverSaved = False
                    _ID = NewID

                    ' Reloads the just-inserted record through the edit setup so the controls
                    ' reflect the stored row under its new _ID.
                    EditRecordExtraSetup()

                    UpdateInitRecordFromControls()

                    ' Cleared after the reload and the InitRec update, since both may touch
                    ' controls that set the dirty flag.
                    _isDirty = False

                    RaiseEvent NewRecordSaved()

                    Return True
                End If
            Else
                If SaveCurrentRecordAsExisting() Then
                    UpdateInitRecordFromControls()

                    _isDirty = False

                    RaiseEvent EditRecordSaved()

                    Return True
                End If
            End If
        End If
    End Function

    Private Sub SaveRecord_Click(sender As Object, e As EventArgs) Handles SaveRecord.Click
        SaveCurrentRecord()
    End Sub

    Private Sub RevertChanges_Click(sender As Object, e As EventArgs) Handles RevertChanges.Click
        RevertChangesOfCurrectRecord()
    End Sub

    Private Sub SaveAndClose_Click(sender As Object, e As EventArgs) Handles SaveAndClose.Click


        ' The control stays open when the save fails and the record still has unsaved changes.
        If Not SaveCurrentRecord() AndAlso _isDirty Then Return

        ' Clearing HasOtherRecord stops the next setup from prompting about this closed record.
        HasOtherRecord = False
        Hide()

        RaiseEvent RecordClosed()
    End Sub

    Private Sub RevertAndClose_Click(sender As Object, e As EventArgs) Handles RevertAndClose.Click
        ' The control closes whatever the revert returns, and the RecordClosed event follows.
        RevertChangesOfCurrectRecord()
        HasOtherRecord = False
        Hide()

        RaiseEvent RecordClosed()
    End Sub

End Class
