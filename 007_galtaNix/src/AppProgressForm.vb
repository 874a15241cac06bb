''' <summary>
''' Shows a progress dialog with a main caption, a current-step caption and a progress bar, and
''' exposes each as a property so callers can update it while work runs. The constructor fixes the
''' bar's range once, and later ProgressValue writes are kept inside that range.
''' </summary>
Public Class AppProgressForm
    Public Property MainProgressTitle
        Get
            MainProgressTitle = AppMainProgressLabel.Text
        End Get
        Set(Value)
            AppMainProgressLabel.Text = Value
        End Set
    End Property

    Public Property CurrentProgressTitle
        Get
            CurrentProgressTitle = AppCurrentProgressLabel.Text
        End Get
        Set(Value)
            AppCurrentProgressLabel.Text = Value
        End Set
    End Property

    Public Property ProgressValue
        Get
            ProgressValue = AppProgressBar.Value
        End Get
        Set(Value)
            ' Out-of-range values are clamped to the bar's bounds rather than passed to the
            ' ProgressBar, which rejects them; with a 0..100 range, setting 150 shows 100 and
            ' setting -5 shows 0.
            If Value < AppProgressBar.Minimum Then
                AppProgressBar.Value = AppProgressBar.Minimum
            ElseIf Value > AppProgressBar.Maximum Then
                AppProgressBar.Value = AppProgressBar.Maximum
            Else
                AppProgressBar.Value = Value
            End If
        End Set
    End Property
    Public Sub New(MainProgressTitle As String,
                   CurrentProgressTitle As String,
                   MinProgressValue As Integer,
                   MaxProgressValue As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AppMainProgressLabel.Text = MainProgressTitle
        AppCurrentProgressLabel.Text = CurrentProgressTitle
        AppProgressBar.Minimum = MinProgressValue
        ' Value is set equal to Minimum, so it stays within range even though Maximum has not been
        ' assigned yet.
        AppProgressBar.Value = MinProgressValue
        AppProgressBar.Maximum = MaxProgressValue
    End Sub
End Class
