' Runs a periodic server housekeeping job on a background thread while the form shows its
' progress. The start/stop button launches RecordingThreadTask, which repeatedly removes stale
' concurrent product codes, records a server load sample and clears students left logged in, then
' waits MinutesPerRecord minutes before the next pass. The worker reports through SetText, which
' moves the text onto the UI thread, and it stops when RecordThreadAborded is set. It signals
' completion through RecordThreadEnded, and both stopping and closing set the abort flag and then
' wait in WaitForRecordingThreadToFinish for that signal.
Imports sTools.mySQLServer
Imports frmTools

Public Class RecordingForm
    Public Enum FormStates
        IsRecording = 0
        IsIdle = 1
    End Enum
    ''' <summary>
    ''' Tracks whether the button currently starts or stops recording; Load sets it to IsIdle and
    ''' only the click handler changes it afterwards.
    ''' </summary>
    Public FormState As FormStates
    Dim sT As sTools.Security
    Dim StartTime As Date
    Dim LastUpdate As Date

    Dim dbM As dbMaintainance.dbMaintainance
    Private myS As sTools.mySQLServer
    Dim tblConcurrentUserNames As String
    Private myApp As galtaNix.AppData

    '-------------------------------------
    Dim RecordingThread As System.Threading.Thread
    Delegate Sub SetTextCallback(ByVal myControl As Object, ByVal text As String)
    ''' <summary>
    ''' Set by the UI thread and polled by the worker before each wait and every two seconds during
    ''' it; a stop requested mid-pass lets that pass's steps finish first.
    ''' </summary>
    Dim RecordThreadAborded As Boolean
    ''' <summary>
    ''' Set True by the worker as its last action, and also in Load so that a form which never
    ''' recorded does not wait; WaitForRecordingThreadToFinish loops until it is True.
    ''' </summary>
    Dim RecordThreadEnded As Boolean
    '-------------------------------------
    Private Sub SetText(ByVal myControl As Object, ByVal text As String)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If myControl.InvokeRequired Then
            ' On the worker thread this re-runs the same method on the UI thread, which then takes
            ' the Else branch; Invoke holds the worker until the UI thread has handled the call.
            Dim d As New SetTextCallback(AddressOf SetText)
            Me.Invoke(d, New Object() {myControl, text})
        Else
            myControl.Text = text
        End If
    End Sub
    '----------------------------------------------------------------------------------------
    '  The code in Sub RecordingThreadTask runs when the button "Έναρξη Καταγραφής"
    '  is pressed.
    '----------------------------------------------------------------------------------------
    Private Sub RecordingThreadTask()
        Dim Starting As Date
        Dim MinutesPassed As Integer
        Dim SecondsPassed As Integer
        Dim SecondsLeft As Integer
        '----------------------------------------------------------------
        Dim ErrCount As Integer = 0
        Dim ReturnToMain As Boolean = True
        Dim ReturnMessage As String = ""

        ' Both thresholds come from the first row of the parameters table and are passed on in
        ' seconds; the minute values only feed the status text, so 90 seconds shows as 1 minute
        ' through integer division.
        Dim SecondsBeforeAdminKickedOut As Integer = myApp.AppDS.Tables("tblGMApp_Params")(0).Item("SecondsCodeSessionIsConsideredAlive")
        Dim MinutesBeforeAdminKickedOut As Integer = SecondsBeforeAdminKickedOut \ 60
        Dim SecondsBeforeStudentKickedOut As Integer = myApp.AppDS.Tables("tblGMApp_Params")(0).Item("SecondsStudentSessionIsConsideredAlive")
        Dim MinutesBeforeStudentKickedOut As Integer = SecondsBeforeStudentKickedOut \ 60
        ' Each pass runs the three steps in order, and a step runs only if the one before it
        ' succeeded; ErrCount ends a pass at 0 only when all three returned True, which is the
        ' only case that updates LastRecord.
        Do
            SetText(AppVersion, "Διαγραφή κωδικών που είναι ανενεργοί για " & MinutesBeforeAdminKickedOut & " λεπτά")
            If sT.RemoveOldConcurrentGlobalProductCodes(SecondsBeforeAdminKickedOut, True, ReturnToMain, ReturnMessage) Then
                ErrCount = 0
                SetText(AppVersion, "Καταγραφή των στατιστικών του server")
                Application.DoEvents()
                If sT.RecordServerLoadMoment(True, ReturnToMain, ReturnMessage) Then ' Api loading record
                    ErrCount = 0
                    SetText(AppVersion, "Διαγραφή των usernames που είναι ανενεργά για " & MinutesBeforeStudentKickedOut & " λεπτά")
                    Application.DoEvents()
                    If dbM.CheckStudentsLeftLoggedIn(SecondsBeforeStudentKickedOut, True, ReturnMessage) Then
                        ErrCount = 0
                    Else
                        ErrCount += 1
                    End If
                Else
                    ErrCount += 1
                End If
            Else
                ErrCount += 1
            End If
            SetText(AppVersion, "Αναμονή για την επόμενη καταγραφή")
            Application.DoEvents()
            ' Starting marks the start of the wait, not of the pass, so the gap between passes is
            ' the wait plus the time the steps took; MinutesPassed is 0 here.
            Starting = Now
            MinutesPassed = DateDiff(DateInterval.Minute, Starting, Now)
            If ErrCount = 0 Then SetText(LastRecord, "Τελευταία καταγραφή : " & Starting.ToLongDateString & " " & Starting.ToLongTimeString)
            Application.DoEvents()
            ' Polls every two seconds until MinutesPerRecord minutes have passed or a stop is
            ' requested. With MinutesPerRecord at 6 and 130 seconds elapsed, SecondsLeft shows
            ' 6*60-130 = 230. The control is read on every check, so changing it during a wait
            ' takes effect at once.
            Do Until (MinutesPassed >= MinutesPerRecord.Value) Or RecordThreadAborded
                System.Threading.Thread.Sleep(2000)
                MinutesPassed = DateDiff(DateInterval.Minute, Starting, Now)
                SecondsPassed = DateDiff(DateInterval.Second, Starting, Now)
                SecondsLeft = Convert.ToInt32((MinutesPerRecord.Value * 60) - SecondsPassed)
                SetText(AppVersion, "Δευτερόλεπτα που μένουν : " & SecondsLeft)
                Application.DoEvents()
            Loop

        Loop Until RecordThreadAborded

        SetText(AppVersion, "Το thread τελείωσε στις " & Date.Now)
        SyncLock Me
            RecordThreadEnded = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' Toggles between starting a fresh worker and stopping the running one; the button stays
    ''' disabled while the handler runs, so a quick second click cannot start or stop twice.
    ''' </summary>
    Private Sub StartStopRecording_Click(sender As Object, e As EventArgs) Handles StartStopRecording.Click
        StartStopRecording.Enabled = False
        If FormState = FormStates.IsIdle Then
            RecordThreadAborded = False
            RecordThreadEnded = False
            StartStopRecording.Text = "Διακοπή Καταγραφής"
            RecordingStarted.Text = "Έναρξη καταγραφής : " & Now.ToLongDateString & " " & Now.ToLongTimeString
            LastRecord.Text = "Τελευταία καταγραφή : -"
            ' A new Thread object is needed on each start because a finished thread cannot be
            ' started again.
            RecordingThread = New System.Threading.Thread(AddressOf Me.RecordingThreadTask)
            RecordingThread.Start()
            StartTime = Now
            FormState = FormStates.IsRecording
        ElseIf FormState = FormStates.IsRecording Then
            StartStopRecording.Text = "Περιμένετε .."
            StartStopRecording.Enabled = False
            RecordThreadAborded = True

            WaitForRecordingThreadToFinish()

            StartStopRecording.Text = "Έναρξη Καταγραφής"
            StartStopRecording.Enabled = True
            FormState = FormStates.IsIdle
        End If
        StartStopRecording.Enabled = True
    End Sub

    ''' <summary>
    ''' Requests a stop and waits for the worker before the form closes; with no recording running,
    ''' the ended flag is already True and the wait returns at once.
    ''' </summary>
    Private Sub RecordingForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        RecordingStarted.Text = "Περιμένετε μέχρι να κλείσει η διεργασία καταγραφής"
        LastRecord.Text = ""
        Me.Enabled = False
        SyncLock Me
            RecordThreadAborded = True
        End SyncLock
        WaitForRecordingThreadToFinish()
        Me.Enabled = True
    End Sub

    Private Sub RecordingForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        FormState = FormStates.IsIdle
        AppVersion.Text = My.Application.Info.Version.ToString
        sT = New sTools.Security
        sT.SetTables("tblProductCodesGlobal", "tblProductCodesStatistics",
                     "tblAvailableProducts", "tblPCsRecorded",
                     "tblProductsGeneralSetupParams", "tblConcurrentProductCodes", "GlobalManager_LoadRecorder",
                     myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")


        dbM = New dbMaintainance.dbMaintainance("",
                     myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords)
        myS = New sTools.mySQLServer(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServers.mySQLServerMySQLC, False)
        tblConcurrentUserNames = "tblConcurrentUserNames"
        RecordThreadAborded = True
        RecordThreadEnded = True
        ' The interval is the configured seconds in whole minutes plus one, e.g. 300 seconds gives
        ' 300\60+1 = 6 minutes; the extra minute keeps the wait above zero when the setting is
        ' under 60 seconds.
        MinutesPerRecord.Value = (myApp.AppDS.Tables("tblGMApp_Params")(0).Item("SecondsBetweenPeriodicServerChekcs") \ 60) + 1
    End Sub

    ''' <summary>
    ''' Keeps pumping messages while it waits, so the worker's Invoke calls can still run on the UI
    ''' thread. After SecondsToAbort seconds the user chooses: Yes aborts the thread, No restarts
    ''' the timer for another full period.
    ''' </summary>
    Private Sub WaitForRecordingThreadToFinish(Optional ByVal SecondsToAbort As Integer = 15)
        Dim StartWaiting As Date = Now
        Dim AbortingNow As Boolean = False
        Do
            My.Application.DoEvents()
            If DateDiff(DateInterval.Second, StartWaiting, Now) > SecondsToAbort Then
                If MsgBox("Παρόλο που πέρασαν " & SecondsToAbort & " δεν έχει ακόμα κλείσει το thread. Θέλετε να τερματιστεί; Πατήστε Ναι για να τερματιστεί άμεσα. Πατήστε Όχι για να περιμένετε " & SecondsToAbort & " ακόμα δευτερόλεπτα.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    AbortingNow = True
                Else
                    StartWaiting = Now
                End If
            End If
        Loop Until RecordThreadEnded Or AbortingNow
        If AbortingNow Then RecordingThread.Abort()
    End Sub

    ''' <summary>
    ''' The app data must be stored here because Load reads the connection settings and the
    ''' parameters table from it.
    ''' </summary>
    Public Sub New(ByVal myAppData As galtaNix.AppData)
        ' This call is required by the designer.
        InitializeComponent()
        myApp = myAppData

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
