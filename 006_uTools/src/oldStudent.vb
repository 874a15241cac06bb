' Loads one student's account from a MySQL server into private fields and answers status queries,
' most of them gated by IsUsagePasswordOk and read under SyncLock (Me). DownloadStudentData reads
' the user row by Username, decrypts several encoded columns into hours, limits and expiry, and
' parses the start date. It then makes sure each tblUsersParams_ table has a row for the student
' and reads the plan and video options. Only when that succeeds and StStrictEduPath is set does it
' start a thread running DownloadStudentLessons. That thread fetches four tables in a chain and
' records the outcome under the same lock the getters take. ErrorMessage is the shared channel
' that most failure paths write to.
Imports System.Globalization
Imports sTools

''' <summary>
''' Περιγραφή : Το αντικείμενο Student περιλαμβάνει συναρτήσεις και διαδικασίες
'''             για την συντήρηση δεδομένων που αφορούν στον έλεγχο κατάστασης
'''             και στις κινήσεις των μαθητών που χρησιμοποιούν το λογισμικό
'''             προετοιμασίας για πανελλήνιες εξετάσεις !!! 1 !!! στο οποίο
'''             εφαρμόσαμε το παρόν module.
''' </summary>
<ComClass(oldStudent.ClassId, oldStudent.InterfaceId, oldStudent.EventsId)>
Partial Public Class oldStudent
    ''' <summary>
    ''' Fixed GUIDs passed to ComClass for the class, its interface and its events interface; COM
    ''' clients registered against these values depend on them staying the same.
    ''' </summary>
    Public Const ClassId As String = "48817a7f-46fa-476b-b8f6-ac389f209aac"
    Public Const InterfaceId As String = "b236496b-be5b-402e-8b33-b91d8fa2d52f"
    Public Const EventsId As String = "30f15d69-4787-444b-8c39-aae0cd864304"

    Private Const PlatformEnotita As Integer = 999999
    Private Const PlatformSubCategory As Integer = 1854
    Private Const GartaNixMainKey As String = "Software\GartaNix"

    Public StudentGrades As sTools.AscyncDT
    Public PlatformDTPool As sTools.AsyncDTPool
    Public GenGrades As DataTable
    Public GenGradesCalculated As Boolean
    Public GenGradesErrorDuringCalc As Boolean
    Private Username As String
    Private Password As String
    Private WasAnonymousLogInSelected As Boolean
    Private SchoolUserMode As Boolean
    Private myServer As sTools.mySQLServer
    Private StudentData As DataTable
    Private SecurityTools As sTools.Security
    Private ProduceDebugInfo As Boolean
    Private oWord As Object
    Private ErrorMsg As String
    Private StudentLessonsDT As DataTable
    Private StudentLessonsDownloadError As Boolean
    Private UserEnotitesDT As DataTable
    Private EduPlansDT As DataTable
    Private EduPlansShapesDT As DataTable
    Private SessionPaused As Boolean
    Private StName As String
    Private StSurname As String
    Private StID As Integer
    Private StRealID As Integer
    ''' <summary>
    ''' Read from tblUsers by DownloadStudentData; when True after a successful load, the lesson,
    ''' unit and plan tables are fetched on a separate thread.
    ''' </summary>
    Private StStrictEduPath As Boolean
    Private StSuspend As Boolean
    Private StFinished As Boolean
    Private StStopped As Boolean
    ''' <summary>
    ''' Decrypted from the ID3 column, or -1 when decryption fails; StTotalHoursReachedInSession is
    ''' reset to this value on every DownloadStudentData call.
    ''' </summary>
    Private StTotalHours As Double
    Private StTotalHoursReachedInSession As Double
    Private StStartDate As Date
    Private StStudentMessage As String
    ''' <summary>
    ''' Both come from encrypted columns (ID1 and ID5) and hold -1 when their decryption fails, so
    ''' callers must treat negative values as unknown rather than as a real limit.
    ''' </summary>
    Private StMaxHours As Integer
    Private StMaxHoursLimit As Integer
    Private StExpireDate As Date
    Private StStudentType As Integer
    Private StKodikosKentrou As Integer
    Private StSign As String
    Private StLoginStatus As String
    Private StPCLoggedIn As Integer
    Private StValidation As String
    Private StEduPlanForceOptions As Boolean
    Private StEduPlanCertOption As Integer
    Private StEduPlanLevelOption As Integer
    Private StEduPlanTargetOption As Integer
    Private stVideoLessonsEnabled As Boolean
    Private stLessonsVideoAnswersEnabled As Boolean
    Private stExamTestsVideoAnswersEnabled As Boolean
    Private SessionStartDT As Date
    Private SessionLastUpdateDT As Date
    Private SessionTotalSeconds As Integer
    Private cVisitID As Integer
    Private cVisitIP As String
    Private SecondsToAutoUpdate As Integer
    Private AutoUpdateThread As Threading.Thread
    Private ThreadManagementThread As Threading.Thread
    Public StudentParams As DataSet
    Private IPUrl As String

    ''' <summary>
    ''' Εάν υπάρχει κάποιο σφάλμα στο module, δίνει τις περιγραφές του
    ''' σφάλματος.
    ''' </summary>
    Public Property ErrorMessage() As String
        Get
            Return ErrorMsg
        End Get
        Set(ByVal Value As String)
            ' The value is stored even when empty, so assigning "" clears the message. The box
            ' appears only for a non-empty message while ProduceDebugInfo is True, and being a
            ' modal box it blocks the assigning thread until dismissed.
            ErrorMsg = Value
            If (ProduceDebugInfo = True) AndAlso (ErrorMsg <> "") Then
                MsgBox(ErrorMsg)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns "" when the usage-password check fails. Otherwise it prefers ImmediateExitReason and
    ''' falls back to the last ErrorMessage, so callers still get a reason when only a general error
    ''' was recorded.
    ''' </summary>
    Function GetImmediateExitReason() As String
        If IsUsagePasswordOk() = False Then Return ("")
        SyncLock (Me)
            If ImmediateExitReason <> "" Then
                GetImmediateExitReason = ImmediateExitReason
            Else
                GetImmediateExitReason = ErrorMessage
            End If
        End SyncLock
    End Function

    ''' <summary>
    ''' A failed usage-password check returns False rather than the real flag, so it reads as "no
    ''' immediate exit".
    ''' </summary>
    Function ImmediateExitFired() As Boolean
        If IsUsagePasswordOk() = False Then Return (False)
        SyncLock (Me)
            ImmediateExitFired = ImmediateExit
        End SyncLock
    End Function

    ''' <summary>
    ''' As with ImmediateExitFired, a failed usage-password check yields False instead of the stored
    ''' flag.
    ''' </summary>
    Function InternetConnectionProblemOccured() As Boolean
        If IsUsagePasswordOk() = False Then Return (False)
        SyncLock (Me)
            InternetConnectionProblemOccured = InternetConnectionProblem
        End SyncLock
    End Function

    ''' <summary>
    ''' Unlike the getters above, reads cVisitID with neither the usage-password check nor the lock.
    ''' </summary>
    Function ActiveSessionID() As Integer
        ActiveSessionID = cVisitID
    End Function

    Private Function UpdateCurrentEduObjectInfo(ByVal NewInfo As String) As Boolean
        If IsUsagePasswordOk() = False Then Return (False)
        SyncLock (Me)
            UpdateCurrentEduObjectInfo = False
            ' Acts only while StudentInSession is True and cEduObjects has at least one entry;
            ' otherwise the list is left untouched.
            If (StudentInSession = True) And (cEduObjects.Count > 0) Then
                Dim CurrentObject As New eduObjectInfo
                ' The last entry is removed and appended again after its Info changes, so it stays
                ' last and the list holds the updated item whether eduObjectInfo is a structure or
                ' a class.
                CurrentObject = cEduObjects.Item(cEduObjects.Count - 1)
                CurrentObject.Info = NewInfo
                cEduObjects.RemoveAt(cEduObjects.Count - 1)
                cEduObjects.Add(CurrentObject)
            End If
        End SyncLock
    End Function

    Sub ShowStudentReport(ByVal ReportMode As StudentReport.ReportModes)
        If IsUsagePasswordOk() = False Then Exit Sub

        ' The report gets the username plus the server host, user and password members of this
        ' instance; nothing is shown when the usage-password check fails.
        Dim TempStudentReport As New StudentReport(GetUserName(), _
                       Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, ReportMode)

        TempStudentReport.Show()
    End Sub

    ''' <summary>
    ''' Starts the download only after DownloadStudentData has set DataAssigned, since the queries
    ''' rely on StRealID, StID and StKodikosKentrou filled there. The thread is not kept, so callers
    ''' learn the outcome only through StudentLessonsDownloaded, StudentLessonsDownloadError and
    ''' ErrorMessage.
    ''' </summary>
    Private Sub DownloadStudentLessonsAsync()
        If DataAssigned = True Then
            Dim Task1 As New Threading.Thread(AddressOf DownloadStudentLessons)
            Task1.Start()
        End If
    End Sub

    ''' <summary>
    ''' Clears the error flag, then fetches four tables in a fixed order. Each step runs only if the
    ''' previous GetDataTable returned a table, so the first Nothing ends the chain and puts that
    ''' table's name and the server text into ErrorMessage.
    ''' </summary>
    Private Sub DownloadStudentLessons()
        StudentLessonsDownloadError = False
        Try
            ' This local shadows the ErrorMessage property: it collects the server's text, while
            ' Me.ErrorMessage below is the property.
            Dim ErrorMessage As String = ""
            Dim SqlCommand As String

            Console.WriteLine(Now & " > DownloadStudentLessons > Κατεβάζω τον tblLessons")
            ' Lessons are joined through visits to users on both student ID and cboKodikosKentrou,
            ' then filtered by RealID, so lessons of every user row sharing this RealID are
            ' returned.
            SqlCommand = "SELECT l.* FROM `tblLessons` as l INNER JOIN `tblVisits` as v ON l.`cboVisitID` = v.`ID` INNER JOIN `tblUsers` as u ON (v.`cboStudentID` = u.`ID` AND v.`cboKodikosKentrou` = u.`cboKodikosKentrou`) WHERE u.`RealID` = " & Me.StRealID
            Me.StudentLessonsDT = Me.myServer.GetDataTable(SqlCommand, Me.myServer.GetParamArrayList, ErrorMessage, False, -1, False, Nothing)
            If Me.StudentLessonsDT IsNot Nothing Then ' Επιτυχημένη λήψη του tblLessons
                Console.WriteLine(Now & " > DownloadStudentLessons > Κατεβάζω τον tblEnotitesUsers")
                ' Unit rows are filtered by this row's ID and cboKodikosKentrou, not by RealID.
                SqlCommand = "SELECT * FROM `tblEnotitesUsers` WHERE `cboUserID` = " & Me.StID & " AND `cboKodikosKentrou` = " & Me.StKodikosKentrou
                Me.UserEnotitesDT = Me.myServer.GetDataTable(SqlCommand, Me.myServer.GetParamArrayList, ErrorMessage, False, -1, False, Nothing)
                If Me.UserEnotitesDT IsNot Nothing Then ' Επιτυχημένη λήψη του tblEnotitesUsers
                    Console.WriteLine(Now & " > DownloadStudentLessons > Κατεβάζω τον tblEduPlans")
                    ' tblEduPlans and tblEduPlansShapes are read whole, with no per-student
                    ' filter.
                    SqlCommand = "SELECT * FROM `tblEduPlans`"
                    Me.EduPlansDT = Me.myServer.GetDataTable(SqlCommand, Me.myServer.GetParamArrayList, ErrorMessage, False, -1, False, Nothing)
                    If Me.EduPlansDT IsNot Nothing Then ' Επιτυχημένη λήψη του tblEduPlans
                        Console.WriteLine(Now & " > DownloadStudentLessons > Κατεβάζω τον tblEduPlansShapes")
                        SqlCommand = "SELECT * FROM `tblEduPlansShapes`"
                        Me.EduPlansShapesDT = Me.myServer.GetDataTable(SqlCommand, Me.myServer.GetParamArrayList, ErrorMessage, False, -1, False, Nothing)
                        If Me.EduPlansShapesDT IsNot Nothing Then
                            ' StudentLessonsDownloaded becomes True only when all four tables
                            ' arrived; the tables themselves are assigned to the fields outside
                            ' the lock.
                            SyncLock (Me)
                                Me.StudentLessonsDownloaded = True
                            End SyncLock
                        Else
                            SyncLock (Me)
                                Me.StudentLessonsDownloadError = True
                                Me.ErrorMessage = "DownloadStudentLessons > Σφάλμα κατά την λήψη του tblEduPlansShapes : " & ErrorMessage
                            End SyncLock
                        End If
                    Else
                        SyncLock (Me)
                            Me.StudentLessonsDownloadError = True
                            Me.ErrorMessage = "DownloadStudentLessons > Σφάλμα κατά την λήψη του tblEduPlans : " & ErrorMessage
                        End SyncLock
                    End If
                Else
                    SyncLock (Me)
                        Me.StudentLessonsDownloadError = True
                        Me.ErrorMessage = "DownloadStudentLessons > Σφάλμα κατά την λήψη του tblEnotitesUsers : " & ErrorMessage
                    End SyncLock
                End If
            Else
                SyncLock (Me)
                    Me.StudentLessonsDownloadError = True
                    Me.ErrorMessage = "DownloadStudentLessons > Σφάλμα κατά την λήψη του tblLessons : " & ErrorMessage
                End SyncLock
            End If
        Catch ex As Exception
            ' Any exception thrown during the chain marks the download as failed and stores the
            ' exception text.
            SyncLock (Me)
                Me.StudentLessonsDownloadError = True
                Me.ErrorMessage = "DownloadStudentLessons : " & ex.Message
            End SyncLock
        End Try
    End Sub

    ''' <summary>
    ''' Sets DataDownloaded when exactly one user row comes back, and DataAssigned only when every
    ''' field conversion and both option queries succeed. The lesson download is chained from here.
    ''' </summary>
    Public Sub DownloadStudentData()
        If IsUsagePasswordOk() = False Then Exit Sub

        Dim ErrorMessage As String = ""
        Dim SqlCommand As String = ""
        ' Disposes the table from a previous call so that repeated calls replace it.
        If Me.StudentData Is Nothing = False Then
            Me.StudentData.Dispose()
        End If
        Me.StudentData = myServer.GetDataTable("SELECT * FROM `tblUsers` WHERE `UserName`=@username", myServer.GetParamArrayList("@username", Me.Username), ErrorMessage, False, -1, False)
        If Me.StudentData IsNot Nothing Then
            ' Zero rows and several rows both fall to the "not found" branch below.
            If Me.StudentData.Rows.Count = 1 Then
                Me.DataDownloaded = True

                Dim DecryptionStatus As Boolean
                Dim DecryptResultstr As String
                Dim ConvertStatus As Boolean
                Try
                    Me.StName = GetStudentField("Name")
                    Me.StSurname = GetStudentField("SurName")
                    Me.StID = CInt(GetStudentField("ID"))
                    Me.StRealID = CInt(GetStudentField("RealID"))
                    Me.StSuspend = CBool(GetStudentField("Suspend"))
                    Me.StFinished = CBool(GetStudentField("Finished"))
                    Me.StStopped = CBool(GetStudentField("Stopped"))
                    Me.StStrictEduPath = CBool(GetStudentField("StrictEduPath"))
                    Me.StStudentType = CInt(GetStudentField("StudentType"))
                    ' ID3 decrypts to the total hours. Commas become dots because Val stops at a
                    ' comma: "12,5" gives 12.5 instead of 12. A failed decryption gives -1.
                    DecryptResultstr = GetStudentField("ID3")
                    DecryptResultstr = Me.Enc.DecryptString(DecryptResultstr, DecryptionStatus)
                    If DecryptionStatus = True Then
                        Me.StTotalHours = Val(DecryptResultstr.Replace(",", "."))
                    Else
                        Me.StTotalHours = -1
                    End If
                    Me.StTotalHoursReachedInSession = Me.StTotalHours
                    DecryptResultstr = GetStudentField("StartDate")
                    ' The stored start date is used unless the text is empty or equals
                    ' "31/12/2099"; in those two cases the online date is taken instead.
                    If (DecryptResultstr <> "31/12/2099") And (DecryptResultstr <> "") Then
                        Try
                            ' Tries "dd/MM/yyyy", then "d/M/yyyy", then plain Date.Parse, so
                            ' "05/03/2021" and "5/3/2021" both give 5 March. Text that none of
                            ' them accepts makes Date.Parse throw into the outer Catch.
                            Me.StStartDate = Date.ParseExact(DecryptResultstr, "dd/MM/yyyy", CultureInfo.CurrentCulture.DateTimeFormat)
                            ConvertStatus = True
                        Catch ex As Exception
                            ConvertStatus = False
                        End Try
                        If ConvertStatus = False Then
                            Try
                                Me.StStartDate = Date.ParseExact(DecryptResultstr, "d/M/yyyy", CultureInfo.CurrentCulture.DateTimeFormat)
                                ConvertStatus = True
                            Catch ex As Exception
                                ConvertStatus = False
                            End Try
                        End If
                        If ConvertStatus = False Then
                            Me.StStartDate = Date.Parse(DecryptResultstr)
                        End If
                    Else
                        ' The online date is formatted as "dd/MM/yyyy" text before assignment, so
                        ' only the day part reaches StStartDate.
                        Me.StStartDate = Me.onDT.GetOnlineDateTime(True, True, 2, SecurityTools.UseOnlyWebPageForDateTime).ToString("dd/MM/yyyy")
                    End If
                    Me.StStudentMessage = GetStudentField("StudentMessage")
                    DecryptResultstr = GetStudentField("ID1")
                    DecryptResultstr = Me.Enc.DecryptString(DecryptResultstr, DecryptionStatus)
                    If DecryptionStatus = True Then
                        ' Int floors the parsed value, so "40.9" gives 40; failed decryption gives
                        ' -1.
                        Me.StMaxHours = Int(Val(DecryptResultstr))
                    Else
                        Me.StMaxHours = -1
                    End If
                    DecryptResultstr = GetStudentField("ID5")
                    DecryptResultstr = Me.Enc.DecryptString(DecryptResultstr, DecryptionStatus)
                    If DecryptionStatus = True Then
                        Me.StMaxHoursLimit = Int(Val(DecryptResultstr))
                    Else
                        Me.StMaxHoursLimit = -1
                    End If
                    DecryptResultstr = GetStudentField("ID2")
                    DecryptResultstr = Me.Enc.DecryptString(DecryptResultstr, DecryptionStatus)
                    If DecryptionStatus = True Then
                        ' ID2 decrypts to the expiry date; CDate throws on text it cannot convert,
                        ' and the outer Catch then leaves DataAssigned False.
                        Me.StExpireDate = CDate(DecryptResultstr)
                    Else
                        Me.StExpireDate = CDate(DecryptResultstr)
                    End If
                    Me.StKodikosKentrou = CInt(GetStudentField("cboKodikosKentrou"))
                    Me.StSign = GetStudentField("Sign")
                    Me.StLoginStatus = GetStudentField("ID6")
                    Me.StPCLoggedIn = CInt(GetStudentField("cboPCsRecordedIDLoggedIn"))
                    Me.StValidation = GetStudentField("ID4")

                    ' Loads every table named like tblUsersParams_% into StudentParams, each
                    ' limited to rows with this RealID.
                    Me.StudentParams = myServer.GetAllDataTablesWithNameFormat("tblUsersParams_%", "WHERE cboUserRealID = " & Me.StRealID)
                    Dim NewUserParamsFields(0 To Me.StudentParams.Tables.Count) As String
                    Dim i As Integer = 0, i1 As Integer, n As Integer = 0
                    ' Collects the names of the tables with no row for this student; afterwards i
                    ' holds how many were found.
                    For Each CurrentTable As DataTable In (Me.StudentParams.Tables)
                        If CurrentTable.Rows.Count = 0 Then
                            NewUserParamsFields(i) = CurrentTable.TableName
                            i += 1
                        End If
                    Next
                    n = i - 1
                    i1 = 0
                    ' For each empty table, inserts a row with only cboUserRealID, re-reads it and
                    ' swaps it into StudentParams under the same name. With three tables of which
                    ' one is empty, n is 0 and the loop runs once; with none empty, n is -1 and
                    ' the loop is skipped.
                    For i = i1 To n
                        SqlCommand = "INSERT INTO `" & NewUserParamsFields(i) & "` (`cboUserRealID`) VALUES (@cboUserRealID)"
                        If Me.myServer.ExecuteSqlCommand(SqlCommand, Me.myServer.GetParamArrayList("@cboUserRealID", Me.StRealID), ErrorMessage, True, Nothing, Nothing, -1) > 0 Then
                            SqlCommand = "SELECT * FROM `" & NewUserParamsFields(i) & "` WHERE `cboUserRealID` = " & Me.StRealID
                            Dim NewParamsTable As DataTable = Me.myServer.GetDataTable(SqlCommand, Nothing, ErrorMessage, False, -1, False)
                            ' Success here means ErrorMessage is empty after the read, not that a
                            ' table came back.
                            If ErrorMessage = "" Then
                                Me.StudentParams.Tables.Remove(NewUserParamsFields(i))
                                Me.StudentParams.Tables.Add(NewParamsTable)
                            Else
                                ' These failures only show a box; DataAssigned is not cleared and
                                ' the loop goes on to the next table.
                                MsgBox("DownloadStudentData. Σφάλμα κατά την εύρεση της εγγραφής στον πίνακα " & NewUserParamsFields(i) & " : " & ErrorMessage, MsgBoxStyle.Exclamation)
                            End If
                        Else
                            MsgBox("DownloadStudentData. Σφάλμα κατά την δημιουργία εγγραφής στον πίνακα " & NewUserParamsFields(i) & " : " & ErrorMessage, MsgBoxStyle.Exclamation)
                        End If
                    Next

                    Dim EduPlanOptionsDT As DataTable = myServer.GetDataTable("SELECT * FROM `garnero_athina`.`tblUsersEduPlanOptions` WHERE `cboUserRealID` = " & Me.StRealID, Nothing, ErrorMessage, False, -1, False)
                    If EduPlanOptionsDT IsNot Nothing Then
                        ' With no options row, the plan options default to not forced and -1 for
                        ' each option; a failed query instead leaves DataAssigned False with an
                        ' error.
                        If EduPlanOptionsDT.Rows.Count >= 1 Then
                            Me.StEduPlanForceOptions = CBool(gDBTools.GetFieldValueIfNotDBNull(EduPlanOptionsDT.Rows(0), "ForceOptions", True))
                            Me.StEduPlanCertOption = CInt(gDBTools.GetFieldValueIfNotDBNull(EduPlanOptionsDT.Rows(0), "CertOption", True))
                            Me.StEduPlanLevelOption = CInt(gDBTools.GetFieldValueIfNotDBNull(EduPlanOptionsDT.Rows(0), "LevelOption", True))
                            Me.StEduPlanTargetOption = CInt(gDBTools.GetFieldValueIfNotDBNull(EduPlanOptionsDT.Rows(0), "TargetOption", True))
                        Else
                            Me.StEduPlanForceOptions = False
                            Me.StEduPlanCertOption = -1
                            Me.StEduPlanLevelOption = -1
                            Me.StEduPlanTargetOption = -1
                        End If
                        Me.DataAssigned = True
                    Else
                        Me.DataAssigned = False
                        Me.ErrorMessage = "Σφάλμα κατά την ανάγνωση του εκπαιδευτικού πλάνου του μαθητή από τον tblUsersEduPlanOptions : " & ErrorMessage
                    End If
                    ' Video options are read only when the plan options succeeded; with no row,
                    ' all three default to enabled.
                    If Me.DataAssigned Then
                        Dim AthinaOptionsDT As DataTable = myServer.GetDataTable("SELECT * FROM `garnero_athina`.`tblUsersAthinaOptions` WHERE `cboUserRealID` = " & Me.StRealID, Nothing, ErrorMessage, False, -1, False)
                        If AthinaOptionsDT IsNot Nothing Then
                            If AthinaOptionsDT.Rows.Count >= 1 Then
                                stVideoLessonsEnabled = CBool(gDBTools.GetFieldValueIfNotDBNull(AthinaOptionsDT.Rows(0), "VideoLessonsEnabled", True))
                                stLessonsVideoAnswersEnabled = CBool(gDBTools.GetFieldValueIfNotDBNull(AthinaOptionsDT.Rows(0), "LessonsVideoAnswersEnabled", True))
                                stExamTestsVideoAnswersEnabled = CBool(gDBTools.GetFieldValueIfNotDBNull(AthinaOptionsDT.Rows(0), "ExamTestsVideoAnswersEnabled", True))
                            Else
                                stVideoLessonsEnabled = True
                                stLessonsVideoAnswersEnabled = True
                                stExamTestsVideoAnswersEnabled = True
                            End If
                            Me.DataAssigned = True
                        Else
                            Me.DataAssigned = False
                            Me.ErrorMessage = "Σφάλμα κατά την ανάγνωση των Athina Extra Options του μαθητή από τον tblUsersAthinaOptions : " & ErrorMessage
                        End If
                    End If
                    ' Lessons are fetched only for strict-path students, and only after every
                    ' field above was assigned.
                    If (DataAssigned = True) AndAlso (Me.StStrictEduPath = True) Then
                        DownloadStudentLessonsAsync()
                    End If
                Catch ex As Exception
                    ' Any CInt, CBool, CDate or Date.Parse failure above lands here. Fields set
                    ' before the failure keep their new values while DataAssigned becomes False.
                    DataAssigned = False
                    Me.ErrorMessage = "Σφάλμα κατά την μεταφορά των δεδομένων του μαθητή. " & ex.Message
                End Try
            Else
                Me.DataAssigned = False
                Me.DataDownloaded = False
                Me.ErrorMessage = "Δεν βρέθηκε μαθητής με username " & Me.Username
            End If
        Else
            ' When the user query returns Nothing, the previous ErrorMessage is kept unless the
            ' server supplied new text.
            Me.DataDownloaded = False
            Me.DataAssigned = False
            If ErrorMessage <> "" Then
                Me.ErrorMessage = ErrorMessage
            End If
        End If
    End Sub

End Class
