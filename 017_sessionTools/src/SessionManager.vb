' Wraps one Session object behind a single entry point that records a user's activity to the
' database reached through myServ. InitClass, called directly or through the parameterised
' constructor, captures identifying IDs, environment versions, the public IP and the UTC offset.
' StartSession then creates the Session, writes a first update and launches a background thread,
' and EndSession raises ImmediateExit to stop that thread before ending the Session. The thread
' sleeps in one-second steps, counts idle seconds, fetches the online UTC time and calls
' UpdateSession once more than SessionAutoRecordIntervalSecs have passed since the session's
' recorded end time. The Start…SessionInLevel methods open typed part sessions only when the
' Session allows recording for that part, and the matching Set…ExtendedData methods write only the
' non-null values into that part's extended row; most failures are stored in ErrorMessage instead
' of being thrown.
Imports CommonSessionTypes
Imports sTools

''' <summary>
''' Holds at most one Session at a time; mySession stays Nothing until StartSession, so every member
''' that reaches through it without a null check needs StartSession to have run first.
''' </summary>
Public Class SessionManager
    ''' <summary>
    ''' Session data gathered in InitClass and handed to the Session constructor in StartSession;
    ''' later reads go through SessionData(), which returns the Session's own state rather than this
    ''' field.
    ''' </summary>
    Private sd As SessionData
    ''' <summary>
    ''' Connection passed in by the caller and used by the Session, by the test-set question INSERT
    ''' and by each TestSetsStats created here.
    ''' </summary>
    Private myServ As sTools.mySQLServer
    ''' <summary>
    ''' Supplies the public IP and UTC offset in InitClass and, in the update thread, the online UTC
    ''' time that decides when to write.
    ''' </summary>
    Private onDT As sTools.onlineDateTime
    Private SqlStr As String
    ''' <summary>
    ''' Receives the result message from ExecuteSqlCommand in StartTestSetSessionInLevel and is
    ''' copied into ErrorMessage when the affected-row count does not match.
    ''' </summary>
    Private rm As String
    ''' <summary>
    ''' Worker created by StartAutoUpdateThread to run AutoUpdateSub; it is never joined, only asked
    ''' to stop through ImmediateExit.
    ''' </summary>
    Private AutoUpdateThread As Threading.Thread
    ''' <summary>
    ''' True while an UpdateSession call runs; another caller of UpdateSession that finds it set
    ''' waits through WaitForManagerUpdateSessionToEnd.
    ''' </summary>
    Private ManagerSessionUpdateRunning As Boolean
    Private SessionAutoRecordIntervalSecs As Integer ' Το διάστημα σε δευτερόλεπτα για την αυτόματη ενημέρωση του session.
    ''' <summary>
    ''' Passed both to the Session and to GetOnlineDateTime, where it selects how the online time is
    ''' read.
    ''' </summary>
    Private UseOnlyWebPageForOnlineTime As Boolean
    ''' <summary>
    ''' When True, every non-empty ErrorMessage assignment also shows a message box on whichever
    ''' thread made the assignment.
    ''' </summary>
    Private DebugMode As Boolean

    ''' <summary>
    ''' Only the latest error is kept; each new assignment through ErrorMessage replaces the
    ''' previous text.
    ''' </summary>
    Private ErrMsg As String
    Private ImmediateExit_ As Boolean  ' Αν γίνει true τότε το εξωτερικό πρόγραμμα πρέπει να τερματίσει και η αυτόματη ενημέρωση σταματά.
    Private ImmediateExitReason_ As String  'Mε αυτό δίνεται ο λόγος που ο sessionmanager ζήτησε τον τερματισμό του προγράμματος.


    ''' <summary>
    ''' Local database name forwarded unchanged to each TestSetsStats created by
    ''' CreateTestSetStatsClass.
    ''' </summary>
    Private garnero_ldbname As String

    ''' <summary>
    ''' The one live Session; set in StartSession, and a second StartSession while it is set is
    ''' refused.
    ''' </summary>
    Private mySession As Session
    ''' <summary>
    ''' Copies the caller's IDs and version strings into sd, then makes two network lookups (public
    ''' IP and UTC minutes difference) before storing the timing and debug settings. It must run
    ''' before StartSession, either through the parameterised constructor or after the empty one.
    ''' Any exception is caught into ErrorMessage, so the fields after the failing step keep their
    ''' previous values; an exception before DebugMode is assigned uses DebugMode's previous value
    ''' to decide on a message box.
    ''' </summary>
    Public Sub InitClass(ByVal myServ As sTools.mySQLServer, ByVal cboStudentRealID As Integer, ByVal cboProductCodesGlobalID As Integer, ByVal cboavProductIDRecorded As Integer, ByVal cboPCsRecordedID As Integer, ByVal cboKentroID As Integer, ByVal cboOrdersStudentsID As Integer,
                             ByVal cboOrdersSubscriptionCodesID As Integer, ByVal PlatformVersion As String, ByVal WindowsVersion As String, ByVal IEVersion As String, ByVal OfficeVersion As String, ByVal ScreenResolution As String,
                             ByVal SessionAutoRecordIntervalSecs As Integer, ByVal UseOnlyWebPageForOnlineTime As Boolean, ByVal LocalDBVersion As Integer, ByVal garnero_ldbname As String, ByVal DebugMode As Boolean)
        Try
            ' Key Ids
            onDT = New onlineDateTime
            Me.myServ = myServ
            sd.cboStudentRealID = cboStudentRealID
            sd.cboProductCodesGlobalID = cboProductCodesGlobalID
            sd.cboavProductIDRecorded = cboavProductIDRecorded
            sd.cboPCsRecordedID = cboPCsRecordedID
            sd.cboKentroID = cboKentroID
            sd.cboOrdersStudentsID = cboOrdersStudentsID
            sd.cboOrdersSubscriptionCodesID = cboOrdersSubscriptionCodesID

            'Versions
            sd.PlatformVersion = PlatformVersion
            sd.WindowsVersion = WindowsVersion
            sd.IEVersion = IEVersion
            sd.OfficeVersion = OfficeVersion
            sd.ScreenResolution = ScreenResolution

            'IP - sd.SessionStartDTUtc δεν συμπληρώνεται για να ξέρουμε αν στο SQL έγινε αυτόματα
            sd.SessionStartIP = onDT.GetInternetIPAddress("https://www.ipcheck.example/IP_Dates/ip.php",
                                                             "https://www.ipcheck-backup.example/ip.php")
            ' Offset between local time and UTC in minutes, as reported by onDT.
            sd.UTCMinutesDifference = onDT.GetUTCMinutesDifference()

            sd.LocalDBVersion = LocalDBVersion

            Me.SessionAutoRecordIntervalSecs = SessionAutoRecordIntervalSecs
            Me.UseOnlyWebPageForOnlineTime = UseOnlyWebPageForOnlineTime
            Me.DebugMode = DebugMode
            ' Resetting to Nothing lets the next StartSession build a new Session from the values
            ' just stored.
            mySession = Nothing
            Me.garnero_ldbname = garnero_ldbname
            ' Cleared so the first UpdateSession takes the flag without waiting.
            ManagerSessionUpdateRunning = False
        Catch ex As Exception
            ErrorMessage = "InitClass (ex) : " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Leaves every field at its default; InitClass must be called before StartSession or any
    ''' part-session method.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Equivalent to the empty constructor followed by InitClass with the same arguments.
    ''' </summary>
    Public Sub New(ByVal myServ As sTools.mySQLServer, ByVal cboStudentRealID As Integer, ByVal cboProductCodesGlobalID As Integer, ByVal cboavProductIDRecorded As Integer, ByVal cboPCsRecordedID As Integer, ByVal cboKentroID As Integer, ByVal cboOrdersStudentsID As Integer,
                             ByVal cboOrdersSubscriptionCodesID As Integer, ByVal PlatformVersion As String, ByVal WindowsVersion As String, ByVal IEVersion As String, ByVal OfficeVersion As String, ByVal ScreenResolution As String,
                             ByVal SessionAutoRecordIntervalSecs As Integer, ByVal UseOnlyWebPageForOnlineTime As Boolean, ByVal LocalDBVersion As Integer, ByVal garnero_ldbname As String, ByVal DebugMode As Boolean)
        Try
            InitClass(myServ, cboStudentRealID, cboProductCodesGlobalID, cboavProductIDRecorded, cboPCsRecordedID, cboKentroID, cboOrdersStudentsID,
                             cboOrdersSubscriptionCodesID, PlatformVersion, WindowsVersion, IEVersion, OfficeVersion, ScreenResolution,
                             SessionAutoRecordIntervalSecs, UseOnlyWebPageForOnlineTime, LocalDBVersion, garnero_ldbname, DebugMode)
        Catch ex As Exception
            ErrorMessage = "New Params (ex) : " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Callers read this to learn why a method returned Nothing, False or an empty string.
    ''' </summary>
    Public Property ErrorMessage As String
        Get
            Return ErrMsg
        End Get

        Set(ByVal value As String)
            ErrMsg = value
            ' An empty string never shows a box, so clearing the message stays silent even in
            ' debug mode.
            If DebugMode And ErrMsg <> "" Then
                MsgBox("SessionManager : " & ErrMsg, vbExclamation)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Set True by EndSession, by an online time that fails the date check, by the first failed
    ''' automatic update and whenever the update thread ends; AutoUpdateSub reads it every second
    ''' and stops when it is True.
    ''' </summary>
    Public Property ImmediateExit As Boolean
        Get
            Return ImmediateExit_
        End Get

        Set(ByVal value As Boolean)
            ImmediateExit_ = value
        End Set
    End Property

    ''' <summary>
    ''' User-facing text set together with ImmediateExit only when the online time fails the date
    ''' check; EndSession and a failed update raise ImmediateExit without changing it.
    ''' </summary>
    Public Property ImmediateExitReason As String
        Get
            Return ImmediateExitReason_
        End Get

        Set(value As String)
            ImmediateExitReason_ = value
        End Set
    End Property

    ''' <summary>
    ''' Passes through to the Session's idle counter, which the update thread raises by one each
    ''' second; using it before StartSession throws because mySession is Nothing. Only the setter
    ''' takes the manager lock, so a write cannot interleave with the thread's increment.
    ''' </summary>
    Public Property IdleSecondsOnCurrentPartSession As Long
        Get
            Return mySession.IdleSecondsOnCurrentPartSession
        End Get

        Set(value As Long)
            SyncLock (Me)
                mySession.IdleSecondsOnCurrentPartSession = value
            End SyncLock
        End Set
    End Property
    ''' <summary>
    ''' With no session the Get falls through without a Return, so the caller receives the default
    ''' PartIDs value.
    ''' </summary>
    Public ReadOnly Property curPartSessionTypeActive() As PartIDs
        Get
            If mySession IsNot Nothing Then
                Return mySession.curPartSessionTypeActive
            End If
        End Get
    End Property

    ''' <summary>
    ''' Creates the Session from sd, starts it, writes the first update at once and only then
    ''' launches the update thread, so the thread never runs against a Session that has not started.
    ''' Returns the part from Session.StartSession, or Nothing with an ErrorMessage when a session
    ''' already exists.
    ''' </summary>
    Public Function StartSession() As ActiveSessionPart
        Dim StartedSession As ActiveSessionPart = Nothing

        If mySession Is Nothing Then
            mySession = New Session(myServ, sd, UseOnlyWebPageForOnlineTime, DebugMode)
            StartedSession = mySession.StartSession()
            ' Writes the initial record now instead of waiting a full interval for the thread.
            UpdateSession()
            StartAutoUpdateThread()
        Else
            ' The running session and its thread are left untouched by the refused call.
            ErrorMessage = "StartSession : The session is already open."
        End If
        Return StartedSession
    End Function

    ''' <summary>
    ''' Polls ManagerSessionUpdateRunning every 500 ms under the manager lock and returns True once
    ''' it is clear, or False after more than 10 seconds. If the other update finishes 1.2 s after
    ''' the call, the loop sleeps three times and returns True; if it never finishes, the loop exits
    ''' at the first check where DateDiff reports 11 seconds. While the update thread holds the
    ''' manager lock during its own update, the SyncLock here blocks until that update ends.
    ''' </summary>
    Private Function WaitForManagerUpdateSessionToEnd() As Boolean
        Dim CurTime As Date = Now
        Dim managerUpdateSessionIsRunning As Boolean
        Dim MaxTimeWaitSecs As Integer = 10
        Dim TooLongWait As Boolean = False
        Dim rv As Boolean

        Do
            SyncLock (Me)
                managerUpdateSessionIsRunning = ManagerSessionUpdateRunning
            End SyncLock

            If managerUpdateSessionIsRunning = True Then
                ' Sleeps only while the flag is set, so a clear flag returns without delay.
                System.Threading.Thread.Sleep(500) ' Κάθε small time.
            End If
            If DateDiff(DateInterval.Second, CurTime, Now) > MaxTimeWaitSecs Then
                TooLongWait = True
                Exit Do
            End If
        Loop While managerUpdateSessionIsRunning

        ' True means the flag cleared within the time limit.
        rv = (TooLongWait = False)   'If To Long Wait Then Return False
        Return rv
    End Function

    ''' <summary>
    ''' Writes the state of all active part sessions through Session.UpdateActivePartSessions and
    ''' returns its result, or False on an exception; with no declared type the result is an Object,
    ''' which AutoUpdateSub tests as a Boolean. ManagerSessionUpdateRunning is held for the whole
    ''' call and cleared under the lock at the end, including after an exception.
    ''' </summary>
    Public Function UpdateSession()
        Dim StartDTUtc As Date = Nothing
        Dim rv

        Try
            ' This first check reads the flag without the lock; when it is already set, the call
            ' waits for the other update, ignores whether the wait timed out and then takes the
            ' flag.
            If ManagerSessionUpdateRunning = False Then
                ManagerSessionUpdateRunning = True
            Else
                WaitForManagerUpdateSessionToEnd()
                ManagerSessionUpdateRunning = True
            End If

            ' Waits for any update or part-session start already running inside the Session, so
            ' the write below does not start in the middle of one.
            mySession.WaitIfSessionIsBeingUpdated()
            mySession.WaitIfStartPartSessionInLevelRunning()

            ' Called with no part ID and both flags False, unlike EndCurrentActiveSessionPart,
            ' which passes the current part's ID and True for the first flag.
            rv = mySession.UpdateActivePartSessions(Nothing, False, False, StartDTUtc)
        Catch ex As Exception
            ErrorMessage = "SessionManager.UpdateSession : " & ex.Message
            rv = False
        End Try

        ' Cleared under the lock so a WaitForManagerUpdateSessionToEnd loop on another thread sees
        ' the change on its next poll.
        SyncLock (Me)
            ManagerSessionUpdateRunning = False
        End SyncLock

        Return rv
    End Function

    ''' <summary>
    ''' Raises ImmediateExit first so the update thread leaves its one-second loop at its next
    ''' check, then ends the Session without waiting for that thread; StartSession must have run,
    ''' since mySession is used without a null check.
    ''' </summary>
    Public Sub EndSession()
        SyncLock (Me)
            ImmediateExit = True   'Θα σταματήσει το thread που ανανεώνει.
        End SyncLock

        mySession.EndSession()
    End Sub

    ' Begin Part Session Interfaces 
    Public Function StartPlatformSessionInLevel(ByVal Position As CommonSessionTypes.SessionPartPositionOptions, ByVal Info As String) As ActiveSessionPart
        Dim NewASP As ActiveSessionPart
        ' Never assigned, so Nothing is passed as the part data.
        Dim data As Object

        If mySession.IsPartSessionRecordEnabled(PartIDs.Platform) Then

            Try
                NewASP = mySession.StartPartSessionInLevel(PartIDs.Platform, Position, data, Info)
            Catch ex As Exception
                NewASP = Nothing
                ErrorMessage = "StartPlatformSessionInLevel (ex) : " & ex.Message
            End Try
        Else
            NewASP = Nothing
        End If

        Return NewASP
    End Function

    ''' <summary>
    ''' Writes each supplied counter into the platform part's extended row; a Nothing argument
    ''' leaves its column unchanged, so callers can update one counter at a time.
    ''' </summary>
    Public Sub SetPlatformSessionExtendedData(ByVal PlatformRow As DataRow,
                            ByVal SecsPlatformWasActive As Integer?, ByVal SecsPlatformNotActive As Integer?)

        If SecsPlatformWasActive IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(PlatformRow, "SecsPlatformWasActive", SecsPlatformWasActive)
        If SecsPlatformNotActive IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(PlatformRow, "SecsPlatformNotActive", SecsPlatformNotActive)
    End Sub

    ''' <summary>
    ''' Parses a comma-separated list of question IDs into an Integer array and forwards everything
    ''' to the array overload. For "321,251,82,2", Split gives 4 items and the array holds 321, 251,
    ''' 82, 2 and a trailing 0 at indices 0 to 4, so UBound is 4, equal to the question count.
    ''' </summary>
    Public Function StartTestSetSessionInLevel(ByVal Position As CommonSessionTypes.SessionPartPositionOptions, ByVal Info As String,
                                      ByVal cboTestSetID As Integer, ByVal cboTestSetSessionTypeID As Integer,
                                      ByVal cboSessionsParts_TestSetIDReviewed As Integer, ByVal cboSessionsParts_TestSetIDContinued As Integer,
                                      ByVal TestSetSessionSecondsUsed As Integer, ByVal TestSetSessionSecondsLeftToEnd As Integer, ByVal TestSetSessionSecondsLimit As Integer,
                                      ByVal TestSetSessionScore As Integer, ByVal TestSetMaxScore As Integer,
                                      ByVal TestSetQuestionsCorrectedMaxScore As Integer, ByVal QuestionsInTestSetString As String) As ActiveSessionPart


        Dim QuestionsInTestSetArray() As String
        Dim QuestionsInTestSet() As Integer

        'Από τη συμβολοσειρά 321,251,82,2 εισάγει στο σχετικό array τα ID της κάθε ερώτησης.
        QuestionsInTestSetArray = QuestionsInTestSetString.Split(","c)
        ' ReDim takes the upper bound, so sizing by Count gives Count + 1 elements with the last
        ' one left at 0.
        ReDim QuestionsInTestSet(QuestionsInTestSetArray.Count)

        For i = 0 To QuestionsInTestSetArray.Count - 1
            ' Val reads the leading number of each item and skips blanks, so " 82" gives 82 and a
            ' non-numeric item gives 0; an empty input string yields one empty item and therefore
            ' a single ID of 0.
            QuestionsInTestSet(i) = CInt(Val(QuestionsInTestSetArray(i)))
        Next

        Return StartTestSetSessionInLevel(Position, Info, cboTestSetID, cboTestSetSessionTypeID, cboSessionsParts_TestSetIDReviewed,
                                          cboSessionsParts_TestSetIDContinued, TestSetSessionSecondsUsed, TestSetSessionSecondsLeftToEnd, TestSetSessionSecondsLimit,
                                          TestSetSessionScore, TestSetMaxScore,
                                      TestSetQuestionsCorrectedMaxScore, QuestionsInTestSet)
    End Function

    ''' <summary>
    ''' Fills a SessionPartData_TestSet from the arguments, starts the test-set part, then stores
    ''' the question order in tbl_s_TestSetSessionQuestions with one multi-row INSERT keyed by the
    ''' new part's ExtendedPartSessionID. It expects the layout built by the string overload: UBound
    ''' equals the number of questions and the last slot is not written. The part is still returned
    ''' when the INSERT reports a different row count; Nothing means recording is disabled or an
    ''' exception occurred.
    ''' </summary>
    Public Function StartTestSetSessionInLevel(ByVal Position As CommonSessionTypes.SessionPartPositionOptions, ByVal Info As String,
                                      ByVal cboTestSetID As Integer, ByVal cboTestSetSessionTypeID As Integer,
                                      ByVal cboSessionsParts_TestSetIDReviewed As Integer, ByVal cboSessionsParts_TestSetIDContinued As Integer,
                                      ByVal TestSetSessionSecondsUsed As Integer, ByVal TestSetSessionSecondsLeftToEnd As Integer, ByVal TestSetSessionSecondsLimit As Integer,
                                      ByVal TestSetSessionScore As Integer, ByVal TestSetMaxScore As Integer,
                                      ByVal TestSetQuestionsCorrectedMaxScore As Integer, ByVal QuestionsInTestSet() As Integer) As ActiveSessionPart

        Dim NewASP As ActiveSessionPart
        ' This local hides the class field of the same name; the INSERT text lives only here.
        Dim SqlStr As String

        If mySession.IsPartSessionRecordEnabled(PartIDs.TestSet) Then
            Try
                Dim data As SessionPartData_TestSet
                data.cboTestSetID = cboTestSetID
                data.cboTestSetSessionTypeID = cboTestSetSessionTypeID
                data.cboSessionsParts_TestSetIDReviewed = cboSessionsParts_TestSetIDReviewed
                data.cboSessionsParts_TestSetIDContinued = cboSessionsParts_TestSetIDContinued
                data.TestSetSessionSecondsUsed = TestSetSessionSecondsUsed
                data.TestSetSessionSecondsLeftToEnd = TestSetSessionSecondsLeftToEnd
                data.TestSetSessionSecondsLimit = TestSetSessionSecondsLimit
                data.TestSetSessionScore = TestSetSessionScore
                data.TestSetMaxScore = TestSetMaxScore
                data.TestSetQuestionsCorrectedMaxScore = TestSetQuestionsCorrectedMaxScore

                ' If the start returns Nothing, reading ExtendedPartSessionID below throws and the
                ' Catch turns the result into Nothing with an ErrorMessage.
                NewASP = mySession.StartPartSessionInLevel(PartIDs.TestSet, Position, data, Info)
                ' An upper bound of 0 means a one-slot array, which in the string overload's
                ' layout holds no questions, so no INSERT is sent.
                If UBound(QuestionsInTestSet) > 0 Then
                    SqlStr = "INSERT INTO `tbl_s_TestSetSessionQuestions` (`cboSessionsParts_TestSetID`, `cboQuestionCustomID`, `QuestionViewOrder`) VALUES "

                    ' Each question becomes a tuple of part ID, question ID and a 1-based view
                    ' order; with part ID 57 and the example list the tuples are (57, 321, 1),
                    ' (57, 251, 2), (57, 82, 3) and (57, 2, 4).
                    For i As Integer = 0 To UBound(QuestionsInTestSet) - 1
                        SqlStr &= "(" & NewASP.ExtendedPartSessionID & ", " & QuestionsInTestSet(i) & ", " & (i + 1) & "),"
                    Next

                    ' Removes the comma appended after the last tuple; every loop pass adds one,
                    ' so one is always present.
                    SqlStr = SqlStr.Trim(","c)
                    ' Compares the affected-row count with the question count; a mismatch keeps
                    ' the new part but copies rm into ErrorMessage.
                    If myServ.ExecuteSqlCommand(SqlStr, Nothing, rm, False, Nothing, Nothing, -1, False, False) <> UBound(QuestionsInTestSet) Then
                        ErrorMessage = "StartTestSetSessionInLevel (1) : " & rm
                    End If
                End If
            Catch ex As Exception
                NewASP = Nothing
                ErrorMessage = "StartTestSetSessionInLevel (ex) : " & ex.Message
            End Try
        Else
            NewASP = Nothing
        End If

        Return NewASP
    End Function
    ''' <summary>
    ''' Same partial-update rule as the platform setter: each non-null argument overwrites its
    ''' column in the test-set extended row and each Nothing leaves that column as it was.
    ''' </summary>
    Public Sub SetTestSetSessionExtendedData(ByVal TestSetRow As DataRow, ByVal cboTestSetID As Integer?, ByVal cboTestSetSessionTypeID As Integer?,
                                      ByVal cboSessionsParts_TestSetIDReviewed As Integer?, ByVal cboSessionsParts_TestSetIDContinued As Integer?,
                                      ByVal TestSetSessionSecondsUsed As Integer?, ByVal TestSetSessionSecondsLeftToEnd As Integer?, ByVal TestSetSessionSecondsLimit As Integer?,
                                      ByVal TestSetSessionScore As Integer?, ByVal TestSetMaxScore As Integer?,
                                      ByVal TestSetQuestionsCorrectedMaxScore As Integer?)
        If cboTestSetID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(TestSetRow, "cboTestSetID", cboTestSetID)
        If cboTestSetSessionTypeID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(TestSetRow, "cboTestSetSessionTypeID", cboTestSetSessionTypeID)
        If cboSessionsParts_TestSetIDReviewed IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(TestSetRow, "cboSessionsParts_TestSetIDReviewed", cboSessionsParts_TestSetIDReviewed)
        If cboSessionsParts_TestSetIDContinued IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(TestSetRow, "cboSessionsParts_TestSetIDContinued", cboSessionsParts_TestSetIDContinued)
        If TestSetSessionSecondsUsed IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(TestSetRow, "TestSetSessionSecondsUsed", TestSetSessionSecondsUsed)
        If TestSetSessionSecondsLeftToEnd IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(TestSetRow, "TestSetSessionSecondsLeftToEnd", TestSetSessionSecondsLeftToEnd)
        If TestSetSessionSecondsLimit IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(TestSetRow, "TestSetSessionSecondsLimit", TestSetSessionSecondsLimit)
        If TestSetSessionScore IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(TestSetRow, "TestSetSessionScore", TestSetSessionScore)
        If TestSetMaxScore IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(TestSetRow, "TestSetMaxScore", TestSetMaxScore)
        If TestSetQuestionsCorrectedMaxScore IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(TestSetRow, "TestSetQuestionsCorrectedMaxScore", TestSetQuestionsCorrectedMaxScore)
    End Sub

    ''' <summary>
    ''' Copies every argument into a SessionPartData_Question and starts a question part; returns
    ''' Nothing when question recording is disabled or the start throws, only the latter setting
    ''' ErrorMessage.
    ''' </summary>
    Public Function StartQuestionSessionInLevel(ByVal Position As CommonSessionTypes.SessionPartPositionOptions, ByVal Info As String,
                                                ByVal cboQuestionCustomID As Integer, ByVal cboSessionsParts_TestSetID As Integer, ByVal cboSubcategoryID As Integer, ByVal cboTestID As Integer,
                                                ByVal cboEnotitaID As Integer, ByVal QuestionErrorState As Integer, ByVal SecsActiveInQuestion As Integer,
                                                ByVal cboQuestionSessionTypeID As Integer, ByVal cboQuestionSessionExitMethodID As Integer,
                                                ByVal QuestionSessionScore As Integer, ByVal QuestionMaxScore As Integer, ByVal cboQuestionSessionScoreTypeID As Integer,
                                                ByVal SubmitPressed As Boolean,
                                                ByVal RefreshTimesPressedCount As Integer, ByVal AnswerVideoViewsCount As Integer, ByVal AnswerVideoTimeSecs As Integer) As ActiveSessionPart


        Dim NewASP As ActiveSessionPart

        If mySession.IsPartSessionRecordEnabled(PartIDs.Question) Then
            Try
                Dim data As SessionPartData_Question

                data.cboQuestionCustomID = cboQuestionCustomID
                data.cboSessionsParts_TestSetID = cboSessionsParts_TestSetID
                data.cboSubcategoryID = cboSubcategoryID
                data.cboTestID = cboTestID
                data.cboEnotitaID = cboEnotitaID
                data.QuestionErrorState = QuestionErrorState
                data.SecsActiveInQuestion = SecsActiveInQuestion
                data.cboQuestionSessionTypeID = cboQuestionSessionTypeID
                data.cboQuestionSessionExitMethodID = cboQuestionSessionExitMethodID
                data.QuestionSessionScore = QuestionSessionScore
                data.QuestionMaxScore = QuestionMaxScore
                data.cboQuestionSessionScoreTypeID = cboQuestionSessionScoreTypeID
                data.SubmitPressed = SubmitPressed
                data.RefreshTimesPressedCount = RefreshTimesPressedCount
                data.AnswerVideoViewsCount = AnswerVideoViewsCount
                data.AnswerVideoTimeSecs = AnswerVideoTimeSecs

                NewASP = mySession.StartPartSessionInLevel(PartIDs.Question, Position, data, Info)
            Catch ex As Exception
                NewASP = Nothing
                ErrorMessage = "StartQuestionSessionInLevel (ex) : " & ex.Message
            End Try
        Else
            NewASP = Nothing
        End If

        Return NewASP
    End Function
    ''' <summary>
    ''' Writes only the non-null question fields into the row; SubmitPressed is a nullable Boolean,
    ''' so Nothing leaves it unchanged while False is written.
    ''' </summary>
    Public Sub SetQuestionSessionExtendedData(ByVal QuestionRow As DataRow,
                               ByVal cboQuestionCustomID As Integer?, ByVal cboSessionsParts_TestSetID As Integer?, ByVal cboSubcategoryID As Integer?, ByVal cboTestID As Integer?,
                                                ByVal cboEnotitaID As Integer?, ByVal QuestionErrorState As Integer?, ByVal SecsActiveInQuestion As Integer?,
                                                ByVal cboQuestionSessionTypeID As Integer?, ByVal cboQuestionSessionExitMethodID As Integer?,
                                                ByVal QuestionSessionScore As Integer?, ByVal QuestionMaxScore As Integer?, ByVal cboQuestionSessionScoreTypeID As Integer?,
                                                ByVal SubmitPressed As Boolean?,
                                                ByVal RefreshTimesPressedCount As Integer?, ByVal AnswerVideoViewsCount As Integer?, ByVal AnswerVideoTimeSecs As Integer?)
        If cboQuestionCustomID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionRow, "cboQuestionCustomID", cboQuestionCustomID)
        If cboSessionsParts_TestSetID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionRow, "cboSessionsParts_TestSetID", cboSessionsParts_TestSetID)
        If cboSubcategoryID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionRow, "cboSubcategoryID", cboSubcategoryID)
        If cboTestID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionRow, "cboTestID", cboTestID)
        If cboEnotitaID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionRow, "cboEnotitaID", cboEnotitaID)
        If QuestionErrorState IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionRow, "QuestionErrorState", QuestionErrorState)
        If SecsActiveInQuestion IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionRow, "SecsActiveInQuestion", SecsActiveInQuestion)
        If cboQuestionSessionTypeID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionRow, "cboQuestionSessionTypeID", cboQuestionSessionTypeID)
        If cboQuestionSessionExitMethodID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionRow, "cboQuestionSessionExitMethodID", cboQuestionSessionExitMethodID)
        If QuestionSessionScore IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionRow, "QuestionSessionScore", QuestionSessionScore)
        If QuestionMaxScore IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionRow, "QuestionMaxScore", QuestionMaxScore)
        If cboQuestionSessionScoreTypeID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionRow, "cboQuestionSessionScoreTypeID", cboQuestionSessionScoreTypeID)
        If SubmitPressed IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionRow, "SubmitPressed", SubmitPressed)
        If RefreshTimesPressedCount IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionRow, "RefreshTimesPressedCount", RefreshTimesPressedCount)
        If AnswerVideoViewsCount IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionRow, "AnswerVideoViewsCount", AnswerVideoViewsCount)
        If AnswerVideoTimeSecs IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionRow, "AnswerVideoTimeSecs", AnswerVideoTimeSecs)
    End Sub


    ''' <summary>
    ''' Starts a lesson-video part from the lesson ID and playback counters, with the same
    ''' Nothing-on-disabled-or-failure result as the other starters.
    ''' </summary>
    Public Function StartLessonVideoSessionInLevel(ByVal Position As CommonSessionTypes.SessionPartPositionOptions, ByVal Info As String,
                                                ByVal cboSMLessonsID As Integer, ByVal TotalVideoDurationSecs As Integer,
                                                  ByVal SecsVideoWasPlaying As Integer, ByVal SecsVideoWasPaused As Integer, ByVal SecsVideoWasNotFocused As Integer,
                                                  ByVal VideoIndexChangedCount As Integer) As ActiveSessionPart
        Dim NewASP As ActiveSessionPart

        If mySession.IsPartSessionRecordEnabled(PartIDs.LessonVideo) Then
            Try
                Dim data As SessionPartData_LessonVideo

                data.cboSMLessonsID = cboSMLessonsID
                data.TotalVideoDurationSecs = TotalVideoDurationSecs
                data.SecsVideoWasPlaying = SecsVideoWasPlaying
                data.SecsVideoWasPaused = SecsVideoWasPaused
                data.SecsVideoWasNotFocused = SecsVideoWasNotFocused
                data.VideoIndexChangedCount = VideoIndexChangedCount

                NewASP = mySession.StartPartSessionInLevel(PartIDs.LessonVideo, Position, data, Info)
            Catch ex As Exception
                NewASP = Nothing
                ErrorMessage = "StartLessonVideoSessionInLevel (ex) : " & ex.Message
            End Try
        Else
            NewASP = Nothing
        End If

        Return NewASP
    End Function

    ''' <summary>
    ''' Updates the lesson-video counters that are supplied and leaves the others untouched, for
    ''' example passing only SecsVideoWasPlaying changes just that column.
    ''' </summary>
    Public Sub SetLessonVideoSessionExtendedData(ByVal LessonVideoRow As DataRow,
                            ByVal cboSMLessonsID As Integer?, ByVal TotalVideoDurationSecs As Integer?,
                                                  ByVal SecsVideoWasPlaying As Integer?, ByVal SecsVideoWasPaused As Integer?, ByVal SecsVideoWasNotFocused As Integer?,
                                                  ByVal VideoIndexChangedCount As Integer?)
        If cboSMLessonsID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(LessonVideoRow, "cboSMLessonsID", cboSMLessonsID)
        If TotalVideoDurationSecs IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(LessonVideoRow, "TotalVideoDurationSecs", TotalVideoDurationSecs)
        If SecsVideoWasPlaying IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(LessonVideoRow, "SecsVideoWasPlaying", SecsVideoWasPlaying)
        If SecsVideoWasPaused IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(LessonVideoRow, "SecsVideoWasPaused", SecsVideoWasPaused)
        If SecsVideoWasNotFocused IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(LessonVideoRow, "SecsVideoWasNotFocused", SecsVideoWasNotFocused)
        If VideoIndexChangedCount IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(LessonVideoRow, "VideoIndexChangedCount", VideoIndexChangedCount)
    End Sub

    ''' <summary>
    ''' Combines the question identifiers used by the question part with the video playback
    ''' counters, recorded under PartIDs.QuestionAnswerVideo.
    ''' </summary>
    Public Function StartQuestionAnswerVideoSessionInLevel(ByVal Position As CommonSessionTypes.SessionPartPositionOptions, ByVal Info As String,
                                                ByVal cboQuestionCustomID As Integer, ByVal cboSessionsParts_TestSetID As Integer, ByVal cboSubcategoryID As Integer, ByVal cboTestID As Integer,
                                                ByVal cboEnotitaID As Integer, ByVal QuestionErrorState As Integer, ByVal TotalVideoDurationSecs As Integer, ByVal SecsVideoWasPlaying As Integer,
                                                ByVal SecsVideoWasPaused As Integer, ByVal SecsVideoWasNotFocused As Integer, ByVal VideoIndexChangedCount As Integer) As ActiveSessionPart
        Dim NewASP As ActiveSessionPart

        If mySession.IsPartSessionRecordEnabled(PartIDs.QuestionAnswerVideo) Then
            Try
                Dim data As SessionPartData_QuestionAnswerVideo

                data.cboQuestionCustomID = cboQuestionCustomID
                data.cboSessionsParts_TestSetID = cboSessionsParts_TestSetID
                data.cboSubcategoryID = cboSubcategoryID
                data.cboTestID = cboTestID
                data.cboEnotitaID = cboEnotitaID
                data.QuestionErrorState = QuestionErrorState
                data.TotalVideoDurationSecs = TotalVideoDurationSecs
                data.SecsVideoWasPlaying = SecsVideoWasPlaying
                data.SecsVideoWasPaused = SecsVideoWasPaused
                data.SecsVideoWasNotFocused = SecsVideoWasNotFocused
                data.VideoIndexChangedCount = VideoIndexChangedCount

                NewASP = mySession.StartPartSessionInLevel(PartIDs.QuestionAnswerVideo, Position, data, Info)
            Catch ex As Exception
                NewASP = Nothing
                ErrorMessage = "StartQuestionAnswerVideoSessionInLevel (ex) : " & ex.Message
            End Try
        Else
            NewASP = Nothing
        End If

        Return NewASP
    End Function

    ''' <summary>
    ''' Partial update of the answer-video row: only the non-null arguments are written.
    ''' </summary>
    Public Sub SetQuestionAnswerVideoSessionExtendedData(ByVal QuestionAnswerVideoRow As DataRow,
                           ByVal cboQuestionCustomID As Integer?, ByVal cboSessionsParts_TestSetID As Integer?, ByVal cboSubcategoryID As Integer?, ByVal cboTestID As Integer?,
                                                ByVal cboEnotitaID As Integer?, ByVal QuestionErrorState As Integer?, ByVal TotalVideoDurationSecs As Integer?,
                                                ByVal SecsVideoWasPlaying As Integer?, ByVal SecsVideoWasPaused As Integer?, ByVal SecsVideoWasNotFocused As Integer?, ByVal VideoIndexChangedCount As Integer?)
        If cboQuestionCustomID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionAnswerVideoRow, "cboQuestionCustomID", cboQuestionCustomID)
        If cboSessionsParts_TestSetID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionAnswerVideoRow, "cboSessionsParts_TestSetID", cboSessionsParts_TestSetID)
        If cboSubcategoryID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionAnswerVideoRow, "cboSubcategoryID", cboSubcategoryID)
        If cboTestID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionAnswerVideoRow, "cboTestID", cboTestID)
        If cboEnotitaID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionAnswerVideoRow, "cboEnotitaID", cboEnotitaID)
        If QuestionErrorState IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionAnswerVideoRow, "QuestionErrorState", QuestionErrorState)
        If TotalVideoDurationSecs IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionAnswerVideoRow, "TotalVideoDurationSecs", TotalVideoDurationSecs)
        If SecsVideoWasPlaying IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionAnswerVideoRow, "SecsVideoWasPlaying", SecsVideoWasPlaying)
        If SecsVideoWasPaused IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionAnswerVideoRow, "SecsVideoWasPaused", SecsVideoWasPaused)
        If SecsVideoWasNotFocused IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionAnswerVideoRow, "SecsVideoWasNotFocused", SecsVideoWasNotFocused)
        If VideoIndexChangedCount IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(QuestionAnswerVideoRow, "VideoIndexChangedCount", VideoIndexChangedCount)
    End Sub

    ''' <summary>
    ''' Same fields and result rules as StartQuestionAnswerVideoSessionInLevel, but recorded under
    ''' PartIDs.myAnswerVideo with its own data type.
    ''' </summary>
    Public Function StartmyAnswerVideoSessionInLevel(ByVal Position As CommonSessionTypes.SessionPartPositionOptions, ByVal Info As String,
                                                ByVal cboQuestionCustomID As Integer, ByVal cboSessionsParts_TestSetID As Integer, ByVal cboSubcategoryID As Integer, ByVal cboTestID As Integer,
                                                ByVal cboEnotitaID As Integer, ByVal QuestionErrorState As Integer, ByVal TotalVideoDurationSecs As Integer, ByVal SecsVideoWasPlaying As Integer,
                                                ByVal SecsVideoWasPaused As Integer, ByVal SecsVideoWasNotFocused As Integer, ByVal VideoIndexChangedCount As Integer) As ActiveSessionPart
        Dim NewASP As ActiveSessionPart

        If mySession.IsPartSessionRecordEnabled(PartIDs.myAnswerVideo) Then
            Try
                Dim data As SessionPartData_myAnswerVideo

                data.cboQuestionCustomID = cboQuestionCustomID
                data.cboSessionsParts_TestSetID = cboSessionsParts_TestSetID
                data.cboSubcategoryID = cboSubcategoryID
                data.cboTestID = cboTestID
                data.cboEnotitaID = cboEnotitaID
                data.QuestionErrorState = QuestionErrorState
                data.TotalVideoDurationSecs = TotalVideoDurationSecs
                data.SecsVideoWasPlaying = SecsVideoWasPlaying
                data.SecsVideoWasPaused = SecsVideoWasPaused
                data.SecsVideoWasNotFocused = SecsVideoWasNotFocused
                data.VideoIndexChangedCount = VideoIndexChangedCount

                NewASP = mySession.StartPartSessionInLevel(PartIDs.myAnswerVideo, Position, data, Info)
            Catch ex As Exception
                NewASP = Nothing
                ErrorMessage = "StartmyAnswerVideoSessionInLevel (ex) : " & ex.Message
            End Try
        Else
            NewASP = Nothing
        End If

        Return NewASP
    End Function

    ''' <summary>
    ''' Partial update of the myAnswerVideo row: only the non-null arguments are written.
    ''' </summary>
    Public Sub SetmyAnswerVideoSessionExtendedData(ByVal myAnswerVideoRow As DataRow,
                           ByVal cboQuestionCustomID As Integer?, ByVal cboSessionsParts_TestSetID As Integer?, ByVal cboSubcategoryID As Integer?, ByVal cboTestID As Integer?,
                                                ByVal cboEnotitaID As Integer?, ByVal QuestionErrorState As Integer?, ByVal TotalVideoDurationSecs As Integer?,
                                                ByVal SecsVideoWasPlaying As Integer?, ByVal SecsVideoWasPaused As Integer?, ByVal SecsVideoWasNotFocused As Integer?, ByVal VideoIndexChangedCount As Integer?)
        If cboQuestionCustomID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(myAnswerVideoRow, "cboQuestionCustomID", cboQuestionCustomID)
        If cboSessionsParts_TestSetID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(myAnswerVideoRow, "cboSessionsParts_TestSetID", cboSessionsParts_TestSetID)
        If cboSubcategoryID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(myAnswerVideoRow, "cboSubcategoryID", cboSubcategoryID)
        If cboTestID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(myAnswerVideoRow, "cboTestID", cboTestID)
        If cboEnotitaID IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(myAnswerVideoRow, "cboEnotitaID", cboEnotitaID)
        If QuestionErrorState IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(myAnswerVideoRow, "QuestionErrorState", QuestionErrorState)
        If TotalVideoDurationSecs IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(myAnswerVideoRow, "TotalVideoDurationSecs", TotalVideoDurationSecs)
        If SecsVideoWasPlaying IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(myAnswerVideoRow, "SecsVideoWasPlaying", SecsVideoWasPlaying)
        If SecsVideoWasPaused IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(myAnswerVideoRow, "SecsVideoWasPaused", SecsVideoWasPaused)
        If SecsVideoWasNotFocused IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(myAnswerVideoRow, "SecsVideoWasNotFocused", SecsVideoWasNotFocused)
        If VideoIndexChangedCount IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(myAnswerVideoRow, "VideoIndexChangedCount", VideoIndexChangedCount)
    End Sub

    ''' <summary>
    ''' Identifies the video by its file name string rather than an ID; otherwise carries the same
    ''' playback counters as the other video parts.
    ''' </summary>
    Public Function StartHelpVideoSessionInLevel(ByVal Position As CommonSessionTypes.SessionPartPositionOptions, ByVal Info As String,
                                                ByVal HelpVideoFile As String, ByVal TotalVideoDurationSecs As Integer, ByVal SecsVideoWasPlaying As Integer,
                                                ByVal SecsVideoWasPaused As Integer, ByVal SecsVideoWasNotFocused As Integer, ByVal VideoIndexChangedCount As Integer) As ActiveSessionPart
        Dim NewASP As ActiveSessionPart

        If mySession.IsPartSessionRecordEnabled(PartIDs.HelpVideo) Then
            Try
                Dim data As SessionPartData_HelpVideo

                data.HelpVideoFile = HelpVideoFile
                data.TotalVideoDurationSecs = TotalVideoDurationSecs
                data.SecsVideoWasPlaying = SecsVideoWasPlaying
                data.SecsVideoWasPaused = SecsVideoWasPaused
                data.SecsVideoWasNotFocused = SecsVideoWasNotFocused
                data.VideoIndexChangedCount = VideoIndexChangedCount
                NewASP = mySession.StartPartSessionInLevel(PartIDs.HelpVideo, Position, data, Info)
            Catch ex As Exception
                NewASP = Nothing
                ErrorMessage = "StartHelpVideoSessionInLevel (ex) : " & ex.Message
            End Try
        Else
            NewASP = Nothing
        End If

        Return NewASP
    End Function

    ''' <summary>
    ''' HelpVideoFile is a plain String, so Nothing skips it but an empty string is written to the
    ''' column.
    ''' </summary>
    Public Sub SetHelpVideoSessionExtendedData(ByVal HelpVideoRow As DataRow,
                            ByVal HelpVideoFile As String, ByVal TotalVideoDurationSecs As Integer?, ByVal SecsVideoWasPlaying As Integer?, ByVal SecsVideoWasPaused As Integer?,
                                                ByVal SecsVideoWasNotFocused As Integer?, ByVal VideoIndexChangedCount As Integer?)
        If HelpVideoFile IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(HelpVideoRow, "HelpVideoFile", HelpVideoFile)
        If TotalVideoDurationSecs IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(HelpVideoRow, "TotalVideoDurationSecs", TotalVideoDurationSecs)
        If SecsVideoWasPlaying IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(HelpVideoRow, "SecsVideoWasPlaying", SecsVideoWasPlaying)
        If SecsVideoWasPaused IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(HelpVideoRow, "SecsVideoWasPaused", SecsVideoWasPaused)
        If SecsVideoWasNotFocused IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(HelpVideoRow, "SecsVideoWasNotFocused", SecsVideoWasNotFocused)
        If VideoIndexChangedCount IsNot Nothing Then mySession.UpdateActiveExtendedPartSessionRow(HelpVideoRow, "VideoIndexChangedCount", VideoIndexChangedCount)
    End Sub

    ''' <summary>
    ''' Starts a part with a SessionPartData_AfterExamQuestionsList passed as declared, with no
    ''' fields set, so only Position and Info come from the caller.
    ''' </summary>
    Public Function StartAfterExamQuestionsListSessionInLevel(ByVal Position As CommonSessionTypes.SessionPartPositionOptions, ByVal Info As String) As ActiveSessionPart
        Dim data As SessionPartData_AfterExamQuestionsList
        Dim NewASP As ActiveSessionPart

        If mySession.IsPartSessionRecordEnabled(PartIDs.AfterExamQuestionsList) Then

            Try
                NewASP = mySession.StartPartSessionInLevel(PartIDs.AfterExamQuestionsList, Position, data, Info)
            Catch ex As Exception
                NewASP = Nothing
                ErrorMessage = "StartAfterExamQuestionsListSessionInLevel (ex) : " & ex.Message
            End Try
        Else
            NewASP = Nothing
        End If

        Return NewASP
    End Function

    ''' <summary>
    ''' Has no body, so calling it changes nothing.
    ''' </summary>
    Public Sub SetAfterExamQuestionsListSessionExtendedData(ByVal AfterExamQuestionsListRow As DataRow)
    End Sub

    ''' <summary>
    ''' Same pattern as the after-exam list: the declared data value is passed with no fields set.
    ''' </summary>
    Public Function StartQuestionsIgnoredSessionInLevel(ByVal Position As CommonSessionTypes.SessionPartPositionOptions, ByVal Info As String) As ActiveSessionPart
        Dim data As SessionPartData_QuestionsIgnored
        Dim NewASP As ActiveSessionPart

        If mySession.IsPartSessionRecordEnabled(PartIDs.QuestionsIgnored) Then

            Try
                NewASP = mySession.StartPartSessionInLevel(PartIDs.QuestionsIgnored, Position, data, Info)
            Catch ex As Exception
                NewASP = Nothing
                ErrorMessage = "StartQuestionsIgnoredSessionInLevel (ex) : " & ex.Message
            End Try
        Else
            NewASP = Nothing
        End If

        Return NewASP
    End Function

    ''' <summary>
    ''' Has no body, so calling it changes nothing.
    ''' </summary>
    Public Sub SetQuestionsIgnoredSessionExtendedData(ByVal QuestionsIgnoredRow As DataRow)
    End Sub

    ' End Part Session Interfaces 

    ' A set - get pair of functions for the values of the extended part session row of a specific part session.
    Public Sub SetASPExtendedData(ByVal ASP As ActiveSessionPart, ByVal DataFieldName As String, ByVal DataValue As Object)
        Try
            If ASP IsNot Nothing Then
                If ASP.ExtendedPartSessionRow.Table.Columns.Contains(DataFieldName) Then
                    ASP.ExtendedPartSessionRow.Item(DataFieldName) = DataValue
                End If
            End If
        Catch ex As Exception
            ErrorMessage = "SessionManager.SetASPExtendedData : " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Returns the column value through ToString, so DBNull comes back as an empty string, the same
    ''' as a missing column, a Nothing ASP or an exception; only ErrorMessage tells these cases
    ''' apart.
    ''' </summary>
    Public Function GetASPExtendedDataAsString(ByVal ASP As ActiveSessionPart, ByVal DataFieldName As String) As String
        Dim rv As String = ""
        Try
            If ASP IsNot Nothing Then
                If ASP.ExtendedPartSessionRow.Table.Columns.Contains(DataFieldName) Then
                    rv = ASP.ExtendedPartSessionRow.Item(DataFieldName).ToString
                End If
            End If
        Catch ex As Exception
            ErrorMessage = "SessionManager.GetASPExtendedDataAsString : " & ex.Message
        End Try

        Return rv
    End Function

    ''' <summary>
    ''' Ends the newest entry of ActiveSessionParts, optionally storing Info on it first. It acts
    ''' only when more than one part is active, so the entry at index 0 is never ended here; with
    ''' three active parts it ends the one at index 2. It waits for an update inside the Session but
    ''' does not take ManagerSessionUpdateRunning, so it does not wait for UpdateSession calls made
    ''' through this manager.
    ''' </summary>
    Public Sub EndCurrentActiveSessionPart(ByVal SetInfo As Boolean, Optional Info As String = "")
        ' Passed at its default value to UpdateActivePartSessions.
        Dim StartDTUtc As Date

        If mySession.ActiveSessionParts.Count > 1 Then
            If SetInfo = True Then
                mySession.ActiveSessionParts.Item(mySession.ActiveSessionParts.Count - 1).Info = Info
            End If

            mySession.WaitIfSessionIsBeingUpdated()
            mySession.UpdateActivePartSessions(mySession.ActiveSessionParts.Item(mySession.ActiveSessionParts.Count - 1).ID, True, False, StartDTUtc)
        End If
    End Sub

    ''' <summary>
    ''' Named like the type it returns; yields the Session's own SessionState rather than the sd
    ''' field, or Nothing before StartSession. AutoUpdateSub reads SessionEndDTUtc through it.
    ''' </summary>
    Public Function SessionData() As SessionData
        If mySession IsNot Nothing Then
            Return mySession.SessionState
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' False before StartSession; afterwards whatever the Session reports.
    ''' </summary>
    Public Function SessionIsActive() As Boolean
        If mySession IsNot Nothing Then
            Return mySession.SessionIsActive
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Starts AutoUpdateSub on a new thread with default settings, which makes it a foreground
    ''' thread that keeps the process alive until its loop ends through ImmediateExit. Returns False
    ''' with an ErrorMessage if the thread cannot start; StartSession does not check the result.
    ''' </summary>
    Private Function StartAutoUpdateThread() As Boolean
        Dim rv As Boolean = False

        Try
            AutoUpdateThread = New System.Threading.Thread(AddressOf Me.AutoUpdateSub)
            AutoUpdateThread.Start()
            rv = True
        Catch ex As Exception
            ErrorMessage = "SessionManager.StartAutoUpdateThread. " & ex.Message
        End Try

        Return rv
    End Function
    ''' <summary>
    ''' Loop of the update thread: wait i seconds in one-second steps, then read the online UTC time
    ''' and decide whether to write. An update is due when SecsSinceLastUpdate, the seconds from
    ''' SessionEndDTUtc to the online time plus one, exceeds SessionAutoRecordIntervalSecs;
    ''' otherwise the next wait shrinks to the remainder. The loop ends when ImmediateExit is seen
    ''' during the wait, when the online time fails the date check, or after the first failed
    ''' UpdateSession.
    ''' </summary>
    Private Sub AutoUpdateSub()
        Dim LastNowDTUTC As Date  'H online Utc ώρα.
        Dim UpdateErrorsCounter As Integer = 0 ' Μετράει πόσες συνεχόμενες φορές υπήρξε πρόβλημα στην UpdateSession.

        Dim ImmediateExitDueToErrorProblems As Boolean = False
        Dim SecondsCounter As Object
        Dim UpdateSessionCounter As Integer = 0 ' Μετράει πόσες φορές έγινε update.

        Dim SecsSinceLastUpdate As Integer ' Πόσα δευτερόλεπτα έχουν περάσει από την τελευταία φορά που έγινε update στο sql.
        Dim skipThisLevel As Boolean

        Dim i As Integer = SessionAutoRecordIntervalSecs ' Πόσα δευτερόλεπτα θα περιμένει μέχρι το επόμενο update.

        Try
            Do
                ' Sleeping one second at a time lets EndSession stop the thread within about a
                ' second instead of after a full interval.
                For SecondsCounter = 1 To i
                    System.Threading.Thread.Sleep(1000)  '1 δευτερόλεπτο

                    ' Whatever raised ImmediateExit, seeing it here sets
                    ' ImmediateExitDueToErrorProblems, which ends the outer loop after this pass;
                    ' the time lookup below still runs but the update is skipped.
                    SyncLock (Me)
                        If ImmediateExit = True Then
                            ImmediateExitDueToErrorProblems = True
                            Exit For
                        End If

                        Try
                            ' SyncLock on the same object is re-entrant for the thread that owns
                            ' it, so this inner lock does not block.
                            SyncLock (Me)
                                mySession.IdleSecondsOnCurrentPartSession += 1
                            End SyncLock
                        Catch ex As Exception
                            ' A failed increment restarts the idle counter at 0.
                            mySession.IdleSecondsOnCurrentPartSession = 0
                        End Try
                    End SyncLock
                Next

                LastNowDTUTC = onDT.GetOnlineDateTime(False, False, 0, UseOnlyWebPageForOnlineTime)

                ' An online time that is not later than the fixed cutoff date is treated as a
                ' failed lookup, and the thread asks the host to exit with a user-facing reason.
                If DateTime.Compare(LastNowDTUTC, CDate("2012-1-1")) > 0 Then
                    If SessionIsActive() Then
                        ' With an interval of 60, a last end time of 10:00:00 and an online time
                        ' of 10:00:45 give 45 + 1 = 46, not above 60, so the next wait is 60 − 46
                        ' = 14 seconds; after that wait the value is about 61 and an update runs.
                        ' When the session is not active the value from the previous pass is
                        ' reused, starting from 0.
                        SecsSinceLastUpdate = CInt(DateDiff(DateInterval.Second, SessionData.SessionEndDTUtc, LastNowDTUTC) + 1)
                        System.Diagnostics.Debug.WriteLine("SecsSinceLastUpdate : " & CStr(SecsSinceLastUpdate))
                    End If
                Else
                    SecsSinceLastUpdate = 0

                    ImmediateExitDueToErrorProblems = True

                    SyncLock (Me)
                        ErrorMessage = "SessionManager.AutoUpdateSub : Η online ημερομηνία και ώρα που ανασύρθηκε (" & CStr(LastNowDTUTC) & ") ήταν λανθασμένη. Το πιο πιθανό είναι ότι πρόκειται για σφάλμα της σύνδεσης στο internet."
                        ImmediateExitReason = "Υπήρξε πρόβλημα στην σύνδεσή σας στο internet και γι' αυτό το πρόγραμμα θα τερματιστεί. Δοκιμάστε σε λίγα λεπτά να το ξεκινήσετε πάλι."
                        ImmediateExit = True  'Θα σταματήσει το thread που ανανεώνει.
                    End SyncLock
                End If

                SyncLock (Me)
                    ' skipThisLevel True means the interval has passed and the update below runs;
                    ' False means no write this pass and a shorter next wait.
                    If SecsSinceLastUpdate > SessionAutoRecordIntervalSecs Then
                        skipThisLevel = True
                    Else
                        skipThisLevel = False
                        i = SessionAutoRecordIntervalSecs - SecsSinceLastUpdate 'Για το επόμενο update θα περάσουν λιγότερα δευτερόλεπτα ώστε να πιάσει το SessionAutoRecordIntervalSecs
                        System.Diagnostics.Debug.WriteLine(CStr(UpdateSessionCounter) & " - update skipped")
                    End If
                End SyncLock

                ' The update runs while this thread holds the manager lock, so other threads'
                ' SyncLock(Me) sections, including the IdleSecondsOnCurrentPartSession setter and
                ' WaitForManagerUpdateSessionToEnd, block until it finishes.
                If ImmediateExitDueToErrorProblems = False And skipThisLevel = True Then
                    SyncLock (Me)
                        ' A final check under the lock, so an EndSession that arrived during the
                        ' time lookup prevents the write.
                        If ImmediateExit = True Then Exit Do
                        System.Diagnostics.Debug.WriteLine(CStr(UpdateSessionCounter) & " - Start")
                        If Not UpdateSession() Then
                            UpdateErrorsCounter += 1
                            ' The first failure raises ImmediateExit without setting
                            ' ImmediateExitReason and marks the loop to end.
                            If UpdateErrorsCounter = 1 Then   ' Break at first error. 
                                SyncLock (Me)
                                    ImmediateExit = True   'Θα σταματήσει το thread που ανανεώνει.
                                End SyncLock
                                ImmediateExitDueToErrorProblems = True
                            End If
                        Else
                            UpdateErrorsCounter = 0
                        End If

                        ' After a success the full interval is restored, replacing any shortened
                        ' wait from a skipped pass.
                        If UpdateErrorsCounter = 0 Then
                            i = SessionAutoRecordIntervalSecs
                        Else
                            i = CInt(SessionAutoRecordIntervalSecs / 2)
                        End If
                        System.Diagnostics.Debug.WriteLine(CStr(UpdateSessionCounter) & " - End. UpdateErrors = " & CStr(UpdateErrorsCounter))
                        UpdateSessionCounter += 1
                    End SyncLock
                End If
            Loop While ImmediateExitDueToErrorProblems = False

        Catch ex As Exception
            SyncLock (Me)
                ErrorMessage = "SessionManager.AutoUpdateSub : " & ex.Message
            End SyncLock
        End Try

        ' Runs after every exit from the loop, including an exception, so the host sees
        ' ImmediateExit once the thread has stopped.
        SyncLock (Me)
            ImmediateExit = True   'Θα σταματήσει το thread που ανανεώνει.
        End SyncLock

    End Sub

    ''' <summary>
    ''' Each call builds a new TestSetsStats that shares this manager's connection, local database
    ''' name and debug setting; nothing is cached.
    ''' </summary>
    Public Function CreateTestSetStatsClass() As TestSetsStats
        Dim TestSetStats As TestSetsStats = New TestSetsStats(myServ, garnero_ldbname, DebugMode)
        Return TestSetStats
    End Function

    ''' <summary>
    ''' Marks the platform part active through its PartTimer, which must be a PlatformPartThread; a
    ''' part of another type makes the cast throw, which is caught into ErrorMessage, and a Nothing
    ''' part or timer is ignored.
    ''' </summary>
    Public Sub SetPlatformASPPlatformActive(ByVal platformASP As ActiveSessionPart)
        Try

            If platformASP IsNot Nothing Then
                If platformASP.PartTimer IsNot Nothing Then
                    CType(platformASP.PartTimer, PlatformPartThread).SetPlatformActive()
                End If
            End If
        Catch ex As Exception
            ErrorMessage = "SetPlatformASPPlatformActive : " & ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Counterpart of SetPlatformASPPlatformActive with the same type requirement and error
    ''' handling.
    ''' </summary>
    Public Sub SetPlatformASPPlatformINActive(ByVal platformASP As ActiveSessionPart)
        Try
            If platformASP IsNot Nothing Then
                If platformASP.PartTimer IsNot Nothing Then
                    CType(platformASP.PartTimer, PlatformPartThread).SetPlatformInActive()
                End If
            End If
        Catch ex As Exception
            ErrorMessage = "SetPlatformASPPlatformINActive : " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Turns the ticking of the test set's seconds-used counter on or off; the part's PartTimer
    ''' must be a TestSetPartThread.
    ''' </summary>
    Public Sub SetTestSetASPTestSetSessionSecondsUsed(ByVal testsetASP As ActiveSessionPart, SetEnabled As Boolean)
        Try
            If testsetASP IsNot Nothing Then
                If testsetASP.PartTimer IsNot Nothing Then
                    CType(testsetASP.PartTimer, TestSetPartThread).TestSetSessionSecondsUsed.TickCounterEnabled = SetEnabled
                End If
            End If
        Catch ex As Exception
            ErrorMessage = "SetTestSetASPTestSetSessionSecondsUsed : " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Turns the ticking of the test set's seconds-left counter on or off, with the same
    ''' TestSetPartThread requirement.
    ''' </summary>
    Public Sub SetTestSetASPTestSetSessionSecondsLeftToEnd(ByVal testsetASP As ActiveSessionPart, SetEnabled As Boolean)
        Try
            If testsetASP IsNot Nothing Then
                If testsetASP.PartTimer IsNot Nothing Then
                    CType(testsetASP.PartTimer, TestSetPartThread).TestSetSessionSecondsLeftToEnd.TickCounterEnabled = SetEnabled
                End If
            End If
        Catch ex As Exception
            ErrorMessage = "SetTestSetASPTestSetSessionSecondsLeftToEnd : " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Despite the parameter name, expects a question part whose PartTimer is a QuestionPartThread,
    ''' and switches its SecsActiveInQuestion counter on or off.
    ''' </summary>
    Public Sub SetQuestionASPSecsActiveInQuestion(ByVal testsetASP As ActiveSessionPart, SetEnabled As Boolean)
        Try
            If testsetASP IsNot Nothing Then
                If testsetASP.PartTimer IsNot Nothing Then
                    CType(testsetASP.PartTimer, QuestionPartThread).SecsActiveInQuestion.TickCounterEnabled = SetEnabled
                End If
            End If
        Catch ex As Exception
            ErrorMessage = "SetQuestionASPSecsActiveInQuestion : " & ex.Message
        End Try
    End Sub

End Class
