Imports sTools
Imports sessionTools
Imports sessionTools.CommonSessionTypes

Public Class SessionToolsTests
    Implements IClassFixture(Of SToolsFixture)
    Private ReadOnly f As SToolsFixture
    Private ReadOnly Athina As mySQLServer

    Public Sub New(fixture As SToolsFixture)
        f = fixture
        Athina = f.Server(mySQLServer.mySQLServers.garnero_athina)
    End Sub

    ' A student's session on product code CodeID as the platform records it: the platform part,
    ' a test set under it and a question under that, the question closed, then the session ended.
    Private Function RecordSession(CodeID As Integer) As SessionManager
        Dim sm As New SessionManager(Athina, 11, CodeID, 3, 0, 12000, 0, 0, "2.1", "Linux", "", "", "1600x1000", 60, True, 1, "mylesson_ldb", False)
        Assert.NotNull(sm.StartSession())
        Dim TestSet = sm.StartTestSetSessionInLevel(SessionPartPositionOptions.bUnderCurrent, "Test 1", 5, 1, 0, 0, 0, 600, 600, 0, 10, 10, "321,251")
        Assert.NotNull(TestSet)
        Assert.NotNull(sm.StartQuestionSessionInLevel(SessionPartPositionOptions.bUnderCurrent, "Question 321", 321, TestSet.ExtendedPartSessionID, 0, 0, 0, 0, 30, 0, 0, 4, 5, 0, True, 0, 0, 0))
        sm.EndCurrentActiveSessionPart(False)
        sm.EndSession()
        Assert.True(sm.ErrorMessage = "", sm.ErrorMessage)
        Return sm
    End Function

    <Fact>
    Public Sub SessionManagerRecordsASessionThatSessionViewerShows()
        Dim CodeID = 7001
        RecordSession(CodeID)
        Dim Sessions = Athina.GetDataTable("SELECT * FROM tbl_s_Sessions WHERE cboProductCodesGlobalID = " & CodeID)
        Assert.Equal(1, Sessions.Rows.Count)
        Assert.True(CBool(Sessions.Rows(0)("SessionEndedNormally")))
        Dim Parts = Athina.GetDataTable("SELECT cboPartID, Level, PartSessionEndedNormally FROM tbl_s_SessionsParts WHERE cboSessionID = " & CInt(Sessions.Rows(0)("ID")) & " ORDER BY ID")
        Assert.Equal({"1 0 True", "3 1 True", "2 2 True"}, Parts.Rows.Cast(Of DataRow)().Select(Function(r) r(0) & " " & r(1) & " " & CBool(r(2))).ToArray())

        Dim Viewer As New SessionViewerFrm(Athina, SessionViewerFrm.PivotIDTypes.ProductCodeGlobal, CodeID, True, True, False, "mylesson_ldb")
        Viewer.Show()
        Dim SessionsGrid = Find(Of DataGridView)(Viewer, "SessionsGrid")
        Dim PartsGrid = Find(Of DataGridView)(Viewer, "PartsGrid")
        PumpUntil(Function() PartsGrid.Rows.Count > 0)
        Assert.Equal(1, SessionsGrid.Rows.Count)
        Dim Shown = PartsGrid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Μέρος").Value)).ToArray()
        Assert.Equal({"Platform", "    TestSet", "        Question"}, Shown)
        Assert.Equal("0 / 40% (4 / 10) / 80% (4 / 5)", PartsGrid.Rows(1).Cells("Βαθμολογία (εξέταση / καλύτερη / σύνολο)").Value)
        Viewer.Close()
    End Sub

    <Fact>
    Public Sub SessionManagerSavesTheOpenSessionEveryIntervalUntilItEnds()
        Dim CodeID = 7002
        Dim sm As New SessionManager(Athina, 12, CodeID, 3, 0, 12000, 0, 0, "2.1", "Linux", "", "", "1600x1000", 2, True, 1, "mylesson_ldb", False)
        sm.StartSession()
        Dim Saved = Function() CInt(Athina.GetDataTable("SELECT SessionTotalSeconds FROM tbl_s_Sessions WHERE cboProductCodesGlobalID = " & CodeID).Rows(0)(0))
        SToolsFixture.WaitFor(Function() Saved() >= 3, "a periodic save")
        Assert.False(sm.ImmediateExit)
        sm.EndSession()
        Assert.True(sm.ImmediateExit)
    End Sub

    ' The answer video of a question and the student's own answer video, one after the other: the
    ' total duration that the platform sets on each while it plays is stored with its part.
    <Fact>
    Public Sub SessionManagerStoresTheDurationSetOnTheAnswerVideos()
        Dim sm As New SessionManager(Athina, 13, 7003, 3, 0, 12000, 0, 0, "2.1", "Linux", "", "", "1600x1000", 60, True, 1, "mylesson_ldb", False)
        sm.StartSession()
        Dim Answer = sm.StartQuestionAnswerVideoSessionInLevel(SessionPartPositionOptions.bUnderCurrent, "Answer 321", 321, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0)
        sm.SetQuestionAnswerVideoSessionExtendedData(Answer.ExtendedPartSessionRow, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 95, Nothing, Nothing, Nothing, Nothing)
        Dim Mine = sm.StartmyAnswerVideoSessionInLevel(SessionPartPositionOptions.cNextToCurrent, "My answer 321", 321, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0)
        sm.SetmyAnswerVideoSessionExtendedData(Mine.ExtendedPartSessionRow, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 40, Nothing, Nothing, Nothing, Nothing)
        sm.EndSession()
        Assert.True(sm.ErrorMessage = "", sm.ErrorMessage)
        Assert.Equal(95, Athina.GetDataTable("SELECT TotalVideoDurationSecs FROM tbl_s_SessionsParts_QuestionAnswerVideo WHERE ID = " & Answer.ExtendedPartSessionID).Rows(0)(0))
        Assert.Equal(40, Athina.GetDataTable("SELECT TotalVideoDurationSecs FROM tbl_s_SessionsParts_myAnswerVideo WHERE ID = " & Mine.ExtendedPartSessionID).Rows(0)(0))
    End Sub
End Class
