' Implements the student manager form's account actions. CreateUserFlex builds a flex user inside
' a connection and transaction owned by the caller: an empty set of unit rows, an online code, a
' generated username and password, then the user. UserModifyAccount_Click handles each selected
' student in a transaction of its own. It reads that student's newest order and lets
' ChangeAccountPackage rewrite the order's package IDs through a selector dialog, then collects
' every outcome in one summary message. Two further handlers open a help page and confirm the open
' visits of the selected students as error exits.
Imports MySql.Data.MySqlClient
Imports sTools
Imports cTools
Imports galtaNix
Imports uTools
Imports frmTools

Partial Public Class StudentManagerForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the final CreateUser call succeeds. Every earlier failure shows a
    ''' message and leaves the result False, and an exception also returns False. All database work
    ''' goes through myS on the caller's myConn and myTrans, so committing or rolling back is left
    ''' to the caller.
    ''' </summary>
    Private Function CreateUserFlex(ByVal curName As String, _
                                    ByVal curSurName As String, _
                                    ByVal curPhones As String, _
                                    ByVal curIDKentrou As Integer, _
                                    ByVal FlexLevel As FlexLevels, _
                                    ByVal DaysDuration As Integer, _
                                    ByVal SpecialCategory As String, _
                                    ByRef myS As sTools.mySQLServer, _
                                    ByRef myConn As MySqlConnection, _
                                    ByRef myTrans As MySqlTransaction) As Boolean
        ' Starts as False and is set only on the success path near the end.
        Dim res As Boolean
        Dim curUsername As String
        Dim curPassword As String
        Dim curError As String
        curUsername = ""
        curPassword = ""
        curError = ""
        Try
            'Create New User in Online Database garnero_athina
            '--------------------------------------------------
            'Produce New Username and Password
            'Create OnlineUser by calling CodesManager in garnero_athina(Students)
            Dim cManager As New cTools.CodesManager(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")
            Dim myOnlineDateTime As New sTools.onlineDateTime
            ' cManager and studMan are opened with the same host, user, password and key settings.
            ' The calls made below still receive myS, myConn and myTrans, so they run in the
            ' caller's transaction.
            Dim studMan As New StudentManager(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", True)
            Dim blnParametersOk As Boolean
            blnParametersOk = False
            'Create a DataTable to add Enotites
            Dim MyEnotites As DataTable
            Dim crEnotites As DataRow
            Dim i As Integer
            Dim Enotites() As String
            Dim blnCreatedFlexCode As Boolean
            ' The WHERE 1=0 filter returns no rows, only the columns of tblEnotitesUsers, so
            ' NewRow below yields rows shaped for that table. Nothing here means the read failed,
            ' and the error text is in curError.
            MyEnotites = myS.GetDataTable("SELECT * FROM `garnero_athina`.`tblEnotitesUsers` WHERE 1=0", Nothing, curError, False, -1, False, myConn, myTrans)
            If Not MyEnotites Is Nothing Then
                'Create Enotites for Flex
                ReDim Enotites(4)
                ' B1 takes units 1151 to 1155 and B2 takes units 1101 to 1105. ReDim(4) gives the
                ' array five slots, indexes 0 to 4.
                If FlexLevel = FlexLevels.B1 Then
                    Enotites(0) = "1151"
                    Enotites(1) = "1152"
                    Enotites(2) = "1153"
                    Enotites(3) = "1154"
                    Enotites(4) = "1155"
                ElseIf FlexLevel = FlexLevels.B2 Then
                    Enotites(0) = "1101"
                    Enotites(1) = "1102"
                    Enotites(2) = "1103"
                    Enotites(3) = "1104"
                    Enotites(4) = "1105"
                End If
                ' Enotites.Count is 5, so five rows are added, one per unit. Each row is visible
                ' and accessible, with zero hours and empty text fields. The table is not saved
                ' here; it is handed to CreateUser.
                For i = 0 To Enotites.Count - 1
                    crEnotites = MyEnotites.NewRow
                    crEnotites("cboEnotitaID") = Enotites(i)        'FirstEnotita
                    crEnotites("UsePlan") = False                   'Not used in Old System
                    crEnotites("cboEduPlanID") = 0                 'Not used in Old System
                    crEnotites("Visible") = True                    'Make Enotita Visible
                    crEnotites("Accessible") = True                 'Openlearn
                    crEnotites("cboUserRealID") = 0                 'Not used for online users always 0
                    crEnotites("Bought") = False                    'If it is bought (Not used here)
                    crEnotites("ActivatedBefore") = False           'To know that the first activation (creation of visit) was made for this enotita (Old System)
                    crEnotites("ID2") = ""                          'Not used in Old System
                    crEnotites("ID3") = ""                          'Not used in Old System
                    crEnotites("MaxHours") = 0                      'Not used here (Maximum hours for gartanix)
                    crEnotites("TotalHours") = 0                    'Waste of time for students when success
                    crEnotites("Sign") = ""                         'Signature of student when he leaves the Enotita 
                    MyEnotites.Rows.Add(crEnotites)
                Next
                ' Set only when the schema read succeeded, so the code and the user are never
                ' created without the unit table.
                blnParametersOk = True
            Else
                MsgBox("CreateUserFlex > Σφάλμα στην ανάγνωση του πίνακα `garnero_athina`.`tblEnotitesUsers` : " & curError, MsgBoxStyle.Exclamation)
            End If
            If blnParametersOk Then
                Dim codeExpirationTime As Date
                Dim NewCodeKey As String
                Dim pinID As Integer
                Dim LearnpressID As Integer
                ' The expiry is the online date and time for Greece plus DaysDuration days. For
                ' example, a reading of 10:00 on day 1 with DaysDuration 30 gives 10:00 on day 31.
                ' The same value goes to both the code and the user.
                codeExpirationTime = myOnlineDateTime.GetOnlineDateTime(True, True, sConstants.OnlineTimeZones.Greece, False).AddDays(DaysDuration)
                blnCreatedFlexCode = False
                NewCodeKey = ""
                pinID = 0
                ' LearnpressID follows the same B1/B2 choice as the unit list, so the code and the
                ' unit rows refer to the same level.
                If FlexLevel = FlexLevels.B1 Then
                    LearnpressID = 61
                ElseIf FlexLevel = FlexLevels.B2 Then
                    LearnpressID = 56
                End If
                ' NewCodeKey and pinID are passed in by variable. NewCodeKey is later passed to
                ' CreateUser together with the same expiry.
                If cManager.CreateOnlineCode(CodesManager.CodeCreationTypes.CoursePlanStudent, LearnpressID, curIDKentrou, 0, codeExpirationTime, 1, -1, "", "", "", NewCodeKey, pinID, myS, myConn, myTrans) Then
                    blnCreatedFlexCode = True
                Else
                    blnCreatedFlexCode = False
                    MsgBox("CreateUserFlex > Σφάλμα στην δημιουργία του κωδικού για το flex account : " & cManager.GetErrorMessage, MsgBoxStyle.Exclamation)
                End If
                'Produce USername and PAssword
                'Then Create User
                If blnCreatedFlexCode Then
                    ' curUsername and curPassword are passed in by variable and then handed to
                    ' CreateUser. If generation returns False, no message is shown and the
                    ' function returns False, while the code created above stays in the caller's
                    ' open transaction.
                    If StudentManager.ProduceUsernamePassword(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, curName, curSurName, curUsername, curPassword, True, 10, 6, 2) Then
                        Dim curStudentClientRealID As Integer
                        curStudentClientRealID = 0
                        ' curStudentClientRealID starts at 0 and fills two argument positions of
                        ' CreateUser.
                        If studMan.CreateUser(curName, curSurName, curPhones, curUsername, curPassword, False, False, False, "", "", False, Kentro_Types.IEK_Enimerosi, Orders_Payment_Types.Total, codeExpirationTime, curIDKentrou, NewCodeKey, SpecialCategory, MyEnotites, curStudentClientRealID, curStudentClientRealID, myS, myConn, myTrans) Then
                            res = True
                        Else
                            MsgBox("CreateUserFlex > Σφάλμα στην δημιουργία του λογαριασμού : " & studMan.GetErrorMessage, MsgBoxStyle.Exclamation)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Shows the message and returns False. The transaction stays open for the caller to
            ' roll back.
            MsgBox("CreateUserFlex : " & ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Handles every selected student independently and appends that student's outcome to
    ''' CompletionText. A single message shows all outcomes once the loop ends.
    ''' </summary>
    Private Sub UserModifyAccount_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UserModifyAccount.Click
        ' While cboClientID is negative the click does nothing and shows no message.
        If cboClientID >= 0 Then
            If StudentsGrid.SelectedRows.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                Dim i As Integer
                Dim CompletionText As String
                ' Sized to the selection; for example, three selected rows give indexes 0 to 2.
                Dim intStudentRealIDs(StudentsGrid.SelectedRows.Count - 1) As Integer
                Dim curError As String
                Dim strSQL As String
                curError = ""
                CompletionText = ""
                For i = 0 To StudentsGrid.SelectedRows.Count - 1
                    intStudentRealIDs(i) = StudentsGrid.SelectedRows(i).Cells.Item("RealID").Value
                    CompletionText &= "Student Real ID : " & intStudentRealIDs(i) & vbNewLine
                    Dim myConn As MySqlConnection = Nothing
                    Dim myTrans As MySqlTransaction = Nothing
                    Dim dt As DataTable
                    Dim NewPackage As String = ""
                    ' Each student gets a new connection and transaction. A failure on one student
                    ' therefore cannot undo a change already committed for an earlier student in
                    ' the same run.
                    If Me.myS.TransactionStart(myConn, myTrans, curError) Then
                        'Get Students Products and Enotites 
                        strSQL = "SELECT *  FROM `garnero_sales`.`tblOrdersStudents` as `os` INNER JOIN `garnero_sales`.`tblOrders` as `o` ON `o`.`ID` = `os`.`cboOrdersID` LEFT JOIN `garnero_sales`.`tblPaymentsOrders` as `po` ON `o`.`ID` = `po`.`cboOrdersID` LEFT JOIN `garnero_sales`.`tblPayments` as `p` ON `p`.`ID` = `po`.`cboPaymentsID` WHERE `cboUserRealID` = " & intStudentRealIDs(i) & " ORDER BY `o`.`ID` DESC LIMIT 1"
                        ' ORDER BY o.ID DESC LIMIT 1 keeps only the newest order, so dt holds one
                        ' row or none. The LEFT JOINs keep an order even when it has no payment
                        ' rows.
                        dt = Me.myS.GetDataTable(strSQL, Nothing, curError, False, -1, False, myConn, myTrans)
                        If dt IsNot Nothing Then
                            If dt.Rows.Count = 1 Then
                                Dim crOrder As DataRow
                                crOrder = dt.Rows(0)
                                'Check Flex Certification Category
                                'cboStudentProductsID = 19 cboStudentProductsEducationsID = 34 cboStudentProductsEducationsVersionsID = 58 (EuPathis B2 Flex)
                                'cboStudentProductsID = 19 cboStudentProductsEducationsID = 35 cboStudentProductsEducationsVersionsID = 59 (Kanonikos B2 Flex)
                                'cboStudentProductsID = 20 cboStudentProductsEducationsID = 36 cboStudentProductsEducationsVersionsID = 60 (EuPathis B1 Flex)
                                'cboStudentProductsID = 20 cboStudentProductsEducationsID = 37 cboStudentProductsEducationsVersionsID = 61 (Kanonikos B1 Flex)
                                If crOrder("cboStudentProductsID") = 19 AndAlso crOrder("cboStudentProductsEducationsID") = 34 AndAlso crOrder("cboStudentProductsEducationsVersionsID") = 58 Then
                                    ' The four accepted combinations all call ChangeAccountPackage
                                    ' in the same way. Any other combination leaves NewPackage
                                    ' empty, so the transaction is rolled back with nothing
                                    ' written.
                                    NewPackage = ChangeAccountPackage(StudentsGrid.SelectedRows(i), crOrder, CompletionText, myConn, myTrans)
                                ElseIf crOrder("cboStudentProductsID") = 19 AndAlso crOrder("cboStudentProductsEducationsID") = 35 AndAlso crOrder("cboStudentProductsEducationsVersionsID") = 59 Then
                                    NewPackage = ChangeAccountPackage(StudentsGrid.SelectedRows(i), crOrder, CompletionText, myConn, myTrans)
                                ElseIf crOrder("cboStudentProductsID") = 20 AndAlso crOrder("cboStudentProductsEducationsID") = 36 AndAlso crOrder("cboStudentProductsEducationsVersionsID") = 60 Then
                                    NewPackage = ChangeAccountPackage(StudentsGrid.SelectedRows(i), crOrder, CompletionText, myConn, myTrans)
                                ElseIf crOrder("cboStudentProductsID") = 20 AndAlso crOrder("cboStudentProductsEducationsID") = 37 AndAlso crOrder("cboStudentProductsEducationsVersionsID") = 61 Then
                                    NewPackage = ChangeAccountPackage(StudentsGrid.SelectedRows(i), crOrder, CompletionText, myConn, myTrans)
                                Else
                                    ' This path writes nothing, so the rollback below only
                                    ' releases the connection.
                                    CompletionText &= "Αυτή η διαδικασία έχει υλοποιηθεί μόνο για τους μαθητές των ευπαθών ή κανονικών ομάδων για το flex Cert για καμία άλλη περίπτωση. Δεν έγινε καμία ενέργεια γι' αυτόν τον μαθητή."
                                End If
                            Else
                                CompletionText &= "Δεν βρέθηκαν εγγραφές στις παραγγελίες γι' αυτόν τον μαθητή. Δεν έγινε καμία ενέργεια. Δοκιμάστε ξανά." & vbNewLine
                            End If
                        Else
                            CompletionText &= "Σφάλμα στην εύρεση των πληροφοριών της παραγγελίας του μαθητή. Δεν έγινε καμία ενέργεια. Δοκιμάστε ξανά." & vbNewLine
                        End If
                        ' Only a written change is committed. Otherwise the transaction is rolled back, unless
                        ' ExecuteSqlCommand already rolled it back when the write failed.
                        If NewPackage <> "" AndAlso Me.myS.TransactionEnd(myConn, myTrans, curError) Then
                            CompletionText &= "Το πακέτο του μαθητή άλλαξε σε : " & NewPackage & vbNewLine
                        Else
                            ' The error line is added only when a package was written but the
                            ' commit failed. A cancelled or failed change has already explained
                            ' itself in CompletionText.
                            If NewPackage <> "" Then CompletionText &= "Σφάλμα κατά την αποθήκευση της αλλαγής (" & curError & "). Δεν έγινε καμία αλλαγή." & vbNewLine
                            Try
                                ' Rollback throws InvalidOperationException when the transaction
                                ' is already finished, and that exception is swallowed here. The
                                ' connection is closed in either case.
                                myTrans.Rollback()
                            Catch ex As InvalidOperationException
                            End Try
                            myConn.Close()
                        End If
                    Else
                        CompletionText &= "Σφάλμα κατά την έναρξη του transaction (" & curError & ").  Δεν έγινε καμία ενέργεια. Δοκιμάστε ξανά." & vbNewLine
                    End If
                    ' A separator closes each student's block in the summary.
                    CompletionText &= "--------------------------------" & vbNewLine
                Next
                Me.Cursor = Cursors.Default
                MsgBox(CompletionText, MsgBoxStyle.Information)
            Else
                MsgBox("Πρέπει να επιλέξετε τουλάχιστον έναν μαθητή. Μπορείτε να επιλέξετε και περισσότερους.", MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens UserModifyAccountSelector for the student of the grid row, whose last order is crOrder,
    ''' and on OK with another package writes its three IDs on that tblOrdersStudents row, inside the
    ''' student's transaction. Returns the chosen package's name when it was written, otherwise ""
    ''' with the reason added to CompletionText.
    ''' </summary>
    Private Function ChangeAccountPackage(ByVal StudentRow As DataGridViewRow, ByVal crOrder As DataRow, ByRef CompletionText As String, ByRef myConn As MySqlConnection, ByRef myTrans As MySqlTransaction) As String
        Dim curError As String = ""
        ' The dialog receives the display name (surname, then name) and the three IDs currently on
        ' the order. Using disposes the dialog on every path, including the early Return.
        Using Selector As New UserModifyAccountSelector(StudentRow.Cells("SurName").Value & " " & StudentRow.Cells("Name").Value, crOrder("cboStudentProductsID"), crOrder("cboStudentProductsEducationsID"), crOrder("cboStudentProductsEducationsVersionsID"))
            If Selector.ShowDialog(Me) <> DialogResult.OK Then
                CompletionText &= "Η αλλαγή ακυρώθηκε. Δεν έγινε καμία ενέργεια γι' αυτόν τον μαθητή." & vbNewLine
            ElseIf Selector.StudentProductsEducationsVersionsIDSelected = crOrder("cboStudentProductsEducationsVersionsID") Then
                CompletionText &= "Επιλέχθηκε το πακέτο που ήδη έχει. Δεν έγινε καμία ενέργεια γι' αυτόν τον μαθητή." & vbNewLine
            ElseIf Me.myS.ExecuteSqlCommand("UPDATE `garnero_sales`.`tblOrdersStudents` SET `cboStudentProductsID` = @ProductsID, `cboStudentProductsEducationsID` = @EducationsID, `cboStudentProductsEducationsVersionsID` = @VersionsID WHERE `ID` = @ID",
                                            Me.myS.GetParamArrayList("@ProductsID", Selector.StudentProductsIDSelected, "@EducationsID", Selector.StudentProductsEducationsIDSelected, "@VersionsID", Selector.StudentProductsEducationsVersionsIDSelected, "@ID", crOrder("ID")),
                                            curError, False, myConn, myTrans) = 1 Then
                ' Reached only when the UPDATE reports exactly one affected row. The list box's
                ' selected item becomes the package name that the caller both prints and uses as
                ' its signal to commit.
                Return Selector.ListBox1.SelectedItem
            Else
                ' A failed or zero-row update returns "", which makes the caller roll back the
                ' student's transaction.
                CompletionText &= "Σφάλμα κατά την αλλαγή του πακέτου στην παραγγελία (" & curError & "). Δεν έγινε καμία αλλαγή." & vbNewLine
            End If
        End Using
        Return ""
    End Function

    Private Sub HowToFindMyStudentsLinkLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles HowToFindMyStudentsLinkLabel.LinkClicked
        ' It reads the help URL from the first row of tblGMApp_HelpParams.
        GMAppObjs.GMApplication.OpenGartaNixPageInMembersArea(GMAppObjs.GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams")(0)("HowToFindMyStudentsUrl"))
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then marks every unfinished visit of the selected students as a
    ''' confirmed error exit.
    ''' </summary>
    Private Sub UserDisconnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UserDisconnect.Click
        Try
            Dim i As Integer
            Dim CompletionText As String
            Dim strStudentRealIDs As String
            Dim curError As String
            Dim intUsers As Integer
            Dim strSQL As String
            Dim curRealID As Long
            CompletionText = ""
            strStudentRealIDs = ""
            curError = ""
            Me.Cursor = Cursors.WaitCursor
            If Me.StudentsGrid.SelectedRows.Count > 0 Then
                'Confirm
                Select Case MsgBox("Θέλετε σίγουρα να γίνει η αποσύνδεση;", MsgBoxStyle.YesNo, "")
                    Case MsgBoxResult.Yes
                        For i = 0 To Me.StudentsGrid.SelectedRows.Count - 1
                            ' Concatenating "" turns an empty cell into text, so TryParse can
                            ' reject it instead of failing on it. Rows whose RealID is not a
                            ' number are skipped.
                            If Long.TryParse(CStr(Me.StudentsGrid.SelectedRows(i).Cells.Item("RealID").Value & ""), curRealID) Then
                                strStudentRealIDs &= curRealID & ","
                            End If
                        Next i
                        ' Removes the trailing comma; for example, rows holding 12, an empty cell
                        ' and 40 give "12,40," and then "12,40".
                        strStudentRealIDs = strStudentRealIDs.Trim(",")
                        ' An empty list means no selected row had a numeric RealID, so no
                        ' statement is sent.
                        If strStudentRealIDs <> "" Then
                            ' The list holds only parsed numbers. Only visits with neither a
                            ' successful exit nor a confirmed error exit change, so running this
                            ' again on the same students changes nothing.
                            strSQL = "UPDATE `tblVisits` SET `ErrorExitConfirmed` = 1 WHERE `cboStudentRealID` in (" & strStudentRealIDs & ") AND `SuccessfullExit` = 0 AND `ErrorExitConfirmed` = 0"
                            ' The statement runs outside any transaction. Success is judged by
                            ' curError being empty, not by the count in intUsers, so zero affected
                            ' rows still reports that the disconnect succeeded.
                            intUsers = Me.myS.ExecuteSqlCommand(strSQL, Nothing, curError, False, Nothing, Nothing, -1)
                            If curError = "" Then
                                MsgBox("Η αποσύνδεση έγινε.", MsgBoxStyle.Information, "")
                            Else
                                MsgBox("Σφάλμα κατά την αποσύνδεση : " & curError, MsgBoxStyle.Exclamation, "")
                            End If
                        Else
                            MsgBox("Η λίστα δεν περιέχει το RealID του μαθητή. Δεν έγινε αποσύνδεση.", MsgBoxStyle.Exclamation, "")
                        End If
                    Case Else
                        MsgBox("Η αποσύνδεση ακυρώθηκε.", , "")
                End Select
            Else
                MsgBox("Δεν επιλέξατε κανένα μαθητή", , "")
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MsgBox("UserDisconnect_Click : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

End Class
