' Shows the available products table in a grid and lets the user create, edit, delete and copy
' products. Every database call builds a new mySQLServer from the host, user and password strings
' given to the constructor. LoadAvailableProductsToGrid is the only code that fills the grid; it
' runs on load, on refresh, after the delete loop and after a copy that inserted a row. Create and
' edit hand the same connection strings to an AvPrEditCreate form. Copying inserts a provisional
' row, renames it using its new ID, signs it through gpcTools.sT, then duplicates and signs its
' setup params one by one.
Imports sTools

Public Class AvailableProductsManager
    ''' <summary>
    ''' Connection settings kept for the form's lifetime; each query method and each AvPrEditCreate
    ''' form opened from here builds its own server object from these three values.
    ''' </summary>
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)
        InitializeComponent() 'This method required by Form 
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
    End Sub

    ''' <summary>
    ''' Edits the row under the grid's CurrentRow, not every selected row, and does nothing when the
    ''' grid is empty or nothing is selected.
    ''' </summary>
    Private Sub EditAvPrBegin()
        If AvPrGrid.RowCount > 0 AndAlso AvPrGrid.SelectedRows.Count > 0 Then
            Dim AvailableProductsEditor As New AvPrEditCreate(mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
            AvailableProductsEditor.FormProductMode = AvPrEditCreate.FormUseModes.EditMode
            AvailableProductsEditor.AvPrEditID = CInt(AvPrGrid.CurrentRow.Cells("ID").Value)
            ' Show returns immediately, so this form does not reload after the editor saves; the
            ' user must press RefreshGrid to see changes.
            AvailableProductsEditor.Show()
        End If
    End Sub

    Private Sub LoadAvailableProductsToGrid()
        Dim AvailableProductsTable As DataTable
        ' A new server object is made for this one load rather than shared with the other
        ' handlers.
        Dim STRmySQLServer As New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.MainServer, False)
        Dim ErrMSG As String = ""

        ' Sorting by ProductName keeps the grid alphabetical after each reload.
        Dim SQ4 As String = "SELECT `ID`, `ProductName`, `ProductType`, `ProductPlatform` FROM `garnero_athina`.`tblAvailableProducts` ORDER BY ProductName ASC"
        ' A Nothing table means the query failed, and ErrMSG then carries the reason shown in the
        ' else branch.
        AvailableProductsTable = STRmySQLServer.GetDataTable(SQ4, Nothing, ErrMSG)
        If Not AvailableProductsTable Is Nothing Then
            ' The column is renamed to a Greek caption for display, and DeleteAvPr_Click reads the
            ' product name back by that caption, so both strings must be changed together.
            AvailableProductsTable.Columns("ProductName").ColumnName = "Όνομα Προϊόντος"
            AvPrGrid.DataSource = AvailableProductsTable
            AvPrGrid.AllowUserToAddRows = False
            AvPrGrid.AllowUserToDeleteRows = False
            AvPrGrid.AutoResizeColumns()
            AvPrGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            ' The label shows how many rows the grid now holds, so it is refreshed on every
            ' reload.
            AvPrViewed.Text = "Προϊόντα που εμφανίζονται : " & AvPrGrid.RowCount
        Else
            MsgBox("LoadAvailableProductsToGrid : " & ErrMSG, MsgBoxStyle.Exclamation)
        End If
    End Sub


    Private Sub AvailableProductsManager_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Returns focus to MenuForm when this window closes.
        MenuForm.Activate()
    End Sub

    Private Sub AvailableProductsManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadAvailableProductsToGrid()
    End Sub

    Private Sub EditAvPr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAvPr.Click
        EditAvPrBegin()
    End Sub

    Private Sub CreateAvPr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateAvPr.Click
        Dim AvailableProductsEditor As New AvPrEditCreate(mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
        AvailableProductsEditor.FormProductMode = AvPrEditCreate.FormUseModes.CreateMode
        ' Create mode has no existing record, so -1 is passed as the ID to edit.
        AvailableProductsEditor.AvPrEditID = -1
        AvailableProductsEditor.Show()
    End Sub

    Private Sub RefreshGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshGrid.Click
        LoadAvailableProductsToGrid()
    End Sub
    Private Sub DeleteAvailableProduct(ByVal avprID As Integer)

    End Sub
    Private Sub DeleteAvPr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteAvPr.Click
        Dim dialogResult As MsgBoxResult
        Dim selectedAvPrID As Integer
        Dim codes2deleteCount As Integer
        Dim setupParams2deleteCount As Integer
        Dim SQs As String

        ' First confirmation, covering all selected rows; if it is refused, nothing is deleted and
        ' the grid is not reloaded.
        dialogResult = MsgBox("Η διαγραφή ενός προϊόντος θα διαγράψει όλους τους κωδικούς που είναι συσχετισμένοι με το προϊόν, τα στατιστικά των κωδικών αυτών αλλά και τις παραμέτρους του συγκεκριμένου προϊόντος. Θέλετε να συνεχίσετε;", MsgBoxStyle.YesNo)

        If dialogResult = MsgBoxResult.Yes Then
            'Check if selected AvPr has attached codes
            For Each sRow As DataGridViewRow In AvPrGrid.SelectedRows
                selectedAvPrID = CInt(sRow.Cells("ID").Value)
                codes2deleteCount = GetAvailableProductCodesCount(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, mySQLServer.mySQLServers.MainServer, selectedAvPrID)
                setupParams2deleteCount = GetAvailableProductSetupParamsCount(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, mySQLServer.mySQLServers.MainServer, selectedAvPrID)
                ' A second confirmation is asked only when the product has codes or setup params;
                ' for example 3 codes and 0 params still asks, while 0 and 0 deletes without
                ' asking again.
                If codes2deleteCount > 0 Or setupParams2deleteCount > 0 Then
                    dialogResult = MsgBox("Το προϊόν " & sRow.Cells("Όνομα προϊόντος").Value & " είναι συνδεδεμένο με " & codes2deleteCount & " κωδικούς και περιέχει " & setupParams2deleteCount & " παραμέτρους. Όλες αυτές οι εγγραφές θα διαγραφούν. Θέλετε να προχωρήσετε;", MsgBoxStyle.YesNo)
                Else
                    ' Resetting dialogResult here is needed because the variable is reused across
                    ' loop passes and still holds the previous row's answer.
                    dialogResult = MsgBoxResult.Yes
                End If

                If dialogResult = MsgBoxResult.Yes Then
                    'Delete selected AvPr with its subordinate codes
                    Dim deletionResult As Integer
                    Dim STRmySQLServer As New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.MainServer, False)
                    Dim ErrMSG As String = ""

                    ' Two statements run together: the first deletes the product's codes along
                    ' with their statistics and concurrent code rows, and the LEFT JOINs let codes
                    ' without such rows be deleted too; the second deletes the product row and its
                    ' general setup params the same way.
                    SQs = "DELETE pc, pcs, cpc FROM tblProductCodesGlobal AS pc LEFT JOIN tblProductCodesStatistics AS pcs ON pc.id = pcs.cboProductCodesGlobalID LEFT JOIN tblConcurrentProductCodes AS cpc ON pc.id = cpc.cboProductCodesGlobalID WHERE pc.cboAvailableProductsID = @avprID; DELETE av, gsp FROM tblAvailableProducts AS av LEFT JOIN tblProductsGeneralSetupParams AS gsp ON av.id = gsp.cboAvailableProductsID WHERE av.id = @avprID;"

                    ' Only @avprID is bound, to the selected row's ID; the result is taken as the
                    ' total count of affected rows across all tables.
                    deletionResult = STRmySQLServer.ExecuteSqlCommand(SQs, STRmySQLServer.GetParamArrayList("@avprID", CStr(selectedAvPrID), "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""), ErrMSG)
                    ' Zero affected rows is reported as a failure together with ErrMSG.
                    If deletionResult > 0 Then
                        MsgBox("Διαγράφτηκαν συνολικά " & CStr(deletionResult) & " εγγραφές απ' όλους τους εμπλεκόμενους πίνακες.", MsgBoxStyle.Information)
                    Else
                        MsgBox("Δεν έγινε καμία διαγραφή : " & ErrMSG, MsgBoxStyle.Exclamation)
                    End If
                End If
            Next
            ' One reload after the loop so the grid reflects every deletion at once.
            LoadAvailableProductsToGrid()
        End If
    End Sub

    Private Sub AvPrGrid_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles AvPrGrid.CellMouseDoubleClick
        EditAvPrBegin()
    End Sub

    Private Sub ProduceCopyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProduceCopyButton.Click
        ' Like editing, copying uses CurrentRow and needs at least one selected row.
        If AvPrGrid.RowCount > 0 AndAlso AvPrGrid.SelectedRows.Count > 0 Then
            ProduceProductCopy(CInt(AvPrGrid.CurrentRow.Cells("ID").Value))
        End If
    End Sub

    Private Sub ProduceProductCopy(ByVal AvPrID As Integer)
        ' Despite its name, this counter grows on each successful param signing and is compared
        ' with setupParamsCount at the end.
        Dim AssociationsCountError As Integer = 0
        Dim setupParamsCount As Integer = 0
        Dim ErrMSG As String = ""
        Dim SQs As String
        Dim NewProductID As Integer
        Dim NewProductName As String = ""
        ' Set once the new product row exists, so the grid is reloaded even when a later step
        ' fails.
        Dim NewProductCreated As Boolean = False
        Dim SelectedAvPrTable As DataTable
        Dim SelectedAvPrRow As DataRow
        Dim SetupParamsTable As DataTable

        Dim STRmySQLServer As New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.MainServer, False)
        SQs = "SELECT * FROM `" & gpcTools.tblAvailableProducts & "` WHERE `ID` = @avprid"
        SelectedAvPrTable = STRmySQLServer.GetDataTable(SQs, STRmySQLServer.GetParamArrayList("@avprid", CStr(AvPrID)), ErrMSG)

        ' Continues only when the source product was found; an empty table means the ID no longer
        ' exists.
        If Not SelectedAvPrTable Is Nothing AndAlso SelectedAvPrTable.Rows.Count > 0 Then
            SelectedAvPrRow = SelectedAvPrTable.Rows(0)
            SQs = "INSERT INTO `" & gpcTools.tblAvailableProducts & "` (`ProductName`, `ProductType`, `ProductPlatform`, `ComputerTraining`, `Sign`) VALUES (@prname, @prtype, @prplat, @prct, 'Temp')"

            NewProductName = CStr(SelectedAvPrRow.Item("ProductName"))
            ' The copy is first saved as the name plus "-Temp" with Sign set to 'Temp', and the
            ' positive result is treated as the new row's ID; for source "Alpha" this inserts
            ' "Alpha-Temp".
            NewProductID = STRmySQLServer.ExecuteSqlCommand(SQs, STRmySQLServer.GetParamArrayList("@prname", CStr(SelectedAvPrRow.Item("ProductName") & "-Temp"), "@prtype", CStr(SelectedAvPrRow.Item("ProductType")), "@prplat", CStr(SelectedAvPrRow.Item("ProductPlatform")), "@prct", CStr(SelectedAvPrRow.Item("ComputerTraining"))), ErrMSG, True, Nothing, Nothing)
            If NewProductID > 0 Then
                NewProductCreated = True
                ' The final name contains the new ID, so it can be set only after the insert; with
                ' ID 57 the row becomes "Alpha [Αντίγραφο 57 ]".
                SQs = "UPDATE `" & gpcTools.tblAvailableProducts & "` SET `ProductName` = @newprname WHERE `ID` = @newprid LIMIT 1"
                ' Exactly one updated row counts as success, matching the LIMIT 1.
                If STRmySQLServer.ExecuteSqlCommand(SQs, STRmySQLServer.GetParamArrayList("@newprname", NewProductName & " [Αντίγραφο " & CStr(NewProductID) & " ]", "@newprid", CStr(NewProductID)), ErrMSG) = 1 Then
                    ' The product row is signed only after its final name is in place.
                    If gpcTools.sT.SignAvailableProductsRecord(NewProductID) Then
                        ' Copies every setup param of the source to the new product in one INSERT
                        ' ... SELECT, marking each with Sign 'Temp'; the returned row count
                        ' becomes setupParamsCount.
                        SQs = "INSERT INTO `" & gpcTools.tblProductsGeneralSetupParams & "` (`cboAvailableProductsID`, `ParamName`, `ParamValue`, `IsEncrypted`, `Sign`) SELECT @newprid, `ParamName`, `ParamValue`, `IsEncrypted`, 'Temp' FROM `" & gpcTools.tblProductsGeneralSetupParams & "` WHERE `cboAvailableProductsID` = @avprid"
                        setupParamsCount = STRmySQLServer.ExecuteSqlCommand(SQs, STRmySQLServer.GetParamArrayList("@newprid", CStr(NewProductID), "@avprid", CStr(AvPrID)), ErrMSG)
                        If setupParamsCount > 0 Then
                            ' The new params' IDs are read back because each one must be signed
                            ' separately.
                            SQs = "SELECT `ID` FROM `" & gpcTools.tblProductsGeneralSetupParams & "` WHERE `cboAvailableProductsID` = @newprid"
                            SetupParamsTable = STRmySQLServer.GetDataTable(SQs, STRmySQLServer.GetParamArrayList("@newprid", CStr(NewProductID)), ErrMSG)
                            If Not SetupParamsTable Is Nothing Then
                                If SetupParamsTable.Rows.Count > 0 Then
                                    CopyProgress.Visible = True
                                    CopyProgress.Minimum = 0
                                    ' The progress bar runs from 0 to the number of copied params,
                                    ' one step per signing attempt.
                                    CopyProgress.Maximum = setupParamsCount
                                    CopyProgress.Value = 0

                                    For Each SelectedSetupParamRow As DataRow In SetupParamsTable.Rows
                                        ' A failed signing is not counted but the loop goes on, so
                                        ' the summary can report how many of the params were
                                        ' signed.
                                        If gpcTools.sT.SignGeneralSetupParamsRecord(CLng(SelectedSetupParamRow.Item("ID"))) Then AssociationsCountError += 1
                                        CopyProgress.Value += 1
                                        CopyProgress.Update()
                                        Me.Update()
                                        ' DoEvents lets the window repaint and handle input while
                                        ' the params are being signed.
                                        Windows.Forms.Application.DoEvents()
                                    Next

                                    CopyProgress.Visible = False
                                    ' Full success only when every copied param was signed; for
                                    ' example 8 signed of 10 shows the partial warning.
                                    If AssociationsCountError = setupParamsCount Then
                                        MsgBox("Το αντίγραφο δημιουργήθηκε μαζί με όλες τις παραμέτρους του.", MsgBoxStyle.Information)
                                    Else
                                        MsgBox("Το αντίγραφο δημιουργήθηκε αλλά μόνο " & CStr(AssociationsCountError) & " από τις " & CStr(setupParamsCount) & " παραμέτρους του υπογράφηκαν ψηφιακά", MsgBoxStyle.Exclamation)
                                    End If
                                Else
                                    MsgBox("Παρόλο που δημιουργήθηκαν οι Setup Params του αντιγράφου δεν ήταν δυνατό να επιλεχθούν ώστε να υπογραφούν ψηφιακά.", MsgBoxStyle.Exclamation)
                                End If
                            Else
                                MsgBox("Σφάλμα κατά την ανάγνωση των παραμέτρων του αντιγράφου. Οι εγγραφές αυτές έμειναν χωρίς ψηφιακή υπογραφή : " & ErrMSG, MsgBoxStyle.Exclamation)
                            End If
                        Else
                            ' Zero copied params can mean either that the source had none or that
                            ' the insert failed, so the message covers both.
                            MsgBox("Το αντίγραφο το προϊόντος δημιουργήθηκε αλλά δεν δημιουργήθηκαν καθόλου Setup Params είτε γιατί δεν υπήρχαν ούτε στο αυθεντικό είτε γιατί υπήρξε κάποιο σφάλμα.", MsgBoxStyle.Information)
                        End If
                    Else
                        MsgBox("Δεν ήταν δυνατό να υπογραφεί ψηφιακά το αντίγραφο του προϊόντος.", MsgBoxStyle.Exclamation)
                    End If
                Else
                    MsgBox("Δεν ήταν δυνατό να αλλαχτεί το όνομα του προϊόντος στον πίνακα " & gpcTools.tblAvailableProducts, MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox("Δεν ήταν δυνατό να εισαχθεί μια νέα εγγραφή στον πίνακα " & gpcTools.tblAvailableProducts, MsgBoxStyle.Exclamation)
            End If
        Else
            MsgBox("Το προϊόν με ID = " & CStr(AvPrID) & " δεν υπάρχει στον πίνακα " & gpcTools.tblAvailableProducts, MsgBoxStyle.Exclamation)
        End If

        ' Reloads only if a new row was inserted, whether or not the later steps succeeded.
        If NewProductCreated Then LoadAvailableProductsToGrid()
    End Sub
End Class
