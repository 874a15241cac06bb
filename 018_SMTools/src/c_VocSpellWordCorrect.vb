' Correction form for a vocabulary spelling item: it shows the student's wrong text, the correct
' word, and a button that plays the student's recorded answer. On load it reads the first row of
' PartMembersDT, which the base form has already loaded, to decide whether the wrong text is shown
' and to get a vocabulary ID, then looks up that word in tblVocabulary through lDB. The
' AudioPlaying flag is shared by the button handler, StopPlaying and the pause handler, and keeps
' the button caption in step with the player. Each playback first downloads the named file into
' StoreFolder before loading it into the player.
Imports System.Windows.Forms

Public Class c_VocSpellWordCorrect
    Inherits c_CorrectionsBaseForm
    Protected Friend StudentsAnswer As String
    Dim AnswersDT As DataTable
    Dim SqlStr As String
    Dim AudioPlaying As Boolean

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
    End Sub
    Public Sub New(ByVal DataTableName As String, ByVal ID As Integer, ByVal lDB As sTools.accServer, ByVal UserFD As FileDownload.FtpFileDownloader, ByVal StoreFolder As String, ByVal StudentsAnswer As String, ByVal PartMembersStatsID As Integer, ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)
        MyBase.New(DataTableName, ID, lDB, UserFD, StoreFolder, PartMembersStatsID, False, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
        Me.InitializeComponent()
        MyBase.myResizer = New frmTools.FormResizer(Me, 50, True)
        MyBase.ResizerInit = True
        Me.StudentsAnswer = StudentsAnswer
        Me.AudioPlaying = False
    End Sub

    Private Sub c_VocSpellWordCorrect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim SqlStr As String
        Dim DT As DataTable = Nothing

        If DataTableLoaded = True Then
            ' Only the first row of PartMembersDT is consulted, and its IsWrongTextVisible value
            ' decides whether the wrong text appears at all.
            If CBool(PartMembersDT.Rows(0).Item("IsWrongTextVisible")) = True Then
                Me.WrongText.Rtf = ""
                ' The stored text is wrapped in a minimal RTF header, so any RTF control words it
                ' holds are rendered as formatting; for example "\b wrog" would appear as bold
                ' "wrog".
                Me.WrongText.Rtf = "{\rtf1\ansi " & PartMembersDT.Rows(0).Item("WrongText") & "}"
                Me.WrongText.Visible = True
            Else
                Me.WrongText.Visible = False
            End If
            'Finding the corrected word
            Dim CorrectID As Integer
            CorrectID = PartMembersDT.Rows(0).Item("cboVocWordID")
            SqlStr = "SELECT * FROM tblVocabulary WHERE ID = " & CorrectID
            ' A False result is treated as a failed query and reported with the accessor's error
            ' message instead of the word.
            If lDB.GetLocalDataTable(SqlStr, DT) = True Then
                ' Any count other than exactly one row, whether zero or duplicates, is reported as
                ' not found.
                If DT.Rows.Count = 1 Then
                    Dim CorrectWord As String
                    CorrectWord = DT.Rows(0).Item("Word")
                    Me.CorrectWord.Text = "Correct : " & CorrectWord
                Else
                    Me.CorrectWord.Text = "Could not find the correct word in the database."
                End If
            Else
                Me.CorrectWord.Text = "Error while trying to find the correct word. Error : " & lDB.GetErrorMessage
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the toggle so that the next button click starts playback again.
    ''' </summary>
    Private Sub StopPlaying()
        Me.myFBPlayer.Stop()
        Me.StudentsAnswerButton.Text = "Students Answer"
        Me.AudioPlaying = False
    End Sub

    ''' <summary>
    ''' A pause at any frame other than 0 is treated as the end of playback and resets the button
    ''' and flag; a pause reported at frame 0 leaves the state unchanged.
    ''' </summary>
    Private Sub OnPauseHandler(ByVal sender As Object, ByVal e As AxBBFlashBackPlayer._IFBPlayerEvents_OnPauseEvent) Handles myFBPlayer.OnPause
        If e.frameNum <> 0 Then
            StopPlaying()
        End If
    End Sub

    Private Sub StudentsAnswerButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StudentsAnswerButton.Click
        Dim sFullFileName As String
        If Me.AudioPlaying = True Then
            'Stop playing
            StopPlaying()
        Else
            'Start playing (Download the file first)
            MyBase.UserFD.FTPDownloadFile(Me.StudentsAnswer, MyBase.UserFD.GetCurrentURIFolder, Me.StudentsAnswer, Me.StoreFolder, FileDownload.FtpFileDownloader.DownloadMethods.DownloadAlways, True, False, False, True, "", Nothing, False)
            sFullFileName = StoreFolder & "\" & StudentsAnswer
            ' If no local file exists after the download, the student is taken to have recorded
            ' nothing.
            If My.Computer.FileSystem.FileExists(sFullFileName) = True Then
                'Play sound file
                If My.Computer.FileSystem.FileExists(sFullFileName) = True Then
                    Me.myFBPlayer.Filename = sFullFileName
                    ' The flag and caption switch to playing only if the player accepts the file;
                    ' otherwise the button stays in its start state.
                    If Me.myFBPlayer.LoadFile = True Then
                        Me.myFBPlayer.Play()
                        Me.AudioPlaying = True
                        Me.StudentsAnswerButton.Text = "stop"
                    End If
                End If
            Else
                MsgBox("The student didn't record the answer.", MsgBoxStyle.Information)
            End If
        End If
    End Sub
End Class
