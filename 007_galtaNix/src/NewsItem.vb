''' <summary>
''' One news item of the NewsFeed: the title (bold while the user has not opened it, dark red for a
''' priority above 0), the upload date and the intro text, as tall as its text needs. A click on the
''' title or the text raises NewsItemClicked with the item's ID (from the row that NewsFeed puts in
''' Tag) and its link.
''' </summary>
Public Class NewsItem
    Public Event NewsItemClicked(NewsItemID As Integer, ItemUrlToLink As String)
    Dim UrlToLink As String

    Sub New(Title As String, IntroText As String, UploadDT As Date, UrlToLink As String, Priority As Integer, TimesOpened As Integer, InitTop As Integer, InitLeft As Integer, InitWidth As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        Me.UrlToLink = UrlToLink
        Me.Top = InitTop
        Me.Left = InitLeft
        Me.Width = InitWidth

        TitleLabel.Text = Title
        If TimesOpened = 0 Then TitleLabel.Font = New Font(TitleLabel.Font, FontStyle.Bold)
        If Priority > 0 Then TitleLabel.ForeColor = Color.DarkRed
        UploadDTLabel.Text = UploadDT.ToString("d/M/yyyy")
        IntroTextLabel.Text = IntroText

        For Each lbl As Label In {TitleLabel, UploadDTLabel, IntroTextLabel}
            lbl.Width = InitWidth
        Next
        TitleLabel.Height = TextRenderer.MeasureText(Title, TitleLabel.Font, New Size(InitWidth, 0), TextFormatFlags.WordBreak).Height
        UploadDTLabel.Top = TitleLabel.Bottom
        IntroTextLabel.Top = UploadDTLabel.Bottom
        IntroTextLabel.Height = TextRenderer.MeasureText(IntroText, IntroTextLabel.Font, New Size(InitWidth, 0), TextFormatFlags.WordBreak).Height
        Me.Height = IntroTextLabel.Bottom
    End Sub

    Private Sub NewsItem_Click(sender As Object, e As EventArgs) Handles TitleLabel.Click, IntroTextLabel.Click
        RaiseEvent NewsItemClicked(CInt(CType(Me.Tag, DataRow)("ID")), UrlToLink)
    End Sub
End Class
