Imports sTools

''' <summary>
''' The applications that users sign in to: the ID of each one's row in tblApplications and of its
''' registry key HKCU\Software\GartaNix\&lt;ID&gt;.
''' </summary>
Public Enum UsersApps
    ApplicationsGlobal = 1
End Enum

''' <summary>
''' The user signed in to an application. The user's row of garnero_applications.tblUsers must be
''' linked to the application in tblUsersApps; UserAppRow holds both (ID and cboUsersID are the
''' user's ID) and UserAppDS every table named UserTablePrefixName% (tblGMUser_ for the Global
''' Manager) with the user's rows, the rights that the application reads.
''' </summary>
Public Class UserData
    Public Enum UserStatusModes
        UserNotLoggedIn
        UserInSession
    End Enum

    Public UserStatus As UserStatusModes
    Public UserAppRow As DataRow
    Public UserAppDS As DataSet
    ''' <summary>Why the application must close at once: a refused sign-in.</summary>
    Public ImmediateExitReason As String

    Private App As AppData

    ''' <summary>
    ''' Signs a user in to App. With RememberLogIn the username and password kept in the
    ''' application's registry key (encrypted) fill the sign-in form, which then signs in by itself,
    ''' and the form's RememberMe keeps or forgets them. Without ShowLogInForm the user is signed in
    ''' with Username and the kept password.
    ''' </summary>
    Public Sub New(ByVal App As AppData, ByVal ShowLogInForm As Boolean, ByVal Username As String, ByVal RememberLogIn As Boolean)
        Dim Enc As New Encrypt(Encrypt.GetMyEncrDecrPass())
        Dim Password As String = ""
        Dim RememberMeOn As Boolean = False

        Me.App = App
        UserStatus = UserStatusModes.UserNotLoggedIn
        ImmediateExitReason = ""

        If RememberLogIn AndAlso CStr(App.AppRegKey.GetValue("LogInUsername", "")) <> "" Then
            Username = Enc.DecryptString(CStr(App.AppRegKey.GetValue("LogInUsername")))
            Password = Enc.DecryptString(CStr(App.AppRegKey.GetValue("LogInPassword", "")))
            RememberMeOn = True
        End If

        If ShowLogInForm Then
            Using LogIn As New LogInForm(Username, Password, RememberMeOn)
                LogIn.ShowDialog()
                If Not LogIn.EnterButtonPressed Then Exit Sub
                Username = LogIn.Username_Given
                Password = LogIn.Password_Given
                RememberMeOn = LogIn.IsRememberMeChecked
            End Using
        End If

        If LogInUser(Username, Password) AndAlso RememberLogIn Then
            If RememberMeOn Then
                App.AppRegKey.SetValue("LogInUsername", Enc.EncryptString(Username))
                App.AppRegKey.SetValue("LogInPassword", Enc.EncryptString(Password))
            Else
                App.AppRegKey.DeleteValue("LogInUsername", False)
                App.AppRegKey.DeleteValue("LogInPassword", False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The password is compared here, case-sensitively, after the user's row is read by username.
    ''' </summary>
    Private Function LogInUser(ByVal Username As String, ByVal Password As String) As Boolean
        Dim ErrMsg As String = ""
        Dim dt As DataTable = App.AppServ.GetDataTable("SELECT `u`.*, `ua`.`cboUsersID`, `ua`.`cboAppID`, `ua`.`UpdateFTPFolder` FROM `tblUsers` as `u` INNER JOIN `tblUsersApps` as `ua` ON `u`.`ID` = `ua`.`cboUsersID` WHERE `u`.`Username` = @Username AND `ua`.`cboAppID` = @AppID", App.AppServ.GetParamArrayList("@Username", Username, "@AppID", App.ApplicationID), ErrMsg)
        If dt Is Nothing Then
            App.ErrorMessage = "UserData : Error getting the user's record (" & ErrMsg & ")"
            Return False
        End If
        If dt.Rows.Count <> 1 OrElse CStr(dt.Rows(0)("Password")) <> Password Then
            ImmediateExitReason = "Λάθος όνομα χρήστη ή κωδικός."
            Return False
        End If

        UserAppRow = dt.Rows(0)
        UserAppDS = App.AppServ.GetAllDataTablesWithNameFormat(App.AppDS.Tables(App.tblApplications)(0)("UserTablePrefixName") & "%", "WHERE `cboUsersID` = " & UserAppRow("ID"))
        If UserAppDS Is Nothing OrElse App.AppServ.ErrorMessage <> "" Then
            App.ErrorMessage = "UserData : Error getting the user's application tables (" & App.AppServ.ErrorMessage & ")"
            Return False
        End If
        UserStatus = UserStatusModes.UserInSession
        Return True
    End Function

    Public Sub Dispose()
        If UserAppDS IsNot Nothing Then UserAppDS.Dispose()
        UserAppDS = Nothing
        UserAppRow = Nothing
        UserStatus = UserStatusModes.UserNotLoggedIn
    End Sub
End Class
