' Records one student's result for one activity part in the in-memory grades table and adds the
' change to running totals kept for each level of the course hierarchy. It also starts the grade
' download on a separate thread. RecordStudentGrades waits until StudentGrades has stopped
' fetching, then finds the student's row by ten key columns and either updates it or inserts a new
' one. It turns the old and new values into deltas and hands them to UpdateGroupGrades.
' UpdateGroupGrades waits for the GenGradesCalculated or GenGradesErrorDuringCalc flag, then adds
' the deltas to six GenGrades rows, from product level down to activity part.
Imports System.Threading
Imports sTools

Partial Public Class oldStudent

    ''' <summary>
    ''' Adds the four deltas to one GenGrades row at each of six levels. The rows are keyed by
    ''' curGenLevel plus that level's ID, and the activity-part row also needs ActivityTableName.
    ''' Every level gets the same four deltas, so one call shifts all six running totals together.
    ''' </summary>
    Private Sub UpdateGroupGrades(cboAvailableProductsID As Integer, cboEnotitaID As Integer, cboLessonID As Integer, cboTestSetID As Integer, cboQuestionsCustomID As Integer, _
                                  ActivityTableName As String, cboActivityTableID As Integer, ReviewedCountToAdd As Integer, CompletedCountToAdd As Integer, MarksGainedToAdd As Integer, MaxMarksToAdd As Integer)

        ' Polls every 100 ms. Both flags are shared state set outside this method, so the caller
        ' blocks here until at least one of them is True.
        Do
            Thread.Sleep(100)
        Loop Until GenGradesCalculated Or GenGradesErrorDuringCalc


        ' When calculation ended with an error and GenGradesCalculated is False, none of the six
        ' levels change and nothing is reported to the caller.
        If GenGradesCalculated Then
            'Ενημέρωση value grades

            'Ενημέρωση level grades

            Dim SelectedRows() As DataRow
            Dim myDRMax As DataRow
            ' The first five levels filter only on curGenLevel and the ID, because their rows
            ' store an empty ActivityTableName.
            SelectedRows = GenGrades.Select("curGenLevel = " & GradesGroups.Level & " AND cbocurGenLevelID = " & cboAvailableProductsID)
            ' Exactly one match gets the deltas added and no match gets a new row. More than one
            ' match shows a message and skips only this level, so the following levels are still
            ' updated.
            If SelectedRows.Count = 1 Then
                'Υπάρχει information για το συγκεκριμένο level
                SelectedRows(0)("ReviewedCount") += ReviewedCountToAdd
                SelectedRows(0)("CompletedCount") += CompletedCountToAdd
                SelectedRows(0)("MarksGainedSum") += MarksGainedToAdd
                SelectedRows(0)("MaxMarksSum") += MaxMarksToAdd
                ' AcceptChanges marks the table's rows as unchanged in memory. No call in this
                ' method sends these totals anywhere.
                GenGrades.AcceptChanges()
            ElseIf SelectedRows.Count = 0 Then
                'ΔΕΝ υπάρχει information για το συγκεκριμένο level, δημιούργησέ το
                myDRMax = GenGrades.NewRow()
                myDRMax("cbocurGenLevelID") = cboAvailableProductsID
                ' Only activity-part rows carry a table name. Leaving it empty here keeps the five
                ' ID-only filters matching these rows.
                myDRMax("ActivityTableName") = ""
                myDRMax("curGenLevel") = GradesGroups.Level
                myDRMax("ReviewedCount") = ReviewedCountToAdd
                myDRMax("CompletedCount") = CompletedCountToAdd
                myDRMax("MarksGainedSum") = MarksGainedToAdd
                myDRMax("MaxMarksSum") = MaxMarksToAdd
                GenGrades.Rows.Add(myDRMax)
                GenGrades.AcceptChanges()
            Else
                MsgBox("oldStudent.UpdateGroupGrades(level) : Βρέθηκαν " & SelectedRows.Count & " εγγραφές ενώ θα έπρεπε να βρεθεί μια ή καμία.", MsgBoxStyle.Exclamation)
            End If

            'Ενημέρωση unit grades

            SelectedRows = GenGrades.Select("curGenLevel = " & GradesGroups.Unit & " AND cbocurGenLevelID = " & cboEnotitaID)
            ' The same find, add or create rule as the level block, here for the unit keyed by
            ' cboEnotitaID.
            If SelectedRows.Count = 1 Then
                'Υπάρχει information
                SelectedRows(0)("ReviewedCount") += ReviewedCountToAdd
                SelectedRows(0)("CompletedCount") += CompletedCountToAdd
                SelectedRows(0)("MarksGainedSum") += MarksGainedToAdd
                SelectedRows(0)("MaxMarksSum") += MaxMarksToAdd
                GenGrades.AcceptChanges()
            ElseIf SelectedRows.Count = 0 Then
                'ΔΕΝ υπάρχει information, δημιούργησέ το
                myDRMax = GenGrades.NewRow()
                myDRMax("cbocurGenLevelID") = cboEnotitaID
                myDRMax("ActivityTableName") = ""
                myDRMax("curGenLevel") = GradesGroups.Unit
                myDRMax("ReviewedCount") = ReviewedCountToAdd
                myDRMax("CompletedCount") = CompletedCountToAdd
                myDRMax("MarksGainedSum") = MarksGainedToAdd
                myDRMax("MaxMarksSum") = MaxMarksToAdd
                GenGrades.Rows.Add(myDRMax)
                GenGrades.AcceptChanges()
            Else
                MsgBox("oldStudent.UpdateGroupGrades(unit) : Βρέθηκαν " & SelectedRows.Count & " εγγραφές ενώ θα έπρεπε να βρεθεί μια ή καμία.", MsgBoxStyle.Exclamation)
            End If

            'Ενημέρωση section grades

            SelectedRows = GenGrades.Select("curGenLevel = " & GradesGroups.Section & " AND cbocurGenLevelID = " & cboLessonID)
            ' The same rule for the section, keyed by cboLessonID.
            If SelectedRows.Count = 1 Then
                'Υπάρχει information
                SelectedRows(0)("ReviewedCount") += ReviewedCountToAdd
                SelectedRows(0)("CompletedCount") += CompletedCountToAdd
                SelectedRows(0)("MarksGainedSum") += MarksGainedToAdd
                SelectedRows(0)("MaxMarksSum") += MaxMarksToAdd
                GenGrades.AcceptChanges()
            ElseIf SelectedRows.Count = 0 Then
                'ΔΕΝ υπάρχει information, δημιούργησέ το
                myDRMax = GenGrades.NewRow()
                myDRMax("cbocurGenLevelID") = cboLessonID
                myDRMax("ActivityTableName") = ""
                myDRMax("curGenLevel") = GradesGroups.Section
                myDRMax("ReviewedCount") = ReviewedCountToAdd
                myDRMax("CompletedCount") = CompletedCountToAdd
                myDRMax("MarksGainedSum") = MarksGainedToAdd
                myDRMax("MaxMarksSum") = MaxMarksToAdd
                GenGrades.Rows.Add(myDRMax)
                GenGrades.AcceptChanges()
            Else
                MsgBox("oldStudent.UpdateGroupGrades(section) : Βρέθηκαν " & SelectedRows.Count & " εγγραφές ενώ θα έπρεπε να βρεθεί μια ή καμία.", MsgBoxStyle.Exclamation)
            End If

            'Ενημέρωση workfield grades

            SelectedRows = GenGrades.Select("curGenLevel = " & GradesGroups.WorkField & " AND cbocurGenLevelID = " & cboTestSetID)
            ' The same rule for the work field, keyed by cboTestSetID.
            If SelectedRows.Count = 1 Then
                'Υπάρχει information
                SelectedRows(0)("ReviewedCount") += ReviewedCountToAdd
                SelectedRows(0)("CompletedCount") += CompletedCountToAdd
                SelectedRows(0)("MarksGainedSum") += MarksGainedToAdd
                SelectedRows(0)("MaxMarksSum") += MaxMarksToAdd
                GenGrades.AcceptChanges()
            ElseIf SelectedRows.Count = 0 Then
                'ΔΕΝ υπάρχει information, δημιούργησέ το
                myDRMax = GenGrades.NewRow()
                myDRMax("cbocurGenLevelID") = cboTestSetID
                myDRMax("ActivityTableName") = ""
                myDRMax("curGenLevel") = GradesGroups.WorkField
                myDRMax("ReviewedCount") = ReviewedCountToAdd
                myDRMax("CompletedCount") = CompletedCountToAdd
                myDRMax("MarksGainedSum") = MarksGainedToAdd
                myDRMax("MaxMarksSum") = MaxMarksToAdd
                GenGrades.Rows.Add(myDRMax)
                GenGrades.AcceptChanges()
            Else
                MsgBox("oldStudent.UpdateGroupGrades(workfield) : Βρέθηκαν " & SelectedRows.Count & " εγγραφές ενώ θα έπρεπε να βρεθεί μια ή καμία.", MsgBoxStyle.Exclamation)
            End If


            'Ενημέρωση activity grades

            SelectedRows = GenGrades.Select("curGenLevel = " & GradesGroups.Activity & " AND cbocurGenLevelID = " & cboQuestionsCustomID)
            ' The same rule for the activity, keyed by cboQuestionsCustomID.
            If SelectedRows.Count = 1 Then
                'Υπάρχει information
                SelectedRows(0)("ReviewedCount") += ReviewedCountToAdd
                SelectedRows(0)("CompletedCount") += CompletedCountToAdd
                SelectedRows(0)("MarksGainedSum") += MarksGainedToAdd
                SelectedRows(0)("MaxMarksSum") += MaxMarksToAdd
                GenGrades.AcceptChanges()
            ElseIf SelectedRows.Count = 0 Then
                'ΔΕΝ υπάρχει information, δημιούργησέ το
                myDRMax = GenGrades.NewRow()
                myDRMax("cbocurGenLevelID") = cboQuestionsCustomID
                myDRMax("ActivityTableName") = ""
                myDRMax("curGenLevel") = GradesGroups.Activity
                myDRMax("ReviewedCount") = ReviewedCountToAdd
                myDRMax("CompletedCount") = CompletedCountToAdd
                myDRMax("MarksGainedSum") = MarksGainedToAdd
                myDRMax("MaxMarksSum") = MaxMarksToAdd
                GenGrades.Rows.Add(myDRMax)
                GenGrades.AcceptChanges()
            Else
                MsgBox("oldStudent.UpdateGroupGrades(activity) : Βρέθηκαν " & SelectedRows.Count & " εγγραφές ενώ θα έπρεπε να βρεθεί μια ή καμία.", MsgBoxStyle.Exclamation)
            End If

            'Ενημέρωση activityPart grades

            SelectedRows = GenGrades.Select("curGenLevel = " & GradesGroups.ActivityPart & " AND cbocurGenLevelID = " & cboActivityTableID & " AND ActivityTableName = '" & ActivityTableName & "'")
            ' Activity-part rows are matched on ActivityTableName as well as cboActivityTableID.
            ' Two parts with the same ID but different table names therefore keep separate totals.
            If SelectedRows.Count = 1 Then
                'Υπάρχει information
                SelectedRows(0)("ReviewedCount") += ReviewedCountToAdd
                SelectedRows(0)("CompletedCount") += CompletedCountToAdd
                SelectedRows(0)("MarksGainedSum") += MarksGainedToAdd
                SelectedRows(0)("MaxMarksSum") += MaxMarksToAdd
                GenGrades.AcceptChanges()
            ElseIf SelectedRows.Count = 0 Then
                'ΔΕΝ υπάρχει information, δημιούργησέ το
                myDRMax = GenGrades.NewRow()
                myDRMax("cbocurGenLevelID") = cboActivityTableID
                ' The table name is stored so that the three-column filter above finds this row on
                ' the next call.
                myDRMax("ActivityTableName") = ActivityTableName
                myDRMax("curGenLevel") = GradesGroups.ActivityPart
                myDRMax("ReviewedCount") = ReviewedCountToAdd
                myDRMax("CompletedCount") = CompletedCountToAdd
                myDRMax("MarksGainedSum") = MarksGainedToAdd
                myDRMax("MaxMarksSum") = MaxMarksToAdd
                GenGrades.Rows.Add(myDRMax)
                GenGrades.AcceptChanges()
            Else
                MsgBox("oldStudent.UpdateGroupGrades(activity part) : Βρέθηκαν " & SelectedRows.Count & " εγγραφές ενώ θα έπρεπε να βρεθεί μια ή καμία.", MsgBoxStyle.Exclamation)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Stores the pool in PlatformDTPool before the thread starts, so the field is already set when
    ''' DownloadStudentGradesThread begins running.
    ''' </summary>
    Public Sub DownloadStudentGrades(DTPoolToUse As AsyncDTPool)

        PlatformDTPool = DTPoolToUse

        ' A Thread created this way is a foreground thread by default, so the process keeps
        ' running while it is still working.
        Dim grSt As New System.Threading.Thread(AddressOf DownloadStudentGradesThread)

        ' Returns at once. The downloaded grades are not ready when this method returns.
        grSt.Start()

    End Sub

    ''' <summary>
    ''' Returns True when a matching row was updated or a new one inserted. It returns False when
    ''' duplicates are found or an exception is caught, and in the second case it sets ErrorMessage.
    ''' InitGradesRow holds the part's values from before this change and is what the deltas are
    ''' measured against.
    ''' </summary>
    Public Function RecordStudentGrades(cboAvailableProductsID As Integer, cboEnotitaID As Integer, cboLessonID As Integer, cboTestSetID As Integer, cboQuestionsCustomID As Integer, _
                               ActivityTableName As String, cboActivityTableID As Integer, ActivityPartMembersTableName As String, cboActivityPartMembersTableID As Integer, _
                               IsComplete As Boolean, MarksGained As Integer, MaxMarks As Integer, ReviewState As Integer, SecondsUsed As Integer, _
                               PartMembersExtendedStatsTableName As String, _
                               InitGradesRow As DataRow) As Boolean

        Dim result As Boolean = False

        Try

            ' Waits in 200 ms steps until the table reports Idle or ErrorWhileFetchData. Any other
            ' state leaves the loop running.
            Do Until StudentGrades.GetCurrenctDataTableState = AscyncDT.DTStates.Idle Or StudentGrades.GetCurrenctDataTableState = AscyncDT.DTStates.ErrorWhileFetchData
                Thread.Sleep(200)
            Loop

            Dim StudentGrade_Found As Boolean
            Dim StudentGade_MultipleFound As Boolean

            Dim allRows() As DataRow = Nothing


            StudentGade_MultipleFound = False

            ' On an empty table the Select is skipped and allRows stays Nothing. Only the insert
            ' branch can follow, and it does not read allRows.
            If StudentGrades.myDT.Rows.Count > 0 Then
                ' Matches on the current student StRealID plus nine hierarchy keys. The two
                ' table-name keys are compared as quoted strings.
                allRows = StudentGrades.myDT.Select("cboUserRealID = " & StRealID & " AND cboAvailableProductsID = " & cboAvailableProductsID & _
                                         " AND cboEnotitaID = " & cboEnotitaID & " AND cboLessonID = " & cboLessonID & " AND cboTestSetID = " & cboTestSetID & _
                                         " AND cboQuestionsCustomID = " & cboQuestionsCustomID & " AND ActivityTableName = '" & ActivityTableName & "' AND cboActivityTableID = " & cboActivityTableID & _
                                         " AND ActivityPartMembersTableName = '" & ActivityPartMembersTableName & "' AND cboActivityPartMembersTableID = " & cboActivityPartMembersTableID)
                ' The two flags pick the branch below: found gives an update, neither gives an
                ' insert, and multiple gives a warning only.
                If allRows.Count = 1 Then
                    StudentGrade_Found = True
                    StudentGade_MultipleFound = False
                ElseIf allRows.Count = 0 Then
                    StudentGrade_Found = False
                    StudentGade_MultipleFound = False
                Else
                    StudentGrade_Found = False
                    StudentGade_MultipleFound = True
                End If
            Else
                StudentGrade_Found = False
                StudentGade_MultipleFound = False
            End If

            If StudentGrade_Found Then

                'Ενημέρωση υπάρχουσας εγγραφής
                'Υπάρχει information
                'Βλέπουμε αν έχει ήδη ολοκληρωθεί άρα ΔΕΝ ενημερώνει και το ΙsComplete 

                Dim OldDateTimeCompleted As String = Nothing
                Dim dtupdate As Boolean

                Dim IsComplete_delta As Integer
                Dim IsReviewed_delta As Integer

                ' Counts completion only on the change from not complete to complete, so repeated
                ' calls for a finished part do not raise CompletedCount again.
                If Not InitGradesRow("IsComplete") And IsComplete Then
                    IsComplete_delta = 1
                Else
                    IsComplete_delta = 0
                End If

                ' Likewise counts a review only when the earlier state was NotReviewed and the new
                ' one is not.
                If InitGradesRow("ReviewState") = ActivityPartMemberReviewStates.NotReviewed And ReviewState <> ActivityPartMemberReviewStates.NotReviewed Then
                    IsReviewed_delta = 1
                Else
                    IsReviewed_delta = 0
                End If

                'Ενημέρωση MarksGained Grades που εξαρτώνται απο ReviewState 

                Dim TempSGPMaxMarks As Integer
                Dim TempSGPMarksGained As Integer

                ''SGP grades

                If ReviewState <> ActivityPartMemberReviewStates.NotReviewed Then

                    ' On a first review the whole score is new to the totals. Example: NotReviewed
                    ' before, now reviewed at 4 of 5, adds 4 to MarksGainedSum and 5 to
                    ' MaxMarksSum.
                    If IsReviewed_delta = 1 Then
                        TempSGPMaxMarks = MaxMarks
                        TempSGPMarksGained = MarksGained
                    Else
                        ' On a re-review only the change is added. Example: reviewed before at 3
                        ' of 5, now 4 of 5, adds 1 and 0, so the totals end at the new score.
                        TempSGPMaxMarks = MaxMarks - InitGradesRow("MaxMarks")
                        TempSGPMarksGained = MarksGained - InitGradesRow("MarksGained")
                    End If

                    'Τελειώνει η update ανάλογα με το τι ήδη υπήρχει στα value grades
                Else
                    ' An unreviewed part adds no marks to the totals, whatever MarksGained holds.
                    TempSGPMaxMarks = 0
                    TempSGPMarksGained = 0
                End If

                dtupdate = False
                Try
                    ' The completion time is stamped only when the earlier row was not complete
                    ' and IsComplete is now set. Otherwise the stored value is kept.
                    If Not InitGradesRow("IsComplete") And IsComplete Then
                        OldDateTimeCompleted = onDT.GetMySQLOnlineDateTime(SecurityTools.UseOnlyWebPageForDateTime)
                        allRows(0).Item("DateTimeCompleted") = OldDateTimeCompleted
                    Else
                        ' Keeps the stored completion time, so a part's first completion time is
                        ' never overwritten.
                        OldDateTimeCompleted = allRows(0).Item("DateTimeCompleted")
                    End If

                    ' If getting or writing the timestamp throws, dtupdate stays False and the
                    ' server update below leaves out DateTimeCompleted.
                    dtupdate = True

                Catch ex As Exception
                End Try

                ' The local row always takes the new values, even when the part was already
                ' complete.
                allRows(0).Item("IsComplete") = IsComplete
                allRows(0).Item("MarksGained") = MarksGained
                allRows(0).Item("MaxMarks") = MaxMarks
                allRows(0).Item("ReviewState") = ReviewState
                allRows(0).Item("SecondsUsed") = SecondsUsed

                'Να γίνει update του completiontime

                If Not InitGradesRow("IsComplete") Then
                    ' The server write and the roll-up only run when InitGradesRow was not
                    ' complete. Later calls for a completed part change the local row only and
                    ' still return True.
                    If dtupdate Then
                        ' Sends the five changed fields plus DateTimeCompleted as name and value
                        ' pairs, followed by empty-string filler.
                        StudentGrades.UpdateRow(allRows(0), myServer.GetParamArrayList("IsComplete", IsComplete, "MarksGained", MarksGained, "MaxMarks", MaxMarks, "ReviewState", ReviewState, "SecondsUsed", SecondsUsed, "DateTimeCompleted", OldDateTimeCompleted, _
                            "", "", "", "", "", "", "", "", "", "", _
                            "", "", "", "", "", "", "", "", "", "", _
                            "", "", "", "", "", "", "", "", "", "", _
                            "", "", "", "", "", "", "", "", "", "", _
                            "", "", "", "", "", "", "", "", "", "", _
                            "", "", "", "", "", "", "", "", "", "", _
                            "", "", "", "", "", "", "", "", "", "", _
                            "", "", "", "", "", "", "", "", "", "", _
                            "", "", "", "", "", "", "", ""), "ID")
                    Else
                        ' The same update without DateTimeCompleted, used when the timestamp step
                        ' failed.
                        StudentGrades.UpdateRow(allRows(0), myServer.GetParamArrayList("IsComplete", IsComplete, "MarksGained", MarksGained, "MaxMarks", MaxMarks, "ReviewState", ReviewState, "SecondsUsed", SecondsUsed, _
                            "", "", "", "", "", "", "", "", "", "", _
                            "", "", "", "", "", "", "", "", "", "", _
                            "", "", "", "", "", "", "", "", "", "", _
                            "", "", "", "", "", "", "", "", "", "", _
                            "", "", "", "", "", "", "", "", "", "", _
                            "", "", "", "", "", "", "", "", "", "", _
                            "", "", "", "", "", "", "", "", "", "", _
                            "", "", "", "", "", "", "", "", "", "", _
                            "", "", "", "", "", "", "", "", "", ""), "ID")
                    End If

                    'Ενημέρωση value grades

                    UpdateGroupGrades(cboAvailableProductsID, cboEnotitaID, cboLessonID, cboTestSetID, cboQuestionsCustomID, _
                                      ActivityTableName, cboActivityTableID, IsReviewed_delta, IsComplete_delta, TempSGPMarksGained, TempSGPMaxMarks)

                End If

                ' Reached whether or not the server update and roll-up ran.
                result = True

            ElseIf Not StudentGrade_Found And Not StudentGade_MultipleFound Then  'Πρέπει να γίνει η insert

                Dim myDR As DataRow

                ' With no earlier row there is nothing to compare against, so this branch does not
                ' read InitGradesRow.
                myDR = StudentGrades.myDT.NewRow()

                myDR("cboUserRealID") = StRealID
                myDR("cboAvailableProductsID") = cboAvailableProductsID
                myDR("cboEnotitaID") = cboEnotitaID
                myDR("cboLessonID") = cboLessonID
                myDR("cboTestSetID") = cboTestSetID
                myDR("cboQuestionsCustomID") = cboQuestionsCustomID
                myDR("ActivityTableName") = ActivityTableName
                myDR("cboActivityTableID") = cboActivityTableID
                myDR("ActivityPartMembersTableName") = ActivityPartMembersTableName
                myDR("cboActivityPartMembersTableID") = cboActivityPartMembersTableID
                myDR("IsComplete") = IsComplete
                myDR("MarksGained") = MarksGained
                myDR("MaxMarks") = MaxMarks
                myDR("ReviewState") = ReviewState
                myDR("PartMembersExtendedStatsTableName") = PartMembersExtendedStatsTableName
                ' A new row starts with empty teacher notes.
                myDR("TeachersNotes") = ""
                myDR("SecondsUsed") = SecondsUsed

                Try
                    ' Any exception from this assignment is swallowed, and the row is inserted
                    ' without it.
                    myDR("DateTimeCompleted") = "2010-01-01 00:00:01"
                Catch ex As Exception
                End Try

                StudentGrades.InsertRow(myDR, False, "ID", True, True)

                Dim IsComplete_delta As Integer
                Dim IsReviewed_delta As Integer

                ' The deltas come from the new values alone. Example: reviewed, complete and 2 of
                ' 4 adds 1, 1, 2 and 4 to every level's totals.
                If ReviewState <> ActivityPartMemberReviewStates.NotReviewed Then
                    IsReviewed_delta = 1
                Else
                    IsReviewed_delta = 0
                End If

                If IsComplete Then
                    IsComplete_delta = 1
                Else
                    IsComplete_delta = 0
                End If

                Dim TempSGPMaxMarks As Integer
                Dim TempSGPMarksGained As Integer

                ''SGP grades

                If ReviewState <> ActivityPartMemberReviewStates.NotReviewed Then
                    TempSGPMarksGained = MarksGained
                    TempSGPMaxMarks = MaxMarks
                Else
                    TempSGPMarksGained = 0
                    TempSGPMaxMarks = 0
                End If

                ' Unlike the update branch, the roll-up here always runs after the insert.
                UpdateGroupGrades(cboAvailableProductsID, cboEnotitaID, cboLessonID, cboTestSetID, cboQuestionsCustomID, _
                  ActivityTableName, cboActivityTableID, IsReviewed_delta, IsComplete_delta, TempSGPMarksGained, TempSGPMaxMarks)

                result = True

            ElseIf Not StudentGrade_Found And StudentGade_MultipleFound Then
                ' Nothing is changed and result stays False. The caller sees only the return value
                ' and the message box.
                MsgBox("RecordStudentGrades : Βρέθηκαν " & allRows.Count & " εγγραφές ενώ θα έπρεπε να βρεθεί μια ή καμία.", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            ' result is set True only as the last step of each branch, so any exception caught
            ' here makes the method return False.
            ErrorMessage = "RecordStudentGrades : " & ex.Message
        End Try

        Return result

    End Function

End Class
