''' <summary>
''' Edits one row of the global product codes table, chosen by pcID, which the caller sets before
''' the form loads. On Load the row is fetched into a DataTable whose columns are bound to the
''' controls. The product combo is filled and selected by hand, and the centre and PC names are
''' looked up separately because they are display-only. Submitting writes the control values back
''' with a parameterised UPDATE and, when exactly one row is affected, re-signs the record and shows
''' the new Sign value. The signature is checked on load and on request, and closing the form
''' reactivates the owning manager window.
''' </summary>
Public Class pcEdit
    ''' <summary>
    ''' Zero means no record. Load reads this field, so it must be set after construction and before
    ''' the form is shown.
    ''' </summary>
    Public pcID As Integer = 0
    ''' <summary>
    ''' Holds the single fetched row that the control bindings point at. It stays Nothing when pcID
    ''' is not positive, and then submit skips AcceptChanges.
    ''' </summary>
    Dim pcDataTable As DataTable
    Private myServ As sTools.mySQLServer
    Private gpcmOwner As GlobalProductCodesManager

    Private Sub LoadProductCodeData()
        ' For pcID of zero or less, nothing is queried or bound and the form opens empty.
        If pcID > 0 Then
            'First check if signature is valid
            If (Not gpcTools.sT.IsGlobalProductCodeRecordSignOk(pcID)) Then
                ' The warning only informs. Loading continues so the data can still be inspected
                ' or saved again.
                MsgBox("Η ψηφιακή υπογραφή αυτού του κωδικού προϊόντος δεν είναι έγκυρη. Αυτό σημαίνει ότι τα δεδομένα που παρουσιάζονται εδώ δεν είναι τα ίδια με τα δεδομένα που περιέχει το πεδίο της ψηφιακής υπογραφής και ότι είτε ο κώδικας σε κάποιο σημείο του έχει πρόβλημα και έχει παράγει λάθος υπογραφή είτε κάποιος έχει αποκτήσει πρόσβαση στην βάση και προσπάθησε να αλλιώσει τα δεδομένα.", MsgBoxStyle.Critical)
            End If

            Dim mySQL As String
            Dim myErrorReport As String = ""
            pcDataTable = New DataTable
            mySQL = "SELECT * FROM `" & gpcTools.tblProductCodesGlobal & "` WHERE `ID` = @pcID LIMIT 1"
            ' The id is sent as a query parameter. On failure the table is Nothing or empty, and
            ' myErrorReport carries the text shown in the Else branch.
            pcDataTable = myServ.GetDataTable(mySQL, myServ.GetParamArrayList("@pcID", pcID.ToString()), myErrorReport)
            If pcDataTable IsNot Nothing AndAlso pcDataTable.Rows.Count > 0 Then
                ID.DataBindings.Add("Text", pcDataTable, "ID")
                ProductCode.DataBindings.Add("Text", pcDataTable, "ProductCode")
                mySQL = "SELECT `ID`, `ProductName` FROM `" & gpcTools.tblAvailableProducts & "` ORDER BY `ProductName`"
                gpcTools.PopulateComboBoxFromMYSQL(cboAvailableProductsID, gpcmOwner.myApp.mySQLServerHost, gpcmOwner.myApp.mySQLUsers, gpcmOwner.myApp.mySQLUsersPasswords, sTools.mySQLServer.mySQLServers.Server1, mySQL, "ProductName", "ID")
                ' The combo is selected by the stored key rather than bound, so it must be
                ' populated first or the value has nothing to match.
                cboAvailableProductsID.SelectedValue = pcDataTable.Rows(0).Item("cboAvailableProductsID")
                ' The centre name lookup that follows converts this bound text with Val and Int,
                ' so non-numeric text becomes 0.
                cboKentroID.DataBindings.Add("Text", pcDataTable, "cboKentroID")
                'Get the KentroName manually from the database
                KentroName.Text = gpcTools.GetKentroNameFromID(gpcmOwner.myApp.mySQLServerHost, gpcmOwner.myApp.mySQLUsers, gpcmOwner.myApp.mySQLUsersPasswords, sTools.mySQLServer.mySQLServers.Server1, Int(Val(cboKentroID.Text)))

                cboPCsRecordedID.DataBindings.Add("Text", pcDataTable, "cboPCsRecordedID")
                'Get the name manually from the database since this is a display only field....
                Dim mytb As New DataTable
                mySQL = "SELECT `PCName` FROM `" & gpcTools.tblPCsRecorded & "` WHERE `ID` = @pcrID"
                ' The PC id is read from the fetched row itself rather than from the bound
                ' control.
                mytb = myServ.GetDataTable(mySQL, myServ.GetParamArrayList("@pcrID", pcDataTable.Rows(0).Item("cboPCsRecordedID").ToString()), myErrorReport)
                ' Nothing means the query failed, which is reported. An empty table means no PC
                ' matches. Both cases leave a placeholder text in PCName.
                If mytb IsNot Nothing Then
                    If (mytb.Rows.Count > 0) Then
                        PCName.Text = mytb.Rows(0).Item("PCName")
                    Else
                        PCName.Text = "Δεν ήταν δυνατό να βρεθεί το όνομα του υπολογιστή"
                    End If
                Else
                    MsgBox("Σφάλμα στην εύρεση του ονόματος του υπολογιστή : " & myErrorReport, MsgBoxStyle.Exclamation)
                    PCName.Text = "Σφάλμα στην εύρεση του ονόματος του υπολογιστή"
                End If
                ' The remaining columns bind directly to each control's value property, so
                ' Validate on submit writes edits back into pcDataTable.
                CreationDate.DataBindings.Add("Value", pcDataTable, "CreationDate")
                ExpireDate.DataBindings.Add("Value", pcDataTable, "ExpireDate")
                Suspended.DataBindings.Add("Checked", pcDataTable, "Suspended")
                KBToDownloadAllowed.DataBindings.Add("Value", pcDataTable, "KBToDownloadAllowed")
                HoursLimit.DataBindings.Add("Value", pcDataTable, "HoursLimit")
                Sign.DataBindings.Add("Text", pcDataTable, "Sign")

            Else
                MsgBox("Σφάλμα στην εύρεση της εγγραφής του κωδικού με ID = " & pcID & " : " & myErrorReport, MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    Private Sub pcEdit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Returns focus to the manager window passed to the constructor.
        gpcmOwner.Activate()
    End Sub

    Private Sub pcEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadProductCodeData()
    End Sub

    Private Sub SubmitChanges_Click(sender As Object, e As EventArgs) Handles SubmitChanges.Click
        ' Validate pushes pending control edits through the bindings. The UPDATE below still reads
        ' its values from the controls, not from the table.
        Me.Validate()
        If pcDataTable IsNot Nothing Then pcDataTable.AcceptChanges()
        'Save changes to database
        Dim mySQL As String
        Dim myErrorReport As String = ""

        Try
            ' The ID filter with LIMIT 1 means exactly one affected row counts as success.
            mySQL = "UPDATE `" & gpcTools.tblProductCodesGlobal & "` SET `ProductCode` = @PrC, `cboAvailableProductsID` = @avprID, `cboKentroID` = @kID, `CreationDate` = @CrDate, `ExpireDate` = @ExDate, `Suspended` = @Sp, `KBToDownloadAllowed` = @KBToDownloadAllowed, `HoursLimit` = @hourslimit WHERE (`ID` = @pcID) LIMIT 1"
            ' Each date picker's text is parsed and sent back in yyyy-MM-dd form. HoursLimit is
            ' truncated by Int, so 7.9 is sent as 7.
            Dim numRows As Long = myServ.ExecuteSqlCommand(mySQL, myServ.GetParamArrayList(
                                 "@PrC", ProductCode.Text,
                                 "@avprID", cboAvailableProductsID.SelectedValue,
                                 "@kID", cboKentroID.Text,
                                 "@CrDate", Date.Parse(CreationDate.Text).ToString("yyyy-MM-dd"),
                                 "@ExDate", Date.Parse(ExpireDate.Text).ToString("yyyy-MM-dd"),
                                 "@Sp", sTools.mySQLServer.ConvertBooleanToMySqlValue(Suspended.Checked),
                                 "@KBToDownloadAllowed", KBToDownloadAllowed.Value,
                                 "@hourslimit", Int(HoursLimit.Value),
                                 "@pcID", ID.Text
                                ), myErrorReport)
            ' Signing happens only after a one-row update, so the stored signature matches the new
            ' values. The centre name and Sign are then re-read because the bindings do not
            ' refresh them.
            If numRows = 1 Then
                'Sign record
                gpcTools.sT.SignGlobalProductCodeRecord(pcID)
                'Get the KentroName manually from the database
                KentroName.Text = gpcTools.GetKentroNameFromID(gpcmOwner.myApp.mySQLServerHost, gpcmOwner.myApp.mySQLUsers, gpcmOwner.myApp.mySQLUsersPasswords, sTools.mySQLServer.mySQLServers.Server1, Int(Val(cboKentroID.Text)))
                ' Shows the newly stored signature read back from the Sign column.
                Sign.Text = gpcTools.sT.GetSignField(gpcTools.tblProductCodesGlobal, pcID, "Sign")
                MsgBox("Η ενημέρωση των αλλαγών έγινε με επιτυχία.", MsgBoxStyle.Information)
            ElseIf myErrorReport <> "" Then
                ' Reached when the row count is not one and the server layer reported an error.
                MsgBox("Δεν ήταν δυνατό να γίνει η ενημέρωση του κωδικού, δημιουργήθηκε το παρακάτω σφάλμα : " & myErrorReport, MsgBoxStyle.Exclamation)
            Else
                ' Reached when the row count is not one but no error text was produced.
                MsgBox("Παρόλο που δεν δημιουργήθκε κάποιο σφάλμα φαίνεται ότι η ενημέρωση της εγγραφής δεν έγινε.", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            ' Catches Date.Parse failures on the picker text as well as exceptions thrown by the
            ' command call.
            MsgBox("Δεν ήταν δυνατό να γίνει η ενημέρωση του κωδικού, δημιουργήθηκε το παρακάτω σφάλμα : " & ex.Message)
        End Try

    End Sub

    Private Sub SignCheck_Click(sender As Object, e As EventArgs) Handles SignCheck.Click
        ' Checks the stored record against its signature on request, for example after a save.
        If gpcTools.sT.IsGlobalProductCodeRecordSignOk(pcID) Then
            MsgBox("Η ψηφιακή υπογραφή του κωδικού είναι έγκυρη.", MsgBoxStyle.Information)
        Else
            MsgBox("Η ψηφιακή υπογραφή του κωδικού δεν είναι έγκυρη.", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' The owner supplies the connection settings used here and by the name lookups, and it is
    ''' reactivated when this form closes.
    ''' </summary>
    Public Sub New(ByVal gpcmOwner As GlobalProductCodesManager)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.gpcmOwner = gpcmOwner
        ' One connection object per form, reused by the load and submit queries.
        Me.myServ = New sTools.mySQLServer(Me.gpcmOwner.myApp.mySQLServerHost, Me.gpcmOwner.myApp.mySQLUsers, Me.gpcmOwner.myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.Server1, Me.gpcmOwner.myApp.DebugMode)

    End Sub
End Class
