' Lays out a grid of clickable pictures, each with a title label beneath, inside this control,
' using a FormResizer to create the controls and change their images. Callers fill the list
' through AddIcon, call SetInitSizes, assign the owning resizer and then call InitControl.
' InitControl takes its column and row counts from one of three layout modes that exclude each
' other, then places each icon in list order. A click on a picture or its label stores that icon's
' ID and raises IconClicked, and hovering over a picture swaps in its hover image.
Imports frmTools
Public Class IconsList

    Protected Friend myResizer As FormResizer 'this is the formresizer that owns this control
    Protected Friend InitialHeight As Integer
    Protected Friend InitialWidth As Integer

    ''' <summary>
    ''' Holds -1 until the first click, then the ID of the last clicked picture or label, read
    ''' through SelectedIconID.
    ''' </summary>
    Protected Friend SelectedID As Integer = -1

    Protected Friend IconsHSpacing As Integer
    Protected Friend IconsVSpacing As Integer
    Protected Friend TitleVSpacing As Integer
    Protected Friend TitleFont_ As Font
    Protected Friend TitleHeight_ As Integer
    Protected Friend TitleColor_ As Color
    Protected Friend IconsW As Integer
    Protected Friend IconsH As Integer
    Protected Friend HMargin As Integer
    Protected Friend VMargin As Integer

    Protected Friend AutoArrange As Boolean

    Protected Friend AutoArrangeHorizontalAlign_ As Boolean

    Protected Friend FixRows As Integer
    Protected Friend FixCols As Integer

    ''' <summary>
    ''' Each control is named with this prefix plus the icon's position in the list. UpdateIconTitle
    ''' finds a label again by that same name, so the prefix and the numbering must stay in step.
    ''' </summary>
    Protected Friend IconsNamePattern As String = "IconsList_Icon_"
    Protected Friend LabelsNamePattern As String = "IconsList_Label_"


    Public Property AutoArrangeHorizontalAlign() As Boolean
        Get
            Return AutoArrangeHorizontalAlign_
        End Get
        Set(ByVal value As Boolean)
            AutoArrangeHorizontalAlign_ = value
        End Set
    End Property

    Public Property TitleColor() As Color
        Get
            Return TitleColor_
        End Get
        Set(ByVal value As Color)
            TitleColor_ = value
        End Set
    End Property

    Public Property IconsHorizontalSpacing() As Integer
        Get
            Return IconsHSpacing
        End Get
        Set(ByVal value As Integer)
            IconsHSpacing = value
        End Set
    End Property

    Public Property IconsVerticalSpacing() As Integer
        Get
            Return IconsVSpacing
        End Get
        Set(ByVal value As Integer)
            IconsVSpacing = value
        End Set
    End Property

    Public Property TitleVerticalSpacing() As Integer
        Get
            Return TitleVSpacing
        End Get
        Set(ByVal value As Integer)
            TitleVSpacing = value
        End Set
    End Property

    Public Property TitleFont() As Font
        Get
            Return TitleFont_
        End Get
        Set(ByVal value As Font)
            TitleFont_ = value
        End Set
    End Property

    Public Property TitleHeight() As Integer
        Get
            Return TitleHeight_
        End Get
        Set(ByVal value As Integer)
            TitleHeight_ = value
        End Set
    End Property

    Public Property IconsWidth() As Integer
        Get
            Return IconsW
        End Get
        Set(ByVal value As Integer)
            IconsW = value
        End Set
    End Property

    Public Property IconsHeight() As Integer
        Get
            Return IconsH
        End Get
        Set(ByVal value As Integer)
            IconsH = value
        End Set
    End Property

    ''' <summary>
    ''' Declared without As, so it returns Object. IconClicked carries no arguments, so subscribers
    ''' read the clicked ID from here.
    ''' </summary>
    ReadOnly Property SelectedIconID()
        Get
            Return SelectedID
        End Get
    End Property

    Public Property OwnedToFormResizer() As FormResizer
        Get
            Return myResizer
        End Get
        Set(ByVal value As FormResizer)
            myResizer = value
        End Set
    End Property

    Public Property IconsRows() As Integer
        Get
            Return (FixRows)
        End Get
        Set(ByVal value As Integer)
            FixRows = value
            ' Setting a fixed row count turns off the other two layout modes, so the last mode set
            ' wins. Passing -1 leaves the other modes as they were.
            If FixRows <> -1 Then
                FixCols = -1
                AutoArrange = False
            End If
        End Set
    End Property

    Public Property IconsColumns() As Integer
        Get
            Return (FixCols)
        End Get
        Set(ByVal value As Integer)
            FixCols = value
            ' Mirrors IconsRows: a fixed column count clears the row count and auto-arrange.
            If FixCols <> -1 Then
                FixRows = -1
                AutoArrange = False
            End If
        End Set
    End Property

    Public Property AutoArrangeIcons() As Boolean
        Get
            Return AutoArrange
        End Get
        Set(ByVal value As Boolean)
            ' Resets both fixed counts whatever the value. Setting False therefore leaves no
            ' layout mode, and InitControl then places no icons because both loop bounds stay at
            ' -1.
            AutoArrange = value
            FixRows = -1
            FixCols = -1

        End Set
    End Property

    Public Property HorizontalMargin() As Integer
        Get
            Return HMargin
        End Get
        Set(ByVal value As Integer)
            HMargin = value
        End Set
    End Property

    Public Property VerticalMargin() As Integer
        Get
            Return VMargin
        End Get
        Set(ByVal value As Integer)
            VMargin = value
        End Set
    End Property


    ''' <summary>
    ''' The order of this list is the order of placement. Each item's index becomes the suffix in
    ''' its controls' names.
    ''' </summary>
    Public a As List(Of IconForList) 'this list will contain all icons that will be shown
    '(this list will be filled by the user setting the AddIcons procedure

    Public Event IconClicked()
    Public Sub New()

        InitializeComponent()
        a = New List(Of IconForList)
    End Sub

    'use this procedure to add a new icon (object IconForList) to the list of icons to be displayed by this control
    Public Sub AddIcon(ByVal newIcon As IconForList)

        a.Add(newIcon)

    End Sub

    'to be called in formload
    Public Sub SetInitSizes()
        ' InitControl lays out against these saved sizes rather than the current ones, so this
        ' must run before it.
        InitialHeight = Me.Height
        InitialWidth = Me.Width
    End Sub
    ''' <summary>
    ''' Needs myResizer assigned, because every picture and label is created through it. It does
    ''' nothing when the list is empty.
    ''' </summary>
    Public Sub InitControl()
        If (Not a Is Nothing) Then
            If a.Count > 0 Then
                Dim ControlTop, ControlLeft As Integer
                Dim i, j As Integer
                Dim RowsInPanel, ColsInPanel As Integer
                ColsInPanel = -1
                RowsInPanel = -1


                If (AutoArrange = True) Then
                    ' Counts the columns that fit in the saved width. For example, width 500,
                    ' margin 10, spacing 20 and icon width 80 give (500-20+20)/100 = 5, so 5
                    ' columns.
                    ColsInPanel = Math.Truncate((InitialWidth - HMargin * 2 + IconsHSpacing) / (IconsW + IconsHSpacing))
                    ' Rounds up to whole rows. For example, 12 icons in 5 columns give
                    ' Truncate(2.4) = 2, and the remainder of 2 adds a third row.
                    RowsInPanel = Math.Truncate((a.Count) / ColsInPanel)
                    If a.Count Mod ColsInPanel <> 0 Then
                        RowsInPanel = RowsInPanel + 1
                    End If
                ElseIf FixCols <> -1 Then
                    ColsInPanel = FixCols
                    RowsInPanel = Math.Truncate(a.Count / ColsInPanel)
                    If a.Count Mod ColsInPanel <> 0 Then
                        RowsInPanel = RowsInPanel + 1
                    End If

                ElseIf FixRows <> -1 Then
                    RowsInPanel = FixRows
                    ' Rounds up the same way for columns. For example, 7 icons over 3 fixed rows
                    ' give 2, and the remainder adds one, so 3 columns.
                    ColsInPanel = Math.Truncate(a.Count / RowsInPanel)
                    If a.Count Mod RowsInPanel <> 0 Then
                        ColsInPanel = ColsInPanel + 1
                    End If
                End If

                Dim AreaWidth As Integer 'keeps the width of the horizontal area bearing all icons
                ' Counts margins on both sides but no spacing after the last column. With the
                ' numbers above this is 20 + 5*100 - 20 = 500.
                AreaWidth = HMargin * 2 + ColsInPanel * (IconsW + IconsHSpacing) - IconsHSpacing

                ControlTop = VMargin
                'calculating the AreaWidth before this loop, we manage not to calculate it for each repetition
                'now, calculate every control insert place

                If AutoArrangeHorizontalAlign_ = False Then
                    ControlLeft = HMargin
                Else
                    'this means we need to make the icons appear centered, so we need first to check the real necessary width
                    If a.Count < ColsInPanel Then
                        ' With fewer icons than one row, only their own width is centred. Centring
                        ' then starts each row at (500-500)/2 + 10 = 10 with the numbers above.
                        AreaWidth = HMargin * 2 + a.Count * (IconsW + IconsHSpacing) - IconsHSpacing
                    End If
                    'we now just use the center trick
                    ControlLeft = (InitialWidth - AreaWidth) / 2 + HMargin
                End If
                ' j walks the list across the whole grid. The j < a.Count check below leaves the
                ' trailing cells of the last row empty.
                j = 0

                For i = 1 To RowsInPanel
                    For k = 1 To ColsInPanel
                        If j < a.Count Then
                            Dim a_icon As DoubleBufferedPictureBox, a_label As DoubleBufferedLabel
                            Dim TitleTop As Integer, TitleLeft As Integer

                            'changed 28-sep-09
                            'We will now assume all icons have reduced size
                            '
                            a_icon = myResizer.CreatePictureBox(IconsNamePattern & j, a(j).NormalIcon, IconsW,
                                                              IconsH, ControlLeft, ControlTop, Color.Transparent, Me)

                            ' Kept as InitialImage so that OnMouseLeaveIcon can restore the normal
                            ' picture after a hover swap.
                            a_icon.InitialImage = a(j).NormalIcon

                            ' The Tag links the control back to its IconForList. The click and
                            ' hover handlers read ID and HoverIcon from it.
                            a_icon.Tag = a(j)
                            AddHandler a_icon.MouseClick, AddressOf OnIconClicked
                            AddHandler a_icon.MouseEnter, AddressOf OnMouseEnterIcon
                            AddHandler a_icon.MouseLeave, AddressOf OnMouseLeaveIcon
                            'we create the label that will hold the title
                            TitleTop = ControlTop + TitleVSpacing + IconsH
                            TitleLeft = ControlLeft
                            ' The label is half the horizontal spacing wider than the picture, so
                            ' titles can reach into the gap. It reuses the picture's index in its
                            ' name.
                            a_label = myResizer.CreateLabel(LabelsNamePattern & j, a(j).Title, TitleTop, TitleLeft,
                                                            IconsW + IconsHSpacing / 2, TitleHeight_,
                                                            ContentAlignment.MiddleCenter, Color.Transparent, TitleColor_,
                                                            TitleFont_.Name, TitleFont_.Size, TitleFont_.Style, Me,
                                                            Nothing, True)
                            a_label.Tag = a(j)
                            ' Labels share the click handler but not the hover handlers, so
                            ' hovering over a title does not swap the picture.
                            AddHandler a_label.MouseClick, AddressOf OnIconClicked

                            ControlLeft = ControlLeft + IconsW + IconsHSpacing

                            j = j + 1
                        End If
                    Next

                    ' Each row is as tall as the icon, the title gap, the title and the row
                    ' spacing. For example, 80 + 5 + 20 + 15 = 120 pixels per row.
                    ControlTop = ControlTop + IconsH + TitleVSpacing + TitleHeight_ + IconsVSpacing
                    If AutoArrangeHorizontalAlign_ = False Then
                        ControlLeft = HMargin
                    Else
                        ' Every row restarts at the same centred left edge, so a short last row
                        ' lines up with the left of the block. With width 500, margin 10 and three
                        ' icons 300 wide, (500-300)/2 + 10 = 110. The division is floating point
                        ' and is rounded when assigned to the Integer.
                        ControlLeft = (InitialWidth - AreaWidth) / 2 + HMargin
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pictures and labels both carry an IconForList in Tag, so either one can report the ID.
    ''' </summary>
    Private Sub OnIconClicked(ByVal sender As Object, ByVal e As EventArgs)
        'Called when the user clicks one icon
        SelectedID = CType(sender.tag, IconForList).ID
        RaiseEvent IconClicked()
    End Sub

    Private Sub IconsList_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles Me.Scroll
        Me.Refresh()
    End Sub

    Public Sub UpdateIconTitle(ByVal IconIndex As Integer, ByVal NewTitle As String)
        ' Indexes outside the list are ignored. The label is found by the name InitControl gave
        ' it, so this only works after InitControl has run.
        If IconIndex >= 0 And IconIndex < a.Count Then
            'therefore, the index is ok
            a(IconIndex).Title = NewTitle
            Me.Controls(LabelsNamePattern & IconIndex).Text = NewTitle
        End If
    End Sub
    Public Sub OnMouseEnterIcon(ByVal sender As Object, ByVal e As EventArgs)
        ' The picture and the hand cursor change only for icons that have a hover image.
        If (CType(sender.tag, IconForList).HoverIcon IsNot Nothing) Then
            myResizer.ChangePictureBoxImage(sender.name, CType(sender.tag, IconForList).HoverIcon, Me)
            Me.Cursor = Cursors.Hand
        End If
    End Sub
    Public Sub OnMouseLeaveIcon(ByVal sender As Object, ByVal e As EventArgs)
        ' Restores the image saved at creation whether or not it was swapped, and resets the
        ' cursor on every call.
        myResizer.ChangePictureBoxImage(sender.name, CType(sender, DoubleBufferedPictureBox).InitialImage, Me)
        Me.Cursor = Cursors.Default
    End Sub

End Class

''' <summary>
''' Data for one icon: ID is what a click reports, Title fills the label, and HoverIcon may be
''' Nothing to disable hover swapping.
''' </summary>
Public Class IconForList
    Public NormalIcon As Image
    Public HoverIcon As Image
    Public Title As String
    Public ID As Integer
    Public Sub New(ByVal ID As Integer, ByVal Title As String, ByVal NormalIcon As Image, ByVal HoverIcon As Image)
        Me.ID = ID
        Me.Title = Title
        Me.NormalIcon = NormalIcon
        Me.HoverIcon = HoverIcon
    End Sub
End Class
