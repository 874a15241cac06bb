''' <summary>
''' Shows the sessions that SessionManager recorded in tbl_s_Sessions for one pivot, newest first,
''' and the parts of the selected session from tbl_s_SessionsParts, each test set part with its
''' scores from TestSetsStats.
''' </summary>
Public Class SessionViewerFrm

    ''' <summary>
    ''' What the pivot ID is: each type matches the ID against its own column of tbl_s_Sessions.
    ''' </summary>
    Public Enum PivotIDTypes
        ProductCodeGlobal = 1
    End Enum

    Private myServ As sTools.mySQLServer
    Private PivotIDType As PivotIDTypes
    Private PivotID As Integer
    Private ShowExtraSessionInfo As Boolean
    Private TestSetStats As TestSetsStats

    ''' <summary>
    ''' garnero_ldbName names the lesson database that the test set scores read tblTests from.
    ''' ShowSearchTools shows the date filter; ShowExtraSessionInfo adds the IP, versions and
    ''' download columns to the sessions.
    ''' </summary>
    Public Sub New(ByVal myServ As sTools.mySQLServer, ByVal PivotIDType As PivotIDTypes, ByVal PivotID As Integer, ByVal ShowSearchTools As Boolean, ByVal ShowExtraSessionInfo As Boolean, ByVal DebugMode As Boolean, ByVal garnero_ldbName As String)
        MyBase.New(50, False, False)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Nothing))
        myResizer.LoadControls()

        Me.myServ = myServ
        Me.PivotIDType = PivotIDType
        Me.PivotID = PivotID
        Me.ShowExtraSessionInfo = ShowExtraSessionInfo
        TestSetStats = New TestSetsStats(myServ, garnero_ldbName, DebugMode)

        SearchPanel.Visible = ShowSearchTools
        FromDate.Value = Today.AddMonths(-1)
        ToDate.Value = Today
    End Sub

    Private Function PivotFieldName() As String
        Select Case PivotIDType
            Case PivotIDTypes.ProductCodeGlobal
                Return "cboProductCodesGlobalID"
        End Select
        Return ""
    End Function

    Private Sub SessionViewerFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadSessions(False)
    End Sub

    Private Sub SearchButton_Click(sender As Object, e As EventArgs) Handles SearchButton.Click
        LoadSessions(True)
    End Sub

    ''' <summary>
    ''' With FilterByDates only sessions started from FromDate to the end of ToDate are listed.
    ''' </summary>
    Private Sub LoadSessions(ByVal FilterByDates As Boolean)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim rm As String = ""
            Dim SqlStr As String = "SELECT `ID`, `SessionStartDTUtc` as `Έναρξη (UTC)`, `SessionEndDTUtc` as `Λήξη (UTC)`, SEC_TO_TIME(`SessionTotalSeconds`) as `Διάρκεια`, `SessionEndedNormally` as `Κανονική λήξη`"
            If ShowExtraSessionInfo Then
                SqlStr &= ", `SessionStartIP`, `SessionEndIP`, `PlatformVersion`, `WindowsVersion`, `IEVersion`, `OfficeVersion`, `ScreenResolution`, `KBDownloadedInSession`"
            End If
            SqlStr &= " FROM `garnero_athina`.`tbl_s_Sessions` WHERE `" & PivotFieldName() & "` = @PivotID"

            Dim Params As ArrayList
            If FilterByDates Then
                SqlStr &= " AND `SessionStartDTUtc` >= @FromDT AND `SessionStartDTUtc` < @ToDT"
                Params = myServ.GetParamArrayList("@PivotID", PivotID,
                                                  "@FromDT", sTools.mySQLServer.ConvertDateTimeToMySQLNullable(FromDate.Value.Date),
                                                  "@ToDT", sTools.mySQLServer.ConvertDateTimeToMySQLNullable(ToDate.Value.Date.AddDays(1)))
            Else
                Params = myServ.GetParamArrayList("@PivotID", PivotID)
            End If
            SqlStr &= " ORDER BY `ID` DESC"

            Dim SessionsDT As DataTable = myServ.GetDataTable(SqlStr, Params, rm)
            If SessionsDT IsNot Nothing Then
                SessionsGrid.DataSource = SessionsDT
                SessionsGrid.Columns("ID").Visible = False
                SessionsGrid.AutoResizeColumns()
                SessionsCountLabel.Text = "Sessions : " & SessionsDT.Rows.Count
                If SessionsDT.Rows.Count = 0 Then PartsGrid.DataSource = Nothing
            Else
                MsgBox("SessionViewerFrm.LoadSessions : " & rm, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox("SessionViewerFrm.LoadSessions (ex) : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub SessionsGrid_SelectionChanged(sender As Object, e As EventArgs) Handles SessionsGrid.SelectionChanged
        If SessionsGrid.CurrentRow IsNot Nothing Then
            LoadParts(CInt(SessionsGrid.CurrentRow.Cells("ID").Value))
        End If
    End Sub

    ''' <summary>
    ''' Lists the parts in the order they started, each named by its part type and indented by
    ''' its level.
    ''' </summary>
    Private Sub LoadParts(ByVal SessionID As Integer)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim rm As String = ""
            Dim SqlStr As String = "SELECT `sp`.`ID`, `sp`.`cboPartID`, `sp`.`Level`, `ts`.`ID` as `TestSetPartID`, `sp`.`PartSessionStartDTUtc` as `Έναρξη (UTC)`, " &
                "SEC_TO_TIME(`sp`.`PartSessionTotalSeconds`) as `Διάρκεια`, `sp`.`Info` as `Πληροφορίες` " &
                "FROM `garnero_athina`.`tbl_s_SessionsParts` as `sp` LEFT JOIN `garnero_athina`.`tbl_s_SessionsParts_TestSet` as `ts` ON `ts`.`cboSessionsPartsID` = `sp`.`ID` " &
                "WHERE `sp`.`cboSessionID` = @SessionID ORDER BY `sp`.`PartSessionStartDTUtc`, `sp`.`ID`"
            Dim PartsDT As DataTable = myServ.GetDataTable(SqlStr, myServ.GetParamArrayList("@SessionID", SessionID), rm)
            If PartsDT IsNot Nothing Then
                PartsDT.Columns.Add("Μέρος", GetType(String)).SetOrdinal(4)
                PartsDT.Columns.Add("Βαθμολογία (εξέταση / καλύτερη / σύνολο)", GetType(String))
                For Each dr As DataRow In PartsDT.Rows
                    dr("Μέρος") = New String(" "c, 4 * CInt(dr("Level"))) & CType(CInt(dr("cboPartID")), PartIDs).ToString
                    If Not IsDBNull(dr("TestSetPartID")) Then
                        Dim ExamScore As String = "", BestScore As String = "", TotalScore As String = ""
                        TestSetStats.CalcScores(CInt(dr("TestSetPartID")), True, True, True, ExamScore, BestScore, TotalScore)
                        dr("Βαθμολογία (εξέταση / καλύτερη / σύνολο)") = ExamScore & " / " & BestScore & " / " & TotalScore
                    End If
                Next
                PartsGrid.DataSource = PartsDT
                PartsGrid.Columns("ID").Visible = False
                PartsGrid.Columns("cboPartID").Visible = False
                PartsGrid.Columns("Level").Visible = False
                PartsGrid.Columns("TestSetPartID").Visible = False
                PartsGrid.AutoResizeColumns()
            Else
                MsgBox("SessionViewerFrm.LoadParts : " & rm, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox("SessionViewerFrm.LoadParts (ex) : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

End Class
