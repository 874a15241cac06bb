' A Windows Forms dialog that creates a new student account or edits an existing one in MySQL,
' through a mySQLServer, a StudentManager and a CodesManager that the constructor builds from the
' same host, user and password. On Load a worker thread runs PopulateControls, which fills the
' student-type list, loads the student's fields and unit rows in edit mode, builds the units tree
' and loads the education plans. The Set* helpers pass each control change back to the UI thread
' through Invoke. Tree clicks keep EnotitesSelected and the StudentEnotites table in step, and the
' per-unit plan controls write into the same table. CreateSaveUser_Click opens one transaction,
' may create a product code, then calls CreateUser or UpdateUser and commits; a successful create
' switches the form to edit mode, so later clicks update that record.
Imports System.Threading
Imports sTools
Imports cTools
Public Class CreateEditUsernameForm
    ''' <summary>
    ''' Chooses the button caption, window title, enabled controls and save branch; a successful
    ''' create changes it from CreateMode to EditMode at run time.
    ''' </summary>
    Enum FormModes
        CreateMode = 1
        EditMode = 2
    End Enum

    ''' <summary>
    ''' All three are built in the constructor with the same credentials; during a save myS also
    ''' supplies the connection and transaction that are passed into the sm and cManager write
    ''' calls.
    ''' </summary>
    Dim myS As mySQLServer
    Dim sm As StudentManager
    Dim cManager As CodesManager

    ''' <summary>
    ''' Set from the loaded student in edit mode and moved forward after each save that changes the
    ''' expiry; comparing it with the ExpireDate picker is how the save detects a manual expiry
    ''' change.
    ''' </summary>
    Dim InitialUserExpireDate As Date

    ''' <summary>
    ''' Holds the IDs of the checked unit nodes, sorted after each tree click; a save is refused
    ''' while it is empty, and it is handed to the product selection dialog.
    ''' </summary>
    Dim EnotitesSelected As ArrayList

    ''' <summary>
    ''' False while PopulateControls runs on the worker thread and true before and after it.
    ''' </summary>
    Dim ControlsPopulateFinished As Boolean

    Dim FormMode As FormModes

    ''' <summary>
    ''' The identity of the stored record as last loaded or committed; UpdateUser receives these as
    ''' the old key values, so they are refreshed only after a successful commit.
    ''' </summary>
    Dim ExistingUsername As String
    Dim ExistinguID As Integer
    Dim ExistingcboKodikosKentrou As Integer
    ''' <summary>
    ''' -1 until a record is loaded or created; AssignedTeachers_Click requires a value above zero.
    ''' </summary>
    Dim ExistinguRealID As Int32

    Dim enotitesDT As DataTable
    ''' <summary>
    ''' One row per unit linked to the student. In create mode it starts as an empty table with the
    ''' tblEnotitesUsers columns, and the whole table is passed to CreateUser or UpdateUser.
    ''' </summary>
    Dim StudentEnotites As DataTable
    ''' <summary>
    ''' Keys are column names, matched by name against the form's controls in
    ''' UpdateFormFieldsFormStudentData.
    ''' </summary>
    Dim StudentData As Hashtable
    ''' <summary>
    ''' All education plans; SetupSelectedNode filters them by cboEnotitaID to fill the plan list
    ''' for one unit.
    ''' </summary>
    Dim EduPlansDT As DataTable

    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    ''' <summary>
    ''' Used with Invoke so that Refresh and TreeView.Nodes.Add run on the UI thread while
    ''' PopulateControls is on the worker thread.
    ''' </summary>
    Private Delegate Sub objRefresh()
    Private Delegate Function AddDelegate(ByVal keytext As String, ByVal text As String) As TreeNode

    ''' <summary>
    ''' InitializeComponent runs first because SetFormAccordingToFormMode at the end reads and sets
    ''' designer controls. The student's data is not loaded here but in the Load handler, so the
    ''' form can show before the database calls finish. InitialUserName becomes ExistingUsername,
    ''' the key GetUserData loads by in edit mode.
    ''' </summary>
    Public Sub New(ByVal InitialFormMode As FormModes, ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, Optional ByVal InitialUserName As String = "")
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ControlsPopulateFinished = True

        FormMode = InitialFormMode

        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords

        ' The three objects get the same host, user, password and the same fixed string argument;
        ' myS is pointed at mySQLServer.mySQLServers.OnlineServer.
        sm = New StudentManager(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", True)
        myS = New mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.OnlineServer, False)
        cManager = New CodesManager(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")

        EnotitesSelected = New ArrayList

        ExistingUsername = InitialUserName
        ExistinguRealID = -1

        SetFormAccordingToFormMode()
    End Sub
    ''' <summary>
    ''' Called from the constructor, after a successful create, and on every Username change. In
    ''' create mode it also resets ExpireDate to 365 days from today, so an expiry set before a
    ''' username change is overwritten; CreateDemoUser_Click sets its 15-day date after the username
    ''' for that reason.
    ''' </summary>
    Private Sub SetFormAccordingToFormMode()
        ' Restores the black caption that a save turns red while it is running.
        CreateSaveUser.ForeColor = Color.Black

        If FormMode = FormModes.CreateMode Then
            CreateSaveUser.Text = "Δημιουργία"

            Me.Text = "Δημιουργία νέου μαθητή"
            ' The title follows the typed username, e.g. typing "abc" gives the create title
            ' followed by " [abc]".
            If Username.Text <> "" Then Me.Text = Me.Text & " [" & Username.Text & "]"

            ExpireDate.Value = DateAdd(DateInterval.Day, 365, Today)

            CreateDemoUser.Enabled = True
            CreateProductCode.Enabled = True
            MassProduction.Enabled = False
        Else
            CreateSaveUser.Text = "Ενημέρωση"

            Me.Text = "Επεξεργασία μαθητή [" & Username.Text & "]"

            CreateDemoUser.Enabled = False
            ' Unchecking fires CreateProductCode_CheckedChanged, which disables the product code
            ' box and the parameter options.
            CreateProductCode.Checked = False
            CreateProductCode.Enabled = False

            ' Mass production is offered only once a stored record exists.
            MassProduction.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Each Set* helper follows one pattern: the control is late bound as Object, and when the call
    ''' comes from a non-UI thread the helper calls itself again through Me.Invoke, which blocks the
    ''' worker until the UI thread has set the property.
    ''' </summary>
    Private Delegate Sub SetDataSourceCallback(ByVal myControl As Object, ByVal DataSource As DataTable)
    Private Sub SetDataSource(ByVal myControl As Object, ByVal DataSource As DataTable)
        If myControl.InvokeRequired Then
            Dim d As New SetDataSourceCallback(AddressOf SetDataSource)
            Me.Invoke(d, New Object() {myControl, DataSource})
        Else
            myControl.datasource = DataSource
        End If
    End Sub

    Private Delegate Sub SetEnabledCallback(ByVal myControl As Object, ByVal Enabled As Boolean)
    Private Sub SetEnabled(ByVal myControl As Object, ByVal Enabled As Boolean)
        If myControl.InvokeRequired Then
            Dim d As New SetEnabledCallback(AddressOf SetEnabled)
            Me.Invoke(d, New Object() {myControl, Enabled})
        Else
            myControl.Enabled = Enabled
        End If
    End Sub

    Private Delegate Sub SetControlBoxCallback(ByVal myControl As Object, ByVal ControlBox As Boolean)
    Private Sub SetControlBox(ByVal myControl As Object, ByVal ControlBox As Boolean)
        If myControl.InvokeRequired Then
            Dim d As New SetControlBoxCallback(AddressOf SetControlBox)
            Me.Invoke(d, New Object() {myControl, ControlBox})
        Else
            myControl.ControlBox = ControlBox
        End If
    End Sub

    Private Delegate Sub SetValueMemberCallback(ByVal myControl As Object, ByVal ValueMember As String)
    Private Sub SetValueMember(ByVal myControl As Object, ByVal ValueMember As String)
        If myControl.InvokeRequired Then
            Dim d As New SetValueMemberCallback(AddressOf SetValueMember)
            Me.Invoke(d, New Object() {myControl, ValueMember})
        Else
            myControl.ValueMember = ValueMember
        End If
    End Sub

    Private Delegate Sub SetDisplayMemberCallback(ByVal myControl As Object, ByVal DisplayMember As String)
    Private Sub SetDisplayMember(ByVal myControl As Object, ByVal DisplayMember As String)
        If myControl.InvokeRequired Then
            Dim d As New SetDisplayMemberCallback(AddressOf SetDisplayMember)
            Me.Invoke(d, New Object() {myControl, DisplayMember})
        Else
            myControl.DisplayMember = DisplayMember
        End If
    End Sub

    Private Delegate Sub SetTextCallback(ByVal myControl As Object, ByVal Text As String)
    Private Sub SetText(ByVal myControl As Object, ByVal Text As String)
        If myControl.InvokeRequired Then
            Dim d As New SetTextCallback(AddressOf SetText)
            Me.Invoke(d, New Object() {myControl, Text})
        Else
            myControl.Text = Text
        End If
    End Sub

    Private Delegate Sub SetCheckedCallback(ByVal myControl As Object, ByVal Checked As Boolean)
    ''' <summary>
    ''' A TreeNode has no InvokeRequired of its own, so for nodes the check goes through the node's
    ''' TreeView; the type is matched by its full name string.
    ''' </summary>
    Private Sub SetChecked(ByVal myControl As Object, ByVal Checked As Boolean)
        If myControl.GetType.ToString = "System.Windows.Forms.TreeNode" Then
            If myControl.treeview.InvokeRequired Then
                Dim d As New SetCheckedCallback(AddressOf SetChecked)
                Me.Invoke(d, New Object() {myControl, Checked})
            Else
                myControl.Checked = Checked
            End If
        Else
            If myControl.InvokeRequired Then
                Dim d As New SetCheckedCallback(AddressOf SetChecked)
                Me.Invoke(d, New Object() {myControl, Checked})
            Else
                myControl.Checked = Checked
            End If
        End If
    End Sub

    Private Delegate Sub SetNodeForeColorCallback(ByVal myControl As Object, ByVal NodeForeColor As Color)
    ''' <summary>
    ''' Only for TreeNodes, because it reaches InvokeRequired through TreeView.
    ''' </summary>
    Private Sub SetNodeForeColor(ByVal myControl As Object, ByVal NodeForeColor As Color)
        If myControl.TreeView.InvokeRequired Then
            Dim d As New SetNodeForeColorCallback(AddressOf SetNodeForeColor)
            Me.Invoke(d, New Object() {myControl, NodeForeColor})
        Else
            myControl.ForeColor = NodeForeColor
        End If
    End Sub

    Private Delegate Sub SetValueCallback(ByVal myControl As Object, ByVal Value As String)
    ''' <summary>
    ''' The value arrives as a String and late binding converts it at assignment to the control's
    ''' Value type, such as Decimal for NumericUpDown or Date for DateTimePicker.
    ''' </summary>
    Private Sub SetValue(ByVal myControl As Object, ByVal Value As String)
        If myControl.InvokeRequired Then
            Dim d As New SetValueCallback(AddressOf SetValue)
            Me.Invoke(d, New Object() {myControl, Value})
        Else
            myControl.Value = Value
        End If
    End Sub

    Private Delegate Sub SetSelectedValueCallback(ByVal myControl As Object, ByVal SelectedValue As Integer)
    Private Sub SetSelectedValue(ByVal myControl As Object, ByVal SelectedValue As Integer)
        If myControl.InvokeRequired Then
            Dim d As New SetSelectedValueCallback(AddressOf SetSelectedValue)
            Me.Invoke(d, New Object() {myControl, SelectedValue})
        Else
            myControl.SelectedValue = SelectedValue
        End If
    End Sub

    ''' <summary>
    ''' In edit mode the form stays disabled until PopulateControls re-enables it at its end; in
    ''' create mode it stays usable during loading.
    ''' </summary>
    Private Sub CreateEditUsernameForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If FormMode = FormModes.EditMode Then
            Me.Enabled = False
        End If

        '# Εκτέλεση των εντολών του SM μέσα σε ξεχωριστό thread
        Dim t As New Thread(AddressOf PopulateControls)
        t.Start()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Each StudentData key is looked up as a control name anywhere in
    ''' the form; the key "Name" maps to the control "_Name". Keys that match no control, or more
    ''' than one, are skipped, and so are controls of types not listed below.
    ''' </summary>
    Private Sub UpdateFormFieldsFormStudentData()
        Dim campos() As System.Windows.Forms.Control

        For Each campo As String In StudentData.Keys
            If campo <> "Name" Then
                campos = Me.Controls.Find(campo, True)
            Else
                campos = Me.Controls.Find("_" & campo, True)
            End If

            If campos.Count = 1 Then
                Select Case campos(0).GetType.ToString
                    Case "System.Windows.Forms.TextBox"
                        SetText(campos(0), StudentData(campo).ToString)
                    Case "System.Windows.Forms.CheckBox"
                        SetChecked(campos(0), CBool(StudentData(campo)))
                    Case "System.Windows.Forms.NumericUpDown"
                        SetValue(campos(0), CStr(StudentData(campo)))
                    Case "System.Windows.Forms.DateTimePicker"
                        SetValue(campos(0), StudentData(campo).ToString)
                    Case "System.Windows.Forms.ComboBox"
                        SetSelectedValue(campos(0), CInt(StudentData(campo)))
                    Case "System.Windows.Forms.RadioButton"
                        SetChecked(campos(0), CBool(StudentData(campo)))
                End Select
            End If
        Next

        ' When none of the three status radio buttons came back checked, the student shows as
        ' active, e.g. a row with Suspend, Finished and Stopped all false checks StudentActive.
        If Finished.Checked = False And
           Stopped.Checked = False And
           Suspend.Checked = False Then SetChecked(StudentActive, True)
    End Sub

    ''' <summary>
    ''' Runs on the worker thread started in Load. The student types are bound before the student's
    ''' fields are applied, so the StudentType combo already has its ID values when
    ''' UpdateFormFieldsFormStudentData sets its SelectedValue.
    ''' </summary>
    Private Sub PopulateControls()
        ControlsPopulateFinished = False
        ' The close box is hidden while the worker is still touching the form's controls, and it
        ' is restored after the Try, even when an exception was caught.
        SetControlBox(Me, False)

        Try
            ' Receives the error text that GetDataTable reports and is reused by every query in
            ' this method.
            Dim x As String = ""

            '# Γέμισμα του StudentType
            Dim stDT As DataTable = myS.GetDataTable("SELECT * FROM `tblUserAccessTypes` ORDER BY `ID`", myS.GetParamArrayList("x", "x"), x, False, -1, False, Nothing, Nothing)
            ' When the query fails, the combo stays empty and no message is shown.
            If stDT IsNot Nothing Then
                SetDataSource(StudentType, stDT)
                SetValueMember(StudentType, "ID")
                SetDisplayMember(StudentType, "AccessType")
            End If

            ' In edit mode the units tree is built only when the student's data loaded.
            Dim UserDataReady As Boolean = False
            If FormMode = FormModes.EditMode Then
                ' On success StudentData and StudentEnotites hold the stored student and its unit
                ' rows.
                If sm.GetUserData(ExistingUsername, StudentData, StudentEnotites) Then
                    UpdateFormFieldsFormStudentData()

                    '# Αποθήκευση του ID έτσι ώστε να μπορεί να γίνει
                    ' η ενημέρωσή του αργότερα
                    ExistinguID = StudentData("ID")

                    '# Αποθήκευση του cboKodikosKentrou έτσι ώστε να γίνεται σύγκριση
                    ' αργότερα πριν η εκ νέου αποθήκευση επειδή αυτός ο αριθμός επιτρέπει 
                    'την δυνατότητα του μαθητή να έχει πρόσβαση σε συγκεκριμένο κέντρο μόνο
                    ExistingcboKodikosKentrou = StudentData("cboKodikosKentrou")

                    ' Kept for UpdateUser and for the teacher lookup in AssignedTeachers_Click.
                    ExistinguRealID = StudentData("RealID")

                    SetEnabled(cboKodikosKentrou, False)

                    ' Baseline for the expiry change check in the edit branch of
                    ' CreateSaveUser_Click.
                    InitialUserExpireDate = CDate(StudentData("ExpireDate"))

                    UserDataReady = True
                Else
                    ' Only a message; the tree is then skipped, but the form is still re-enabled
                    ' further down.
                    MsgBox("Δεν ήταν δυνατό να ληφθούν τα δεδομένα του μαθητή. Δεν μπορεί να γίνει η επεξεργασία του")
                End If

                Me.Invoke(New objRefresh(AddressOf Me.Refresh))
            Else
                '# Αρχικοποίηση του data table των ενοτήτων του νέου μαθητή
                StudentEnotites = myS.GetDataTable("SELECT * FROM `tblEnotitesUsers` WHERE 1=0", myS.GetParamArrayList("x", "x"), x, False, -1, False, Nothing, Nothing)
                If StudentEnotites Is Nothing Then
                    MsgBox("Σφάλμα κατά την αρχικοποίηση του data table StudentEnotites από τον πίνακα tblEnotitesUsers : " & x, MsgBoxStyle.Exclamation)
                Else
                    ' The center code is editable only in create mode and only when the empty unit
                    ' table was created.
                    SetEnabled(cboKodikosKentrou, True)
                End If
            End If

            ' And binds tighter than Or, so this reads as CreateMode Or (EditMode And
            ' UserDataReady): edit mode with failed loading skips the tree, create mode builds it.
            If FormMode = FormModes.CreateMode Or
               FormMode = FormModes.EditMode And
               UserDataReady Then
                '# Γέμισμα του EnotitesTree
                enotitesDT = myS.GetDataTable("SELECT `Name`, `ID` FROM `tblSMEnotites` ORDER BY `ID`", myS.GetParamArrayList("x", "x"), x, False, -1, False, Nothing, Nothing)
                If enotitesDT IsNot Nothing Then
                    EnotitesTree.Nodes.Clear()

                    For Each enotitaRow As DataRow In enotitesDT.Rows
                        ' Node keys are "e" followed by the unit ID, e.g. ID 7 gives "e7";
                        ' SetupSelectedNode and the plan handlers read the ID back from the second
                        ' character onward.
                        EnotitesTree.Invoke(New AddDelegate(AddressOf EnotitesTree.Nodes.Add), "e" & enotitaRow("ID"), enotitaRow("Name"))

                        If FormMode = FormModes.EditMode Then
                            ' A unit counts as linked only when exactly one of the student's rows
                            ' has its cboEnotitaID; it is then recorded in EnotitesSelected and
                            ' shown checked and black.
                            If StudentEnotites.Select("cboEnotitaID = " & enotitaRow("ID")).Count = 1 Then
                                EnotitesSelected.Add(enotitaRow("ID"))
                                Dim campos() = EnotitesTree.Nodes.Find("e" & enotitaRow("ID"), False)
                                If campos.Count = 1 Then
                                    SetChecked(campos(0), True)
                                    SetNodeForeColor(campos(0), Color.Black)
                                End If
                            End If
                        End If
                    Next

                    EnotitesTree.Invoke(New objRefresh(AddressOf EnotitesTree.Refresh))
                Else
                    MsgBox("Σφάλμα κατά την αναζήτηση των ενοτήτων. " & x)
                End If
            End If

            ' Loaded in both modes; SetupSelectedNode reads it each time a unit node is clicked.
            EduPlansDT = myS.GetDataTable("SELECT * FROM `tblEduPlans` ORDER BY `PlanName` ASC", myS.GetParamArrayList("x", "x"), x, False, -1, False, Nothing, Nothing)
            If EduPlansDT Is Nothing Then
                MsgBox("Σφάλμα κατά την αναζήτηση των εκπαιδευτικών πλάνων των ενοτήτων. " & x)
            End If

            ' Undoes the edit-mode disable from the Load handler.
            SetEnabled(Me, True)
        Catch ex As Exception
            ' Any exception in the loading steps ends up here, and the remaining steps are
            ' skipped.
            MsgBox("Σφάλμα : " & ex.Message)
        End Try

        ControlsPopulateFinished = True
        SetControlBox(Me, True)
    End Sub

    ''' <summary>
    ''' Maps unit IDs to fixed values by range: 1 to 7 give 512000, 8 to 11 give 1024000, 12 gives
    ''' 4096000, 13 to 15 give 256000 and 16 to 23 give 1408000.
    ''' </summary>
    Private Function EduSizeOfEnotita(ByVal EnotitaID As Integer) As Integer
        If EnotitaID = 1 Or
           EnotitaID = 2 Or
           EnotitaID = 3 Or
           EnotitaID = 4 Or
           EnotitaID = 5 Or
           EnotitaID = 6 Or
           EnotitaID = 7 Then Return 512000
        If EnotitaID = 8 Or
           EnotitaID = 9 Or
           EnotitaID = 10 Or
           EnotitaID = 11 Then Return 1024000
        If EnotitaID = 12 Then Return 4096000
        If EnotitaID = 13 Or
           EnotitaID = 14 Or
           EnotitaID = 15 Then Return 256000
        If EnotitaID = 16 Or
           EnotitaID = 17 Or
           EnotitaID = 18 Or
           EnotitaID = 19 Or
           EnotitaID = 20 Or
           EnotitaID = 21 Or
           EnotitaID = 22 Or
           EnotitaID = 23 Then Return 1408000
        ' Any other ID, including zero or a negative one, falls back to 512000.
        Return 512000
    End Function

    ''' <summary>
    ''' Checks the center code and the unit selection before opening a transaction, so neither early
    ''' exit has anything to roll back. The transaction from TransactionStart is then passed to
    ''' every write, so a product code created here is committed together with the student.
    ''' </summary>
    Private Sub CreateSaveUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateSaveUser.Click
        Dim cboKodikosKentrou As Integer

        If Me.cboKodikosKentrou.Text <> "" Then
            ' Val reads leading digits and gives 0 for text with none, and Int drops the fraction,
            ' e.g. "12000x" gives 12000, "12.7" gives 12 and "abc" gives 0, so only an empty box
            ' is rejected.
            cboKodikosKentrou = Int(Val(Me.cboKodikosKentrou.Text))
        Else
            cboKodikosKentrou = -1
            MsgBox("Ο κωδικός του κέντρου δεν είναι έγκυρος. Δεν ήταν δυνατό να δημιουργηθεί ο μαθητής.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim x As String

        If EnotitesSelected.Count = 0 Then
            MsgBox("Δεν είναι δυνατό ένας μαθητής να μην έχει καμία ενότητα συνδεδεμένη μαζί του. Θα πρέπει να επιλέξετε τουλάχιστον μια.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        '# Έναρξη της επικοινωνίας με τον server MySQL που είναι εγκατεστημένοι
        Dim cn As MySql.Data.MySqlClient.MySqlConnection = Nothing
        Dim ta As MySql.Data.MySqlClient.MySqlTransaction = Nothing
        x = ""
        ' On success cn and ta hold the open connection and its transaction.
        If myS.TransactionStart(cn, ta, x) = False Then
            MsgBox("CreateSaveUser_Click : Σφάλμα κατά την έναρξη της επικοινωνίας με τον server : " & x, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim CT As Integer
        Dim MagicWandCodeCreated As String = ""
        Dim sID As Integer
        Dim uRealID As Integer

        Dim RealStudentUserType As Integer

        Try
            ' The form is disabled and the button turned red for the length of the save; each
            ' branch and the Catch re-enable the form.
            Me.Enabled = False
            CreateSaveUser.ForeColor = Color.Red
            CreateSaveUser.Refresh()

            '# CREATE MODE
            If FormMode = FormModes.CreateMode Then
                '# Αν είναι τσεκαρισμένο το CreateProductCode
                If CreateProductCode.Checked Then
                    Using f As New SelectProductWithEnotitaForm(EnotitesSelected, True, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
                    Dim retValue As Boolean = False

                    '# DEMO
                    If DefaultDemoParams.Checked Then
                        If f.ShowDialog = Windows.Forms.DialogResult.OK Then

                            CT = f.GetProductIDSelected

                            If cManager.CreateOnlineCode(CodesManager.CodeCreationTypes.SingleCodeForSpecificProduct,
                                                         CT,
                                                         cboKodikosKentrou,
                                                         0,
                                                         DateAdd(DateInterval.Day, 15, Today),
                                                         256000,
                                                         -1,
                                                         "",
                                                         "",
                                                         "",
                                                         MagicWandCodeCreated,
                                                         0,
                                                         myS, cn, ta) Then
                                ProductCodeCreated.Text = MagicWandCodeCreated

                                ' The new code is appended to OtherInfo, on a new line when
                                ' OtherInfo already has text.
                                If OtherInfo.Text <> "" Then OtherInfo.Text = OtherInfo.Text & Chr(13)
                                OtherInfo.Text = OtherInfo.Text & MagicWandCodeCreated

                                retValue = True
                            End If
                        End If
                        f.Dispose()

                        '# Δυνατότητα επιλογής από τον χρήστη των παραμέτρων του
                        ' περιεχομένου προς δημιουργία κωδικό
                    ElseIf UserDefinedParams.Checked Then
                        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                            CT = f.GetProductIDSelected

                            ' StudentType values 3 and 1 both give RealStudentUserType 1; any
                            ' other value leaves it at 0.
                            If StudentType.SelectedValue = 3 Then
                                RealStudentUserType = 1
                            ElseIf StudentType.SelectedValue = 1 Then
                                RealStudentUserType = 1
                            End If
                            Dim pc As New pcCreate(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, cboKodikosKentrou, CT, DateAdd(DateInterval.Day, 365, Today), RealStudentUserType, -1, myS, cn, ta)
                            pc.ShowDialog()

                            ProductCodeCreated.Text = pc.GetCodesCreatedList()(0)
                            If OtherInfo.Text <> "" Then OtherInfo.Text = OtherInfo.Text & Chr(13)
                            OtherInfo.Text = OtherInfo.Text & pc.GetCodesCreatedList()(0)

                            pc.Dispose()
                        End If
                    End If
                    End Using
                End If

                ' The unit rows built through the tree go in as StudentEnotites, and sID and
                ' uRealID come back as the new record's identifiers.
                If sm.CreateUser(_Name.Text,
                                 SurName.Text,
                                 Phones.Text,
                                 Username.Text,
                                 Password.Text,
                                 Suspend.Checked,
                                 Finished.Checked,
                                 Stopped.Checked,
                                 DisableReason.Text,
                                 StudentMessage.Text,
                                 StrictEduPath.Checked,
                                 CInt(StudentType.SelectedValue),
                                 CInt(MaxHours.Value),
                                 ExpireDate.Value,
                                 cboKodikosKentrou,
                                 OtherInfo.Text,
                                 SpecialCategory.Text,
                                 StudentEnotites,
                                 sID,
                                 uRealID,
                                 myS,
                                 cn,
                                 ta) Then

                    ' After the commit the form switches to edit mode and stores the new identity,
                    ' so the next click updates this record instead of creating a second one.
                    If myS.TransactionEnd(cn, ta, x) Then
                        Me.CreateSaveUser.ForeColor = Color.Black
                        Me.CreateSaveUser.Refresh()

                        FormMode = FormModes.EditMode

                        ExistingUsername = Username.Text
                        ExistinguID = sID
                        ExistinguRealID = uRealID
                        ExistingcboKodikosKentrou = cboKodikosKentrou

                        Me.SetFormAccordingToFormMode()
                    Else
                        MsgBox("Σφάλμα κατά την ολοκλήρωση της δημιουργίας του λογαριασμού. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                    End If
                Else
                    MsgBox("Σφάλμα κατά την δημιουργία του χρήστη. " & sm.GetErrorMessage)
                End If

                Me.Enabled = True

                Exit Sub
            ElseIf FormMode = FormModes.EditMode Then
                ' The Existing* values identify the stored row, while the form fields carry the
                ' new values, so a renamed username still finds its record.
                If sm.UpdateUser(ExistingUsername, ExistinguID, ExistingcboKodikosKentrou, ExistinguRealID, _Name.Text, SurName.Text, Phones.Text, Username.Text, Password.Text, Suspend.Checked, Finished.Checked, Stopped.Checked, DisableReason.Text, StudentMessage.Text, StrictEduPath.Checked, CInt(StudentType.SelectedValue), CInt(MaxHours.Value), ExpireDate.Value, cboKodikosKentrou, OtherInfo.Text, SpecialCategory.Text, StudentEnotites, myS, cn, ta) Then
                    ' Decides whether the transaction is committed after the user update.
                    Dim bEndTransaction As Boolean = False

                    '# Κάθε φορά που οι μαθητές αποκτούν πρόσβαση σε νέο κωδικό προϊόντος
                    ' δημιουργείται το expire date τους. Με αυτό τον τρόπο δεν επιτρέπεται να
                    ' τροποποιήσει ο διαχειριστής του κέντρου το expire date του μαθητή και
                    ' να τον δώσει πρόσβαση για περισσότερο από όσο είναι το validity του
                    ' τελευταίου κωδικού προϊόντος που έχει αγοράσει. Μόνο που τώρα τον ενδιαφέρει
                    ' το expire date του τελευταίου κωδικού προϊόντος. Μέχρι τότε όλα τα απρόβλεπτα
                    ' γεγονότα έχουν ολοκληρωθεί και έχει περάσει και ο μέγιστος αριθμός ομαδικών
                    ' συνεδριών αν προβλέπεται και άλλα. Με αυτό τον τρόπο γίνεται η cross-check ανάμεσα
                    ' στο expire date του μαθητή στον πίνακα  tblUsers και στο expire date του
                    ' τελευταίου κωδικού προϊόντος που αγοράστηκε, στον πίνακα tblProductCodesGlobal. Αν
                    ' γίνει αλλαγή στο expire date του μαθητή στον πίνακα tblUsers τότε επειδή ξέρουμε
                    ' ότι πρόκειται για κωδικό που έχει αγοραστεί αφού αποτελεί εξ ορισμού το τελευταίο
                    ' εν ενεργεία αγορασμένο προϊόν, θ' αποκτήσει πρόσβαση προς τα εκεί. Απαγορευμένο λοιπόν
                    ' είναι να τροποποιηθεί το expire date στον πίνακα tblUsers έτσι ώστε να
                    ' δώσει λαθεμένη πρόσβαση. Όμως εδώ βάζουμε μια βελτίωση, ώστε να
                    ' επιθυμεί ο διαχειριστής να ενημερώσει μόνο το tblUsers, να εντοπίζεται η
                    ' τυχόν αλλαγή και να γίνεται ενημέρωση και του tblProductsPurchased ώστε αυτή η
                    ' απόφασή του να γίνει αποδεκτή. Κατά την πρώτη εισαγωγή του μαθητή γίνεται
                    ' εισαγωγή στον tblProductsPurchased και το expire date του τελευταίου συσχετισμένου
                    ' κωδικού προϊόντος. Επίσης ενημερώνεται και στις παυσίλογες δημιουργήσεις κωδικών
                    ' προϊόντων αυτών των ημερομηνίες λήξης. Κατά την ενημέρωση μετά από χειροκίνητη 
                    ' απόφαση του διαχειριστή το ExpireDate που έχει επιλέξει στον tblUsers ενημερώνει 
                    ' όλα τα συσχετισμένα ExpireDate στον tblProductsPurchased. Όλα εκτός από αυτά που αφορούν
                    ' κωδικούς προϊόντος. Μόνο ο τελευταίος συσχετισμένος κωδικός προϊόντος ενημερώνεται
                    ' και το expire date του. Έτσι εξασφαλίζεται ότι θα αποκτήσει πρόσβαση αμέσως που γίνεται
                    ' η ενημέρωση με τα νέα δεδομένα.
                    If InitialUserExpireDate <> ExpireDate.Value Then
                        ' The product code is looked up by the whole OtherInfo text, so it matches
                        ' only when OtherInfo holds a single code and nothing else.
                        If OtherInfo.Text <> "" Then
                            '# Ανανέωση του ExpireDate του κωδικού προϊόντος
                            Dim sx = "SELECT * FROM `tblProductCodesGlobal` WHERE `ProductCode` = @ProductCode"
                            Dim DT As DataTable = myS.GetDataTable(sx, myS.GetParamArrayList("@ProductCode", OtherInfo.Text), x, False, -1, False, Nothing, Nothing)
                            If DT IsNot Nothing Then
                                ' With zero or several matching codes nothing is updated and no
                                ' message is shown, and the user update is still committed below.
                                If DT.Rows.Count = 1 Then
                                    sx = "UPDATE `tblProductCodesGlobal` SET `ExpireDate` = @ExpireDate WHERE `ProductCode` = @ProductCode"
                                    ' The new expiry is sent as text in yyyy/MM/dd form, together
                                    ' with the code's ID from the lookup row.
                                    If cManager.UpdateProductCode(CInt(DT.Rows(0).Item("ID")), sx, myS.GetParamArrayList("@ExpireDate", ExpireDate.Value.ToString("yyyy/MM/dd"), "@ProductCode", OtherInfo.Text), myS, cn, ta) Then
                                        bEndTransaction = True
                                    Else
                                        MsgBox("Σφάλμα κατά την ενημέρωση της ημερομηνίας λήξης του συσχετισμένου κωδικού προϊόντος. Σφάλμα : " & cManager.GetErrorMessage, MsgBoxStyle.Exclamation)
                                    End If
                                End If
                            Else
                                MsgBox("Σφάλμα κατά την αναζήτηση του συσχετιζόμενου κωδικού προϊόντος. Σφάλμα : " & x, MsgBoxStyle.Exclamation)
                            End If
                        End If

                        ' Moves the baseline, so a second save with the same expiry does not
                        ' repeat the code update.
                        InitialUserExpireDate = ExpireDate.Value

                        ' Set whatever the result of the product code update was, so the user
                        ' update is committed in every case that reaches this line.
                        bEndTransaction = True
                    Else
                        bEndTransaction = True
                    End If

                    If bEndTransaction Then
                        If myS.TransactionEnd(cn, ta, x) Then
                            Me.CreateSaveUser.ForeColor = Color.Black
                            Me.CreateSaveUser.Refresh()

                            ' Updated only after the commit, so the next UpdateUser looks the
                            ' record up by its current username.
                            ExistingUsername = Username.Text
                        Else
                            MsgBox("Σφάλμα κατά την ολοκλήρωση της ενημέρωσης του λογαριασμού. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                        End If
                    End If
                Else
                    ' UpdateUser may have rolled ta back already, when its write failed.
                    OrdTools.OrdersTools.RollbackTransaction(cn, ta)
                    MsgBox("Σφάλμα κατά την ενημέρωση του μαθητή. " & sm.GetErrorMessage, MsgBoxStyle.Exclamation)
                End If

                Me.Enabled = True

                ' The center code stays locked in edit mode, matching the load step.
                Me.cboKodikosKentrou.Enabled = False
            End If
        Catch ex As Exception
            ' Rolls back whatever the transaction holds, e.g. a product code created before
            ' CreateUser threw.
            If ta IsNot Nothing Then ta.Rollback()
            Me.Enabled = True
            MsgBox("CreateSaveUser_Click : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Makes the clicked node the selected one, because SetupSelectedNode and the plan handlers all
    ''' work on EnotitesTree.SelectedNode.
    ''' </summary>
    Private Sub EnotitesTree_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles EnotitesTree.NodeMouseClick
        EnotitesTree.SelectedNode = e.Node
        SetupSelectedNode()
    End Sub

    ''' <summary>
    ''' Keeps EnotitesSelected, the StudentEnotites rows and the per-unit plan controls in step with
    ''' the selected node. It runs on node clicks and when StrictEduPath changes.
    ''' </summary>
    Private Sub SetupSelectedNode()
        Dim NodeSelected As TreeNode = EnotitesTree.SelectedNode
        If NodeSelected IsNot Nothing Then
            Console.WriteLine(Now & " > " & NodeSelected.Name)

            If NodeSelected.Name.Substring(0, 1) = "e" Then
                ' The ID is read after the "e", e.g. "e15" gives 15.
                Dim cboEnotitaID As Integer = NodeSelected.Name.Substring(1, NodeSelected.Name.Length - 1)

                '# Αν είναι checked το node τότε έχει επιλεγεί από τον χρήστη η εμφάνιση της
                ' συγκεκριμένης ενότητας στον τρέχοντα μαθητή
                If NodeSelected.Checked Then
                    NodeSelected.ForeColor = Color.Black

                    '# Αν δεν έχει ήδη προστεθεί η ενότητα που επιλέχθηκε
                    If EnotitesSelected.IndexOf(cboEnotitaID) = -1 Then
                        EnotitesSelected.Add(cboEnotitaID)
                        ' A row is created only when the student has none for this unit, so an
                        ' existing row from the database keeps its stored values.
                        Dim r() As DataRow = StudentEnotites.Select("cboEnotitaID = " & cboEnotitaID)
                        If r.Count = 0 Then
                            Dim nr As DataRow = StudentEnotites.NewRow
                            nr("cboEnotitaID") = cboEnotitaID
                            nr("UsePlan") = False
                            ' 0 marks that no plan is chosen; the plan handlers and the selection
                            ' step below treat 0 as unset.
                            nr("cboEduPlanID") = 0
                            nr("Visible") = True
                            nr("Accessible") = True
                            nr("cboUserRealID") = 0
                            nr("Bought") = False
                            nr("ActivatedBefore") = False
                            nr("ID2") = ""
                            nr("ID3") = ""
                            nr("MaxHours") = 0
                            nr("TotalHours") = 0
                            nr("Sign") = ""

                            StudentEnotites.Rows.Add(nr)
                        End If
                    End If
                Else
                    ' Unchecking removes the ID and the unit's row, so the table passed to
                    ' UpdateUser no longer contains that unit.
                    NodeSelected.ForeColor = Color.DarkGray

                    '# Αν υπάρχει στο tblEnotitesUsers ή ακόμα είναι προσωρινή επιλογή ακόμα
                    If EnotitesSelected.IndexOf(cboEnotitaID) <> -1 Then
                        EnotitesSelected.Remove(cboEnotitaID)
                        Dim r() As DataRow = StudentEnotites.Select("cboEnotitaID = " & cboEnotitaID)
                        If r.Count = 1 Then StudentEnotites.Rows.Remove(r(0))
                    End If
                End If

                ' Per-unit plan options apply only to a checked unit while StrictEduPath is on.
                EnotitaOptions.Enabled = NodeSelected.Checked And StrictEduPath.Checked

                Dim r2() As DataRow = StudentEnotites.Select("cboEnotitaID = " & cboEnotitaID)

                ' The two handlers are detached while the controls are set from code, otherwise
                ' setting Checked, DataSource or SelectedValue would fire them and write into the
                ' unit's row, such as storing the first plan as cboEduPlanID; they are attached
                ' again below.
                RemoveHandler StrictEduPlanEnotita.CheckedChanged, AddressOf StrictEduPlanEnotita_CheckedChanged
                RemoveHandler EduPlanEnotita.SelectedIndexChanged, AddressOf EduPlanEnotita_SelectedIndexChanged
                If r2.Count = 1 Then
                    StrictEduPlanEnotita.Checked = CBool(r2(0).Item("UsePlan"))
                Else
                    StrictEduPlanEnotita.Checked = False
                End If

                Dim epRows() As DataRow = EduPlansDT.Select("cboEnotitaID = " & cboEnotitaID)
                If epRows.Count > 0 Then
                    ' CopyToDataTable builds a new table from only this unit's plans.
                    EduPlanEnotita.DataSource = epRows.CopyToDataTable

                    EduPlanEnotita.ValueMember = "ID"
                    EduPlanEnotita.DisplayMember = "PlanName"

                    EduPlanEnotita.Enabled = EnotitaOptions.Enabled And
                                             StrictEduPlanEnotita.Checked

                    If r2.Count = 1 Then
                        ' With a stored plan of 0 the combo keeps its first item, and nothing is
                        ' written to the row.
                        If r2(0)("cboEduPlanID") <> 0 Then
                            EduPlanEnotita.SelectedValue = r2(0)("cboEduPlanID")
                        End If
                    End If
                Else
                    ' A unit with no plans gets no options, even when it is checked.
                    EnotitaOptions.Enabled = False

                    EduPlanEnotita.DataSource = Nothing
                    EduPlanEnotita.Enabled = False
                End If

                AddHandler StrictEduPlanEnotita.CheckedChanged, AddressOf StrictEduPlanEnotita_CheckedChanged
                AddHandler EduPlanEnotita.SelectedIndexChanged, AddressOf EduPlanEnotita_SelectedIndexChanged

                ' Keeps the IDs in ascending order.
                EnotitesSelected.Sort()
            End If
        Else
            EnotitaOptions.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Each of these length checks only warns: e.Cancel is not set, so focus can still leave the
    ''' box and the long text reaches the save.
    ''' </summary>
    Private Sub Username_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Username.Validating
        If Username.Text.Length > 20 Then MsgBox("Τα usernames δεν μπορούν να έχουν μέγεθος μεγαλύτερο από 20 χαρακτήρες")
    End Sub

    Private Sub Password_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Password.Validating
        If Password.Text.Length > 15 Then MsgBox("Τα passwords δεν μπορούν να έχουν μέγεθος μεγαλύτερο από 15 χαρακτήρες")
    End Sub

    Private Sub fName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles _Name.Validating
        If _Name.Text.Length > 50 Then MsgBox("Το όνομα δεν μπορεί να έχει μέγεθος μεγαλύτερο από 50 χαρακτήρες)")
    End Sub

    Private Sub SurName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SurName.Validating
        If SurName.Text.Length > 50 Then MsgBox("Το όνομα δεν μπορεί να έχει μέγεθος μεγαλύτερο από 50 χαρακτήρες)")
    End Sub

    ''' <summary>
    ''' Keeps the title in step with the username, and in create mode resets the expiry as described
    ''' at SetFormAccordingToFormMode.
    ''' </summary>
    Private Sub Username_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Username.TextChanged
        SetFormAccordingToFormMode()
    End Sub

    ''' <summary>
    ''' Parses the center code the same way as the save; the value 12000 in create mode sets a
    ''' 15-day expiry and turns on product code creation with the default demo parameters.
    ''' </summary>
    Private Sub cboKodikosKentrou_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboKodikosKentrou.Validating
        Dim cboKodikosKentrou As Integer
        If Me.cboKodikosKentrou.Text <> "" Then
            cboKodikosKentrou = Int(Val(Me.cboKodikosKentrou.Text))
        Else
            cboKodikosKentrou = -1
        End If

        If cboKodikosKentrou = 12000 And FormMode = FormModes.CreateMode Then
            ExpireDate.Value = DateAdd(DateInterval.Day, 15, Today)
            ' Checking this fires CreateProductCode_CheckedChanged, which enables the product code
            ' box and the parameter options.
            CreateProductCode.Checked = True
            DefaultDemoParams.Checked = True
        End If
    End Sub

    Private Sub CreateProductCode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateProductCode.CheckedChanged
        ProductCodeCreated.Enabled = CreateProductCode.Checked
        ParamsOptions.Enabled = CreateProductCode.Checked
    End Sub

    ''' <summary>
    ''' Fills the form for a demo account. Username is set before ExpireDate because its TextChanged
    ''' handler resets the expiry in create mode, and the demo flags are set here directly because
    ''' setting cboKodikosKentrou.Text from code does not run its Validating handler.
    ''' </summary>
    Private Sub CreateDemoUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateDemoUser.Click
        _Name.Text = "Δοκιμαστικός"
        SurName.Text = "Λογαριασμός"
        ' The next serial username with the given prefix comes from StudentManager.
        Username.Text = sm.GetNextSerialUserName("ΔΟΚΙΜΗ")
        Password.Text = sm.GetRandomPassword
        MaxHours.Value = 2
        cboKodikosKentrou.Text = 12000
        StudentType.SelectedValue = 1
        StudentActive.Checked = True

        ExpireDate.Value = DateAdd(DateInterval.Day, 15, Today)

        CreateProductCode.Checked = True
        DefaultDemoParams.Checked = True
    End Sub


    ''' <summary>
    ''' Writes the plan flag into the selected unit's row. AcceptChanges marks the row Unchanged,
    ''' including a row just added by SetupSelectedNode.
    ''' </summary>
    Private Sub StrictEduPlanEnotita_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StrictEduPlanEnotita.CheckedChanged
        Dim NodeSelected As TreeNode = EnotitesTree.SelectedNode
        If NodeSelected IsNot Nothing Then
            If NodeSelected.Name.Substring(0, 1) = "e" Then
                Dim cboEnotitaID As Integer = NodeSelected.Name.Substring(1, NodeSelected.Name.Length - 1)

                Dim r() As DataRow = StudentEnotites.Select("cboEnotitaID = " & cboEnotitaID)
                If r.Count = 1 Then
                    r(0).Item("UsePlan") = StrictEduPlanEnotita.Checked
                    r(0).AcceptChanges()
                End If

                '# Αν επιλέχθηκε για πρώτη φορά και πρέπει να δοθεί τιμή
                If StrictEduPlanEnotita.Checked AndAlso r(0).Item("cboEduPlanID") = 0 Then
                    If EduPlanEnotita.Items.Count > 0 Then
                        r(0).Item("cboEduPlanID") = EduPlanEnotita.SelectedValue
                        r(0).AcceptChanges()
                    End If
                End If

                EduPlanEnotita.Enabled = EnotitaOptions.Enabled And
                                         StrictEduPlanEnotita.Checked
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen plan in the selected unit's row whenever the user changes the selection;
    ''' changes made from code in SetupSelectedNode happen while this handler is detached.
    ''' </summary>
    Private Sub EduPlanEnotita_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EduPlanEnotita.SelectedIndexChanged
        Dim NodeSelected As TreeNode = EnotitesTree.SelectedNode
        If NodeSelected IsNot Nothing Then
            If NodeSelected.Name.Substring(0, 1) = "e" Then
                Dim cboEnotitaID As Integer = NodeSelected.Name.Substring(1, NodeSelected.Name.Length - 1)

                Dim r() As DataRow = StudentEnotites.Select("cboEnotitaID = " & cboEnotitaID)
                If r.Count = 1 Then
                    r(0).Item("cboEduPlanID") = EduPlanEnotita.SelectedValue
                    r(0).AcceptChanges()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Re-runs SetupSelectedNode so the plan options of the selected unit follow the new
    ''' StrictEduPath value.
    ''' </summary>
    Private Sub StrictEduPath_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StrictEduPath.CheckedChanged
        SetupSelectedNode()
    End Sub

    ''' <summary>
    ''' In edit mode the current form is saved first, then MassUserProduction is opened without
    ''' blocking for the current username; in create mode a message is shown instead.
    ''' </summary>
    Private Sub MassProduction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MassProduction.Click
        Dim UsernameUsed As String = ""
        Dim SaveOK As Boolean = True

        If FormMode = FormModes.EditMode Then
            CreateSaveUser_Click(sender, e)
            UsernameUsed = Username.Text
            Dim mup As New MassUserProduction(UsernameUsed, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
            mup.Show()
        ElseIf FormMode = FormModes.CreateMode Then
            UsernameUsed = ""
            SaveOK = False
            MsgBox("Πρέπει ν' αποθηκεύσετε πρώτα το username και μετά μπορείτε να κάνετε μαζική παραγωγή.", MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Collects the user IDs of teachers linked to the student, first those assigned to the student
    ''' directly, then those assigned to the student's center, and hands the combined list to
    ''' AssignTeachersToStudentsForm; an ID found by both queries appears twice.
    ''' </summary>
    Private Sub AssignedTeachers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AssignedTeachers.Click
        If ExistinguRealID > 0 Then
            Dim TeachersIDs As New ArrayList
            Dim x2 As String = Nothing

            '# tblGMUser_SingleStudentsSelect
            Dim x As String = "SELECT sss.`cboUsersID` FROM `garnero_applications`.`tblGMUser_SingleStudentsSelect` as sss WHERE `cboStudentRealID` = @stID"
            Dim dt As DataTable = Me.myS.GetDataTable(x, myS.GetParamArrayList("@stID", CStr(ExistinguRealID)), x2, False, -1, False, Nothing, Nothing)
            If dt IsNot Nothing Then
                For Each iRow As DataRow In dt.Rows
                    TeachersIDs.Add(iRow("cboUsersID"))
                Next

                '# tblGMUser_CenterStudentsSelect
                x = "SELECT css.`cboUsersID` FROM `garnero_applications`.`tblGMUser_CenterStudentsSelect` as css INNER JOIN `garnero_athina`.`tblUsers` as u ON css.`cboCenterCode` = u.`cboKodikosKentrou` WHERE u.`RealID` = @stID"
                ' Cleared so the second query's error text is not mixed with the first one's.
                x2 = ""
                Dim dt2 As DataTable = Me.myS.GetDataTable(x, myS.GetParamArrayList("@stID", CStr(ExistinguRealID)), x2, False, -1, False, Nothing, Nothing)
                If dt2 IsNot Nothing Then
                    For Each iRow As DataRow In dt2.Rows
                        TeachersIDs.Add(iRow("cboUsersID"))
                    Next

                    Dim f As New AssignTeachersToStudentsForm(mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
                    f.UsersIDs = TeachersIDs
                    f.ShowDialog()
                Else
                    MsgBox("Σφάλμα 1 : " & x2)
                End If
            Else
                ' x2 holds the error text from the first query.
                MsgBox("Σφάλμα 1 : " & x2)
            End If
        Else
            ' A student created in this dialog gets its RealID at commit, so the button works
            ' without reopening the form.
            MsgBox("Πρέπει πρώτα ν' αποθηκευτεί αυτός ο μαθητής για να μπορείτε να δείτε με ποιούς καθηγητές είναι συνδεδεμένος.", MsgBoxStyle.Exclamation)
        End If
    End Sub
End Class
