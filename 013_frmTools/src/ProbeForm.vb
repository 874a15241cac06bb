''' <summary>
''' Shows the screen working-area size, the form's outer and client sizes, and the horizontal DPI in
''' message boxes during construction and load. On every paint it writes text box positions and
''' heights, plus the form size, into the text boxes.
''' </summary>
Public Class ProbeForm


    Sub New()
        MyBase.New(50, False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        myResizer.LoadControls()

        MsgBox(My.Computer.Screen.WorkingArea.Width & " x " & My.Computer.Screen.WorkingArea.Height)

    End Sub

    Private Sub ProbeForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        MsgBox(Me.Width & " xx " & Me.Height)
        MsgBox(Me.ClientSize.Width & " xxx " & Me.ClientSize.Height)
        Dim xDpi As Integer
        Using dpiGraphics As Graphics = Me.CreateGraphics()
            ' Fix truncates toward zero before conversion, so a DpiX of 120.5 gives 120.
            xDpi = CInt(Fix(dpiGraphics.DpiX))
        End Using
        MsgBox("Screen DPI : " & xDpi)


    End Sub

    Private Sub ProbeForm_Paint(sender As Object, e As EventArgs) Handles MyBase.Paint

        Dim RedPen As New Pen(Color.Red)

        Dim graphics As Graphics

        graphics = Me.CreateGraphics()

        ' Each text shows a left edge and a height joined by a comma, for example "12,20".
        TextBox1.Text = TextBox1.Left & "," & TextBox1.Height
        TextBox2.Text = TextBox2.Left & "," & TextBox2.Height

        TextBox3.Text = "Form : " & Me.Width & "x" & Me.Height
        TextBox4.Text = TextBox3.Left & "," & TextBox3.Height

        RedPen.Dispose()
        graphics.Dispose()


    End Sub
End Class
