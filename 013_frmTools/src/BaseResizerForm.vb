''' <summary>
''' Base of the suite's resizable forms. Its FormResizer, myResizer, is ready before the form's
''' InitializeComponent; the form calls myResizer.LoadControls once its controls exist, and from
''' then on every resize scales them.
''' </summary>
Public Class BaseResizerForm
    Inherits Form

    Protected Friend myResizer As FormResizer
    Protected Friend ResizerInit As Boolean = False

    Public Sub New()
        Me.New(50)
    End Sub

    ''' <summary>
    ''' See FormResizer for the arguments.
    ''' </summary>
    Public Sub New(ByVal MinimumSizePercent As Integer, Optional ByVal LoadControlsNow As Boolean = False, Optional ByVal SuppressResize As Boolean = False)
        myResizer = New FormResizer(Me, SuppressResize, MinimumSizePercent, LoadControlsNow)
        ResizerInit = True
    End Sub

    Protected Friend Sub SetBackgroundImage(ByVal BackgroundImage As Image)
        myResizer.SetBackgroundImage(BackgroundImage)
    End Sub

    ''' <summary>
    ''' Runs SubToRun on the thread that owns the form.
    ''' </summary>
    Protected Friend Sub InvokeSubInMainUIThread(ByVal SubToRun As MethodInvoker)
        If InvokeRequired Then
            Invoke(SubToRun)
        Else
            SubToRun()
        End If
    End Sub

    Private Sub BaseResizerForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If ResizerInit Then myResizer.ResizeCurrentForm()
    End Sub
End Class
