Imports frmTools
Imports sTools

Public Class AssignTeachersToStudentsForm
    Inherits BaseResizerForm

    Private _StudentsIDs As ArrayList
    Private _UsersIDs As ArrayList
    Private myServ As mySQLServer
    Private mySqlServerType As mySQLServer.mySQLServers
    Public mySQLServerHost, mySQLUsers, mySQLUsersPasswords As String
    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)
        MyBase.New
        ' This call is required by the Windows Form Designer.
        ' Add any initialization after the InitializeComponent() call.
        Me.InitializeComponent()

        ' The same server type is given to UsersList and myServ.
        Me.mySqlServerType = mySQLServer.mySQLServers.SMS

        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords

        UsersList.SetupServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, mySqlServerType, "")

        myServ = New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySqlServerType, False)
    End Sub

    Public Property StudentsID() As ArrayList
        Get
            Return _StudentsIDs
        End Get
        Set(ByVal Value As ArrayList)
            _StudentsIDs = Value
        End Set
    End Property

    Public Property UsersIDs() As ArrayList
        Get
            Return _UsersIDs
        End Get
        Set(ByVal value As ArrayList)
            ' Assigning a new list empties the previous one first, so any caller still holding the
            ' old ArrayList sees it cleared.
            If Not _UsersIDs Is Nothing AndAlso Not _UsersIDs Is value Then
                _UsersIDs.Clear()
            End If
            _UsersIDs = value
        End Set
    End Property

    Private Sub AttachTeachers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AttachTeachers.Click
        Dim StudentsIndex As Integer
        Dim sqlErr As String = ""
        Dim sql As String = ""
        'για κάθε μαθητή που διαλέξαμε, ελέγχουμε αν υπάρχει ήδη εγγραφή με τον ίδιο συνδυασμό στοιχείων, και αν όχι την κάνουμε τώρα
        Me.Cursor = Cursors.WaitCursor
        For StudentsIndex = 0 To (_StudentsIDs.Count - 1)
            Dim SQLComm As String = "SELECT `ID` FROM `tblGMUser_SingleStudentsSelect` WHERE `cboStudentRealID` = " & _StudentsIDs.Item(StudentsIndex) & " AND `cboUsersID` = " & UsersList.CurrentRecordValue & " AND `Selection` = 1"
            Dim dt As DataTable = myServ.GetDataTable(SQLComm, Nothing, sqlErr, False, -1, False, Nothing, Nothing)
            'εδώ δεν χρειάζεται να γίνει έλεγχος για το αν το query ήταν επιτυχές αφού πρόκειται για απλό SELECT query
            If dt IsNot Nothing Then
                If dt.Rows.Count = 0 Then
                    ' This clears an error left by an earlier failed lookup, since the batch
                    ' result below is judged only by sqlErr being empty.
                    sqlErr = ""
                    ' The INSERTs are collected into one batch and run once after the loop. For
                    ' example, three new students give three statements, and one error message
                    ' covers them all.
                    sql = sql & "INSERT INTO `tblGMUser_SingleStudentsSelect` (`cboUsersID`, `cboStudentRealID`, `Selection`) VALUES (" & UsersList.CurrentRecordValue & ", " & _StudentsIDs.Item(StudentsIndex) & ", 1); "
                End If
            Else
                ' If a lookup fails, that student is skipped and the loop goes on with the rest.
                MsgBox("Σφάλμα : " & sqlErr)
            End If
        Next
        ' An empty StudentsID list also ends up here and shows the "already linked" message.
        If sql <> "" Then
            Dim retval As Integer = myServ.ExecuteSqlCommand(sql, Nothing, sqlErr, False, Nothing, Nothing, -1)
            If sqlErr = "" Then
                MsgBox("Η σύνδεση ολοκληρώθηκε. Αν κάποιοι μαθητές ήταν ήδη συνδεδεμένοι δεν συνδέθηκαν ξανά.", MsgBoxStyle.Information)
            Else
                MsgBox("Σφάλμα κατά την εισαγωγή των εγγραφών για τον χρήστη με ID " & UsersList.CurrentRecordValue & " : " & sqlErr)
            End If
        Else
            MsgBox("Όλοι οι μαθητές που ήταν επιλεγμένοι ήταν ήδη συνδεδεμένοι με αυτόν τον χρήστη. Δεν χρειάστηκε να γίνει καμία ενέργεια.", MsgBoxStyle.Information)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub AssignTeachersToStudentsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' UsersIDs must be set before the form loads, because the list is handed to UsersList only
        ' here, before its records load.
        UsersList.DefaultClientsID = _UsersIDs
        UsersList.LoadRecords()
    End Sub

    Private Sub DetachTeachers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelAttachTeachers.Click
        Dim StudentsIndex As Integer
        Dim sqlErr As String
        Dim retval As Integer
        Dim sql As String = ""
        sqlErr = ""
        Me.Cursor = Cursors.WaitCursor
        For StudentsIndex = 0 To (_StudentsIDs.Count - 1)
            sqlErr = ""
            'Δεν γίνεται απευθείας DELETE σε όλες τις εγγραφές με τού χρήστη με το StudentsID, γιατί μπορεί π.χ. στη φόρμα να έχει επιλεχθεί ένας μαθητής, και ο χρήστης να έχει πάνω από 1 αντίστοιχες γραμμές στη βάση που να αντιστοιχούν σε αυτό το studentID
            sql = sql & "DELETE FROM `tblGMUser_SingleStudentsSelect` WHERE `cboStudentRealID` = " & _StudentsIDs.Item(StudentsIndex) & " AND `cboUsersID` = " & UsersList.CurrentRecordValue & " AND `Selection` = 1; "
        Next
        ' This is false only when StudentsID is empty, and then no message is shown.
        If sql <> "" Then
            retval = myServ.ExecuteSqlCommand(sql, Nothing, sqlErr, False, Nothing, Nothing, -1)
            If sqlErr = "" Then
                MsgBox("Η αποσύνδεση ολοκληρώθηκε. Για τους μαθητές που δεν ήταν συνδεδεμένοι δεν έγινε κάποια ενέργεια.", MsgBoxStyle.Information)
            Else
                MsgBox("Σφάλμα κατά την διαγραφή των εγγραφών για τον χρήστη με ID " & UsersList.CurrentRecordValue & " : " & sqlErr)
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

End Class
