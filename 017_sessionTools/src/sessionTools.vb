' Computes percentage score strings for one test-set session part and declares the shared session
' types. TestSetsStats reads the test-set row once, then runs one query per requested score over
' question parts of the same session whose times lie inside that test-set part. It sums the scores
' into "NN% (score / max)" text or a short marker. Failures go through ErrorMessage rather than
' exceptions. The three-argument constructor must be used before CalcScores, because the
' parameterless one leaves the server, date helper and database name unset.
Imports sTools

Public Class StatsTools

    ''' <summary>
    ''' Returns the same constant two-character string on every call; nothing is queried or
    ''' computed.
    ''' </summary>
    Public Function GetStats() As String
        Dim myStats As String
        myStats = "xx"
        Return myStats
    End Function

End Class

Public Class TestSetsStats
    Private myServ As mySQLServer
    Private onDT As onlineDateTime
    ''' <summary>
    ''' SqlStr is overwritten by each query in turn, so it holds only the most recent statement
    ''' text.
    ''' </summary>
    Private SqlStr As String
    ''' <summary>
    ''' Handed to every GetDataTable call and tested right after it; a non-empty value is taken as
    ''' that query's error text.
    ''' </summary>
    Private rm As String
    Private DebugMode As Boolean

    Private ErrMsg As String
    ''' <summary>
    ''' Every assignment also raises a message box in debug mode. CalcScores can assign this several
    ''' times in one call, so afterwards only the last message can be read.
    ''' </summary>
    Public Property ErrorMessage() As String
        Get
            Return ErrMsg
        End Get
        Set(ByVal value As String)
            ErrMsg = value
            If DebugMode Then MsgBox("TestSetsStats : " & value)
        End Set
    End Property


    ''' <summary>
    ''' Database name spliced into the first query to qualify tblTests with another schema.
    ''' </summary>
    Private mylesson_ldbname As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal myServ As mySQLServer, ByVal mylesson_ldbname As String, ByVal DebugMode As Boolean)
        onDT = New onlineDateTime
        Me.myServ = myServ
        Me.mylesson_ldbname = mylesson_ldbname
        Me.DebugMode = DebugMode
    End Sub

    ''' <summary>
    ''' The three ByRef outputs are cleared first, so a skipped or failed score is never left
    ''' holding a caller's old text. Each Calc flag selects one score. Markers: empty means not
    ''' requested or test set not found; "-" means TestSetMaxScore is not positive; "--" means no
    ''' rows; "**" means a query error; "0" means a null exam sum; "---" means a zero total maximum.
    ''' </summary>
    Public Sub CalcScores(ByVal SessionsParts_TestSet_ID As Integer, ByVal CalcExamScore As Boolean, ByVal CalcBestScore As Boolean, ByVal CalcTotalScore As Boolean, ByRef ExamScoreStr As String, ByRef BestScoreStr As String, ByRef TotalScoreStr As String)
        ExamScoreStr = ""
        BestScoreStr = ""
        TotalScoreStr = ""

        ' Any exception inside, including a failed conversion of a row value, becomes one message.
        ' Outputs already filled keep their values, and later ones stay empty.
        Try
            ' get TestSet data from sessions
            SqlStr = "SELECT `tP`.`TestSetMaxScore` as `TestSetMaxScore`, `sp`.`ID` as `SessionPartID`, `sp`.`cboSessionID` as `SessionID` " &
                "FROM `tbl_s_SessionsParts_TestSet` as `tP` " &
                    "INNER JOIN `tbl_s_SessionsParts` as `sp` ON `sp`.`ID` = `tP`.`cboSessionsPartsID` " &
                    "LEFT JOIN `" & mylesson_ldbname & "`.`tblTests` as `t` ON `t`.`ID` = `tP`.`cboTestSetID` " &
                "WHERE `tP`.`ID` = " & SessionsParts_TestSet_ID
            Dim dtSessionTestSet As DataTable = myServ.GetDataTable(SqlStr, Nothing, rm)
            If rm <> "" Then
                ErrorMessage = "CalcScores (rm) : " & rm
            Else
                ' Exactly one row is required. Zero rows, or several rows produced by the joins,
                ' are both reported as not found, and all three outputs stay empty.
                If dtSessionTestSet.Rows.Count <> 1 Then
                    ErrorMessage = "CalcScores : TestSet Session " & SessionsParts_TestSet_ID & " not found."
                Else
                    ' calc examscore
                    If CalcExamScore Then
                        ' The positive-maximum check also keeps the percentage division below from
                        ' dividing by zero.
                        If dtSessionTestSet.Rows(0).Item("TestSetMaxScore") > 0 Then
                            ' The inner query keeps, for each question, the lowest row ID among
                            ' submitted level-1 attempts in the window; the outer join adds up
                            ' only those first attempts. The window holds question parts that
                            ' start no earlier and end no later than the test-set part. The outer
                            ' alias sp here names the question table, not the parts table.
                            SqlStr = "SELECT sum(`QuestionSessionScore`) as `ExamStudentScore` " &
                                "FROM (SELECT `cboQuestionCustomID`, min(`qs`.`ID`) as QSid FROM `tbl_s_SessionsParts` as `sp` LEFT JOIN `tbl_s_SessionsParts_Question` as `qs` ON `sp`.`ID` = `qs`.`cboSessionsPartsID` " &
                                "WHERE `cboSessionID` = " & dtSessionTestSet.Rows(0).Item("SessionID") &
                                " AND `cboPartID` = " & CommonSessionTypes.PartIDs.Question &
                                " AND `PartSessionStartDTUtc` >= (SELECT `PartSessionStartDTUtc` FROM `tbl_s_SessionsParts` WHERE ID = " & dtSessionTestSet.Rows(0).Item("SessionPartID") & ")" &
                                " AND `PartSessionEndDTUtc` <= (SELECT `PartSessionEndDTUtc` FROM `tbl_s_SessionsParts` WHERE ID = " & dtSessionTestSet.Rows(0).Item("SessionPartID") & ")" &
                                " AND `Level` = 1 AND `SubmitPressed` = 1 AND `QuestionMaxScore` > 0" &
                                " GROUP BY `cboQuestionCustomID`) as qGroup INNER JOIN `tbl_s_SessionsParts_Question` as `sp` ON `sp`.`ID` = `qGroup`.`QSid`"
                            Dim ExamStudentScore As Integer
                            Dim dtQuestions As DataTable = myServ.GetDataTable(SqlStr, Nothing, rm)
                            If rm <> "" Then
                                ExamScoreStr = "**"
                                ErrorMessage = "ExamScore : " & rm
                            Else
                                ' SUM with no GROUP BY returns one row even when nothing matches,
                                ' so an empty match normally arrives as a NULL sum and gives "0"
                                ' rather than "--".
                                If dtQuestions.Rows.Count > 0 Then
                                    If Not IsDBNull(dtQuestions.Rows(0).Item("ExamStudentScore")) Then
                                        ExamStudentScore = dtQuestions.Rows(0).Item("ExamStudentScore")
                                        ' Example: 37 points of a 50 maximum gives 3700 / 50 = 74,
                                        ' so the text is "74% (37 / 50)". Math.Round uses banker's
                                        ' rounding, so 12.5 becomes "12%".
                                        ExamScoreStr = Math.Round((ExamStudentScore * 100) / dtSessionTestSet.Rows(0).Item("TestSetMaxScore"), 0) & "% (" & ExamStudentScore & " / " & dtSessionTestSet.Rows(0).Item("TestSetMaxScore") & ")"
                                    Else
                                        ExamScoreStr = "0"
                                    End If
                                Else
                                    ExamScoreStr = "--"
                                End If
                            End If
                        Else
                            ExamScoreStr = "-"
                        End If
                    End If

                    ' calc bestScore
                    If CalcBestScore Then
                        If dtSessionTestSet.Rows(0).Item("TestSetMaxScore") > 0 Then
                            ' This query groups by question and keeps each question's highest
                            ' score over every submitted attempt of any level in the same window.
                            ' The loop below adds those maxima.
                            SqlStr = "SELECT `cboQuestionCustomID`, max(`qs`.`QuestionSessionScore`) as `qMaxScore` FROM `tbl_s_SessionsParts` as `sp` LEFT JOIN `tbl_s_SessionsParts_Question` as `qs` ON `sp`.`ID` = `qs`.`cboSessionsPartsID` " &
                                "WHERE `cboSessionID` = " & dtSessionTestSet.Rows(0).Item("SessionID") &
                                " AND `cboPartID` = " & CommonSessionTypes.PartIDs.Question &
                                " AND `PartSessionStartDTUtc` >= (SELECT `PartSessionStartDTUtc` FROM `tbl_s_SessionsParts` WHERE ID = " & dtSessionTestSet.Rows(0).Item("SessionPartID") & ")" &
                                " AND `PartSessionEndDTUtc` <= (SELECT `PartSessionEndDTUtc` FROM `tbl_s_SessionsParts` WHERE ID = " & dtSessionTestSet.Rows(0).Item("SessionPartID") & ")" &
                                " AND `SubmitPressed` = 1 AND `QuestionMaxScore` > 0" &
                                " GROUP BY `cboQuestionCustomID`"
                            Dim BestSessionScore As Integer
                            Dim dtQuestions As DataTable = myServ.GetDataTable(SqlStr, Nothing, rm)
                            If rm <> "" Then
                                BestScoreStr = "**"
                                ErrorMessage = "BestScore : " & rm
                            Else
                                If dtQuestions.Rows.Count > 0 Then
                                    Dim i As Integer

                                    BestSessionScore = 0
                                    For i = 0 To dtQuestions.Rows.Count - 1
                                        ' A NULL maximum comes from the LEFT JOIN when a part has
                                        ' no question row; such rows add nothing.
                                        If Not IsDBNull(dtQuestions.Rows(i).Item("qMaxScore")) Then
                                            BestSessionScore = BestSessionScore + dtQuestions.Rows(i).Item("qMaxScore")
                                        End If
                                    Next
                                    ' Example: one question tried twice, scoring 3 then 5, plus
                                    ' another scoring 4, gives 5 + 4 = 9. With a maximum of 12
                                    ' that is "75% (9 / 12)". The divisor is the test set's
                                    ' maximum, not the maxima of the questions attempted.
                                    BestScoreStr = Math.Round((BestSessionScore * 100) / dtSessionTestSet.Rows(0).Item("TestSetMaxScore"), 0) & "% (" & BestSessionScore & " / " & dtSessionTestSet.Rows(0).Item("TestSetMaxScore") & ")"
                                Else
                                    BestScoreStr = "--"
                                End If
                            End If
                        Else
                            BestScoreStr = "-"
                        End If
                    End If

                    ' calc TotalScore
                    If CalcTotalScore Then
                        If dtSessionTestSet.Rows(0).Item("TestSetMaxScore") > 0 Then
                            ' There is no grouping here, so every submitted attempt counts once.
                            ' Its score and its own maximum are summed side by side.
                            SqlStr = "SELECT QuestionSessionScore, QuestionMaxScore FROM `tbl_s_SessionsParts` as `sp` LEFT JOIN `tbl_s_SessionsParts_Question` as `qs` ON `sp`.`ID` = `qs`.`cboSessionsPartsID` " &
                                "WHERE `cboSessionID` = " & dtSessionTestSet.Rows(0).Item("SessionID") &
                                " AND `cboPartID` = " & CommonSessionTypes.PartIDs.Question &
                                " AND `PartSessionStartDTUtc` >= (SELECT `PartSessionStartDTUtc` FROM `tbl_s_SessionsParts` WHERE ID = " & dtSessionTestSet.Rows(0).Item("SessionPartID") & ")" &
                                " AND `PartSessionEndDTUtc` <= (SELECT `PartSessionEndDTUtc` FROM `tbl_s_SessionsParts` WHERE ID = " & dtSessionTestSet.Rows(0).Item("SessionPartID") & ")" &
                                " AND `SubmitPressed` = 1 AND `QuestionMaxScore` > 0"
                            ' Both sums are Integer, so the percentage compares attempted points
                            ' against attempted maxima and ignores TestSetMaxScore.
                            Dim TotalSessionScore, TotalSessionMaxScore As Integer
                            Dim dtQuestions As DataTable = myServ.GetDataTable(SqlStr, Nothing, rm)
                            If rm <> "" Then
                                TotalScoreStr = "**"
                                ErrorMessage = "TotalScore : " & rm
                            Else
                                If dtQuestions.Rows.Count > 0 Then
                                    Dim i As Integer

                                    TotalSessionScore = 0
                                    TotalSessionMaxScore = 0
                                    For i = 0 To dtQuestions.Rows.Count - 1
                                        If Not IsDBNull(dtQuestions.Rows(i).Item("QuestionSessionScore")) Then
                                            TotalSessionScore = TotalSessionScore + dtQuestions.Rows(i).Item("QuestionSessionScore")
                                        End If
                                        If Not IsDBNull(dtQuestions.Rows(i).Item("QuestionMaxScore")) Then
                                            TotalSessionMaxScore = TotalSessionMaxScore + dtQuestions.Rows(i).Item("QuestionMaxScore")
                                        End If
                                    Next
                                    If TotalSessionMaxScore > 0 Then
                                        ' Example: attempts scoring 2/5, 5/5 and 4/4 give 11 / 14
                                        ' = 78.57, rounded to "79% (11 / 14)".
                                        TotalScoreStr = Math.Round((TotalSessionScore * 100) / TotalSessionMaxScore, 0) & "% (" & TotalSessionScore & " / " & TotalSessionMaxScore & ")"
                                    Else
                                        ' Guards the divisor: rows exist, but every maximum was
                                        ' NULL, so no percentage can be formed.
                                        TotalScoreStr = "---"
                                    End If
                                Else
                                    TotalScoreStr = "--"
                                End If
                            End If
                        Else
                            TotalScoreStr = "-"
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Overwrites any message set earlier in this call.
            ErrorMessage = "CalcScores (ex) : " & ex.Message
        End Try
    End Sub

End Class


''' <summary>
''' Shared enum, record structures and part descriptor used by session code, including the Question
''' part ID that CalcScores places in its filters.
''' </summary>
Public Module CommonSessionTypes

    ''' <summary>
    ''' Values are written into SQL as numbers and compared with cboPartID, so changing a value
    ''' changes which rows the queries match.
    ''' </summary>
    Public Enum PartIDs
        Platform = 1
        Question = 2
        TestSet = 3
        LessonVideo = 4
        QuestionAnswerVideo = 5
        myAnswerVideo = 6
        HelpVideo = 7
        AfterExamQuestionsList = 8
        QuestionsIgnored = 9
    End Enum
    ''' <summary>
    ''' Nullable fields hold values that may be absent for a session; the plain Integer fields
    ''' always carry a number.
    ''' </summary>
    Public Structure SessionData
        Public ID As Integer
        Public cboStudentRealID As System.Nullable(Of Integer)
        Public cboProductCodesGlobalID As System.Nullable(Of Integer)
        Public cboavProductIDRecorded As Integer
        Public cboPCsRecordedID As System.Nullable(Of Integer)
        Public cboKentroID As Integer
        Public cboOrdersStudentsID As System.Nullable(Of Integer)
        Public cboOrdersSubscriptionCodesID As System.Nullable(Of Integer)
        Public SessionStartIP As String
        Public SessionEndIP As String
        Public SessionStartDTUtc As DateTime
        Public SessionEndDTUtc As DateTime
        Public UTCMinutesDifference As Integer
        Public SessionTotalSeconds As Integer
        Public SessionEndedNormally As Boolean
        Public ErrorExitConfirmed As Integer
        Public KBDownloadedInSession As Integer
        Public PlatformVersion As String
        Public WindowsVersion As String
        Public IEVersion As String
        Public OfficeVersion As String
        Public ScreenResolution As String
        Public LocalDBVersion As Integer
    End Structure
    Public Structure SessionPartData_AfterExamQuestionsList
        ''' <summary>
        ''' A single placeholder field, so this part kind still has a structure even though it
        ''' records no extra data.
        ''' </summary>
        Public Dummy As Byte
    End Structure
    Public Structure SessionPartData_HelpVideo
        Public TotalVideoDurationSecs As Integer
        Public HelpVideoFile As String
        Public SecsVideoWasPlaying As Integer
        Public SecsVideoWasPaused As Integer
        Public SecsVideoWasNotFocused As Integer
        Public VideoIndexChangedCount As Integer
    End Structure
    Public Structure SessionPartData_LessonVideo
        Public cboSMLessonsID As Integer
        Public TotalVideoDurationSecs As Integer
        Public SecsVideoWasPlaying As Integer
        Public SecsVideoWasPaused As Integer
        Public SecsVideoWasNotFocused As Integer
        Public VideoIndexChangedCount As Integer
    End Structure
    Public Structure SessionPartData_Question
        Public cboQuestionCustomID As Integer
        Public cboSessionsParts_TestSetID As Integer
        Public cboSubcategoryID As Integer
        Public cboTestID As Integer
        Public cboEnotitaID As Integer
        Public QuestionErrorState As Integer
        Public SecsActiveInQuestion As Integer
        Public cboQuestionSessionTypeID As Integer
        Public cboQuestionSessionExitMethodID As Integer
        Public QuestionSessionScore As Integer
        Public QuestionMaxScore As Integer
        Public cboQuestionSessionScoreTypeID As Integer
        Public SubmitPressed As Boolean
        Public RefreshTimesPressedCount As Integer
        Public AnswerVideoViewsCount As Integer
        Public AnswerVideoTimeSecs As Integer
    End Structure
    Public Structure SessionPartData_QuestionAnswerVideo
        Public cboQuestionCustomID As Integer
        Public cboSessionsParts_TestSetID As Integer
        Public cboSubcategoryID As Integer
        Public cboTestID As Integer
        Public cboEnotitaID As Integer
        Public QuestionErrorState As Integer
        Public TotalVideoDurationSecs As Integer
        Public SecsVideoWasPlaying As Integer
        Public SecsVideoWasPaused As Integer
        Public SecsVideoWasNotFocused As Integer
        Public VideoIndexChangedCount As Integer
    End Structure
    Public Structure SessionPartData_QuestionsIgnored
        Public Dummy As Byte
    End Structure
    ''' <summary>
    ''' TestSetMaxScore corresponds to the column that CalcScores reads as its exam and best-score
    ''' divisor.
    ''' </summary>
    Public Structure SessionPartData_TestSet
        Public cboTestSetID As Integer
        Public cboTestSetSessionTypeID As Integer
        Public cboSessionsParts_TestSetIDReviewed As Integer
        Public cboSessionsParts_TestSetIDContinued As Integer
        Public TestSetSessionSecondsUsed As Integer
        Public TestSetSessionSecondsLeftToEnd As Integer
        Public TestSetSessionSecondsLimit As Integer
        Public TestSetSessionScore As Integer
        Public TestSetMaxScore As Integer
        Public TestSetQuestionsCorrectedMaxScore As Integer
    End Structure
    Public Structure SessionPartData_myAnswerVideo
        Public cboQuestionCustomID As Integer
        Public cboSessionsParts_TestSetID As Integer
        Public cboSubcategoryID As Integer
        Public cboTestID As Integer
        Public cboEnotitaID As Integer
        Public QuestionErrorState As Integer
        Public TotalVideoDurationSecs As Integer
        Public SecsVideoWasPlaying As Integer
        Public SecsVideoWasPaused As Integer
        Public SecsVideoWasNotFocused As Integer
        Public VideoIndexChangedCount As Integer
    End Structure
    ''' <summary>
    ''' Declared as a class rather than a structure, so every holder of an instance shares and sees
    ''' changes to the same fields.
    ''' </summary>
    Public Class ActiveSessionPart
        Public ID As Integer
        Public cboPartID As PartIDs
        ''' <summary>
        ''' CalcScores' exam score counts only question rows at Level 1; other levels count only
        ''' toward best and total.
        ''' </summary>
        Public Level As Integer
        Public ParentSessionsPartsID As Integer
        Public IsParent As Boolean
        Public Info As String
        Public ExtendedPartSessionID As Integer
        ''' <summary>
        ''' Holds a DataRow reference for the extended part record next to its ID.
        ''' </summary>
        Public ExtendedPartSessionRow As DataRow
        Public PartSessionStartDTUtc As DateTime
        Public PartTimer As Object
    End Class
    ''' <summary>
    ''' The letter prefixes make the names sort alphabetically in the same order as their implicit
    ''' values, 0 through 5.
    ''' </summary>
    Public Enum SessionPartPositionOptions
        zFirstSessionPart
        aRoot
        bUnderCurrent
        cNextToCurrent
        dAboveCurrent
        eUnderCurrentAlignedStart
    End Enum

End Module
