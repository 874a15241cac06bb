Imports galtaNix
Imports Microsoft.Win32

' AppData as MenuForm_Load builds it, on db/'s seed: the Global Manager's registry key
' (HKCU\Software\GartaNix\1) points AppPath at a folder holding the shipped conn_gm.db with the host
' at $GNX_HOST, and the user signs in through the LogInForm that UserData shows.
Public Class GaltaNixTests
    Implements IDisposable

    Const AppRegPathKey As String = "Software\GartaNix\1"
    ReadOnly AppPath As String = Path.Combine(Path.GetTempPath(), "gnx-app-" & Guid.NewGuid().ToString("N"))
    ' What the last sign-in form showed, as username/password.
    Dim FormShown As String

    Public Sub New()
        Database.EnsureLoaded()
        WriteSettings(AppPath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.CurrentUser.DeleteSubKeyTree(AppRegPathKey, False)
        Directory.Delete(AppPath, True)
    End Sub

    ' Starts the application; when the sign-in form shows, types the given username and password
    ' (Nothing leaves what the form shows), ticks RememberMe as asked and presses login.
    Private Function StartApp(Username As String, Password As String, Optional RememberMe As Boolean = False) As AppData
        FormShown = Nothing
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim frm = Application.OpenForms.OfType(Of LogInForm).FirstOrDefault()
                               If frm Is Nothing Then Return
                               t.Stop()
                               Dim Field = Function(Name As String) frm.Controls.Find(Name, True)(0)
                               FormShown = Field("Username").Text & "/" & Field("Password").Text
                               If Username IsNot Nothing Then Field("Username").Text = Username
                               If Password IsNot Nothing Then Field("Password").Text = Password
                               CType(Field("RememberMe"), CheckBox).Checked = RememberMe
                               CType(Field("EnterButton"), Button).PerformClick()
                           End Sub
        t.Start()
        Try
            Dim App As New AppData(UsersApps.ApplicationsGlobal, "conn_gm.db", True, SToolsFixture.UsagePassword, "0.0.0.0")
            Assert.NotNull(FormShown)
            Return App
        Finally
            t.Dispose()
        End Try
    End Function

    <Fact>
    Public Sub TheSeededUserSignsInAndGetsTheToolbarRights()
        Dim App = StartApp("gmadmin", "gmadmin")
        Assert.True(App.ApplicationInitOk, App.ErrorMessage)
        Assert.True(App.IsAppEnabled)
        Assert.False(App.HasToCloseForUpdates)
        Assert.Equal("GlobalManager", App.AppDS.Tables(App.tblApplications)(0)("ApplicationName"))
        Assert.Equal(5, CInt(App.AppDS.Tables("tblGMApp_Params")(0)("NewsFeedLimit")))

        Dim User = App.UserLoggedIn
        Assert.Equal(UserData.UserStatusModes.UserInSession, User.UserStatus)
        Assert.Equal(1, CInt(User.UserAppRow("ID")))
        Assert.Equal(1, CInt(User.UserAppRow("cboUsersID")))
        Assert.True(CBool(User.UserAppDS.Tables("tblGMUser_Params")(0)("CodesManagerVisible")))
        Assert.True(CBool(User.UserAppDS.Tables("tblGMUser_CM_Params")(0)("CreateCodesVisible")))
        Assert.Equal(1, CInt(User.UserAppDS.Tables("tblGMUser_SM_Params")(0)("EditStudentType")))
        Assert.Equal(0, User.UserAppDS.Tables("tblGMUser_CentersAdmin").Rows.Count)
        User.Dispose()
        Assert.Null(User.UserAppDS)
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsRefused()
        For Each Password In {"wrong", "GMADMIN"}
            Dim App = StartApp("gmadmin", Password)
            Assert.False(App.ApplicationInitOk)
            Assert.Equal(UserData.UserStatusModes.UserNotLoggedIn, App.UserLoggedIn.UserStatus)
            Assert.Null(App.UserLoggedIn.UserAppDS)
            Assert.NotEqual("", App.UserLoggedIn.ImmediateExitReason)
        Next
    End Sub

    ' RememberMe keeps the sign-in (encrypted) in the application's key and the next start's form
    ' shows it; unticked, it is forgotten.
    <Fact>
    Public Sub RememberMeFillsTheNextSignIn()
        Assert.True(StartApp("gmadmin", "gmadmin", True).ApplicationInitOk)
        Using k = Registry.CurrentUser.OpenSubKey(AppRegPathKey)
            Assert.NotEqual("gmadmin", CStr(k.GetValue("LogInPassword")))
        End Using
        Assert.True(StartApp(Nothing, Nothing, False).ApplicationInitOk)
        Assert.Equal("gmadmin/gmadmin", FormShown)
        Using k = Registry.CurrentUser.OpenSubKey(AppRegPathKey)
            Assert.Null(k.GetValue("LogInUsername"))
        End Using
    End Sub

    ' The registry of this machine points the update at local FTP and HTTP servers holding a newer
    ' version folder: AppData downloads it into AppUpdates and starts AppUpdateCopy, which installs it
    ' into AppPath.
    <Fact>
    Public Sub ADueUpdateIsDownloadedAndInstalledByAppUpdateCopy()
        Using S As New FileServers()
            S.AddFile("GlobalManager/0.0.0.1/News.txt", "new")
            File.Copy(Path.Combine(BinDir, "AppUpdateCopy.exe"), Path.Combine(S.Root, "GlobalManager", "0.0.0.1", "AppUpdateCopy.exe"))
            For Each dll In {"frmTools.dll", "TelerikStandIn.dll", "System.Resources.Extensions.dll"}
                File.Copy(Path.Combine(BinDir, dll), Path.Combine(AppPath, dll))
            Next
            Using k = Registry.CurrentUser.OpenSubKey(AppRegPathKey, True)
                k.SetValue("UpdateFTPFolder", "/GlobalManager/0.0.0.1")
                k.SetValue("UpdateFTPServer", S.FtpHost)
                k.SetValue("HTTPHost", S.HttpHost)
                ' The application name is the key of the program AppUpdateCopy closes first; none runs by this name.
                k.SetValue("ApplicationName", "UpdateTest")
            End Using

            Dim App = StartApp("gmadmin", "gmadmin")
            Assert.True(App.HasToCloseForUpdates, App.ErrorMessage)
            Assert.Equal("/GlobalManager/0.0.0.1", App.AppRegKey.GetValue("VersionToBeInstalled"))
            ' AppUpdateCopy copies the update into AppPath, then deletes it from AppUpdates.
            SToolsFixture.WaitFor(Function() File.Exists(Path.Combine(AppPath, "News.txt")) AndAlso Not File.Exists(Path.Combine(App.AppUpdatesPath, "News.txt")), "the update installed")
            Assert.Equal("new", File.ReadAllText(Path.Combine(AppPath, "News.txt")))
        End Using
    End Sub

    ' NewsFeed lays out one NewsItem per row; a click on an item gives its ID and link.
    <Fact>
    Public Sub TheNewsFeedShowsTheNewsAndReportsAClick()
        Dim f As New SToolsFixture()
        Dim srv = f.Server(sTools.mySQLServer.mySQLServers.LSMYLESSONAPPS_DB)
        Dim News = srv.GetDataTable("SELECT *, NULL as `TimesOpened` FROM `tblGMApp_News`")
        Using Feed As New NewsFeed(0, 0, 235, 550, "Ροή νέων", False)
            Dim Clicked As String = Nothing
            AddHandler Feed.NewsItemClicked, Sub(ID, Url) Clicked = ID & " " & Url
            Feed.LoadFeed(News, 5)
            Dim Title = Feed.Controls.OfType(Of NewsItem).Single().Controls.Find("TitleLabel", True)(0)
            Assert.Equal("Καλώς ήρθατε", Title.Text)
            ' A click on the label, as the mouse makes it (OnClick is protected).
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Title, {EventArgs.Empty})
            Assert.Equal(News.Rows(0)("ID") & " http://127.0.0.1/news", Clicked)
        End Using
    End Sub
End Class
