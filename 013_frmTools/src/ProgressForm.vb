''' <summary>
''' This dialog can be used to show progress of the current process, it support maximum of two progress bar
''' with the controls available in the dialog. The dialog shows and updates progress until the IncMainProgressBar
''' method is called continuosly and progress bar reach to its maximum value. If the Optional Event Handlers is registered
''' then triggers the event as progress reach to the maximum progress value and once the event is raised then the progress bars are
''' reset to minimum values. 
''' </summary>
Partial Public Class ProgressForm
    Inherits BaseResizerForm
    'Event gets triggered when Main Progress ends
    Public Event MainProgressBarEnded()
    'Event gets triggered when Second Progress ends
    Public Event SecProgressBarEnded()

    'Declare the thread 
    Private WatchThread As Threading.Thread
    'To end the functioning of the process, mark it to true, otherwise the dialog remains on screen
    Private EndOfProcess As Boolean
    'Variable indicates the delay after which after opening of the form the displaying of the dialog should happen
    Private ShowFormAfterSecs

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="FormTitle">Title of the Dialog</param>
    ''' <param name="MainProgressTitle">Text that should appear on the top of the progress bar as Title</param>
    ''' <param name="MainProgressMax">Max progress that could be achieved for the main progress bar</param>
    ''' <param name="ShowSecProgressBar">Whether to show the Second progress bar or not</param>
    ''' <param name="SecProgressTitle">Text that should appear on the top of the second progress bar as Title, its reuired provided the Second progress bar is set to visible</param>
    ''' <param name="SecProgressMax">Max progress that could be achieved for the Second progress bar</param>
    ''' <param name="ShowFormAfterSecs">By default the form will be shown instantly once the open call is made, you can pass this optional paramter as number of seconds after which the form should appear automatically in case iof delayed processing.</param>
    ''' <param name="SetFormAsTopMost">Make the form as top most</param>
    Public Sub New(ByVal FormTitle As String, ByVal MainProgressTitle As String, _
                   Optional ByVal MainProgressMax As Integer = 100, _
                   Optional ByVal ShowSecProgressBar As Boolean = False, _
                   Optional ByVal SecProgressTitle As String = "", Optional SecProgressMax As Integer = 100, _
                   Optional ShowFormAfterSecs As Integer = 0, Optional ByVal SetFormAsTopMost As Boolean = False)
        MyBase.New(0, False, False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'Set the form title to the title provided as parameter 
        Me.Text = FormTitle
        'Set the main progress bar Title
        ProgressMainLabel.Text = MainProgressTitle
        'Set the Second progress bar Title
        ProgressSecLabel.Text = SecProgressTitle
        'Set the max value for the main progress bar
        ProgressBarMain.Maximum = MainProgressMax
        'Set the max value for the Second progress bar
        ProgressBarSec.Maximum = SecProgressMax
        'Set the show second progress bar as indicated in the parameter
        ProgressBarSec.Visible = ShowSecProgressBar
        'Set the show second progress bar as indicated in the parameter
        ProgressSecLabel.Visible = ShowSecProgressBar
        'Set the form top most
        Me.TopMost = SetFormAsTopMost
        'Set the delay value as indicated in the parameter
        Me.ShowFormAfterSecs = ShowFormAfterSecs
        'Set the background image of the form using the resize helper
        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Brushes.Beige))
        'Load all the controls on form 
        myResizer.LoadControls()

        'Reset the variable for end of proceess 
        EndOfProcess = False
        'Show the dialog by making the form visible 
        Me.Visible = True

    End Sub

    ''' <summary>
    ''' This method of the class is run in the separate thread, it monitors the progress and support trigerring
    ''' event wherever required.
    ''' </summary>
    Private Sub Watch()

        Dim TargetMainProgress As Boolean
        Dim TargetSecProgress As Boolean
        Dim OpenTime As Date

        ' The delay is measured from when the watch thread starts, which is when the form is first
        ' shown, not when it is constructed.
        OpenTime = Now

        While (True)

            'Ensure that both the target progresses are reset to False
            TargetMainProgress = False
            ' Resetting on every pass means an exit through EndOfProcess leaves both flags False.
            TargetSecProgress = False

            ' Completion is noticed up to 100 ms after the bar fills.
            Threading.Thread.Sleep(100)
            Application.DoEvents()

            'Get hold of the progresses and mark the end of the progress in the form of the boolean variable 
            SyncLock Me
                'If end of process has been made true then exit from watch and end form itself
                If EndOfProcess = True Then
                    'Exit form by exit while
                    Exit While
                End If

                'Second progress bar
                If ProgressBarSec.Value = ProgressBarSec.Maximum Then
                    TargetSecProgress = True
                End If

                'Main Progress Bar
                If ProgressBarMain.Value = ProgressBarMain.Maximum Then
                    TargetMainProgress = True
                End If
            End SyncLock

            'Raise event only after 
            'the process of syncronization is over
            'Raise any of the event if any of progress 
            'Start with main progress, once done check on second progress
            If TargetMainProgress = True Then
                Application.DoEvents()
                ' The main bar is checked first, so when both bars are full in the same pass only
                ' MainProgressBarEnded is raised. Handlers run on the watch thread, not on the UI
                ' thread.
                RaiseEvent MainProgressBarEnded()
                'End the while loop the dialog will be closed in this case
                Exit While
            ElseIf TargetSecProgress = True Then
                Application.DoEvents()
                ' This is raised again on every 100 ms pass for as long as the second bar stays at
                ' its maximum. Calling ResetSecProgressBar stops it.
                RaiseEvent SecProgressBarEnded()
            End If

            'Check whether to show the dialog if not shown already 
            If Me.Visible = False Then
                ' DateDiff counts whole second boundaries crossed. With a delay of 3 the form
                ' appears once 4 boundaries have passed, roughly 3 to 4 seconds after the thread
                ' started.
                If DateDiff(DateInterval.Second, OpenTime, Now) > ShowFormAfterSecs Then
                    myResizer.ThreadSafeControls.SetVisible(Me, True)
                End If
            End If
        End While

        ' TargetMainProgress is True here only when the loop ended because the main bar was full.
        ' An exit through EndOfProcess happens after both flags were reset at the top of the pass,
        ' so closing the form from outside does not lead to a second Close.
        If TargetMainProgress = True Then
            'Close the window 
            InvokeSubInMainUIThread(AddressOf CloseFormSub)
        End If

    End Sub

    'Close the form 
    Private Sub CloseFormSub()
        ' Close raises FormClosing, which sets EndOfProcess.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Increases the Main Progress bar value, use this method to increase the progress by increment you specify
    ''' By default if no increment given, it increases 1 by 1.
    ''' </summary>
    ''' <param name="IncBy">Increase the primary progress bar by the increment specified</param>
    Public Sub IncMainProgressBar(Optional ByVal IncBy As Integer = 1)
        ' This uses the same lock as Watch, so a poll never reads Value in the middle of an
        ' update.
        SyncLock Me
            ' Overshoot is clamped to Maximum. With Maximum 100, Value 95 and IncBy 10, the bar
            ' ends at 100. A negative IncBy that drops below Minimum makes the ProgressBar setter
            ' throw.
            If ProgressBarMain.Value + IncBy <= ProgressBarMain.Maximum Then
                ProgressBarMain.Value += IncBy
            Else
                ProgressBarMain.Value = ProgressBarMain.Maximum
            End If
        End SyncLock

        ' This lets pending paint messages run so the new value appears while the caller is busy.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Increases the Second Progress bar value, use this method to increase the progress by increment you specify
    ''' By default if no increment given, it increases 1 by 1.
    ''' </summary>
    ''' <param name="IncBy">Increase the secondary progress bar by the increment specified</param>
    Public Sub IncSecProgressBar(Optional ByVal IncBy As Integer = 1)
        SyncLock Me
            ' Same clamping as the main bar. For example, Maximum 100, Value 98 and IncBy 5 gives
            ' 100.
            If ProgressBarSec.Value + IncBy <= ProgressBarSec.Maximum Then
                ProgressBarSec.Value += IncBy
            Else
                ProgressBarSec.Value = ProgressBarSec.Maximum
            End If
        End SyncLock
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Reset the value of the second progress bar to the minimum by calling this method
    ''' </summary>
    Public Sub ResetSecProgressBar()
        SyncLock Me
            ' Dropping below Maximum stops the repeated SecProgressBarEnded.
            ProgressBarSec.Value = ProgressBarSec.Minimum
        End SyncLock
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Event to handle the closing event of the form 
    ''' </summary>
    ''' <param name="sender">The control on which event is fired</param>
    ''' <param name="e">The object containing the arguments</param>
    Private Sub ProgressForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'Make the end of process flag as true 
        EndOfProcess = True

        ' The pause is longer than the 100 ms poll, which gives Watch time to see EndOfProcess and
        ' leave its loop before the IsAlive check.
        Threading.Thread.Sleep(300)

        'If the watch thread is running as yet then we need to make sure that we abort the same
        If WatchThread IsNot Nothing AndAlso WatchThread.IsAlive = True Then
            ' This is reached only if the watch thread is still running after the pause.
            WatchThread.Abort()
        End If

    End Sub

    ''' <summary>
    ''' Load event handler.
    ''' </summary>
    ''' <param name="sender">The object on which the event is triggered</param>
    ''' <param name="e">The event arguments</param>
    Private Sub ProgressForm_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Handler for the shown event
    ''' </summary>
    ''' <param name="sender">The object on which the event is triggered may be from the dialog itself</param>
    ''' <param name="e">The event arguments</param>
    Private Sub ProgressForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        'Make the form visible to the user if the parameter is not set
        If ShowFormAfterSecs = 0 Then
            ' The constructor already made the form visible. When a delay is set it is hidden here
            ' and Watch shows it later.
            Me.Visible = True
        Else
            'Else set it to false so that it is not visible
            Me.Visible = False
        End If

        ' Polling starts only after Shown, so no events are raised before the form has been shown.
        WatchThread = New Threading.Thread(New Threading.ThreadStart(AddressOf Watch))
        WatchThread.Start()

    End Sub
End Class
