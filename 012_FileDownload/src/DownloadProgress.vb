''' <summary>
''' A progress form with a continuous bar and a cancel button, shown only if the constructor asks,
''' that sets the public DownloadCanceled flag.
''' </summary>
Public Class DownloadProgress
    Public DownloadCanceled As Boolean
    Private ShowCancelButton As Boolean

    Sub New(ShowCancelButton As Boolean)
        InitializeComponent()
        Me.ShowCancelButton = ShowCancelButton
    End Sub

    Private Sub CancelDownload_Click(sender As Object, e As EventArgs) Handles CancelDownload.Click
        DownloadCanceled = True
    End Sub

    Private Sub DownloadProgress_Load(sender As Object, e As EventArgs) Handles Me.Load
        ProgressBar1.Style = ProgressBarStyle.Continuous
        ' Cleared on load so a cancel from an earlier showing does not carry over.
        DownloadCanceled = False
        CancelDownload.Visible = ShowCancelButton
    End Sub
End Class
