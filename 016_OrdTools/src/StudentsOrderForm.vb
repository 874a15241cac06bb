' Lets a user order new student accounts for one client, or renew existing ones, then prices the
' order and writes it to the database. The constructor starts a background loader that fills
' AllData with fifteen lookup tables, and each handler waits for the tables it reads before
' touching them. Choosing a product, then an education, then a version rebinds the next list from
' rows filtered by the selected ID. The product step also sets the hour and duration limits, the
' extra-option defaults, school access and the price, through CalcCurStudentNetCost and
' CalcTotalOrderCost. For renewals, DSDataLoader_AllDataLoaded preselects the choices from each
' student's latest order, and the form stays disabled until it has run. OrderPlacement_Click
' places one order per student inside a single transaction, allocates prepaid packets and debits
' client credit before it commits.
Imports sTools

Partial Public Class StudentsOrderForm
    Inherits frmTools.BaseResizerForm

    ''' <summary>
    ''' Chooses between creating accounts and renewing existing ones. A renewal hides the name and
    ''' contact inputs in the constructor, and takes its student count from StudentsRealIDsToRenew
    ''' instead of the names grid.
    ''' </summary>
    Public Enum StudentOrderType
        NewStudent = 1
        RenewStudent = 2
    End Enum

    ''' <summary>
    ''' Matches the StudentType column of the product rows. SchoolStudent (2) products are checked
    ''' against the centre's school-user parameters before pricing, while HomeStudent (1) products
    ''' go straight to pricing.
    ''' </summary>
    Public Enum StudentTypes
        HomeStudent = 1
        SchoolStudent = 2
    End Enum

    ''' <summary>
    ''' Set to True only after the transaction commits in OrderPlacement_Click, so whoever opened
    ''' the form can read it after the form closes to learn whether an order was written.
    ''' </summary>
    Public OrderPlacedOk As Boolean
    ''' <summary>
    ''' Receives every table the loader fills, each under the name at the matching index of
    ''' tablesNames. Loading is asynchronous, so code must wait for a table through DSDataLoader
    ''' before reading it.
    ''' </summary>
    Private AllData As DataSet
    ''' <summary>
    ''' Client whose prepaid packets, payment options and centre parameters are queried. A negative
    ''' value skips the whole load in the constructor.
    ''' </summary>
    Private cboClientID As Integer
    ''' <summary>
    ''' Stays False until Load has bound the product list, so the SelectedValueChanged events raised
    ''' by that binding are ignored by the product handler.
    ''' </summary>
    Private StudentProductsLoaded As Boolean
    ''' <summary>
    ''' Products actually offered: every non-prepaid product, plus each prepaid product for which
    ''' the client has at least one unfinished packet, sorted by ViewOrder.
    ''' </summary>
    Private FinalStudentProductsDT As DataTable
    ''' <summary>
    ''' Educations of the selected product. EducationsLoaded is cleared while this is rebound, so
    ''' the education handler ignores the selection changes raised during binding.
    ''' </summary>
    Private EducationsDT As DataTable
    Private EducationsLoaded As Boolean
    ''' <summary>
    ''' Index into the loaded tblOrdersTypes rows (IDs 3 and 4): 0 for prepaid products and 1 for
    ''' the rest. The value -1 makes CalcTotalOrderCost disable ordering until a product has been
    ''' priced.
    ''' </summary>
    Private curOrderTypeRowNum As Integer
    ''' <summary>
    ''' Versions of the selected education. VersionsLoaded guards the version handler in the same
    ''' way EducationsLoaded guards the education handler.
    ''' </summary>
    Private VersionsDT As DataTable
    Private VersionsLoaded As Boolean
    ''' <summary>
    ''' Enotites of the selected version, bound to the checked list by EnotitaID and sorted by name.
    ''' </summary>
    Private EnotitesDT As DataTable
    Private EnotitesLoaded As Boolean
    ''' <summary>
    ''' When False, the matching KeyPress handler swallows every key. The value can then change only
    ''' through the spin buttons, in steps of the product's increment.
    ''' </summary>
    Private FreeDurationSet As Boolean
    Private FreeHoursSet As Boolean
    ''' <summary>
    ''' Prepaid products cost nothing per student here, because CalcCurStudentNetCost returns 0.
    ''' They are paid from the client's packets, which OrderPlacement_Click allocates per student.
    ''' </summary>
    Private IsPrepaidProduct As Boolean
    ''' <summary>
    ''' StudentType of the selected product, compared with StudentTypes to decide whether school
    ''' access must be checked.
    ''' </summary>
    Private StudentTypeOfStudentProduct As Integer
    ''' <summary>
    ''' Taken from the selected version row and passed unchanged into every order placed.
    ''' </summary>
    Private cboAvailableProductsID As Object
    ''' <summary>
    ''' Name of the table that holds the selected product's extra options. Only
    ''' tblStudentProductsAthinaExtraOptions loads defaults and lets the options dialog open.
    ''' </summary>
    Private ProductExtraOptions As String
    ''' <summary>
    ''' Name of the per-order extra options table. Only tblOrdersStudentsAthinaExtraOptions makes
    ''' OrderPlacement_Click store the selected options for each student.
    ''' </summary>
    Private StudentExtraOptionsDataTable As String
    ''' <summary>
    ''' 0 lets the client's own preference decide, 1 forces an invoice and 2 forbids one.
    ''' CalcTotalOrderCost uses it to set curOrderNeedsInvoice.
    ''' </summary>
    Private InvoiceOverride As Integer

    ''' <summary>
    ''' Decides whether CalcTotalOrderCost adds curClientFPA percent to the total. It is also passed
    ''' to each placed order.
    ''' </summary>
    Private curOrderNeedsInvoice As Boolean

    ''' <summary>
    ''' Product defaults read from the extra options row. Each has a twin ending in Selected below,
    ''' which starts equal to it and is then changed by the options dialog or, for renewals, by the
    ''' students' current settings.
    ''' </summary>
    Private ForceEduPlanOption As Integer
    Private FixedCert As Integer
    Private FixedLevel As Integer
    Private FixedTarget As Integer
    Private VideoLessonsEnabledOption As Integer
    Private LessonsVideoAnswersEnabledOption As Integer
    Private ExamTestsVideoAnswersEnabledOption As Integer
    Private FastTrackEnabledOption As Integer
    Private CrossEnotitesTestsEnabled As Integer
    Private CrossEnotitesTestsChecked As Integer
    Private CrossEnotitesTestsButtonVisibleEnabled As Integer
    Private CrossEnotitesTestsButtonVisibleChecked As Integer
    Private RealExamSimEnabled As Integer
    Private RealExamSimChecked As Integer


    ''' <summary>
    ''' The user's choices, sent with each order. The boolean ones are derived from the integer
    ''' defaults by a nonzero test.
    ''' </summary>
    Private ForceEduPlanOptionSelected As Boolean
    Private FixedCertSelected As Integer
    Private FixedLevelSelected As Integer
    Private FixedTargetSelected As Integer
    Private VideoLessonsEnabledOptionSelected As Boolean
    Private LessonsVideoAnswersEnabledOptionSelected As Boolean
    Private ExamTestsVideoAnswersEnabledOptionSelected As Boolean
    Private FastTrackEnabledOptionSelected As Integer

    ''' <summary>
    ''' Rates from tblStudentProductsCostInfoNonPrepaid. A value of -1 marks a pricing model as
    ''' unused, and CalcCurStudentNetCost takes the first one that is not -1, in field order.
    ''' </summary>
    Private CostPerStudent As Double
    Private CostPerHour As Double
    Private CostPerDay As Double
    Private CostPerHoursPerDay As Double

    ''' <summary>
    ''' True when both the single name and the surname are non-empty, or, in multiple mode, when a
    ''' names grid exists. Renewals do not check it.
    ''' </summary>
    Private StudentNamesSet As Boolean
    Private MultipleStudentsNamesSet As Boolean
    ''' <summary>
    ''' Three rows (name, surname, contact) with one column per student. UBound on dimension 2 plus
    ''' one gives the student count, so a grid for 4 students has UBound 3.
    ''' </summary>
    Private MultiplueStudentsNames As String(,)
    ''' <summary>
    ''' Total for the whole order after the invoice rule and rounding. It feeds the after-order
    ''' text, the order status choice and the credit debit on commit.
    ''' </summary>
    Private curOrderTotalCost As Single
    ''' <summary>
    ''' Net price for one student. It is -1 when no pricing model applies.
    ''' </summary>
    Private curStudentNetCost As Single
    ''' <summary>
    ''' Tax percentage from the client's payment options, or -1 when that row is missing or
    ''' duplicated.
    ''' </summary>
    Private curClientFPA As Integer
    Private curClientWantsInvoice As Boolean
    Private OnlyWithCreditBuy As Boolean
    ''' <summary>
    ''' Together with DaysIncreaseFactor and InitialMinDuration, this lets the duration grow with
    ''' the hours; see HoursLimit_ValueChanged for the formula.
    ''' </summary>
    Private HoursDownLimitToIncreaseDuration As Integer
    Private DaysIncreaseFactor As Single
    Private DaysIncreaseFactorEnabled As Boolean
    Private InitialMinDuration As Integer
    ''' <summary>
    ''' Passed, along with ExecuteLevel, ValidUntilDT and IsClientCreditUsedToPay, to
    ''' OrdersTools.GetWhatToDoAfterOrderPlacementText. The form then reads all four to enable
    ''' ordering, to execute orders and to debit credit.
    ''' </summary>
    Private CanClientPlaceOrder As Boolean
    Private ExecuteLevel As OrdersTools.OrderExecuteLevels
    Private ValidUntilDT As DateTime?
    Private IsClientCreditUsedToPay As Boolean
    ''' <summary>
    ''' Student count for a new-student order: 1 in single mode, or the number of grid columns in
    ''' multiple mode.
    ''' </summary>
    Private NewStudentsToBuyCount As Integer
    ''' <summary>
    ''' Real IDs of the students to renew. Their count sets the renewal's price multiplier and the
    ''' number of loop passes in OrderPlacement_Click.
    ''' </summary>
    Private StudentsRealIDsToRenew As Integer()
    Private FormOrderType As StudentOrderType
    ''' <summary>
    ''' SchoolAccess reflects the centre's SchoolUsersEnabled flag, and SchoolAccessEnded its
    ''' expiry. A school product is priced only when the first is True and the second is False.
    ''' </summary>
    Private SchoolAccess As Boolean
    Private SchoolAccessEnded As Boolean
    Private NewStudentOrder As Boolean

    ''' <summary>
    ''' Comma-joined form of StudentsRealIDsToRenew, for example {12, 40} becomes "12,40". It is
    ''' spliced into the IN lists of the renewal queries.
    ''' </summary>
    Private IDsToRenew As String
    ''' <summary>
    ''' Declared WithEvents so that the AllDataLoaded and DataTableLoaded handlers below receive the
    ''' loader's notifications.
    ''' </summary>
    Private WithEvents DSDataLoader As sTools.mySQLDataLoader

    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String
    Public garnero_ldbName As String

    ''' <summary>
    ''' Stores the connection settings and resets the state flags. For a non-negative client ID it
    ''' also hides the name inputs for renewals and starts loading all lookup tables in the
    ''' background, and the handlers later wait on the tables they need.
    ''' </summary>
    Public Sub New(ByVal mySQLServerHost As String,
                   ByVal mySQLUsers As String,
                   ByVal mySQLUsersPasswords As String,
                   ByVal cboClientID As Integer,
                   ByVal FormOrderType As StudentOrderType,
                   ByVal StudentsRealIDsToRenew As Integer(),
                   ByVal NewStudentOrder As Boolean,
                   ByVal garnero_ldbName As String)

        MyBase.New(50, False, False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Brushes.LightSalmon))
        ' Controls are registered with the resizer after the background is set, so the resizer
        ' lays out the designer-created controls.
        Me.myResizer.LoadControls()

        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        Me.StudentsRealIDsToRenew = StudentsRealIDsToRenew
        Me.cboClientID = cboClientID

        Me.StudentProductsLoaded = False
        Me.EducationsLoaded = False
        Me.VersionsLoaded = False
        Me.EnotitesLoaded = False
        Me.FreeDurationSet = False
        Me.FreeHoursSet = False
        Me.OrderPlacedOk = False
        Me.OnlyWithCreditBuy = False
        Me.StudentNamesSet = False
        Me.MultipleStudentsNamesSet = False

        ' -1 keeps CalcTotalOrderCost from pricing until a product has been chosen.
        Me.curOrderTypeRowNum = -1

        ' Default of one student, replaced by CalcTotalOrderCost whenever the single or multiple
        ' mode is evaluated.
        Me.NewStudentsToBuyCount = 1

        Me.NewStudentOrder = NewStudentOrder

        Me.garnero_ldbName = garnero_ldbName

        ' With a negative client ID, AllData and DSDataLoader stay Nothing. The wait call in the
        ' Load handler then throws, and its Catch reports the error.
        If Me.cboClientID >= 0 Then
            Me.IDsToRenew = ""
            If Me.StudentsRealIDsToRenew IsNot Nothing Then
                ' Appends each ID followed by a comma, then trims the final comma, so {7, 9} gives
                ' "7,9". A Nothing array leaves IDsToRenew empty.
                For i As Integer = 0 To Me.StudentsRealIDsToRenew.Count - 1
                    Me.IDsToRenew &= Me.StudentsRealIDsToRenew(i) & ","
                Next
                Me.IDsToRenew = Me.IDsToRenew.TrimEnd(","c)
            End If
            Me.AllData = New DataSet
            Me.FormOrderType = FormOrderType
            Me.StudentsRealIDsToRenew = StudentsRealIDsToRenew
            ' Renewed students already have names and contacts, so the inputs for typing them and
            ' the multiple-students controls are hidden.
            If Me.FormOrderType = StudentOrderType.RenewStudent Then
                Me.StudentNameLabel.Visible = False
                Me.StudentName.Visible = False
                Me.StudentSurnameLabel.Visible = False
                Me.StudentSurname.Visible = False
                Me.StudentContactLabel.Visible = False
                Me.StudentContact.Visible = False
                Me.MultipleStudentsCheck.Visible = False
                Me.MultipleStudentsButton.Visible = False
            End If

            Dim StudentProductsSQL As String
            ' The ShowAllProducts registry value of the current user drops the IsVisible filter.
            ' It defaults to "false", and CBool converts the text "true" or "false".
            If CBool(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GartaNix\3", "ShowAllProducts", "false")) Then
                StudentProductsSQL = "SELECT * FROM `garnero_sales`.`tblStudentProducts` ORDER BY `ViewOrder` ASC"
            Else
                StudentProductsSQL = "SELECT * FROM `garnero_sales`.`tblStudentProducts` WHERE `IsVisible` <> 0  ORDER BY `ViewOrder` ASC"
            End If

            ' Each query's result is stored under the name at the same index in tablesNames, so
            ' the two arrays must stay in step. The education, version and enotita queries load
            ' all rows, and the handlers filter them in memory.
            Dim SQLs As String() = {StudentProductsSQL _
                            , "SELECT `spe`.`ID`, `spe`.`cboStudentProductsID`, `spe`.`cboEducationsID`, `ed`.`EduName` FROM `garnero_sales`.`tblStudentProductsEducations` as `spe` INNER JOIN `garnero_sales`.`tblEducations` as `ed` ON `spe`.`cboEducationsID` = `ed`.`ID`" _
                            , "SELECT * FROM `garnero_sales`.`tblClientsStudentPrepaidPackets` WHERE `cboClientID` = " & Me.cboClientID & " AND `PacketDone` = 0 Order By `BoughtDT` ASC" _
                            , "SELECT * FROM `garnero_sales`.`tblStudentProductsAthinaExtraOptions`" _
                            , "SELECT * FROM `garnero_sales`.`tblStudentProductsCostInfoNonPrepaid`" _
                            , "SELECT * FROM `garnero_sales`.`tblOrdersTypes` WHERE `ID` IN (3,4)" _
                            , "SELECT * FROM `garnero_sales`.`tblClientsPaymentsOptions` WHERE `cboClientID` = " & Me.cboClientID _
                            , "SELECT `spev`.`ID`, `spev`.`cboStudentProductsEducationsID`, `spev`.`cboEducationsVersionsID`, `spev`.`cboAvailableProductsID`, `ev`.`VersionName` FROM `garnero_sales`.`tblStudentProductsEducationsVersions` as `spev` INNER JOIN `garnero_sales`.`tblVersions` as `ev` ON `spev`.`cboEducationsVersionsID` = `ev`.`ID`" _
                            , "SELECT `speve`.`ID`, `speve`.`cboStudentProductsEducationsVersionsID`, `speve`.`cboEnotitaRealID` , `enot`.`Name` as `EnotitaName`, `enot`.`ID` as `EnotitaID` FROM `garnero_sales`.`tblStudentProductsEducationsVersionsEnotites` as `speve` INNER JOIN `" & garnero_ldbName & "`.`tblEnotites` as `enot` ON `speve`.`cboEnotitaRealID` = `enot`.`RealID`" _
                            , "SELECT * FROM `garnero_athina`.`tblGPApp_CenterParams_General` WHERE `cboKodikosKentrouID` = " & Me.cboClientID _
                            , "SELECT * FROM `garnero_applications`.`tblGMApp_HelpVideosBehaviors`" _
                            , "SELECT * FROM `garnero_athina`.`tblUsersParams_HelpVideos` LIMIT 1" _
                            , GMAppObjs.EduPlanTools.GetAllCertsSQL(garnero_ldbName) _
                            , GMAppObjs.EduPlanTools.GetAllStudentLevelsSQL(garnero_ldbName) _
                            , GMAppObjs.EduPlanTools.GetAllStudentTargetsSQL(garnero_ldbName)}

            ' One name per query above, in the same order. The handlers use these names with
            ' WaitForDataTableToLoad and with AllData.Tables.
            Dim tablesNames As String() = {"tblStudentProducts" _
                                    , "tblStudentProductsEducations" _
                                    , "tblClientsStudentPrepaidPackets" _
                                    , "tblStudentProductsAthinaExtraOptions" _
                                    , "tblStudentProductsCostInfoNonPrepaid" _
                                    , "tblOrdersTypes" _
                                    , "tblClientsPaymentsOptions" _
                                    , "tblStudentProductsEducationsVersions" _
                                    , "tblStudentProductsEducationsVersionsEnotites" _
                                    , "tblGPApp_CenterParams_General" _
                                    , "tblGMApp_HelpVideosBehaviors" _
                                    , "tblUsersParams_HelpVideos" _
                                    , "tblCerts" _
                                    , "tblStudentLevels" _
                                    , "tblStudentTargets"}

            ' The loader writes into AllData and raises DataTableLoaded for each table it
            ' finishes, then AllDataLoaded once all are loaded.
            Me.DSDataLoader = New sTools.mySQLDataLoader("00105105400100104<5<:04Z4<51049" _
                                             , Me.AllData _
                                             , SQLs _
                                             , tablesNames _
                                             , sTools.mySQLServer.mySQLServers.MySQLServer_96 _
                                             , Me.mySQLServerHost _
                                             , Me.mySQLUsers _
                                             , Me.mySQLUsersPasswords _
                                             , "" _
                                             , False _
                                             , -1 _
                                             , 30 _
                                             , False)

            ' Loading runs in the background, so the constructor returns before any table is
            ' filled. Load then blocks on the two tables it needs.
            Me.DSDataLoader.StartDataLoadASync()

        End If

    End Sub

    ''' <summary>
    ''' Stops the loader's thread so that it does not keep filling AllData or raising events after
    ''' the form has gone away.
    ''' </summary>
    Private Sub StudentsOrderForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Me.Cursor = Cursors.WaitCursor

        If Me.DSDataLoader IsNot Nothing Then
            Me.DSDataLoader.StopDataLoadThread()
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Waits for the products and packets tables, then builds the product list. Prepaid products
    ''' are shown with the users and hours left in the client's unfinished packets. For renewals it
    ''' also makes sure the prefill runs, or disables the form until it does.
    ''' </summary>
    Private Sub StudentsOrderForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Cursor = Cursors.WaitCursor

        ' Ordering stays off until pricing succeeds and the version step re-enables it.
        Me.OrderPlacement.Enabled = False

        Try

            If Me.DSDataLoader.WaitForDataTableToLoad("tblStudentProducts", 30) AndAlso
                    Me.DSDataLoader.WaitForDataTableToLoad("tblClientsStudentPrepaidPackets", 30) Then

                ' With no unfinished packets, only the non-prepaid products are offered, using
                ' their plain names.
                If Me.AllData.Tables("tblClientsStudentPrepaidPackets").Rows.Count = 0 Then

                    ' CopyToDataTable throws when no row matches, so a catalogue with only prepaid
                    ' products ends in the Catch below.
                    Me.FinalStudentProductsDT = Me.AllData.Tables("tblStudentProducts").Select("PrepaidProduct = FALSE").CopyToDataTable
                    ' Sorting the default view makes the bound list follow ViewOrder, including
                    ' any prepaid rows that are imported after non-prepaid ones.
                    Me.FinalStudentProductsDT.DefaultView.Sort = "ViewOrder ASC"
                    Me.StudentProducts.DataSource = Me.FinalStudentProductsDT
                    Me.StudentProducts.ValueMember = "ID"
                    Me.StudentProducts.DisplayMember = "ProductName"
                    ' Clears the first row that binding selects, so the user has to pick a product
                    ' explicitly.
                    Me.StudentProducts.SelectedIndex = -1

                Else

                    ' The column is added to the loaded table before the copy, so both the copied
                    ' non-prepaid rows and the prepaid rows imported later carry DisplayProduct.
                    Me.AllData.Tables("tblStudentProducts").Columns.Add("DisplayProduct", Type.GetType("System.String"))

                    Me.FinalStudentProductsDT = Me.AllData.Tables("tblStudentProducts").Select("PrepaidProduct = FALSE").CopyToDataTable

                    ' Non-prepaid products display their plain name.
                    For i As Integer = 0 To Me.FinalStudentProductsDT.Rows.Count - 1
                        Me.FinalStudentProductsDT.Rows(i)("DisplayProduct") = Me.FinalStudentProductsDT.Rows(i)("ProductName")
                    Next
                    Dim PrepaidPacketsData As Data.DataRow
                    For i As Integer = 0 To Me.AllData.Tables("tblStudentProducts").Rows.Count - 1
                        PrepaidPacketsData = Me.AllData.Tables("tblStudentProducts").Rows(i)
                        If PrepaidPacketsData("PrepaidProduct") Then
                            ' Collects all of the client's unfinished packets for this prepaid
                            ' product, so their remaining users and hours can be summed.
                            Dim StudentProductPaps As Data.DataRow() = Me.AllData.Tables("tblClientsStudentPrepaidPackets").Select("cboStudentProductsID = " & PrepaidPacketsData("ID"))
                            Dim FinalUsers As Integer = 0
                            Dim FinalHours As Integer = 0
                            ' Prepaid products without any unfinished packet are left out of the
                            ' list entirely.
                            If StudentProductPaps.Count > 0 Then
                                For j As Integer = 0 To StudentProductPaps.Count - 1
                                    FinalUsers += StudentProductPaps(j)("UsersLeft")
                                    FinalHours += StudentProductPaps(j)("HoursLeft")
                                Next
                                ' For example, packets with 3 and 2 users left and 60 and 40 hours
                                ' left show "ProductName 5u / 100h".
                                PrepaidPacketsData("DisplayProduct") = PrepaidPacketsData("ProductName") & " " & FinalUsers & "u / " & FinalHours & "h"
                                ' ImportRow copies the row, including its new DisplayProduct text,
                                ' into the final table. The loaded table keeps its own row.
                                Me.FinalStudentProductsDT.ImportRow(PrepaidPacketsData)
                            End If
                        End If
                    Next

                    Me.FinalStudentProductsDT.DefaultView.Sort = "ViewOrder ASC"
                    Me.StudentProducts.DataSource = Me.FinalStudentProductsDT
                    Me.StudentProducts.ValueMember = "ID"
                    Me.StudentProducts.DisplayMember = "DisplayProduct"
                    Me.StudentProducts.SelectedIndex = -1

                End If

                ' Set only after binding, because binding raises SelectedValueChanged, which the
                ' product handler ignores while this flag is False.
                Me.StudentProductsLoaded = True

                ' Renewals stay disabled until DSDataLoader_AllDataLoaded has prefilled the
                ' choices and re-enables the form; when the data loaded before the form did, the
                ' prefill runs again on the lists bound above.
                If FormOrderType = StudentOrderType.RenewStudent AndAlso Me.StudentsRealIDsToRenew.Count > 0 Then
                    If AllDataLoadedDone Then DSDataLoader_AllDataLoaded() Else Me.Enabled = False
                End If

            End If

        Catch ex As Exception
            MsgBox("StudentsOrderForm_Load : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Chooses the first rate that is not -1, in the order per student, per hour, per day and per
    ''' hour-per-day. For example, with CostPerStudent -1 and CostPerHour 2.5, 40 hours give 100.
    ''' Prepaid products always give 0. A result of -1 means that no model applies, and with at
    ''' least one student this produces a negative total that blocks ordering.
    ''' </summary>
    Private Function CalcCurStudentNetCost(ByVal CostPerStudent As Double,
                                          ByVal CostPerHour As Double,
                                          ByVal CostPerDay As Double,
                                          ByVal CostPerHoursPerDay As Double,
                                          ByVal DurationDays As Integer,
                                          ByVal HoursLimit As Integer) As Single

        If Me.IsPrepaidProduct Then
            Return 0.0
        ElseIf CostPerStudent <> -1 Then
            Return CostPerStudent
        ElseIf CostPerHour <> -1 Then
            Return CostPerHour * HoursLimit
        ElseIf CostPerDay <> -1 Then
            Return CostPerDay * DurationDays
        ElseIf CostPerHoursPerDay <> -1 Then
            ' The days times hours product is computed first, so 30 days, 2 hours and a rate of
            ' 0.5 give 60 × 0.5 = 30.
            Return (DurationDays * HoursLimit) * CostPerHoursPerDay
        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Recomputes the order total from curStudentNetCost, the student count and the invoice rule,
    ''' shows it in PriceLabel, and asks OrdersTools for the after-order instructions. It then
    ''' enables OrderPlacement from CanClientPlaceOrder. Without an order type row, or without
    ''' exactly one payment-options row, it disables ordering instead.
    ''' </summary>
    Private Function CalcTotalOrderCost() As Single


        ' May block the UI thread until the payment options table arrives or the wait gives up.
        If Me.curOrderTypeRowNum >= 0 AndAlso Me.DSDataLoader.WaitForDataTableToLoad("tblClientsPaymentsOptions", 30) Then


            ' Exactly one payment-options row must exist for the client. Zero or several rows are
            ' treated as no credit policy.
            If Me.AllData.Tables("tblClientsPaymentsOptions").Rows.Count = 1 Then
                'Retrieving the amount of new students to be created
                If Me.MultipleStudentsCheck.Checked Then
                    If Me.MultiplueStudentsNames IsNot Nothing Then
                        ' The number of grid columns is the number of students, for example UBound
                        ' 2 means 3 students.
                        NewStudentsToBuyCount = UBound(Me.MultiplueStudentsNames, 2) + 1
                    Else
                        ' Multiple mode without a grid counts 0 students, which gives a total of
                        ' 0.
                        NewStudentsToBuyCount = 0
                    End If
                Else
                    NewStudentsToBuyCount = 1
                End If

                'Calculating the total cost
                If FormOrderType = StudentOrderType.NewStudent Then
                    Me.curOrderTotalCost = curStudentNetCost * NewStudentsToBuyCount
                ElseIf FormOrderType = StudentOrderType.RenewStudent Then
                    ' Renewals multiply by the number of students being renewed, so the names grid
                    ' plays no part.
                    Me.curOrderTotalCost = curStudentNetCost * Me.StudentsRealIDsToRenew.Count
                End If

                'Deciding if we need an invoice or not. If the InvoiceOverride is 0, the invoice status is decided upon the client's wishes (curClientWantsInvoice).
                'If it is 1 or 2 then the order needs an invoice or not, respectively
                If Me.InvoiceOverride = 0 Then
                    Me.curOrderNeedsInvoice = Me.curClientWantsInvoice
                ElseIf Me.InvoiceOverride = 1 Then
                    Me.curOrderNeedsInvoice = True
                ElseIf Me.InvoiceOverride = 2 Then
                    Me.curOrderNeedsInvoice = False
                End If

                'Calculating the final cost of the order : 1. Includes the need for an invoice or not to all costs 2. Adds the fpa if we increase it to the cost 3. Shows it to the user
                If Not Me.curOrderNeedsInvoice Then
                    ' Without an invoice, the net total is only rounded to cents and labelled as
                    ' excluding tax.
                    Me.curOrderTotalCost = Math.Round(Me.curOrderTotalCost, 2)
                    PriceLabel.Text = "Κόστος (χωρίς ΦΠΑ) : " & Me.curOrderTotalCost & "€"
                Else
                    ' With an invoice, the tax is added before rounding. For example, 50 with FPA
                    ' 24 gives 50 + 1200 / 100 = 62.
                    Me.curOrderTotalCost = Math.Round(Me.curOrderTotalCost + (Me.curOrderTotalCost * Me.curClientFPA) / 100.0, 2)
                    PriceLabel.Text = "Κόστος (με ΦΠΑ) : " & Me.curOrderTotalCost & "€"
                End If

                ' Order type flags come from the row chosen by curOrderTypeRowNum. The credit
                ' strategy, credit days and credit sum come from the single payment-options row.
                Dim CanBeActivatedBeforeConfirm As Boolean = gDBTools.GetFieldValueIfNotDBNull(Me.AllData.Tables("tblOrdersTypes").Rows(Me.curOrderTypeRowNum), "CanBeActivatedBeforeConfirm", False)
                Dim CanBePaidWithCredit As Boolean = gDBTools.GetFieldValueIfNotDBNull(Me.AllData.Tables("tblOrdersTypes").Rows(Me.curOrderTypeRowNum), "CanBePaidWithCredit", False)
                Dim CurClientCreditStrategyOnOrderPlacement As Integer = gDBTools.GetFieldValueIfNotDBNull(Me.AllData.Tables("tblClientsPaymentsOptions").Rows(0), "CreditStrategyOnOrderPlacement", False)
                Dim CurClientCreditDaysOnOrderPlacement As Integer = gDBTools.GetFieldValueIfNotDBNull(Me.AllData.Tables("tblClientsPaymentsOptions").Rows(0), "CreditDaysOnOrderPlacement", False)
                Dim CurClientCreditSum As Single = gDBTools.GetFieldValueIfNotDBNull(Me.AllData.Tables("tblClientsPaymentsOptions").Rows(0), "CreditSum", False)
                ' A negative total, which means no pricing model applies, blocks the order and
                ' clears the instructions instead of asking OrdersTools.
                If Me.curOrderTotalCost >= 0 Then
                    ' Goes through ThreadSafeControls because this method is also reached from
                    ' handlers that the loader may raise off the UI thread.
                    myResizer.ThreadSafeControls.SetText(Me.WhatToDoLabel, OrdersTools.GetWhatToDoAfterOrderPlacementText(CanBeActivatedBeforeConfirm,
                                                                                                                CanBePaidWithCredit,
                                                                                                                Me.OnlyWithCreditBuy,
                                                                                                                CurClientCreditStrategyOnOrderPlacement,
                                                                                                                CurClientCreditDaysOnOrderPlacement,
                                                                                                                CurClientCreditSum,
                                                                                                                Me.curOrderTotalCost,
                                                                                                                Me.CanClientPlaceOrder,
                                                                                                                Me.ExecuteLevel,
                                                                                                                Me.ValidUntilDT,
                                                                                                                Me.IsClientCreditUsedToPay,
                                                                                                                Nothing))
                Else
                    Me.CanClientPlaceOrder = False
                    myResizer.ThreadSafeControls.SetText(Me.WhatToDoLabel, "")
                End If

                ' The after-order call above is the only place where this method sees the client's
                ' permission, so the button follows whatever value it left in CanClientPlaceOrder.
                Me.OrderPlacement.Enabled = Me.CanClientPlaceOrder

            Else

                ' Tells the user that no credit policy is set for the client and that they should
                ' get in touch, the same text the loader event shows.
                myResizer.ThreadSafeControls.SetText(Me.WhatToDoLabel, "Δεν μπορείτε να προχωρήσετε σε αγορές γιατί δεν έχει οριστεί πιστωτική πολιτική ακόμα για το φροντιστήριό σας. Παρακαλούμε επικοινωνήστε μαζί μας.")
                CalcTotalOrderCost = -1
                Me.CanClientPlaceOrder = False
                Me.OrderPlacement.Enabled = False

            End If

        Else

            ' Without a priced product or the payment-options table, ordering is switched off and
            ' the label is left unchanged.
            CalcTotalOrderCost = -1
            Me.CanClientPlaceOrder = False
            Me.OrderPlacement.Enabled = False

        End If

    End Function

    ''' <summary>
    ''' First step of the selection chain. It hides the later lists and binds the educations of the
    ''' chosen product. It copies the product's hour and duration limits, extra-option defaults and
    ''' payment flags, checks school access for school products, and prices the order. WhereAmIText
    ''' records the last step reached, so the error box can name where an exception happened.
    ''' </summary>
    Private Sub StudentProducts_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StudentProducts.SelectedValueChanged

        Dim WhereAmIText As String = ""
        Dim SchoolUsersEnabledUntil As Date

        ' SelectedValue is Nothing while no product is selected, for example right after Load sets
        ' SelectedIndex to -1.
        If Me.StudentProducts.SelectedValue IsNot Nothing Then

            Me.Cursor = Cursors.WaitCursor

            ' Cleared first so that the education handler ignores the selection changes raised
            ' while its list is rebound.
            Me.EducationsLoaded = False

            ' The education, version and enotita lists and the student panel stay hidden until
            ' their own step fills them again.
            Me.StudentProductsEducations.Visible = False
            Me.StudentProductsEducationsVersions.Visible = False
            Me.StudentProductsEducationsVersionsEnotites.Visible = False
            Me.StudentInfoPanel.Visible = False

            ' Ordering is off until the version step completes the chain.
            Me.OrderPlacement.Enabled = False

            Threading.Thread.Sleep(5)

            WhereAmIText = "1"
            If Me.StudentProductsLoaded Then

                ' Console diagnostics showing whether the two tables are already present in
                ' AllData.
                Console.WriteLine("tblOrdersTypes : " & Me.AllData.Tables.Contains("tblOrdersTypes"))
                Console.WriteLine("tblStudentProductsEducations : " & Me.AllData.Tables.Contains("tblStudentProductsEducations"))

                If Me.DSDataLoader.WaitForDataTableToLoad("tblOrdersTypes", 30) AndAlso
                    Me.DSDataLoader.WaitForDataTableToLoad("tblStudentProductsEducations", 30) Then

                    WhereAmIText = "2"
                    Try

                        ' The loaded educations of all products are filtered in memory by the
                        ' selected product's ID.
                        Me.EducationsDT = Me.AllData.Tables("tblStudentProductsEducations").Select("cboStudentProductsID = " & Me.StudentProducts.SelectedValue).CopyToDataTable

                        WhereAmIText = "3"
                        If Me.EducationsDT.Rows.Count > 0 Then

                            WhereAmIText = "4"
                            Me.StudentProductsEducations.DataSource = Me.EducationsDT
                            Me.StudentProductsEducations.ValueMember = "ID"
                            Me.StudentProductsEducations.DisplayMember = "EduName"

                            ' Binding selects the first row, and -1 clears that so the user
                            ' chooses. With EducationsLoaded still False, the education handler
                            ' ignores both changes.
                            Me.StudentProductsEducations.SelectedIndex = -1

                            Me.StudentProductsEducations.Visible = True

                            ' Set before the single-row auto-selection below, so that the
                            ' education handler does process that selection.
                            Me.EducationsLoaded = True

                            If Me.EducationsDT.Rows.Count = 1 Then
                                ' A product with only one education selects it automatically,
                                ' which cascades into loading its versions.
                                Me.StudentProductsEducations.SelectedIndex = 0
                            End If

                            WhereAmIText = "5"
                            ' Re-reads the full product row from the loaded table, because
                            ' FinalStudentProductsDT holds copies.
                            Dim StudentProductData As Data.DataRow() = Me.AllData.Tables("tblStudentProducts").Select("ID = " & Me.StudentProducts.SelectedValue)

                            WhereAmIText = "6"
                            If StudentProductData.Count = 1 Then

                                ' Minimum is lowered to 0 before Value is set and raised again
                                ' afterwards, because a NumericUpDown rejects a Value below its
                                ' current Minimum. For example, going from a product with minimum
                                ' 40 to one with minimum 20 sets Minimum 0, then Value 20, then
                                ' Minimum 20.
                                Me.HoursLimit.Minimum = 0
                                Me.HoursLimit.Value = StudentProductData(0)("MinHours")
                                Me.HoursLimit.Minimum = StudentProductData(0)("MinHours")
                                Me.HoursLimit.Increment = StudentProductData(0)("HoursStep")
                                Me.FreeHoursSet = StudentProductData(0)("FreeHoursSet")
                                ' A step of 0 with free typing off leaves no way to change the
                                ' hours, so the control is disabled.
                                If Me.HoursLimit.Increment = 0 AndAlso Not Me.FreeHoursSet Then
                                    Me.HoursLimit.Enabled = False
                                Else
                                    Me.HoursLimit.Enabled = True
                                End If

                                ' Same ordering as for the hours: Minimum 0, then Value, then the
                                ' product's Minimum.
                                Me.Duration.Minimum = 0
                                Me.Duration.Value = StudentProductData(0)("MinDuration")
                                Me.Duration.Minimum = StudentProductData(0)("MinDuration")
                                Me.Duration.Increment = StudentProductData(0)("DurationStep")
                                Me.FreeDurationSet = StudentProductData(0)("FreeDurationSet")
                                ' Disabled for the same reason: a step of 0 and no free typing.
                                If Me.Duration.Increment = 0 AndAlso Not Me.FreeDurationSet Then
                                    Me.Duration.Enabled = False
                                Else
                                    Me.Duration.Enabled = True
                                End If

                                ' Parameters of the hour-driven duration growth used in
                                ' HoursLimit_ValueChanged.
                                Me.HoursDownLimitToIncreaseDuration = StudentProductData(0)("HoursDownLimitToIncreaseDuration")
                                Me.DaysIncreaseFactor = StudentProductData(0)("DaysIncreaseFactor")
                                Me.DaysIncreaseFactorEnabled = StudentProductData(0)("DaysIncreaseFactorEnabled")
                                ' Saved apart from Duration.Minimum as the base that the growth
                                ' formula adds to.
                                Me.InitialMinDuration = StudentProductData(0)("MinDuration")
                                Me.ProductExtraOptions = gDBTools.GetFieldValueIfNotDBNull(StudentProductData(0), "ProductExtraOptionsDataTable", False)
                                Me.StudentExtraOptionsDataTable = gDBTools.GetFieldValueIfNotDBNull(StudentProductData(0), "StudentExtraOptionsDataTable", False)
                                ' Missing values are read through GetFieldValueIfNotDBNull, so a
                                ' NULL column does not throw here.
                                Me.InvoiceOverride = gDBTools.GetFieldValueIfNotDBNull(StudentProductData(0), "InvoiceOverride", True)

                                WhereAmIText = "7"
                                ' A non-empty options table name shows the options button. An
                                ' empty name hides it in the Else branch.
                                If StudentProductData(0)("ProductExtraOptionsDataTable") <> "" Then

                                    Me.ExtraOptionsButton.Visible = True

                                    If Me.DSDataLoader.WaitForDataTableToLoad("tblStudentProductsAthinaExtraOptions", 30) Then

                                        WhereAmIText = "8"
                                        ' Only this table name loads option defaults. Other names
                                        ' show the button but load nothing here.
                                        If StudentProductData(0)("ProductExtraOptionsDataTable") = "tblStudentProductsAthinaExtraOptions" Then
                                            Dim StudentProductsAthinaExtraOptionsData As Data.DataRow() = Me.AllData.Tables("tblStudentProductsAthinaExtraOptions").Select("cboStudentProductsID = " & Me.StudentProducts.SelectedValue)

                                            WhereAmIText = "9"
                                            ' Exactly one extra-options row must exist for the
                                            ' product. Otherwise the button is hidden and an error
                                            ' box reports it.
                                            If StudentProductsAthinaExtraOptionsData.Count = 1 Then

                                                Me.ForceEduPlanOption = StudentProductsAthinaExtraOptionsData(0)("ForceEduPlan")
                                                ' Integer defaults become the initial boolean
                                                ' choices through a nonzero test. FixedCert,
                                                ' FixedLevel, FixedTarget and FastTrack are copied
                                                ' as they are.
                                                Me.ForceEduPlanOptionSelected = (Me.ForceEduPlanOption <> 0)
                                                Me.FixedCert = StudentProductsAthinaExtraOptionsData(0)("FixedCert")
                                                Me.FixedCertSelected = Me.FixedCert
                                                Me.FixedLevel = StudentProductsAthinaExtraOptionsData(0)("FixedLevel")
                                                Me.FixedLevelSelected = Me.FixedLevel
                                                Me.FixedTarget = StudentProductsAthinaExtraOptionsData(0)("FixedTarget")
                                                Me.FixedTargetSelected = Me.FixedTarget
                                                Me.VideoLessonsEnabledOption = StudentProductsAthinaExtraOptionsData(0)("VideoLessonsEnabled")
                                                Me.VideoLessonsEnabledOptionSelected = (Me.VideoLessonsEnabledOption <> 0)
                                                Me.LessonsVideoAnswersEnabledOption = StudentProductsAthinaExtraOptionsData(0)("LessonsVideoAnswersEnabled")
                                                Me.LessonsVideoAnswersEnabledOptionSelected = (Me.LessonsVideoAnswersEnabledOption <> 0)
                                                Me.ExamTestsVideoAnswersEnabledOption = StudentProductsAthinaExtraOptionsData(0)("ExamTestsVideoAnswersEnabled")
                                                Me.ExamTestsVideoAnswersEnabledOptionSelected = (Me.ExamTestsVideoAnswersEnabledOption <> 0)
                                                Me.FastTrackEnabledOption = StudentProductsAthinaExtraOptionsData(0)("FastTrackEnabledOption")
                                                Me.FastTrackEnabledOptionSelected = Me.FastTrackEnabledOption
                                                Me.CrossEnotitesTestsEnabled = StudentProductsAthinaExtraOptionsData(0)("CrossEnotitesTestsEnabledOption")
                                                ' The cross-enotita tests and the real exam
                                                ' simulation start checked exactly when the product
                                                ' enables them.
                                                Me.CrossEnotitesTestsChecked = Me.CrossEnotitesTestsEnabled
                                                Me.RealExamSimEnabled = StudentProductsAthinaExtraOptionsData(0)("RealExamSimEnabledOption")
                                                Me.RealExamSimChecked = Me.RealExamSimEnabled

                                                WhereAmIText = "10"
                                                ' Overwrites the single row of
                                                ' tblUsersParams_HelpVideos, loaded with LIMIT 1,
                                                ' with this product's help-video settings.
                                                ' OrderPlacement_Click later reads these values back
                                                ' from that same row for every student.
                                                If Me.DSDataLoader.WaitForDataTableToLoad("tblUsersParams_HelpVideos", 30) Then
                                                    Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("ProductHelpVideoVisible") = StudentProductsAthinaExtraOptionsData(0)("ProductHelpVideoVisible")
                                                    Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesProductHelpVideoBehavior") = StudentProductsAthinaExtraOptionsData(0)("FirstTimesProductHelpVideoBehavior")
                                                    Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesProductHelpVideoCount") = StudentProductsAthinaExtraOptionsData(0)("FirstTimesProductHelpVideoCount")
                                                    Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("PracticeTestHelpVideoVisible") = StudentProductsAthinaExtraOptionsData(0)("PracticeTestHelpVideoVisible")
                                                    Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesPracticeTestHelpVideoBehavior") = StudentProductsAthinaExtraOptionsData(0)("FirstTimesPracticeTestHelpVideoBehavior")
                                                    Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesPracticeTestHelpVideoCount") = StudentProductsAthinaExtraOptionsData(0)("FirstTimesPracticeTestHelpVideoCount")
                                                    Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("ExamTestHelpVideoVisible") = StudentProductsAthinaExtraOptionsData(0)("ExamTestHelpVideoVisible")
                                                    Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesExamTestHelpVideoBehavior") = StudentProductsAthinaExtraOptionsData(0)("FirstTimesExamTestHelpVideoBehavior")
                                                    Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesExamTestHelpVideoCount") = StudentProductsAthinaExtraOptionsData(0)("FirstTimesExamTestHelpVideoCount")
                                                End If
                                                WhereAmIText = "11"

                                            Else
                                                ' Reports either a missing row or a duplicate row
                                                ' for the product in the extra-options table.
                                                Me.ExtraOptionsButton.Visible = False
                                                MsgBox("Δεν βρέθηκε εγγραφή στον tblStudentProductsAthinaExtraOptions με cboStudentProductsID = " & Me.StudentProducts.SelectedValue & " ή βρέθηκαν περισσότερες από μια.", MsgBoxStyle.Critical)
                                            End If

                                        End If

                                    End If

                                Else
                                    Me.ExtraOptionsButton.Visible = False
                                End If

                                WhereAmIText = "12"
                                ' These three flags drive the credit-only rule, the prepaid branch
                                ' below and the school check.
                                Me.OnlyWithCreditBuy = StudentProductData(0)("CreditOnlyPay")
                                Me.IsPrepaidProduct = StudentProductData(0)("PrepaidProduct")
                                Me.StudentTypeOfStudentProduct = StudentProductData(0)("StudentType")

                                WhereAmIText = "13"
                                ' Reset first so that a HomeStudent product passes the access test
                                ' further down without consulting the centre parameters.
                                Me.SchoolAccess = False
                                Me.SchoolAccessEnded = False
                                ' School products need SchoolUsersEnabled in the centre's
                                ' parameters, and an end date later than the time from onlineDateTime
                                ' rather than the local clock. A missing parameters row counts as
                                ' no access.
                                If Me.StudentTypeOfStudentProduct = StudentTypes.SchoolStudent Then

                                    ' If this wait fails, SchoolAccess stays False from the reset
                                    ' above, and the product is treated as having no school
                                    ' access.
                                    If Me.DSDataLoader.WaitForDataTableToLoad("tblGPApp_CenterParams_General", 30) Then
                                        If Me.AllData.Tables("tblGPApp_CenterParams_General").Rows.Count = 1 Then
                                            Me.SchoolAccess = Me.AllData.Tables("tblGPApp_CenterParams_General").Rows(0)("SchoolUsersEnabled")
                                            If Me.SchoolAccess Then
                                                SchoolUsersEnabledUntil = Me.AllData.Tables("tblGPApp_CenterParams_General").Rows(0)("SchoolUsersEnabledUntilDT")
                                                Dim OnlineTime As New sTools.onlineDateTime
                                                ' An end date equal to the online time also counts
                                                ' as ended.
                                                If SchoolUsersEnabledUntil <= OnlineTime.GetOnlineDateTime(True, True, sTools.OnlineTimeFormats.SQL_Format, False) Then
                                                    Me.SchoolAccessEnded = True
                                                End If
                                            End If
                                        Else
                                            Me.SchoolAccess = False
                                        End If
                                    End If

                                    WhereAmIText = "14"
                                    ' Without school access, the price and educations are hidden
                                    ' and ordering is disabled. An information box explains that
                                    ' school students are not enabled for the centre.
                                    If Not Me.SchoolAccess Then
                                        Me.StudentProductsEducations.Visible = False
                                        Me.WhatToDoLabel.Text = "Οι School μαθητές δεν είναι ενεργοί για το φροντιστήριό σας."
                                        Me.PriceLabel.Text = ""
                                        Me.OrderPlacement.Enabled = False
                                        MsgBox("Οι School μαθητές δεν έχουν ενεργοποιηθεί για το φροντιστήριό σας." & vbNewLine &
                                               "Οι School μαθητές σας δίνουν τη δυνατότητα να δημιουργήσετε λογαριασμούς μαθητών που θα χρησιμοποιούνται στις συνδρομητικές άδειες που έχετε. " &
                                               "Έτσι οι μαθητές δεν θα μπαίνουν ανώνυμα αλλά με τον δικό τους λογαριασμό και εσείς θα έχετε τη δυνατότητα να ελέγχετε την πρόσβασή τους αλλά και να μπορείτε να ορίσετε το ξεχωριστό προφίλ για τον καθένα." & vbNewLine &
                                               "Παρακαλούμε επικοινωνήστε μαζί μας για περισσότερες πληροφορίες.", MsgBoxStyle.Information)
                                    Else
                                        ' With access that has expired, the same controls are
                                        ' hidden, and the message names the date when the service
                                        ' ended.
                                        If Me.SchoolAccessEnded Then
                                            Me.WhatToDoLabel.Text = "Η υπηρεσία των School μαθητών έληξε για το φροντιστήριό σας."
                                            Me.PriceLabel.Text = ""
                                            Me.OrderPlacement.Enabled = False
                                            Me.StudentProductsEducations.Visible = False
                                            MsgBox("Η υπηρεσία των School μαθητών έληξε για το φροντιστήριό σας." & vbNewLine &
                                                   "Η υπηρεσία των School μαθητών έληξε στις " & SchoolUsersEnabledUntil & ". " &
                                                   "Για να συνεχίσετε να έχετε την δυνατότητα δημιουργίας και χρήσης των School μαθητών θα πρέπει ν' ανανεώσετε αυτή την υπηρεσία αγοράζοντας το σχετικό προϊόν από τις παραγγελίες.", MsgBoxStyle.Information)
                                        End If
                                    End If

                                    WhereAmIText = "15"

                                End If

                                WhereAmIText = "16"
                                ' 1 and 2 are the HomeStudent and SchoolStudent values. School
                                ' products are priced only while access is live, and any other
                                ' StudentType is left unpriced with ordering disabled.
                                If Me.StudentTypeOfStudentProduct = 1 OrElse (Me.StudentTypeOfStudentProduct = 2 AndAlso Me.SchoolAccess AndAlso Not Me.SchoolAccessEnded) Then
                                    If Me.IsPrepaidProduct Then

                                        WhereAmIText = "17"
                                        ' Row 0 of the loaded order types serves prepaid products.
                                        Me.curOrderTypeRowNum = 0

                                        ' Prepaid students cost nothing here, so the total shown
                                        ' is 0 and the status becomes NoCostOrder at placement.
                                        Me.curStudentNetCost = 0

                                        Me.CalcTotalOrderCost()

                                    Else

                                        WhereAmIText = "18"
                                        ' Row 1 of the loaded order types serves non-prepaid
                                        ' products.
                                        Me.curOrderTypeRowNum = 1

                                        If Me.DSDataLoader.WaitForDataTableToLoad("tblStudentProductsCostInfoNonPrepaid", 30) Then

                                            Dim StudentProductsCostInfoData As Data.DataRow() = Me.AllData.Tables("tblStudentProductsCostInfoNonPrepaid").Select("cboStudentProductsID = " & Me.StudentProducts.SelectedValue)

                                            WhereAmIText = "19"
                                            ' Exactly one cost row is required for the product.
                                            ' Otherwise an error box appears and no pricing is
                                            ' done.
                                            If StudentProductsCostInfoData.Count = 1 Then
                                                Me.CostPerStudent = gDBTools.GetFieldValueIfNotDBNull(StudentProductsCostInfoData(0), "CostPerStudent", True)
                                                Me.CostPerHour = gDBTools.GetFieldValueIfNotDBNull(StudentProductsCostInfoData(0), "CostPerHour", True)
                                                Me.CostPerDay = gDBTools.GetFieldValueIfNotDBNull(StudentProductsCostInfoData(0), "CostPerDay", True)
                                                Me.CostPerHoursPerDay = gDBTools.GetFieldValueIfNotDBNull(StudentProductsCostInfoData(0), "CostPerHourPerDay", True)
                                                ' Prices with the Duration and HoursLimit values
                                                ' that were just reset to the product's minimums.
                                                Me.curStudentNetCost = CalcCurStudentNetCost(Me.CostPerStudent, Me.CostPerHour, Me.CostPerDay, Me.CostPerHoursPerDay, CType(Me.Duration.Value, Integer), CType(Me.HoursLimit.Value, Integer))

                                                Me.CalcTotalOrderCost()

                                            Else
                                                MsgBox("Δεν βρέθηκαν δεδομένα κόστους για το προϊόν με ID = " & Me.StudentProducts.SelectedValue & " που επιλέχθηκαν από την λίστα.", MsgBoxStyle.Critical)
                                            End If

                                            WhereAmIText = "20"

                                        End If

                                    End If
                                End If

                            Else

                                MsgBox("Δεν βρέθηκε το προϊόν με ID = " & Me.StudentProducts.SelectedValue & " που επιλέχθηκε από την λίστα.", MsgBoxStyle.Critical)

                            End If

                        Else
                            MsgBox("Αυτό το προϊόν δεν περιλαμβάνει εκπαιδεύσεις!!!", MsgBoxStyle.Critical)

                        End If

                    Catch ex As Exception
                        ' The message carries WhereAmIText, so a failure can be traced to the step
                        ' between two markers.
                        MsgBox("StudentProducts_SelectedValueChanged (" & WhereAmIText & ") : " & ex.Message, MsgBoxStyle.Critical)
                    End Try

                End If

            End If

            Me.Cursor = Cursors.Default

        End If

    End Sub

    ''' <summary>
    ''' Second step. It binds the versions of the chosen education and hides the enotita list and
    ''' the student panel until a version is chosen. It does nothing while EducationsLoaded is
    ''' False, that is, while the product handler is rebinding.
    ''' </summary>
    Private Sub StudentProductsEducations_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StudentProductsEducations.SelectedValueChanged

        If Me.StudentProductsEducations.SelectedValue IsNot Nothing Then

            Me.Cursor = Cursors.WaitCursor

            Me.VersionsLoaded = False

            Me.StudentProductsEducationsVersions.Visible = False
            Me.StudentProductsEducationsVersionsEnotites.Visible = False
            Me.StudentInfoPanel.Visible = False
            ' Ordering is switched off again because the enotita and version choice is now
            ' incomplete.
            Me.OrderPlacement.Enabled = False

            Threading.Thread.Sleep(5)

            If Me.EducationsLoaded Then

                If Me.DSDataLoader.WaitForDataTableToLoad("tblStudentProductsEducationsVersions", 30) Then

                    Try

                        ' The loaded version rows are filtered by the selected product-education
                        ' ID.
                        Me.VersionsDT = Me.AllData.Tables("tblStudentProductsEducationsVersions").Select("cboStudentProductsEducationsID = " & Me.StudentProductsEducations.SelectedValue).CopyToDataTable

                        If Me.VersionsDT.Rows.Count > 0 Then

                            Me.StudentProductsEducationsVersions.DataSource = Me.VersionsDT
                            Me.StudentProductsEducationsVersions.ValueMember = "ID"
                            Me.StudentProductsEducationsVersions.DisplayMember = "VersionName"

                            ' Clears the first row that binding selects. VersionsLoaded is still
                            ' False here, so the version handler ignores it.
                            Me.StudentProductsEducationsVersions.SelectedIndex = -1

                            Me.StudentProductsEducationsVersions.Visible = True
                            ' Set before the single-row auto-selection, so that the version
                            ' handler loads the enotites for it.
                            Me.VersionsLoaded = True

                            If Me.VersionsDT.Rows.Count = 1 Then
                                Me.StudentProductsEducationsVersions.SelectedIndex = 0
                            End If



                        Else
                            ' Reports an education that has no versions.
                            MsgBox("Αυτή η εκπαίδευση δεν έχει εκδόσεις!!!", MsgBoxStyle.Critical)

                        End If


                    Catch ex As Exception
                        MsgBox("StudentProductsEducations_SelectedValueChanged : " & ex.Message, MsgBoxStyle.Critical)
                    End Try

                End If

            End If

            Me.Cursor = Cursors.Default

        End If
    End Sub

    ''' <summary>
    ''' Third step. It lists the enotites of the chosen version sorted by name and checks them all,
    ''' records cboAvailableProductsID, shows the student panel, and enables ordering when
    ''' CanClientPlaceOrder allows it.
    ''' </summary>
    Private Sub StudentProductsEducationsVersions_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StudentProductsEducationsVersions.SelectedValueChanged

        If Me.StudentProductsEducationsVersions.SelectedValue IsNot Nothing Then

            Me.Cursor = Cursors.WaitCursor
            Me.EnotitesLoaded = False

            Me.StudentInfoPanel.Visible = False
            Me.StudentProductsEducationsVersionsEnotites.Visible = False
            Threading.Thread.Sleep(5)

            ' The version step does nothing while VersionsLoaded is False, or while the enotita or
            ' extra-options table has not arrived.
            If Me.VersionsLoaded AndAlso
                        Me.DSDataLoader.WaitForDataTableToLoad("tblStudentProductsEducationsVersionsEnotites", 30) AndAlso
                        Me.DSDataLoader.WaitForDataTableToLoad("tblStudentProductsAthinaExtraOptions", 30) Then

                Try

                    ' The second Select argument sorts the filtered rows by EnotitaName before
                    ' they are copied.
                    Me.EnotitesDT = Me.AllData.Tables("tblStudentProductsEducationsVersionsEnotites").Select("cboStudentProductsEducationsVersionsID = " & Me.StudentProductsEducationsVersions.SelectedValue, "EnotitaName ASC").CopyToDataTable

                    If Me.EnotitesDT.Rows.Count > 0 Then

                        Me.StudentProductsEducationsVersionsEnotites.DataSource = Me.EnotitesDT
                        ' Items are keyed by EnotitaID, which the renewal prefill and the order
                        ' placement compare and join.
                        Me.StudentProductsEducationsVersionsEnotites.ValueMember = "EnotitaID"
                        Me.StudentProductsEducationsVersionsEnotites.DisplayMember = "EnotitaName"

                        Me.StudentProductsEducationsVersionsEnotites.SelectedIndex = -1
                        ' Every enotita starts checked. The renewal prefill later unchecks them
                        ' all and re-checks only the stored ones.
                        For i As Integer = 0 To Me.StudentProductsEducationsVersionsEnotites.Items.Count - 1
                            Me.StudentProductsEducationsVersionsEnotites.SetItemChecked(i, True)
                        Next

                        Dim VersionData As Data.DataRow() = Me.AllData.Tables("tblStudentProductsEducationsVersions").Select("ID = " & Me.StudentProductsEducationsVersions.SelectedValue)

                        If VersionData.Count = 1 Then
                            ' Kept for the orders placed later. A missing or duplicated version
                            ' row leaves the previous value and shows an error.
                            Me.cboAvailableProductsID = VersionData(0)("cboAvailableProductsID")
                        Else
                            MsgBox("Δεν βρέθηκε εγγραφή στον tblStudentProductsEducationsVersions με ID = " & Me.StudentProductsEducationsVersions.SelectedValue & " ή βρέθηκαν περισσότερες από μια.", MsgBoxStyle.Critical)
                        End If

                        Me.StudentProductsEducationsVersionsEnotites.Visible = True
                        Me.StudentInfoPanel.Visible = True

                        Me.EnotitesLoaded = True
                        ' This is the only handler that turns ordering back on, and only once the
                        ' full chain is chosen. It follows the permission left by the last
                        ' pricing.
                        Me.OrderPlacement.Enabled = Me.CanClientPlaceOrder

                    Else

                        MsgBox("Αυτή η έκδοση δεν έχει ενότητες!!!", MsgBoxStyle.Critical)
                    End If


                Catch ex As Exception
                    MsgBox("StudentProductsEducationsVersions_SelectedValueChanged : " & ex.Message, MsgBoxStyle.Critical)
                End Try

            End If

            Me.Cursor = Cursors.Default

        End If
    End Sub

    ''' <summary>
    ''' Swallows each key when the product forbids free hour entry. The spin buttons still step by
    ''' Increment.
    ''' </summary>
    Private Sub HoursLimit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles HoursLimit.KeyPress
        If Not Me.FreeHoursSet Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Swallows each key when the product forbids free duration entry, so only the spin buttons can
    ''' change it.
    ''' </summary>
    Private Sub Duration_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Duration.KeyPress
        If Not Me.FreeDurationSet Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the options dialog with the product defaults and the current selections. All tables
    ''' must be loaded first, because the dialog receives the whole AllData set and the help-video
    ''' behaviour table.
    ''' </summary>
    Private Sub ExtraOptionsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExtraOptionsButton.Click

        If Me.ProductExtraOptions = "tblStudentProductsAthinaExtraOptions" AndAlso Me.DSDataLoader.WaitForAllDataTablesToLoad Then

            Dim AthinaExtraOptionsFormEx As New AthinaExtraOptionsForm(Me.ForceEduPlanOption _
                                                              , Me.FixedCert _
                                                              , Me.FixedLevel _
                                                              , Me.FixedTarget _
                                                              , Me.VideoLessonsEnabledOption _
                                                              , Me.LessonsVideoAnswersEnabledOption _
                                                              , Me.ExamTestsVideoAnswersEnabledOption _
                                                              , Me.FastTrackEnabledOption _
                                                              , Me.ForceEduPlanOptionSelected _
                                                              , Me.FixedCertSelected _
                                                              , Me.FixedLevelSelected _
                                                              , Me.FixedTargetSelected _
                                                              , Me.VideoLessonsEnabledOptionSelected _
                                                              , Me.LessonsVideoAnswersEnabledOptionSelected _
                                                              , Me.ExamTestsVideoAnswersEnabledOptionSelected _
                                                              , Me.FastTrackEnabledOptionSelected _
                                                              , Me.CrossEnotitesTestsEnabled _
                                                              , Me.CrossEnotitesTestsChecked _
                                                              , Me.RealExamSimEnabled _
                                                              , Me.RealExamSimChecked _
                                                              , Me.AllData _
                                                              , Me.AllData.Tables("tblGMApp_HelpVideosBehaviors"))
            AthinaExtraOptionsFormEx.ShowDialog()

            ' Only an OK press reaches GetFormOptions, so Cancel keeps the selections that were in
            ' place before the dialog opened.
            If AthinaExtraOptionsFormEx.OkButtonPressed Then

                AthinaExtraOptionsFormEx.GetFormOptions(Me.ForceEduPlanOptionSelected _
                                                   , Me.FixedCertSelected _
                                                   , Me.FixedLevelSelected _
                                                   , Me.FixedTargetSelected _
                                                   , Me.VideoLessonsEnabledOptionSelected _
                                                   , Me.LessonsVideoAnswersEnabledOptionSelected _
                                                   , Me.ExamTestsVideoAnswersEnabledOptionSelected _
                                                   , Me.FastTrackEnabledOptionSelected _
                                                   , Me.CrossEnotitesTestsChecked _
                                                   , Me.RealExamSimChecked)


            End If

        End If

    End Sub

    ''' <summary>
    ''' Reprices one student for the new hours. For products whose duration grows with the hours, it
    ''' recomputes Duration, whose own handler then reprices again and updates the expiry label.
    ''' </summary>
    Private Sub HoursLimit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HoursLimit.ValueChanged

        'Calculating the total cost
        Me.curStudentNetCost = CalcCurStudentNetCost(Me.CostPerStudent, Me.CostPerHour, Me.CostPerDay, Me.CostPerHoursPerDay, Duration.Value, HoursLimit.Value)

        ' Growth formula: InitialMinDuration plus (hours minus HoursDownLimitToIncreaseDuration)
        ' times DaysIncreaseFactor, rounded. For example, a minimum of 30, a limit of 20, a factor
        ' of 0.5 and 41 hours give 30 + Round(10.5) = 40, because Math.Round rounds halves to
        ' even.
        If Me.DaysIncreaseFactorEnabled Then
            'Calculates the duration based on the number of hours

            If Me.Duration.Increment = 0 AndAlso Not Me.FreeDurationSet Then
                Dim FinalDuration As Integer
                If Me.HoursLimit.Value > Me.HoursDownLimitToIncreaseDuration Then
                    FinalDuration = (Me.InitialMinDuration + Math.Round(((Me.HoursLimit.Value - Me.HoursDownLimitToIncreaseDuration) * Me.DaysIncreaseFactor), 0))
                Else
                    ' At or below the limit, the duration falls back to the product's minimum.
                    FinalDuration = Me.InitialMinDuration
                End If
                Me.Duration.Value = FinalDuration
            Else
                MsgBox("Λάθος σχεδιασμός προϊόντος: Ένα προϊόν με ενεργό το DaysIncreaseFactorEnabled δεν μπορεί να έχει ταυτόχρονα ενεργή την δυνατότητα χειροκίνητης αλλαγής της διάρκειας (DurationStep, FreeDurationSet). Η διάρκεια θα παραμείνει όπως είναι.", MsgBoxStyle.Information)
            End If

        End If

        ' Called after Duration may have changed, so the total reflects both the new hours and any
        ' new duration.
        Me.CalcTotalOrderCost()

    End Sub

    ''' <summary>
    ''' Reprices for the new duration and shows the expiry date, which is today's local date plus
    ''' Duration days.
    ''' </summary>
    Private Sub Duration_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Duration.ValueChanged

        'Calculating the total cost
        Me.curStudentNetCost = CalcCurStudentNetCost(Me.CostPerStudent, Me.CostPerHour, Me.CostPerDay, Me.CostPerHoursPerDay, Duration.Value, HoursLimit.Value)


        Me.CalcTotalOrderCost()

        Dim ThisDate As Date = Now()

        ' Uses the local clock and Duration's whole days, for example 30 days from today.
        Dim ExpireDate As Date = ThisDate.AddDays(Duration.Value)

        Me.ExpireDateLabel.Text = "Λήξη : " & ExpireDate.ToLongDateString


    End Sub

    ''' <summary>
    ''' Rejects any typed character that is not a Latin or Greek letter, accented Greek included.
    ''' Key code 8 (Backspace) is always let through so deletion still works.
    ''' </summary>
    Private Sub StudentName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles StudentName.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            Dim i As Boolean = System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, "[^a-zA-Zα-ωΑ-ΩάέώήίόύΆΈΏΉΊΌΎϊΐϋΰ]")
            If i = True Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same letter filter as for the first name, with Backspace let through.
    ''' </summary>
    Private Sub StudentSurname_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles StudentSurname.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            Dim i As Boolean = System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, "[^a-zA-Zα-ωΑ-ΩάέώήίόύΆΈΏΉΊΌΎϊΐϋΰ]")
            If i = True Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches between the single name inputs and the names dialog. It reprices, because the
    ''' student count changes with the mode, and it recomputes StudentNamesSet.
    ''' </summary>
    Private Sub MultipleStudentsCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MultipleStudentsCheck.CheckedChanged
        Me.MultipleStudentsButton.Enabled = Me.MultipleStudentsCheck.Checked
        Me.StudentName.Visible = Not Me.MultipleStudentsCheck.Checked
        Me.StudentSurname.Visible = Not Me.MultipleStudentsCheck.Checked
        Me.StudentContact.Visible = Not Me.MultipleStudentsCheck.Checked

        Me.StudentNameLabel.Visible = Not Me.MultipleStudentsCheck.Checked
        Me.StudentSurnameLabel.Visible = Not Me.MultipleStudentsCheck.Checked
        Me.StudentContactLabel.Visible = Not Me.MultipleStudentsCheck.Checked

        Me.CalcTotalOrderCost()

        Me.CheckIfStudentNamesOk()
    End Sub

    Private Sub StudentName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StudentName.TextChanged
        Me.CheckIfStudentNamesOk()
    End Sub

    Private Sub StudentSurname_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StudentSurname.TextChanged
        Me.CheckIfStudentNamesOk()
    End Sub

    ''' <summary>
    ''' Strips non-letter characters from both name boxes, which catches pasted text that KeyPress
    ''' did not see. StudentNamesSet becomes True when both boxes are non-empty. In multiple mode it
    ''' mirrors MultipleStudentsNamesSet, and StudentContact is neither filtered nor required.
    ''' </summary>
    Private Sub CheckIfStudentNamesOk()
        If Not Me.MultipleStudentsCheck.Checked Then

            Me.StudentName.Text = System.Text.RegularExpressions.Regex.Replace(Me.StudentName.Text, "[^a-zA-Zα-ωΑ-ΩάέώήίόύΆΈΏΉΊΌΎϊΐϋΰ]", "")
            Me.StudentSurname.Text = System.Text.RegularExpressions.Regex.Replace(Me.StudentSurname.Text, "[^a-zA-Zα-ωΑ-ΩάέώήίόύΆΈΏΉΊΌΎϊΐϋΰ]", "")

            If Me.StudentName.Text <> "" AndAlso Me.StudentSurname.Text <> "" Then
                Me.StudentNamesSet = True
            Else
                Me.StudentNamesSet = False
            End If
        Else
            ' In multiple mode only the presence of a grid matters, not the contents of the text
            ' boxes.
            Me.StudentNamesSet = Me.MultipleStudentsNamesSet
        End If
    End Sub

    ''' <summary>
    ''' Runs once every table is loaded, or directly from Load when the tables arrived first. For a
    ''' renewal it may force credit strategy 1, reads each student's latest order and, when all of
    ''' them match, preselects those choices and copies the students' current options. It always
    ''' ends by setting AllDataLoadedDone and re-enabling the form.
    ''' </summary>
    Private Sub DSDataLoader_AllDataLoaded() Handles DSDataLoader.AllDataLoaded

        If Me.FormOrderType = StudentOrderType.RenewStudent AndAlso Me.StudentsRealIDsToRenew.Count > 0 Then

            Try

                Dim tmpMySQLServ As New sTools.mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.MySQLServer_96, False)

                Dim sqlStr As String
                Dim aStr As String = ""
                ' Only a credit strategy above 1 is checked. If any renewed student still has an
                ' active order, or the check returns Nothing, the loaded row is set to strategy 1
                ' in memory, and the later pricing passes that value on.
                If Me.AllData.Tables("tblClientsPaymentsOptions").Rows.Count = 1 AndAlso gDBTools.GetFieldValueIfNotDBNull(Me.AllData.Tables("tblClientsPaymentsOptions").Rows(0), "CreditStrategyOnOrderPlacement", False) > 1 Then

                    Dim CanRenew As Boolean? = OrdersTools.AllStudentsHaveNoActiveOrder(Me.IDsToRenew, tmpMySQLServ)

                    If CanRenew.HasValue Then
                        If Not CanRenew Then
                            Me.AllData.Tables("tblClientsPaymentsOptions").Rows(0)("CreditStrategyOnOrderPlacement") = 1
                        End If
                    Else
                        MsgBox("AllStudentsHaveNoActiveOrder = nothing. Η πιστωτική πολιτική θα επανέλθει στο 1.")
                        Me.AllData.Tables("tblClientsPaymentsOptions").Rows(0)("CreditStrategyOnOrderPlacement") = 1
                    End If

                End If

                ' The subquery takes MAX(ID) per student, so each student contributes only their
                ' latest order row. Renewing 3 students yields at most 3 rows.
                sqlStr = "SELECT `cboStudentProductsID`, `cboStudentProductsEducationsID`, `cboStudentProductsEducationsVersionsID`, `EnotitesSelected`, `ExtraOptionsDataTable` FROM `garnero_sales`.`tblOrdersStudents` as `ordS` WHERE `ordS`.`ID` IN " &
                    "(SELECT MAX(`ID`) FROM `garnero_sales`.`tblOrdersStudents` as `ordS2` WHERE `ordS2`.`cboUserRealID` IN (" & Me.IDsToRenew & ") GROUP BY `ordS2`.`cboUserRealID`)"

                Dim OrdStudentsDT As Data.DataTable = tmpMySQLServ.GetDataTable(sqlStr, Nothing, aStr, False, -1, False, Nothing, Nothing)

                If OrdStudentsDT IsNot Nothing Then

                    If OrdStudentsDT.Rows.Count >= 1 Then

                        ' A single row counts as matching. With several rows, each is compared
                        ' with row 0 on all five columns, and the first difference stops the loop.
                        Dim AllSameData As Boolean = True

                        If OrdStudentsDT.Rows.Count > 1 Then

                            For i As Integer = 0 To OrdStudentsDT.Rows.Count - 1
                                If OrdStudentsDT.Rows(0)("cboStudentProductsID") <> OrdStudentsDT.Rows(i)("cboStudentProductsID") Or
                                    OrdStudentsDT.Rows(0)("cboStudentProductsEducationsID") <> OrdStudentsDT.Rows(i)("cboStudentProductsEducationsID") Or
                                    OrdStudentsDT.Rows(0)("cboStudentProductsEducationsVersionsID") <> OrdStudentsDT.Rows(i)("cboStudentProductsEducationsVersionsID") Or
                                    OrdStudentsDT.Rows(0)("EnotitesSelected") <> OrdStudentsDT.Rows(i)("EnotitesSelected") Or
                                    OrdStudentsDT.Rows(0)("ExtraOptionsDataTable") <> OrdStudentsDT.Rows(i)("ExtraOptionsDataTable") Then
                                    AllSameData = False
                                    Exit For
                                End If
                            Next

                        End If

                        ' Prefill happens only when every student shares the same product,
                        ' education, version, enotites and options table. Otherwise the lists stay
                        ' empty for the user to choose.
                        If AllSameData Then

                            ' Each SetSelectedValue fires the next handler, which binds the next
                            ' list before the following line selects in it, so these three lines
                            ' must stay in this order.
                            Me.myResizer.ThreadSafeControls.SetSelectedValue(Me.StudentProducts, OrdStudentsDT.Rows(0)("cboStudentProductsID"))
                            Me.myResizer.ThreadSafeControls.SetSelectedValue(Me.StudentProductsEducations, OrdStudentsDT.Rows(0)("cboStudentProductsEducationsID"))
                            Me.myResizer.ThreadSafeControls.SetSelectedValue(Me.StudentProductsEducationsVersions, OrdStudentsDT.Rows(0)("cboStudentProductsEducationsVersionsID"))

                            ' EnotitesSelected is stored as comma-joined enotita IDs. Every item
                            ' is unchecked first, then only those whose EnotitaID matches a stored
                            ' ID are re-checked.
                            Dim EnotitesSelected As String() = CStr(OrdStudentsDT.Rows(0)("EnotitesSelected")).Split(","c)
                            For i As Integer = 0 To Me.StudentProductsEducationsVersionsEnotites.Items.Count - 1
                                Me.myResizer.ThreadSafeControls.SetItemChecked(Me.StudentProductsEducationsVersionsEnotites, i, False)
                            Next

                            For k As Integer = 0 To EnotitesSelected.Count - 1
                                For i As Integer = 0 To Me.StudentProductsEducationsVersionsEnotites.Items.Count - 1
                                    If CType(Me.StudentProductsEducationsVersionsEnotites.Items(i), Data.DataRowView)(Me.StudentProductsEducationsVersionsEnotites.ValueMember) = EnotitesSelected(k) Then
                                        Me.myResizer.ThreadSafeControls.SetItemChecked(Me.StudentProductsEducationsVersionsEnotites, i, True)
                                    End If
                                Next
                            Next

                            'ExtraOptions----------------------------------------------------------------------------------------------------------------
                            Dim ExtraOptionsDataTable As String = gDBTools.GetFieldValueIfNotDBNull(OrdStudentsDT.Rows(0), "ExtraOptionsDataTable", False)
                            Dim CanFillExtraOptions As Boolean = True
                            ' Student options are copied only for orders that used the Athina
                            ' options table. Any other table leaves the product defaults in place.
                            If ExtraOptionsDataTable = "tblOrdersStudentsAthinaExtraOptions" Then
                                ' Four queries, one each for the options, edu plan, general and
                                ' fast-track settings of all renewed students. A Nothing result
                                ' stops the chain and logs the loader's error text.
                                sqlStr = "SELECT * FROM `garnero_athina`.`tblUsersAthinaOptions` WHERE `cboUserRealID` IN (" & Me.IDsToRenew & ")"
                                Dim tblUsersAthinaOptionsDT As Data.DataTable = tmpMySQLServ.GetDataTable(sqlStr, Nothing, aStr, False, -1, False, Nothing, Nothing)
                                If tblUsersAthinaOptionsDT IsNot Nothing Then

                                    sqlStr = "SELECT * FROM `garnero_athina`.`tblUsersEduPlanOptions` WHERE `cboUserRealID` IN (" & Me.IDsToRenew & ")"
                                    Dim tblUsersEduPlanOptionsDT As Data.DataTable = tmpMySQLServ.GetDataTable(sqlStr, Nothing, aStr, False, -1, False, Nothing, Nothing)
                                    If tblUsersEduPlanOptionsDT IsNot Nothing Then

                                        sqlStr = "SELECT * FROM `garnero_athina`.`tblUsersParams_General` WHERE `cboUserRealID` IN (" & Me.IDsToRenew & ")"
                                        Dim tblUsersParams_GeneralDT As Data.DataTable = tmpMySQLServ.GetDataTable(sqlStr, Nothing, aStr, False, -1, False, Nothing, Nothing)
                                        If tblUsersParams_GeneralDT IsNot Nothing Then

                                            sqlStr = "SELECT * FROM `garnero_athina`.`tblUsersParams_FastTrack` WHERE `cboUserRealID` IN (" & Me.IDsToRenew & ")"
                                            Dim tblUsersParams_FastTrackDT As Data.DataTable = tmpMySQLServ.GetDataTable(sqlStr, Nothing, aStr, False, -1, False, Nothing, Nothing)
                                            If tblUsersParams_FastTrackDT IsNot Nothing Then

                                                ' Both the options and the edu-plan tables need at
                                                ' least one row before anything is copied.
                                                If tblUsersAthinaOptionsDT.Rows.Count > 0 AndAlso tblUsersEduPlanOptionsDT.Rows.Count > 0 Then


                                                    ' With several students, the settings must be
                                                    ' identical across all of them before they are
                                                    ' copied. With a single renewed student this check
                                                    ' is skipped and that student's settings are used.
                                                    If tblUsersAthinaOptionsDT.Rows.Count > 1 AndAlso tblUsersAthinaOptionsDT.Rows.Count = tblUsersEduPlanOptionsDT.Rows.Count AndAlso
                                                            tblUsersAthinaOptionsDT.Rows.Count = tblUsersParams_FastTrackDT.Rows.Count AndAlso
                                                            tblUsersAthinaOptionsDT.Rows.Count = Me.StudentsRealIDsToRenew.Count Then
                                                        For i As Integer = 0 To tblUsersAthinaOptionsDT.Rows.Count - 1
                                                            If tblUsersAthinaOptionsDT.Rows(0)("VideoLessonsEnabled") <> tblUsersAthinaOptionsDT.Rows(i)("VideoLessonsEnabled") Or
                                                                    tblUsersAthinaOptionsDT.Rows(0)("LessonsVideoAnswersEnabled") <> tblUsersAthinaOptionsDT.Rows(i)("LessonsVideoAnswersEnabled") Or
                                                                    tblUsersAthinaOptionsDT.Rows(0)("ExamTestsVideoAnswersEnabled") <> tblUsersAthinaOptionsDT.Rows(i)("ExamTestsVideoAnswersEnabled") Or
                                                                    tblUsersEduPlanOptionsDT.Rows(0)("ForceOptions") <> tblUsersEduPlanOptionsDT.Rows(i)("ForceOptions") Or
                                                                    tblUsersEduPlanOptionsDT.Rows(0)("CertOption") <> tblUsersEduPlanOptionsDT.Rows(i)("CertOption") Or
                                                                    tblUsersEduPlanOptionsDT.Rows(0)("LevelOption") <> tblUsersEduPlanOptionsDT.Rows(i)("LevelOption") Or
                                                                    tblUsersEduPlanOptionsDT.Rows(0)("TargetOption") <> tblUsersEduPlanOptionsDT.Rows(i)("TargetOption") Or
                                                                    tblUsersParams_FastTrackDT.Rows(0)("FastTrack") <> tblUsersParams_FastTrackDT.Rows(i)("FastTrack") Or
                                                                    tblUsersParams_FastTrackDT.Rows(0)("FastTrackButtonVisible") <> tblUsersParams_FastTrackDT.Rows(i)("FastTrackButtonVisible") Or
                                                                    tblUsersParams_GeneralDT.Rows(0)("CrossEnotitesTestsEnabled") <> tblUsersParams_GeneralDT.Rows(i)("CrossEnotitesTestsEnabled") Or
                                                                    tblUsersParams_GeneralDT.Rows(0)("CrossEnotitesTestsButtonVisible") <> tblUsersParams_GeneralDT.Rows(i)("CrossEnotitesTestsButtonVisible") Or
                                                                    tblUsersParams_GeneralDT.Rows(0)("RealExamSim") <> tblUsersParams_GeneralDT.Rows(i)("RealExamSim") Then
                                                                CanFillExtraOptions = False
                                                                Exit For
                                                            End If
                                                        Next
                                                    End If

                                                    If CanFillExtraOptions Then

                                                        ' Row 0 holds the shared settings, and they become
                                                        ' the current selections. The product defaults,
                                                        ' without the Selected suffix, keep their own
                                                        ' values.
                                                        Me.VideoLessonsEnabledOptionSelected = gDBTools.GetFieldValueIfNotDBNull(tblUsersAthinaOptionsDT.Rows(0), "VideoLessonsEnabled", False)
                                                        Me.LessonsVideoAnswersEnabledOptionSelected = gDBTools.GetFieldValueIfNotDBNull(tblUsersAthinaOptionsDT.Rows(0), "LessonsVideoAnswersEnabled", False)
                                                        Me.ExamTestsVideoAnswersEnabledOptionSelected = gDBTools.GetFieldValueIfNotDBNull(tblUsersAthinaOptionsDT.Rows(0), "ExamTestsVideoAnswersEnabled", False)
                                                        Me.FastTrackEnabledOptionSelected = gDBTools.GetFieldValueIfNotDBNull(tblUsersParams_FastTrackDT.Rows(0), "FastTrack", False)
                                                        Me.CrossEnotitesTestsChecked = gDBTools.GetFieldValueIfNotDBNull(tblUsersParams_GeneralDT.Rows(0), "CrossEnotitesTestsEnabled", False)
                                                        Me.CrossEnotitesTestsButtonVisibleChecked = gDBTools.GetFieldValueIfNotDBNull(tblUsersParams_GeneralDT.Rows(0), "CrossEnotitesTestsButtonVisible", False)
                                                        Me.RealExamSimChecked = gDBTools.GetFieldValueIfNotDBNull(tblUsersParams_GeneralDT.Rows(0), "RealExamSim", False)

                                                        'EduPlanOptions
                                                        Me.ForceEduPlanOptionSelected = gDBTools.GetFieldValueIfNotDBNull(tblUsersEduPlanOptionsDT.Rows(0), "ForceOptions", False)
                                                        Me.FixedCertSelected = gDBTools.GetFieldValueIfNotDBNull(tblUsersEduPlanOptionsDT.Rows(0), "CertOption", False)
                                                        Me.FixedLevelSelected = gDBTools.GetFieldValueIfNotDBNull(tblUsersEduPlanOptionsDT.Rows(0), "LevelOption", False)
                                                        Me.FixedTargetSelected = gDBTools.GetFieldValueIfNotDBNull(tblUsersEduPlanOptionsDT.Rows(0), "TargetOption", False)

                                                    End If

                                                End If

                                            Else
                                                Console.WriteLine("DSDataLoader_AllDataLoaded (fast track options) : " & aStr)
                                            End If

                                        Else
                                            Console.WriteLine("DSDataLoader_AllDataLoaded (general options) : " & aStr)
                                        End If

                                    Else
                                        Console.WriteLine("DSDataLoader_AllDataLoaded (edu plan options) : " & aStr)
                                    End If

                                Else
                                    Console.WriteLine("DSDataLoader_AllDataLoaded (athina options) : " & aStr)
                                End If
                            End If


                        End If

                    End If

                Else
                    Console.WriteLine("DSDataLoader_AllDataLoaded : " & aStr)
                End If

            Catch ex As Exception
                Console.WriteLine("DSDataLoader_AllDataLoaded (error) : " & ex.Message)
            End Try

        End If

        ' Set after the prefill so that Load can tell whether it still has to run the prefill
        ' itself.
        AllDataLoadedDone = True
        ' Re-enables the form, which Load disabled while a renewal waited for this prefill. It
        ' goes through ThreadSafeControls because the event may arrive off the UI thread.
        myResizer.ThreadSafeControls.SetEnabled(Me, True)

    End Sub
    ''' <summary>
    ''' Lets Load tell whether AllDataLoaded has already fired before the product list was bound.
    ''' </summary>
    Private AllDataLoadedDone As Boolean

    ''' <summary>
    ''' Reacts to single tables as they arrive. The payment-options table sets the tax rate, the
    ''' invoice preference and the credit label, and the versions table enables the product list.
    ''' </summary>
    Private Sub DSDataLoader_DataTableLoaded(ByVal DataTableName As String) Handles DSDataLoader.DataTableLoaded
        Try
            If DataTableName = "tblClientsPaymentsOptions" Then

                ' Exactly one row is required. Otherwise FPA becomes -1, no invoice is assumed and
                ' the no-credit-policy message is shown.
                If Me.AllData.Tables("tblClientsPaymentsOptions").Rows.Count = 1 Then
                    Me.curClientFPA = Me.AllData.Tables("tblClientsPaymentsOptions").Rows(0)("FPA")
                    ' NoInvoiceClient is stored inverted, so a value of 0 means the client wants
                    ' an invoice.
                    Me.curClientWantsInvoice = CBool(Not Me.AllData.Tables("tblClientsPaymentsOptions").Rows(0)("NoInvoiceClient"))
                    myResizer.ThreadSafeControls.SetText(Me.ClientCreditSumLabel, "Πιστωτικό υπόλοιπο : " & Me.AllData.Tables("tblClientsPaymentsOptions").Rows(0)("CreditSum") & "€")
                Else

                    Me.curClientFPA = -1
                    Me.curClientWantsInvoice = False
                    myResizer.ThreadSafeControls.SetText(Me.WhatToDoLabel, "Δεν μπορείτε να προχωρήσετε σε αγορές γιατί δεν έχει οριστεί πιστωτική πολιτική ακόμα για το φροντιστήριό σας. Παρακαλούμε επικοινωνήστε μαζί μας.")

                End If
            ElseIf DataTableName = "tblStudentProductsEducationsVersions" Then
                ' The product list is enabled only once the versions it cascades into are
                ' available.
                myResizer.ThreadSafeControls.SetEnabled(Me.StudentProducts, True)
            End If
        Catch ex As Exception
            MsgBox("DSDataLoader_DataTableLoaded : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the names dialog with the current grid, so earlier entries can be edited. On OK it
    ''' stores the new grid, which may be Nothing, updates the name flags and reprices for the new
    ''' student count.
    ''' </summary>
    Private Sub MultipleStudentsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MultipleStudentsButton.Click
        Dim MSFormEx As New MultipleStudentsForm(Me.MultiplueStudentsNames)
        MSFormEx.ShowDialog()
        If MSFormEx.OkButtonPressed Then
            Me.MultiplueStudentsNames = MSFormEx.GetFinalStudentsInfo

            Me.MultipleStudentsNamesSet = (Me.MultiplueStudentsNames IsNot Nothing)
            Me.CheckIfStudentNamesOk()

            Me.CalcTotalOrderCost()
        End If
    End Sub

    ''' <summary>
    ''' Places the whole order inside one transaction. It re-reads the client's credit strategy,
    ''' re-derives the after-order text and permission, and allocates prepaid packets if needed.
    ''' Then, for each student, it creates or renews an order, stores extra options, optionally
    ''' executes the order and sets its status. After the last student it debits client credit and
    ''' commits.
    ''' </summary>
    Private Sub OrderPlacement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrderPlacement.Click

        ' New orders need names. Renewals reuse the stored students' names, so they skip this
        ' check.
        If Me.StudentNamesSet Or Me.FormOrderType = StudentOrderType.RenewStudent Then

            ' Both values must be positive, because the packet split below divides by the hours.
            If HoursLimit.Value > 0 AndAlso Duration.Value > 0 Then

                Me.Cursor = Cursors.WaitCursor

                ' The form stays disabled during placement, and the last line of the method
                ' re-enables it after any failure.
                Me.Enabled = False

                Dim NewMySQLConn As MySql.Data.MySqlClient.MySqlConnection = Nothing
                Dim NewMySQLTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim mySQLTransErrStr As String = ""
                Dim DMLStr As String = ""
                ' Marks that the transaction was started, so the Catch rolls back only a
                ' transaction that exists.
                Dim CommandOk As Boolean = False

                Dim tmpMySQLServ As New sTools.mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.MySQLServer_96, False)

                Dim myForm As frmTools.ProgressForm = Nothing

                Try

                    If tmpMySQLServ.TransactionStart(NewMySQLConn, NewMySQLTrans, mySQLTransErrStr) Then

                        CommandOk = True

                        Dim clientCreditStrategyRow As DataRow = Nothing

                        ' Fetches the client's credit strategy row inside the transaction. The
                        ' values from that row, not the copy in AllData, feed the permission check
                        ' below.
                        If OrdersTools.DownloadAndLockClientCreditStrategy(Me.cboClientID, clientCreditStrategyRow, tmpMySQLServ, NewMySQLConn, NewMySQLTrans) Then

                            Dim CanBeActivatedBeforeConfirm As Boolean = gDBTools.GetFieldValueIfNotDBNull(Me.AllData.Tables("tblOrdersTypes").Rows(0), "CanBeActivatedBeforeConfirm", False)
                            Dim CanBePaidWithCredit As Boolean = gDBTools.GetFieldValueIfNotDBNull(Me.AllData.Tables("tblOrdersTypes").Rows(0), "CanBePaidWithCredit", False)
                            Dim CurClientCreditStrategyOnOrderPlacement As Integer = gDBTools.GetFieldValueIfNotDBNull(clientCreditStrategyRow, "CreditStrategyOnOrderPlacement", False)
                            Dim CurClientCreditDaysOnOrderPlacement As Integer = gDBTools.GetFieldValueIfNotDBNull(clientCreditStrategyRow, "CreditDaysOnOrderPlacement", False)
                            Dim CurClientCreditSum As Single = gDBTools.GetFieldValueIfNotDBNull(clientCreditStrategyRow, "CreditSum", False)

                            ' Recomputed with the values read inside the transaction, so
                            ' CanClientPlaceOrder reflects the credit state at this moment.
                            Me.WhatToDoLabel.Text = OrdersTools.GetWhatToDoAfterOrderPlacementText(CanBeActivatedBeforeConfirm,
                                                                                               CanBePaidWithCredit,
                                                                                               Me.OnlyWithCreditBuy,
                                                                                               CurClientCreditStrategyOnOrderPlacement,
                                                                                               CurClientCreditDaysOnOrderPlacement,
                                                                                               CurClientCreditSum,
                                                                                               Me.curOrderTotalCost,
                                                                                               Me.CanClientPlaceOrder,
                                                                                               Me.ExecuteLevel,
                                                                                               Me.ValidUntilDT,
                                                                                               Me.IsClientCreditUsedToPay,
                                                                                               Nothing)

                            If Me.CanClientPlaceOrder Then

                                Dim CanContinueOrderPlacement As Boolean = False

                                'Retrieving the amount of new students to be created
                                Dim StudentsToPlaceOrder As Integer
                                If FormOrderType = StudentOrderType.NewStudent Then

                                    If Not Me.MultipleStudentsCheck.Checked Then
                                        ' A single student is turned into a one-column grid, so
                                        ' the loop below indexes single and multiple orders the
                                        ' same way.
                                        ReDim Me.MultiplueStudentsNames(2, 0)
                                        Me.MultiplueStudentsNames(0, 0) = Me.StudentName.Text
                                        Me.MultiplueStudentsNames(1, 0) = Me.StudentSurname.Text
                                        Me.MultiplueStudentsNames(2, 0) = Me.StudentContact.Text
                                        StudentsToPlaceOrder = 1
                                    Else
                                        StudentsToPlaceOrder = UBound(Me.MultiplueStudentsNames, 2) + 1
                                    End If

                                ElseIf FormOrderType = StudentOrderType.RenewStudent Then
                                    ' For renewals, one pass is made per student ID.
                                    StudentsToPlaceOrder = Me.StudentsRealIDsToRenew.Count
                                End If

                                ' Total prepaid hours the order consumes, for example 3 students ×
                                ' 40 hours = 120.
                                Dim CurPrepaidPacketHoursNeeded As Integer = Me.HoursLimit.Value * StudentsToPlaceOrder
                                Dim CanContinueWithOrderPlacement As Boolean = False

                                ' Holds pairs per packet: the number of students taken from the
                                ' packet at index 2k, and the packet ID at index 2k + 1.
                                Dim AllPrepaidSelections() As Integer

                                If Me.IsPrepaidProduct Then

                                    ' The loop walks Rows, whose order comes from the ORDER BY
                                    ' BoughtDT of the loading query, so the oldest packets are
                                    ' used first.
                                    Dim ClientStudentPrepaidPackets As Data.DataTable = Me.AllData.Tables("tblClientsStudentPrepaidPackets").Select("cboStudentProductsID = " & Me.StudentProducts.SelectedValue).CopyToDataTable
                                    ClientStudentPrepaidPackets.DefaultView.Sort = "BoughtDT ASC"

                                    'How many paps up to now have the specific StudentProduct?
                                    If ClientStudentPrepaidPackets.Rows.Count = 1 Then

                                        If StudentsToPlaceOrder <= ClientStudentPrepaidPackets.Rows(0)("UsersLeft") AndAlso
                                                    CurPrepaidPacketHoursNeeded <= ClientStudentPrepaidPackets.Rows(0)("HoursLeft") Then
                                            ReDim AllPrepaidSelections(1)
                                            AllPrepaidSelections(0) = StudentsToPlaceOrder
                                            AllPrepaidSelections(1) = ClientStudentPrepaidPackets.Rows(0)("ID")
                                            CanContinueWithOrderPlacement = True

                                        End If


                                    ElseIf ClientStudentPrepaidPackets.Rows.Count > 1 Then
                                        'More than 1 pap with the specific StudentProduct is available

                                        Dim StudentsLeft As Integer = StudentsToPlaceOrder
                                        Dim HoursLeft As Integer = CurPrepaidPacketHoursNeeded

                                        ' Greedy split from the oldest packet. For example, 3
                                        ' students at 40 hours (120 hours): packet A with 5 users
                                        ' and 80 hours takes 80 \ 40 = 2 students, and packet B
                                        ' with 2 users and 100 hours takes the last one, giving
                                        ' [2, A, 1, B].
                                        For i As Integer = 0 To ClientStudentPrepaidPackets.Rows.Count - 1

                                            ' Grows the array by one pair for each packet visited,
                                            ' keeping the earlier pairs.
                                            ReDim Preserve AllPrepaidSelections(i * 2 + 1)

                                            ' This packet covers everything that remains, so the
                                            ' split ends here.
                                            If StudentsLeft <= ClientStudentPrepaidPackets.Rows(i)("UsersLeft") AndAlso HoursLeft <= ClientStudentPrepaidPackets.Rows(i)("HoursLeft") Then
                                                AllPrepaidSelections(i * 2) = StudentsLeft
                                                AllPrepaidSelections(i * 2 + 1) = ClientStudentPrepaidPackets.Rows(i)("ID")
                                                StudentsLeft = 0
                                                HoursLeft = 0
                                                Exit For

                                            ElseIf StudentsLeft <= ClientStudentPrepaidPackets.Rows(i)("UsersLeft") AndAlso HoursLeft > ClientStudentPrepaidPackets.Rows(i)("HoursLeft") Then
                                                ' Enough users but too few hours: as many whole
                                                ' students as the packet's hours allow, using
                                                ' integer division.
                                                Dim StudensMoved As Integer = ClientStudentPrepaidPackets.Rows(i)("HoursLeft") \ Me.HoursLimit.Value
                                                AllPrepaidSelections(i * 2) = StudensMoved
                                                AllPrepaidSelections(i * 2 + 1) = ClientStudentPrepaidPackets.Rows(i)("ID")
                                                StudentsLeft -= StudensMoved
                                                HoursLeft -= StudensMoved * Me.HoursLimit.Value

                                            ElseIf StudentsLeft > ClientStudentPrepaidPackets.Rows(i)("UsersLeft") AndAlso HoursLeft <= ClientStudentPrepaidPackets.Rows(i)("HoursLeft") Then
                                                ' Enough hours but too few users: all of the
                                                ' packet's users, each taking the selected hours.
                                                Dim HoursMoved As Integer = ClientStudentPrepaidPackets.Rows(i)("UsersLeft") * Me.HoursLimit.Value
                                                AllPrepaidSelections(i * 2) = ClientStudentPrepaidPackets.Rows(i)("UsersLeft")
                                                AllPrepaidSelections(i * 2 + 1) = ClientStudentPrepaidPackets.Rows(i)("ID")
                                                StudentsLeft -= ClientStudentPrepaidPackets.Rows(i)("UsersLeft")
                                                HoursLeft -= HoursMoved

                                            Else

                                                ' Short on both: all users if their hours fit,
                                                ' otherwise as many students as the hours allow.
                                                Dim HoursMoved As Integer = ClientStudentPrepaidPackets.Rows(i)("UsersLeft") * Me.HoursLimit.Value

                                                If HoursMoved <= ClientStudentPrepaidPackets.Rows(i)("HoursLeft") Then
                                                    AllPrepaidSelections(i * 2) = ClientStudentPrepaidPackets.Rows(i)("UsersLeft")
                                                    AllPrepaidSelections(i * 2 + 1) = ClientStudentPrepaidPackets.Rows(i)("ID")
                                                    StudentsLeft -= ClientStudentPrepaidPackets.Rows(i)("UsersLeft")
                                                    HoursLeft -= HoursMoved

                                                Else
                                                    Dim EstimatedStudentsLeft As Integer = ClientStudentPrepaidPackets.Rows(i)("HoursLeft") \ Me.HoursLimit.Value
                                                    If EstimatedStudentsLeft <= ClientStudentPrepaidPackets.Rows(i)("UsersLeft") Then
                                                        AllPrepaidSelections(i * 2) = EstimatedStudentsLeft
                                                        AllPrepaidSelections(i * 2 + 1) = ClientStudentPrepaidPackets.Rows(i)("ID")
                                                        StudentsLeft -= EstimatedStudentsLeft
                                                        HoursLeft -= EstimatedStudentsLeft * Me.HoursLimit.Value
                                                    Else
                                                        MsgBox("Δεν μπορεί να υπολογιστεί η κατανομή των μαθητών στα προπληρωμένα πακέτα.", MsgBoxStyle.Critical)
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        Next

                                        ' Success requires that exactly zero students and zero
                                        ' hours remain. Anything left over falls through to the
                                        ' shortage message.
                                        If StudentsLeft = 0 And HoursLeft = 0 Then

                                            CanContinueWithOrderPlacement = True

                                        ElseIf StudentsLeft < 0 Or HoursLeft < 0 Then
                                            MsgBox("StudentsLeft = " & StudentsLeft & " | HoursLeft = " & HoursLeft, MsgBoxStyle.Critical)
                                        End If

                                    Else
                                        MsgBox("Δεν βρέθηκε εγγραφή στον tblClientsStudentPrepaidPackets για το StudentProduct = " & Me.StudentProducts.SelectedValue, MsgBoxStyle.Critical)
                                    End If

                                End If

                                If (Not Me.IsPrepaidProduct) OrElse (Me.IsPrepaidProduct AndAlso CanContinueWithOrderPlacement <> False) Then


                                    Dim EnotitesSelected As String = ""
                                    Dim EnotitesExcluded As String = ""

                                    For Each itemChecked As Data.DataRowView In Me.StudentProductsEducationsVersionsEnotites.CheckedItems
                                        EnotitesExcluded &= itemChecked(Me.StudentProductsEducationsVersionsEnotites.ValueMember) & ","
                                    Next

                                    For Each itemChecked As Data.DataRowView In Me.StudentProductsEducationsVersionsEnotites.Items
                                        EnotitesSelected &= itemChecked(Me.StudentProductsEducationsVersionsEnotites.ValueMember) & ","
                                    Next

                                    ' Both lists become comma-joined EnotitaID values without a
                                    ' trailing comma.
                                    EnotitesSelected = EnotitesSelected.TrimEnd(","c)
                                    EnotitesExcluded = EnotitesExcluded.TrimEnd(","c)

                                    ' The progress bar counts one step for each student order
                                    ' placed.
                                    myForm = New frmTools.ProgressForm("Τοποθέτηση παραγγελίας σε εξέλιξη",
                                                           "Πρόοδος ...",
                                                           StudentsToPlaceOrder,
                                                           False, "", 100, 5, True)


                                    ' Points at the packet-ID slot of the pair in use. The
                                    ' remaining count for that packet sits at ProductIDPosition -
                                    ' 1.
                                    Dim ProductIDPosition As Integer = 1 'Position of ProductID to read from the Array that contains the product codes
                                    Dim StudentRealID As Integer
                                    Dim StudentFirstName As String = ""
                                    Dim StudentLastName As String = ""
                                    Dim RenewStudentUserName As String = ""

                                    ' One order per student. A failing pass ends the loop, and
                                    ' nothing is committed.
                                    For i As Integer = 1 To StudentsToPlaceOrder

                                        CanContinueOrderPlacement = False

                                        Dim NewStudentUserName As String = ""
                                        Dim NewStudentPassword As String = ""

                                        Dim CanContinueStudentRegistration As Boolean = False

                                        If FormOrderType = StudentOrderType.NewStudent Then
                                            ' Produces the login from the student's name and
                                            ' surname. The shown error box says that no student
                                            ' was registered.
                                            If SUTools.SingleUserTools.ProduceUsernamePassword(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, MultiplueStudentsNames(0, i - 1), MultiplueStudentsNames(1, i - 1), NewStudentUserName, NewStudentPassword, True, 10, 6, 2) Then
                                                CanContinueStudentRegistration = True
                                            Else
                                                MsgBox("Δημιουργήθηκε σφάλμα κατά την αυτόματη παραγωγή του username / password ενός μαθητή. Δεν καταχωρήθηκε κανένας μαθητής. Παρακαλώ δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                                NewMySQLTrans.Rollback()
                                            End If
                                        ElseIf FormOrderType = StudentOrderType.RenewStudent Then
                                            ' Renewals take the ID for this pass from the array,
                                            ' in order.
                                            StudentRealID = Me.StudentsRealIDsToRenew(i - 1)
                                            CanContinueStudentRegistration = True
                                        End If

                                        If CanContinueStudentRegistration Then

                                            Dim WhereAmIText As Integer = 0
                                            Dim NewStudentPrepaidPaketID As Integer
                                            If Me.IsPrepaidProduct Then
                                                WhereAmIText = 3
                                                ' Takes a student from the current packet while its
                                                ' count lasts. Otherwise it scans forward in steps
                                                ' of 2 to the next pair with a count left. With [2,
                                                ' A, 1, B], students 1 and 2 get A and student 3
                                                ' moves on to B.
                                                If AllPrepaidSelections(ProductIDPosition - 1) > 0 Then
                                                    NewStudentPrepaidPaketID = AllPrepaidSelections(ProductIDPosition)
                                                    AllPrepaidSelections(ProductIDPosition - 1) -= 1
                                                Else
                                                    For j As Integer = ProductIDPosition To AllPrepaidSelections.Count Step 2
                                                        If AllPrepaidSelections(j - 1) > 0 Then
                                                            NewStudentPrepaidPaketID = AllPrepaidSelections(j)
                                                            AllPrepaidSelections(j - 1) -= 1
                                                            ProductIDPosition = j
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                            Else
                                                WhereAmIText = 4
                                                ' -1 tells the placement call that no prepaid packet
                                                ' is used.
                                                NewStudentPrepaidPaketID = -1
                                            End If


                                            ' Starts at 0, and the check after placement requires
                                            ' it to be positive, so the placement call is expected
                                            ' to fill it.
                                            Dim ProductIDOrdersStudent As Integer = 0

                                            Dim NewStudentOrderStudentID As Integer = -1

                                            If FormOrderType = StudentOrderType.NewStudent Then
                                                ' New students pass -1 for both the assigned product
                                                ' and the real ID, because neither exists yet.
                                                NewStudentOrderStudentID = OrdersTools.PlaceOrderSingleStudent(ProductIDOrdersStudent,
                                                                                                           Me.cboClientID,
                                                                                                           Me.curStudentNetCost,
                                                                                                           Me.curClientFPA,
                                                                                                           Me.curOrderNeedsInvoice,
                                                                                                           Me.IsClientCreditUsedToPay,
                                                                                                            Me.FormOrderType,
                                                                                                            Me.StudentProducts.SelectedValue,
                                                                                                            Me.StudentProductsEducations.SelectedValue,
                                                                                                            Me.StudentProductsEducationsVersions.SelectedValue,
                                                                                                            NewStudentPrepaidPaketID,
                                                                                                            MultiplueStudentsNames(0, i - 1),
                                                                                                            MultiplueStudentsNames(1, i - 1),
                                                                                                            MultiplueStudentsNames(2, i - 1),
                                                                                                            NewStudentUserName,
                                                                                                            NewStudentPassword,
                                                                                                            "",
                                                                                                            Me.StudentTypeOfStudentProduct,
                                                                                                            "",
                                                                                                            "",
                                                                                                            EnotitesSelected,
                                                                                                            EnotitesExcluded,
                                                                                                            Me.cboAvailableProductsID,
                                                                                                            Me.HoursLimit.Value,
                                                                                                            Me.Duration.Value,
                                                                                                            -1,
                                                                                                            -1,
                                                                                                            Me.StudentExtraOptionsDataTable,
                                                                                                            WhereAmIText,
                                                                                                            Me.NewStudentOrder,
                                                                                                            tmpMySQLServ,
                                                                                                            NewMySQLConn,
                                                                                                            NewMySQLTrans)

                                            ElseIf FormOrderType = StudentOrderType.RenewStudent Then

                                                Dim NewStudentAssignedProductID As Integer = -1
                                                Dim CanContinueOrderStudentRecording As Boolean = False

                                                ' Reads the stored student's name, login and
                                                ' assigned product code within the same transaction.
                                                DMLStr = "SELECT `Name`, `SurName`, `UserName`, `OtherInfo` FROM `garnero_athina`.`tblUsers` WHERE `RealID` = " & StudentRealID
                                                Dim DT_Users As Data.DataTable = tmpMySQLServ.GetDataTable(DMLStr, Nothing, mySQLTransErrStr, False, -1, False, NewMySQLConn, NewMySQLTrans)
                                                If DT_Users IsNot Nothing AndAlso DT_Users.Rows.Count = 1 Then
                                                    StudentFirstName = gDBTools.GetFieldValueIfNotDBNull(DT_Users.Rows(0), "Name", False)
                                                    StudentLastName = gDBTools.GetFieldValueIfNotDBNull(DT_Users.Rows(0), "SurName", False)
                                                    RenewStudentUserName = gDBTools.GetFieldValueIfNotDBNull(DT_Users.Rows(0), "UserName", False)
                                                    Dim AssignedProductCode As String = gDBTools.GetFieldValueIfNotDBNull(DT_Users.Rows(0), "OtherInfo", False)

                                                    ' OtherInfo holds a product code, which is resolved
                                                    ' to its global ID. An empty code means no assigned
                                                    ' product, and the ID is left at -1.
                                                    If AssignedProductCode <> "" Then
                                                        DMLStr = "SELECT `ID` FROM `garnero_athina`.`tblProductCodesGlobal` WHERE `ProductCode` = @ProductCode"
                                                        Dim DT_ProductCodesGlobal As Data.DataTable = tmpMySQLServ.GetDataTable(DMLStr, tmpMySQLServ.GetParamArrayList("@ProductCode", AssignedProductCode), mySQLTransErrStr, False, -1, False, NewMySQLConn, NewMySQLTrans)
                                                        If DT_ProductCodesGlobal IsNot Nothing AndAlso DT_ProductCodesGlobal.Rows.Count = 1 Then
                                                            NewStudentAssignedProductID = DT_ProductCodesGlobal.Rows(0)("ID")
                                                            CanContinueOrderStudentRecording = True
                                                        Else
                                                            MsgBox("Σφάλμα κατά την εύρεση του κωδικού προϊόντος που είναι συσχετισμένος με τον μαθητή που πρόκειται να ανανεωθεί με RealID = " & StudentRealID & ". Κωδικός Προϊόντος : " & AssignedProductCode & ". Η ενέργεια ακυρώθηκε. Δοκιμάστε ξανά. (" & mySQLTransErrStr & ")", MsgBoxStyle.Exclamation)
                                                        End If
                                                    Else
                                                        CanContinueOrderStudentRecording = True
                                                    End If

                                                Else
                                                    MsgBox("Σφάλμα κατά την εύρεση του μαθητή που πρόκειται να ανανεωθεί με RealID = " & StudentRealID & ". Η ενέργεια ακυρώθηκε. Δοκιμάστε ξανά. (" & mySQLTransErrStr & ")", MsgBoxStyle.Exclamation)
                                                End If

                                                If CanContinueOrderStudentRecording Then

                                                    NewStudentOrderStudentID = OrdersTools.PlaceOrderSingleStudent(ProductIDOrdersStudent,
                                                                                             Me.cboClientID,
                                                                                             Me.curStudentNetCost,
                                                                                             Me.curClientFPA,
                                                                                             Me.curOrderNeedsInvoice,
                                                                                             Me.IsClientCreditUsedToPay,
                                                                                             Me.FormOrderType,
                                                                                             Me.StudentProducts.SelectedValue,
                                                                                             Me.StudentProductsEducations.SelectedValue,
                                                                                             Me.StudentProductsEducationsVersions.SelectedValue,
                                                                                                            NewStudentPrepaidPaketID,
                                                                                                            StudentFirstName,
                                                                                                            StudentLastName,
                                                                                                            "",
                                                                                                            RenewStudentUserName,
                                                                                                            "",
                                                                                                            "",
                                                                                                            Me.StudentTypeOfStudentProduct,
                                                                                                            "",
                                                                                                            "",
                                                                                                            EnotitesSelected,
                                                                                                            EnotitesExcluded,
                                                                                                            Me.cboAvailableProductsID,
                                                                                                            Me.HoursLimit.Value,
                                                                                                            Me.Duration.Value,
                                                                                                            NewStudentAssignedProductID,
                                                                                                            StudentRealID,
                                                                                                            Me.StudentExtraOptionsDataTable,
                                                                                                            WhereAmIText,
                                                                                                             Me.NewStudentOrder,
                                                                                                             tmpMySQLServ,
                                                                                                             NewMySQLConn,
                                                                                                             NewMySQLTrans)
                                                End If

                                            End If

                                            ' Both the order ID and the order-student ID must be
                                            ' positive before the extra options and execution
                                            ' steps run.
                                            If NewStudentOrderStudentID > 0 And ProductIDOrdersStudent > 0 Then

                                                Dim ExtraOptionsOk As Boolean = False

                                                If Me.StudentExtraOptionsDataTable = "tblOrdersStudentsAthinaExtraOptions" Then
                                                    ' The help-video values come from the row that the
                                                    ' product handler overwrote with this product's
                                                    ' settings.
                                                    If OrdersTools.PlaceOrderSingleStudentAthinaExtraOptions(ProductIDOrdersStudent, Me.ForceEduPlanOptionSelected, Me.FixedCertSelected, Me.FixedLevelSelected, Me.FixedTargetSelected, Me.VideoLessonsEnabledOptionSelected, Me.LessonsVideoAnswersEnabledOptionSelected, Me.ExamTestsVideoAnswersEnabledOptionSelected, Me.FastTrackEnabledOptionSelected, 0, Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("ProductHelpVideoVisible"), Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("PracticeTestHelpVideoVisible"), Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("ExamTestHelpVideoVisible"), Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesProductHelpVideoBehavior"), Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesProductHelpVideoCount"), Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesPracticeTestHelpVideoBehavior"), Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesPracticeTestHelpVideoCount"), Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesExamTestHelpVideoBehavior"), Me.AllData.Tables("tblUsersParams_HelpVideos").Rows(0)("FirstTimesExamTestHelpVideoCount"), Me.CrossEnotitesTestsChecked, Me.CrossEnotitesTestsButtonVisibleChecked, Me.RealExamSimChecked, tmpMySQLServ, NewMySQLConn, NewMySQLTrans) Then
                                                        ExtraOptionsOk = True
                                                    Else
                                                        MsgBox("Σφάλμα κατά την αποθήκευση των ExtraOptions. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                                    End If
                                                Else
                                                    ExtraOptionsOk = True
                                                End If

                                                If ExtraOptionsOk Then

                                                    Dim OrderExecuteOK As Boolean = False

                                                    ' Orders are executed right away unless ExecuteLevel
                                                    ' says DoNotExecute, and skipping execution counts
                                                    ' as success.
                                                    If Me.ExecuteLevel <> OrdersTools.OrderExecuteLevels.DoNotExecute Then

                                                        DMLStr = "SELECT ord.`ID` as `OrderID`, ord.*, ordt.* FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE ord.`ID` = " & NewStudentOrderStudentID
                                                        Dim CurOrderDT As Data.DataTable = tmpMySQLServ.GetDataTable(DMLStr, Nothing, mySQLTransErrStr, False, -1, False, NewMySQLConn, NewMySQLTrans)
                                                        If CurOrderDT IsNot Nothing AndAlso CurOrderDT.Rows.Count = 1 Then
                                                            ' Execution also takes the NewStudentOrder flag from
                                                            ' the application's parameters table, not the field
                                                            ' of the same name on this form.
                                                            If OrdersTools.ExecuteOrder(CurOrderDT.Rows(0), Me.ExecuteLevel, Me.ValidUntilDT, GMAppObjs.GMApplication.myApp.AppDS.Tables("tblGMApp_Params")(0)("NewStudentOrder"), Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, tmpMySQLServ, NewMySQLConn, NewMySQLTrans) Then
                                                                OrderExecuteOK = True
                                                            Else
                                                                MsgBox("Σφάλμα κατά την προσπάθεια εκτέλεσης της παραγγελίας σας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                                            End If
                                                        Else
                                                            MsgBox("Σφάλμα κατά την εύρεση των δεδομένων της παραγγελίας σας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                                        End If
                                                    Else
                                                        OrderExecuteOK = True
                                                    End If


                                                    If OrderExecuteOK Then

                                                        Dim NewStatus As OrdersTools.OrderStatuses
                                                        ' Prepaid orders, and orders with a total of 0,
                                                        ' become NoCostOrder. Every other order is marked
                                                        ' HolePaymentPending.
                                                        If Me.IsPrepaidProduct Or curOrderTotalCost = 0 Then
                                                            NewStatus = OrdersTools.OrderStatuses.NoCostOrder
                                                        Else
                                                            NewStatus = OrdersTools.OrderStatuses.HolePaymentPending
                                                        End If

                                                        CanContinueOrderPlacement = OrdersTools.UpdateOrderStatus(NewStudentOrderStudentID, Me.IsClientCreditUsedToPay, NewStatus, tmpMySQLServ, NewMySQLConn, NewMySQLTrans)

                                                    End If

                                                End If

                                            Else
                                                MsgBox("Σφάλμα κατά την τοποθέτηση της παραγγελίας σας (1). Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                            End If

                                        End If


                                        ' Any failed step leaves CanContinueOrderPlacement False
                                        ' and stops the loop before the next student.
                                        If Not CanContinueOrderPlacement Then
                                            Exit For
                                        Else
                                            myForm.IncMainProgressBar(1)
                                        End If

                                    Next

                                    If CanContinueOrderPlacement Then

                                        Dim ClientCreditOk As Boolean = False

                                        ' Credit is debited once, for the whole total, and only
                                        ' after every student order has succeeded.
                                        If Me.IsClientCreditUsedToPay Then

                                            DMLStr = "UPDATE `garnero_sales`.`tblClientsPaymentsOptions` SET `CreditSum` = `CreditSum` - @TotalSum WHERE `cboClientID` = @cboClientID;"

                                            ' The update counts as done only when it changes at
                                            ' least one row of the client's payment options.
                                            If tmpMySQLServ.ExecuteSqlCommand(DMLStr, tmpMySQLServ.GetParamArrayList("@cboClientID", Me.cboClientID,
                                                                                                                          "@TotalSum", sTools.mySQLServer.ConvertDoubleToMySqlString(Me.curOrderTotalCost)),
                                                                                                                          mySQLTransErrStr,
                                                                                                                          False, NewMySQLConn, NewMySQLTrans, -1, False, False) > 0 Then

                                                ClientCreditOk = True

                                            End If

                                        Else
                                            ClientCreditOk = True
                                        End If


                                        If ClientCreditOk Then
                                            CanContinueOrderPlacement = True
                                        End If

                                        If ClientCreditOk Then

                                            ' The commit makes every student order and the debit
                                            ' permanent together.
                                            If tmpMySQLServ.TransactionEnd(NewMySQLConn, NewMySQLTrans, mySQLTransErrStr) Then

                                                Me.OrderPlacedOk = True

                                                MsgBox("Η παραγγελία σας τοποθετήθηκε με επιτυχία.", MsgBoxStyle.Information)

                                                ' Mono closes no disabled form.
                                                Me.Enabled = True
                                                Me.Close()

                                            Else
                                                MsgBox("Σφάλμα κατά την ολοκλήρωση της τοποθέτησης της παραγγελίας σας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                            End If

                                        End If
                                    End If

                                Else
                                    ' The packets cannot cover the students and hours requested.
                                    ' The message asks for fewer students or hours, or for more
                                    ' packets.
                                    NewMySQLTrans.Rollback()
                                    MsgBox("Ο αριθμός των μαθητών που θέλετε να δημιουργήσετε σε συνδυασμό με τις ώρες που έχετε επιλέξει για κάθε μαθητή υπερβαίνει τους διαθέσιμους μαθητές ή/και ώρες που έχετε σ' αυτό το πακέτο. Δηλώστε λιγότερους μαθητές ή λιγότερες ώρες ανά μαθητή ή αγοράστε περισσότερα πακέτα αυτού του είδους ώστε να κάνετε αυτή την παραγγελία.", MsgBoxStyle.Exclamation)
                                End If
                            Else
                                ' The permission check inside the transaction refused the order,
                                ' so the user is told to close the form and try again.
                                NewMySQLTrans.Rollback()
                                MsgBox("Δεν είναι δυνατή η τοποθέτηση της παραγγελίας σας. Κλείστε το παράθυρο και δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                            End If

                        Else
                            NewMySQLTrans.Rollback()
                            MsgBox("Σφάλμα κατά την ανάγνωση της πιστωτικής πολιτικής του πελάτη. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                        End If

                    End If

                Catch ex As Exception

                    ' Rolls back only when the transaction was started, then shows a generic
                    ' failure message.
                    If CommandOk Then
                        NewMySQLTrans.Rollback()
                    End If

                    MsgBox("Σφάλμα κατά την τοποθέτηση της παραγγελίας. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)


                End Try

                Me.Cursor = Cursors.Default

                ' The progress form exists only once allocation succeeded, so it is closed only
                ' when it was created.
                If myForm IsNot Nothing Then
                    myForm.Close()
                End If

            Else
                MsgBox("Θα πρέπει να ορίσετε αριθμό ωρών μεγαλύτερο από το μηδέν και διάρκεια περισσότερες από μηδέν μέρες. Τοποθετήστε την παραγγελία σας αφού δώσετε τιμές μεγαλύτερες από το μηδέν και στα δύο αυτά πεδία.", MsgBoxStyle.Exclamation)
                ' The form was not disabled on this path, so leaving before the final line changes
                ' nothing.
                Exit Sub
            End If


        Else
            MsgBox("Δεν έχετε δηλώσει το/τα ονόματα των μαθητών που θέλετε να δημιουργήσετε.", MsgBoxStyle.Exclamation)
        End If

        ' Re-enables the form after every path that did not close it, so the user can correct the
        ' input and retry.
        Me.Enabled = True

    End Sub

End Class
