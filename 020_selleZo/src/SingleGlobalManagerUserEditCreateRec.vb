''' <summary>
''' Edit panel for one Global Manager user, a row of garnero_applications.tblUsers. The host calls
''' SetupServer, then SetupForNewRecord or SetupForEditRecord; the base class raises NewRecordSaved
''' and EditRecordSaved after a save.
''' </summary>
Public Class SingleGlobalManagerUserEditCreateRec

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AttachDirtyEventToAllControls(Nothing)

    End Sub

    ''' <summary>
    ''' Fills the boxes from a tblUsers row, or empties them when the row is Nothing.
    ''' </summary>
    Private Sub ShowUserRow(ByVal UserRow As DataRow)
        If UserRow Is Nothing Then
            IDLabel.Text = "ID"
            LastName.Text = ""
            FirstName.Text = ""
            Username.Text = ""
            Password.Text = ""
            Phone.Text = ""
            email.Text = ""
            DeactivationReason.Text = ""
        Else
            IDLabel.Text = UserRow("ID")
            LastName.Text = sTools.gDBTools.GetFieldValueIfNotDBNull(UserRow, "LastName", False)
            FirstName.Text = sTools.gDBTools.GetFieldValueIfNotDBNull(UserRow, "FirstName", False)
            Username.Text = sTools.gDBTools.GetFieldValueIfNotDBNull(UserRow, "Username", False)
            Password.Text = sTools.gDBTools.GetFieldValueIfNotDBNull(UserRow, "Password", False)
            Phone.Text = sTools.gDBTools.GetFieldValueIfNotDBNull(UserRow, "Phone", False)
            email.Text = sTools.gDBTools.GetFieldValueIfNotDBNull(UserRow, "email", False)
            DeactivationReason.Text = sTools.gDBTools.GetFieldValueIfNotDBNull(UserRow, "DeactivationReason", False)
        End If
    End Sub

    ''' <summary>
    ''' The user's fields as parameters, with @ID last.
    ''' </summary>
    Private Function UserParams() As ArrayList
        Return myServ.GetParamArrayList("@LastName", LastName.Text, "@FirstName", FirstName.Text, "@Username", Username.Text,
                                        "@Password", Password.Text, "@Phone", Phone.Text, "@email", email.Text,
                                        "@DeactivationReason", DeactivationReason.Text, "@ID", ID)
    End Function

    ''' <summary>
    ''' A user logs in with username and password, so neither may be empty.
    ''' </summary>
    Private Function IsUserDataOk() As Boolean
        If Username.Text.Trim = "" Or Password.Text.Trim = "" Then
            MsgBox("Το όνομα χρήστη και ο κωδικός δεν μπορεί να είναι κενά.", MsgBoxStyle.Exclamation)
            Return False
        End If
        Return True
    End Function

    Public Overrides Function NewRecordExtraSetup() As Boolean
        ShowUserRow(Nothing)
        Return True
    End Function

    ''' <summary>
    ''' Loads the user with the base's ID and keeps the row in InitRec for a revert.
    ''' </summary>
    Public Overrides Function EditRecordExtraSetup() As Boolean
        ' ID 0: the users list was loaded with no user selected, so there is nothing to edit.
        If ID <= 0 Then
            Hide()
            Return False
        End If
        Try
            Dim ErrMessage As String = ""
            Dim l_UserDT As DataTable = myServ.GetDataTable("SELECT * FROM `garnero_applications`.`tblUsers` WHERE `ID` = @ID", myServ.GetParamArrayList("@ID", ID), ErrMessage, False, -1, False, Nothing, Nothing)

            If l_UserDT IsNot Nothing AndAlso l_UserDT.Rows.Count = 1 Then
                InitRec = l_UserDT.Rows(0)
                ShowUserRow(InitRec)
                Return True
            Else
                MsgBox("Σφάλμα κατά το άνοιγμα του χρήστη με ΙD = " & ID & " : " & ErrMessage, MsgBoxStyle.Exclamation)
                Return False
            End If

        Catch ex As Exception
            MsgBox("SingleGlobalManagerUserEditCreateRec.EditRecordExtraSetup : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Inserts the user and returns the new ID, or 0 when the data or the insert fail.
    ''' </summary>
    Public Overrides Function SaveCurrentRecordAsNew() As Integer
        If Not IsUserDataOk() Then Return 0

        Dim ErrMessage As String = ""
        Dim NewID As Integer = myServ.ExecuteSqlCommand("INSERT INTO `garnero_applications`.`tblUsers` (`LastName`, `FirstName`, `Username`, `Password`, `Phone`, `email`, `DeactivationReason`) " &
                                                        "VALUES (@LastName, @FirstName, @Username, @Password, @Phone, @email, @DeactivationReason)",
                                                        UserParams(), ErrMessage, True)
        If NewID > 0 Then
            Return NewID
        Else
            MsgBox("Σφάλμα κατά την αποθήκευση του νέου χρήστη : " & ErrMessage, MsgBoxStyle.Exclamation)
            Return 0
        End If
    End Function

    Public Overrides Function SaveCurrentRecordAsExisting() As Boolean
        If Not IsUserDataOk() Then Return False

        Dim ErrMessage As String = ""
        Dim affected As Integer = myServ.ExecuteSqlCommand("UPDATE `garnero_applications`.`tblUsers` SET `LastName` = @LastName, `FirstName` = @FirstName, `Username` = @Username, " &
                                                           "`Password` = @Password, `Phone` = @Phone, `email` = @email, `DeactivationReason` = @DeactivationReason WHERE `ID` = @ID",
                                                           UserParams(), ErrMessage)
        If affected = 1 Then
            Return True
        Else
            MsgBox("Σφάλμα κατά την αποθήκευση του χρήστη με ΙD = " & ID & " : " & ErrMessage, MsgBoxStyle.Exclamation)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Puts back the values last loaded or saved; a user never saved is emptied.
    ''' </summary>
    Public Overrides Function RevertChangesOfCurrectRecord() As Boolean
        ShowUserRow(InitRec)
        IsDirty = False
        Return True
    End Function

    ''' <summary>
    ''' After a save InitRec holds what the boxes show, so a later revert returns to it.
    ''' </summary>
    Public Overrides Function UpdateInitRecordFromControls() As Boolean
        MyBase.UpdateInitRecordFromControls()
        If InitRec IsNot Nothing Then
            InitRec("LastName") = LastName.Text
            InitRec("FirstName") = FirstName.Text
            InitRec("Username") = Username.Text
            InitRec("Password") = Password.Text
            InitRec("Phone") = Phone.Text
            InitRec("email") = email.Text
            InitRec("DeactivationReason") = DeactivationReason.Text
        End If
        Return True
    End Function

End Class
