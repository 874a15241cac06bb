' Shows a free-text question for marking. It builds on the corrections base form, and on load it
' fills in the question, the student's answer and the accepted answers from the row the base
' loaded. A typed answer is shown as text. A spoken answer is a file name: the answer button
' downloads that file over FTP into StoreFolder and plays it in the embedded player. AudioPlaying,
' the button caption and the player's pause event together keep play and stop in step.
Imports frmTools
Imports sTools
Imports FileDownload

Public Class c_FreeTextQuestions
    Protected Friend StudentsAnswer As String
    Protected Friend IsSpeak As Boolean

    Private AnswersDT As DataTable
    Private SqlStr As String
    Private AudioPlaying As Boolean

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub New(ByVal DataTableName As String, ByVal ID As Integer, ByVal lDB As accServer, ByVal UserFD As FtpFileDownloader, ByVal StoreFolder As String, ByVal StudentsAnswer As String, ByVal PartMembersStatsID As Integer, ByVal IsSpeak As Boolean, mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String)

        ' Passes False for LoadControls so the base builds no resizer before this form's own
        ' InitializeComponent; the resizer is created below instead.
        MyBase.New(DataTableName, ID, lDB, UserFD, StoreFolder, PartMembersStatsID, False, mySQLServerHost, mySQLUsers, mySQLUsersPasswords)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        myResizer = New FormResizer(Me, 50, True)
        ResizerInit = True

        Me.IsSpeak = IsSpeak
        Me.StudentsAnswer = StudentsAnswer
        AudioPlaying = False

    End Sub
    Private Sub c_FreeTextQuestions_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' When the base load failed, nothing is filled in and the designer's label texts remain.
        If DataTableLoaded Then

            Question_Label.Text = PartMembersDT.Rows(0)("Question")
            ' For spoken answers StudentsAnswer holds a recording's file name, so it is not shown
            ' as text.
            If IsSpeak Then
                Me.StudentsAnswerButton.Visible = True
                StudentsAnswer_Label.Text = ""
            Else
                Me.StudentsAnswerButton.Visible = False
                StudentsAnswer_Label.Text = "Students answer : " & vbCr & StudentsAnswer
            End If

            ' The loaded row names its answers table, and its ID links the child rows through
            ' cboPrevTableID.
            SqlStr = "SELECT * FROM " & PartMembersDT.Rows(0)("AnswersTable") & " WHERE cboPrevTableID = " & PartMembersDT.Rows(0)("ID")

            If lDB.GetLocalDataTable(SqlStr, AnswersDT) Then
                Dim AnsI As Integer
                If AnswersDT.Rows.Count > 0 Then
                    CorrectAnswer_Label.Text = "Correct Answer : " & vbCr
                    For AnsI = 0 To AnswersDT.Rows.Count - 1
                        CorrectAnswer_Label.Text += AnswersDT.Rows(AnsI)("Correct") & vbCr
                    Next
                    ' Drops the trailing vbCr the loop leaves: answers A and B build the header,
                    ' A, a break, B, a break, and this trims the text to end at B.
                    CorrectAnswer_Label.Text = CorrectAnswer_Label.Text.Substring(0, CorrectAnswer_Label.Text.Length - 1)
                Else
                    CorrectAnswer_Label.Text = ""
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Accepts a name only if it is non-empty, contains no character the file system forbids in a
    ''' file name (path separators included), and is not "." or "..".
    ''' </summary>
    Private Shared Function IsPlainFileName(ByVal Name As String) As Boolean

        Return Not String.IsNullOrEmpty(Name) AndAlso
               Name.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) < 0 AndAlso
               Name <> "." AndAlso Name <> ".."

    End Function

    Private Sub StopPlaying()

        myFBPlayer.Stop()
        StudentsAnswerButton.Text = "Students Answer"
        AudioPlaying = False

    End Sub
    Private Sub OnPauseHandler(sender As Object, e As AxBBFlashBackPlayer._IFBPlayerEvents_OnPauseEvent) Handles myFBPlayer.OnPause    ' end of audio reached
        ' A pause reported at frame 0 is ignored, so only a pause after playback has advanced
        ' resets the button.
        If e.frameNum = 0 Then Exit Sub

        StopPlaying()

    End Sub
    Private Sub StudentsAnswerButton_Click(sender As Object, e As EventArgs) Handles StudentsAnswerButton.Click


        If AudioPlaying Then

            StopPlaying()

        Else

            Dim StudentsRecodingPath As String
            Dim DownloadResult As Boolean = False

            ' A name that fails the check is treated as no recording; passing names hold no
            ' separators, so the path built below names a file directly in StoreFolder.
            If Not IsPlainFileName(StudentsAnswer) Then
                MsgBox("The student didn't record the answer.", MsgBoxStyle.Information)
                Exit Sub
            End If

            'Download the file
            UserFD.FTPDownloadFile(StudentsAnswer, UserFD.GetCurrentURIFolder(), StudentsAnswer, StoreFolder, FtpFileDownloader.DownloadMethods.Synchronous, True, DownloadResult, False, True, "", Nothing, False)

            'Play it
            StudentsRecodingPath = StoreFolder & "\" & StudentsAnswer

            ' Whether to play depends on the file being on disk, not on DownloadResult; a missing
            ' file is reported as no recording.
            If My.Computer.FileSystem.FileExists(StudentsRecodingPath) Then

                If My.Computer.FileSystem.FileExists(StudentsRecodingPath) Then

                    myFBPlayer.Filename = StudentsRecodingPath
                    ' The caption switches to stop only when the player reports the file loaded;
                    ' otherwise the button is left unchanged.
                    If myFBPlayer.LoadFile Then
                        myFBPlayer.Play()
                        AudioPlaying = True
                        StudentsAnswerButton.Text = "stop"
                    End If

                End If
            Else
                MsgBox("The student didn't record the answer.", MsgBoxStyle.Information)
            End If

        End If

    End Sub

End Class
