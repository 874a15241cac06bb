''' <summary>
''' A resizable form that shows an XPS document in an embedded reader, with optional buttons to play
''' a related video and to swap between an initial document and a solution document. The constructor
''' stores every setting, picks the form background and wires the reader to the form's resizer. The
''' Load handler then opens the document, applies the requested window bounds and sets up both
''' buttons based on whether their files exist. The solution button flips InitialDocumentVisibleNow,
''' which decides which file the reader loads next and which caption and image the button shows.
''' ShutdownForm unloads the reader's document before closing the form.
''' </summary>
Public Class XPSViewer
    Inherits frmTools.BaseResizerForm
    ''' <summary>
    ''' Path of the initial document, loaded at Load and again whenever the toggle returns to the
    ''' initial view.
    ''' </summary>
    Private XPSFileFullPath As String
    ''' <summary>
    ''' Bounds applied in the Load handler, after WindowState has been forced to Normal.
    ''' </summary>
    Private InitialWindowSize As Rectangle
    Private VideoButtonVisible As Boolean
    Private VideoFileFullPath As String
    Private FormBackgroundImageFullPath As String
    Private VideoButtonCaption As String
    Private DocumentSolutionButtonVisible As Boolean
    Private DocumentSolutionButtonCaption As String
    Private InitialDocumentCaption As String
    Private DocumentSolutionFullPath As String
    ''' <summary>
    ''' True while the initial document is the one shown. It starts True and every solution-button
    ''' click flips it, even if the target file was missing.
    ''' </summary>
    Private InitialDocumentVisibleNow As Boolean
    ''' <summary>
    ''' Typed as Object, so ExternalVideoPlayer and myApplicationName are resolved late, at run
    ''' time. A platform object without them fails only when the video button is clicked.
    ''' </summary>
    Private myPlatform As Object

    Public Sub New(ByVal XPSFileFullPath As String, _
                   ByVal InitialWindowSize As Rectangle, _
                   ByVal VideoButtonVisible As Boolean, _
                   ByVal VideoFileFullPath As String, _
                   ByVal VideoButtonCaption As String, _
                   ByVal DocumentSolutionButtonVisible As String, _
                   ByVal DocumentSolutionButtonCaption As String, _
                   ByVal InitialDocumentCaption As String, _
                   ByVal FormBackgroundImageFullPath As String, _
                   ByVal DocumentSolutionFullPath As String, _
                   ByVal myPlatform As Object)

        'set supless to true so as to avoid resizing untill controls loaded
        MyBase.New(50, False, True)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.XPSFileFullPath = XPSFileFullPath
        Me.InitialWindowSize = InitialWindowSize
        Me.VideoButtonVisible = VideoButtonVisible
        Me.VideoFileFullPath = VideoFileFullPath
        Me.VideoButtonCaption = VideoButtonCaption
        Me.DocumentSolutionButtonVisible = DocumentSolutionButtonVisible
        Me.DocumentSolutionButtonCaption = DocumentSolutionButtonCaption
        Me.InitialDocumentCaption = InitialDocumentCaption
        Me.FormBackgroundImageFullPath = FormBackgroundImageFullPath
        Me.DocumentSolutionFullPath = DocumentSolutionFullPath
        Me.InitialDocumentVisibleNow = True
        Me.myPlatform = myPlatform

        ' If the background file is missing, a plain white background is used, so the resizer
        ' always gets an image.
        If My.Computer.FileSystem.FileExists(Me.FormBackgroundImageFullPath) Then
            myResizer.SetBackgroundImage(System.Drawing.Image.FromFile(Me.FormBackgroundImageFullPath))
        Else
            myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Brushes.White))
        End If

        'lock XPSReader
        myXpsReader.SetPassword("00105105400100104<5<:04Z4<51049")

        ' SET UP XPS READER
        myXpsReader.SetInitSizes()
        myXpsReader.OwnedToFormResizer = myResizer
        myResizer.LoadControls()
    End Sub

    Private Sub XPSViewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' A missing document is skipped without error, which leaves the reader empty.
        If My.Computer.FileSystem.FileExists(Me.XPSFileFullPath) Then
            Me.myXpsReader.LoadDocument(Me.XPSFileFullPath)
        End If

        ' Normal is set before the bounds, because bounds set while the form is maximized or
        ' minimized would not be the ones shown.
        Me.WindowState = FormWindowState.Normal

        ' SET UP POSITION
        Me.Top = InitialWindowSize.Top
        Me.Left = InitialWindowSize.Left
        Me.Width = InitialWindowSize.Width
        Me.Height = InitialWindowSize.Height

        ' SET UP VIDEO BUTTON
        Me.PlayVideoButton.Visible = Me.VideoButtonVisible
        ' Visibility comes from the caller, but the enabled state depends on the file existing
        ' right now. A visible button is therefore greyed out when its video is absent.
        Me.PlayVideoButton.Enabled = My.Computer.FileSystem.FileExists(Me.VideoFileFullPath)
        Me.PlayVideoButton.Text = Me.VideoButtonCaption

        ' SET UP SOLUTION BUTTON
        Me.DocumentSolutionButton.Visible = Me.DocumentSolutionButtonVisible
        ' Same rule as the video button: the button can be shown but disabled when the solution
        ' file is missing.
        Me.DocumentSolutionButton.Enabled = My.Computer.FileSystem.FileExists(Me.DocumentSolutionFullPath)
        Me.DocumentSolutionButton.Text = Me.DocumentSolutionButtonCaption
    End Sub

    Private Sub PlayVideoButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlayVideoButton.Click
        ' Late-bound call that passes the video path and the platform's application name along
        ' with fixed option values.
        Me.myPlatform.ExternalVideoPlayer(Me.VideoFileFullPath, False, True, 0, -2, -2, -2, -2, False, False, 1, Nothing, Nothing, Nothing, Nothing, Nothing, Me.myPlatform.myApplicationName, False, True)
    End Sub

    ''' <summary>
    ''' Lets the owning code close the form. The reader's document is unloaded first, so it is
    ''' released before the form goes away.
    ''' </summary>
    Public Sub ShutdownForm()
        Me.myXpsReader.UnLoadDocument()
        Me.Close()
    End Sub

    Private Sub DocumentSolutionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocumentSolutionButton.Click
        ' When the initial document is showing, the solution is loaded and the button is
        ' relabelled with the initial caption and image. The other branch does the reverse, so the
        ' button always offers the document that is not on screen.
        If Me.InitialDocumentVisibleNow = True Then

            If My.Computer.FileSystem.FileExists(Me.DocumentSolutionFullPath) Then
                Me.myXpsReader.LoadDocument(Me.DocumentSolutionFullPath)
            End If

            Me.DocumentSolutionButton.Text = Me.InitialDocumentCaption
            myResizer.ChangeButtonImage("DocumentSolutionButton", My.Resources.InitialDocument, Nothing)
        Else

            If My.Computer.FileSystem.FileExists(Me.XPSFileFullPath) Then
                Me.myXpsReader.LoadDocument(Me.XPSFileFullPath)
            End If

            Me.DocumentSolutionButton.Text = Me.DocumentSolutionButtonCaption
            myResizer.ChangeButtonImage("DocumentSolutionButton", My.Resources.SolutionDocument, Nothing)
        End If

        ' The flag flips after either branch, whether or not a file was loaded. For example, if
        ' the solution file is missing, the first click leaves the initial document on screen
        ' while the button already offers the initial document and the flag becomes False.
        Me.InitialDocumentVisibleNow = Not (Me.InitialDocumentVisibleNow)
    End Sub

    Private Sub DummySubToProvokeUpdate()
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
        MsgBox("xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx")
    End Sub

    Public Event DocumentSolutionButtonPressed()
End Class
