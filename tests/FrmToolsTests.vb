Imports System.Drawing
Imports frmTools

' Forms of the suite inherit BaseResizerForm and build their controls through myResizer; this one
' does the same.
Public Class ResizedTestForm
    Inherits BaseResizerForm

    Public ReadOnly Panel1 As New Panel With {.Name = "Panel1", .Bounds = New Rectangle(10, 20, 100, 50)}
    Public ReadOnly Button1 As New Button With {.Name = "Button1", .Bounds = New Rectangle(5, 5, 40, 20)}
    Public Box As DoubleBufferedTextBox

    Public Sub New()
        MyBase.New(50, False, False)
        ClientSize = New Size(400, 200)
        Panel1.Controls.Add(Button1)
        Controls.Add(Panel1)
        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Brushes.Beige))
        myResizer.LoadControls()
        Box = myResizer.CreateTextBox("Box", "x", 10, 50, 40, 20, HorizontalAlignment.Left, True, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Panel1, True)
    End Sub

    Public Sub MoveButton(Left As Integer, Top As Integer)
        myResizer.ChangeControlPosition("Button1", Left, Top, Panel1)
    End Sub
End Class

Public Class FrmToolsTests
    Private Shared Sub PumpUntil(Done As Func(Of Boolean), Seconds As Integer)
        Dim sw = Stopwatch.StartNew()
        While Not Done() AndAlso sw.Elapsed.TotalSeconds < Seconds
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    <Fact>
    Public Sub ResizerScalesLoadedAndCreatedControlsWithTheForm()
        Using f As New ResizedTestForm()
            Assert.Same(f.Panel1, f.Box.Parent)
            Assert.Equal(New Rectangle(50, 10, 40, 20), f.Box.Bounds)
            Assert.Equal(New Size(f.Width \ 2, f.Height \ 2), f.MinimumSize)

            f.ClientSize = New Size(800, 400)
            Assert.Equal(New Rectangle(20, 40, 200, 100), f.Panel1.Bounds)
            Assert.Equal(New Rectangle(10, 10, 80, 40), f.Button1.Bounds)
            Assert.Equal(New Rectangle(100, 20, 80, 40), f.Box.Bounds)

            ' A move is given in design units and lands scaled.
            f.MoveButton(30, 1)
            Assert.Equal(New Point(60, 2), f.Button1.Location)
            f.ClientSize = New Size(400, 200)
            Assert.Equal(New Rectangle(30, 1, 40, 20), f.Button1.Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub ProgressFormRaisesItsEndAndClosesWhenTheMainBarIsFull()
        Dim Ended As Boolean = False
        Dim f As New ProgressForm("Progress", "working", 3)
        AddHandler f.MainProgressBarEnded, Sub() Ended = True
        PumpUntil(Function() f.Visible, 5)
        For i = 1 To 5
            f.IncMainProgressBar()
        Next
        PumpUntil(Function() f.IsDisposed, 10)
        Assert.True(Ended)
        Assert.True(f.IsDisposed, "the progress form did not close")
    End Sub

    <Fact>
    Public Sub WaitFormTakesItsTextFromAnotherThreadAndClosesAfterItsTime()
        Dim f As New WaitForm("wait", 1)
        f.Show()
        f.SetProgress(150)
        Assert.Equal(100, f.GetProgress())
        Dim t As New Threading.Thread(Sub() f.ChangeLabelText("done"))
        t.Start()
        PumpUntil(Function() Not t.IsAlive, 5)
        Assert.Equal("done", f.LabelText.Text)
        PumpUntil(Function() f.IsDisposed, 10)
        Assert.True(f.IsDisposed, "the wait form stayed open past its time")
    End Sub

    <Fact>
    Public Sub MyMsgBoxClosesByItselfAfterItsSeconds()
        Dim sw = Stopwatch.StartNew()
        Using box As New MyMsgBox("Title", "<html>message</html>", True, 1)
            Dim safety As New Threading.Timer(Sub(s) box.BeginInvoke(New MethodInvoker(AddressOf box.Close)), Nothing, 15000, Threading.Timeout.Infinite)
            box.ShowDialog()
            safety.Dispose()
            Assert.Equal("Title", box.Text)
            Assert.True(box.TopMost)
        End Using
        Assert.InRange(sw.Elapsed.TotalSeconds, 0.9, 10)
    End Sub
End Class
