''' <summary>
''' Shows a waiting message with an optional progress bar and closes itself once a set number of
''' seconds has passed. The constructor fills in the label and the progress range. The Load handler
''' then records the open time and starts the timer, and each tick of that timer checks the limit.
''' Label moves, progress writes, text changes, refresh and close all go through the thso helper, so
''' other threads can drive the form. SetProgress turns the progress layout on before writing a
''' clamped value, and HideProgress turns it off.
''' </summary>
Public Class WaitForm
    Private FormOpenedDT As Date
    Private MaxSecondsToStayOpen As Integer


    Private NonProgressLabelTop As Integer
    Private NonProgressLabelLeft As Integer

    Private ProgressLabelTop As Integer
    Private ProgressLabelLeft As Integer

    Private IsProgressOn As Boolean

    Public thso As frmThreadSafeControlOperations

    Public Sub New(ByVal TextToShow As String,
                   Optional ByVal MaxSecondsToStayOpen As Integer = 3600,
                   Optional ByVal SetProgressOn As Boolean = False,
                   Optional ByVal ProgressMin As Integer = 0,
                   Optional ByVal ProgressMax As Integer = 100,
                   Optional ByVal OpacityToSet As Double = 0.85)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        thso = New frmThreadSafeControlOperations(Me)

        LabelText.Text = TextToShow
        Me.MaxSecondsToStayOpen = MaxSecondsToStayOpen
        myTimer.Enabled = False

        ProgressLabelTop = 9
        ProgressLabelLeft = 18

        NonProgressLabelTop = 32
        NonProgressLabelLeft = 18

        ' Starting from True means the next call only acts when SetProgressOn is False: it hides
        ' the bar and moves the label to top 32, left 18. When SetProgressOn is True, nothing
        ' moves and the designer layout is kept.
        IsProgressOn = True

        SetProgessState(SetProgressOn)

        myProgress.Minimum = ProgressMin
        myProgress.Maximum = ProgressMax
        myProgress.Value = ProgressMin

        Me.Opacity = OpacityToSet

    End Sub

    Public Property ProgressMinimum As Integer
        Get
            Return myProgress.Minimum
        End Get
        Set(value As Integer)

            thso.SetMinimum(myProgress, value)
        End Set
    End Property

    Public Property ProgressMaximum As Integer
        Get
            Return myProgress.Maximum
        End Get
        Set(value As Integer)
            thso.SetMaximum(myProgress, value)

        End Set
    End Property

    Public Property ProgressVisible As Boolean
        Get
            Return myProgress.Visible
        End Get
        Set(value As Boolean)
            thso.SetVisible(myProgress, value)
        End Set
    End Property

    Private Sub SetProgessState(ProgressOn As Boolean)
        ' Acting only on a change means SetProgress, which calls this every time, does not re-hide
        ' the bar or move the label again on each update.
        If (IsProgressOn <> ProgressOn) Then
            IsProgressOn = ProgressOn
            Me.ProgressVisible = IsProgressOn

            If (IsProgressOn) Then
                thso.SetTop(LabelText, ProgressLabelTop)
                thso.SetLeft(LabelText, ProgressLabelLeft)
            Else
                thso.SetTop(LabelText, NonProgressLabelTop)
                thso.SetLeft(LabelText, NonProgressLabelLeft)
            End If
        End If

    End Sub
    Public Sub SetProgress(ProgressValue As Integer)

        'If current state is no progress then activate progress
        '    and move labels
        SetProgessState(True)

        ' Out-of-range values are clamped rather than rejected. With a range of 0 to 100, 150
        ' stores 100, -5 stores 0 and 40 stores 40.
        If (ProgressValue >= myProgress.Minimum And
            ProgressValue <= myProgress.Maximum) Then

            thso.SetValue(myProgress, ProgressValue)

        ElseIf (ProgressValue < myProgress.Minimum) Then
            thso.SetValue(myProgress, myProgress.Minimum)
        ElseIf (ProgressValue > myProgress.Maximum) Then
            thso.SetValue(myProgress, myProgress.Maximum)
        End If

        RefreshFormThreadSafe()

    End Sub

    Function GetProgress() As Integer
        Try
            ' Any exception while reading the value makes this return 0.
            Return myProgress.Value
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Sub HideProgress()
        SetProgessState(False)
    End Sub

    Public Sub ChangeLabelText(NewText As String)
        thso.SetText(LabelText, NewText)
        ' Changing the text also shows a hidden form.
        If Not (Me.Visible) Then
            thso.SetVisible(Me, True)
        End If
        RefreshFormThreadSafe()
        ' Each text change blocks the calling thread for 100 milliseconds.
        System.Threading.Thread.Sleep(100)
    End Sub
    Public Sub CloseFormThreadSafe()
        thso.CloseForm(Me)
    End Sub

    Public Sub RefreshFormThreadSafe()
        thso.RefreshControl(Me)
    End Sub

    Private Sub WaitForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The close limit counts from when the form loads, not from when it is constructed.
        FormOpenedDT = Now()
        myTimer.Enabled = True

    End Sub

    Private Sub myTimer_Tick(sender As Object, e As EventArgs) Handles myTimer.Tick

        ' Now is passed before FormOpenedDT, so DateDiff returns a negative count and Math.Abs
        ' flips it. With the default of 3600, the form closes on the first tick after more than
        ' 3600 whole seconds.
        If Math.Abs(DateDiff(DateInterval.Second,
                    Now(), FormOpenedDT)) > MaxSecondsToStayOpen Then
            Me.CloseFormThreadSafe()
        End If
    End Sub

End Class
