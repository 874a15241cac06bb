' Per-tick timers for the parts of an active session keep counters and write their values into
' that part's ExtendedPartSessionRow. TickCounter holds a value that moves by a fixed step on each
' tick while enabled. SessionPartsThreads wraps a System.Timers.Timer, and on each Elapsed it runs
' the abstract TimerTick, either posted to the synchronization context captured at construction
' or, if there was none, directly on the timer's thread. Each subclass creates its counters, then
' starts the timer, and its TimerTick advances each counter and stores it in a column of the same
' name.
Imports System.Data.OleDb
Imports frmTools.frmTools

Public Class TickCounter
    Public Counter As Integer
    Public StepPerTick As Integer
    Public TickCounterEnabled As Boolean

    ''' <summary>
    ''' CounterInitValue seeds Counter, and StepPerTick may be negative, so a step of -1 counts
    ''' down.
    ''' </summary>
    Public Sub New(Optional ByVal CounterInitValue As Integer = 0, Optional ByVal StepPerTick As Integer = 1, Optional ByVal TickCounterEnabled As Boolean = True)
        Counter = CounterInitValue
        Me.StepPerTick = StepPerTick
        Me.TickCounterEnabled = TickCounterEnabled
    End Sub

    ''' <summary>
    ''' A disabled counter keeps its value, and no bound is applied, so a counter with a step of -1
    ''' keeps going below zero.
    ''' </summary>
    Public Sub TickTheCounter()
        If TickCounterEnabled Then
            Counter = Counter + StepPerTick
        End If
    End Sub
End Class


Public MustInherit Class SessionPartsThreads
    Private WithEvents ThreadTimer As Timers.Timer
    Private myContext As Threading.SynchronizationContext
    Public myASP As CommonSessionTypes.ActiveSessionPart
    Friend MustOverride Sub TimerTick()
    Public Sub New(ByRef myASP As CommonSessionTypes.ActiveSessionPart, Optional ByVal TickInterval As Integer = 1000, Optional ByVal ImmediateStartTimer As Boolean = True)
        Me.myASP = myASP
        ' Read on the constructing thread: on a UI thread this is usually set, so ticks run on
        ' that thread; otherwise it may be Nothing and ticks run on a thread-pool thread.
        myContext = Threading.SynchronizationContext.Current
        ThreadTimer = New Timers.Timer(TickInterval)

        If ImmediateStartTimer Then
            ThreadTimer.Start()
        End If
    End Sub
    Sub StartTimer()
        ThreadTimer.Start()
    End Sub
    Sub StopTimer()
        ThreadTimer.Stop()
    End Sub
    Sub ChangeTickInterval(ByVal NewTickInterval As Integer)
        ThreadTimer.Interval = NewTickInterval
    End Sub

    ''' <summary>
    ''' Post does not wait, so the Elapsed thread returns before the tick has run.
    ''' </summary>
    Sub TimerHanlder() Handles ThreadTimer.Elapsed
        If myContext IsNot Nothing Then
            myContext.Post(AddressOf RunTick, Nothing)
        Else
            TimerTick()
        End If
    End Sub

    Private Sub RunTick(ByVal state As Object)
        TimerTick()
    End Sub
End Class

Public Class PlatformPartThread
    Inherits SessionPartsThreads
    Public SecsPlatformWasActive As TickCounter
    Public SecsPlatformNotActive As TickCounter
    Public Sub New(ByRef platformASP As CommonSessionTypes.ActiveSessionPart, Optional ByVal TickInterval As Integer = 1000, Optional ByVal ImmediateStartTimer As Boolean = True)
        ' Passes False so the base does not start the timer before the counters below are created;
        ' TimerTick also skips counters that are still Nothing.
        MyBase.new(platformASP, TickInterval, False)
        SecsPlatformWasActive = New TickCounter(0, 1, True)
        ' Only the active-time counter starts enabled. SetPlatformActive and SetPlatformInActive
        ' switch which one is enabled, so on each tick exactly one of the two advances.
        SecsPlatformNotActive = New TickCounter(0, 1, False)
        If ImmediateStartTimer Then
            StartTimer()
        End If
    End Sub
    Public Sub SetPlatformActive()
        SecsPlatformWasActive.TickCounterEnabled = True
        SecsPlatformNotActive.TickCounterEnabled = False
    End Sub
    Public Sub SetPlatformInActive()
        SecsPlatformWasActive.TickCounterEnabled = False
        SecsPlatformNotActive.TickCounterEnabled = True
    End Sub
    Friend Overrides Sub TimerTick()
        If SecsPlatformWasActive IsNot Nothing Then
            SecsPlatformWasActive.TickTheCounter()
            ' Both columns are written on every tick, even for a disabled counter whose value did
            ' not change.
            myASP.ExtendedPartSessionRow.Item("SecsPlatformWasActive") = SecsPlatformWasActive.Counter
        End If
        If SecsPlatformNotActive IsNot Nothing Then
            SecsPlatformNotActive.TickTheCounter()
            myASP.ExtendedPartSessionRow.Item("SecsPlatformNotActive") = SecsPlatformNotActive.Counter
        End If
    End Sub
End Class

Public Class TestSetPartThread
    Inherits SessionPartsThreads
    Public TestSetSessionSecondsUsed As TickCounter
    Public TestSetSessionSecondsLeftToEnd As TickCounter
    Public Sub New(ByRef testsetASP As CommonSessionTypes.ActiveSessionPart, Optional ByVal TickInterval As Integer = 1000, Optional ByVal ImmediateStartTimer As Boolean = True)
        MyBase.new(testsetASP, TickInterval, False) '-1 so it decerements
        TestSetSessionSecondsUsed = New TickCounter(0, 1, True)
        ' Seeded from the row's current value, so a stored 300 becomes 299 after the first tick;
        ' CInt throws if the column holds DBNull or a non-numeric value.
        TestSetSessionSecondsLeftToEnd = New TickCounter(CInt(myASP.ExtendedPartSessionRow.Item("TestSetSessionSecondsLeftToEnd")), -1, True)
        If ImmediateStartTimer Then
            StartTimer()
        End If
    End Sub
    Friend Overrides Sub TimerTick()
        If TestSetSessionSecondsUsed IsNot Nothing Then
            TestSetSessionSecondsUsed.TickTheCounter()
            myASP.ExtendedPartSessionRow.Item("TestSetSessionSecondsUsed") = TestSetSessionSecondsUsed.Counter
        End If
        If TestSetSessionSecondsLeftToEnd IsNot Nothing Then
            TestSetSessionSecondsLeftToEnd.TickTheCounter()
            myASP.ExtendedPartSessionRow.Item("TestSetSessionSecondsLeftToEnd") = TestSetSessionSecondsLeftToEnd.Counter
        End If
    End Sub
End Class
Public Class QuestionPartThread
    Inherits SessionPartsThreads
    Public SecsActiveInQuestion As TickCounter
    Public Sub New(ByRef questionASP As CommonSessionTypes.ActiveSessionPart, Optional ByVal TickInterval As Integer = 1000, Optional ByVal ImmediateStartTimer As Boolean = True)
        MyBase.New(questionASP, TickInterval, False)
        ' With the default 1000 ms interval this counts roughly one unit per second since the
        ' timer started.
        SecsActiveInQuestion = New TickCounter(0, 1, True)
        If ImmediateStartTimer Then
            StartTimer()
        End If
    End Sub
    Friend Overrides Sub TimerTick()
        If SecsActiveInQuestion IsNot Nothing Then
            SecsActiveInQuestion.TickTheCounter()
            myASP.ExtendedPartSessionRow.Item("SecsActiveInQuestion") = SecsActiveInQuestion.Counter
        End If
    End Sub
End Class
