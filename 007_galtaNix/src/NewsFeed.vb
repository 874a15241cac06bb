''' <summary>
''' Shows the rows of a news DataTable as a vertical stack of NewsItem controls placed under the
''' RefreshFeed button, leaving room on the right for a vertical scroll bar. LoadFeed does the
''' layout. Item clicks and refresh clicks are passed on as this control's own events, and when the
''' constructor flag is set, NewsItemDisplayed is raised with each placed row's ID.
''' </summary>
Public Class NewsFeed
    Public Event NewsItemClicked(NewsItemID As Integer, ItemUrlToLink As String)
    Public Event NewsFeedRefreshClicked()
    Public Event NewsItemDisplayed(NewsItemID As Integer)
    Dim myServ As sTools.mySQLServer
    Dim SqlStr As String
    Dim rm As String
    Dim LinesPositions() As Integer
    Dim NewsFeedDT As DataTable
    Dim NewsFeedLoaded As Boolean
    ''' <summary>
    ''' Assumed scroll bar width in pixels; it is added to DistanceFromVerticalScrollBar and taken
    ''' off the width given to the refresh button and the items.
    ''' </summary>
    Dim ScrollBarWidth As Integer = 19
    Dim DistanceFromVerticalScrollBar As Integer
    ''' <summary>
    ''' Used doubled, so each item after the first starts 4 pixels below the previous one's bottom.
    ''' </summary>
    Dim HeightAfterNewsItemToLine As Integer = 2
    Dim AddTimesDisplayedForEachNewsItemDisplayed As Boolean
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DistanceFromVerticalScrollBar = 10

        NewsFeedLoaded = False
    End Sub

    Sub New(InitTop As Integer, InitLeft As Integer, InitWidth As Integer, InitHeight As Integer, NewsFeedTitleLabelText As String, AddTimesDisplayedForEachNewsItemDisplayed As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DistanceFromVerticalScrollBar = 10

        NewsFeedLoaded = False
        Me.Top = InitTop
        Me.Left = InitLeft
        Me.Width = InitWidth
        Me.Height = InitHeight
        NewsFeedTitleLabel.Text = NewsFeedTitleLabelText
        Me.AddTimesDisplayedForEachNewsItemDisplayed = AddTimesDisplayedForEachNewsItemDisplayed
    End Sub

    Public Sub LoadFeed(NewsFeedToLoad As DataTable, NewsFeedLimit As Integer)
        Try
            NewsFeedDT = NewsFeedToLoad
            ' With Width 300 and a 60-wide button: Left = 300 - 60 - (19 + 10) = 211, and the
            ' title label then spans the 211 pixels to its left.
            RefreshFeed.Left = Me.Width - RefreshFeed.Width - (ScrollBarWidth + DistanceFromVerticalScrollBar)
            NewsFeedTitleLabel.Left = 0
            NewsFeedTitleLabel.Width = RefreshFeed.Left
            If NewsFeedDT.Rows.Count > 0 Then

                Dim NextItemTop As Integer = RefreshFeed.Top + RefreshFeed.Height + 5
                Dim TimesOpened As Integer
                Dim myNewsItem As NewsItem
                For i As Integer = 0 To NewsFeedDT.Rows.Count - 1
                    ' Only TimesOpened may be null; a null in any other column makes its
                    ' conversion throw, which lands in the Catch.
                    If Not IsDBNull(NewsFeedDT.Rows(i).Item("TimesOpened")) Then
                        TimesOpened = CInt(NewsFeedDT.Rows(i).Item("TimesOpened"))
                    Else
                        TimesOpened = 0
                    End If

                    myNewsItem = New NewsItem(CStr(NewsFeedDT.Rows(i).Item("Title")), CStr(NewsFeedDT.Rows(i).Item("IntroText")), CDate(NewsFeedDT.Rows(i).Item("UploadDT")), CStr(NewsFeedDT.Rows(i).Item("UrlToLink")), CInt(NewsFeedDT.Rows(i).Item("Priority")), TimesOpened, NextItemTop, 0, Me.Width - (ScrollBarWidth + DistanceFromVerticalScrollBar))
                    myNewsItem.Name = "NewsItem" & CStr(i)
                    myNewsItem.Tag = NewsFeedDT.Rows(i)
                    Me.Controls.Add(myNewsItem)
                    AddHandler myNewsItem.NewsItemClicked, AddressOf HandleNewsItemClicked
                    If AddTimesDisplayedForEachNewsItemDisplayed Then
                        RaiseEvent NewsItemDisplayed(CInt(NewsFeedDT.Rows(i).Item("ID")))
                    End If
                    ' Stops after NewsFeedLimit items; a limit of 0 or less never matches an
                    ' index, so every row is shown.
                    If i = (NewsFeedLimit - 1) Then
                        Exit For
                    Else
                        NextItemTop = NextItemTop + myNewsItem.Height
                        NextItemTop = NextItemTop + (HeightAfterNewsItemToLine * 2)
                    End If
                Next
                ' Reached only for a non-empty table; an empty one adds nothing and leaves this
                ' False.
                NewsFeedLoaded = True
            End If
        Catch ex As Exception
            MsgBox("LoadFeed : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Relays a NewsItem click unchanged to the feed's owner.
    ''' </summary>
    Private Sub HandleNewsItemClicked(NewsItemID As Integer, ItemUrlToLink As String)
        RaiseEvent NewsItemClicked(NewsItemID, ItemUrlToLink)
    End Sub

    Private Sub RefreshFeed_Click(sender As Object, e As EventArgs) Handles RefreshFeed.Click
        RaiseEvent NewsFeedRefreshClicked()
    End Sub
End Class
