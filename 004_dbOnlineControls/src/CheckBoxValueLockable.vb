''' <summary>
''' Same encoding as the combo and number versions: 0 default, positive locked, negative unlocked.
''' The magnitude is the tick: 1 ticked, 2 not ticked, so a ticked and locked box gives 1 and an
''' unticked, unlocked one gives -2.
''' </summary>
<Serializable()> _
Public Class CheckBoxValueLockable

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

    Public Property OwnedToFormResizer() As frmTools.FormResizer
        Get
            Return myResizer
        End Get
        Set(ByVal value As frmTools.FormResizer)
            myResizer = value
        End Set
    End Property

    Function GetValue() As Object
        'Gets the actual value
        If DefaultCheckBox.Checked Then
            Return 0
        Else
            Dim _tmp As Integer
            If MainCheckBox.Checked Then
                _tmp = 1
            Else
                _tmp = 2
            End If
            If LockCheckBox.Checked = False Then _tmp = _tmp * -1
            Return _tmp
        End If

    End Function

    Sub SetValue(ByVal ValueToSet As Integer)
        If ValueToSet = 0 Then
            Me.DefaultCheckBox.Checked = True
            ' Zero also unlocks, as in the other lockable controls.
            Me.LockCheckBox.Checked = False
        Else
            Me.DefaultCheckBox.Checked = False
            ' Only 1 and -1 tick the box; any other magnitude leaves it unticked.
            Me.MainCheckBox.Checked = (Math.Abs(ValueToSet) = 1)

            If ValueToSet > 0 Then
                Me.LockCheckBox.Checked = True
            Else
                Me.LockCheckBox.Checked = False
            End If

        End If

    End Sub
    Private Sub DefaultCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultCheckBox.CheckedChanged
        ' The flag is read only here, so changing it takes effect at the next toggle.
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
            Me.MainCheckBox.Text = _TitleMainCheckBox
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
            _HideCheckPanelWhenDefaultIsChecked = value
        End Set
    End Property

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
