' Exports the student grid to a new visible Excel workbook and opens the tools that act on the
' selected students: mass editing, correcting tasks, the grade book and grade deletion. Each
' handler reads its input from the rows selected in StudentsGrid. MassEditStudents and
' CleanupGrades work on any number of selected rows, while CorrectTasks and GradesBook need
' exactly one. The SQL host, user and password values held by myApp are passed to every form or
' manager these handlers create.
Imports sTools
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class StudentManagerForm
    Inherits System.Windows.Forms.Form

    Private Sub ExportStudents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportStudents.Click
        ' The wait cursor is reset after the Try block, so it returns to Default even when the
        ' export fails and the Catch shows the error.
        Cursor = Cursors.WaitCursor

        Try
            'Grab reference to the excel application and worksheet
            Dim oExcel As New Excel.Application
            Dim oSheet As New Excel.Worksheet
            Dim lastrowcount As Integer
            Dim rowcount As Integer = 1
            Dim columncount As Integer = 1
            lastrowcount = rowcount
            'Set the application to visible.
            oExcel.Visible = True
            'Add a new workbook
            oExcel.Workbooks.Add()
            'Make the active sheet active
            oSheet = oExcel.ActiveWorkbook.ActiveSheet

            'Cells(row, column) = value

            For Each column As DataGridViewColumn In StudentsGrid.Columns
                ' Only visible columns are written, and columncount moves on only for them, so the
                ' sheet has no gaps. For example, with the grid columns RealID (hidden), UserName
                ' and OtherInfo, the names go into cells (1,1) and (1,2).
                If column.Visible = True Then
                    oSheet.Cells(rowcount, columncount) = column.Name
                    columncount += 1
                End If
            Next

            ' Row 1 holds the headers, so data starts at row 2. If any rows are selected, only
            ' those are exported, otherwise every grid row is. With two selected rows and three
            ' visible columns, Excel rows 2–3 and columns 1–3 are filled.
            If StudentsGrid.SelectedRows.Count > 0 Then
                'if the user checks only some items, we will save ONLY the selected items
                For Each row As DataGridViewRow In StudentsGrid.SelectedRows
                    rowcount += 1
                    ' columncount goes back to 1 for each row, and only visible cells are counted,
                    ' so each value lines up under its header from the header loop.
                    columncount = 1
                    For Each cell As DataGridViewCell In row.Cells
                        If cell.Visible = True Then
                            oSheet.Cells(rowcount, columncount) = cell.Value
                            columncount += 1
                        End If
                    Next
                Next
            Else
                'write the data from datagridview to worksheet
                For Each row As DataGridViewRow In StudentsGrid.Rows

                    rowcount += 1
                    columncount = 1
                    For Each cell As DataGridViewCell In row.Cells
                        If cell.Visible = True Then
                            oSheet.Cells(rowcount, columncount) = cell.Value
                            columncount += 1
                        End If
                    Next
                Next

            End If

            ' rowcount is the last Excel row written, so this gives the number of data rows below
            ' the header.
            lastrowcount = rowcount - 1

        Catch ex As Exception
            MsgBox("ExportStudents_Click : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Cursor = Cursors.Default
    End Sub

    Private Sub MassEditStudents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MassEditStudents.Click
        If StudentsGrid.SelectedRows.Count > 0 Then
            Dim i As Integer
            Dim SelectedStudents As New Hashtable
            Dim SelectedComputerSerials As New Hashtable


            For i = 0 To StudentsGrid.SelectedRows.Count - 1

                ' Both tables use the same RealID cell of a row as the key, so an entry in one
                ' table can be matched to the entry in the other. The values are the UserName and
                ' OtherInfo cells themselves, not their values.
                SelectedStudents.Add(StudentsGrid.SelectedRows(i).Cells("RealID"), StudentsGrid.SelectedRows(i).Cells("UserName"))
                SelectedComputerSerials.Add(StudentsGrid.SelectedRows(i).Cells("RealID"), StudentsGrid.SelectedRows(i).Cells("OtherInfo"))
            Next

            Dim EditStudents As New MassEditUsernames(SelectedStudents, SelectedComputerSerials, myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords)
            ' Show opens the editor without blocking, unlike the ShowDialog calls in the other
            ' handlers.
            EditStudents.Show()
        Else
            MsgBox("Πρέπει να επιλέξετε τουλάχιστον 1 μαθητή.", MsgBoxStyle.Information)
        End If

    End Sub

    Private Sub CorrectTasks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CorrectTasks.Click
        Cursor = Cursors.WaitCursor
        ' The task and grade-book windows work on a single user name, so the handler refuses to go
        ' on if zero or several rows are selected.
        If StudentsGrid.SelectedRows.Count = 1 Then 'Only one student must be selected
            Dim UserName As String = StudentsGrid.SelectedRows(0).Cells("UserName").Value
            ' Every FTP and HTTP setting comes from the first row of tblGMAPP_Params and is cast
            ' to the type the constructor expects.
            Dim CorrectTasks As New StudentActivitiesToCorrect(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, UserName, myApp.AppDataPath, myApp.EssentialsPath & "\lsDB.mdb", "<DB_PASSWORD>", mySQLServer.mySQLServers.AGEIOY, CType(myApp.AppDS.Tables("tblGMAPP_Params")(0)("ftpHost"), String), CType(myApp.AppDS.Tables("tblGMAPP_Params")(0)("ftpUsername"), String), CType(myApp.AppDS.Tables("tblGMAPP_Params")(0)("ftpPassword"), String), CType(myApp.AppDS.Tables("tblGMAPP_Params")(0)("HTTPHost"), String), CType(myApp.AppDS.Tables("tblGMAPP_Params")(0)("HTTPUrlEncoding"), Integer), CType(myApp.AppDS.Tables("tblGMAPP_Params")(0)("FilenamesEncoding"), Integer), CType(myApp.AppDS.Tables("tblGMAPP_Params")(0)("UseHTTPFileDownload"), Boolean), CType(myApp.AppDS.Tables("tblGMAPP_Params")(0)("UsersFilesPath"), String))
            ' ShowDialog blocks here, so the wait cursor stays on until the dialog closes.
            CorrectTasks.ShowDialog()
        Else
            MsgBox("Πρέπει να είναι επιλεγμένος μόνο ένας μαθητής", MsgBoxStyle.Exclamation)
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub GradesBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GradesBook.Click
        Cursor = Cursors.WaitCursor
        If StudentsGrid.SelectedRows.Count = 1 Then 'Only one student must be selected
            Dim UserName As String = StudentsGrid.SelectedRows(0).Cells("UserName").Value
            Dim myGradeBook As New uTools.StudentGradeBook(UserName, myApp.EssentialsPath & "\lsDB.mdb", "<DB_PASSWORD>", mySQLServer.mySQLServers.AGEIOY, myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords)
            myGradeBook.ShowDialog()
        Else
            MsgBox("Πρέπει να είναι επιλεγμένος μόνο ένας μαθητής", MsgBoxStyle.Exclamation)
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CleanupGrades_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CleanupGrades.Click
        Dim prAns As MsgBoxResult
        ' The user confirms before the selection is checked. If nothing is selected, they are
        ' asked first and then told that no student was chosen.
        prAns = MsgBox("Θέλετε σίγουρα να διαγράψετε τις βαθμολογίες από τον/τους επιλεγμένους μαθητές; (η ενέργεια αυτή δεν μπορεί ν' αναιρεθεί)", MsgBoxStyle.YesNo, "Επιβεβαίωσης διαγραφής βαθμολογιών")
        If prAns = MsgBoxResult.Yes Then
            Cursor = Cursors.WaitCursor
            If StudentsGrid.SelectedRows.Count > 0 Then
                Dim GradesEraser As New StudentManager(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", True)
                For i = 0 To StudentsGrid.SelectedRows.Count - 1
                    ' One delete call is made for each selected row, using the RealID value of
                    ' that row.
                    GradesEraser.DeleteStudentGrades(StudentsGrid.SelectedRows(i).Cells("RealID").Value)
                Next
            Else
                MsgBox("Δεν επιλέξατε κανένα μαθητή")
            End If
            Cursor = Cursors.Default
        End If
    End Sub

End Class
