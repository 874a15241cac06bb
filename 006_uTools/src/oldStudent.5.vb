Imports System.Collections
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms

Imports Microsoft.Office
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Imports sTools
Imports MySql.Data.MySqlClient


Partial Public Class oldStudent

#Region "Public Members"
    Public StudentExtendedGrades As New Hashtable
    Public ExtendedGradesTableNamesAreLoaded As Boolean = False
    Public ImmediatelyLoadExtendedTableName As String = ""
    Public StudentsGradesDownloadedWithoutErrors As Boolean = False
    Public AllStudentGradesDownloaded As Boolean = False
    Public DoneButtonPressedCount As Integer = 0
    Public DoneButtonPressLimit As Integer = 3


#End Region


#Region "Private Members"

    Private Enc As New Encrypt("00105105400100104<5<:04Z4<51049")
    Private onDT As New onlineDateTime

    Private DataDownloaded As Boolean = False
    Private DataAssigned As Boolean = False

    Private StudentLessonsDownloaded As Boolean = False

    Private StudentIsLoggedIn As Boolean = False
    Private StudentInSession As Boolean = False

    Public StudentSessionsCount As Integer = -1 'Count Of Maxcount for this au-school. Set only when first teacher is logged in and is used to avoid re-checking
    '-----------------Local Tables for Student DB as on tblStudentsTablesNames in admin db----------------
    Private tblUsers As String = "tblUsers"
    Private tblVisits As String = "tblVisits"
    Private tblLessons As String = "tblLessons"
    Private tblConcurrentUserNames As String = "tblConcurrentUserNames"
    '----------------------------------------------------------------


    Private cVisitInfo As String = "" 'contains info that the student is currently on. will be transmitted to vTeacher
    Private cEduObjects As New ArrayList 'arraylist of type classEdu_Data
    Private RecThreads As New ArrayList 'Recrord for active student related threads arraylist for Threading objects
    Private RecThreadsEduData As New ArrayList 'Record for active student edu threads. heavy grades and stats downloading
    Private ImmediateExit As Boolean = False
    Private ImmediateExitReason As String = "" 'contains the message to immediately inform user to applicationexit. used mainly in security cases from errors or classchanges
    Private InternetConnectionProblem As Boolean = False
    Public mySQLServerHost As String = ""
    Public mySQLUsers As String = ""
    Public mySQLUsersPasswords As String = ""

#End Region

#Region "Public Functions Related to StudentGrades Table"
    Public Function GetPartMemberGradeRow(ByVal ActivityPartMembersTableName As String, ByVal cboActivityPartMembersTableID As Integer, ByRef myDataRow As DataRow) As GradeRowStates
        Try

            Dim i As Integer = 1 'first time count
            Dim stopLoop As Boolean
            Dim dr() As DataRow
            Dim myDataRow1 As DataRow, myDataRow2 As DataRow


            If StudentGrades.myDT.Rows.Count > 0 Then

                'in some cases there may be more o less than one project rows in case of a bug. this is a fix
                stopLoop = False
                Do
                    dr = StudentGrades.myDT.Select("cboUserRealID = " & StRealID & " AND ActivityPartMembersTableName = '" & ActivityPartMembersTableName & "' AND cboActivityPartMembersTableID = " & cboActivityPartMembersTableID)

                    If dr.Count = 1 Then
                        myDataRow = dr(0)
                        GetPartMemberGradeRow = GradeRowStates.FoundAndLoaded
                        stopLoop = True
                    ElseIf dr.Count = 0 Then
                        myDataRow = Nothing
                        GetPartMemberGradeRow = GradeRowStates.NotFound
                        stopLoop = True
                    Else 'if more than one erase all but first
                        'at first time count try to eliminate all 0 cboAvailableProductsID to avoid double deletes and delete all others
                        If i = 1 Then
                            For Each myDataRow1 In dr
                                If myDataRow1("cboAvailableProductsID") <= 0 Then
                                    StudentGrades.DeleteRow(myDataRow1, "ID")
                                End If
                            Next
                        End If
                        If i = 2 Then 'in the second time delete duplicates if any
                            If dr.Count > 1 Then
                                For Each myDataRow2 In dr
                                    If myDataRow2 IsNot dr(0) Then
                                        StudentGrades.DeleteRow(myDataRow2, "ID")
                                    End If
                                Next
                            End If
                        End If
                        If i > 2 Then
                            If dr.Count > 1 Then
                                ErrorMessage = "GetPartMemberGradeRow : Βρέθηκαν " & dr.Count & " εγγραφές ενώ έπρεπε να βρεθεί μια ή καμία."
                                myDataRow = Nothing
                                GetPartMemberGradeRow = GradeRowStates.ErrorOccured
                                stopLoop = True
                            End If
                        End If
                    End If
                    i = i + 1
                Loop Until stopLoop = True

            Else
                myDataRow = Nothing
                Return GradeRowStates.NotFound
            End If


        Catch ex As Exception
            ErrorMessage = "GetPartMemberGradeRow : " & ex.Message
            myDataRow = Nothing
            Return GradeRowStates.ErrorOccured
        End Try

    End Function

#End Region 'Grades Related Functions


#Region "Initialize"
    Public Sub InitializeOldStudent(ByRef SecTools As Security,  SecondsToAutoUpdate As Integer, ByVal mySQLServerHost As String,
                                    ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, ByVal IPUrl As String, Optional ByVal UsagePassword As String = "",
                                    Optional ByVal ProduceDebugInfo As Boolean = False, Optional mySQLConnectionString As String = "",
                                    Optional SchoolUserMode As Boolean = False)
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        Me.IPUrl = IPUrl
        If mySQLConnectionString = "" Then
            myServer = New mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.EvaGenSQL, False)
        Else
            myServer = New mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.External, False)
            myServer.SetExternalmySQLServer(mySQLConnectionString)
        End If

        SecurityTools = SecTools

        GenGradesCalculated = False
        Me.UsagePassword = UsagePassword
        Me.SecondsToAutoUpdate = SecondsToAutoUpdate
        Me.ProduceDebugInfo = ProduceDebugInfo
        Me.SchoolUserMode = SchoolUserMode

        If Me.ProduceDebugInfo Then
            InitializeWordObject()
        End If

    End Sub


    Private Sub InitializeWordObject()
        If ProduceDebugInfo Then
            oWord = New Word.Application
            oWord.Documents.Add()
            oWord.Visible = True
        End If
    End Sub


    Public Sub New()

    End Sub

    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, IPUrl As String)
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        Me.IPUrl = IPUrl
    End Sub


#End Region

#Region "Public Student Field Functions"

    ''' <summary>
    ''' Sets the VisitInfo for the active oldStudent.
    ''' </summary>
    ''' <param name="VisitInfo">The Requested oldStudent VisitInfo</param>
    ''' <remarks></remarks>
    Public Sub SetVisitInfo(ByVal VisitInfo As String)
        If Not IsUsagePasswordOk() Then Exit Sub

        SyncLock (Me)
            cVisitInfo = VisitInfo
        End SyncLock
    End Sub

    ''' <summary>
    ''' Gets the Username of oldStudent
    ''' </summary>
    ''' <returns>Username as string</returns>
    ''' <remarks></remarks>
    Public Function GetUserName() As String
        If Not IsUsagePasswordOk() Then Return 0

        SyncLock (Me)
            Return Username
        End SyncLock
    End Function

    ''' <summary>
    ''' Gets the Password of oldStudent
    ''' </summary>
    ''' <returns>Password as string</returns>
    ''' <remarks></remarks>
    Public Function GetPassword() As String
        If Not IsUsagePasswordOk() Then Return 0

        SyncLock (Me)
            Return Password
        End SyncLock
    End Function

    ''' <summary>
    ''' Indicates if student wants to use field anonymoysly.
    ''' </summary>
    ''' <returns>True if studemt has selected anonymous use of field.</returns>
    ''' <remarks></remarks>
    Public Function AnonymousLogInSelected() As Boolean
        If Not IsUsagePasswordOk() Then Return False

        SyncLock (Me)
            Return WasAnonymousLogInSelected
        End SyncLock
    End Function

    ''' <summary>
    ''' Gets the StMaxHours of oldStudent
    ''' </summary>
    ''' <returns>StMaxHours as Integer</returns>
    ''' <remarks></remarks>
    Public Function GetMaxHours() As Integer
        If Not IsUsagePasswordOk() Then Return 0

        SyncLock (Me)
            Return StMaxHours
        End SyncLock
    End Function

    ''' <summary>
    ''' Gets the StExpireDate of oldStudent
    ''' </summary>
    ''' <returns>StExpireDate as Date</returns>
    ''' <remarks></remarks>
    Public Function GetExpireDate() As Date
        If Not IsUsagePasswordOk() Then Return Date.MinValue

        SyncLock (Me)
            Return StExpireDate.Date
        End SyncLock
    End Function

    ''' <summary>
    ''' Gets the StTotalHours of oldStudent
    ''' </summary>
    ''' <returns>StTotalHours as Double</returns>
    ''' <remarks></remarks>
    Public Function GetTotalHours() As Double
        If Not IsUsagePasswordOk() Then Return 0

        SyncLock (Me)
            Return StTotalHours
        End SyncLock
    End Function

    ''' <summary>
    ''' Gets the StTotalHoursReachedInSession of oldStudent
    ''' </summary>
    ''' <returns>StTotalHoursReachedInSession as Double</returns>
    ''' <remarks></remarks>
    Public Function GetTotalHoursReachedInSession() As Double
        If Not IsUsagePasswordOk() Then Return 0

        SyncLock (Me)
            Return StTotalHoursReachedInSession
        End SyncLock
    End Function

    ''' <summary>
    ''' Gets the StMaxHoursLimit of oldStudent. If StMaxHours reaches or is greater than StMaxHoursLimit, the student session is auto-exited.
    ''' </summary>
    ''' <returns>StMaxHoursLimit as Integer</returns>
    ''' <remarks></remarks>
    Public Function GetMaxHoursLimit() As Integer
        If Not IsUsagePasswordOk() Then Return 0

        SyncLock (Me)
            Return StMaxHoursLimit
        End SyncLock
    End Function

    ''' <summary>
    ''' Gets the StID of oldStudent
    ''' </summary>
    ''' <returns>StID as Integer</returns>
    ''' <remarks></remarks>
    Public Function GetUserID() As Integer
        If Not IsUsagePasswordOk() Then Return 0

        SyncLock (Me)
            Return StID
        End SyncLock
    End Function

    ''' <summary>
    ''' Gets the StRealID of oldStudent
    ''' </summary>
    ''' <returns>StRealID as Integer</returns>
    ''' <remarks></remarks>
    Public Function GetUserRealID() As Integer
        If Not IsUsagePasswordOk() Then Return 0

        SyncLock (Me)
            Return StRealID
        End SyncLock
    End Function


    ''' <summary>
    ''' Gets the cboKodikosKentrou of oldStudent
    ''' </summary>
    ''' <returns>StKodikosKentrou as String</returns>
    ''' <remarks></remarks>
    Public Function GetUsercboKodikosKentrou() As String
        If Not IsUsagePasswordOk() Then Return ""

        SyncLock (Me)
            Return StKodikosKentrou
        End SyncLock
    End Function

    ''' <summary>
    ''' Returns the Student real name.
    ''' </summary>
    ''' <returns>Studentrealname as string.</returns>
    ''' <remarks></remarks>
    Public Function GetStudentRealName() As String


        If Not IsUsagePasswordOk() Then Return ""

        SyncLock (Me)
            Return StName
        End SyncLock

    End Function


    ''' <summary>
    ''' Returns the Student Real Surname.
    ''' </summary>
    ''' <returns>studentrealsurname as string</returns>
    ''' <remarks></remarks>
    Public Function GetStudentRealSurName() As String


        If Not IsUsagePasswordOk() Then Return ""

        SyncLock (Me)
            Return StSurname
        End SyncLock

    End Function

    ''' <summary>
    ''' Returns the current value of StudentStudentMessage value.
    ''' </summary>
    ''' <returns>studentstudentmessage as string</returns>
    ''' <remarks></remarks>
    Public Function GetMessageToStudent() As String


        If Not IsUsagePasswordOk() Then Return ""

        SyncLock (Me)
            Return StStudentMessage
        End SyncLock


    End Function

    Public Function IsStudentEduPlanEnabled() As Boolean
        If Not IsUsagePasswordOk() Then Return False

        SyncLock (Me)
            Return StEduPlanForceOptions
        End SyncLock
    End Function

    Public Function GetStudentEduPlanCertOption() As Integer
        If Not IsUsagePasswordOk() Then Return 0

        SyncLock (Me)
            Return StEduPlanCertOption
        End SyncLock
    End Function

    Public Function GetStudentEduPlanLevelOption() As Integer
        If Not IsUsagePasswordOk() Then Return 0

        SyncLock (Me)
            Return StEduPlanLevelOption
        End SyncLock
    End Function

    Public Function GetStudentEduPlanTargetOption() As Integer
        If Not IsUsagePasswordOk() Then Return 0

        SyncLock (Me)
            Return StEduPlanTargetOption
        End SyncLock
    End Function


    Public Function GetStudentVideoLessonsEnabled() As Boolean
        If Not IsUsagePasswordOk() Then Return False

        SyncLock (Me)
            Return stVideoLessonsEnabled
        End SyncLock
    End Function

    Public Function GetStudentLessonsVideoAnswersEnabled() As Boolean
        If Not IsUsagePasswordOk() Then Return False

        SyncLock (Me)
            Return stLessonsVideoAnswersEnabled
        End SyncLock
    End Function

    Public Function GetStudentExamTestsVideoAnswersEnabled() As Boolean
        If Not IsUsagePasswordOk() Then Return False

        SyncLock (Me)
            Return stExamTestsVideoAnswersEnabled
        End SyncLock
    End Function

    ''' <summary>
    ''' Gets the FieldName column value from StudentData datatable
    ''' </summary>
    ''' <param name="fieldName">The name of the FieldName column in StudentData Datatable as string</param>
    ''' <returns>FieldName column value from StudentData datatable as string</returns>
    ''' <remarks></remarks>
    Private Function GetStudentField(ByVal fieldName As String) As String
        If Not IsUsagePasswordOk() Or Not Me.DataDownloaded Then Return ""

        Dim stValue As String
        stValue = ""
        Try

            If Not IsDBNull(StudentData.Rows(0).Item(fieldName)) Then
                stValue = CType(StudentData.Rows(0).Item(fieldName), String)
            End If
        Catch ex As Exception
            stValue = ""
            ErrorMessage = "Σφάλμα κατά την ανάσυρση του πεδίου " & fieldName & ". " & ex.Message
        End Try

        Return stValue
    End Function

#End Region


#Region "Username Password Seting Functions"


    ''' <summary>
    ''' Pops up a login form to enter student credentials. If succesfull, form exits and username and password updated automatically. If unsuccessfull, reasond can be found in Username, Password properties.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RequestUsernamePassword(ByVal AllowAnonymousLogIn As Boolean, Optional ByVal InitialUsername As String = "", Optional ByVal InitialPassword As String = "")
        If Not IsUsagePasswordOk() Then Exit Sub

        Dim loginfrm As New LogInForm

        If InitialUsername <> "" Then loginfrm.Username.Text = InitialUsername
        If InitialPassword <> "" Then loginfrm.Password.Text = InitialPassword


        If SecurityTools.IsVerifiedinSchool Then
            loginfrm.LogInAnonymouslyButton.Visible = AllowAnonymousLogIn
        Else
            loginfrm.LogInAnonymouslyButton.Visible = False 'non school or verified pc cases: do not allow anonymous login
        End If


        loginfrm.TopMost = True
        loginfrm.StartPosition = FormStartPosition.CenterScreen

        'force maximize 
        loginfrm.WindowState = FormWindowState.Maximized
        loginfrm.WindowState = FormWindowState.Normal

        loginfrm.ShowDialog()
        WasAnonymousLogInSelected = loginfrm.AnonymousLogInPressed
        If loginfrm.EnterButtonPressed Then 'if login is Enter type
            Username = loginfrm.Username.Text
            Password = loginfrm.Password.Text
        Else 'if anonymous login is selected mark user object with empty user pass
            Username = ""
            Password = ""
        End If

        loginfrm.Dispose()
        loginfrm = Nothing
    End Sub


    ''' <summary>
    ''' Assigns Username and Password of a student to method and if requested downloads all his data.
    ''' </summary>
    ''' <param name="newUsername">The new username of oldStudent as String</param>
    ''' <param name="newPassword">The new password of oldStudent as String</param>
    ''' <param name="AndDownloadData">Download student related data. In initialization student data should no be downloaded until field is entered by student. True if data has ti be downloaded else False</param>
    ''' <remarks></remarks>
    Public Sub SetUsernamePassword(ByVal newUsername As String, ByVal newPassword As String, Optional ByVal AndDownloadData As Boolean = True)

        If Not IsUsagePasswordOk() Then Exit Sub

        Username = newUsername
        Password = newPassword

        If AndDownloadData Then Call DownloadStudentData()

    End Sub

#End Region


#Region "Private Data Condition Checking Functions"


    Private Function AreCredentialsOk(ByRef FailMessage As String) As Boolean

        If Not IsUsagePasswordOk() Then Return Nothing

        'checks of student records are ok in respect of stored informaion in student table (student realy have these credentials and if the cboStudentTypeID respects the choose of student
        Dim result, ErrorInCredentials As Boolean
        result = False
        ErrorInCredentials = False
        FailMessage = ""

        If Me.DataDownloaded = True Then  'this check is applicale only if data is downloaded and if it is augo student type

            If Username = GetStudentField("UserName") Then
                If Password = GetStudentField("Password") Then
                    If Me.StStudentType = 2 Then 'if au student
                        If Me.SchoolUserMode = True Then
                            result = True
                        Else
                            FailMessage = "Τα στοιχεία που δώσατε είναι ενός School μαθητή που μπορεί να λειτουργήσει μόνο σε School συνδρομητικές άδειες."
                        End If
                    Else
                        result = True
                    End If
                Else
                    ErrorInCredentials = True
                End If
            Else
                ErrorInCredentials = True
            End If
            If ErrorInCredentials = True Then
                FailMessage = "Τα στοιχεία που δώσατε (username / password) δεν είναι σωστά."
            End If
        Else
            result = False
            FailMessage = "Τα δεδομένα του μαθητή δεν κατέβηκαν. Δεν μπορεί να ελεγχθεί ο λογαριασμός του"
        End If

        Return result

    End Function

    Private Function IsSignOk() As Boolean

        If Not IsUsagePasswordOk() Then Return Nothing

        Dim decrypted As String
        Dim result As Boolean = False
        Dim DataArray() As String
        Dim KeyOK As Boolean

        If Me.DataAssigned = True Then
            decrypted = Me.Enc.DecryptString(StSign, KeyOK)
            If KeyOK = True Then

                Try
                    DataArray = decrypted.Split(" "c)
                    If DataArray.Count = 2 Then
                        If Int(Val(DataArray(0))) = StID AndAlso DataArray(1) = Username Then
                            result = True
                        End If
                    End If
                    If result = False Then
                        ErrorMessage = "Η ψηφιακή υπογραφή του μαθητή δεν είναι έγκυρη"
                    End If
                Catch ex As Exception
                    result = False
                    ErrorMessage = "Σφάλμα κατά τον έλεγχο της ψηφιακής υπογραφής. " & ex.Message
                End Try
            Else
                result = False
                ErrorMessage = "Η ψηφιακή υπογραφή του μαθητή δεν ήταν δυνατό να αποκρυπτογραφηθεί με επιτυχία"
            End If


        Else
            result = False
            ErrorMessage = "Τα δεδομένα του μαθητή δεν κατέβηκαν. Δεν μπορεί να ελεγχθεί η ψηφιακή υπογραφή"
        End If
        Return result


    End Function

    Private Function IsSuspended() As Boolean

        If Not IsUsagePasswordOk() Then Return Nothing

        If Me.StSuspend = True Then ErrorMessage = "Ο λογαριασμός του μαθητή με username " & Username & " έχει ανασταλεί προσωρινά."
        Return Me.StSuspend

    End Function

    Private Function IsFinished() As Boolean

        If Not IsUsagePasswordOk() Then Return Nothing

        If Me.StFinished = True Then ErrorMessage = "Ο μαθητής με username " & Username & " τελείωσε τα μαθήματά του και δεν έχει πλέον πρόσβαση."
        Return Me.StFinished

    End Function
    Private Function HasStopped() As Boolean

        If Not IsUsagePasswordOk() Then Return Nothing

        If Me.StStopped = True Then ErrorMessage = "Ο μαθητής με username " & Username & " διέκοψε τα μαθήματά του και δεν έχει πλέον πρόσβαση."
        Return Me.StStopped

    End Function

    Private Function IsValidated() As Boolean
        If Not IsUsagePasswordOk() Then Return Nothing

        Dim decrypted As String = ""
        Dim result As Boolean = False
        Dim DataArray() As String
        Dim KeyOK As Boolean

        decrypted = Me.Enc.DecryptString(StValidation, KeyOK)

        If KeyOK = True Then
            Try
                DataArray = decrypted.Split(" "c)
                If DataArray.Count = 3 Then
                    If Int(Val(DataArray(0))) = StID AndAlso DataArray(1) = Username AndAlso DataArray(2) = Password Then
                        result = True
                    End If
                End If

            Catch ex As Exception
                ErrorMessage = "Σφάλμα κατά τον έλεγχο της κατάστασης επικύρωσης του μαθητή (validation status). " & ex.Message
            End Try
        Else
            result = False
            ErrorMessage = "Δεν ήταν δυνατό να αποκρυπτογραφηθεί αν ο μαθητής έχει επικυρωθεί ή όχι"
        End If
        Return result
    End Function

    Public Function GetStudentActiveSessionsCount(ByVal MaxSecondsSessionIsConsideredAlive As Integer, Optional ByRef SessionsFoundDT As DataTable = Nothing) As Integer
        Dim returnValue As Integer = 999 'initialize as a big value in order not to exit in case of error if its next to find if student session is active
        Try

            Dim myDate As New onlineDateTime
            Dim NowDateTime As DateTime = myDate.GetOnlineDateTime
            Dim ActiveSessionExpiredDateTime = NowDateTime.AddSeconds((MaxSecondsSessionIsConsideredAlive + 30) * -1)
            Dim SQLStr As String

            SQLStr = "SELECT * FROM `garnero_athina`.`tblVisits` WHERE `cboStudentRealID` = '" & StRealID & "' AND `SuccessfullExit` = 0 AND `ErrorExitConfirmed` = 0 AND `VisitEnd` > @SessionEndInactive"


            Dim myDT As DataTable
            Dim cErrorMessage As String = ""

            myDT = myServer.GetDataTable(SQLStr, myServer.GetParamArrayList("@SessionEndInactive", mySQLServer.ConvertDateTimeToMySQLNullable(ActiveSessionExpiredDateTime)), cErrorMessage)

            If cErrorMessage = "" Then
                SessionsFoundDT = myDT
                returnValue = myDT.Rows.Count
            Else
                SessionsFoundDT = Nothing
                ErrorMessage = "oldStudent.GetStudentActiveSessionsCount : Σφάλμα κατά την εύρεση αν ο μαθητής είναι σε session ή όχι > " & cErrorMessage
            End If


        Catch ex As Exception
            SessionsFoundDT = Nothing
            returnValue = 999 'initialize as a big value in order not to exit in case of error if its next to find if student session is active
            ErrorMessage = "oldStudent.GetStudentActiveSessionsCount  : " & ex.Message
        End Try


        Return returnValue
    End Function

    Public Function IsStudentSessionActiveOnlyTheOneGiven(ByVal MaxSecondsSessionIsConsideredAlive As Integer, ByVal StudentSessionIDToCheck As Integer, ByRef SessionsCountFound As Integer) As Boolean
        Try

            Dim SessionsDT As DataTable = Nothing
            SessionsCountFound = GetStudentActiveSessionsCount(MaxSecondsSessionIsConsideredAlive, SessionsDT)
            If SessionsDT IsNot Nothing Then
                Dim foundID As Boolean = False

                Dim i As Integer
                For i = 0 To SessionsDT.Rows.Count - 1
                    If SessionsDT.Rows(i)("ID") = StudentSessionIDToCheck Then
                        foundID = True
                        Exit For
                    End If
                Next

                If foundID Then
                    If SessionsCountFound = 1 Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            End If

        Catch ex As Exception
            IsStudentSessionActiveOnlyTheOneGiven = False
            ErrorMessage = "IsStudentSessionActiveOnlyTheOneGiven : " & ex.Message

        End Try


    End Function

    Private Function IsLoggedIn() As Boolean

        If Not IsUsagePasswordOk() Then Return Nothing

        Try
            '--------------New Method------- determine if student is logged in by checking from tblVisits is there is any open session
            If SecurityTools.GPParams()("StudentLoggedInNewMethod") Then
                Dim SessionsDT As DataTable = Nothing
                Return (GetStudentActiveSessionsCount(SecurityTools.GPParams()("MaxSecondsSessionIsConsideredAlive"), SessionsDT) >= 1)
            End If


            '----- OLD Method ------------------------------

            Return Me.IsLoggedIn_OLD

        Catch ex As Exception
            Return True ' prevent negative impact in case of an error and pretend that student is logged in
        End Try


    End Function


#End Region
End Class
