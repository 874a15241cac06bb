' The Global Manager's start (MenuForm through galtaNix's AppData and sign-in), then the jobs of
' its toolbar, each opened from MenuForm as the user clicks it.
<Collection("GlobalManager")>
Public Class GlobalManagerTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    <Fact>
    Public Sub TheSeededAdministratorSignsInAndSeesTheToolbar()
        Dim Menu = SignIn("gmadmin", "gmadmin")
        Assert.True(Menu.Visible)
        Assert.Equal("GartaNix Global Manager [0.0.0.0]", Menu.Text)
        Dim Toolbar = Find(Of ToolStrip)(Menu, "GlobalMenu")
        For Each Item In {"m_ClientOrders", "m_ProductCodeManagement", "m_StudentManager", "m_ServerMonitor", "m_NewsManagement"}
            Assert.True(Toolbar.Items(Item).Available, Item)
        Next
        ' All thirteen flow onto rows that the toolbar shows whole, each reached with one click.
        For Each Item As ToolStripItem In Toolbar.Items
            Assert.True(Toolbar.ClientRectangle.Contains(Item.Bounds), Item.Name)
        Next
        ' gmadmin runs no centre: the centre's panels stay hidden.
        Assert.False(Find(Of Control)(Menu, "NotPaidOrdersPanel").Visible)
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsRefusedAndTheProgramCloses()
        Dim Seen As New List(Of String)
        AnswerMsgBox(Seen, "OK")
        Dim Menu = SignIn("gmadmin", "wrong")
        PumpUntil(Function() Menu.IsDisposed OrElse Not Menu.Visible)
        Assert.Single(Seen)
    End Sub
End Class
