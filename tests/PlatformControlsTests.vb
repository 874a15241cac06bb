Imports System.Drawing
Imports System.Reflection
Imports frmTools
Imports platformControls

' Set up as ProductDynamicSelector sets up its product icons.
Public Class IconsTestForm
    Inherits BaseResizerForm

    Public WithEvents Icons As New IconsList With {.Location = New Point(0, 10), .Size = New Size(600, 300),
        .AutoArrangeIcons = True, .AutoArrangeHorizontalAlign = True, .HorizontalMargin = 0, .VerticalMargin = 0,
        .IconsWidth = 100, .IconsHeight = 80, .IconsHorizontalSpacing = 20, .IconsVerticalSpacing = 20,
        .TitleFont = New Font("Arial", 10), .TitleHeight = 20, .TitleVerticalSpacing = 5, .TitleColor = Color.Black}
    Public Clicked As Integer = -1

    Public Sub New(Count As Integer)
        MyBase.New(50, False)
        ClientSize = New Size(600, 320)
        Controls.Add(Icons)
        myResizer.LoadControls()
        Icons.OwnedToFormResizer = myResizer
        For i = 1 To Count
            Icons.AddIcon(New IconForList(10 * i, "P" & i, New Bitmap(100, 80), New Bitmap(100, 80)))
        Next
        Icons.SetInitSizes()
        Icons.InitControl()
    End Sub

    Private Sub Icons_IconClicked() Handles Icons.IconClicked
        Clicked = CInt(Icons.SelectedIconID)
    End Sub
End Class

Public Class PlatformControlsTests
    <Fact>
    Public Sub IconsListLaysOutCentredIconsAndReportsTheClickedOne()
        Using f As New IconsTestForm(3)
            ' 3 icons of 100 with 20 between them are 340 wide, centred in 600.
            Dim icon0 = f.Icons.Controls("IconsList_Icon_0")
            Dim icon2 = f.Icons.Controls("IconsList_Icon_2")
            Dim label2 = f.Icons.Controls("IconsList_Label_2")
            Assert.Equal(New Rectangle(130, 0, 100, 80), icon0.Bounds)
            Assert.Equal(New Point(370, 0), icon2.Location)
            Assert.Equal(New Point(370, 85), label2.Location)
            Assert.Equal("P3", label2.Text)

            ' Hovering shows the hover image; leaving brings the normal one back.
            Dim pb = CType(icon0, DoubleBufferedPictureBox)
            Dim normal = pb.Image
            f.Icons.OnMouseEnterIcon(pb, EventArgs.Empty)
            Assert.Same(f.Icons.a(0).HoverIcon, pb.Image)
            f.Icons.OnMouseLeaveIcon(pb, EventArgs.Empty)
            Assert.Same(normal, pb.Image)

            ' A click on a title selects its icon.
            GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(label2, {New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
            Assert.Equal(30, f.Clicked)
        End Using
    End Sub
End Class
