''' <summary>
''' Keeps a form's controls in proportion while the form is resized. LoadControls records the
''' form's client size and the place of every control on it, in panels, group boxes, tab pages and
''' user controls too; ResizeCurrentForm then scales each place by the form's new client size.
''' Controls created or moved through the members below take their place in those recorded units,
''' but for AddControlToResizeableForm, which takes the designer's units. The form can't be made
''' smaller than MinimumSizePercent of its size at LoadControls.
''' ThreadSafeControls sets properties of the form's controls from any thread.
''' </summary>
Public Class FormResizer
    Public ThreadSafeControls As frmThreadSafeControlOperations

    Private myForm As Form
    Private SuppressResize As Boolean
    Private MinimumSizePercent As Integer
    Private InitialClientSize As Size
    Private ControlsBounds As New Dictionary(Of Control, Rectangle)
    ' The form's AutoScaleDimensions as its designer wrote them: when InitializeComponent ends, the
    ' form scales its controls by CurrentAutoScaleDimensions against them and then forgets them. A
    ' resizer made before InitializeComponent reads them when InitializeComponent sizes the form.
    Private DesignAutoScaleDimensions As SizeF

    Public Sub New(ByVal FormToResize As Form, ByVal MinimumSizePercent As Integer, ByVal LoadControlsNow As Boolean)
        Me.New(FormToResize, False, MinimumSizePercent, LoadControlsNow)
    End Sub

    ''' <summary>
    ''' SuppressResize keeps ResizeCurrentForm idle until LoadControls has run.
    ''' </summary>
    Public Sub New(ByVal FormToResize As Form, ByVal SuppressResize As Boolean, ByVal MinimumSizePercent As Integer, ByVal LoadControlsNow As Boolean)
        myForm = FormToResize
        ThreadSafeControls = New frmThreadSafeControlOperations(FormToResize)
        Me.SuppressResize = SuppressResize
        Me.MinimumSizePercent = MinimumSizePercent
        AddHandler myForm.SizeChanged, AddressOf FormSizeChanged
        If LoadControlsNow Then LoadControls()
    End Sub

    Private Sub FormSizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        If myForm.AutoScaleDimensions.IsEmpty Then Exit Sub
        DesignAutoScaleDimensions = myForm.AutoScaleDimensions
        RemoveHandler myForm.SizeChanged, AddressOf FormSizeChanged
    End Sub

    Public Sub LoadControls()
        InitialClientSize = myForm.ClientSize
        ControlsBounds.Clear()
        LoadContainer(myForm)
        myForm.MinimumSize = New Size(myForm.Width * MinimumSizePercent \ 100, myForm.Height * MinimumSizePercent \ 100)
        SuppressResize = False
    End Sub

    Private Sub LoadContainer(ByVal Container As Control)
        For Each c As Control In Container.Controls
            ' A tab control places its pages, and a docked control is placed by its container.
            If Not TypeOf Container Is TabControl AndAlso c.Dock = DockStyle.None Then
                ControlsBounds(c) = c.Bounds
            End If
            If TypeOf c Is Panel OrElse TypeOf c Is GroupBox OrElse TypeOf c Is TabControl OrElse TypeOf c Is UserControl Then
                LoadContainer(c)
            End If
        Next
    End Sub

    Public Sub ResizeCurrentForm()
        If SuppressResize OrElse InitialClientSize.IsEmpty OrElse myForm.WindowState = FormWindowState.Minimized Then Exit Sub
        ' A control's own Resize handler may move it through this resizer meanwhile.
        For Each c As Control In ControlsBounds.Keys.ToList()
            If ControlsBounds.ContainsKey(c) Then PlaceControl(c)
        Next
    End Sub

    Private Sub PlaceControl(ByVal c As Control)
        Dim b As Rectangle = ControlsBounds(c)
        Dim ScaleX As Double = 1, ScaleY As Double = 1
        Dim Scroll As Point = Point.Empty

        If InitialClientSize.Width > 0 AndAlso InitialClientSize.Height > 0 Then
            ScaleX = myForm.ClientSize.Width / InitialClientSize.Width
            ScaleY = myForm.ClientSize.Height / InitialClientSize.Height
        End If
        ' In a scrolled container the place is counted from the top of its content.
        If TypeOf c.Parent Is ScrollableControl Then Scroll = CType(c.Parent, ScrollableControl).AutoScrollPosition
        c.SetBounds(CInt(b.X * ScaleX) + Scroll.X, CInt(b.Y * ScaleY) + Scroll.Y, CInt(b.Width * ScaleX), CInt(b.Height * ScaleY))
    End Sub

    ''' <summary>
    ''' Container is a control, the name of one, or Nothing for the whole form.
    ''' </summary>
    Private Function FindControl(ByVal ControlName As String, ByVal Container As Object) As Control
        Dim Found() As Control
        If TypeOf Container Is String Then Container = FindControl(Container, Nothing)
        If Container Is Nothing Then Container = myForm
        Found = CType(Container, Control).Controls.Find(ControlName, True)
        If Found.Length > 0 Then Return Found(0)
        Return Nothing
    End Function

    Private Sub AddControl(ByVal NewControl As Control, ByVal Container As Control, ByVal lTop As Integer, ByVal lLeft As Integer, ByVal lWidth As Integer, ByVal lHeight As Integer)
        If Container Is Nothing Then Container = myForm
        Container.Controls.Add(NewControl)
        ControlsBounds(NewControl) = New Rectangle(lLeft, lTop, lWidth, lHeight)
        PlaceControl(NewControl)
    End Sub

    Public Sub SetBackgroundImage(ByVal BackgroundImage As Image)
        myForm.BackgroundImage = BackgroundImage
        myForm.BackgroundImageLayout = ImageLayout.Stretch
    End Sub

    ''' <summary>
    ''' An image of the form's client size in one colour, the form's back colour when no brush is given.
    ''' </summary>
    Public Function CreateBlankBackground(Optional ByVal FillBrush As Brush = Nothing) As Image
        Dim Background As New Bitmap(Math.Max(1, myForm.ClientSize.Width), Math.Max(1, myForm.ClientSize.Height))
        Using g As Graphics = Graphics.FromImage(Background), FormBrush As New SolidBrush(myForm.BackColor)
            g.FillRectangle(If(FillBrush, FormBrush), 0, 0, Background.Width, Background.Height)
        End Using
        Return Background
    End Function

    ''' <summary>
    ''' Puts NewControl on the form under ControlName at a place in the designer's units, and places
    ''' it and the controls inside it as the form's designer controls: scaled as the form scaled them
    ''' from the designer's units, then by the form's size.
    ''' </summary>
    Public Sub AddControlToResizeableForm(ByVal NewControl As Control, ByVal ControlName As String, ByVal lTop As Integer, ByVal lLeft As Integer, ByVal lWidth As Integer, ByVal lHeight As Integer)
        Dim Scale As New SizeF(1, 1)
        If Not DesignAutoScaleDimensions.IsEmpty Then Scale = New SizeF(myForm.CurrentAutoScaleDimensions.Width / DesignAutoScaleDimensions.Width, myForm.CurrentAutoScaleDimensions.Height / DesignAutoScaleDimensions.Height)
        NewControl.Name = ControlName
        myForm.Controls.Add(NewControl)
        ControlsBounds(NewControl) = New Rectangle(lLeft, lTop, lWidth, lHeight)
        LoadContainer(NewControl)
        For Each c As Control In ControlsBounds.Keys.Where(Function(k) k Is NewControl OrElse NewControl.Contains(k)).ToList()
            Dim b As Rectangle = ControlsBounds(c)
            ControlsBounds(c) = New Rectangle(CInt(b.X * Scale.Width), CInt(b.Y * Scale.Height), CInt(b.Width * Scale.Width), CInt(b.Height * Scale.Height))
            PlaceControl(c)
        Next
    End Sub

    ''' <summary>
    ''' Forgets the control and the controls inside it; the caller removes it from the form.
    ''' </summary>
    Public Sub UnloadContainerControl(ByVal ControlName As String)
        Dim ContainerControl As Control = FindControl(ControlName, Nothing)
        If ContainerControl Is Nothing Then Exit Sub
        For Each c As Control In ControlsBounds.Keys.ToList()
            If c Is ContainerControl OrElse ContainerControl.Contains(c) Then ControlsBounds.Remove(c)
        Next
    End Sub

    ''' <summary>
    ''' Forgets the control; the caller removes it from its container.
    ''' </summary>
    Public Sub UnLoadControl(ByVal ControlName As String, ByVal Container As Object)
        Dim c As Control = FindControl(ControlName, Container)
        If c IsNot Nothing Then ControlsBounds.Remove(c)
    End Sub

    Public Sub ChangeControlPosition(ByVal ControlName As String, ByVal lLeft As Integer, ByVal lTop As Integer, Optional ByVal Container As Object = Nothing)
        Dim c As Control = FindControl(ControlName, Container)
        Dim b As Rectangle = If(ControlsBounds.ContainsKey(c), ControlsBounds(c), c.Bounds)
        ControlsBounds(c) = New Rectangle(lLeft, lTop, b.Width, b.Height)
        PlaceControl(c)
    End Sub

    Public Sub ChangeControlSize(ByVal ControlName As String, ByVal lWidth As Integer, ByVal lHeight As Integer, Optional ByVal Container As Object = Nothing)
        Dim c As Control = FindControl(ControlName, Container)
        Dim b As Rectangle = If(ControlsBounds.ContainsKey(c), ControlsBounds(c), c.Bounds)
        ControlsBounds(c) = New Rectangle(b.X, b.Y, lWidth, lHeight)
        PlaceControl(c)
    End Sub

    Public Sub ChangeButtonImage(ByVal ControlName As String, ByVal NewImage As Image, ByVal Container As Object)
        SetControlImage(ControlName, NewImage, Container)
    End Sub

    Public Sub ChangeCheckBoxImage(ByVal ControlName As String, ByVal NewImage As Image, ByVal Container As Object)
        SetControlImage(ControlName, NewImage, Container)
    End Sub

    Public Sub ChangePictureBoxImage(ByVal ControlName As String, ByVal NewImage As Image, ByVal Container As Object)
        SetControlImage(ControlName, NewImage, Container)
    End Sub

    Private Sub SetControlImage(ByVal ControlName As String, ByVal NewImage As Image, ByVal Container As Object)
        Dim c As Object = FindControl(ControlName, Container)
        If c IsNot Nothing Then c.Image = NewImage
    End Sub

    Public Function CreateTextBox(ByVal lName As String, ByVal lText As String, ByVal lTop As Integer, ByVal lLeft As Integer, ByVal lWidth As Integer, ByVal lHeight As Integer, ByVal lTextAlign As HorizontalAlignment, ByVal lMultiLine As Boolean, ByVal lBackColor As Color, ByVal lForeColor As Color, ByVal lFontName As String, ByVal lFontSize As Single, ByVal lFontStyle As FontStyle, ByVal Container As Control, Optional ByVal MakeVisible As Boolean = True) As DoubleBufferedTextBox
        Dim myTextBox As DoubleBufferedTextBox = FormTools.CreateTextBox(lName, lText, lTop, lLeft, lWidth, lHeight, lTextAlign, lMultiLine, lBackColor, lForeColor, lFontName, lFontSize, lFontStyle, MakeVisible)
        If myTextBox IsNot Nothing Then AddControl(myTextBox, Container, lTop, lLeft, lWidth, lHeight)
        Return myTextBox
    End Function

    Public Function CreateLabel(ByVal lName As String, ByVal lText As String, ByVal lTop As Integer, ByVal lLeft As Integer, ByVal lWidth As Integer, ByVal lHeight As Integer, ByVal lTextAlign As ContentAlignment, ByVal lBackColor As Color, ByVal lForeColor As Color, ByVal lFontName As String, ByVal lFontSize As Single, ByVal lFontStyle As FontStyle, ByVal Container As Control, Optional ByVal lImage As Image = Nothing, Optional ByVal MakeVisible As Boolean = True) As DoubleBufferedLabel
        Dim myLabel As DoubleBufferedLabel = FormTools.CreateLabel(lName, lText, lTop, lLeft, lWidth, lHeight, lTextAlign, lBackColor, lForeColor, lFontName, lFontSize, lFontStyle, lImage, MakeVisible)
        AddControl(myLabel, Container, lTop, lLeft, lWidth, lHeight)
        Return myLabel
    End Function

    Public Function CreateCheckBox(ByVal lName As String, ByVal lText As String, ByVal lTop As Integer, ByVal lLeft As Integer, ByVal lWidth As Integer, ByVal lHeight As Integer, ByVal lBackColor As Color, ByVal lForeColor As Color, ByVal lFontName As String, ByVal lFontSize As Single, ByVal lFontStyle As FontStyle, ByVal Container As Control, Optional ByVal MakeVisible As Boolean = True) As CheckBox
        Return CreateControl(New CheckBox, lName, lText, lTop, lLeft, lWidth, lHeight, lBackColor, lForeColor, lFontName, lFontSize, lFontStyle, Container, MakeVisible)
    End Function

    Public Function CreateComboBox(ByVal lName As String, ByVal lText As String, ByVal lTop As Integer, ByVal lLeft As Integer, ByVal lWidth As Integer, ByVal lHeight As Integer, ByVal lBackColor As Color, ByVal lForeColor As Color, ByVal lFontName As String, ByVal lFontSize As Single, ByVal lFontStyle As FontStyle, ByVal Container As Control, Optional ByVal MakeVisible As Boolean = True) As ComboBox
        Return CreateControl(New ComboBox, lName, lText, lTop, lLeft, lWidth, lHeight, lBackColor, lForeColor, lFontName, lFontSize, lFontStyle, Container, MakeVisible)
    End Function

    Public Function CreateRadioButton(ByVal lName As String, ByVal lText As String, ByVal lTop As Integer, ByVal lLeft As Integer, ByVal lWidth As Integer, ByVal lHeight As Integer, ByVal lBackColor As Color, ByVal lForeColor As Color, ByVal lFontName As String, ByVal lFontSize As Single, ByVal lFontStyle As FontStyle, ByVal Container As Control, Optional ByVal MakeVisible As Boolean = True) As RadioButton
        Return CreateControl(New RadioButton, lName, lText, lTop, lLeft, lWidth, lHeight, lBackColor, lForeColor, lFontName, lFontSize, lFontStyle, Container, MakeVisible)
    End Function

    Private Function CreateControl(ByVal NewControl As Control, ByVal lName As String, ByVal lText As String, ByVal lTop As Integer, ByVal lLeft As Integer, ByVal lWidth As Integer, ByVal lHeight As Integer, ByVal lBackColor As Color, ByVal lForeColor As Color, ByVal lFontName As String, ByVal lFontSize As Single, ByVal lFontStyle As FontStyle, ByVal Container As Control, ByVal MakeVisible As Boolean) As Control
        NewControl.Name = lName
        NewControl.Text = lText
        NewControl.BackColor = lBackColor
        NewControl.ForeColor = lForeColor
        NewControl.Font = New Font(lFontName, lFontSize, lFontStyle)
        NewControl.Visible = MakeVisible
        AddControl(NewControl, Container, lTop, lLeft, lWidth, lHeight)
        Return NewControl
    End Function

    ''' <summary>
    ''' Note the order of the place: width, height, left, top.
    ''' </summary>
    Public Function CreatePictureBox(ByVal lName As String, ByVal lImage As Image, ByVal lWidth As Integer, ByVal lHeight As Integer, ByVal lLeft As Integer, ByVal lTop As Integer, ByVal lBackColor As Color, ByVal Container As Control) As DoubleBufferedPictureBox
        Dim myPictureBox As New DoubleBufferedPictureBox With {.Name = lName, .Image = lImage, .BackColor = lBackColor, .SizeMode = PictureBoxSizeMode.Zoom}
        AddControl(myPictureBox, Container, lTop, lLeft, lWidth, lHeight)
        Return myPictureBox
    End Function
End Class
