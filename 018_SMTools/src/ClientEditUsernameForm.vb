' Lets an operator edit one student account, looked up by its username, and save the changes. Load
' reads the student's tblUsers row into uR. For admins it also loads the student's unit visibility
' list, the extra-options policy of the product on the most recently activated order, the
' student's Athina and edu-plan option rows, and every tblUsersParams_ table, creating any params
' row that is missing. AthinaExtraOptionsButton edits those option rows in memory through a
' dialog. SendChanges writes tblUsers, then the unit visibility, then the options through
' StudentManager, and stops at the first step that fails. Shown closes the form unless Load has
' set AllDataLoadedOk, so every load step has to succeed before editing is allowed.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports sTools
Imports uTools
Imports dbOnlineControls
Imports OrdTools
Imports sessionTools
Imports frmTools
Imports cTools
Imports FileDownload
Imports System.Runtime.InteropServices

''' <summary>
''' The fields below are filled by Load and then read by the dialog button and by SendChanges.
''' Nothing is written to the database until SendChanges runs.
''' </summary>
Public Class ClientEditUsernameForm
    Inherits BaseResizerForm

    ''' <summary>
    ''' The username as passed in. Load uses it as the lookup key and SendChanges uses it as the
    ''' WHERE key of the tblUsers update.
    ''' </summary>
    Private UserNameToEdit As String
    ''' <summary>
    ''' Set True in the constructor and cleared only when exactly one tblUsers row matches the
    ''' username.
    ''' </summary>
    Private UserNameNotFound As Boolean
    ''' <summary>
    ''' Decides whether units and extra options are loaded and saved at all. Non-admins can only
    ''' edit the class, the message and the active state.
    ''' </summary>
    Private IsGMUserAdmin As Boolean
    ''' <summary>
    ''' Only Load sets this True, and Shown closes the form while it is False. Any failed step in
    ''' the admin loading chain therefore ends with the form closing.
    ''' </summary>
    Private AllDataLoadedOk As Boolean

    ''' <summary>
    ''' Connection helper built in the constructor and used by every query in this form.
    ''' </summary>
    Private myS As mySQLServer
    ''' <summary>
    ''' The student's tblUsers row. Its ID and cboKodikosKentrou select the tblEnotitesUsers rows,
    ''' and its RealID selects the order, option and params rows.
    ''' </summary>
    Private uR As DataRow

    ''' <summary>
    ''' Bound to EnotitesVisible in query order. SendChanges relies on list item i matching Rows(i)
    ''' when it collects unit IDs.
    ''' </summary>
    Private enotitesDT As DataTable
    Private EduPlanOptionsDT As DataTable
    ''' <summary>
    ''' True only when the option rows were fully loaded. It controls whether the dialog button is
    ''' shown and whether SendChanges writes the options.
    ''' </summary>
    Private AthinaExtraOptionsVisible As Boolean
    ''' <summary>
    ''' The policy row comes either from the product's extra-options table or, when the student has
    ''' no order, from a new detached row whose policy columns are all set to -1.
    ''' </summary>
    Private ExtraOptionsPolicyRow As DataRow
    ''' <summary>
    ''' Either the student's stored row or a new detached row with all three video flags True. The
    ''' dialog edits it in place and SendChanges passes its values to StudentManager.
    ''' </summary>
    Private AthinaOptionsRow As DataRow
    ''' <summary>
    ''' Either the stored edu-plan row or a new detached row with ForceOptions True and -1 codes.
    ''' The dialog edits it and SendChanges saves it.
    ''' </summary>
    Private EduPlanOptionsRow As DataRow
    ''' <summary>
    ''' One table per tblUsersParams_ table, each expected to hold this student's row after Load. It
    ''' stays Nothing in the path where the student has no order.
    ''' </summary>
    Private userparamsDS As DataSet
    ''' <summary>
    ''' Read once in Load and handed to AthinaExtraOptionsForm.
    ''' </summary>
    Private tblGMApp_HelpVideosBehaviors As DataTable
    ''' <summary>
    ''' Public copies of the connection settings, kept so SendChanges can build a StudentManager
    ''' against the same server.
    ''' </summary>
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    ''' <summary>
    ''' Only stores its arguments and builds the connection helper. All database reads happen in
    ''' Load.
    ''' </summary>
    Public Sub New(ByVal StudentUserName As String, ByVal IsGMUserAdmin As Boolean, ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)
        MyBase.New(50, False, False)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Nothing))
        myResizer.LoadControls()
        UserNameToEdit = StudentUserName
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords

        ' SendChanges passes the same fixed string to StudentManager.
        myS = New mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.GMServer, False)
        ' The flags start pessimistic, and Load clears or sets them only on success.
        UserNameNotFound = True
        AllDataLoadedOk = False
        Me.IsGMUserAdmin = IsGMUserAdmin
        AthinaExtraOptionsVisible = False
    End Sub

    ''' <summary>
    ''' The admin chain runs in a fixed order: units, latest order product, policy, option rows,
    ''' params tables, help-video behaviours. Each step runs only when the step before it succeeded.
    ''' </summary>
    Private Sub ClientEditUsernameForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The default cursor is restored after the Try block, so it also comes back after a caught
        ' exception.
        Me.Cursor = Cursors.WaitCursor
        Try

            Dim ErrorMessage As String = ""
            Dim SQLStr As String = ""
            Dim dt As DataTable
            ' The username is passed as a parameter. Exactly one row must match, so both zero rows
            ' and duplicate usernames lead to the not-found branch.
            SQLStr = "SELECT `RealID`, `ID`, `cboKodikosKentrou`, `Name`,`SurName`,`StudentClass`,`StudentMessage`,`Finished`,`Stopped` FROM `tblUsers` WHERE `UserName` = @UserNameToEdit"
            dt = myS.GetDataTable(SQLStr, myS.GetParamArrayList("@UserNameToEdit", UserNameToEdit), ErrorMessage)
            ' A Nothing table means the query failed. A message is shown only when ErrorMessage
            ' carries text.
            If dt IsNot Nothing Then
                If dt.Rows.Count = 1 Then
                    uR = dt.Rows(0)
                    UserNameNotFound = False
                    ' Produces a label of the form "Name SurName (username)".
                    StudentInfo.Text = uR("Name") & " " & uR("SurName") & " (" & UserNameToEdit & ")"
                    StudentMessage.Text = uR("StudentMessage")
                    StudentClass.Text = uR("StudentClass")
                    ' Finished wins over Stopped when both are set, so exactly one radio
                    ' button ends up checked. They are loaded for non-admins too, whose save
                    ' writes the state back unchanged.
                    If uR("Finished") Then
                        Finished.Checked = True
                    ElseIf uR("Stopped") Then
                        Stopped.Checked = True
                    Else
                        StudentActive.Checked = True
                    End If
                    ' Only admins get the units and extra-options chain. The non-admin branch
                    ' below hides those controls and marks loading as complete right away.
                    If IsGMUserAdmin Then
                        Dim enotitesLoaded As Boolean = False
                        ' Joins the student's unit links to the unit names and sorts them by name.
                        ' This order fixes the list index that SendChanges maps back to
                        ' cboEnotitaID.
                        SQLStr = "SELECT `cboEnotitaID`, `Visible`, `Name` as `EnotitaName` FROM `tblEnotitesUsers` as eu INNER JOIN `tblSMEnotites` as sme ON eu.`cboEnotitaID` = sme.`ID` WHERE eu.`cboUserID` = " & uR("ID") & " AND eu.`cboKodikosKentrou` = " & uR("cboKodikosKentrou") & " ORDER BY sme.`Name` ASC"
                        enotitesDT = myS.GetDataTable(SQLStr, Nothing, ErrorMessage)
                        If enotitesDT IsNot Nothing Then
                            EnotitesVisible.DataSource = enotitesDT
                            EnotitesVisible.DisplayMember = "EnotitaName"
                            EnotitesVisible.ValueMember = "cboEnotitaID"
                            ' Items are checked after the binding, using the same row index. For
                            ' example, row 2 with Visible set checks item 2.
                            For i = 0 To enotitesDT.Rows.Count() - 1
                                EnotitesVisible.SetItemChecked(i, enotitesDT.Rows(i)("Visible"))
                            Next
                            enotitesLoaded = True
                        Else
                            ' On failure the list is disabled and AllDataLoadedOk stays False, so
                            ' the form closes once shown.
                            EnotitesVisible.Enabled = False
                            MsgBox("Δεν ήταν δυνατό να φορτωθούν οι ενότητες που ο μαθητής έχει πρόσβαση. Ίσως το σφάλμα είναι προσωρινό. Δοκιμάστε ξανά σε λίγο. Σφάλμα : " & ErrorMessage, MsgBoxStyle.Exclamation)
                        End If
                        If enotitesLoaded Then
                            Dim selProductID As Integer = -1
                            Dim athinaExtraOptionsLoaded As Boolean = False

                            ' Picks the single most recently activated order for this RealID and
                            ' returns that product's extra-options table name and product ID.
                            SQLStr = "SELECT `StPr`.`ProductExtraOptionsDataTable`, `StPr`.`ID` FROM `garnero_sales`.`tblOrdersStudents` as `OrdS` INNER JOIN `garnero_sales`.`tblOrders` as `Ord` ON `OrdS`.`cboOrdersID` = `Ord`.`ID` INNER JOIN `garnero_sales`.`tblStudentProducts` as `StPr` ON `OrdS`.`cboStudentProductsID` = `StPr`.`ID` WHERE `OrdS`.`cboUserRealID` = " & uR("RealID") & " ORDER BY `Ord`.`OrderActivatedDT` DESC LIMIT 1"
                            Dim StPrDT As DataTable = myS.GetDataTable(SQLStr, Nothing, ErrorMessage)
                            If StPrDT IsNot Nothing Then
                                ' Zero rows means the student has no order. That case falls
                                ' through to the branch that builds a default policy.
                                If StPrDT.Rows.Count = 1 Then
                                    Dim ExtraOptionsTable As String
                                    ' An empty table name means the product has no extra options.
                                    ' Loading counts as done, but the dialog button stays hidden.
                                    ExtraOptionsTable = gDBTools.GetFieldValueIfNotDBNull(StPrDT.Rows(0), "ProductExtraOptionsDataTable", False)
                                    If ExtraOptionsTable = "" Then
                                        athinaExtraOptionsLoaded = True
                                        AthinaExtraOptionsVisible = False
                                    Else
                                        ' The table name read from the product row becomes the
                                        ' table to query. Exactly one policy row must match the
                                        ' product ID.
                                        SQLStr = "SELECT * FROM `garnero_sales`.`" & ExtraOptionsTable & "` WHERE `cboStudentProductsID` = " & StPrDT.Rows(0)("ID")
                                        Dim ExtraOptionsPolicyDT As DataTable = myS.GetDataTable(SQLStr, Nothing, ErrorMessage)
                                        If ExtraOptionsPolicyDT IsNot Nothing Then
                                            If ExtraOptionsPolicyDT.Rows.Count = 1 Then
                                                ExtraOptionsPolicyRow = ExtraOptionsPolicyDT.Rows(0)
                                                ' Only the Athina extra-options table leads on to
                                                ' loading option rows. Any other non-empty name
                                                ' leaves athinaExtraOptionsLoaded False, so
                                                ' AllDataLoadedOk is never set and the form closes.
                                                If ExtraOptionsTable = "tblStudentProductsAthinaExtraOptions" Then
                                                    Dim AthinaOptionsLoaded As Boolean = False
                                                    Dim EduPlanOptionsLoaded As Boolean = False
                                                    Dim ParamsLoadedSuccessfully As Boolean = False
                                                    ' A missing Athina options row is not treated as an
                                                    ' error. A detached row with every video feature
                                                    ' enabled takes its place.
                                                    SQLStr = "SELECT * FROM `garnero_athina`.`tblUsersAthinaOptions` WHERE `cboUserRealID` = " & uR("RealID")
                                                    Dim dt2 As DataTable = myS.GetDataTable(SQLStr, Nothing, ErrorMessage)
                                                    If dt2 IsNot Nothing Then
                                                        If dt2.Rows.Count = 1 Then
                                                            AthinaOptionsRow = dt2.Rows(0)
                                                        Else
                                                            ' NewRow does not add the row to the table, so it
                                                            ' stays detached and only its values are used later.
                                                            AthinaOptionsRow = dt2.NewRow()
                                                            AthinaOptionsRow("VideoLessonsEnabled") = True
                                                            AthinaOptionsRow("LessonsVideoAnswersEnabled") = True
                                                            AthinaOptionsRow("ExamTestsVideoAnswersEnabled") = True
                                                        End If
                                                        AthinaOptionsLoaded = True
                                                    Else
                                                        MsgBox("Σφάλμα κατά την φόρτωση των Athina Options : " & ErrorMessage, MsgBoxStyle.Exclamation)
                                                    End If

                                                    If AthinaOptionsLoaded Then
                                                        ' Runs only after the Athina options loaded. A
                                                        ' missing row gets ForceOptions True and -1 for
                                                        ' certificate, level and target.
                                                        SQLStr = "SELECT * FROM `garnero_athina`.`tblUsersEduPlanOptions` WHERE `cboUserRealID` = " & uR("RealID")
                                                        dt2 = myS.GetDataTable(SQLStr, Nothing, ErrorMessage)
                                                        If dt2 IsNot Nothing Then
                                                            If dt2.Rows.Count = 1 Then
                                                                EduPlanOptionsRow = dt2.Rows(0)
                                                            Else
                                                                EduPlanOptionsRow = dt2.NewRow()
                                                                EduPlanOptionsRow("ForceOptions") = True
                                                                EduPlanOptionsRow("CertOption") = -1
                                                                EduPlanOptionsRow("LevelOption") = -1
                                                                EduPlanOptionsRow("TargetOption") = -1
                                                            End If
                                                            EduPlanOptionsLoaded = True
                                                        Else
                                                            MsgBox("Σφάλμα κατά την φόρτωση των Edu Plan Options : " & ErrorMessage, MsgBoxStyle.Exclamation)
                                                        End If
                                                    End If

                                                    If EduPlanOptionsLoaded Then
                                                        ' Loads every table whose name matches
                                                        ' tblUsersParams_%, each filtered to this student's
                                                        ' RealID.
                                                        userparamsDS = myS.GetAllDataTablesWithNameFormat("tblUsersParams_%", "WHERE `cboUserRealID` = " & uR("RealID"))
                                                        If userparamsDS IsNot Nothing Then
                                                            ParamsLoadedSuccessfully = True
                                                            ' If the DataSet holds no tables, the loop never
                                                            ' runs and ParamsLoadedSuccessfully stays True.
                                                            For i = 0 To userparamsDS.Tables.Count() - 1
                                                                ' The flag is reset at the start of each table, and
                                                                ' Exit For leaves it False. For example, with three
                                                                ' tables where the insert into the second fails, the
                                                                ' loop ends after the second with False.
                                                                ParamsLoadedSuccessfully = False
                                                                ' A missing row is inserted with only cboUserRealID,
                                                                ' so its other columns take their database defaults.
                                                                ' It is then read back so the DataSet holds the real
                                                                ' values.
                                                                If userparamsDS.Tables(i).Rows.Count = 0 Then
                                                                    'Lets try to insert a row for this user in this table
                                                                    SQLStr = "INSERT INTO `" & userparamsDS.Tables(i).TableName & "` (`cboUserRealID`) VALUES (" & uR("RealID") & ")"

                                                                    myS.ExecuteSqlCommand(SQLStr, Nothing, ErrorMessage)
                                                                    ' Success here is judged by an empty ErrorMessage,
                                                                    ' not by a row count.
                                                                    If ErrorMessage = "" Then
                                                                        'then we need to re-read the params row
                                                                        SQLStr = "SELECT * FROM `" & userparamsDS.Tables(i).TableName & "` WHERE cboUserRealID = " & uR("RealID")
                                                                        dt2 = myS.GetDataTable(SQLStr, Nothing, ErrorMessage)
                                                                        If ErrorMessage = "" Then
                                                                            ' Merge appends the re-read row to the already
                                                                            ' loaded table of the same name.
                                                                            userparamsDS.Tables(i).Merge(dt2)
                                                                            ParamsLoadedSuccessfully = True
                                                                        Else
                                                                            MsgBox("Σφάλμα κατά την αναζήτηση της εγγραφής που μόλις μπήκε για τον μαθητή στον πίνακα " & userparamsDS.Tables(i).TableName & " : " & ErrorMessage, MsgBoxStyle.Exclamation)
                                                                            Exit For
                                                                        End If
                                                                    Else
                                                                        MsgBox("Σφάλμα κατά την εισαγωγή εγγραφής στον πίνακα " & userparamsDS.Tables(i).TableName & " : " & ErrorMessage, MsgBoxStyle.Exclamation)
                                                                        Exit For
                                                                    End If
                                                                Else
                                                                    ParamsLoadedSuccessfully = True
                                                                End If
                                                            Next
                                                        Else
                                                            ' This message uses the helper's own ErrorMessage
                                                            ' property, because GetAllDataTablesWithNameFormat
                                                            ' takes no error argument.
                                                            MsgBox("Σφάλμα κατά την φόρτωση των παραμέτρων του μαθητή (tblUsersParams_XXX) : " & myS.ErrorMessage, MsgBoxStyle.OkOnly)
                                                        End If
                                                    End If
                                                    ' Uses And rather than AndAlso, so all three flags
                                                    ' are checked and all must be True before the button
                                                    ' is shown.
                                                    If AthinaOptionsLoaded And EduPlanOptionsLoaded And ParamsLoadedSuccessfully = True Then
                                                        athinaExtraOptionsLoaded = True
                                                        AthinaExtraOptionsVisible = True
                                                    Else
                                                        'do nothing about it. The controls are already hidden
                                                    End If

                                                End If
                                            Else
                                                ' Shows how many policy rows were found, for example
                                                ' 0 or 2, when anything other than exactly one
                                                ' matched.
                                                MsgBox("Δεν βρέθηκε πολιτική εφαρμογής των extra options γι' αυτόν λογαριασμό. Αριθμός εγγραφών : " & ExtraOptionsPolicyDT.Rows.Count(), MsgBoxStyle.Exclamation)
                                            End If
                                        Else
                                            MsgBox("Σφάλμα κατά την φόρτωση της πολιτικής των extra options γι' αυτόν τον λογαριασμό : " & ErrorMessage, MsgBoxStyle.Exclamation)
                                        End If
                                    End If
                                Else
                                    ' No-order path. WHERE 1=0 returns the policy table's columns
                                    ' with no rows, which gives a schema for a new detached policy
                                    ' row.
                                    Dim AOfound As Boolean = False
                                    SQLStr = "SELECT * FROM `garnero_sales`.`tblStudentProductsAthinaExtraOptions` WHERE 1=0"
                                    Dim ExtraOptionsPolicyDT As DataTable = myS.GetDataTable(SQLStr, Nothing, ErrorMessage)
                                    If ExtraOptionsPolicyDT IsNot Nothing Then
                                        ExtraOptionsPolicyRow = ExtraOptionsPolicyDT.NewRow
                                        ' Every policy column is set to -1. These values go to the
                                        ' dialog as the policy arguments.
                                        ExtraOptionsPolicyRow("ForceEduPlan") = -1
                                        ExtraOptionsPolicyRow("FixedCert") = -1
                                        ExtraOptionsPolicyRow("FixedLevel") = -1
                                        ExtraOptionsPolicyRow("FixedTarget") = -1
                                        ExtraOptionsPolicyRow("VideoLessonsEnabled") = -1
                                        ExtraOptionsPolicyRow("LessonsVideoAnswersEnabled") = -1
                                        ExtraOptionsPolicyRow("ExamTestsVideoAnswersEnabled") = -1
                                        ' The ExtraOptionsPolicyDT variable is reused for the
                                        ' option queries. ExtraOptionsPolicyRow keeps its own
                                        ' reference to the detached policy row.
                                        SQLStr = "SELECT * FROM `garnero_athina`.`tblUsersAthinaOptions` WHERE `cboUserRealID` = " & uR("RealID")
                                        ExtraOptionsPolicyDT = myS.GetDataTable(SQLStr, Nothing, ErrorMessage)
                                        If ExtraOptionsPolicyDT IsNot Nothing Then
                                            If ExtraOptionsPolicyDT.Rows.Count = 1 Then
                                                AthinaOptionsRow = ExtraOptionsPolicyDT.Rows(0)
                                            Else
                                                AthinaOptionsRow = ExtraOptionsPolicyDT.NewRow()
                                                AthinaOptionsRow("VideoLessonsEnabled") = True
                                                AthinaOptionsRow("LessonsVideoAnswersEnabled") = True
                                                AthinaOptionsRow("ExamTestsVideoAnswersEnabled") = True
                                            End If
                                            SQLStr = "SELECT * FROM `garnero_athina`.`tblUsersEduPlanOptions` WHERE `cboUserRealID` = " & uR("RealID")
                                            ExtraOptionsPolicyDT = myS.GetDataTable(SQLStr, Nothing, ErrorMessage)
                                            If ExtraOptionsPolicyDT IsNot Nothing Then
                                                If ExtraOptionsPolicyDT.Rows.Count = 1 Then
                                                    EduPlanOptionsRow = ExtraOptionsPolicyDT.Rows(0)
                                                Else
                                                    EduPlanOptionsRow = ExtraOptionsPolicyDT.NewRow()
                                                    EduPlanOptionsRow("ForceOptions") = True
                                                    EduPlanOptionsRow("CertOption") = -1
                                                    EduPlanOptionsRow("LevelOption") = -1
                                                    EduPlanOptionsRow("TargetOption") = -1
                                                End If
                                                ' Set only when both option queries succeed. The
                                                ' params tables are not loaded in this path, so
                                                ' userparamsDS stays Nothing.
                                                AOfound = True
                                            End If
                                        End If
                                    End If
                                    If AOfound Then
                                        athinaExtraOptionsLoaded = True
                                        AthinaExtraOptionsVisible = True
                                    Else
                                        ' Reached when any of the three queries in this path
                                        ' failed. The button is hidden and loading is not marked
                                        ' complete.
                                        MsgBox("Δεν ήταν δυνατό να οριστούν τα Extra Options αυτού του λογαριασμού στην αρχική τους μορφή. " & ErrorMessage, MsgBoxStyle.OkOnly)
                                        athinaExtraOptionsLoaded = False
                                        AthinaExtraOptionsVisible = False
                                    End If
                                End If
                            Else
                                MsgBox("Δεν ήταν δυνατό να βρεθεί αν υπάρχουν extra options γι' αυτόν τον λογαριασμό : " & ErrorMessage, MsgBoxStyle.Exclamation)
                            End If
                            ' Set after either path. The button stays hidden whenever the options
                            ' did not fully load.
                            AthinaExtraOptionsButton.Visible = AthinaExtraOptionsVisible
                            If athinaExtraOptionsLoaded Then

                                ' Read only when the extra options are settled. Success is judged
                                ' by an empty ErrorMessage, and this is the only place the admin
                                ' path sets AllDataLoadedOk.
                                SQLStr = "SELECT * FROM `garnero_applications`.`tblGMApp_HelpVideosBehaviors`"
                                tblGMApp_HelpVideosBehaviors = myS.GetDataTable(SQLStr, Nothing, ErrorMessage)
                                If ErrorMessage = "" Then
                                    AllDataLoadedOk = True
                                Else
                                    MsgBox("Σφάλμα κατά την φόρτωση του πίνακα tblGMApp_HelpVideosBehaviors : " & ErrorMessage, MsgBoxStyle.Exclamation)
                                End If
                            End If

                        End If
                    Else
                        ' Non-admins do not see the active, finished and stopped state or the unit
                        ' list, and they need nothing more loaded.
                        StudentStateGroup.Visible = False
                        EnotitesVisible.Visible = False
                        EnotitesVisibleLabel.Visible = False
                        AllDataLoadedOk = True
                    End If

                    FormTools.CreateAndConnectToolTip("Τι είναι το προεπιλεγμένο εκπαιδευτικό πλάνο", "Αν ενεργοποιήσετε το προεπιλεγμένο εκπαιδευτικό πλάνο γι' αυτόν τον μαθητή μπορείτε να ορίσετε ακριβώς το εκπαιδευτικό πλάνο που θα έχει κατά την είσοδό του στην πλατφόρμα. Ο χρήστης δεν θα έχει τη δυνατότητα να αλλάξει τις επιλογές που κάνετε και θα είναι υποχρεωμένος να χρησιμοποιήσει το πλάνο που θα του έχετε προεπιλέξει. " & vbCrLf & "Η επιλογές αυτές έχουν νόημα μόνο για τα προϊόντα που αφορούν την εκπαίδευση στην πληροφορική.", ForceEduPlan)


                Else
                    ' With no matching student, editing is disabled. AllDataLoadedOk is still
                    ' False, so Shown closes the form anyway.
                    StudentMessage.Enabled = False
                    StudentClass.Enabled = False
                    SendChanges.Enabled = False
                    EnotitesVisible.Enabled = False
                    MsgBox("Δεν βρέθηκε μαθητής με username = " & UserNameToEdit & ". Δεν μπορεί να γίνει η επεξεργασία.", MsgBoxStyle.Exclamation)
                End If
            Else
                If ErrorMessage <> "" Then
                    MsgBox("ClientEditUsernameForm_Load : Σφάλμα κατά την φόρτωση των δεδομένων του μαθητή > " & ErrorMessage)
                End If
            End If
        Catch ex As Exception
            ' An exception leaves AllDataLoadedOk as it was. Unless the exception came after that
            ' flag was set, the form closes once shown.
            MsgBox("ClientEditUsernameForm_Load : " & ex.Message)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Saves in stages: tblUsers, then, for admins, unit visibility, then the Athina, edu-plan and
    ''' help-video options. Each stage runs only if the one before it succeeded.
    ''' </summary>
    Private Sub SendChanges_Click(sender As Object, e As EventArgs) Handles SendChanges.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim rowsAffected As Integer = 0
            Dim ErrorMessage As String = ""
            Dim AllOk As Boolean = False

            ' The radio buttons map to -1/0 flags, with -1 meaning set. If no button is checked,
            ' both values keep their Integer default of 0.
            Dim cboFinished As Integer
            Dim cboStopped As Integer
            If StudentActive.Checked Then
                cboFinished = 0
                cboStopped = 0
            ElseIf Finished.Checked Then
                cboFinished = -1
                cboStopped = 0
            ElseIf Stopped.Checked Then
                cboFinished = 0
                cboStopped = -1
            End If

            Dim sqlStr As String = ""
            ' A parameterized update by username. The later stages run only when exactly one row
            ' is reported as affected.
            sqlStr = "UPDATE `tblUsers` SET `StudentClass` = @StudentClass, `StudentMessage` = @StudentMessage, `Finished` = @Finished, `Stopped` = @Stopped WHERE `UserName` = @UserNameToEdit"
            rowsAffected = myS.ExecuteSqlCommand(sqlStr, myS.GetParamArrayList("@StudentClass", StudentClass.Text, "@StudentMessage", StudentMessage.Text, "@Finished", cboFinished, "@Stopped", cboStopped, "@UserNameToEdit", UserNameToEdit), ErrorMessage)
            If rowsAffected = 1 Then
                If IsGMUserAdmin Then
                    'first the visible ones
                    sqlStr = ""
                    Dim enotitesenabled As String = ""
                    Dim enotitesdisabled As String = ""
                    ' Collects the unit IDs by list index into comma-separated strings. For
                    ' example, checked IDs 3 and 7 give "3,7,".
                    For i = 0 To EnotitesVisible.Items.Count - 1
                        If EnotitesVisible.GetItemChecked(i) = True Then
                            enotitesenabled = enotitesenabled & enotitesDT.Rows(i)("cboEnotitaID") & ","
                        Else
                            enotitesdisabled = enotitesdisabled & enotitesDT.Rows(i)("cboEnotitaID") & ","
                        End If
                    Next
                    ' Trims the trailing comma, so "3,7," becomes "3,7" for the IN list.
                    enotitesenabled = enotitesenabled.Trim(","c)
                    enotitesdisabled = enotitesdisabled.Trim(","c)
                    Dim rowsAffectedTotal As Integer = 0
                    rowsAffected = 0
                    ' An empty list skips its update, so an empty IN () is never sent.
                    If enotitesenabled <> "" Then
                        sqlStr = "UPDATE `tblEnotitesUsers` SET `Visible` = -1, `Accessible` = -1 WHERE `cboUserID` = " & uR("ID") & " AND `cboKodikosKentrou` = " & uR("cboKodikosKentrou") & " AND `cboEnotitaID` in (" & enotitesenabled & ")"
                        rowsAffected = myS.ExecuteSqlCommand(sqlStr, Nothing, ErrorMessage, False, Nothing, Nothing, 60)
                    End If
                    rowsAffectedTotal = rowsAffectedTotal + rowsAffected
                    rowsAffected = 0
                    If enotitesdisabled <> "" Then
                        sqlStr = "UPDATE `tblEnotitesUsers` SET `Visible` = 0, `Accessible` = 0 WHERE `cboUserID` = " & uR("ID") & " AND `cboKodikosKentrou` = " & uR("cboKodikosKentrou") & " AND `cboEnotitaID` in (" & enotitesdisabled & ")"
                        rowsAffected = myS.ExecuteSqlCommand(sqlStr, Nothing, ErrorMessage, False, Nothing, Nothing, 60)
                    End If
                    rowsAffectedTotal = rowsAffectedTotal + rowsAffected
                    ' The two update counts must add up to the number of loaded unit rows. For
                    ' example, 5 units saved as 3 enabled and 2 disabled pass only if the updates
                    ' report 3 and 2.
                    If rowsAffectedTotal = enotitesDT.Rows.Count() Then
                        ' The options are written only when they were fully loaded. Otherwise the
                        ' save is complete after the units.
                        If AthinaExtraOptionsVisible Then
                            ' Built fresh for each save from the stored connection settings.
                            Dim smManager As New StudentManager(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", True)
                            ' Athina options first, then edu-plan, then help videos. A failure
                            ' stops the chain, and its message names which earlier stages were
                            ' stored.
                            If smManager.SetUserAthinaOptions(uR("RealID"), AthinaOptionsRow("VideoLessonsEnabled"), AthinaOptionsRow("LessonsVideoAnswersEnabled"), AthinaOptionsRow("ExamTestsVideoAnswersEnabled")) Then
                                If smManager.SetUserEduplanOptions(uR("RealID"), EduPlanOptionsRow("ForceOptions"), EduPlanOptionsRow("CertOption"), EduPlanOptionsRow("LevelOption"), EduPlanOptionsRow("TargetOption")) Then
                                    Dim helpVideosHasParams As Boolean = False
                                    ' Any exception here, such as userparamsDS being Nothing in
                                    ' the no-order path or the HelpVideos table being absent, is
                                    ' treated as the student having no help-video params.
                                    Try
                                        Console.WriteLine(userparamsDS.Tables("tblUsersParams_HelpVideos").Rows.Count)
                                        If userparamsDS.Tables("tblUsersParams_HelpVideos").Rows.Count = 1 Then
                                            helpVideosHasParams = True
                                        End If
                                    Catch ex As Exception
                                        helpVideosHasParams = False
                                    End Try
                                    If helpVideosHasParams Then
                                        ' Passes the nine help-video columns of the student's
                                        ' single loaded params row.
                                        If smManager.SetUserHelpVideoOptions(uR("RealID"), userparamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("ProductHelpVideoVisible"), userparamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("PracticeTestHelpVideoVisible"), userparamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("ExamTestHelpVideoVisible"), userparamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesProductHelpVideoBehavior"), userparamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesProductHelpVideoCount"), userparamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesPracticeTestHelpVideoBehavior"), userparamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesPracticeTestHelpVideoCount"), userparamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesExamTestHelpVideoBehavior"), userparamsDS.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesExamTestHelpVideoCount")) Then
                                            AllOk = True
                                        Else
                                            MsgBox("Σφάλμα κατά την ενημέρωση των επιλογών για τα βίντεο βοήθειας : " & smManager.GetErrorMessage & ". Η αποθήκευση των δεδομένων του χρήστη των ενοτήτων των Athina Options και των Edu Plan Options έγινε με επιτυχία όχι όμως των επιλογών για τα βίντεο βοήθειας.", MsgBoxStyle.Exclamation)
                                        End If
                                    Else
                                        ' Θα εισαγάγουμε εκείνο τον μαθητή που δεν έχει καταχώρηση στην tblUsersParams_HelpVideos
                                        If smManager.SetUserHelpVideoOptions(uR("RealID"), Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, True) Then
                                            AllOk = True
                                        Else
                                            MsgBox("Σφάλμα κατά την ενημέρωση των επιλογών για τα βίντεο βοήθειας : " & smManager.GetErrorMessage & ". Η αποθήκευση των δεδομένων του χρήστη των ενοτήτων των Athina Options και των Edu Plan Options έγινε με επιτυχία όχι όμως των επιλογών για τα βίντεο βοήθειας.", MsgBoxStyle.Exclamation)
                                        End If
                                    End If
                                Else
                                    MsgBox("Σφάλμα κατά την ενημέρωση των Edu Plan Options : " & smManager.GetErrorMessage & ". Η αποθήκευση των δεδομένων του χρήστη των ενοτήτων και των Athina Options έγινε με επιτυχία όχι όμως των Edu Plan Options.", MsgBoxStyle.Exclamation)
                                End If
                            Else
                                MsgBox("Σφάλμα κατά την ενημέρωση των Athina Options : " & smManager.GetErrorMessage & ". Η αποθήκευση των δεδομένων του χρήστη και των ενοτήτων έγινε με επιτυχία όχι όμως των Athina Options.", MsgBoxStyle.Exclamation)
                            End If
                        Else
                            AllOk = True
                        End If
                    Else
                        MsgBox("Τα στοιχεία του χρήστη ενημερώθηκαν σωστά αλλά δεν ενημερώθηκαν τυχόν αλλαγές που κάνετε στις ενότητες που έχει πρόσβαση. Σφάλμα : " & ErrorMessage, MsgBoxStyle.Exclamation)
                    End If
                Else
                    AllOk = True
                End If
            End If
            ' After a partial failure the user sees two messages. The second can carry an empty
            ' ErrorMessage when StudentManager was the step that failed.
            If AllOk Then
                MsgBox("Η αποθήκευση έγινε με επιτυχία.", MsgBoxStyle.Information)
            Else
                MsgBox("Σφάλμα κατά την αποθήκευση των αλλαγών : " & ErrorMessage, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox("SendChanges_Click : " & ex.Message)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ForceEduPlan_CheckedChanged(sender As Object, e As EventArgs) Handles ForceEduPlan.CheckedChanged
        ' The edu-plan choices can be edited only while a forced plan is checked.
        EduPlanOptionsPanel.Enabled = ForceEduPlan.Checked
    End Sub

    ''' <summary>
    ''' Shown fires after Load, so closing here drops the form when loading failed or the student
    ''' was not found.
    ''' </summary>
    Private Sub ClientEditUsernameForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If AllDataLoadedOk = False Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Copies the current option values into locals, with defaults where a row is missing, opens
    ''' the dialog modally, and copies the results back only on OK. Nothing is saved until
    ''' SendChanges.
    ''' </summary>
    Private Sub AthinaExtraOptionsButton_Click(sender As Object, e As EventArgs) Handles AthinaExtraOptionsButton.Click
        If ExtraOptionsPolicyRow IsNot Nothing Then
            Dim ForceOptions As Boolean = False
            Dim cert As Integer = -1
            Dim level As Integer = -1
            Dim target As Integer = -1
            If EduPlanOptionsRow IsNot Nothing Then
                ForceOptions = EduPlanOptionsRow("ForceOptions")
                cert = EduPlanOptionsRow("CertOption")
                level = EduPlanOptionsRow("LevelOption")
                target = EduPlanOptionsRow("TargetOption")
            End If
            Dim VideoLessonsEnabled As Boolean = True
            Dim LessonsVideoAnswersEnabled As Boolean = True
            Dim ExamTestsVideoAnswersEnabled As Boolean = True
            If AthinaOptionsRow IsNot Nothing Then
                VideoLessonsEnabled = AthinaOptionsRow("VideoLessonsEnabled")
                LessonsVideoAnswersEnabled = AthinaOptionsRow("LessonsVideoAnswersEnabled")
                ExamTestsVideoAnswersEnabled = AthinaOptionsRow("ExamTestsVideoAnswersEnabled")
            End If
            ' Policy values come first and the student's current choices follow. The policy fields
            ' default to -1 in the no-order path. This form keeps no fast-track, cross-unit-test or
            ' exam-simulation settings, so those options get code 0 (hidden) and are not read back.
            Dim ExtraOptionsForm As New AthinaExtraOptionsForm(ExtraOptionsPolicyRow("ForceEduPlan"), ExtraOptionsPolicyRow("FixedCert"), ExtraOptionsPolicyRow("FixedLevel"), ExtraOptionsPolicyRow("FixedTarget"), ExtraOptionsPolicyRow("VideoLessonsEnabled"), ExtraOptionsPolicyRow("LessonsVideoAnswersEnabled"), ExtraOptionsPolicyRow("ExamTestsVideoAnswersEnabled"), 0, ForceOptions, cert, level, target, VideoLessonsEnabled, LessonsVideoAnswersEnabled, ExamTestsVideoAnswersEnabled, 0, 0, 0, 0, 0, userparamsDS, tblGMApp_HelpVideosBehaviors)
            ExtraOptionsForm.ShowDialog()
            ' Cancelling leaves both option rows as they were.
            If ExtraOptionsForm.OkButtonPressed Then
                'grab the options and place on the corect row
                ExtraOptionsForm.GetFormOptions(ForceOptions, cert, level, target, VideoLessonsEnabled, LessonsVideoAnswersEnabled, ExamTestsVideoAnswersEnabled, 0, 0, 0)
                ' These writes only change the in-memory rows, which SendChanges later passes to
                ' StudentManager.
                EduPlanOptionsRow("ForceOptions") = ForceOptions
                EduPlanOptionsRow("CertOption") = cert
                EduPlanOptionsRow("LevelOption") = level
                EduPlanOptionsRow("TargetOption") = target
                AthinaOptionsRow("VideoLessonsEnabled") = VideoLessonsEnabled
                AthinaOptionsRow("LessonsVideoAnswersEnabled") = LessonsVideoAnswersEnabled
                AthinaOptionsRow("ExamTestsVideoAnswersEnabled") = ExamTestsVideoAnswersEnabled
            End If

        End If

    End Sub
End Class
