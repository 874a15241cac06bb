Imports sTools
Imports FileDownload

''' <summary>
''' Lists the activities the student completed that wait for the teacher's marks (ReviewState 0)
''' and opens the grading form of the one chosen. A graded activity drops out of the list.
''' </summary>
Public Class StudentActivitiesToCorrect

    Private myS As mySQLServer
    Private lDB As accServer
    Private UserFD As FtpFileDownloader
    Private UserName As String
    Private StoreFolder As String

    Private mySQLServerHost As String
    Private mySQLUsers As String
    Private mySQLUsersPasswords As String

    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, ByVal UserName As String, ByVal StoreFolder As String,
                   ByVal LocalDBPath As String, ByVal LocalDBPassword As String, ByVal mySQLDB As mySQLServer.mySQLServers,
                   ByVal ftpHost As String, ByVal ftpUsername As String, ByVal ftpPassword As String, ByVal HTTPHost As String, ByVal HTTPUrlEncoding As Integer,
                   ByVal FilenamesEncoding As Integer, ByVal UseHTTPFileDownload As Boolean, ByVal UsersFilesPath As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        Me.UserName = UserName
        Me.StoreFolder = StoreFolder

        myS = New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLDB, False)

        lDB = New accServer()
        lDB.SetLocalDatabaseFullPath(LocalDBPath, LocalDBPassword)
        lDB.SetdbVersion(accServer.dbVersions.dbV2003)

        ' The students' recordings are fetched from the users' files folder.
        UserFD = New FtpFileDownloader
        UserFD.SetHostLoginInfo(ftpHost, ftpUsername, ftpPassword, HTTPHost, HTTPUrlEncoding)
        UserFD.SetFileNamesEncoding(FilenamesEncoding)
        UserFD.SetUseHttpFileDownload(UseHTTPFileDownload)
        UserFD.SetURI(UsersFilesPath, "")

        Me.Text = Me.Text & " [" & UserName & "]"
    End Sub

    Private Sub StudentActivitiesToCorrect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadActivities()
    End Sub

    Private Sub LoadActivities()
        Dim rm As String = ""
        Dim ActivitiesDT As DataTable = myS.GetDataTable("SELECT `s`.`ID`, `s`.`ActivityPartMembersTableName`, `s`.`cboActivityPartMembersTableID`, `s`.`PartMembersExtendedStatsTableName`, `s`.`MaxMarks`, `s`.`DateTimeCompleted` " &
                                                         "FROM `tblPartMembersStats` as `s` INNER JOIN `tblUsers` as `u` ON `s`.`cboUserRealID` = `u`.`RealID` " &
                                                         "WHERE `u`.`UserName` = @username AND `s`.`IsComplete` <> 0 AND `s`.`ReviewState` = 0 ORDER BY `s`.`DateTimeCompleted`",
                                                         myS.GetParamArrayList("@username", UserName), rm)
        If ActivitiesDT IsNot Nothing Then
            ActivitiesGrid.DataSource = ActivitiesDT
        Else
            MsgBox("Σφάλμα κατά την αναζήτηση των δραστηριοτήτων του μαθητή : " & rm, MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' The student's answer (text, or the file name of a recording) is kept in the activity's
    ''' extended statistics table, on the row of this statistics ID.
    ''' </summary>
    Private Function GetStudentsAnswer(ByVal ExtendedStatsTableName As String, ByVal PartMembersStatsID As Integer) As String
        Dim rm As String = ""
        If ExtendedStatsTableName = "" Then Return ""
        Dim AnswerDT As DataTable = myS.GetDataTable("SELECT `StudentsAnswer` FROM `" & Replace(ExtendedStatsTableName, "`", "``") & "` WHERE `cboPartMembersStatsID` = @statsid",
                                                     myS.GetParamArrayList("@statsid", PartMembersStatsID), rm)
        If AnswerDT Is Nothing Then
            MsgBox("Σφάλμα κατά την ανάγνωση της απάντησης του μαθητή : " & rm, MsgBoxStyle.Exclamation)
        ElseIf AnswerDT.Rows.Count > 0 Then
            Return AnswerDT.Rows(0)("StudentsAnswer") & ""
        End If
        Return ""
    End Function

    ''' <summary>
    ''' The grading form is chosen by the part members table of the activity: speaking and
    ''' free-text questions, read-and-write texts and vocabulary spelling.
    ''' </summary>
    Private Sub CorrectActivity(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrectButton.Click, ActivitiesGrid.CellDoubleClick
        Dim row As DataGridViewRow = ActivitiesGrid.CurrentRow
        If row Is Nothing Then
            MsgBox("Επιλέξτε πρώτα την δραστηριότητα που θέλετε να βαθμολογήσετε.", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim TableName As String = row.Cells("ActivityPartMembersTableName").Value & ""
        Dim PartMemberID As Integer = row.Cells("cboActivityPartMembersTableID").Value
        Dim PartMembersStatsID As Integer = row.Cells("ID").Value
        Dim StudentsAnswer As String = GetStudentsAnswer(row.Cells("PartMembersExtendedStatsTableName").Value & "", PartMembersStatsID)
        Dim CorrectionForm As c_CorrectionsBaseForm

        If TableName.ToLower.Contains("speak") Then
            CorrectionForm = New c_FreeTextQuestions(TableName, PartMemberID, lDB, UserFD, StoreFolder, StudentsAnswer, PartMembersStatsID, True, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
        ElseIf TableName.ToLower.Contains("freetext") Then
            CorrectionForm = New c_FreeTextQuestions(TableName, PartMemberID, lDB, UserFD, StoreFolder, StudentsAnswer, PartMembersStatsID, False, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
        ElseIf TableName.ToLower.Contains("readandthenwrite") Then
            CorrectionForm = New c_ReadAndThenWrite(TableName, PartMemberID, lDB, UserFD, StoreFolder, StudentsAnswer, PartMembersStatsID, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
        ElseIf TableName.ToLower.Contains("vocspell") Then
            CorrectionForm = New c_VocSpellWordCorrect(TableName, PartMemberID, lDB, UserFD, StoreFolder, StudentsAnswer, PartMembersStatsID, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
        Else
            MsgBox("Δεν υπάρχει φόρμα βαθμολόγησης για τις δραστηριότητες του πίνακα " & TableName, MsgBoxStyle.Information)
            Exit Sub
        End If

        CorrectionForm.ShowDialog()
        If CorrectionForm.CorrectionSubmitted Then LoadActivities()
        CorrectionForm.Dispose()
    End Sub

End Class
