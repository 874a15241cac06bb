' Applies the same field changes to a batch of selected users in one UPDATE on tblUsers, and can
' then push a new expiry date to matching product codes. The caller passes the selected users and
' product codes as hashtables along with connection settings. The constructor creates the database
' helper, and the Load handler fills the list and creates the encryptor and codes manager that
' ApplyChanges later needs. Each editable field has a checkbox that enables its editor, and
' ApplyChanges includes a column group only when that checkbox is ticked. The integer returned by
' the UPDATE call is compared with the number of selected users before any product code is
' touched.
Imports sTools

Public Class MassEditUsernames
    ''' <summary>
    ''' Keys are the grid's RealID cells, whose .Value is used in the WHERE clause; each value's
    ''' .Value is the name shown in the list.
    ''' </summary>
    Public UserNames As Hashtable
    ''' <summary>
    ''' Each value's .value is a product code; these are used only when the expiry date is changed
    ''' and the update result matches the selection size.
    ''' </summary>
    Public ProductCodes As Hashtable
    ''' <summary>
    ''' Built in the constructor, so it exists before Load runs; it is used both for the batch
    ''' UPDATE and for looking up product code IDs.
    ''' </summary>
    Private myS As mySQLServer
    Private onDT As onlineDateTime
    Private Enc As Encrypt
    Private cManager As cTools.CodesManager
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    Public Sub New(ByVal UserNames As Hashtable, ByVal ProductCodes As Hashtable, ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)
        Me.InitializeComponent()
        Me.UserNames = UserNames
        Me.ProductCodes = ProductCodes
        ' Add any initialization after the InitializeComponent() call.
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        myS = New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", CType(1, mySQLServer.mySQLServers), False)
    End Sub

    Private Sub SetupForm()
        ' Defaults the new end date to one year after today, so ticking the date checkbox without
        ' editing the date extends it by a year.
        UserEndDate.Value = DateAdd(DateInterval.Year, 1, Today)

        'UsernamesList
        For Each de As DictionaryEntry In Me.UserNames
            ' Shows each user's display name; the order follows the hashtable's enumeration, not
            ' the order of selection.
            UsernamesList.Items.Add(de.Value.value)
        Next

    End Sub

    Private Sub MassEditUsernames_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetupForm()
        ' The encryptor and codes manager are created only here, so ApplyChanges depends on Load
        ' having run first; SetupForm does not use them.
        Enc = New Encrypt("00105105400100104<5<:04Z4<51049")
        cManager = New cTools.CodesManager(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")
        onDT = New onlineDateTime
    End Sub

    ''' <summary>
    ''' Each of these handlers mirrors its checkbox onto the editor's Enabled state; ApplyChanges
    ''' reads the checkboxes themselves, so a disabled editor's value is not written.
    ''' </summary>
    Private Sub HoursAreChanged_CheckedChanged(sender As Object, e As EventArgs) Handles HoursAreChanged.CheckedChanged
        UserHours.Enabled = HoursAreChanged.Checked
    End Sub

    Private Sub EndDateIsChanged_CheckedChanged(sender As Object, e As EventArgs) Handles EndDateIsChanged.CheckedChanged
        UserEndDate.Enabled = EndDateIsChanged.Checked
    End Sub

    Private Sub CurrentStateIsChanged_CheckedChanged(sender As Object, e As EventArgs) Handles CurrentStateIsChanged.CheckedChanged
        CurrentState.Enabled = CurrentStateIsChanged.Checked
    End Sub

    Private Sub StrictEduIsChanged_CheckedChanged(sender As Object, e As EventArgs) Handles StrictEduIsChanged.CheckedChanged
        UserStrictEdu.Enabled = StrictEduIsChanged.Checked
    End Sub

    Private Sub SpecialCategoryChanged_CheckedChanged(sender As Object, e As EventArgs) Handles SpecialCategoryChanged.CheckedChanged
        SpacialCategory.Enabled = SpecialCategoryChanged.Checked
    End Sub

    Private Sub ApplyChanges_Click(sender As Object, e As EventArgs) Handles ApplyChanges.Click
        Dim strError As String = ""
        Dim ID1 As String = "" 'Max Hours
        Dim ID2 As String = "" 'Expire Date
        Dim ID5 As String = "" 'Hours Limit
        ' Counts assigned columns per group (hours 4, date 2, state 3, each other group 1); only
        ' whether it ends above zero matters, e.g. hours plus state gives 7.
        Dim changes As Integer = 0
        Dim needExpireUpdate As Boolean = False
        Dim sqlQ As String
        Dim Suspend, Finished, Stopped As Integer
        Dim strictEduPath As Integer

        ' Validate commits the focused editor's pending value before the controls are read below.
        Me.Validate()

        Try
            sqlQ = "UPDATE `tblUsers` SET "

            If HoursAreChanged.Checked Then
                sqlQ &= "`MaxHours` = @MaxHours, `MaxHoursLimit` = @MaxHoursLimit, `ID1` = @ID1, `ID5` = @ID5, "
                ' MaxHours and MaxHoursLimit receive the plain hour value, while ID1 and ID5 both
                ' receive the same encrypted text of it.
                ID1 = Enc.EncryptString(UserHours.Value)
                ID5 = ID1
                changes += 4
            End If

            If EndDateIsChanged.Checked Then
                needExpireUpdate = True
                sqlQ &= "`ExpireDate` = @ExpireDate, `ID2` = @ID2, "
                ' The plain date is stored day-first as text and ID2 holds its encrypted form; the
                ' product code update below uses a year-first format instead.
                ID2 = Enc.EncryptString(UserEndDate.Value.ToString("dd/MM/yyyy"))
                changes += 2
            End If

            If CurrentStateIsChanged.Checked Then
                sqlQ &= "`Suspend` = @suspend, `Finished` = @finished, `Stopped` = @stopped, "
                ' Flags are written as 0 or -1, -1 being the integer value of VB True.
                Suspend = 0
                If UserSuspended.Checked Then
                    Suspend = -1
                End If
                Finished = 0
                If UserFinished.Checked Then
                    Finished = -1
                End If
                Stopped = 0
                If UserStopped.Checked Then
                    Stopped = -1
                End If
                changes += 3
            End If

            If StrictEduIsChanged.Checked Then
                sqlQ &= "`StrictEduPath` = @strictedupath, "
                strictEduPath = 0
                If UserStrictEdu.Checked Then
                    strictEduPath = -1
                End If
                changes += 1
            End If

            If SpecialCategoryChanged.Checked Then
                sqlQ &= "`SpecialCategory` = @specialcategory, "
                changes += 1
            End If

            If StudentMessageIsChanged.Checked Then
                sqlQ &= "`StudentMessage` = @studentmessage, "
                changes += 1
            End If

            If StudentClassChanged.Checked Then
                sqlQ &= "`StudentClass` = @studentclass, "
                changes += 1
            End If

            If changes > 0 Then
                ' Drops the trailing ", " left by the last group and adds one space, e.g. "...
                ' `Stopped` = @stopped, " becomes "... `Stopped` = @stopped ".
                sqlQ = sqlQ.Substring(0, sqlQ.Length - 2) & " " 'Add a space after the last , to avoid syntax error
                sqlQ = sqlQ & "WHERE "
                ' Each key is a grid cell whose .Value is the RealID; for IDs 5 and 9 this yields
                ' "WHERE  `RealID` = 5 OR `RealID` = 9 OR".
                For Each de As DictionaryEntry In UserNames
                    sqlQ = sqlQ & " `RealID` = " & de.Key.Value & " OR"
                Next
                ' Removing the final " OR" assumes at least one selected user; with the two IDs
                ' above the clause then ends at "= 9".
                sqlQ = sqlQ.Substring(0, sqlQ.Length - 3) 'Erase the last 3 letters to remove OR

                ' All thirteen parameters are always supplied; only those whose placeholders were
                ' appended appear in the statement. The returned integer is checked against the
                ' selection size.
                Dim UpdatedUsers As Integer = myS.ExecuteSqlCommand(sqlQ, myS.GetParamArrayList("@MaxHours", UserHours.Value, _
                                                                                            "@MaxHoursLimit", UserHours.Value, _
                                                                                            "@ID1", ID1, _
                                                                                            "@ID5", ID5, _
                                                                                            "@ExpireDate", UserEndDate.Value.ToString("dd/MM/yyyy"), _
                                                                                            "@ID2", ID2, _
                                                                                            "@suspend", Suspend, _
                                                                                            "@finished", Finished, _
                                                                                            "@stopped", Stopped, _
                                                                                            "@strictedupath", strictEduPath, _
                                                                                            "@specialcategory", SpacialCategory.Text, _
                                                                                            "@studentmessage", StudentMessage.Text, _
                                                                                            "@studentclass", StudentClass.Text), strError)

                ' Product codes are touched only when the result equals the number of selected
                ' users; otherwise the message reports how many were updated out of how many.
                If UpdatedUsers = UserNames.Count Then
                    'Check if we have updated those who have update at their product codes

                    If needExpireUpdate Then
                        'Have to update every main productcode expire date
                        For Each de As DictionaryEntry In ProductCodes
                            ' Each product code is matched to one ID; zero or several matching
                            ' rows are skipped without a message, and only a Nothing result is
                            ' reported along with strError.
                            Dim findProduct As String = "SELECT `ID` FROM `tblProductCodesGlobal` WHERE `ProductCode` = @ProductCode"
                            Dim ProductCodeData As DataTable = myS.GetDataTable(findProduct, myS.GetParamArrayList("@ProductCode", de.Value.value), strError)
                            If ProductCodeData IsNot Nothing Then
                                If ProductCodeData.Rows.Count = 1 Then
                                    Dim UpdatePc As String = "UPDATE `tblProductCodesGlobal` SET `ExpireDate` = @ExpireDate WHERE `ID` = " & ProductCodeData.Rows(0)("ID") & " LIMIT 1"
                                    ' The expiry is passed year-first here, unlike the day-first
                                    ' text written to tblUsers; a failure is reported for that
                                    ' code and the loop continues with the next.
                                    If Not cManager.UpdateProductCode(ProductCodeData.Rows(0)("ID"), UpdatePc, myS.GetParamArrayList("@ExpireDate", UserEndDate.Value.ToString("yyyy/MM/dd"))) Then
                                        MsgBox("Δεν ήταν δυνατό να αλλάξει η ημερομηνία λήξης του κωδικού " & de.Value.value & " : " & cManager.GetErrorMessage, MsgBoxStyle.Exclamation)
                                    End If
                                End If
                            Else
                                MsgBox("Σφάλμα κατά την εύρεση του κωδικού " & de.Value.value & " : " & strError, MsgBoxStyle.Exclamation)
                            End If
                        Next
                    End If

                    MsgBox("Όλοι οι μαθητές που επιλέξατε ενημερώθηκαν σωστά.", MsgBoxStyle.Information)
                Else
                    MsgBox("Ενημερώθηκαν μόνο " & UpdatedUsers & " μαθητές από τους " & UserNames.Count & " που είχαν επιλεχθεί.", MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox("Πρέπει να ενεργοποιήσετε τουλάχιστον ένα πεδίο. Δεν εφαρμόστηκε καμία αλλαγή.", MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            ' Any exception skips the remaining steps, including the product code loop, and shows
            ' its message.
            MsgBox("Δεν ήταν δυνατό να γίνει η ενημέρωση των μαθητών, δημιουργήθηκε το παρακάτω σφάλμα : " & ex.Message)
        End Try
    End Sub

    Private Sub DoNotExpireDate_Click(sender As Object, e As EventArgs) Handles DoNotExpireDate.Click
        ' Sets a far-future end date; the day-first literal is parsed by CDate under the current
        ' culture.
        UserEndDate.Value = CDate("31/12/2099")
    End Sub

    Private Sub StudentMessageIsChanged_CheckedChanged(sender As Object, e As EventArgs) Handles StudentMessageIsChanged.CheckedChanged
        StudentMessage.Enabled = StudentMessageIsChanged.Checked
    End Sub

    Private Sub StudentClassChanged_CheckedChanged(sender As Object, e As EventArgs) Handles StudentClassChanged.CheckedChanged
        StudentClass.Enabled = StudentClassChanged.Checked
    End Sub
End Class
