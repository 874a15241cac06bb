Imports galtaNix
Imports Microsoft.Win32

' The Global Manager as its start shows it: MenuForm's default instance (My.Forms.MenuForm, what the
' application framework shows and what AvailableProductsManager and StatisticsCenter activate), loaded
' on db/'s seed with the registry key and conn_gm.db pointing at $GNX_HOST, signed in through
' LogInForm as the given user.
Public Module GlobalManagerStart
    Const AppRegPathKey As String = "Software\GartaNix\1"
    ReadOnly AppPath As String = Path.Combine(Path.GetTempPath(), "gnx-gm-" & Guid.NewGuid().ToString("N"))

    ' The Global Manager's registry key and conn_gm.db, as LocalRegistry.sh writes them, for an
    ' application folder at AppPath with the database host at $GNX_HOST.
    Public Sub WriteSettings(AppPath As String)
        Directory.CreateDirectory(AppPath)
        File.WriteAllText(Path.Combine(AppPath, "conn_gm.db"), File.ReadAllText(Path.Combine(BinDir, "conn_gm.db")).Replace("127.0.0.1", Database.Host))
        Registry.CurrentUser.DeleteSubKeyTree(AppRegPathKey, False)
        Using k = Registry.CurrentUser.CreateSubKey(AppRegPathKey)
            k.SetValue("AppPath", AppPath)
            k.SetValue("LocalMYSQLConn", "gartanix")
            k.SetValue("VersionInstalled", "/GlobalManager/0.0.0.0")
            k.SetValue("EssentialsPath", Path.Combine(AppPath, "Essentials"))
            k.SetValue("DataPath", Path.Combine(AppPath, "Data"))
        End Using
    End Sub

    ' My.Forms.MenuForm of the program (My.MyProject is Friend there).
    Public Function DefaultMenuForm() As GlobalManager.MenuForm
        Dim MyProject = GetType(GlobalManager.MenuForm).Assembly.GetType("GlobalManager.My.MyProject")
        Dim Forms = MyProject.GetProperty("Forms", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Return CType(Forms.GetType().GetProperty("MenuForm").GetValue(Forms), GlobalManager.MenuForm)
    End Function

    ' Shows MenuForm, signs in as Username/Password when LogInForm shows, and waits for the load to end.
    Public Function SignIn(Username As String, Password As String) As GlobalManager.MenuForm
        Database.EnsureLoaded()
        WriteSettings(AppPath)
        WhenShown(Of LogInForm)(Sub(frm)
                                    Find(Of TextBox)(frm, "Username").Text = Username
                                    Find(Of TextBox)(frm, "Password").Text = Password
                                    Find(Of Button)(frm, "EnterButton").PerformClick()
                                End Sub)
        Dim Menu = DefaultMenuForm()
        Menu.Show()
        Application.DoEvents()
        Return Menu
    End Function

    ' Closes what the test left open, MenuForm last, so that the next test starts a new one.
    ' A form's data loaders (MenuForm's dashboard, the order forms) load on their own threads, which
    ' set the form's controls; this waits for their end.
    Public Sub WaitForLoaders(Form As Form)
        Const Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        For Each Field In Form.GetType().GetFields(Flags).Where(Function(fi) fi.FieldType Is GetType(sTools.mySQLDataLoader))
            Dim Loader = Field.GetValue(Form)
            If Loader Is Nothing Then Continue For
            Dim Thread = CType(GetType(sTools.mySQLDataLoader).GetField("DataThread", Flags).GetValue(Loader), Threading.Thread)
            If Thread IsNot Nothing Then PumpUntil(Function() Not Thread.IsAlive, 60)
        Next
    End Sub

    ' A form's closing waits for its loader's thread while that thread still sets the form's
    ' controls: the forms close once they have loaded, as a user sees them.
    ' The beacon's worker ends within a second of MenuForm's closing, which it waits for too.
    Public Sub CloseAll()
        Dim Menus = Application.OpenForms.OfType(Of GlobalManager.MenuForm)().ToList()
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            WaitForLoaders(f)
        Next
        For Each f In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
            f.Close()
        Next
        For Each Menu In Menus
            Dim Beacon = CType(GetType(GlobalManager.MenuForm).GetField("_BeaconWorker", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Menu), ComponentModel.BackgroundWorker)
            PumpUntil(Function() Not Beacon.IsBusy)
        Next
        Application.DoEvents()
    End Sub
End Module
