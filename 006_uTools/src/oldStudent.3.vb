' Builds the GenGrades summary table of a student's grades from the rows of StudentGrades.myDT,
' one row per group at six nested levels: product, then each distinct cboEnotitaID, cboLessonID,
' cboTestSetID, cboQuestionsCustomID, and each pair of ActivityTableName and cboActivityTableID.
' Every summary row gets the same four aggregates, computed with DataTable.Compute over the rows
' of that group. The levels run in that fixed order, each one only when the level before it found
' values. When the work ends, success or failure is recorded in the GenGradesCalculated and
' GenGradesErrorDuringCalc flags, which are set under a lock on the instance.
Imports sTools

Partial Public Class oldStudent

#Region "Module Properties"

#End Region

#Region "Student Grades"

#Region "Calc Grades By Enotita ID : For a given level (Level (0) to Activity Part (4))"

    ''' <summary>
    ''' Appends rows to GenGrades and never removes them, so a second call adds a second set of rows
    ''' unless CreateGeneralGradesDataTable resets the table first. A failure partway through leaves
    ''' the rows already added in place. Only the flags and ErrorMessage show that the run was
    ''' incomplete.
    ''' </summary>
    Private Sub CalcGradesByGroup()
        Try

            Console.WriteLine(Now & " > " & "Started calculating group grades")
            ' Called before any row is added, so GenGrades exists to receive the rows filled in
            ' below.
            CreateGeneralGradesDataTable()

            '---For level 0-5
            Dim fakeCboAvailableProductsID As Integer = SecurityTools.GetAvailableProductsID(SecurityTools.GetProductCodeIDAssigned)
            Dim dr As DataRow

            ' Every row takes the same four aggregates. ReviewedCount counts rows whose
            ' ReviewState is non-zero, and CompletedCount counts rows with IsComplete = True.
            ' MarksGainedSum and MaxMarksSum add up only the reviewed rows. For example, a group
            ' with a reviewed row (3 of 5 marks) and an unreviewed row (4 of 5) gives
            ' ReviewedCount 1, MarksGainedSum 3 and MaxMarksSum 5.
            dr = GenGrades.NewRow
            dr("cbocurGenLevelID") = fakeCboAvailableProductsID
            dr("ActivityTableName") = ""
            dr("curGenLevel") = GradesGroups.Level
            ' Compute returns DBNull for SUM over no matching rows, and GetNullableValue is given
            ' 0 as the value to use in that case.
            dr("ReviewedCount") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("COUNT(ReviewState)", "cboAvailableProductsID = " & fakeCboAvailableProductsID & " AND ReviewState <> 0"), 0)
            dr("CompletedCount") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("COUNT(IsComplete)", "cboAvailableProductsID = " & fakeCboAvailableProductsID & " AND IsComplete = True"), 0)
            dr("MarksGainedSum") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("SUM(MarksGained)", "cboAvailableProductsID = " & fakeCboAvailableProductsID & " AND ReviewState <> 0"), 0)
            dr("MaxMarksSum") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("SUM(MaxMarks)", "cboAvailableProductsID = " & fakeCboAvailableProductsID & " AND ReviewState <> 0"), 0)
            GenGrades.Rows.Add(dr)
            ' Accepting after each add leaves the new row in the Unchanged state, so GenGrades
            ' carries no pending row changes.
            GenGrades.AcceptChanges()

            Console.WriteLine(Now & " > " & "CalcGradesByGroup (1)")

            '------------------------------------------------------------------------------------------
            'Retrieve Unqiue cboEnotitaID and Loop through records
            Dim dtcboEnotitaID As System.Data.DataTable
            ' ToTable(True, ...) keeps only the distinct values of the column across the default
            ' view, giving one summary row per unit ID.
            dtcboEnotitaID = StudentGrades.myDT.DefaultView().ToTable(True, "cboEnotitaID")

            ' Every distinct table below is built from the same view. Once this one has rows, the
            ' later Count checks see a non-empty source too. The nesting then only skips all
            ' deeper levels when the view is empty.
            If dtcboEnotitaID.Rows.Count > 0 Then

                Console.WriteLine(Now & " > " & "CalcGradesByGroup (2): " & dtcboEnotitaID.Rows.Count)

                Dim i As Integer
                For i = 0 To dtcboEnotitaID.Rows.Count - 1
                    dr = GenGrades.NewRow
                    ' The unit ID goes straight into cbocurGenLevelID. The curGenLevel column
                    ' tells it apart from IDs stored at other levels.
                    dr("cbocurGenLevelID") = dtcboEnotitaID.Rows(i)("cboEnotitaID")
                    dr("ActivityTableName") = ""
                    dr("curGenLevel") = GradesGroups.Unit
                    ' The ID value is put into the filter expression unquoted, so it is compared
                    ' as a number against the column.
                    dr("ReviewedCount") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("COUNT(ReviewState)", "cboEnotitaID = " & dtcboEnotitaID.Rows(i)("cboEnotitaID") & " AND ReviewState <> 0"), 0)
                    dr("CompletedCount") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("COUNT(IsComplete)", "cboEnotitaID = " & dtcboEnotitaID.Rows(i)("cboEnotitaID") & " AND IsComplete = True"), 0)
                    dr("MarksGainedSum") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("SUM(MarksGained)", "cboEnotitaID = " & dtcboEnotitaID.Rows(i)("cboEnotitaID") & " AND ReviewState <> 0"), 0)
                    dr("MaxMarksSum") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("SUM(MaxMarks)", "cboEnotitaID = " & dtcboEnotitaID.Rows(i)("cboEnotitaID") & " AND ReviewState <> 0"), 0)
                    GenGrades.Rows.Add(dr)
                    GenGrades.AcceptChanges()
                Next

                'Retrieve Unqiue cboLessonID
                Dim dtcboLessonID As System.Data.DataTable
                ' The distinct values are taken over all of myDT, not within each unit. A lesson
                ' ID shared by two units would get a single row summing both.
                dtcboLessonID = StudentGrades.myDT.DefaultView().ToTable(True, "cboLessonID")

                If dtcboLessonID.Rows.Count > 0 Then

                    Console.WriteLine(Now & " > " & "CalcGradesByGroup (3): " & dtcboLessonID.Rows.Count)

                    Dim j As Integer
                    For j = 0 To dtcboLessonID.Rows.Count - 1
                        dr = GenGrades.NewRow
                        dr("cbocurGenLevelID") = dtcboLessonID.Rows(j)("cboLessonID")
                        dr("ActivityTableName") = ""
                        ' Lessons are stored under the Section level. The level given in
                        ' curGenLevel, not the source column name, is what separates these rows
                        ' from the unit rows.
                        dr("curGenLevel") = GradesGroups.Section
                        dr("ReviewedCount") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("COUNT(ReviewState)", "cboLessonID = " & dtcboLessonID.Rows(j)("cboLessonID") & " AND ReviewState <> 0"), 0)
                        dr("CompletedCount") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("COUNT(IsComplete)", "cboLessonID = " & dtcboLessonID.Rows(j)("cboLessonID") & " AND IsComplete = True"), 0)
                        dr("MarksGainedSum") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("SUM(MarksGained)", "cboLessonID = " & dtcboLessonID.Rows(j)("cboLessonID") & " AND ReviewState <> 0"), 0)
                        dr("MaxMarksSum") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("SUM(MaxMarks)", "cboLessonID = " & dtcboLessonID.Rows(j)("cboLessonID") & " AND ReviewState <> 0"), 0)
                        GenGrades.Rows.Add(dr)
                        GenGrades.AcceptChanges()
                    Next

                    'Retrieve Unqiue cboTestSetID
                    Dim dtcboTestSetID As System.Data.DataTable
                    ' Distinct test-set IDs become the WorkField level, again taken across the
                    ' whole table.
                    dtcboTestSetID = StudentGrades.myDT.DefaultView().ToTable(True, "cboTestSetID")

                    If dtcboTestSetID.Rows.Count > 0 Then

                        Console.WriteLine(Now & " > " & "CalcGradesByGroup (4): " & dtcboTestSetID.Rows.Count)

                        Dim k As Integer
                        For k = 0 To dtcboTestSetID.Rows.Count - 1
                            dr = GenGrades.NewRow
                            dr("cbocurGenLevelID") = dtcboTestSetID.Rows(k)("cboTestSetID")
                            dr("ActivityTableName") = ""
                            ' The four aggregates below repeat the pattern of the unit and lesson
                            ' loops, with the filter on cboTestSetID.
                            dr("curGenLevel") = GradesGroups.WorkField
                            dr("ReviewedCount") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("COUNT(ReviewState)", "cboTestSetID = " & dtcboTestSetID.Rows(k)("cboTestSetID") & " AND ReviewState <> 0"), 0)
                            dr("CompletedCount") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("COUNT(IsComplete)", "cboTestSetID = " & dtcboTestSetID.Rows(k)("cboTestSetID") & " AND IsComplete = True"), 0)
                            dr("MarksGainedSum") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("SUM(MarksGained)", "cboTestSetID = " & dtcboTestSetID.Rows(k)("cboTestSetID") & " AND ReviewState <> 0"), 0)
                            dr("MaxMarksSum") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("SUM(MaxMarks)", "cboTestSetID = " & dtcboTestSetID.Rows(k)("cboTestSetID") & " AND ReviewState <> 0"), 0)
                            GenGrades.Rows.Add(dr)
                            GenGrades.AcceptChanges()
                        Next

                        'Retrieve Unqiue cboQuestionsCustomID
                        Dim dtcboQuestionsCustomID As System.Data.DataTable
                        ' Distinct cboQuestionsCustomID values give the Activity level rows.
                        dtcboQuestionsCustomID = StudentGrades.myDT.DefaultView().ToTable(True, "cboQuestionsCustomID")

                        If dtcboQuestionsCustomID.Rows.Count > 0 Then

                            Console.WriteLine(Now & " > " & "CalcGradesByGroup (5): " & dtcboQuestionsCustomID.Rows.Count)

                            Dim l As Integer
                            For l = 0 To dtcboQuestionsCustomID.Rows.Count - 1
                                dr = GenGrades.NewRow
                                dr("cbocurGenLevelID") = dtcboQuestionsCustomID.Rows(l)("cboQuestionsCustomID")
                                dr("ActivityTableName") = ""
                                ' Activity rows keep ActivityTableName empty like every level
                                ' above. Only the ActivityPart level fills that column.
                                dr("curGenLevel") = GradesGroups.Activity
                                dr("ReviewedCount") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("COUNT(ReviewState)", "cboQuestionsCustomID = " & dtcboQuestionsCustomID.Rows(l)("cboQuestionsCustomID") & " AND ReviewState <> 0"), 0)
                                dr("CompletedCount") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("COUNT(IsComplete)", "cboQuestionsCustomID = " & dtcboQuestionsCustomID.Rows(l)("cboQuestionsCustomID") & " AND IsComplete = True"), 0)
                                dr("MarksGainedSum") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("SUM(MarksGained)", "cboQuestionsCustomID = " & dtcboQuestionsCustomID.Rows(l)("cboQuestionsCustomID") & " AND ReviewState <> 0"), 0)
                                dr("MaxMarksSum") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("SUM(MaxMarks)", "cboQuestionsCustomID = " & dtcboQuestionsCustomID.Rows(l)("cboQuestionsCustomID") & " AND ReviewState <> 0"), 0)
                                GenGrades.Rows.Add(dr)
                                GenGrades.AcceptChanges()
                            Next

                            'ActivityTableName
                            Dim dtActivityTableName As System.Data.DataTable
                            ' Distinctness here is over the pair of columns. The same
                            ' cboActivityTableID under two ActivityTableName values yields two
                            ' rows, and both columns are stored so the row can be matched back.
                            dtActivityTableName = StudentGrades.myDT.DefaultView().ToTable(True, "ActivityTableName", "cboActivityTableID")

                            If dtActivityTableName.Rows.Count > 0 Then

                                Console.WriteLine(Now & " > " & "CalcGradesByGroup (6): " & dtActivityTableName.Rows.Count)

                                Dim m As Integer
                                For m = 0 To dtActivityTableName.Rows.Count - 1
                                    dr = GenGrades.NewRow
                                    dr("cbocurGenLevelID") = dtActivityTableName.Rows(m)("cboActivityTableID")
                                    dr("ActivityTableName") = dtActivityTableName.Rows(m)("ActivityTableName")
                                    dr("curGenLevel") = GradesGroups.ActivityPart
                                    ' The table name is wrapped in single quotes because it is a
                                    ' string column in the filter. The ID stays unquoted as in the
                                    ' other levels.
                                    dr("ReviewedCount") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("COUNT(ReviewState)", "ActivityTableName = '" & dtActivityTableName.Rows(m)("ActivityTableName") & "' AND cboActivityTableID = " & dtActivityTableName.Rows(m)("cboActivityTableID") & " AND ReviewState <> 0"), 0)
                                    dr("CompletedCount") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("COUNT(IsComplete)", "ActivityTableName = '" & dtActivityTableName.Rows(m)("ActivityTableName") & "' AND cboActivityTableID = " & dtActivityTableName.Rows(m)("cboActivityTableID") & " AND IsComplete = True"), 0)
                                    dr("MarksGainedSum") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("SUM(MarksGained)", "ActivityTableName = '" & dtActivityTableName.Rows(m)("ActivityTableName") & "' AND cboActivityTableID = " & dtActivityTableName.Rows(m)("cboActivityTableID") & " AND ReviewState <> 0"), 0)
                                    dr("MaxMarksSum") = gDBTools.GetNullableValue(StudentGrades.myDT.Compute("SUM(MaxMarks)", "ActivityTableName = '" & dtActivityTableName.Rows(m)("ActivityTableName") & "' AND cboActivityTableID = " & dtActivityTableName.Rows(m)("cboActivityTableID") & " AND ReviewState <> 0"), 0)
                                    GenGrades.Rows.Add(dr)
                                    GenGrades.AcceptChanges()
                                Next
                            End If
                        End If
                    End If
                End If
            End If

            ' Both flags are written together under a lock on Me. Code that also locks Me to read
            ' them sees either the success pair or the failure pair, never one of each.
            SyncLock Me
                Me.GenGradesCalculated = True
                Me.GenGradesErrorDuringCalc = False
            End SyncLock

        Catch ex As Exception
            ' The message goes both to the console and to ErrorMessage, prefixed with the method
            ' name so its source is clear to whoever reads ErrorMessage later.
            Console.WriteLine("oldStudent.CalcGradesByGroup : " & ex.Message)
            Me.ErrorMessage = "oldStudent.CalcGradesByGroup : " & ex.Message

            ' On failure the flags are inverted. GenGradesCalculated = False marks the rows
            ' already in GenGrades as incomplete.
            SyncLock Me
                Me.GenGradesCalculated = False
                Me.GenGradesErrorDuringCalc = True
            End SyncLock
        End Try

        ' Sits after the Try block, so this line is printed on both the success and the failure
        ' path.
        Console.WriteLine(Now & " > " & "End of calculcation of group grades")
    End Sub

#End Region

#End Region

End Class
