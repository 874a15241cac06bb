' Builds an Excel sheet where an operator types student rows, then creates one account per row in
' MySQL and writes each row's outcome back into the sheet. The click handler runs the whole flow:
' it starts Excel, lays out headers and a validated account-type list, waits on a message box,
' then opens one transaction that every row's creation call shares. Each account type maps either
' to CreateUserFlexDemoB1B2 or to CreateUserFlex with a level and a number, and any failed row
' blocks the commit. At the end CloseExcelObjectIfOpen shuts the workbooks and Excel, and the
' Excel process found at launch is killed by its ID.
Imports MySql.Data
Imports MySql.Data.MySqlClient

Partial Public Class StudentManagerForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The sheet is read only after the operator answers Yes, so Excel must stay open, and the
    ''' modal prompt is what pauses the handler while data is typed.
    ''' </summary>
    Private Sub CustomMassUserProduction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomMassUserProduction.Click
        ' Order matters: the branches below compare against fixed indexes, so inserting or
        ' reordering an entry changes which creation call and arguments a type gets. The list is
        ' also written to column M as the dropdown source.
        Dim myEidoiLogariasmou() As String = {"flexDemoB1B2", "eqnVellum", "flexB2-3m", "flexB2-3m-Vellum", "flexB2-3m-Packet", "flexB1-3m", "flexB1-12m", "flexB2-12m", "flexB1-9m", "flexB2-9m", "flexB2-5m-Cert", "flexB2-5m", "equal2"}

        ' Excel process IDs are recorded before this instance starts, so that a later snapshot can
        ' pick out the process to kill at the end.
        Dim myAllProcesses() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName("EXCEL")
        ' Stays -1 when no new process is found, and then nothing is killed.
        Dim myBeforeExcelProcessID As Integer = -1
        Dim myBeforeExcelProcessIDs() As Integer = Nothing
        If myAllProcesses.Length > 0 Then
            ReDim myBeforeExcelProcessIDs(myAllProcesses.Count - 1)
            For myIndex As Integer = 0 To myAllProcesses.Length - 1
                myBeforeExcelProcessIDs(myIndex) = myAllProcesses(myIndex).Id
            Next
        End If

        Dim myExcel As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass

        myExcel.Visible = True
        myExcel.Workbooks.Add()

        ' In the second snapshot, the first ID absent from the earlier list is taken as this
        ' instance. For example, with 812 running before and 812 and 930 after, 930 is chosen.
        myAllProcesses = System.Diagnostics.Process.GetProcessesByName("EXCEL")
        If (myAllProcesses.Length > 0) Then
            ' When nothing was running before, the array stays Nothing and the first Excel process
            ' found is taken as this instance.
            If Not myBeforeExcelProcessIDs Is Nothing Then
                For iIndex As Integer = 0 To myAllProcesses.Length - 1
                    Dim myFound As Boolean = False

                    For myIndex As Integer = 0 To myBeforeExcelProcessIDs.Count - 1
                        If (myAllProcesses(iIndex).Id = myBeforeExcelProcessIDs(myIndex)) Then
                            myFound = True
                            Exit For
                        End If
                    Next

                    If myFound = False Then
                        myBeforeExcelProcessID = myAllProcesses(iIndex).Id
                        Exit For
                    End If
                Next
            Else
                If (myAllProcesses.Count > 0) Then
                    myBeforeExcelProcessID = myAllProcesses(0).Id
                End If
            End If
        End If

        ' Deletes sheets from the last one back until a single sheet is left, so the renamed
        ' active sheet is the only one.
        Do While myExcel.ActiveWorkbook.Sheets.Count > 1
            myExcel.ActiveWorkbook.Sheets(myExcel.ActiveWorkbook.Sheets.Count).delete()
        Loop

        myExcel.ActiveSheet.name = "Προσαρμοσμένη Λίστα"

        'δημιουργία φύλου εργασίας
        myExcel.Range("A1").FormulaR1C1 = "Όνομα"
        myExcel.Range("B1").FormulaR1C1 = "Επώνυμο"
        myExcel.Range("C1").FormulaR1C1 = "Επικοινωνία"
        myExcel.Range("D1").FormulaR1C1 = "ID Κέντρου"
        myExcel.Range("E1").FormulaR1C1 = "Είδος λογαριασμού"
        ' Row 1 holds headers A to F, data starts at row 2 where the read loop begins, and column
        ' F receives each row's result text.
        myExcel.Range("F1").FormulaR1C1 = "Αποτέλεσμα"

        myExcel.Range("M1").FormulaR1C1 = "Διαθέσιμα είδη λογαριασμού"
        ' Account types go to M2 downward, so the 13 entries fill M2 to M14.
        For myIndex As Integer = 0 To myEidoiLogariasmou.Count - 1
            myExcel.Range("M" & myIndex + 2).FormulaR1C1 = myEidoiLogariasmou(myIndex)
        Next

        ' Count + 1 gives the last filled row: 13 entries yield "$M$2:$M$14", matching the cells
        ' just written.
        Dim myCell2CheckFormula As String = "$M$2:$M$" & myEidoiLogariasmou.Count + 1

        ' Only rows 2 to 1000 of column E get the dropdown. The loop keeps reading past row 1000,
        ' where any text is accepted.
        With myExcel.Range("$E$2:$E$1000").Validation
            ' Any existing rule on the range is cleared first, so Add starts from an empty
            ' validation.
            .Delete()
            ' The list form takes its choices from the column M range, and the stop alert rejects
            ' typed values that are not in it.
            .Add(Type:=Microsoft.Office.Interop.Excel.XlDVType.xlValidateList, AlertStyle:=Microsoft.Office.Interop.Excel.XlDVAlertStyle.xlValidAlertStop, Operator:=Microsoft.Office.Interop.Excel.XlFormatConditionOperator.xlBetween, Formula1:="=" & myCell2CheckFormula)
            .IgnoreBlank = True
            .InCellDropdown = True
            .InputTitle = ""
            .ErrorTitle = "Λάθος"
            .InputMessage = ""
            .ErrorMessage = "Επιλέξτε από την λίστα δεν μπορείτε να πληκτρολογήσετε άλλη τιμή"
            .ShowInput = True
            .ShowError = True
        End With

        myExcel.Range("A:A").columnWidth = 15 'width
        myExcel.Range("B:B").columnWidth = 25 'width
        myExcel.Range("C:C").columnWidth = 25 'width
        myExcel.Range("D:D").columnWidth = 10 'width
        myExcel.Range("E:E").columnWidth = 25 'width
        myExcel.Range("F:F").columnWidth = 25 'width

        ' Answering No skips all database work and goes straight to the save prompt and Excel
        ' shutdown.
        If MsgBox("Πληκτρολογήστε τα στοιχεία των μαθητών στο Excel που άνοιξε και κατόπιν πατήστε Ναι για να ξεκινήσει η παραγωγή ή πατήστε Όχι για να σταματήσετε τη διαδικασία.",
                  MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            Dim myCurName As String = String.Empty, myCurSurName As String = String.Empty, myCurPhones As String = String.Empty
            Dim myCurIDKentrou As Integer = 0, myCurIDKentrouString As String = String.Empty, myCurEidosLogariasmou As String = String.Empty
            Dim myCurRow As Integer = 2
            Dim myCurError As String = ""
            ' A row that failed may have written part of its records, so then nothing is committed.
            Dim myRowFailed As Boolean = False
            ' One server object, connection and transaction are created here and handed to every
            ' creation call, so all rows are written inside the same transaction.
            Dim myS As New sTools.mySQLServer(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.mySQL5, False)
            Dim myConn As MySqlConnection = Nothing
            Dim myTrans As MySqlTransaction = Nothing

            ' If the transaction cannot start, no row is read and only the error is shown.
            If myS.TransactionStart(myConn, myTrans, myCurError) = True Then

                Do
                    ' Text returns the cell as displayed, so an empty cell comes back as an empty
                    ' string.
                    myCurName = myExcel.Range("A" & myCurRow).Text
                    myCurSurName = myExcel.Range("B" & myCurRow).Text
                    myCurPhones = myExcel.Range("C" & myCurRow).Text

                    ' A row missing a name or surname is not processed, and that row also ends the
                    ' loop.
                    If (myCurName <> "") AndAlso (myCurSurName <> "") Then

                        myCurIDKentrouString = myExcel.Range("D" & myCurRow).Text
                        ' An empty or non-numeric centre cell is taken as -1, so the row is skipped
                        ' below.
                        Try
                            myCurIDKentrou = CInt(myCurIDKentrouString)
                        Catch ex As Exception
                            myCurIDKentrou = -1
                        End Try
                        myCurEidosLogariasmou = myExcel.Range("E" & myCurRow).Text

                        ' A row with a negative or unreadable centre ID, or with no account type,
                        ' is passed over silently: column F stays empty and the row does not count
                        ' as failed.
                        If (myCurIDKentrou >= 0) AndAlso (myCurEidosLogariasmou <> "") Then

                            ' Index 0 is the only type sent to CreateUserFlexDemoB1B2, which takes
                            ' the centre ID as an Integer. All other types go to CreateUserFlex
                            ' with the original cell text.
                            If (myCurEidosLogariasmou = myEidoiLogariasmou(0)) Then

                                If CreateUserFlexDemoB1B2(myCurName, myCurSurName, myCurPhones, myCurIDKentrou, myS, myConn, myTrans) = True Then
                                    myExcel.Range("F" & myCurRow).Formula() = "ok"
                                Else
                                    myExcel.Range("F" & myCurRow).Formula() = "Σφάλμα κατά την δημιουργία αυτού του χρήστη."
                                    myRowFailed = True
                                End If

                            ElseIf (myCurEidosLogariasmou = myEidoiLogariasmou(1)) OrElse (myCurEidosLogariasmou = myEidoiLogariasmou(2)) OrElse
                                   (myCurEidosLogariasmou = myEidoiLogariasmou(3)) OrElse (myCurEidosLogariasmou = myEidoiLogariasmou(4)) Then

                                ' Indexes 1 to 4 share one call with level B2 and 90. The type
                                ' text itself is passed, so the callee still receives which of the
                                ' four was chosen.
                                If CreateUserFlex(myCurName, myCurSurName, myCurPhones, myCurIDKentrouString, FlexLevels.B2, 90, myCurEidosLogariasmou, myS, myConn, myTrans) = True Then
                                    myExcel.Range("F" & myCurRow).Formula() = "ok"
                                Else
                                    myExcel.Range("F" & myCurRow).Formula() = "Σφάλμα κατά την δημιουργία αυτού του χρήστη."
                                    myRowFailed = True
                                End If

                            ElseIf (myCurEidosLogariasmou = myEidoiLogariasmou(5)) Then

                                ' Index 5 matches the previous branch except for level B1.
                                If CreateUserFlex(myCurName, myCurSurName, myCurPhones, myCurIDKentrouString, FlexLevels.B1, 90, myCurEidosLogariasmou, myS, myConn, myTrans) = True Then
                                    myExcel.Range("F" & myCurRow).Formula() = "ok"
                                Else
                                    myExcel.Range("F" & myCurRow).Formula() = "Σφάλμα κατά την δημιουργία αυτού του χρήστη."
                                    myRowFailed = True
                                End If

                            ElseIf (myCurEidosLogariasmou = myEidoiLogariasmou(6)) Then

                                ' Indexes 6 and 7 pass 365, and 8 and 9 pass 270. Each pair
                                ' differs only by level B1 or B2.
                                If CreateUserFlex(myCurName, myCurSurName, myCurPhones, myCurIDKentrouString, FlexLevels.B1, 365, myCurEidosLogariasmou, myS, myConn, myTrans) = True Then
                                    myExcel.Range("F" & myCurRow).Formula() = "ok"
                                Else
                                    myExcel.Range("F" & myCurRow).Formula() = "Σφάλμα κατά την δημιουργία αυτού του χρήστη."
                                    myRowFailed = True
                                End If

                            ElseIf (myCurEidosLogariasmou = myEidoiLogariasmou(7)) Then

                                If CreateUserFlex(myCurName, myCurSurName, myCurPhones, myCurIDKentrouString, FlexLevels.B2, 365, myCurEidosLogariasmou, myS, myConn, myTrans) = True Then
                                    myExcel.Range("F" & myCurRow).Formula() = "ok"
                                Else
                                    myExcel.Range("F" & myCurRow).Formula() = "Σφάλμα κατά την δημιουργία αυτού του χρήστη."
                                    myRowFailed = True
                                End If

                            ElseIf (myCurEidosLogariasmou = myEidoiLogariasmou(8)) Then

                                If CreateUserFlex(myCurName, myCurSurName, myCurPhones, myCurIDKentrouString, FlexLevels.B1, 270, myCurEidosLogariasmou, myS, myConn, myTrans) = True Then
                                    myExcel.Range("F" & myCurRow).Formula() = "ok"
                                Else
                                    myExcel.Range("F" & myCurRow).Formula() = "Σφάλμα κατά την δημιουργία αυτού του χρήστη."
                                    myRowFailed = True
                                End If

                            ElseIf (myCurEidosLogariasmou = myEidoiLogariasmou(9)) Then

                                If CreateUserFlex(myCurName, myCurSurName, myCurPhones, myCurIDKentrouString, FlexLevels.B2, 270, myCurEidosLogariasmou, myS, myConn, myTrans) = True Then
                                    myExcel.Range("F" & myCurRow).Formula() = "ok"
                                Else
                                    myExcel.Range("F" & myCurRow).Formula() = "Σφάλμα κατά την δημιουργία αυτού του χρήστη."
                                    myRowFailed = True
                                End If

                            ElseIf (myCurEidosLogariasmou = myEidoiLogariasmou(10)) OrElse (myCurEidosLogariasmou = myEidoiLogariasmou(11)) OrElse
                                   (myCurEidosLogariasmou = myEidoiLogariasmou(12)) Then

                                ' Indexes 10 to 12 all use level B2 with 150.
                                If CreateUserFlex(myCurName, myCurSurName, myCurPhones, myCurIDKentrouString, FlexLevels.B2, 150, myCurEidosLogariasmou, myS, myConn, myTrans) = True Then
                                    myExcel.Range("F" & myCurRow).Formula() = "ok"
                                Else
                                    myExcel.Range("F" & myCurRow).Formula() = "Σφάλμα κατά την δημιουργία αυτού του χρήστη."
                                    myRowFailed = True
                                End If

                            Else
                                ' An unmatched type gets a note in column F but does not set
                                ' myRowFailed, so it never blocks the commit.
                                myExcel.Range("F" & myCurRow).Formula() = "Δεν έχει υλοποιηθεί αυτός ο τύπος λογαριασμού. Δεν δημιουργήθηκε χρήστης."
                            End If

                        End If

                    End If

                    ' The increment runs before the exit test, so after the loop myCurRow points
                    ' one past the first blank row. With data in rows 2 to 4, row 5 is read blank,
                    ' myCurRow becomes 6, and the success text lands in F6.
                    myCurRow = myCurRow + 1
                Loop Until (myCurName = "") Or (myCurSurName = "")

                ' Every row shares one transaction, which is committed only when no row failed.
                If Not myRowFailed AndAlso myS.TransactionEnd(myConn, myTrans, myCurError) = True Then
                    myExcel.Range("F" & myCurRow).Formula() = "Όλοι οι λογαριασμοί δημιουργήθηκαν με επιτυχία"
                Else
                    MsgBox("Σφάλμα κατά την ολοκλήρωση του transaction. Κανένας λογαριασμός δεν δημιουργήθηκε. Σφάλμα : " & myCurError, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                    ' A row or the commit failed, so the rollback is what keeps the message's claim
                    ' that no account was created. A failed write may have rolled it back already.
                    OrdTools.OrdersTools.RollbackTransaction(myConn, myTrans)
                End If
            Else
                ' Nothing has been written at this point, so no rollback is attempted.
                MsgBox("Σφάλμα στην έναρξη του transaction, δεν δημιουργήθηκε κανένας λογαριασμός : " & myCurError, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            End If
        End If

        ' The workbook, including the result column, can only be saved while this box is open,
        ' because it is closed without saving right after.
        MsgBox("Αν θέλετε ν' αποθηκεύσετε το Excel πρέπει να το κάνετε τώρα και κατόπιν να πατήσετε το κουμπί ok. Διαφορετικά το αρχείο θα κλείσει χωρίς ν' αποθηκευτεί.", MsgBoxStyle.OkOnly)

        'τέλος της εισαγωγής στοιχείων

        Call CloseExcelObjectIfOpen(myExcel)

        ' The reference is released after Quit, and the loop below then ends the process
        ' identified at launch if it is still running.
        myExcel = Nothing
        Dim myTelikosExcel() As Process = Process.GetProcessesByName("EXCEL")
        For Each myProcess As Process In myTelikosExcel
            ' Only the process picked at launch is killed, so Excel instances that were open
            ' before are left alone.
            If (myProcess.Id = myBeforeExcelProcessID) Then
                myProcess.Kill()
            End If
        Next
    End Sub

    ''' <summary>
    ''' The parameter is a late-bound Object, so Workbooks, Close and Quit are resolved at run time.
    ''' Passing Nothing makes the method do nothing.
    ''' </summary>
    Private Sub CloseExcelObjectIfOpen(ByRef myExcel As Object)

        If (myExcel IsNot Nothing) Then
            Dim myBookCount As Integer = myExcel.Workbooks.Count

            ' Closing runs from the last index down because each Close shrinks the collection and
            ' would shift the indexes of the remaining workbooks. Close(False) discards unsaved
            ' changes.
            For myIndex As Integer = myBookCount To 1 Step -1
                myExcel.Workbooks(myIndex).Close(False)
            Next

            myExcel.Quit()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the account is created; on every other path the function value stays
    ''' at its default False. Each failing step shows its own message box, so a batch run can stop
    ''' on one dialog per failed row.
    ''' </summary>
    Private Function CreateUserFlexDemoB1B2(ByVal curName As String, ByVal curSurName As String, ByVal curPhones As String,
                                            ByVal curIDKentrou As Integer, ByRef myS As sTools.mySQLServer, ByRef myConn As MySqlConnection, ByRef myTrans As MySqlTransaction) As Boolean
        Try
            Dim myEnotitesUsers As DataTable

            Dim myTouristUsername As String = "", myTouristPassword As String = "", myErrorString As String = ""
            ' These helper objects are built anew on every call, that is, once for each row of
            ' this type.
            Dim myCodes As New cTools.CodesManager(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")
            Dim myOnline As New sTools.onlineDateTime
            Dim myStudentManager As New StudentManager(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", True)
            Dim myDoulepse As Boolean = False

            ' WHERE 1=0 returns no rows but yields a table with the column layout of
            ' tblEnotitesUsers, read on the shared connection and transaction, which the loop
            ' below fills with new rows.
            myEnotitesUsers = myS.GetDataTable("SELECT * FROM `garnero_athina`.`tblEnotitesUsers` WHERE 1=0", Nothing, myErrorString, False, -1, False, myConn, myTrans)

            If (myEnotitesUsers IsNot Nothing) Then
                ' There are ten section IDs, and each becomes one row with the same default flags
                ' and zero or empty counters and text fields.
                Dim myEnotites() As String = {"1101", "1102", "1103", "1104", "1105", "1151", "1152", "1153", "1154", "1155"}
                Dim myRow As DataRow

                For myIndex As Integer = 0 To myEnotites.Count - 1
                    myRow = myEnotitesUsers.NewRow
                    myRow.Item("cboEnotitaID") = myEnotites(myIndex)
                    myRow.Item("UsePlan") = False
                    myRow.Item("cboEduPlanID") = 0
                    myRow.Item("Visible") = True
                    myRow.Item("Accessible") = True
                    myRow.Item("cboUserRealID") = 0
                    myRow.Item("Bought") = False
                    myRow.Item("ActivatedBefore") = False
                    myRow.Item("ID2") = ""
                    myRow.Item("ID3") = ""
                    myRow.Item("MaxHours") = 0
                    myRow.Item("TotalHours") = 0
                    myRow.Item("Sign") = ""
                    myEnotitesUsers.Rows.Add(myRow)
                Next

                myDoulepse = True
            Else
                MsgBox("CreateUserFlexDemoB1B2 > Σφάλμα στην ανάγνωση του πίνακα `garnero_athina`.`tblEnotitesUsers` : " & myErrorString, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            End If

            If (myDoulepse = True) Then

                ' The end date is the online date plus 12 months, and it is used for both codes
                ' and the account.
                Dim myTouristEndDate As Date = myOnline.GetOnlineDateTime(True, True, 2, False).AddMonths(12)
                Dim myTouristCodeCreatedSuccessfully As Boolean = False
                Dim myCodeB1 As String = "", myCodeB2 As String = ""
                Dim myCodeB1ID As Integer = 0, myCodeB2ID As Integer = 0

                ' The B2 code is requested only after this first code succeeds. A failure here
                ' leaves myCodeB2 empty and creates no account.
                If (myCodes.CreateOnlineCode(cTools.CodesManager.CodeCreationTypes.ForComboUsers, 61, curIDKentrou, Nothing,
                                             myTouristEndDate, 1, -1, "", "", "",
                                             myCodeB1, myCodeB1ID, myS, myConn, myTrans) = True) Then

                    myTouristCodeCreatedSuccessfully = True
                Else
                    myTouristCodeCreatedSuccessfully = False
                    MsgBox("CreateUserFlexDemoB1B2 > Σφάλμα στην δημιουργία του κωδικού για το Β1 : " & myCodes.GetErrorMessage, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                End If

                If (myTouristCodeCreatedSuccessfully = True) Then
                    If (myCodes.CreateOnlineCode(cTools.CodesManager.CodeCreationTypes.ForComboUsers, 56, curIDKentrou, Nothing,
                                                 myTouristEndDate, 1, -1, "", "", "",
                                                 myCodeB2, myCodeB2ID, myS, myConn, myTrans) = True) Then

                        myTouristCodeCreatedSuccessfully = True
                    Else
                        myTouristCodeCreatedSuccessfully = False
                        MsgBox("CreateUserFlexDemoB1B2 > Σφάλμα στην δημιουργία του κωδικού για το Β2 : " & myCodes.GetErrorMessage, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                    End If
                End If

                If (myTouristCodeCreatedSuccessfully = True) Then
                    ' A False result here ends the function without a message, so the caller marks
                    ' the row failed with no detail from this step.
                    If (StudentManager.ProduceUsernamePassword(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, curName, curSurName, myTouristUsername, myTouristPassword, True, 10, 6, 2) = True) Then
                        Dim myNewID As Integer = 0
                        ' The two codes are stored as "B1:" and "B2:" lines separated by a
                        ' newline, and the filled section table is passed along. myNewID is passed
                        ' in both ID positions.
                        If (myStudentManager.CreateUser(curName, curSurName, curPhones, myTouristUsername, myTouristPassword, False, False, False, "", "", False, 1, 100, myTouristEndDate, curIDKentrou, "B1:" & myCodeB1 & vbNewLine & "B2:" & myCodeB2, "flexDemoB1B2",
                                                        myEnotitesUsers, myNewID, myNewID, myS, myConn, myTrans) = True) Then

                            CreateUserFlexDemoB1B2 = True
                        Else
                            MsgBox("CreateUserFlexDemoB1B2 > Σφάλμα στην δημιουργία του λογαριασμού : " & myStudentManager.GetErrorMessage, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
            ' Any exception is reported and turned into False, which makes the caller mark the row
            ' failed and withhold the commit.
            MsgBox("CreateUserFlexDemoB1B2 : " & ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            CreateUserFlexDemoB1B2 = False
        End Try
    End Function

End Class
