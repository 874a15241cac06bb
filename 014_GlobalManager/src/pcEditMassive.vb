' Lets the user change selected fields on many product code records at once and then re-sign each
' changed record. The caller fills the public Codes table before the form loads. SetupForm uses it
' to list the codes, and SubmitChanges_Click uses it to build the WHERE clause. Each "Update…"
' checkbox enables its editor and also decides whether that column enters the UPDATE statement.
' The user gets a single summary message covering both the update and the signing.
Imports MySql.Data.MySqlClient
Imports sTools


Public Class pcEditMassive

    ''' <summary>
    ''' Each entry's Key.value is read as the record ID and converted to Long, and Value.value is
    ''' the text shown in the list. It must be filled before Load, because SetupForm iterates it.
    ''' </summary>
    Public Codes As Hashtable
    Private pcmySQLDataAdapter As MySqlDataAdapter
    Private myServer As mySQLServer
    ''' <summary>
    ''' Converts the date pickers' values into the MySQL form passed as query parameters.
    ''' </summary>
    Private onDT As onlineDateTime
    Private gpcmOwner As GlobalProductCodesManager

    Private Sub SetupForm()
        Dim mySQLQuery As String

        'Populate products combo
        mySQLQuery = "SELECT `ID`, `ProductName` FROM `" & gpcTools.tblAvailableProducts & "` ORDER BY `ProductName`"
        ' The combo displays product names but carries IDs, so SelectedValue later supplies
        ' @cboAvailableProductsID.
        gpcTools.PopulateComboBoxFromMYSQL(cboAvailableProductsID, gpcmOwner.myApp.mySQLServerHost, gpcmOwner.myApp.mySQLUsers, gpcmOwner.myApp.mySQLUsersPasswords, mySQLServer.mySQLServers.mySQL_Online, mySQLQuery, "ProductName", "ID")

        'Set initial creation and expire dates
        CreationDate.Value = Today
        ' The default expiry is one year after today, for example a form opened on 10 March
        ' expires on 10 March of the next year.
        ExpireDate.Value = DateAdd(DateInterval.Year, 1, Today)

        KBToDownloadAllowed.Value = 1
        HoursLimit.Value = -1

        'List codes to be updated
        For Each kvp As DictionaryEntry In Codes
            CodesListBox.Items.Add(kvp.Value.value)
        Next

    End Sub

    ''' <summary>
    ''' Keeps the owner so the owner can be reactivated on close. The connection object is built
    ''' once here and reused by every submit.
    ''' </summary>
    Public Sub New(ByVal gpcmOwner As GlobalProductCodesManager)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.gpcmOwner = gpcmOwner
        myServer = New mySQLServer(Me.gpcmOwner.myApp.mySQLServerHost, Me.gpcmOwner.myApp.mySQLUsers, Me.gpcmOwner.myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.mySQL_Online, False)
        onDT = New onlineDateTime

    End Sub

    ''' <summary>
    ''' Hands focus back to the owning manager window.
    ''' </summary>
    Private Sub pcEdit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        gpcmOwner.Activate()
    End Sub

    Private Sub pcEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetupForm()
    End Sub

    Private Sub SubmitChanges_Click(sender As Object, e As EventArgs) Handles SubmitChanges.Click
        Dim mySQLQuery As String, ErrMessage As String
        Dim updateFieldsCount As Integer
        Dim lRowsAffected As Integer

        ErrMessage = ""
        updateFieldsCount = 0

        ' Runs pending control validation so the editors' current values are the ones read below.
        Me.Validate()

        Try


            mySQLQuery = "UPDATE  `" & gpcTools.tblProductCodesGlobal & "`  " & "SET "
            If UpdateProduct.Checked Then
                mySQLQuery = mySQLQuery & "`cboAvailableProductsID` = @cboAvailableProductsID, "
                updateFieldsCount += 1
            End If

            If UpdateIDKentrou.Checked Then
                mySQLQuery = mySQLQuery & " `cboKentroID` = @cboKentroID, "
                updateFieldsCount += 1
            End If

            If UpdateCreationDate.Checked Then
                mySQLQuery = mySQLQuery & "`CreationDate` = @CreationDate, "
                updateFieldsCount += 1
            End If

            If UpdateExpireDate.Checked Then
                mySQLQuery = mySQLQuery & "`ExpireDate` = @ExpireDate, "
                updateFieldsCount += 1
            End If

            If UpdateSuspended.Checked Then
                mySQLQuery = mySQLQuery & "`Suspended` = @Suspended, "
                updateFieldsCount += 1
            End If

            If UpdateKB.Checked Then
                mySQLQuery = mySQLQuery & "`KBToDownloadAllowed` = @KBToDownloadAllowed, "
                updateFieldsCount += 1
            End If

            If UpdateHourLimit.Checked Then
                mySQLQuery = mySQLQuery & "`HoursLimit` = @HoursLimit, "
                updateFieldsCount += 1
            End If

            ' With no checkbox ticked, the statement would be just "UPDATE … SET ", so nothing is
            ' sent.
            If updateFieldsCount > 0 Then
                ' Removes the trailing ", " left by the last SET clause. For example, "SET
                ' `HoursLimit` = @HoursLimit, " becomes "SET `HoursLimit` = @HoursLimit ".
                mySQLQuery = mySQLQuery.Substring(0, mySQLQuery.Length - 2) & " "

                mySQLQuery = mySQLQuery & "WHERE "
                For Each kvp As DictionaryEntry In Codes
                    ' CLng forces each key to a whole number before it is concatenated into the
                    ' SQL text.
                    mySQLQuery = mySQLQuery & " `ID` = " & CLng(kvp.Key.value) & " OR"
                Next
                ' Drops the final " OR". For IDs 5 and 9 this gives "WHERE  `ID` = 5 OR `ID` = 9".
                mySQLQuery = mySQLQuery.Substring(0, mySQLQuery.Length - 3)

                ' The same seven parameters are supplied whatever was ticked. Only placeholders
                ' present in the built statement refer to them.
                lRowsAffected = myServer.ExecuteSqlCommand(mySQLQuery, myServer.GetParamArrayList("@cboAvailableProductsID", cboAvailableProductsID.SelectedValue, "@cboKentroID", cboKentroID.Text, "@CreationDate", onDT.ConvertDateTimeToMySQL(CreationDate.Value), "@ExpireDate", onDT.ConvertDateTimeToMySQL(ExpireDate.Value), "@Suspended", CInt(Suspended.Checked), "@KBToDownloadAllowed", KBToDownloadAllowed.Value, "@HoursLimit", HoursLimit.Value), ErrMessage)
                ' Signing runs only when every selected record was updated. Otherwise the message
                ' reports the shortfall and that the updated rows are left unsigned.
                If lRowsAffected = Codes.Count Then
                    'Apply digital signature to all affected rows
                    For Each kvp As DictionaryEntry In Codes
                        ' From here lRowsAffected counts records still unsigned. Starting at
                        ' Codes.Count, each successful signature subtracts one, so 3 codes with 2
                        ' signed leave 1 to report.
                        If gpcTools.sT.SignGlobalProductCodeRecord(kvp.Key.value) = True Then
                            lRowsAffected -= 1
                        End If
                    Next

                    If lRowsAffected = 0 Then
                        MsgBox("Όλοι οι κωδικοί που επιλέξατε ενημερώθηκαν σωστά.", vbInformation)
                    Else
                        MsgBox("Οι κωδικοί ενημερώθηκαν σωστά αλλά " & lRowsAffected & " κωδικοί δεν έχουν λάβει την σωστή ψηφιακή υπογραφή.", vbExclamation)
                    End If
                Else
                    MsgBox("Ενημερώθηκαν μόνο " & lRowsAffected & " κωδικοί από τους " & Codes.Count & " που είχαν επιλεχθεί. Γι' αυτούς που ενημερώθηκαν δεν έχει τεθεί η ψηφιακή υπογραφή στην σωστή τιμή." & If(String.IsNullOrEmpty(ErrMessage), "", vbCrLf & ErrMessage), vbExclamation)
                End If
            Else
                MsgBox("Πρέπει να ενεργοποιήσετε τουλάχιστον ένα πεδίο. Δεν εφαρμόστηκε καμία αλλαγή.", vbInformation)
            End If

        Catch ex As Exception
            ' Any exception during query building, execution or signing ends the submit here with
            ' its message. Records already updated are not rolled back by this code.
            MsgBox("Δεν ήταν δυνατό να γίνει η ενημέρωση των κωδικών, δημιουργήθηκε το παρακάτω σφάλμα : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each checkbox handler below only toggles its editor. The same Checked state is what
    ''' SubmitChanges_Click reads when it builds the SET list.
    ''' </summary>
    Private Sub UpdateProduct_CheckedChanged(sender As Object, e As EventArgs) Handles UpdateProduct.CheckedChanged
        cboAvailableProductsID.Enabled = UpdateProduct.Checked
    End Sub

    Private Sub UpdateIDKentrou_CheckedChanged(sender As Object, e As EventArgs) Handles UpdateIDKentrou.CheckedChanged
        cboKentroID.Enabled = UpdateIDKentrou.Checked
    End Sub

    Private Sub UpdateCreationDate_CheckedChanged(sender As Object, e As EventArgs) Handles UpdateCreationDate.CheckedChanged
        CreationDate.Enabled = UpdateCreationDate.Checked
    End Sub

    Private Sub UpdateExpireDate_CheckedChanged(sender As Object, e As EventArgs) Handles UpdateExpireDate.CheckedChanged
        ExpireDate.Enabled = UpdateExpireDate.Checked
        ' The fixed-date button is usable only while the expiry date is being updated.
        AoristouButton.Enabled = UpdateExpireDate.Checked
    End Sub

    Private Sub UpdateSuspended_CheckedChanged(sender As Object, e As EventArgs) Handles UpdateSuspended.CheckedChanged
        Suspended.Enabled = UpdateSuspended.Checked
    End Sub

    Private Sub UpdateKB_CheckedChanged(sender As Object, e As EventArgs) Handles UpdateKB.CheckedChanged
        KBToDownloadAllowed.Enabled = UpdateKB.Checked
    End Sub

    Private Sub UpdateHourLimit_CheckedChanged(sender As Object, e As EventArgs) Handles UpdateHourLimit.CheckedChanged
        HoursLimit.Enabled = UpdateHourLimit.Checked
    End Sub

    Private Sub AoristouButton_Click(sender As Object, e As EventArgs) Handles AoristouButton.Click
        'Defined as 31/12/2099
        ExpireDate.Value = New Date(2099, 12, 31)
    End Sub
End Class
