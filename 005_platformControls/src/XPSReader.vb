' Shows read-only XPS packages in a viewer placed inside the XPSHost control, with zoom buttons
' and a toggle that grows the control to fill its form. LoadDocument does nothing until
' SetPassword has stored the exact expected string. SetInitSizes needs a parent form; it records
' the starting geometry that the full-form toggle later restores, and lays out the host and
' buttons. The toggle uses the FormResizer assigned through OwnedToFormResizer.
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging
Imports System.Windows.Markup
Imports System.Windows

Public Class XPSReader

    Dim UsagePassword As String
    ''' <summary>
    ''' Flipped only by FullForm_Click; while True, any Resize runs the toggle again.
    ''' </summary>
    Dim IsInFullFormMode As Boolean
    ''' <summary>
    ''' Package currently on display; LoadDocument replaces it and UnLoadDocument closes it.
    ''' </summary>
    Dim mydv As XpsDocument
    'variables for form resizing
    Protected Friend InitialHeight As Int32
    ''' <summary>
    ''' The Initial* values are set once by SetInitSizes; the control ones are restored when leaving
    ''' full-form mode, and the form ones are the size used when entering it.
    ''' </summary>
    Protected Friend InitialWidth As Int32
    Protected Friend InitialLeft As Int32
    Protected Friend InitialTop As Int32
    Protected Friend InitialFormWidth As Int32
    Protected Friend InitialFormHeight As Int32
    ''' <summary>
    ''' Must be assigned before FullForm is clicked, since FullForm_Click calls it without a check.
    ''' </summary>
    Protected Friend myResizer As frmTools.FormResizer

    Public Sub New()
        InitializeComponent()
        IsInFullFormMode = False
    End Sub

    Public Sub SetPassword(Password As String)
        UsagePassword = Password
    End Sub


    Public Property OwnedToFormResizer() As frmTools.FormResizer
        Get
            Return myResizer
        End Get
        Set(value As frmTools.FormResizer)
            myResizer = value
        End Set
    End Property

    Public Sub SetInitSizes()
        InitialHeight = Me.Height
        InitialWidth = Me.Width
        InitialLeft = Me.Left
        InitialTop = Me.Top
        InitialFormWidth = Me.ParentForm.Width
        InitialFormHeight = Me.ParentForm.Height
        SetupDocumentAndButtons(InitialWidth, InitialHeight)
    End Sub

    ''' <summary>
    ''' Right-aligns each button by its own width and gives the host whatever width the widest
    ''' button leaves. For example, width 600 with buttons 40 and 50 wide puts them at Left 550 and
    ''' 540, and the host is 600-50-20 = 530 wide.
    ''' </summary>
    Private Sub SetupDocumentAndButtons(ByVal ControlWidthToUse As Int32, ByVal ControlHeightToUse As Int32)
        Dim ControlNames As String() = New String() {"ZoomIn", "ZoomOut", "ZoomOnePage", "ZoomTwoPages", "FullForm"}
        ' Starts at -1 so the first button's width always replaces it.
        Dim MaxWidth As Int32 = -1
        Dim ControlSpacer As Int32 = 20 'spacer distance between the rightmost border of the form and the buttons
        For i As Int32 = 0 To ControlNames.Count - 1
            Me.Controls(ControlNames(i)).Left = CInt(ControlWidthToUse - Me.Controls(ControlNames(i)).Width - ControlSpacer / 2)
            If Me.Controls(ControlNames(i)).Width > MaxWidth Then MaxWidth = Me.Controls(ControlNames(i)).Width
        Next
        XPSHost.Left = 0
        XPSHost.Top = 0
        XPSHost.Width = ControlWidthToUse - MaxWidth - ControlSpacer
        XPSHost.Height = ControlHeightToUse
    End Sub


    Public Sub LoadDocument(ByVal XPSFileToView As String)
        ' A wrong or unset password returns silently, with no message.
        If Not IsUsagePasswordOk() Then Exit Sub
        Try
            Dim myXPS1 As myXPS
            myXPS1 = New myXPS
            ' The package is kept in mydv so that UnLoadDocument can close it.
            ' The previous package is closed only once the new one has opened.
            Dim NewDocument As New XpsDocument(XPSFileToView, IO.FileAccess.Read)
            ' If the new package fails to open, the exception skips this line, so the current
            ' document stays open and visible.
            If mydv IsNot Nothing Then mydv.Close()
            mydv = NewDocument
            myXPS1.DocumentViewer1.Document = mydv.GetFixedDocumentSequence

            XPSHost.Child = myXPS1
            ' Page borders are turned off only after the viewer has been placed in the host.
            CType(XPSHost.Child, myXPS).DocumentViewer1.ShowPageBorders = False
            Me.Focus()
        Catch ex As Exception
            MsgBox("XPSReader.LoadDocument : " & ex.Message)
        End Try
    End Sub

    Public Sub UnLoadDocument()
        Try
            ' If no document was ever loaded, mydv is Nothing; the call throws and the message box
            ' reports it.
            mydv.Close()
            CType(XPSHost.Child, myXPS).DocumentViewer1.Document = Nothing
            XPSHost.Child = Nothing
        Catch ex As Exception
            MsgBox("XPSReader.UnLoadDocument : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub ZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomIn.Click
        If XPSHost.Child Is Nothing Then Exit Sub
        ' Each click multiplies the zoom, so 100 becomes 110; a zoom-out then gives 99, not 100.
        CType(XPSHost.Child, myXPS).DocumentViewer1.Zoom *= 1.1
        XPSHost.Focus()
    End Sub

    Private Sub ZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOut.Click
        If XPSHost.Child Is Nothing Then Exit Sub
        CType(XPSHost.Child, myXPS).DocumentViewer1.Zoom *= 0.9
        XPSHost.Focus()
    End Sub

    Private Sub ZoomOnePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOnePage.Click
        If XPSHost.Child Is Nothing Then Exit Sub
        CType(XPSHost.Child, myXPS).DocumentViewer1.FitToMaxPagesAcross(1)
        XPSHost.Focus()
    End Sub

    Private Sub ZoomTwoPages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomTwoPages.Click
        If XPSHost.Child Is Nothing Then Exit Sub
        CType(XPSHost.Child, myXPS).DocumentViewer1.FitToMaxPagesAcross(2)
        XPSHost.Focus()
    End Sub

    Private Sub XPSReader_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' With no document yet, the guard in ZoomOnePage_Click makes this do nothing.
        ZoomOnePage_Click(sender, e)
    End Sub

    Private Sub XPSReader_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' In full-form mode the toggle takes its restore branch, so any resize restores the
        ' initial bounds and leaves full-form mode.
        If IsInFullFormMode Then
            FullForm_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the click handlers, this has no guard for an empty host.
    ''' </summary>
    Public Sub ZoomToOnePage()
        CType(XPSHost.Child, myXPS).DocumentViewer1.FitToMaxPagesAcross(1)
    End Sub

    Private Sub Test_Click(sender As System.Object, e As System.EventArgs)
        CType(XPSHost.Child, myXPS).DocumentViewer1.ShowPageBorders = False
        XPSHost.Focus()
    End Sub

    Private Function IsUsagePasswordOk() As Boolean
        ' LoadDocument works only when UsagePassword equals this fixed string.
        Dim ZePassword As String = "00105105400100104<5<:04Z4<51049"
        If UsagePassword = ZePassword Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub FullForm_Click(sender As System.Object, e As System.EventArgs) Handles FullForm.Click
        ' Detached so that the size changes made by the resizer below do not re-enter this method
        ' through XPSReader_Resize; it is attached again at the end.
        RemoveHandler MyBase.Resize, AddressOf XPSReader_Resize
        If Not IsInFullFormMode Then
            Me.BringToFront()
            ' Entering full-form mode moves the control to the form's corner and sizes it to the
            ' form size captured by SetInitSizes.
            myResizer.ChangeControlPosition(Me.Name, 0, 0, Nothing)
            myResizer.ChangeControlSize(Me.Name, InitialFormWidth, InitialFormHeight, Nothing)
        Else
            myResizer.ChangeControlPosition(Me.Name, InitialLeft, InitialTop, Nothing)
            myResizer.ChangeControlSize(Me.Name, InitialWidth, InitialHeight, Nothing)
        End If
        ' Lays out using the size the resizer has just applied.
        SetupDocumentAndButtons(Me.Width, Me.Height)
        IsInFullFormMode = Not IsInFullFormMode

        If IsInFullFormMode Then
            ' The image shows the action the next click will take.
            myResizer.ChangeButtonImage(FullForm.Name, My.Resources.shrink, Me)
        Else
            myResizer.ChangeButtonImage(FullForm.Name, My.Resources.expand, Me)
        End If
        ' Fits one page across again for the new host size.
        ZoomOnePage_Click(sender, e)
        AddHandler MyBase.Resize, AddressOf XPSReader_Resize
    End Sub


End Class
