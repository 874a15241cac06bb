''' <summary>
''' A user control that edits one signed integer with a combo box and two check boxes.
''' DefaultCheckBox stands for the value 0, and LockCheckBox gives the sign of the selected combo
''' value. GetValue encodes these states and SetValue decodes them. SetValue can only select an item
''' once SetComboItems has given the combo box a data source. The CheckedChanged handlers keep the
''' panel and the lock image in step with the boxes, and route the image through an optional
''' FormResizer when one is attached.
''' </summary>
<Serializable()> _
Public Class ComboBoxValueLockable

    'Property fields
    Dim _LockedImage As Image
    Dim _UnLockedImage As Image
    Dim _TitleDefaultCheckBox As String
    Dim _TitleMainCheckBox As String
    Dim _ShowLockImage As Boolean
    Dim _HideCheckPanelWhenDefaultIsChecked As Boolean

    'Instance additions
    Dim myResizer As frmTools.FormResizer

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _TitleMainCheckBox = ""
        _TitleDefaultCheckBox = ""

        _LockedImage = My.Resources.lock_locked
        _UnLockedImage = My.Resources.lock_unlocked

        _ShowLockImage = True

        _HideCheckPanelWhenDefaultIsChecked = False


        myResizer = Nothing

    End Sub

    ''' <summary>
    ''' When this is set, lock image changes go through the resizer instead of being assigned to
    ''' LockCheckBox directly.
    ''' </summary>
    Public Property OwnedToFormResizer() As frmTools.FormResizer
        Get
            Return myResizer
        End Get
        Set(ByVal value As frmTools.FormResizer)
            myResizer = value
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 in the default state, otherwise the selected value signed by the lock box, so
    ''' SelectedValue 7 with the lock unchecked gives -7. A selected value of 0 also yields 0, and
    ''' SetValue reads that back as the default state.
    ''' </summary>
    Function GetValue() As Object
        'Gets the actual value
        If DefaultCheckBox.Checked Then
            Return 0
        Else
            ' CInt of Nothing is 0, so an empty selection also yields 0.
            Dim _tmp As Integer = CInt(MainComboBox.SelectedValue)
            If Me.LockCheckBox.Checked = False Then _tmp = _tmp * -1
            Return _tmp
        End If

    End Function

    ''' <summary>
    ''' Wraps the table in a new BindingSource on each call, which replaces any earlier list.
    ''' </summary>
    Sub SetComboItems(ByVal DataDT As DataTable, ByVal ValueMember As String, ByVal DisplayMember As String)
        Dim _bs As New BindingSource
        _bs.DataSource = DataDT
        MainComboBox.DataSource = _bs
        MainComboBox.DisplayMember = DisplayMember
        MainComboBox.ValueMember = ValueMember
    End Sub

    ''' <summary>
    ''' Reverses GetValue. 0 checks DefaultCheckBox; any other value selects its absolute value and
    ''' sets the lock from its sign. Setting each Checked property raises the matching
    ''' CheckedChanged handler, which updates the panel and the image.
    ''' </summary>
    Sub SetValue(ByVal ValueToSet As Integer)
        If ValueToSet = 0 Then
            Me.DefaultCheckBox.Checked = True
            Me.LockCheckBox.Checked = False
        Else
            Me.DefaultCheckBox.Checked = False
            If MainComboBox.DataSource IsNot Nothing Then
                ' A failed selection only shows a message box, and this includes the
                ' OverflowException that Math.Abs throws for Integer.MinValue. The lock box is
                ' still set below.
                Try
                    MainComboBox.SelectedValue = Math.Abs(ValueToSet)
                Catch ex As System.Exception
                    MsgBox("ComboBoxValueLockable.SetValue. Σφάλμα στον ορισμό τιμής : " & ex.Message)
                End Try
            End If
            If ValueToSet > 0 Then
                Me.LockCheckBox.Checked = True
            Else
                Me.LockCheckBox.Checked = False
            End If

        End If

    End Sub
    Private Sub DefaultCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultCheckBox.CheckedChanged
        ' With the flag set, the panel is hidden while the default box is checked; otherwise it
        ' stays visible but disabled.
        If _HideCheckPanelWhenDefaultIsChecked Then
            CheckPanel.Visible = Not DefaultCheckBox.Checked
        Else
            CheckPanel.Enabled = Not DefaultCheckBox.Checked
        End If
    End Sub

    Public Property LockedImage As Image
        Get
            Return _LockedImage
        End Get
        Set(ByVal value As Image)
            _LockedImage = value
            ' The new image appears at once only while the lock is checked; otherwise it is
            ' applied on the next change to checked.
            If _LockedImage IsNot Nothing AndAlso LockCheckBox.Checked Then
                If myResizer Is Nothing Then
                    LockCheckBox.Image = _LockedImage
                Else
                    myResizer.ChangeCheckBoxImage(LockCheckBox.Name, _LockedImage, CheckPanel)
                End If
                Invalidate()
            End If
        End Set
    End Property

    Public Property UnLockedImage As Image
        Get
            Return _UnLockedImage
        End Get
        Set(ByVal value As Image)
            ' Only stored here; the image is shown the next time LockCheckBox becomes unchecked.
            _UnLockedImage = value
        End Set
    End Property

    Public Property TitleDefaultCheckBox As String
        Get
            Return _TitleDefaultCheckBox
        End Get
        Set(value As String)
            _TitleDefaultCheckBox = value
            Me.DefaultCheckBox.Text = _TitleDefaultCheckBox
            Invalidate()
        End Set
    End Property

    Public Property TitleMainCheckBox As String
        Get
            Return _TitleMainCheckBox
        End Get
        Set(value As String)
            _TitleMainCheckBox = value
            Me.MainLabel.Text = _TitleMainCheckBox
            Invalidate()
        End Set
    End Property


    Public Property ShowLockImage As Boolean
        Get
            Return _ShowLockImage
        End Get
        Set(value As Boolean)
            _ShowLockImage = value
            Me.LockCheckBox.Visible = _ShowLockImage
            Invalidate()
        End Set
    End Property

    Public Property HideCheckPanelWhenDefaultIsChecked As Boolean
        Get
            Return _HideCheckPanelWhenDefaultIsChecked
        End Get
        Set(value As Boolean)
            ' Only DefaultCheckBox_CheckedChanged reads this, so the change applies at the next
            ' toggle of the default box.
            _HideCheckPanelWhenDefaultIsChecked = value
        End Set
    End Property

    ''' <summary>
    ''' If the image for the new state is Nothing, the current image stays in place.
    ''' </summary>
    Private Sub LockCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LockCheckBox.CheckedChanged
        'This changes the image of the CheckBox
        If LockCheckBox.Checked Then
            If _LockedImage IsNot Nothing Then
                If myResizer Is Nothing Then
                    LockCheckBox.Image = _LockedImage
                Else
                    myResizer.ChangeCheckBoxImage(LockCheckBox.Name, _LockedImage, CheckPanel)
                End If

            End If
        Else
            If _UnLockedImage IsNot Nothing Then
                If myResizer Is Nothing Then
                    LockCheckBox.Image = _UnLockedImage
                Else
                    myResizer.ChangeCheckBoxImage(LockCheckBox.Name, _UnLockedImage, CheckPanel)
                End If
            End If
        End If
    End Sub

End Class
