' Checks whether a student may open an educational object under a strict learning plan, writes and
' updates lesson records on the MySQL server, counts the student's visits, and queues the threads
' that record an object's start. Methods that read StudentLessonsDT first poll until the
' StudentLessonsDownloaded or StudentLessonsDownloadError flag is set, so those flags must be set
' by other code. A lesson that CreateNewEduObject adds locally counts at once in the prerequisite
' check of EduObjectRestrictionsOk. Queued recording threads sit in the paired lists RecThreads
' and RecThreadsEduData, and a separate management thread is started to handle them.
Imports System.Threading
Imports System.Net.Mail
Imports System.Object
Imports System.Activator
Imports MySql.Data.MySqlClient
Imports sTools

Partial Public Class oldStudent

#Region "Private members declaration"

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Returns True when strict guidance is off, when the enotita does not use a plan, when the
    ''' requested shape has ViewOrder 1, or when the student has a lesson for the shape just before
    ''' it. Any other outcome sets ErrorMessage and returns False. For example, a shape with
    ''' ViewOrder 3 is open only if StudentLessonsDT holds a row whose subcategory, object type and
    ''' test match the shape with ViewOrder 2 in the same plan.
    ''' </summary>
    Public Function EduObjectRestrictionsOk(ByVal cboEnotitaID As Integer, ByVal cboSubCategoryID As Integer, ByVal cboEduObjectTypeID As Integer, ByVal cboTestID As Integer) As Boolean

        Dim RetVal As Boolean = False
        Dim cPlanID As Integer
        Dim FindRows() As DataRow
        Dim cboSubCatID As Integer
        Dim cboEduObjTypeID As Integer
        Dim cboEduTestID As Integer
        Dim ViewOrder As Integer


        Try
            ' A failed download of the student's history refuses access before anything else runs.
            If Not Me.StudentLessonsDownloadError Then
                If Me.StStrictEduPath Then
                    ' Blocks the calling thread in 100 ms steps until one of the two flags is set.
                    ' Nothing else ends this loop.
                    Do Until Me.StudentLessonsDownloaded Or Me.StudentLessonsDownloadError
                        Threading.Thread.Sleep(100)
                    Loop

                    ' Exactly one matching row is required, so both zero rows and duplicate rows
                    ' end in the "no access" message.
                    FindRows = Me.UserEnotitesDT.Select("cboEnotitaID = " & cboEnotitaID.ToString)
                    If FindRows.Count = 1 Then
                        ' When UsePlan is False, access is granted without any plan checks.
                        If CType(FindRows(0).Item("UsePlan"), Boolean) = True Then
                            cPlanID = CType(FindRows(0).Item("cboEduPlanID"), Integer) 'Βρήκαμε το id του Πλάνου

                            FindRows = Me.EduPlansDT.Select("ID = " & cPlanID.ToString)
                            If FindRows.Count = 1 Then
                                ' The plan's own enotita must equal the requested one, so a plan
                                ' linked to a different enotita refuses access.
                                If FindRows(0).Item("cboEnotitaID") = cboEnotitaID Then
                                    ' The shape is identified by the plan plus all three object
                                    ' ids, and exactly one such shape must exist.
                                    FindRows = Me.EduPlansShapesDT.Select("cboEduPlanID = " & cPlanID.ToString & " AND cboSubCategoryID = " & cboSubCategoryID.ToString & " AND cboEduObjectTypeID = " & cboEduObjectTypeID.ToString & " AND cboTestID = " & cboTestID.ToString)
                                    If FindRows.Count = 1 Then
                                        If CType(FindRows(0).Item("IsAccessible"), Boolean) = True Then
                                            ' ViewOrder is compared as a late-bound Object value:
                                            ' above 1 needs a prerequisite, exactly 1 is free, and
                                            ' anything lower is treated as a data error.
                                            If FindRows(0).Item("ViewOrder") > 1 Then

                                                ' The prerequisite is the shape whose ViewOrder is
                                                ' one lower in the same plan, for example 5 gives 4.
                                                ViewOrder = CInt(FindRows(0).Item("ViewOrder") - 1)
                                                FindRows = Me.EduPlansShapesDT.Select("cboEduPlanID = " & cPlanID.ToString & " AND ViewOrder = " & ViewOrder.ToString)
                                                If FindRows.Count = 1 Then

                                                    cboSubCatID = CType(FindRows(0).Item("cboSubCategoryID"), Integer)
                                                    cboEduObjTypeID = CType(FindRows(0).Item("cboEduObjectTypeID"), Integer)
                                                    cboEduTestID = CType(FindRows(0).Item("cboTestID"), Integer)

                                                    ' Any number of matching lesson rows is enough. Rows
                                                    ' added locally by CreateNewEduObject also count, so
                                                    ' opening the previous object in the current run
                                                    ' unlocks the next one.
                                                    FindRows = Me.StudentLessonsDT.Select("cboSubCategoryID = " & cboSubCatID.ToString & " AND cboEduObjectTypeID = " & cboEduObjTypeID.ToString & " AND cboTestID = " & cboEduTestID.ToString)
                                                    If FindRows.Count > 0 Then
                                                        RetVal = True
                                                    Else
                                                        Me.ErrorMessage = "Δεν έχετε ακόμα πρόσβαση σ' αυτό το εκπαιδευτικό αντικείμενο. Υπάρχει προαπαιτούμενο που δεν έχετε ανοίξει ακόμα."
                                                    End If
                                                Else
                                                    Me.ErrorMessage = "Σφάλμα σχεδίασης. Αυτό το εκπαιδευτικό αντικείμενο απαιτεί την ολοκλήρωση του εκπαιδευτικού αντικειμένου " & _
                                                                        " με ViewOrder = " & ViewOrder.ToString & " στο εκπαιδευτικό πλάνο με ID = " & cPlanID.ToString & " όμως τέτοια εγγραφή δεν υπάρχει."
                                                End If


                                            ElseIf FindRows(0).Item("ViewOrder") = 1 Then
                                                ' The first object in the plan's order has no
                                                ' prerequisite.
                                                RetVal = True
                                            Else
                                                Me.ErrorMessage = "Σφάλμα. Το πεδίο ViewOrder του πίνακα tblEduPlansShapes δεν μπορεί να είναι 0 ή αρνητικό"
                                            End If

                                        Else
                                            Me.ErrorMessage = "Το εκπαιδευτικό σας πλάνο δεν επιτρέπει την πρόσβαση σ' αυτό το εκπαιδευτικό αντικείμενο. Προχωρήστε παρακάτω."
                                        End If

                                    Else
                                        Me.ErrorMessage = "Αυτό το εκπαιδευτικό αντικείμενο δεν συμπεριλαμβάνεται στο εκπαιδευτικό πλάνο που έχει οριστεί για σας."
                                    End If

                                Else
                                    Me.ErrorMessage = "Το εκπαιδευτικό πλάνο που έχει οριστεί γι' αυτή την ενότητα αναφέρεται σε άλλη ενότητα γι' αυτό δεν έχετε πρόσβαση."
                                End If

                            Else
                                Me.ErrorMessage = "Παρότι έχει ενεργοποιηθεί η αυστηρή οδήγηση γι' αυτή την ενότητα δεν έχει επιλεγεί εκπαιδευτικό πλάνο γι' αυτό δεν έχετε πρόσβαση."
                            End If

                        Else
                            RetVal = True
                        End If

                    Else
                        Me.ErrorMessage = "Δεν έχετε πρόσβαση σ' αυτή την ενότητα"
                    End If

                Else
                    ' Without strict guidance, access is granted without waiting for the lesson
                    ' history.
                    RetVal = True
                End If

            Else
                Me.ErrorMessage = "EduObjectRestrictionsOk : Υπήρξε σφάλμα κατά την λήψη του εκπαιδευτικού ιστορικού του μαθητή."
            End If

        Catch ex As Exception
            ' Any exception, such as a cast of a missing or DBNull field, ends in False with the
            ' exception text in ErrorMessage.
            Me.ErrorMessage = "EduObjectRestrictionsOk : " & ex.Message
        End Try

        Return RetVal

    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Adds a lesson row to StudentLessonsDT in memory when strict guidance is on, inserts the same
    ''' values on the server, signs the new server row, and only then records the object in
    ''' cEduObjects. The local row is added before the server insert, so it stays even if the insert
    ''' or the signing fails.
    ''' </summary>
    Private Function CreateNewEduObject(ByVal ParentID As Integer, ByVal StartEndDT As Date, ByVal cboEnotitaID As Integer, ByVal cboSubCategoryID As Integer, ByVal cboTestID As Integer, ByVal Info As String, ByVal EstSeconds As Integer, ByVal EduObjectType As Integer, ByVal EduObjectLevel As EduObjectLevels) As Boolean
        If Not IsUsagePasswordOk() Then Return False

        Dim RetVal As Boolean = False
        Dim cmd As String
        Dim eduObject As eduObjectInfo
        Dim newLessonId As Integer
        Dim sqlStartEndDT As String
        Dim sqlEstTime As String
        Dim st As Date
        Dim errorMsg As String = ""
        Dim SessionRow As DataRow
        Dim l As ArrayList

        ' One converted value serves as both start and end time, so a new object begins with zero
        ' duration.
        sqlStartEndDT = Me.onDT.ConvertDateTimeToMySQL(StartEndDT)
        st = CDate("00:00:00")
        ' For example, EstSeconds = 3725 gives "01:02:05", and a day or more "1.01:00:00".
        sqlEstTime = TimeSpan.FromSeconds(EstSeconds).ToString()

        If Me.StStrictEduPath Then
            ' Waits the same way as EduObjectRestrictionsOk, because the new row must join a fully
            ' downloaded table.
            Do Until Me.StudentLessonsDownloaded Or Me.StudentLessonsDownloadError
                Threading.Thread.Sleep(100)
            Loop
            ' If the download failed, the local row is skipped but the server insert below still
            ' runs.
            If Not Me.StudentLessonsDownloadError Then
                SessionRow = Me.StudentLessonsDT.NewRow
                SessionRow.Item("cboVisitID") = cVisitID
                SessionRow.Item("cboEnotitaID") = cboEnotitaID
                SessionRow.Item("cboSubCategoryID") = cboSubCategoryID
                SessionRow.Item("cboTestID") = cboTestID
                SessionRow.Item("Info") = Info
                SessionRow.Item("cboKodikosKentrou") = Me.StKodikosKentrou
                SessionRow.Item("cboEduObjectTypeID") = EduObjectType
                SessionRow.Item("ParentID") = ParentID
                SessionRow.Item("StartDateTime") = sqlStartEndDT
                SessionRow.Item("EndDateTime") = sqlStartEndDT
                SessionRow.Item("TotalSeconds") = 0
                SessionRow.Item("EstSeconds") = EstSeconds
                ' Uses the same literal as the INSERT below, so the local row and the server row
                ' start with identical TotalTime, OnlineID and totals.
                SessionRow.Item("TotalTime") = "12:00:00 πμ"
                SessionRow.Item("EstTime") = sqlEstTime
                SessionRow.Item("OnlineID") = -1
                SessionRow.Item("LSync") = 0
                SessionRow.Item("SignChecked") = 0
                SessionRow.Item("Changed") = 0
                Me.StudentLessonsDT.Rows.Add(SessionRow)

                Console.WriteLine(Now & " > Μπήκε η εγγραφή με cboSubCategoryID = " & cboSubCategoryID & " και cboTestID = " & cboTestID)

            End If
        End If

        cmd = "INSERT INTO `" & tblLessons & "` (`cboVisitID`, `cboEnotitaID`, `cboSubCategoryID`, `cboTestID`, `Info`, `cboKodikosKentrou`, `cboEduObjectTypeID`, `ParentID`, `StartDateTime`, `EndDateTime`, " & _
           "`TotalSeconds`, `EstSeconds`, `TotalTime`, `EstTime`, `OnlineID`)" & _
           "VALUES (@cboVisitID, @cboEnotitaID, @cboSubCategoryID, @cboTestID, @Info, @cboKodikosKentrou, @cboEduObjectTypeID, @ParentID, @StartDateTime, @EndDateTime, " & _
           "0, @EstSeconds, '12:00:00 πμ', @EstTime, -1)"

        ' Parameters are given as name/value pairs, and every value is passed as a string.
        l = Me.myServer.GetParamArrayList("@cboVisitID", cVisitID.ToString, "@cboEnotitaID", cboEnotitaID.ToString, "@cboSubCategoryID", cboSubCategoryID.ToString, "@cboTestID", cboTestID.ToString, "@Info", Info, "@cboKodikosKentrou", StKodikosKentrou.ToString, _
            "@cboEduObjectTypeID", EduObjectType.ToString, "@ParentID", ParentID.ToString, "@StartDateTime", sqlStartEndDT, "@EndDateTime", sqlStartEndDT, "@EstSeconds", EstSeconds.ToString, "@EstTime", sqlEstTime)

        ' A returned -1 is treated as a failed insert.
        newLessonId = myServer.InsertOneRow(cmd, l, errorMsg)
        If newLessonId <> -1 Then

            ' If signing fails, the server row already exists but no entry is added to
            ' cEduObjects.
            If SignLessonRecord(newLessonId.ToString, errorMsg, cVisitID, cboEnotitaID, cboSubCategoryID) Then
                RetVal = True

                eduObject.ID = newLessonId
                eduObject.ParentID = ParentID
                eduObject.eduObjectStartDT = StartEndDT
                eduObject.EnotitaID = cboEnotitaID
                eduObject.SubCategoryID = cboSubCategoryID
                eduObject.cboTestID = cboTestID
                eduObject.Info = Info
                cEduObjects.Add(eduObject)

            Else
                ' The suffixes 1 and 2 tell which step failed. ErrorMessage changes only when
                ' errorMsg is non-empty, so otherwise it keeps any earlier value.
                If errorMsg <> "" Then Me.ErrorMessage = "CreateNewEduObject2. " & errorMsg
            End If

        Else
            If errorMsg <> "" Then Me.ErrorMessage = "CreateNewEduObject1. " & errorMsg
        End If

        Return RetVal

    End Function

    ''' <summary>
    ''' Closes an existing lesson row by ID with its end time, totals and info.
    ''' </summary>
    Private Function UpdateEduObject(ByVal LessonID As Integer, ByVal EndDateTime As Date, ByVal TotalSeconds As Integer, ByVal TotalTime As String, ByVal Info As String) As Boolean
        If Not IsUsagePasswordOk() Then Return False

        Dim errorMsg As String = ""
        Dim cmd As String
        Dim la As ArrayList
        Dim retc As Integer
        Dim RetVal As Boolean

        cmd = "UPDATE `" & tblLessons & "` SET `EndDateTime` = @enddatetime, `TotalSeconds` = @totalseconds, `TotalTime` = @totaltime, `Info` = @info WHERE `ID` = @lessonid LIMIT 1"
        la = Me.myServer.GetParamArrayList("@enddatetime", Me.onDT.ConvertDateTimeToMySQL(EndDateTime), "@totalseconds", TotalSeconds.ToString, "@totaltime", TotalTime, "@lessonid", LessonID.ToString, "@info", Info)
        retc = myServer.ExecuteSqlCommand(cmd, la, errorMsg)

        ' Only exactly one affected row counts as success. Any other count, including 0 for an
        ' unknown ID, returns False.
        If retc = 1 Then
            RetVal = True
        Else
            RetVal = False
            If errorMsg <> "" Then Me.ErrorMessage = "UpdateEduObject. " & errorMsg
        End If

        Return RetVal

    End Function

    ''' <summary>
    ''' Returns the number of tblVisits rows for StRealID, or -1 on failure.
    ''' </summary>
    Public Function GetStudentSessionsCount() As Integer

        Dim Retval As Integer = -1
        Dim errorMsg As String
        Dim sql As String
        Dim sessionsDT As DataTable

        Try
            errorMsg = ""
            sql = "SELECT `ID` FROM `tblVisits` WHERE `cboStudentRealID` = " & Me.StRealID.ToString

            sessionsDT = Me.myServer.GetDataTable(sql, Nothing, errorMsg)

            If errorMsg = "" Then
                ' The rows are counted on the client after all IDs have been fetched.
                Retval = sessionsDT.Rows.Count
            Else
                Me.ErrorMessage = "GetStudentSessionsCount : " & errorMsg
            End If

        Catch ex As Exception
            ' An exception shows a message box instead of setting ErrorMessage, and -1 is still
            ' returned.
            MsgBox("GetStudentSessionsCount(x) : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return Retval

    End Function

    ''' <summary>
    ''' Packs the arguments into an eduObjectDataToRecord value and queues it together with a new
    ''' thread bound to SessionRecordEduObjectStartThreadExecute. The thread is created here but not
    ''' started. Returns True once both entries are queued.
    ''' </summary>
    Public Function SessionRecordEduObjectStartThread(ByVal cboEnotitaID As Integer, ByVal cboSubCategoryID As Integer, ByVal cboTestID As Integer, ByVal Info As String, ByVal EstSeconds As Integer, ByVal EduObjectType As Integer, ByVal EduObjectLevel As EduObjectLevels, ByVal PrevEduObjectInfo As String) As Boolean
        Dim RetVal As Boolean = False
        Dim RecThread As Threading.Thread
        Dim eduData As eduObjectDataToRecord
        Try
            RecThread = New Threading.Thread(AddressOf SessionRecordEduObjectStartThreadExecute)
            eduData.cboEnotitaID = cboEnotitaID
            eduData.cboSubCategoryID = cboSubCategoryID
            eduData.cboTestID = cboTestID
            eduData.Info = Info
            eduData.EstSeconds = EstSeconds
            eduData.EduObjectType = EduObjectType
            eduData.EduObjectLevel = EduObjectLevel
            eduData.PrevEduObjectInfo = PrevEduObjectInfo


            ' The two lists are appended together, so index i in RecThreads belongs to index i in
            ' RecThreadsEduData.
            RecThreads.Add(RecThread)
            RecThreadsEduData.Add(eduData)

            ' When debugging is on, a snapshot of the queue size and login state is typed into the
            ' oWord document. SyncLock Me keeps concurrent writes from interleaving.
            If Me.ProduceDebugInfo Then

                SyncLock Me
                    'SessionRecordEduObjectStart Debug
                    Me.oWord.Selection.TypeText(Date.Now.ToString & " | SessionRecordEduObjectStartThread - Added")
                    Me.oWord.Selection.TypeParagraph()
                    Me.oWord.Selection.TypeText(" > Me.RecThreadsEduData.Count = " & Me.RecThreadsEduData.Count.ToString)
                    Me.oWord.Selection.TypeParagraph()
                    Me.oWord.Selection.TypeText(" > EduThreadAdded Info = " & eduData.Info)
                    Me.oWord.Selection.TypeParagraph()
                    Me.oWord.Selection.TypeText(" > StudenInSession = " & Me.StudentInSession.ToString)
                    Me.oWord.Selection.TypeParagraph()
                    Me.oWord.Selection.TypeText(" > StudentIsLoggedIn = " & Me.StudentIsLoggedIn.ToString)
                    Me.oWord.Selection.TypeParagraph()
                    Me.oWord.Selection.TypeText(" > ImmediateExit = " & Me.ImmediateExit.ToString)
                    Me.oWord.Selection.TypeParagraph()
                    Me.oWord.Selection.TypeText(" > ErrorMessage = " & Me.ErrorMessage)
                    Me.oWord.Selection.TypeParagraph()
                    Me.oWord.Selection.TypeText("--------------------")
                    Me.oWord.Selection.TypeParagraph()
                    'End SessionRecordEduObjectStart Debug
                End SyncLock
            End If

            RetVal = True
        Catch ex As Exception
            ErrorMessage = "SessionRecordEduObjectStartThread. " & ex.Message
        End Try
        Return RetVal
    End Function

    ''' <summary>
    ''' Starts the thread that runs SessionRecordEduObjectStartThreadManagement and keeps it in
    ''' ThreadManagementThread. Returns True once Start succeeds, and False if the usage password
    ''' check fails or Start throws.
    ''' </summary>
    Private Function StartSessionRecordEduObjectStartThreadManagement() As Boolean
        If Not IsUsagePasswordOk() Then Return False
        Dim RetVal As Boolean = False
        Try
            Me.ThreadManagementThread = New Threading.Thread(AddressOf SessionRecordEduObjectStartThreadManagement)
            Me.ThreadManagementThread.Start()
            RetVal = True
        Catch ex As Exception
            ErrorMessage = "StartSessionRecordEduObjectStartThreadManagement. " & ex.Message
        End Try

        Return RetVal
    End Function
#End Region

End Class
