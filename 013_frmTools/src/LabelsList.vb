''' <summary>
''' A user control that lays out one clickable label per LabelData entry, stacked from top to
''' bottom. RefreshLabelsList removes the labels it built before and creates new ones through
''' FormTools.CreateLabel, using the padding, size, colour, font and image values stored by the
''' properties. The property setters only store values, so changes to the layout and look take
''' effect at the next refresh. Each label shares the same hover, paint and click handlers: hovering
''' swaps the colours and sets the label's Tag to 1, and the paint handler then draws a translucent
''' overlay. A click parses the row index back out of the label's name, fills the ItemLastClicked
''' fields and raises LabelClicked.
''' </summary>
Public Class LabelsList
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Private ControlLoaded As Boolean
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Structure LabelData
        ''' <summary>
        ''' LabelID is reported back through ItemIDLastClicked on a click, and LabelName becomes the
        ''' label's text.
        ''' </summary>
        Public LabelID As Integer
        Public LabelName As String
    End Structure
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Private myLabelsArray As List(Of LabelData)
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Private TopPadding_ As Integer
    Private LeftPadding_ As Integer
    ''' <summary>
    ''' cWidth_ and cHeight_ size each label; cHeight_ is also part of the vertical step between
    ''' rows.
    ''' </summary>
    Private cWidth_ As Integer
    Private cHeight_ As Integer
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Private cAlign_ As ContentAlignment
    ''' <summary>
    ''' The plain fore and back colours are applied when a label is built and restored on mouse
    ''' leave, while the highlight pair is applied on mouse enter.
    ''' </summary>
    Private cBackColor_ As Color
    Private cForeColor_ As Color
    Private cHighlightForeColor_ As Color
    Private cHighlightBackColor_ As Color

    Private cFontName_ As String
    Private cFontSize_ As Integer
    Private cFontStyle_ As FontStyle
    Private cImage_ As Image
    Private cVisible_ As Boolean

    ''' <summary>
    ''' Used as the alpha of the overlay brush, so it must be between 0 and 255 or Color.FromArgb
    ''' throws when the label paints; only the R, G and B parts of the colour below are used.
    ''' </summary>
    Private cHighlightTransparency_ As Integer
    Private cHighlightTransparencyColor_ As Color

    ''' <summary>
    ''' The gap added below each label, converted to Double when rows are laid out.
    ''' </summary>
    Private VerticalSpace_ As String
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public ItemLastClicked As Integer
    Public ItemIDLastClicked As Integer
    Public ItemNameLastClicked As String
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Private ItemSelected As Integer
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Event LabelClicked()
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Property TopPadding As Integer
        Get
            Return TopPadding_
        End Get
        Set(ByVal value As Integer)
            TopPadding_ = value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Property LeftPadding As Integer
        Get
            Return LeftPadding_
        End Get
        Set(ByVal value As Integer)
            LeftPadding_ = value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Property cWidth As Integer
        Get
            Return cWidth_
        End Get
        Set(ByVal value As Integer)
            cWidth_ = value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Property cHeight As Integer
        Get
            Return cHeight_
        End Get
        Set(ByVal value As Integer)
            cHeight_ = value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Property cAlign As ContentAlignment
        Get
            Return cAlign_
        End Get
        Set(ByVal value As ContentAlignment)
            cAlign_ = value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Property cBackColor As Color
        Get
            Return cBackColor_
        End Get
        Set(ByVal value As Color)
            cBackColor_ = value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Property cForeColor As Color
        Get
            Return cForeColor_
        End Get
        Set(ByVal value As Color)
            cForeColor_ = value
        End Set
    End Property

    Public Property cHighlightForeColor As Color
        Get
            Return cHighlightForeColor_
        End Get
        Set(ByVal value As Color)
            cHighlightForeColor_ = value
        End Set
    End Property

    Public Property cHighlightBackColor As Color
        Get
            Return cHighlightBackColor_
        End Get
        Set(ByVal value As Color)
            cHighlightBackColor_ = value
        End Set
    End Property

    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Property cFontName As String
        Get
            Return cFontName_
        End Get
        Set(ByVal value As String)
            cFontName_ = value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Property cFontSize As Integer
        Get
            Return cFontSize_
        End Get
        Set(ByVal value As Integer)
            cFontSize_ = value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Property cFontStyle As FontStyle
        Get
            Return cFontStyle_
        End Get
        Set(ByVal value As FontStyle)
            cFontStyle_ = value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Property cImage As Image
        Get
            Return cImage_
        End Get
        Set(ByVal value As Image)
            cImage_ = value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Property cVisible As Boolean
        Get
            Return cVisible_
        End Get
        Set(ByVal value As Boolean)
            cVisible_ = value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Property cHighlightTransparency As Integer
        Get
            Return cHighlightTransparency_
        End Get
        Set(ByVal value As Integer)
            cHighlightTransparency_ = value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Property cHighlightTransparencyColor As Color
        Get
            Return cHighlightTransparencyColor_
        End Get
        Set(ByVal value As Color)
            cHighlightTransparencyColor_ = value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Property VerticalSpace As Integer
        Get
            Return VerticalSpace_
        End Get
        Set(ByVal value As Integer)
            VerticalSpace_ = value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Property LabelsArray As List(Of LabelData)
        Get
            Return myLabelsArray
        End Get
        Set(ByVal value As List(Of LabelData))
            myLabelsArray = value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        ControlLoaded = False
        ' -1 and an empty name mean that nothing has been clicked yet.
        ItemLastClicked = -1
        ItemIDLastClicked = -1
        ItemNameLastClicked = ""
        ItemSelected = -1
    End Sub

    Private Sub LabelsList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Kept false during this refresh, which removes any labels built before Load. It is set
        ' afterwards so the hover and paint handlers act only once the labels are built.
        ControlLoaded = False
        RefreshLabelsList()
        ControlLoaded = True
    End Sub
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub RefreshLabelsList()
        ' Top is the running y position and advances by one row step for each label that gets
        ' added.
        Dim Top As Integer
        Top = Me.TopPadding
        '--------------------------------------------------------------------------------------------------------------------------------------------
        If Me.Controls.Count > 0 Then
            '--------------------------------------------------------------------------------------------------------------------------------------
            Dim ControlToBeRemoved As List(Of Control)
            ' The matching controls are collected first and removed afterwards, because removing
            ' them from Me.Controls during the For Each would change the collection under the
            ' loop.
            ControlToBeRemoved = New List(Of Control)
            For Each ctrl As Control In Me.Controls()
                ' Only the generated labels carry the "LabelList" prefix, so any other child
                ' controls survive a refresh.
                If ctrl.Name.StartsWith("LabelList") Then
                    ControlToBeRemoved.Add(ctrl)
                End If
            Next
            For i As Integer = 0 To ControlToBeRemoved.Count - 1
                Me.Controls.Remove(ControlToBeRemoved(i))
                ControlToBeRemoved(i).Dispose()
            Next
            ControlToBeRemoved.Clear()
            ControlToBeRemoved = Nothing
        End If
        '--------------------------------------------------------------------------------------------------------------------------------------
        Dim NewControl As Control
        ' With no list, the old labels are still removed, which leaves the control empty.
        If Me.myLabelsArray IsNot Nothing Then
            For i = 0 To Me.myLabelsArray.Count - 1
                ' Each name is the prefix plus the list index (for example "LabelList3" for the
                ' fourth entry); OnClickLabel parses the index back from it, and the removal
                ' filter above relies on the same prefix.
                NewControl = FormTools.CreateLabel("LabelList" & CStr(i), Me.myLabelsArray(i).LabelName,
                                                   Top, Me.LeftPadding_,
                                                   Me.cWidth_, Me.cHeight_,
                                                   Me.cAlign_, Me.cBackColor_, Me.cForeColor_,
                                                   Me.cFontName_, Me.cFontSize_, Me.cFontStyle_,
                                                   Me.cImage_, Me.cVisible_)
                ' If CreateLabel returns Nothing, that entry gets no label and Top does not
                ' advance; the names of the later labels still use their own list index.
                If NewControl IsNot Nothing Then
                    '------------------------------------------------------------------------------------------------------------------
                    NewControl.Tag = -1
                    Me.Controls.Add(NewControl)
                    ' All labels share these handlers and tell themselves apart through sender.
                    AddHandler NewControl.MouseEnter, AddressOf Me.OnMouseEnterLabel
                    AddHandler NewControl.MouseLeave, AddressOf Me.OnMouseLeaveLabel
                    AddHandler NewControl.Paint, AddressOf Me.OnPaintLabel
                    AddHandler NewControl.MouseClick, AddressOf Me.OnClickLabel
                    '------------------------------------------------------------------------------------------------------------------
                    Top = CInt(Top + (cHeight_ + CType(VerticalSpace_, Double)))
                End If
            Next
        End If
    End Sub
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub OnClickLabel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim SearchString As String
        SearchString = sender.name
        ' Skips the 9 characters of "LabelList" to get the index, so "LabelList12" gives "12",
        ' which is converted to Integer on assignment.
        ItemLastClicked = SearchString.Substring(9, sender.name.length - 9)
        ' The parsed index is used directly on the current list, so the entry is only the one that
        ' was shown if the list hasn't changed since the last refresh.
        ItemIDLastClicked = myLabelsArray.Item(ItemLastClicked).LabelID
        ItemNameLastClicked = myLabelsArray.Item(ItemLastClicked).LabelName
        RaiseEvent LabelClicked()
    End Sub
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub OnPaintLabel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Nothing is drawn until Load has finished building the labels.
        If ControlLoaded Then
            ' Only a label with Tag = 1 gets the overlay; Tag values of -1 and 0 leave the label's
            ' own painting unchanged.
            If sender.tag = 1 Then
                Dim rec As Rectangle
                rec = New Rectangle(0, 0, sender.Width, sender.Height)
                ' The alpha comes from cHighlightTransparency_ and the RGB from
                ' cHighlightTransparencyColor_; for example, 80 with blue paints a faint blue wash
                ' over the label after its own text is drawn, and Using frees the brush on each
                ' paint.
                Using HighlightBrush As New SolidBrush(Color.FromArgb(Me.cHighlightTransparency_,
                                                                       Me.cHighlightTransparencyColor_.R,
                                                                       Me.cHighlightTransparencyColor_.G,
                                                                       Me.cHighlightTransparencyColor_.B))
                    e.Graphics.FillRectangle(HighlightBrush, rec)
                End Using
            End If
        End If
    End Sub
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub OnMouseEnterLabel(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '-------------------------------------------------------------------------------------------------------------------------------------------
        If ControlLoaded Then
            '-------------------------------------------------------------------------------------------------------------------------------------------
            sender.forecolor = cHighlightForeColor
            ' The cursor is set on the list control itself; child labels that keep the default
            ' cursor show it as well.
            sender.backcolor = cHighlightBackColor
            Me.Cursor = Cursors.Hand
            ' Setting Tag before Refresh makes the forced repaint run OnPaintLabel with the
            ' overlay switched on.
            sender.tag = 1
            CType(sender, Control).Refresh()
        End If
        '-------------------------------------------------------------------------------------------------------------------------------------------
    End Sub
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub OnMouseLeaveLabel(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '-------------------------------------------------------------------------------------------------------------------------------------------
        If ControlLoaded Then
            '-------------------------------------------------------------------------------------------------------------------------------------------
            sender.forecolor = cForeColor_
            ' Restores the plain colours; Tag 0 makes the repaint skip the overlay.
            sender.backcolor = cBackColor_
            Me.Cursor = Cursors.Default
            sender.tag = 0
            CType(sender, Control).Refresh()
        End If
        '-------------------------------------------------------------------------------------------------------------------------------------------
    End Sub
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub HighLightItem(ByVal ControlItemsName As String)
        ' Applies the same highlight as mouse enter but chooses the label by name and leaves the
        ' cursor alone; the name must match an existing generated label, such as "LabelList0".
        If ControlLoaded Then
            Dim ctrl As Object
            ctrl = Me.Controls(ControlItemsName)
            ctrl.forecolor = cHighlightForeColor
            ctrl.backcolor = cHighlightBackColor
            ctrl.tag = 1
            CType(ctrl, Control).Refresh()
        End If
    End Sub
    '--------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub DeHighLightItem(ByVal ControlItemsName As String)
        ' The counterpart of HighLightItem, matching mouse leave without changing the cursor.
        If ControlLoaded Then
            Dim ctrl As Object
            ctrl = Me.Controls(ControlItemsName)
            ctrl.forecolor = cForeColor_
            ctrl.backcolor = cBackColor_
            ctrl.tag = 0
            CType(ctrl, Control).Refresh()
        End If
    End Sub
    '--------------------------------------------------------------------------------------------------------------------------------------------
End Class
