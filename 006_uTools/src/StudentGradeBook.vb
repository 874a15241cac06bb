' Shows one student's grades as a tree that fills in as it is expanded: units, lessons, test sets,
' questions, activity parts and part members. The constructor sets up the resizer, the local
' database wrapper (lDB) and the MySQL wrapper (myS). Load then reads the user and their per-part
' statistics from MySQL, has CalcGradesByGroup roll the statistics up into GenGrades, reads the
' local catalogue tables and adds the top-level unit nodes. Each expandable node gets one
' placeholder child, and AfterExpand sends the node by depth to an Add... method that swaps the
' placeholder for real children labelled with GetScoreString output. Each node's Name packs the
' IDs the next level needs, so the key formats and the Substring/Split parsing must change
' together.
Imports sTools
Imports frmTools
Imports MySql.Data.MySqlClient
Public Class StudentGradeBook

    ''' <summary>
    ''' Placeholder text that is the only child of every expandable node. Each Add... method fills a
    ''' node only when it finds exactly this one child, then removes it, so a node is filled once
    ''' and is not reloaded on a later collapse and re-expand.
    ''' </summary>
    Const loadingStr As String = "[loading...]"
    'resizer vars
    Protected Friend myResizer As FormResizer
    ''' <summary>
    ''' The Resize handler checks this flag, so it does nothing until the constructor has created
    ''' myResizer.
    ''' </summary>
    Protected Friend ResizerInit As Boolean = False

    Private myS As mySQLServer
    Private lDB As accServer
    Private UserName As String
    Private ErrMsg As String

    ''' <summary>
    ''' Holds one row per grouping level and ID, built by CalcGradesByGroup from StudentGrades.
    ''' GetScoreString reads its totals for every node label except part members.
    ''' </summary>
    Public GenGrades As DataTable
    ''' <summary>
    ''' Both flags are False until CalcGradesByGroup runs. A successful run sets Calculated True and
    ''' ErrorDuringCalc False, and an exception reverses them.
    ''' </summary>
    Public GenGradesCalculated As Boolean
    Public GenGradesErrorDuringCalc As Boolean

    ''' <summary>
    ''' Holds the raw rows of tblPartMembersStats for this user's RealID. It feeds the group totals
    ''' and the per-question and per-part-member lookups.
    ''' </summary>
    Public StudentGrades As DataTable

    Private rm As String = ""

    ''' <summary>
    ''' Holds the text set by CalcGradesByGroup's Catch block. It stays Nothing until a calculation
    ''' fails, and a later successful run does not clear it.
    ''' </summary>
    Public ReadOnly Property ErrorMessage As String
        Get
            Return ErrMsg
        End Get
    End Property


    ''' <summary>
    ''' Load reads only row 0 of UserDT, for ID, RealID and cboKodikosKentrou.
    ''' </summary>
    Private UserDT As DataTable
    Private UserEnotitesDT As DataTable
    ''' <summary>
    ''' The local catalogue tables are filled in a chain during Load and read when nodes expand.
    ''' Unit nodes are added only after all six loads succeed, so no expansion can reach a table
    ''' that is still Nothing.
    ''' </summary>
    Private EnotitesDT As DataTable = Nothing
    Private LessonsDT As DataTable = Nothing
    Private TestSetsDT As DataTable = Nothing
    Private QuestionsDT As DataTable = Nothing
    Private SetupActionDT As DataTable = Nothing
    Private ActionsDT As DataTable

    ''' <summary>
    ''' Only stores settings and creates the wrappers here. No data is read until the Load event.
    ''' </summary>
    Public Sub New(UserName As String, LocalDBPath As String, LocalDBPassword As String, mySQLDB As mySQLServer.mySQLServers, mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String)


        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        myResizer = New FormResizer(Me, 50, True) ' setup resizer for this form 50% monitor used
        ' Set only after myResizer exists, so the Resize handler can rely on it.
        ResizerInit = True

        Me.UserName = UserName
        lDB = New accServer()
        ' The local database is given its file path, its password and the version it is opened as.
        ' Every later GetLocalDataTable call goes through this object.
        lDB.SetLocalDatabaseFullPath(LocalDBPath, LocalDBPassword)
        lDB.SetdbVersion(accServer.dbVersions.dbV2003)
        myS = New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLDB, False)

    End Sub

    ''' <summary>
    ''' Drops any previous GenGrades and builds an empty one with the schema that CalcGradesByGroup
    ''' fills and GetScoreString queries. curGenLevel holds a GradesGroups value, and
    ''' cbocurGenLevelID holds the ID within that level.
    ''' </summary>
    Private Sub CreateGeneralGradesDataTable()
        If GenGrades IsNot Nothing Then
            GenGrades.Clear()
            GenGrades.Dispose()
            GenGrades = Nothing
        End If
        GenGrades = New DataTable("tblGeneralGrades")

        Dim myCol As DataColumn

        ' The auto-increment ID is not used for lookups. GetScoreString matches rows on level, ID
        ' and ActivityTableName instead.
        myCol = New DataColumn("ID", Type.GetType("System.Int32"))
        myCol.AutoIncrement = True
        GenGrades.Columns.Add(myCol)

        myCol = New DataColumn("curGenLevel", Type.GetType("System.Int32"))
        myCol.DefaultValue = 0
        GenGrades.Columns.Add(myCol)

        myCol = New DataColumn("cbocurGenLevelID", Type.GetType("System.Int32"))
        myCol.DefaultValue = 0
        GenGrades.Columns.Add(myCol)

        ' Every row that CalcGradesByGroup adds sets this column explicitly, to "" for all levels
        ' above ActivityPart. That matches the empty default name GetScoreString filters with.
        myCol = New DataColumn("ActivityTableName", Type.GetType("System.String"))
        myCol.DefaultValue = 0
        GenGrades.Columns.Add(myCol)

        ' The count and sum columns default to 0 and reject nulls, so a row whose Compute found
        ' nothing still holds numbers. TotalCount is never assigned below and stays 0.
        myCol = New DataColumn("CompletedCount", Type.GetType("System.Int32"))
        myCol.DefaultValue = 0
        myCol.AllowDBNull = False
        GenGrades.Columns.Add(myCol)

        myCol = New DataColumn("TotalCount", Type.GetType("System.Int32"))
        myCol.DefaultValue = 0
        myCol.AllowDBNull = False
        GenGrades.Columns.Add(myCol)


        myCol = New DataColumn("MarksGainedSum", Type.GetType("System.Int32"))
        myCol.DefaultValue = 0
        myCol.AllowDBNull = False
        GenGrades.Columns.Add(myCol)

        myCol = New DataColumn("MaxMarksSum", Type.GetType("System.Int32"))
        myCol.DefaultValue = 0
        myCol.AllowDBNull = False
        GenGrades.Columns.Add(myCol)

        myCol = New DataColumn("ReviewedCount", Type.GetType("System.Int32"))
        myCol.DefaultValue = 0
        myCol.AllowDBNull = False
        GenGrades.Columns.Add(myCol)


    End Sub

    ''' <summary>
    ''' Walks StudentGrades once per level, from unit down to activity part. Each time it takes the
    ''' distinct IDs and runs DataTable.Compute per ID. Marks and ReviewedCount include only rows
    ''' with ReviewState &lt;&gt; 0, and CompletedCount counts rows with IsComplete = True. Example:
    ''' for a unit with rows reviewed 3/5, reviewed 4/5 and unreviewed 0/5, the totals are
    ''' ReviewedCount 2, MarksGainedSum 7 and MaxMarksSum 10.
    ''' </summary>
    Private Sub CalcGradesByGroup()
        Try
            Dim i As Integer
            Dim dr As DataRow
            Console.WriteLine(Now() & " > Started calculating group grades")
            ' Called again even though Load already calls it, so every run starts from an empty
            ' GenGrades.
            CreateGeneralGradesDataTable()

            ' ToTable(True, column) returns the distinct values of that column. Any non-empty
            ' StudentGrades gives at least one row, so every nested level runs whenever there is
            ' data.
            Dim Enotites As DataTable = StudentGrades.DefaultView.ToTable(True, "cboEnotitaID")
            If Enotites.Rows.Count > 0 Then
                For i = 0 To Enotites.Rows.Count - 1
                    dr = GenGrades.NewRow
                    dr("cbocurGenLevelID") = Enotites.Rows(i).Item("cboEnotitaID")
                    dr("ActivityTableName") = ""
                    dr("curGenLevel") = oldStudent.GradesGroups.Unit
                    ' SUM over no matching rows makes Compute return DBNull. Each result therefore
                    ' goes through GetNullableValue with fallback 0 before it reaches the non-null
                    ' columns.
                    dr("ReviewedCount") = GetNullableValue(Of Integer)(StudentGrades.Compute("COUNT(ReviewState)", "cboEnotitaID = " & Enotites.Rows(i).Item("cboEnotitaID") & " AND ReviewState <> 0"), 0)
                    dr("CompletedCount") = GetNullableValue(Of Integer)(StudentGrades.Compute("COUNT(IsComplete)", "cboEnotitaID = " & Enotites.Rows(i).Item("cboEnotitaID") & " AND IsComplete = True"), 0)
                    dr("MarksGainedSum") = GetNullableValue(Of Integer)(StudentGrades.Compute("SUM(MarksGained)", "cboEnotitaID = " & Enotites.Rows(i).Item("cboEnotitaID") & " AND ReviewState <> 0"), 0)
                    dr("MaxMarksSum") = GetNullableValue(Of Integer)(StudentGrades.Compute("SUM(MaxMarks)", "cboEnotitaID = " & Enotites.Rows(i).Item("cboEnotitaID") & " AND ReviewState <> 0"), 0)
                    GenGrades.Rows.Add(dr)
                    ' Accepting each row right away leaves GenGrades with no pending changes.
                    ' Select below works the same either way.
                    GenGrades.AcceptChanges()
                Next
                Dim Lessons As DataTable = StudentGrades.DefaultView.ToTable(True, "cboLessonID")
                If Lessons.Rows.Count > 0 Then
                    For i = 0 To Lessons.Rows.Count - 1
                        dr = GenGrades.NewRow
                        dr("cbocurGenLevelID") = Lessons.Rows(i).Item("cboLessonID")
                        dr("ActivityTableName") = ""
                        dr("curGenLevel") = oldStudent.GradesGroups.Section
                        dr("ReviewedCount") = GetNullableValue(Of Integer)(StudentGrades.Compute("COUNT(ReviewState)", "cboLessonID = " & Lessons.Rows(i).Item("cboLessonID") & " AND ReviewState <> 0"), 0)
                        dr("CompletedCount") = GetNullableValue(Of Integer)(StudentGrades.Compute("COUNT(IsComplete)", "cboLessonID = " & Lessons.Rows(i).Item("cboLessonID") & " AND IsComplete = True"), 0)
                        dr("MarksGainedSum") = GetNullableValue(Of Integer)(StudentGrades.Compute("SUM(MarksGained)", "cboLessonID = " & Lessons.Rows(i).Item("cboLessonID") & " AND ReviewState <> 0"), 0)
                        dr("MaxMarksSum") = GetNullableValue(Of Integer)(StudentGrades.Compute("SUM(MaxMarks)", "cboLessonID = " & Lessons.Rows(i).Item("cboLessonID") & " AND ReviewState <> 0"), 0)
                        GenGrades.Rows.Add(dr)
                        GenGrades.AcceptChanges()
                    Next
                    Dim TestSets As DataTable = StudentGrades.DefaultView.ToTable(True, "cboTestSetID")
                    If TestSets.Rows.Count > 0 Then
                        For i = 0 To TestSets.Rows.Count - 1
                            dr = GenGrades.NewRow
                            dr("cbocurGenLevelID") = TestSets.Rows(i).Item("cboTestSetID")
                            dr("ActivityTableName") = ""
                            dr("curGenLevel") = oldStudent.GradesGroups.WorkField
                            dr("ReviewedCount") = GetNullableValue(Of Integer)(StudentGrades.Compute("COUNT(ReviewState)", "cboTestSetID = " & TestSets.Rows(i).Item("cboTestSetID") & " AND ReviewState <> 0"), 0)
                            dr("CompletedCount") = GetNullableValue(Of Integer)(StudentGrades.Compute("COUNT(IsComplete)", "cboTestSetID = " & TestSets.Rows(i).Item("cboTestSetID") & " AND IsComplete = True"), 0)
                            dr("MarksGainedSum") = GetNullableValue(Of Integer)(StudentGrades.Compute("SUM(MarksGained)", "cboTestSetID = " & TestSets.Rows(i).Item("cboTestSetID") & " AND ReviewState <> 0"), 0)
                            dr("MaxMarksSum") = GetNullableValue(Of Integer)(StudentGrades.Compute("SUM(MaxMarks)", "cboTestSetID = " & TestSets.Rows(i).Item("cboTestSetID") & " AND ReviewState <> 0"), 0)
                            GenGrades.Rows.Add(dr)
                            GenGrades.AcceptChanges()
                        Next
                        Dim Questions As DataTable = StudentGrades.DefaultView.ToTable(True, "cboQuestionsCustomID")
                        If Questions.Rows.Count > 0 Then
                            For i = 0 To Questions.Rows.Count - 1
                                dr = GenGrades.NewRow
                                dr("cbocurGenLevelID") = Questions.Rows(i).Item("cboQuestionsCustomID")
                                dr("ActivityTableName") = ""
                                dr("curGenLevel") = oldStudent.GradesGroups.Activity
                                dr("ReviewedCount") = GetNullableValue(Of Integer)(StudentGrades.Compute("COUNT(ReviewState)", "cboQuestionsCustomID = " & Questions.Rows(i).Item("cboQuestionsCustomID") & " AND ReviewState <> 0"), 0)
                                dr("CompletedCount") = GetNullableValue(Of Integer)(StudentGrades.Compute("COUNT(IsComplete)", "cboQuestionsCustomID = " & Questions.Rows(i).Item("cboQuestionsCustomID") & " AND IsComplete = True"), 0)
                                dr("MarksGainedSum") = GetNullableValue(Of Integer)(StudentGrades.Compute("SUM(MarksGained)", "cboQuestionsCustomID = " & Questions.Rows(i).Item("cboQuestionsCustomID") & " AND ReviewState <> 0"), 0)
                                dr("MaxMarksSum") = GetNullableValue(Of Integer)(StudentGrades.Compute("SUM(MaxMarks)", "cboQuestionsCustomID = " & Questions.Rows(i).Item("cboQuestionsCustomID") & " AND ReviewState <> 0"), 0)
                                GenGrades.Rows.Add(dr)
                                GenGrades.AcceptChanges()
                            Next
                            ' Activity parts need pairs of table name and ID, because the same ID
                            ' can occur in different part tables. The table name is therefore
                            ' quoted into every filter alongside the ID.
                            Dim ActivityParts As DataTable = StudentGrades.DefaultView.ToTable(True, "ActivityTableName", "cboActivityTableID")
                            If ActivityParts.Rows.Count > 0 Then
                                For i = 0 To ActivityParts.Rows.Count - 1
                                    dr = GenGrades.NewRow
                                    dr("cbocurGenLevelID") = ActivityParts.Rows(i).Item("cboActivityTableID")
                                    dr("ActivityTableName") = ActivityParts.Rows(i).Item("ActivityTableName")
                                    dr("curGenLevel") = oldStudent.GradesGroups.ActivityPart
                                    dr("ReviewedCount") = GetNullableValue(Of Integer)(StudentGrades.Compute("COUNT(ReviewState)", "ActivityTableName = '" & ActivityParts.Rows(i).Item("ActivityTableName") & "' AND cboActivityTableID = " & ActivityParts.Rows(i).Item("cboActivityTableID") & " AND ReviewState <> 0"), 0)
                                    dr("CompletedCount") = GetNullableValue(Of Integer)(StudentGrades.Compute("COUNT(IsComplete)", "ActivityTableName = '" & ActivityParts.Rows(i).Item("ActivityTableName") & "' AND cboActivityTableID = " & ActivityParts.Rows(i).Item("cboActivityTableID") & " AND IsComplete = True"), 0)
                                    dr("MarksGainedSum") = GetNullableValue(Of Integer)(StudentGrades.Compute("SUM(MarksGained)", "ActivityTableName = '" & ActivityParts.Rows(i).Item("ActivityTableName") & "' AND cboActivityTableID = " & ActivityParts.Rows(i).Item("cboActivityTableID") & " AND ReviewState <> 0"), 0)
                                    dr("MaxMarksSum") = GetNullableValue(Of Integer)(StudentGrades.Compute("SUM(MaxMarks)", "ActivityTableName = '" & ActivityParts.Rows(i).Item("ActivityTableName") & "' AND cboActivityTableID = " & ActivityParts.Rows(i).Item("cboActivityTableID") & " AND ReviewState <> 0"), 0)
                                    GenGrades.Rows.Add(dr)
                                    GenGrades.AcceptChanges()

                                Next
                            End If

                        End If

                    End If
                End If

            End If
            Console.WriteLine(Now() & " > End of calculcation of group grades")
            GenGradesCalculated = True
            GenGradesErrorDuringCalc = False
        Catch ex As Exception
            ErrMsg = "StudentGradeBook.CalcGradesByGroup : " & ex.Message
            GenGradesCalculated = False
            GenGradesErrorDuringCalc = True
        End Try


    End Sub

    ''' <summary>
    ''' Each step is gated on the previous one succeeding. If any read fails, the tree is left empty
    ''' and no error is shown.
    ''' </summary>
    Private Sub StudentGradeBook_Load(sender As Object, e As EventArgs) Handles Me.Load
        Cursor = Cursors.WaitCursor

        ' The user is found by the UserName passed to the constructor, as a bound parameter.
        UserDT = myS.GetDataTable("SELECT ID, RealID, Name, SurName, Phones, UserName, Password, OtherInfo, Suspend, Finished, " & _
                                  "Stopped, TotalHours, TotalDays, StartDate, EndDate, MaxHours, ExpireDate, FirstSyncDate, " & _
                                  "cboKodikosKentrou  FROM tblUsers WHERE UserName = @username", _
                                  myS.GetParamArrayList("@username", UserName), rm)

        If UserDT IsNot Nothing Then
            ' Reads the units this user is enrolled in, for the user's ID and centre code, ordered
            ' by unit ID.
            UserEnotitesDT = myS.GetDataTable("SELECT * FROM tblEnotitesUsers WHERE cboUserID = @cboUserID AND cboKodikosKentrou = @cboKodikosKentrou ORDER BY cboEnotitaID ASC", myS.GetParamArrayList("@cboUserID", UserDT.Rows(0).Item("ID"), "@cboKodikosKentrou", UserDT.Rows(0).Item("cboKodikosKentrou")), rm)

            Dim StudenGradesSQL As String = "SELECT * FROM `tblPartMembersStats` WHERE `cboUserRealID` = @cboUserRealID"
            ' The statistics are keyed by RealID, not by the ID used for enrolment.
            StudentGrades = myS.GetDataTable(StudenGradesSQL, myS.GetParamArrayList("@cboUserRealID", UserDT.Rows(0).Item("RealID")), rm)
            If StudentGrades IsNot Nothing Then
                ' If StudentGrades is Nothing, GenGrades stays Nothing and every GetScoreString
                ' call returns "".
                CreateGeneralGradesDataTable()
                CalcGradesByGroup()
            End If

            If UserEnotitesDT IsNot Nothing Then
                ' Builds one OR term per enrolled unit and cuts the trailing " OR " (four
                ' characters). Units 3 and 7 give "SELECT * FROM tblEnotites WHERE ID = 3 OR ID =
                ' 7".
                Dim SQLEnotites As String = "SELECT * FROM tblEnotites WHERE "
                For Each dr As DataRow In UserEnotitesDT.Rows
                    SQLEnotites += "ID = " & dr("cboEnotitaID") & " OR "
                Next
                SQLEnotites = SQLEnotites.Substring(0, SQLEnotites.Length - 4) '"ID=0" ma afise den tha dwsei 
                ' GetLocalDataTable fills the table passed to it and returns whether it succeeded,
                ' and each later read depends on that result.
                If lDB.GetLocalDataTable(SQLEnotites, EnotitesDT) Then
                    ' All lessons, test sets and questions are loaded at once and filtered in
                    ' memory when a node expands. Test sets are ordered by sub-category because
                    ' lessons reach them through cboSubCategoryID.
                    Dim SQLLessons As String = "SELECT * FROM tblLessons ORDER BY cboEnotitaID, ViewOrder "
                    If lDB.GetLocalDataTable(SQLLessons, LessonsDT) Then
                        Dim SQLTestSets As String = "SELECT * FROM tblTests ORDER BY cboSubCategoryID, ViewOrder"
                        If lDB.GetLocalDataTable(SQLTestSets, TestSetsDT) Then
                            Dim SQLQuestions As String = "SELECT * FROM tblQuestions ORDER BY cboTestID, ViewOrder"
                            If lDB.GetLocalDataTable(SQLQuestions, QuestionsDT) Then
                                ' The question-action links and the actions table are used only by
                                ' AddActivityPartsToQuestionNode to find each question's part
                                ' table.
                                Dim SQLQuestionsActions As String = "SELECT * FROM tblQuestionsActions"
                                If lDB.GetLocalDataTable(SQLQuestionsActions, SetupActionDT) Then
                                    Dim SQLActions As String = "SELECT * FROM tblActions"
                                    If lDB.GetLocalDataTable(SQLActions, ActionsDT) Then
                                        Dim s As String
                                        For Each dr As DataRow In EnotitesDT.Rows
                                            s = GetScoreString(oldStudent.GradesGroups.Unit, dr("ID"))
                                            ' The key "e" plus the unit ID is what
                                            ' AddLessonsToEnotitaNode strips back to a number.
                                            Dim enotitaN As TreeNode = EduTree.Nodes.Add("e" & dr("ID"), dr("Name") & s)
                                            enotitaN.Nodes.Add(loadingStr)
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns "" when GenGrades is Nothing or no usable row is found, and " &gt; []" when the max
    ''' marks are 0. Otherwise it returns the percentage rounded to one decimal. Example: 7 of 10
    ''' gives " &gt; 70% [ 7 / 10 ]", and 2 of 3 gives 66.7.
    ''' </summary>
    Private Function GetScoreString(GenLevel As oldStudent.GradesGroups, GenLevelID As Integer, Optional qCustomID As Integer = 0, Optional ActivityTableName As String = "") As String
        Dim r As Boolean = False
        If GenGrades Is Nothing Then Return ""
        ' Scores are looked up in GenGrades, so CalcGradesByGroup must have run first. Exactly one
        ' row per level, ID and activity table name (empty above the activity parts) is expected,
        ' and duplicates are treated like no match.
        Dim drArr() As DataRow = GenGrades.Select("curGenLevel = " & GenLevel & " AND cbocurGenLevelID = " & GenLevelID & " AND ActivityTableName = '" & ActivityTableName & "'")
        Dim MaxMarks As Integer
        Dim MarksGained As Integer
        Dim Percentage As Single
        Dim sb As String = ""
        Dim res As String


        If drArr.Count = 1 Then
            MaxMarks = GetFieldValueIfNotDBNull(drArr(0), "MaxMarksSum", True)
            MarksGained = GetFieldValueIfNotDBNull(drArr(0), "MarksGainedSum", True)
            r = True
        Else
            ' Used only at Activity level when GenGrades has no unique row. It falls back to one
            ' raw StudentGrades row matched by qCustomID, taking MaxMarks and MarksGained without
            ' the ReviewState filter.
            If GenLevel = oldStudent.GradesGroups.Activity Then
                drArr = StudentGrades.Select("cboQuestionsCustomID = " & qCustomID)
                If drArr.Count = 1 Then
                    MaxMarks = GetFieldValueIfNotDBNull(drArr(0), "MaxMarks", True)
                    MarksGained = GetFieldValueIfNotDBNull(drArr(0), "MarksGained", True)
                    r = True
                End If
            End If
        End If
        If r Then
            If MaxMarks <> 0 Then
                ' The division is done in floating point, so 2 / 3 * 100 rounds to 66.7 rather
                ' than truncating to 0.
                Percentage = Math.Round(MarksGained / MaxMarks * 100, 1)
                sb = " > " & Percentage & "% [ " & MarksGained & " / " & MaxMarks & " ]"
            Else
                Percentage = 0
                sb = " > []"
            End If
        End If
        res = sb
        Return res
    End Function

    Private Sub StudentGradeBook_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If ResizerInit Then
            myResizer.ResizeCurrentForm()
        End If
    End Sub

    ''' <summary>
    ''' Depth 0 is units, 1 lessons, 2 test sets, 3 questions and 4 activity parts. Part-member
    ''' nodes at depth 5 get no placeholder, so they never expand. After a node is first filled, its
    ''' handler finds no placeholder and returns.
    ''' </summary>
    Private Sub EduTree_AfterExpand(sender As Object, e As TreeViewEventArgs) Handles EduTree.AfterExpand

        If e.Node.Level = 0 Then
            AddLessonsToEnotitaNode(e.Node)

        ElseIf e.Node.Level = 1 Then
            AddTestSetsToLessonNode(e.Node)

        ElseIf e.Node.Level = 2 Then
            AddQuestionsToTestSetNode(e.Node)

        ElseIf e.Node.Level = 3 Then
            AddActivityPartsToQuestionNode(e.Node)

        ElseIf e.Node.Level = 4 Then
            AddPartMembersToActivityPartNode(e.Node)

        End If


    End Sub

    ''' <summary>
    ''' Lessons are matched by unit ID from LessonsDT. The key "l_{ID}_{cboSubCategoryID}" carries
    ''' the sub-category because test sets are selected by it, not by lesson ID.
    ''' </summary>
    Private Sub AddLessonsToEnotitaNode(EnotitaNode As TreeNode)
        If EnotitaNode.Nodes.Count = 1 Then
            If EnotitaNode.Nodes(0).Text = loadingStr Then
                EnotitaNode.Nodes.Remove(EnotitaNode.Nodes(0))
                'xrhsimopoieitai to arxiko "e" toy Name gia na broume to ID ths enotitas
                Dim EnotitaID As Integer = EnotitaNode.Name.ToString.Substring(1, EnotitaNode.Name.ToString.Length - 1)

                Dim drArr() As DataRow
                drArr = LessonsDT.Select("cboEnotitaID = " & EnotitaID)
                Dim i As Integer
                Dim lessonN As TreeNode
                Dim sb As String
                For i = 0 To drArr.Count - 1
                    sb = GetScoreString(oldStudent.GradesGroups.Section, drArr(i).Item("ID"))
                    ' The lesson's score comes from its Section-level GenGrades row, keyed by the
                    ' lesson ID.
                    lessonN = EnotitaNode.Nodes.Add("l_" & drArr(i).Item("ID") & "_" & drArr(i).Item("cboSubCategoryID"), _
                                                    drArr(i).Item("Description") & sb)
                    lessonN.Nodes.Add(loadingStr)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Parses "l_{ID}_{subcategory}", for example "l_4_9" into 4 and 9. Test sets are chosen by
    ''' sub-category alone, so lessons that share a sub-category list the same test sets.
    ''' </summary>
    Private Sub AddTestSetsToLessonNode(LessonNode As TreeNode)
        If LessonNode.Nodes.Count = 1 Then
            If LessonNode.Nodes(0).Text = loadingStr Then
                LessonNode.Nodes.Remove(LessonNode.Nodes(0))
                Dim sArr() As String = Split(LessonNode.Name.ToString, "_")
                ' The placeholder is already gone at this point, so a key that does not split into
                ' three parts leaves the node empty.
                If sArr.Count = 3 Then
                    Dim LessonID As Integer = sArr(1)
                    Dim SubCategoryID As Integer = sArr(2)
                    Dim drArr() As DataRow = TestSetsDT.Select("cboSubCategoryID = " & SubCategoryID)
                    Dim i As Integer
                    Dim TestSetN As TreeNode
                    Dim sb As String
                    For i = 0 To drArr.Count - 1
                        sb = GetScoreString(oldStudent.GradesGroups.WorkField, drArr(i).Item("ID"))
                        ' The key "w" plus the test-set ID is stripped back by
                        ' AddQuestionsToTestSetNode.
                        TestSetN = LessonNode.Nodes.Add("w" & drArr(i).Item("ID"), drArr(i).Item("Name") & sb)
                        TestSetN.Nodes.Add(loadingStr)
                    Next
                End If
            End If
        End If
    End Sub

    Private Sub AddQuestionsToTestSetNode(TestSetNode As TreeNode)
        If TestSetNode.Nodes.Count = 1 Then
            If TestSetNode.Nodes(0).Text = loadingStr Then
                TestSetNode.Nodes.Remove(TestSetNode.Nodes(0))
                ' Turns "w15" into 15.
                Dim TestID As Integer = TestSetNode.Name.ToString.Substring(1, TestSetNode.Name.ToString.Length - 1)

                Dim drArr() As DataRow
                drArr = QuestionsDT.Select("cboTestID = " & TestID)
                Dim i As Integer
                Dim QuestionN As TreeNode
                Dim sb As String
                Dim qtitle As String
                For i = 0 To drArr.Count - 1
                    ' CustomID is passed both as the level ID and as qCustomID, so the
                    ' StudentGrades fallback in GetScoreString can match the question when
                    ' GenGrades has no row.
                    sb = GetScoreString(oldStudent.GradesGroups.Activity, drArr(i).Item("CustomID"), drArr(i).Item("CustomID"))

                    ' Question text over 100 characters is cut to 100 and followed by "...". A
                    ' null question shows "--" so the score still has a label.
                    If Not IsDBNull(drArr(i).Item("Question")) Then
                        If drArr(i).Item("Question").ToString.Length > 100 Then
                            qtitle = drArr(i).Item("Question").ToString.Substring(0, 100) & "..." & sb
                        Else
                            qtitle = drArr(i).Item("Question") & sb
                        End If
                    Else
                        qtitle = "--" & sb
                    End If
                    ' The key "q_{ID}_{customID}" carries the CustomID that the next level matches
                    ' question actions on.
                    QuestionN = TestSetNode.Nodes.Add("q_" & drArr(i).Item("ID") & "_" & drArr(i).Item("customID"), qtitle)
                    QuestionN.Nodes.Add(loadingStr)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds the question's action link with ActionExecuteTime = 6, which must be the only match.
    ''' It reads that action's MoreDataTable name and queries that local table for rows whose
    ''' cboqaCustomID equals the link's qaCustomID, in ViewOrder. Each row becomes an
    ''' "ap_{table}_{ID}" node scored at ActivityPart level with the table name.
    ''' </summary>
    Private Sub AddActivityPartsToQuestionNode(QuestionNode As TreeNode)
        Dim SrtD() As DataRow
        Dim dr1 As DataRow
        Dim drArr() As DataRow
        Dim i As Integer
        Dim tmplQuestionID, tmplQuestionCustomID As Integer
        Dim act As String
        Dim PartName As String
        Dim APartsN As TreeNode
        Dim UnitsTableName As String
        Dim SQLUnitsTable As String
        Dim UnitPartsTable As DataTable = Nothing

        If QuestionNode.Nodes.Count = 1 Then
            If QuestionNode.Nodes(0).Text = loadingStr Then
                QuestionNode.Nodes.Remove(QuestionNode.Nodes(0))

                Dim sArr() As String = QuestionNode.Name.ToString.Split("_"c)
                If sArr.Count = 3 Then
                    tmplQuestionID = sArr(1)
                    tmplQuestionCustomID = sArr(2)
                    drArr = SetupActionDT.Select("cboQuestionCustomID = " & tmplQuestionCustomID & " AND ActionExecuteTime = 6")
                    ' With no link or several links, the question node is left without children.
                    If drArr.Count = 1 Then
                        dr1 = drArr(0)
                        SrtD = ActionsDT.Select("ID = " & dr1.Item("cboActionID"))
                        If SrtD.Count > 0 Then

                            UnitsTableName = GetFieldValueIfNotDBNull(SrtD(0), "MoreDataTable", False)
                            ' An action with no MoreDataTable has no parts to list.
                            If UnitsTableName <> "" Then
                                SQLUnitsTable = "SELECT * FROM " & UnitsTableName
                                SQLUnitsTable += " WHERE cboqaCustomID = " & dr1("qaCustomID")
                                SQLUnitsTable += " ORDER BY ViewOrder"
                                If lDB.GetLocalDataTable(SQLUnitsTable, UnitPartsTable) Then
                                    For i = 0 To UnitPartsTable.Rows.Count - 1
                                        PartName = GetFieldValueIfNotDBNull(UnitPartsTable.Rows(i), "PartName", False)
                                        If PartName = "" Then
                                            ' A part with no name is labelled by its ViewOrder,
                                            ' for example "Activity Part #2".
                                            PartName = "Activity Part #" & UnitPartsTable.Rows(i).Item("ViewOrder")
                                        End If
                                        act = GetScoreString(oldStudent.GradesGroups.ActivityPart, UnitPartsTable.Rows(i).Item("ID"), 0, UnitsTableName)
                                        APartsN = QuestionNode.Nodes.Add("ap_" & UnitsTableName & "_" & UnitPartsTable.Rows(i).Item("ID"), PartName & act)
                                        APartsN.Nodes.Add(loadingStr)
                                    Next
                                End If
                            End If


                        End If
                    End If


                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the one part row named by the "ap_" key. Its MoreDataTable names the members table,
    ''' which is queried for rows with cboPrevTableID equal to the part's ID, in ViewOrder. Member
    ''' stats come straight from StudentGrades, not from GenGrades, matched by members table name
    ''' and member ID.
    ''' </summary>
    Private Sub AddPartMembersToActivityPartNode(ActivityPartNode As TreeNode)
        'ActivityPartNode.Name = tblActivityPartTableName + _ + cboActivityPartTableID
        Dim ActivityPartTN, PartMembersSQLTableName As String
        Dim UnitPartsTableID As Integer
        Dim UnitsPartsTable As DataTable = Nothing
        Dim UnitPartMembersTable As DataTable = Nothing
        Dim PartMemberDRArr() As DataRow
        If ActivityPartNode.Nodes.Count = 1 Then
            If ActivityPartNode.Nodes(0).Text = loadingStr Then
                ActivityPartNode.Nodes.Remove(ActivityPartNode.Nodes(0))

                Dim sArr() As String = ActivityPartNode.Name.ToString.Split("_"c)
                If sArr.Count = 3 Then
                    ActivityPartTN = sArr(1)
                    UnitPartsTableID = sArr(2)
                    ' The part table name comes from the node key, which
                    ' AddActivityPartsToQuestionNode built from the action's MoreDataTable value.
                    Dim SQLUnitsPart As String = "SELECT * FROM " & ActivityPartTN & " WHERE ID = " & UnitPartsTableID

                    If lDB.GetLocalDataTable(SQLUnitsPart, UnitsPartsTable) Then
                        PartMembersSQLTableName = GetFieldValueIfNotDBNull(UnitsPartsTable.Rows(0), "MoreDataTable", False)
                        If PartMembersSQLTableName <> "" Then
                            SQLUnitsPart = "SELECT * FROM " & PartMembersSQLTableName
                            SQLUnitsPart += " WHERE cboPrevTableID = " & UnitsPartsTable.Rows(0)("ID")
                            SQLUnitsPart += " ORDER BY ViewOrder"
                            If lDB.GetLocalDataTable(SQLUnitsPart, UnitPartMembersTable) Then
                                Dim i As Integer
                                Dim PartMemberTitle As String
                                Dim PartMemberStats As String
                                For i = 0 To UnitPartMembersTable.Rows.Count - 1
                                    PartMemberTitle = GetFieldValueIfNotDBNull(UnitPartMembersTable.Rows(i), "PartMemberTitle", False)
                                    If PartMemberTitle = "" Then
                                        PartMemberTitle = "Part member #" & UnitPartMembersTable.Rows(i).Item("ViewOrder")
                                    End If
                                    ' " {***}" stays in place when StudentGrades has no row, or
                                    ' more than one row, for this member.
                                    PartMemberStats = " {***}"
                                    PartMemberDRArr = StudentGrades.Select("ActivityPartMembersTableName = '" & PartMembersSQLTableName & "'" & _
                                                                           " AND cboActivityPartMembersTableID = " & UnitPartMembersTable.Rows(i).Item("ID"))
                                    If PartMemberDRArr.Count = 1 Then
                                        ' Marks are shown only when the member is both complete
                                        ' and reviewed. Otherwise the marks part is blank, but
                                        ' time and date still follow.
                                        If PartMemberDRArr(0).Item("IsComplete") And PartMemberDRArr(0).Item("ReviewState") <> 0 Then
                                            Dim maxmarks, marksgained As Integer
                                            Dim perc As Single
                                            maxmarks = GetFieldValueIfNotDBNull(PartMemberDRArr(0), "MaxMarks", True)
                                            marksgained = GetFieldValueIfNotDBNull(PartMemberDRArr(0), "MarksGained", True)
                                            If maxmarks <> 0 Then
                                                perc = Math.Round(marksgained / maxmarks * 100, 1)
                                            Else
                                                perc = 0
                                            End If
                                            PartMemberStats = " > " & perc & "% [" & marksgained & "/" & maxmarks & "]"
                                        Else
                                            PartMemberStats = ""
                                        End If

                                        ' 45 seconds shows as "45 seconds". 150 seconds gives
                                        ' Math.Round(2.5) = 2 under the default round-half-to-even
                                        ' rule, so "2 minutes". 3725 seconds gives "1 hours :2
                                        ' minutes".
                                        Dim sec As Integer = GetFieldValueIfNotDBNull(PartMemberDRArr(0), "SecondsUsed", False)
                                        Dim timeStr As String
                                        If sec < 60 Then
                                            timeStr = sec & " seconds"
                                        ElseIf sec < 3600 Then
                                            timeStr = Math.Round(sec / 60, 0) & " minutes"
                                        Else
                                            timeStr = sec \ 3600 & " hours :" & ((sec Mod 3600) \ 60) & " minutes"
                                        End If
                                        PartMemberStats += " | (" & timeStr & ")"

                                        ' A missing value maps to Date.MinValue, and a value that
                                        ' cannot be converted is caught and treated as no date.
                                        Dim tCompleted As Date?
                                        Try
                                            tCompleted = GetNullableValue(Of Date)(PartMemberDRArr(0).Item("DateTimeCompleted"), Date.MinValue)
                                        Catch ex As Exception
                                            tCompleted = Nothing
                                        End Try

                                        If tCompleted.HasValue Then
                                            ' Only dates later than the cutoff are appended, so
                                            ' the Date.MinValue fallback never shows.
                                            If tCompleted > CDate("2013-01-01") Then
                                                PartMemberStats += " | (" & tCompleted & ")"
                                            End If
                                        End If


                                    End If

                                    ' Part-member nodes get no placeholder, so they are leaves and
                                    ' depth 5 is never dispatched by AfterExpand.
                                    ActivityPartNode.Nodes.Add("pm_" & PartMembersSQLTableName & "_" & UnitPartMembersTable.Rows(i).Item("ID"), PartMemberTitle & PartMemberStats)
                                Next
                            End If
                        End If
                    End If

                End If
            End If
        End If
    End Sub

End Class
