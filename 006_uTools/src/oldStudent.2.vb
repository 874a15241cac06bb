' Downloads a student's grade records in a background routine: it reads the completed rows of the
' main stats table, collects the distinct extended table names those rows point to, then loads
' each extended table into a keyed collection. A priority table name is read and cleared under a
' lock on the instance. The whole sequence runs up to three times, and flags report when the names
' are loaded, when all grades are downloaded, and whether errors occurred. CalcGradesByGroup runs
' after a full success. A second routine rebuilds an empty in-memory table of per-level grade
' totals.
Imports sTools

Partial Public Class oldStudent

    Private Sub DownloadStudentGradesThread()
        Dim tmpAscynDT As AscyncDT
        Dim ClRw As DataRow, ExtendedTableName As String, ErrorFound As Boolean
        Dim tempDV As DataView
        Dim tempDT As DataTable, CompletedTries As Integer = 1, CurrentRowIndex As Integer, TotalTries As Integer = 3

        ' Grades are fetched only after the student's own data has been downloaded; otherwise the
        ' routine shows an error message and makes no attempt.
        If (DataDownloaded) Then

            Do

                ' The flags are reset at the start of every attempt so a retry starts clean.
                ' StudentsGradesDownloadedWithoutErrors is set False only after the last attempt
                ' fails.
                ErrorMessage = ""
                StudentsGradesDownloadedWithoutErrors = True
                ExtendedGradesTableNamesAreLoaded = False
                Me.AllStudentGradesDownloaded = False
                ErrorFound = False

                Try

                    ' The main table from an earlier attempt is cleared and disposed before it is
                    ' replaced.
                    If StudentGrades IsNot Nothing AndAlso StudentGrades.myDT IsNot Nothing Then
                        StudentGrades.myDT.Clear()
                        StudentGrades.myDT.Dispose()
                    End If

                    ' Clearing the collection keeps table names from an earlier attempt from
                    ' staying alongside this attempt's names.
                    If StudentExtendedGrades IsNot Nothing Then StudentExtendedGrades.Clear()

                    StudentGrades = New AscyncDT(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, sTools.mySQLServer.mySQLServers.ServerPlatform, Me.PlatformDTPool, myServer.GetConnectionString())
                    ' The non-zero DateTimeCompleted filter keeps only completed rows. The student
                    ' id is passed as a bound parameter.
                    StudentGrades.SelectRows("SELECT * FROM `tblPartMembersStats` WHERE `cboUserRealID` = @cboUserRealID AND `DateTimeCompleted` != '0000-00-00 00:00:00'", myServer.GetParamArrayList("@cboUserRealID", Me.StRealID))

                    Dim tmpErrorMsg As String = StudentGrades.GetErrorMessage()
                    ' An error reported straight after SelectRows skips the wait loop.
                    If tmpErrorMsg = "" Then

                        ' Polls every 100 ms until the asynchronous load reaches either Complete
                        ' or ErrorInLoad.
                        Do Until (StudentGrades.GetCurrenctDataTableState = AscyncDT.DTStates.Complete) Or _
                            (StudentGrades.GetCurrenctDataTableState = AscyncDT.DTStates.ErrorInLoad)
                            Threading.Thread.Sleep(100)
                        Loop

                        If StudentGrades.GetCurrenctDataTableState <> AscyncDT.DTStates.ErrorInLoad Then

                            tempDV = StudentGrades.myDT.DefaultView
                            ' ToTable with distinct set to True returns each extended table name
                            ' once. For example, five stats rows that point at two tables give two
                            ' rows.
                            tempDT = tempDV.ToTable(True, "PartMembersExtendedStatsTableName")

                            For CurrentRowIndex = 0 To tempDT.Rows.Count - 1
                                ClRw = tempDT.Rows(CurrentRowIndex)
                                ExtendedTableName = ClRw("PartMembersExtendedStatsTableName")
                                StudentExtendedGrades.Add(ExtendedTableName, Nothing)
                            Next
                            Me.ExtendedGradesTableNamesAreLoaded = True
                            Console.WriteLine("Extended Grades Table Names are loaded.")

                            ' The loop indexes tempDT by the same counter, which works because
                            ' exactly one entry was added to the collection per distinct row.
                            For CurrentRowIndex = 0 To StudentExtendedGrades.Count - 1
                                SyncLock Me
                                    ' If a priority name is pending, it is loaded first and then
                                    ' cleared. The index is stepped back so the skipped row is
                                    ' processed next. For example, at index 2 the index drops to
                                    ' 1, and Next brings it back to 2.
                                    If ImmediatelyLoadExtendedTableName = "" Then
                                        ClRw = tempDT.Rows(CurrentRowIndex)
                                        ExtendedTableName = ClRw("PartMembersExtendedStatsTableName")
                                        Console.WriteLine("Table name to load : " & ExtendedTableName)
                                    Else
                                        Console.WriteLine("--------------------------------------")
                                        Console.WriteLine("Ήταν η σειρά του : " & tempDT.Rows(CurrentRowIndex).Item("PartMembersExtendedStatsTableName"))
                                        Console.WriteLine("Αλλά θα φορτώσω τον : " & ImmediatelyLoadExtendedTableName)
                                        Console.WriteLine("--------------------------------------")
                                        ExtendedTableName = ImmediatelyLoadExtendedTableName
                                        ImmediatelyLoadExtendedTableName = ""
                                        CurrentRowIndex = CurrentRowIndex - 1
                                    End If
                                End SyncLock

                                ' Tables that are already loaded are skipped. This covers a table
                                ' that was loaded early as a priority request and is later reached
                                ' in order.
                                If StudentExtendedGrades(ExtendedTableName) Is Nothing Then
                                    tmpAscynDT = New AscyncDT(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, sTools.mySQLServer.mySQLServers.ServerPlatform, Me.PlatformDTPool, myServer.GetConnectionString())
                                    ' Backticks in the name are doubled so the name stays inside
                                    ' the quoted identifier.
                                    tmpAscynDT.SelectRows("SELECT * FROM `" & Replace(ExtendedTableName, "`", "``") & "` WHERE `cboUserRealID` = @cboUserRealID", myServer.GetParamArrayList("@cboUserRealID", Me.StRealID))

                                    Do Until (tmpAscynDT.GetCurrenctDataTableState = AscyncDT.DTStates.Complete) Or _
                                                (tmpAscynDT.GetCurrenctDataTableState = AscyncDT.DTStates.ErrorInLoad)
                                        Threading.Thread.Sleep(100)
                                    Loop

                                    ' The first extended table that fails stops the loop and ends
                                    ' the current attempt.
                                    If tmpAscynDT.GetCurrenctDataTableState = AscyncDT.DTStates.Complete Then
                                        StudentExtendedGrades(ExtendedTableName) = tmpAscynDT
                                    ElseIf tmpAscynDT.GetCurrenctDataTableState = AscyncDT.DTStates.ErrorInLoad Then
                                        ErrorMessage = "DownloadStudentGradesThread : The extended grades table " & ExtendedTableName & " failed while loading"
                                        ErrorFound = True
                                        Exit For
                                    End If
                                End If

                            Next

                            ' Leaving the Try with AllStudentGradesDownloaded still False makes
                            ' the outer loop try again.
                            If ErrorFound Then Exit Try

                            Me.StudentsGradesDownloadedWithoutErrors = True
                            Me.AllStudentGradesDownloaded = True
                            ' Group grades are computed only once every extended table has loaded.
                            Me.CalcGradesByGroup()

                        Else
                            ' This branch is reached when the main table's asynchronous load ended
                            ' in ErrorInLoad.
                            ErrorMessage = "DownloadStudentGradesThread (2) : Student's main grades did not download properly > " & StudentGrades.GetErrorMessage()
                            Exit Try
                        End If


                    Else
                        ErrorMessage = "DownloadStudentGradesThread (1) : Student's main grades did not download properly > " & tmpErrorMsg
                    End If

                Catch ex As Exception
                    ' An exception counts as a failed attempt, and its message is kept for the
                    ' final report.
                    ErrorMessage = "DownloadStudentGradesThread (exception) : Student's main grades did not download properly : " & ex.Message
                End Try

                ' The counter starts at 1, so three failures take it to 4, which exceeds
                ' TotalTries and stops the loop after exactly three attempts.
                CompletedTries = CompletedTries + 1

            Loop Until (Me.AllStudentGradesDownloaded) Or (CompletedTries > TotalTries)

            ' After all attempts fail, both status flags are cleared and the last recorded error
            ' is shown.
            If Not Me.AllStudentGradesDownloaded Then
                StudentsGradesDownloadedWithoutErrors = False
                ExtendedGradesTableNamesAreLoaded = False
                MsgBox(ErrorMessage, MsgBoxStyle.Exclamation)
            End If

        Else
            ErrorMessage = "DownloadStudentGradesThread : Δεν είναι δυνατό να γίνει λήψη της βαθμολογίας του μαθητή πριν κατεβούν τα δεδομένα του ίδιου του μαθητή."
            MsgBox(ErrorMessage, MsgBoxStyle.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Discards any previous GenGrades table and builds a fresh, empty one with a fixed schema of
    ''' level, activity, count and mark columns.
    ''' </summary>
    Private Sub CreateGeneralGradesDataTable()
        Dim clmn As DataColumn

        If GenGrades IsNot Nothing Then
            GenGrades.Clear()
            GenGrades.Dispose()
            GenGrades = Nothing
        End If

        GenGrades = New DataTable("tblGeneralGrades")

        ' ID auto-increments, so rows added without an ID still get a distinct value.
        clmn = New DataColumn("ID", Type.GetType("System.Int32"))
        clmn.AutoIncrement = True
        GenGrades.Columns.Add(clmn)

        clmn = New DataColumn("curGenLevel", Type.GetType("System.Int32"))
        clmn.DefaultValue = 0
        GenGrades.Columns.Add(clmn)

        clmn = New DataColumn("cbocurGenLevelID", Type.GetType("System.Int32"))
        clmn.DefaultValue = 0
        GenGrades.Columns.Add(clmn)

        clmn = New DataColumn("ActivityTableName", Type.GetType("System.String"))
        clmn.DefaultValue = 0
        GenGrades.Columns.Add(clmn)

        ' The count and sum columns reject nulls and default to 0, so new rows start at zero and
        ' totals can be added without DBNull checks.
        clmn = New DataColumn("CompletedCount", Type.GetType("System.Int32"))
        clmn.DefaultValue = 0
        clmn.AllowDBNull = False
        GenGrades.Columns.Add(clmn)

        clmn = New DataColumn("TotalCount", Type.GetType("System.Int32"))
        clmn.DefaultValue = 0
        clmn.AllowDBNull = False
        GenGrades.Columns.Add(clmn)

        clmn = New DataColumn("MarksGainedSum", Type.GetType("System.Int32"))
        clmn.DefaultValue = 0
        clmn.AllowDBNull = False
        GenGrades.Columns.Add(clmn)

        clmn = New DataColumn("MaxMarksSum", Type.GetType("System.Int32"))
        clmn.DefaultValue = 0
        clmn.AllowDBNull = False
        GenGrades.Columns.Add(clmn)

        clmn = New DataColumn("ReviewedCount", Type.GetType("System.Int32"))
        clmn.DefaultValue = 0
        clmn.AllowDBNull = False
        GenGrades.Columns.Add(clmn)

    End Sub

End Class
