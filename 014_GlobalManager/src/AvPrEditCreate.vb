' Creates or edits one product row in tblAvailableProducts and, once a product ID exists, manages
' that product's rows in tblProductsGeneralSetupParams. The caller sets FormProductMode, and
' AvPrEditID when editing, before the form loads. The Load handler then picks InitCreateMode or
' InitEditMode. SubmitCreateProduct_Click writes the product and runs the signing call on it;
' after a create it switches the form to edit mode so parameters can be added at once. Parameter
' work follows a second mode field, FormSetupParamMode, which InitCreateSetupParam and
' InitEditSetupParam set and SubmitCreateParam_Click reads; every parameter write ends by
' reloading the grid. ProductsGeneralSetupParamsDT holds the product's full parameter list, and
' GridDataTable holds the filtered copy that SetupParamsGrid shows.
Imports MySql.Data.MySqlClient
Imports sTools

Public Class AvPrEditCreate
    ''' <summary>
    ''' Τρόπος λειτουργίας του παραθύρου, είτε για επεξεργασία κάποιου προϊόντος, είτε για δημιουργία νέου προϊόντος
    ''' </summary>
    ''' <remarks></remarks>
    Enum FormUseModes
        ''' <summary>
        ''' Επεξεργασία
        ''' </summary>
        EditMode = 1
        ''' <summary>
        ''' Δημιουργία
        ''' </summary>
        CreateMode = 2
    End Enum

    ''' <summary>
    ''' Τρόπος λειτουργίας του παραθύρου, είτε για επεξεργασία κάποιου προϊόντος, είτε για δημιουργία νέου προϊόντος
    ''' </summary>
    ''' <remarks></remarks>
    Public FormProductMode As FormUseModes

    ''' <summary>
    ''' Τρόπος λειτουργίας του παραθύρου που αφορά τις παραμέτρους του προϊόντος, είτε για επεξεργασία μιας παραμέτρου, είτε για δημιουργία μιας παραμέτρου
    ''' </summary>
    ''' <remarks></remarks>
    Public FormSetupParamMode As FormUseModes

    ''' <summary>
    ''' Το ID του προϊόντος που δίνεται προς αλλαγή / επεξεργασία αν πρόκειται για επεξεργασία κωδικού
    ''' </summary>
    ''' <remarks></remarks>
    Public AvPrEditID As Integer

    ''' <summary>
    ''' Το ID της παραμέτρου του προϊόντος που δίνεται προς αλλαγή / επεξεργασία αν πρόκειται για επεξεργασία της παραμέτρου ενός προϊόντος
    ''' </summary>
    ''' <remarks></remarks>
    Public curSetupParamEditID As Integer

    ''' <summary>
    ''' LoadSetupParamsToGrid fills this table for AvPrEditID, with display column names and the
    ''' values of IsEncrypted rows already passed through Enc.DecryptString. The duplicate-name
    ''' check in SubmitCreateParam_Click and the search filter read it. It stays Nothing until edit
    ''' mode has loaded it once.
    ''' </summary>
    Private ProductsGeneralSetupParamsDT As DataTable
    Private da As MySqlDataAdapter
    ''' <summary>
    ''' Holds the rows of ProductsGeneralSetupParamsDT that match the current SearchFilter text.
    ''' Both LoadSetupParamsToGrid and SearchFilter_TextChanged recompute it before copying the rows
    ''' into GridDataTable.
    ''' </summary>
    Private GridRows As DataRow()
    ''' <summary>
    ''' Data source of SetupParamsGrid. Its columns are copied from ProductsGeneralSetupParamsDT, so
    ''' the grid shows the renamed Greek headers and still carries the ID and IsEncrypted columns,
    ''' which it keeps hidden.
    ''' </summary>
    Private GridDataTable As New DataTable

    'db connection members
    Public mySQLServerHost As String
    ''' <summary>
    ''' The host and credential fields stay public and are passed on unchanged to
    ''' ProductMultiSelector when parameters are copied to other products.
    ''' </summary>
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String
    ''' <summary>
    ''' The single server object through which every query and command in this form runs. It is
    ''' built once, in the constructor.
    ''' </summary>
    Private myServ As sTools.mySQLServer

    ''' <summary>
    ''' Stores the connection values and builds myServ right away, so every handler can use it. No
    ''' query runs until the Load event picks a mode.
    ''' </summary>
    Sub New(mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'persistence members
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords

        'instantiate PrOrServ
        myServ = New sTools.mySQLServer(Me.mySQLServerHost, Me.mySQLUsers,
                                         Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.GlobalSrv, False)
    End Sub

    Private Sub AvPrEditCreate_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ''' <summary>
    ''' Reads the product row for AvPrEditID, binds the controls to it, shows the parameter section
    ''' and loads the parameter grid. It runs from Load in edit mode, and once more after a first
    ''' successful create, when AvPrEditID has just been set to the new row's ID.
    ''' </summary>
    Private Sub InitEditMode()
        'αν η εγγραφή παρουσιάζει πρόβλημα με την ψηφιακή υπογραφή
        If Not gpcTools.sT.IsAvailableProductsRecordSignOk(AvPrEditID) Then
            MsgBox("Η ψηφιακή υπογραφή αυτού του προϊόντος δεν είναι έγκυρη. Αυτό " &
                       "σημαίνει ότι τα δεδομένα που παρουσιάζονται εδώ δεν είναι τα ίδια " &
                       "με τα δεδομένα που περιέχει το πεδίο της ψηφιακής υπογραφής και ότι " &
                       "είτε ο κώδικας σε κάποιο σημείο του έχει πρόβλημα και έχει παράγει " &
                       "λάθος υπογραφή είτε κάποιος έχει αποκτήσει πρόσβαση στην βάση και " &
                       "προσπάθησε να αλλιώσει τα δεδομένα.",
                       MsgBoxStyle.Critical)
        End If

        SubmitCreateProduct.Text = "Αποστολή αλλαγών"

        'διαχειριστές στόχοι
        SetupParamsContainer.Visible = True

        Dim PrDT As New DataTable
        Dim ms As String
        ' AvPrEditID is an Integer, so CStr only ever puts digits into this query text; LIMIT 1
        ' keeps the table to at most one row.
        ms = "SELECT * FROM `tblAvailableProducts` WHERE ID = " & CStr(AvPrEditID) & " LIMIT 1"
        PrDT = myServ.GetDataTable(ms)

        ' Every control is bound to the same one-row table, so the controls show that row's
        ' fields. The Checked bindings need the flag columns to convert to Boolean, and the Sign
        ' text box shows the stored signature until SubmitCreateProduct_Click replaces its text
        ' after signing again.
        ID.DataBindings.Add("Text", PrDT, "ID")
        ProductName.DataBindings.Add("Text", PrDT, "ProductName")
        ProductType.DataBindings.Add("Text", PrDT, "ProductType")
        IsProductVisibleCheckBox.DataBindings.Add("Checked", PrDT, "IsProductVisible")
        IsProductInDevelopmentCheckBox.DataBindings.Add("Checked", PrDT, "IsProductInDevelopment")
        IsProductOutOfOrderCheckBox.DataBindings.Add("Checked", PrDT, "IsProductOutOfOrder")
        IsProductObsoleteCheckBox.DataBindings.Add("Checked", PrDT, "IsProductObsolete")
        DynamicSelectorCheckBox.DataBindings.Add("Checked", PrDT, "DynamicSelector")
        ViewOrderTextBox.DataBindings.Add("Text", PrDT, "ViewOrder")
        ProductSeeMoreTitleTextBox.DataBindings.Add("Text", PrDT, "ProductSeeMoreTitle")
        ProductSeeMoreLinkTextBox.DataBindings.Add("Text", PrDT, "ProductSeeMoreLink")
        ProductVisibleTitleTextbox.DataBindings.Add("Text", PrDT, "ProductVisibleTitle")

        ProductPlatform.DataBindings.Add("Text", PrDT, "ProductPlatform")
        ComputerTraining.DataBindings.Add("Checked", PrDT, "ComputerTraining")
        Sign.DataBindings.Add("Text", PrDT, "Sign")

        'παράμετροι εγκατάστασης
        LoadSetupParamsToGrid()

    End Sub

    ''' <summary>
    ''' Create mode hides the parameter section, because parameters are stored against a product ID
    ''' and none exists until the first save.
    ''' </summary>
    Private Sub InitCreateMode()
        SubmitCreateProduct.Text = "Δημιουργία"
        SetupParamsContainer.Visible = False
    End Sub

    Private Sub AvPrEditCreate_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' FormProductMode defaults to 0, which is neither enum value. If the caller never set it,
        ' neither branch runs and the form opens with empty controls and the button text from the
        ' designer.
        If FormProductMode = FormUseModes.CreateMode Then
            InitCreateMode()
        ElseIf FormProductMode = FormUseModes.EditMode Then
            InitEditMode()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds both tables from the database for AvPrEditID and then applies the current search
    ''' text. It runs on entering edit mode and after every parameter insert, update and delete, so
    ''' the grid always shows what the server holds.
    ''' </summary>
    Private Sub LoadSetupParamsToGrid()
        Dim ms As String = ""
        Dim qrs As String

        qrs = "SELECT `ID`, `ParamName`, `ParamValue`, `IsEncrypted` FROM `garnero_athina`.`tblProductsGeneralSetupParams` " &
                  "WHERE (`cboAvailableProductsID` = " & CStr(AvPrEditID) & ") ORDER BY `ParamName` ASC"

        ' A Nothing result means the read failed, with the reason left in ms. In that case the
        ' message below is shown and the grid keeps its earlier contents.
        ProductsGeneralSetupParamsDT = myServ.GetDataTable(qrs, Nothing, ms)
        If ProductsGeneralSetupParamsDT IsNot Nothing Then
            ' The display names set here are the names used later: the Select filters, the
            ' duplicate check and the cell lookups in CopySelectedSetupParamsToProduct all use
            ' them. Renaming a column here means changing those strings too.
            ProductsGeneralSetupParamsDT.Columns("ParamName").ColumnName = "Όνομα Παραμέτρου"
            ProductsGeneralSetupParamsDT.Columns("ParamValue").ColumnName = "Τιμή Παραμέτρου"

            'αποκρυπτογραφήσεις πεδίων που πρέπει να αποκρυπτογραφηθούν
            For Each drw As DataRow In ProductsGeneralSetupParamsDT.Rows
                ' The IsEncrypted value is used as a condition through implicit conversion. Only
                ' the in-memory copy is replaced, and nothing writes this table back, so the text
                ' from Enc.DecryptString stays on the client.
                If drw("IsEncrypted") Then
                    drw("Τιμή Παραμέτρου") = Enc.DecryptString(CStr(drw("Τιμή Παραμέτρου")))
                End If
            Next

            'μετατροπή τοπικού DT σε DataGridView
            GridDataTable.Clear()
            ' A fresh table is made rather than reusing the old one, so the column schema is
            ' copied again from the newly loaded data on every reload.
            GridDataTable.Dispose()
            GridDataTable = New DataTable

            'copy column names
            For Each col As DataColumn In ProductsGeneralSetupParamsDT.Columns
                GridDataTable.Columns.Add(col.ColumnName, col.DataType)
            Next

            ' With an empty filter, LIKE '*' matches every row that has a name. Otherwise the text
            ' is wrapped in wildcards and its quotes are doubled: typing db'x gives the filter
            ' LIKE '*db''x*', which keeps the filter expression well formed.
            If SearchFilter.Text = "" Then
                GridRows = ProductsGeneralSetupParamsDT.Select("[Όνομα Παραμέτρου] LIKE '*'")
            Else
                GridRows = ProductsGeneralSetupParamsDT.Select("[Όνομα Παραμέτρου] LIKE '*" & SearchFilter.Text.Replace("'", "''") & "*'")
            End If

            'copy rows
            Dim tdrw(ProductsGeneralSetupParamsDT.Columns.Count - 1) As Object
            ' One value array is reused for every row. Rows.Add copies the values into a new
            ' DataRow, so overwriting the array for the next row leaves rows already added
            ' unchanged.
            For Each drw As DataRow In GridRows
                ' Copying by index works because GridDataTable's columns were added in the same
                ' order as the source columns.
                For i As Integer = 0 To ProductsGeneralSetupParamsDT.Columns.Count - 1
                    tdrw(i) = drw(i)
                Next
                GridDataTable.Rows.Add(tdrw)
            Next

            SetupParamsGrid.DataSource = GridDataTable
            ' ID and IsEncrypted are hidden but kept in the source, because EditSetupParamBegin,
            ' DeleteSetupParams_Click and CopySelectedSetupParamsToProduct read them by name from
            ' the grid cells.
            SetupParamsGrid.Columns("ID").Visible = False
            SetupParamsGrid.Columns("IsEncrypted").Visible = False

            SetupParamsGrid.AllowUserToAddRows = False
            SetupParamsGrid.AllowUserToDeleteRows = False
            SetupParamsGrid.AutoResizeColumns()
            ' Full-row selection makes a click select the whole row, which is what the
            ' SelectedRows checks in the edit, delete and copy paths look at.
            SetupParamsGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        Else
            MsgBox("LoadSetupParamsToGrid : " & ms, MsgBoxStyle.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Both branches write the same 14 product columns from the controls. Sign is written as the
    ''' placeholder "Temp" and replaced by the signing call below only when ReloadForm has been set
    ''' by a successful write.
    ''' </summary>
    Private Sub SubmitCreateProduct_Click(sender As Object, e As EventArgs) Handles SubmitCreateProduct.Click

        Dim ms As String = ""
        Dim qrs As String
        Dim ResRet As Integer
        Dim ReloadForm As Boolean = False

        If FormProductMode = FormUseModes.CreateMode Then
            Try
                qrs = "INSERT INTO `garnero_athina`.`tblAvailableProducts` 
                            (`ProductName`, `ProductType`, `ProductPlatform`, `ComputerTraining`, `Sign`, 
                            `IsProductVisible`, `IsProductInDevelopment`, `IsProductOutOfOrder`, `IsProductObsolete`,
                            `DynamicSelector`, `ViewOrder`, `ProductSeeMoreTitle`, `ProductSeeMoreLink`, `ProductVisibleTitle`)  
                            VALUES (@pn, @pt, @pp, @ct, @ns,
                            @IsProductVisible, @IsProductInDevelopment, @IsProductOutOfOrder, @IsProductObsolete,
                            @DynamicSelector, @ViewOrder, @ProductSeeMoreTitle, @ProductSeeMoreLink, @ProductVisibleTitle)"

                ' The final True makes the returned value count as the new row's ID, as the code
                ' after this shows by storing it in AvPrEditID. The update below passes False and
                ' compares the result with 1 as a count of changed rows. Flags go through
                ' ConvertBooleanToMySqlValue, while ViewOrder is sent as the raw text box string.
                ResRet = myServ.ExecuteSqlCommand(qrs, myServ.GetParamArrayList("@pn", ProductName.Text, "@pt", ProductType.Text, "@pp", ProductPlatform.Text,
                                                                                    "@ct", sTools.mySQLServer.ConvertBooleanToMySqlValue(ComputerTraining.Checked),
                                                                                    "@ns", "Temp",
                                                                                    "@IsProductVisible", sTools.mySQLServer.ConvertBooleanToMySqlValue(IsProductVisibleCheckBox.Checked),
                                                                                    "@IsProductInDevelopment",
                                                                                    sTools.mySQLServer.ConvertBooleanToMySqlValue(IsProductInDevelopmentCheckBox.Checked),
                                                                                    "@IsProductOutOfOrder",
                                                                                    sTools.mySQLServer.ConvertBooleanToMySqlValue(IsProductOutOfOrderCheckBox.Checked),
                                                                                    "@IsProductObsolete", sTools.mySQLServer.ConvertBooleanToMySqlValue(IsProductObsoleteCheckBox.Checked),
                                                                                    "@DynamicSelector", sTools.mySQLServer.ConvertBooleanToMySqlValue(DynamicSelectorCheckBox.Checked),
                                                                                     "@ViewOrder", ViewOrderTextBox.Text,
                                                                                     "@ProductSeeMoreTitle", ProductSeeMoreTitleTextBox.Text,
                                                                                     "@ProductSeeMoreLink", ProductSeeMoreLinkTextBox.Text,
                                                                                     "@ProductVisibleTitle", ProductVisibleTitleTextbox.Text
                                                                                     ), ms,
                                                                                     True)
                ' For example, a return of 57 sets AvPrEditID to 57. Signing, the switch to edit
                ' mode and the parameter grid then all work on product 57. A return of zero or
                ' less shows the message left in ms.
                If ResRet > 0 Then
                    AvPrEditID = ResRet
                    MsgBox("Το προϊόν δημιουργήθηκε με επιτυχία.",
                        MsgBoxStyle.Information)
                    ReloadForm = True
                Else
                    MsgBox("Σφάλμα στην δημιουργία του προϊόντος : " & ms, MsgBoxStyle.Exclamation)
                End If
            Catch ex As Exception
                MsgBox("Δεν ήταν δυνατό να δημιουργηθεί το προϊόν : " & ex.Message)
            End Try
        ElseIf FormProductMode = FormUseModes.EditMode Then
            Try
                qrs = "UPDATE `garnero_athina`.`tblAvailableProducts` SET `ProductName` = @pn, `ProductType` = @pt, 
                                                                              `ProductPlatform` = @pp, `ComputerTraining` = @ct, `Sign` = @ns,
                                                                               `IsProductVisible`=@IsProductVisible, `IsProductInDevelopment`=@IsProductInDevelopment, 
                                                                               `IsProductOutOfOrder`=@IsProductOutOfOrder, `IsProductObsolete`=@IsProductObsolete,
                                                                               `DynamicSelector`=@DynamicSelector, `ViewOrder`=@ViewOrder, 
                                                                               `ProductSeeMoreTitle`=@ProductSeeMoreTitle, `ProductSeeMoreLink`=@ProductSeeMoreLink, 
                                                                               `ProductVisibleTitle`=@ProductVisibleTitle
                                                                               WHERE (`ID` = @pID) LIMIT 1"

                ' The parameter list matches the insert's, plus @pID, which is taken from
                ' AvPrEditID so only the row the form was opened on is targeted.
                ResRet = myServ.ExecuteSqlCommand(qrs, myServ.GetParamArrayList("@pn", ProductName.Text, "@pt", ProductType.Text, "@pp", ProductPlatform.Text,
                                                                                    "@ct", sTools.mySQLServer.ConvertBooleanToMySqlValue(ComputerTraining.Checked),
                                                                                    "@ns", "Temp",
                                                                                    "@IsProductVisible", sTools.mySQLServer.ConvertBooleanToMySqlValue(IsProductVisibleCheckBox.Checked),
                                                                                    "@IsProductInDevelopment",
                                                                                    sTools.mySQLServer.ConvertBooleanToMySqlValue(IsProductInDevelopmentCheckBox.Checked),
                                                                                    "@IsProductOutOfOrder",
                                                                                    sTools.mySQLServer.ConvertBooleanToMySqlValue(IsProductOutOfOrderCheckBox.Checked),
                                                                                    "@IsProductObsolete", sTools.mySQLServer.ConvertBooleanToMySqlValue(IsProductObsoleteCheckBox.Checked),
                                                                                    "@DynamicSelector", sTools.mySQLServer.ConvertBooleanToMySqlValue(DynamicSelectorCheckBox.Checked),
                                                                                     "@ViewOrder", ViewOrderTextBox.Text,
                                                                                     "@ProductSeeMoreTitle", ProductSeeMoreTitleTextBox.Text,
                                                                                     "@ProductSeeMoreLink", ProductSeeMoreLinkTextBox.Text,
                                                                                     "@ProductVisibleTitle", ProductVisibleTitleTextbox.Text,
                                                                                     "@pID", CStr(AvPrEditID)
                                                                                     ), ms,
                                                                                     False)

                ' With WHERE on ID and LIMIT 1, exactly one changed row counts as success; any
                ' other count gives the warning and skips signing.
                If ResRet = 1 Then
                    MsgBox("Το προϊόν ενημερώθηκε με επιτυχία.",
                               MsgBoxStyle.Information)
                    ReloadForm = True
                Else
                    MsgBox("Παρόλο που δεν δημιουργήθηκε κάποιο σφάλμα φαίνεται ότι το προϊόν δεν ενημερώθηκε.", MsgBoxStyle.Exclamation)
                End If
            Catch ex As Exception
                MsgBox("Δεν ήταν δυνατό να γίνει η ενημέρωση του προϊόντος, δημιουργήθηκε το παρακάτω σφάλμα : " & ex.Message)
            End Try
        End If

        ' Signing runs only after a successful insert or update, and it uses AvPrEditID, which by
        ' now holds the new ID after a create. If signing fails, the row keeps "Temp" in Sign and
        ' the message names the ID. On success, Sign.Text is refreshed from the stored field.
        If ReloadForm Then
            If gpcTools.sT.SignAvailableProductsRecord(AvPrEditID) Then
                Sign.Text = gpcTools.sT.GetSignField(gpcTools.tblAvailableProducts, AvPrEditID, "Sign")
                Me.Refresh()
            Else
                MsgBox("Δεν ήταν δυνατό να εισαχθεί ψηφιακή υπογραφή για το προϊόν με ID = " & CStr(AvPrEditID), MsgBoxStyle.Exclamation)
            End If
            ' αν το προϊόν φορτώθηκε σε κατάσταση λειτουργίας δημιουργίας νέου προϊόντος, τότε αφού αποθηκευθεί, θα μετατραπεί σε λειτουργία επεξεργασίας για να είναι εύκολη η καταχώρηση παραμέτρων
            If FormProductMode = FormUseModes.CreateMode Then
                ' The mode must change before InitEditMode runs, and AvPrEditID was already set
                ' from the insert result. The result is a form that shows the saved product and
                ' lets the user add parameters, and later clicks of the button run the update
                ' branch.
                FormProductMode = FormUseModes.EditMode
                InitEditMode()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Αρχικοποιεί το παράθυρο τροποποίησης παραμέτρου έτσι ώστε να εμφανιστούν κενά τα πεδία και να δημιουργηθεί μία νέα παράμετρος
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitCreateSetupParam()

        ' Only the name and value boxes are cleared here. The IsEncrypted box keeps whatever state
        ' it had from the last parameter shown.
        ParamEditCreateContainer.Visible = True

        SubmitCreateParam.Text = "Δημιουργία"
        FormSetupParamMode = FormUseModes.CreateMode

        ParamName.Text = ""
        ParamValue.Text = ""

    End Sub

    ''' <summary>
    ''' Αρχικοποιεί το παράθυρο δημιουργίας παραμέτρου έτσι ώστε να εμφανιστούν τα στοιχεία της παραμέτρου για τροποποίηση αυτών
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitEditSetupParam()
        ' Reads the parameter whose ID is in curSetupParamEditID, so that field must be set first.
        ' If no row matches, Rows(0) throws, and the Catch below reports it.
        Dim SetupParamTempDT As DataTable
        ' Δημιουργία DT για λήψη των σχετικών στοιχείων από την βάση
        Dim ms As String = ""

        Try
            Dim qrs As String = "SELECT `ParamName`, `ParamValue`, `IsEncrypted`, `Sign` FROM `tblProductsGeneralSetupParams` WHERE `ID`=@spID LIMIT 1"
            SetupParamTempDT = myServ.GetDataTable(qrs, myServ.GetParamArrayList("@spID", CStr(curSetupParamEditID)), ms)

            If Not SetupParamTempDT Is Nothing Then

                ParamEditCreateContainer.Visible = True

                SubmitCreateParam.Text = "Αποστολή αλλαγών"
                FormSetupParamMode = FormUseModes.EditMode

                ParamName.Text = CStr(SetupParamTempDT.Rows(0)("ParamName"))

                ' The checkbox is set from the stored flag before the value is read, because the
                ' branch below depends on it. A later submit encrypts the value again according to
                ' the same box.
                IsEncrypted.Checked = CBool(SetupParamTempDT.Rows(0)("IsEncrypted"))
                If IsEncrypted.Checked Then
                    ParamValue.Text = Enc.DecryptString(CStr(SetupParamTempDT.Rows(0)("ParamValue")))
                Else
                    ParamValue.Text = CStr(SetupParamTempDT.Rows(0)("ParamValue"))
                End If
            Else
                MsgBox("Παρόλο που δεν δημιουργήθηκε κάποιο σφάλμα φαίνεται ότι η παράμετρος δεν ήταν δυνατό να διαβαστεί από τον server.", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox("Δεν ήταν δυνατό να διαβαστεί η παράμετρος : " & ex.Message)
        End Try

    End Sub

    Private Sub CreateSetupParam_Click(sender As Object, e As EventArgs) Handles CreateSetupParam.Click

        InitCreateSetupParam()

    End Sub

    ''' <summary>
    ''' Dispatches on FormSetupParamMode. Both branches write the constant "Signed" into Sign and
    ''' then call SignGeneralSetupParamsRecord on the row once the write succeeds.
    ''' </summary>
    Private Sub SubmitCreateParam_Click(sender As Object, e As EventArgs) Handles SubmitCreateParam.Click

        Dim ms As String = ""
        Dim ResCreate As Integer
        Dim Sign As String
        Dim loQrs As String
        Dim crpr As String
        Dim paramValueFieldFinal As String

        Sign = "Signed"

        'αν η παράμετρος είναι νέα
        If FormSetupParamMode = FormUseModes.CreateMode Then

            Try
                ' The duplicate check runs against the in-memory list for this product, not
                ' against the database. DataTable.Select comparisons ignore case by default, so
                ' with a parameter Mode already loaded, entering mode also counts as a duplicate.
                If ProductsGeneralSetupParamsDT.Select("[Όνομα Παραμέτρου] = '" & ParamName.Text.Replace("'", "''") & "'").Count = 1 Then
                    MsgBox("Η παράμετρος έχει ήδη οριστεί.", MsgBoxStyle.Exclamation)
                Else
                    ' pn: Parameter Name 
                    ' pv: Parameter Value
                    loQrs = "INSERT INTO `tblProductsGeneralSetupParams` (`cboAvailableProductsID`, `ParamName`, `ParamValue`, `IsEncrypted`, `Sign`) " &
                                " VALUES (@avprID, @pn, @pv, @isen, @sn)"

                    ' The text box always holds the readable value; encryption is applied only to
                    ' the value that goes into the command.
                    If IsEncrypted.Checked Then
                        paramValueFieldFinal = Enc.EncryptString(ParamValue.Text)
                    Else
                        paramValueFieldFinal = ParamValue.Text
                    End If

                    ' True again makes the return value the new parameter's ID.
                    ResCreate = myServ.ExecuteSqlCommand(loQrs, myServ.GetParamArrayList("@avprID", CStr(AvPrEditID),
                                                              "@pn", ParamName.Text,
                                                              "@isen", sTools.mySQLServer.ConvertBooleanToMySqlValue(IsEncrypted.Checked),
                                                              "@pv", paramValueFieldFinal, "@sn", Sign
                                                              ), ms, True)

                    If ResCreate > 0 Then
                        ' The order matters. The new ID is stored first, then the row is signed
                        ' and the grid reloaded. Then InitEditSetupParam reads the row back and
                        ' sets edit mode, so pressing the button again updates this row instead of
                        ' inserting a second one.
                        curSetupParamEditID = ResCreate
                        gpcTools.sT.SignGeneralSetupParamsRecord(curSetupParamEditID)
                        ' Αν προστέθηκε επιτυχώς 
                        LoadSetupParamsToGrid()
                        'Αφού γίνει δημιουργία της παραμέτρου, μετατρέπεται αυτόματα για λειτουργία μεταβολής
                        InitEditSetupParam()
                        MsgBox("Η παράμετρος δημιουργήθηκε με επιτυχία.", MsgBoxStyle.Information)
                    Else
                        MsgBox("Παρόλο που δεν δημιουργήθηκε κάποιο σφάλμα φαίνεται ότι η παράμετρος δεν ήταν δυνατό να δημιουργηθεί.", MsgBoxStyle.Exclamation)
                    End If
                End If
            Catch ex As Exception
                MsgBox("Δεν ήταν δυνατό να δημιουργηθεί η παράμετρος : " & ex.Message)
            End Try
            'αν η παράμετρος είναι ήδη τροποποιημένη
        ElseIf FormSetupParamMode = FormUseModes.EditMode Then
            Try
                ' The update rewrites every field, including cboAvailableProductsID from the
                ' current AvPrEditID. Unlike the create branch, it runs no duplicate-name check.
                loQrs = "UPDATE `tblProductsGeneralSetupParams` SET `cboAvailableProductsID`=@avprID, `ParamName`=@pn, `ParamValue`=@pv, `IsEncrypted`=@isen, `Sign`=@sn WHERE (ID=@spID) LIMIT 1"

                If IsEncrypted.Checked Then
                    paramValueFieldFinal = Enc.EncryptString(ParamValue.Text)
                Else
                    paramValueFieldFinal = ParamValue.Text
                End If

                ' No final flag is passed here, and the result is compared with 1 as a count of
                ' changed rows, so only a single matched row leads to signing and reloading.
                ResCreate = myServ.ExecuteSqlCommand(loQrs, myServ.GetParamArrayList("@avprID", CStr(AvPrEditID), "@pn", ParamName.Text,
                                                                                    "@isen", sTools.mySQLServer.ConvertBooleanToMySqlValue(IsEncrypted.Checked),
                                                                                    "@pv", paramValueFieldFinal, "@sn", Sign,
                                                                                    "@spID", CStr(curSetupParamEditID)
                                                                                    ), ms)

                If ResCreate = 1 Then
                    ' Αν η ενημέρωση έγινε επιτυχώς 
                    ' Επαναφόρτωση του grid
                    gpcTools.sT.SignGeneralSetupParamsRecord(curSetupParamEditID)
                    LoadSetupParamsToGrid()
                    MsgBox("Η παράμετρος ενημερώθηκε με επιτυχία.", MsgBoxStyle.Information)
                Else
                    MsgBox("Παρόλο που δεν δημιουργήθηκε κάποιο σφάλμα φαίνεται ότι η παράμετρος δεν ήταν δυνατό να ενημερωθεί.", MsgBoxStyle.Exclamation)
                End If
            Catch ex As Exception
                MsgBox("Δεν ήταν δυνατό να ενημερωθεί η παράμετρος : " & ex.Message)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Takes the ID from CurrentRow after checking SelectedRows. With full-row selection the row
    ''' the user clicked is both, so the panel loads the parameter that was clicked.
    ''' </summary>
    Private Sub EditSetupParamBegin()

        ' Έλεγχος για το αν υπάρχει έστω και μία παράμετρος για επεξεργασία 
        If SetupParamsGrid.RowCount > 0 Then

            'Αν υπάρχει τουλάχιστον μία επιλεγμένη παράμετρος.
            If SetupParamsGrid.SelectedRows.Count > 0 Then

                'Θέση του ID της επιλογής μας
                curSetupParamEditID = CInt(SetupParamsGrid.CurrentRow.Cells("ID").Value)
                InitEditSetupParam()

            End If
        End If

    End Sub

    Private Sub EditSetupParam_Click(sender As Object, e As EventArgs) Handles EditSetupParam.Click

        EditSetupParamBegin()

    End Sub

    ''' <summary>
    ''' Deletes each selected parameter with its own command and adds up the returned counts. For
    ''' example, if 3 rows are selected and one was already gone on the server, the message reports
    ''' 2.
    ''' </summary>
    Private Sub DeleteSetupParams_Click(sender As Object, e As EventArgs) Handles DeleteSetupParams.Click

        Dim ms As String = ""
        Dim ResDel As Integer
        Dim TotalCodesDeleted As Integer = 0
        Dim delQry As String 'Το query για να γίνει διαγραφή

        If SetupParamsGrid.RowCount > 0 AndAlso SetupParamsGrid.SelectedRows.Count > 0 Then

            If MsgBox("Θέλετε σίγουρα να διαγράψετε " & SetupParamsGrid.SelectedRows.Count &
                          " παραμέτρους; Η ενέργεια αυτή δεν μπορεί να αναιρεθεί.",
                      vbYesNo) = MsgBoxResult.Yes Then

                ' The IDs are read from the grid rows, and the grid is rebuilt only after the
                ' loop. This keeps the selection stable while the deletes run.
                For Each srw As DataGridViewRow In SetupParamsGrid.SelectedRows
                    delQry = "DELETE FROM `tblProductsGeneralSetupParams` WHERE `ID` = @spID LIMIT 1"
                    ResDel = myServ.ExecuteSqlCommand(delQry, myServ.GetParamArrayList("@spID", CStr(srw.Cells("ID").Value)), ms)
                    TotalCodesDeleted += ResDel
                Next

                MsgBox("Διαγράφηκαν συνολικά " & CStr(TotalCodesDeleted) & " κωδικοί.", MsgBoxStyle.Information)

                ' Επαναφόρτωση του grid
                LoadSetupParamsToGrid()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Any cell click loads that row's parameter into the edit panel. This replaces whatever was
    ''' typed there and sets the panel to edit mode.
    ''' </summary>
    Private Sub SetupParamsGrid_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles SetupParamsGrid.CellClick

        EditSetupParamBegin()

    End Sub

    ''' <summary>
    ''' Filters only the in-memory list, with the same expression as LoadSetupParamsToGrid, and
    ''' sends no query. Clear removes rows but keeps GridDataTable's columns, so the hidden ID and
    ''' IsEncrypted columns remain.
    ''' </summary>
    Private Sub SearchFilter_TextChanged(sender As Object, e As EventArgs) Handles SearchFilter.TextChanged
        If SearchFilter.Text = "" Then
            GridRows = ProductsGeneralSetupParamsDT.Select("[Όνομα Παραμέτρου] LIKE '*'")
        Else
            GridRows = ProductsGeneralSetupParamsDT.Select("[Όνομα Παραμέτρου] LIKE '*" & SearchFilter.Text.Replace("'", "''") & "*'")
        End If
        GridDataTable.Clear()

        Dim tdrw(ProductsGeneralSetupParamsDT.Columns.Count - 1) As Object
        For Each drw As DataRow In GridRows
            For i As Integer = 0 To ProductsGeneralSetupParamsDT.Columns.Count - 1
                tdrw(i) = drw(i)
            Next
            GridDataTable.Rows.Add(tdrw)
        Next

        SetupParamsGrid.DataSource = GridDataTable
        SetupParamsGrid.Update()

    End Sub

    Private Sub CheckSign_Click(sender As Object, e As EventArgs) Handles CheckSign.Click
        ' Only AvPrEditID is passed, and the result is shown as an information or critical message
        ' without changing anything on the form.
        If gpcTools.sT.IsAvailableProductsRecordSignOk(AvPrEditID) Then
            MsgBox("Η ψηφιακή υπογραφή του προϊόντος είναι έγκυρη.", MsgBoxStyle.Information)
        Else
            MsgBox("Η ψηφιακή υπογραφή του προϊόντος δεν είναι έγκυρη.", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Opens the product picker as a modal dialog. After it closes, if WhereProductsSelected is
    ''' set, the same grid selection is copied to each chosen product in turn. The dialog is
    ''' disposed only after its ProductsSelected list has been read.
    ''' </summary>
    Private Sub CopySetupParams_Click(sender As Object, e As EventArgs) Handles CopySetupParams.Click

        Dim pmtr As ProductMultiSelector

        pmtr = New ProductMultiSelector(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords)
        pmtr.ShowDialog()


        If pmtr.WhereProductsSelected Then
            For Each avprSelected As Integer In pmtr.ProductsSelected
                CopySelectedSetupParamsToProduct(avprSelected)
            Next
        End If
        pmtr.Dispose()

    End Sub

    ''' <summary>
    ''' Αντιγράφει τις επιλεγμένες παραμέτρους ενός προϊόντος σε ένα άλλο προϊόν
    ''' </summary>
    ''' <param name="ProductID">Το ID του προϊόντος στο οποίο θα αντιγραφούν</param>
    ''' <remarks></remarks>
    Private Sub CopySelectedSetupParamsToProduct(ProductID As Integer)
        ' Copies the selected grid rows to product ProductID, matching them by parameter name. A
        ' name that already exists there gets its value and IsEncrypted flag updated; a missing
        ' name is inserted. Grid values are the readable ones, so rows flagged IsEncrypted are
        ' passed through Enc.EncryptString again before writing.
        Dim ms As String = ""
        Dim qrs As String
        Dim TransitprID As Integer
        Dim TransitParamName As String
        Dim TransitParamValue As String
        Dim TransitIsEncrypted As Boolean
        Dim ResRes As Integer
        Dim SourceParamValue As String

        ' The loop walks the grid, not ProductsGeneralSetupParamsDT, so only rows visible under
        ' the current search filter and selected can be copied.
        For Each srw As DataGridViewRow In SetupParamsGrid.Rows
            If srw.Selected Then
                TransitprID = CInt(srw.Cells("ID").Value)
                TransitParamName = CStr(srw.Cells("Όνομα Παραμέτρου").Value)
                TransitParamValue = CStr(srw.Cells("Τιμή Παραμέτρου").Value)
                TransitIsEncrypted = CBool(srw.Cells("IsEncrypted").Value)

                ' Πρώτα διαβάζεται αν υπάρχει παράμετρος με το ίδιο όνομα στο επιλεγμένο προϊόν, έτσι ώστε να γίνει η δέουσα απόφαση
                ' για το αν θα πραγματοποιηθεί UPDATE ή CREATE
                qrs = "SELECT `ID` FROM `tblProductsGeneralSetupParams` WHERE `cboAvailableProductsID` = @prID AND `ParamName` = @paramName"

                Dim DestParamIDDT As DataTable
                ' The lookup is per target product and exact name. A Nothing result reports the
                ' error and moves on to the next selected row.
                DestParamIDDT = myServ.GetDataTable(qrs, myServ.GetParamArrayList("@prID", CStr(ProductID), "@paramName", TransitParamName), ms)

                If Not DestParamIDDT Is Nothing Then
                    Dim NewParamID As Integer
                    ' If the target has several rows with this name, only the first row returned
                    ' is updated.
                    If DestParamIDDT.Rows.Count > 0 Then

                        'Cache row
                        Dim rw As DataRow = DestParamIDDT.Rows(0)

                        ' search and update product param

                        qrs = "UPDATE `tblProductsGeneralSetupParams` SET `ParamValue` = @sourceParamValue, `IsEncrypted` = @isEncrypted WHERE `ID` = @paramID"
                        NewParamID = CInt(rw("ID"))

                        'set param value
                        If TransitIsEncrypted Then
                            SourceParamValue = Enc.EncryptString(TransitParamValue)
                        Else
                            SourceParamValue = TransitParamValue
                        End If

                        ' The update changes only ParamValue and IsEncrypted and keeps the
                        ' target's name and product. Exactly one changed row leads to signing that
                        ' existing ID; any other count shows a warning naming the parameter and
                        ' product.
                        ResRes = myServ.ExecuteSqlCommand(qrs, myServ.GetParamArrayList("@paramID", CStr(NewParamID), "@sourceParamValue", SourceParamValue, "@isEncrypted", sTools.mySQLServer.ConvertBooleanToMySqlValue(TransitIsEncrypted)), ms)
                        If ResRes = 1 Then
                            gpcTools.sT.SignGeneralSetupParamsRecord(NewParamID)
                        Else
                            MsgBox("Η παράμετρος " & TransitParamName & " δεν ήταν δυνατό να ενημερωθεί στο προϊόν με ID = " & CStr(ProductID), MsgBoxStyle.Exclamation)
                        End If

                    Else

                        ' Create product param
                        ' pn: Parameter Name 
                        ' pv: Parameter Value
                        qrs = "INSERT INTO `tblProductsGeneralSetupParams` (`cboAvailableProductsID`, `ParamName`, `ParamValue`, `IsEncrypted`, `Sign`) " &
                                " VALUES (@avprID, @pn, @pv, @isen, @sn)"

                        If TransitIsEncrypted Then
                            SourceParamValue = Enc.EncryptString(TransitParamValue)
                        Else
                            SourceParamValue = TransitParamValue
                        End If

                        ' New rows get an empty Sign at insert. A positive return is used as the
                        ' new row's ID for the signing call that follows.
                        ResRes = myServ.ExecuteSqlCommand(qrs, myServ.GetParamArrayList("@avprID", CStr(ProductID), "@pn", TransitParamName,
                                                                                            "@isen", sTools.mySQLServer.ConvertBooleanToMySqlValue(TransitIsEncrypted),
                                                                                            "@pv", SourceParamValue, "@sn", ""), ms, True)
                        If ResRes > 0 Then
                            gpcTools.sT.SignGeneralSetupParamsRecord(ResRes)
                        End If
                    End If
                Else
                    MsgBox("Σφάλμα κατά την ανάγνωση της παραμέτρου : " & ms, MsgBoxStyle.Exclamation)
                End If
            End If
        Next
    End Sub

End Class
