' Records a learner's use of the platform as a database session row plus a tree of timed "part"
' rows, each with a type-specific extended row, and charges elapsed seconds to an order.
' StartSession inserts the session and its first Platform part. StartPartSessionInLevel then opens
' further parts relative to the current one, first closing whatever parts the chosen position
' requires through EvaluateDateToStartNextPart and UpdateActivePartSessions. Open parts are held
' as a stack in ActiveSessionParts, and every update call rewrites all of them in one batched
' command. Two flags guarded by SyncLock Me keep an update and a part start from overlapping, with
' the Wait methods polling them, and EndSession closes everything.
Imports sessionTools.CommonSessionTypes
Imports MySql.Data.MySqlClient
Imports frmTools
Imports sTools


''' <summary>
''' An instance holds one open session for a SessionData. StartSession must run before parts can be
''' added, since StartPartSessionInLevel does nothing while SessionState.ID is not above zero.
''' </summary>
Public Class Session
    ''' <summary>
    ''' Database helper passed in by the caller; every read and write in this class goes through it.
    ''' </summary>
    Private myServ As sTools.mySQLServer
    ''' <summary>
    ''' Source of the current UTC time used for every session and part start and end stamp.
    ''' </summary>
    Private onDT As New sTools.onlineDateTime
    ''' <summary>
    ''' Passed on to every GetOnlineDateTime call as its last argument.
    ''' </summary>
    Private UseOnlyWebPageForOnlineTime As Boolean
    ''' <summary>
    ''' Shared buffer for the statement being built. StartSession, UpdateActivePartSessions and
    ''' StartPartSessionInLevel all overwrite it, so it holds nothing meaningful between calls.
    ''' </summary>
    Private SqlStr As String
    ''' <summary>
    ''' Error text filled in by myServ calls; an empty string is read as success throughout.
    ''' </summary>
    Private rm As String
    Private DebugMode As Boolean
    Private ErrMsg As String
    ''' <summary>
    ''' Untyped; holds the start time of the most recently started part so UpdateActivePartSessions
    ''' can keep the end time strictly after it.
    ''' </summary>
    Private lastPartSessionStartDT
    ''' <summary>
    ''' Stack of open parts: index 0 is the root and the last item is the current part. Ended parts
    ''' are always removed from the end.
    ''' </summary>
    Public ActiveSessionParts As New List(Of ActiveSessionPart)
    ''' <summary>
    ''' Set by StartSession once the session row is inserted, and cleared by EndSession.
    ''' </summary>
    Public SessionIsActive As Boolean
    Public SessionState As SessionData
    ''' <summary>
    ''' Rows of tbl_s_Parts, loaded once in the constructor; IsPartSessionRecordEnabled reads their
    ''' SessionRecord column.
    ''' </summary>
    Private tbl_s_Parts As DataTable
    ''' <summary>
    ''' Empty DataTables keyed by the ID of a tbl_s_Parts row. They give the column layout used to
    ''' build each part's in-memory extended row.
    ''' </summary>
    Private ExtendedPartTablesSchemas As Hashtable
    ''' <summary>
    ''' True while UpdateActivePartSessions is working; read and written only under SyncLock Me.
    ''' </summary>
    Private UpdateActivePartSessionsRunning As Boolean = False
    ''' <summary>
    ''' True while StartPartSessionInLevel is working; WaitIfStartPartSessionInLevelRunning polls
    ''' it.
    ''' </summary>
    Private StartPartSessionInLevelRunning As Boolean = False
    ''' <summary>
    ''' Reset to zero whenever a new part is started; nothing in this class increments it.
    ''' </summary>
    Public IdleSecondsOnCurrentPartSession As Long = 0
    ''' <summary>
    ''' Type of the part most recently requested from StartPartSessionInLevel. It is set before the
    ''' part is known to have been created.
    ''' </summary>
    Public curPartSessionTypeActive As PartIDs


    'This variable is used to play the trick that when a new part session is started within a level, 
    'the row of the end part sessioni will be updated with FULL session seconds 
    '(in order to avoid rounding fractions and ending the previous session part in already past seconds) 
    Private TotalSessionSecondsSaved As Long = 0

    ''' <summary>
    ''' Loads the part catalogue and the schema of each part's data table once, so later inserts can
    ''' build rows without querying layouts again. If the catalogue query fails, only ErrorMessage
    ''' is set and the schema map stays empty.
    ''' </summary>
    Public Sub New(ByRef myServ As sTools.mySQLServer, ByRef sd As SessionData, UseOnlyWebPageForOnlineTime As Boolean, DebugMode As Boolean)
        Me.myServ = myServ
        Me.SessionState = sd
        Me.UseOnlyWebPageForOnlineTime = UseOnlyWebPageForOnlineTime
        Me.DebugMode = DebugMode
        SqlStr = "SELECT * FROM `tbl_s_Parts`"
        rm = ""
        tbl_s_Parts = Me.myServ.GetDataTable(SqlStr, Nothing, rm)

        ExtendedPartTablesSchemas = New Hashtable

        If rm = "" Then
            For i As Integer = 0 To tbl_s_Parts.Rows.Count - 1
                ' WHERE 1=0 returns no rows but still yields the table's columns, so the result is
                ' a schema-only DataTable.
                SqlStr = "SELECT * FROM `" & tbl_s_Parts.Rows(i)("PartDataTable") & "` WHERE 1=0"
                rm = ""
                Dim tbl As DataTable = Me.myServ.GetDataTable(SqlStr, Nothing, rm)
                ' A part whose data table cannot be read is left out of the map. For that type,
                ' InsertExtendedPartSessionRow gets Nothing from the lookup, its NewRow call
                ' throws, and it reports False.
                If rm = "" Then
                    ' The key is the ID value as read from the row, while
                    ' InsertExtendedPartSessionRow looks it up with CType(PartType, Integer). Both
                    ' must box to the same type for the lookup to hit.
                    ExtendedPartTablesSchemas.Add(tbl_s_Parts.Rows(i)("ID"), tbl)
                End If
            Next
        Else
            ErrorMessage = "Session.New : Σφάλμα στην λήψη των δεδομένων του πίνακα tbl_s_Parts > " & rm
        End If
    End Sub

#Region "Ενημερώσεις SQL"
    ''' <summary>
    ''' Reads the SessionRecord flag of the catalogue row whose ID equals the part's enum value. A
    ''' missing row makes the (0) index throw, which is caught, so an unknown part returns False, as
    ''' an unloaded catalogue does.
    ''' </summary>
    Public Function IsPartSessionRecordEnabled(ByVal PartID As PartIDs) As Boolean
        Dim ret = False
        Try
            If Me.tbl_s_Parts IsNot Nothing Then
                ret = CBool(Me.tbl_s_Parts.Select("ID = " & CInt(PartID))(0).Item("SessionRecord"))
            End If
        Catch ex As Exception
            ErrorMessage = "IsPartSessionRecordEnabled (ex) : " & ex.Message
        End Try
        Return ret
    End Function

#End Region
#Region "Helper properties"
    ''' <summary>
    ''' In debug mode, storing any non-empty message also shows it in a message box. Outside debug
    ''' mode the text is only kept for callers to read.
    ''' </summary>
    Public Property ErrorMessage As String
        Get
            Return ErrMsg
        End Get
        Set(ByVal value As String)
            ErrMsg = value
            If Me.DebugMode = True And ErrMsg <> "" Then
                MsgBox(ErrMsg, MsgBoxStyle.Exclamation, "|Session Class| ")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Concatenating with "" turns Nothing into an empty string before escaping, so callers can
    ''' pass raw row values. The result is meant to sit inside single quotes in the built SQL.
    ''' </summary>
    Private Shared Function EscapeSqlValue(ByVal Value As Object) As String
        Return MySqlHelper.EscapeString(CStr("" & Value))
    End Function
#End Region
#Region "Ενέργειες"


    ''' <summary>
    ''' Opens a new session only when none is active. It stamps the start time, inserts the session
    ''' row, stores the returned value as SessionState.ID, then opens the root Platform part
    ''' starting at that same moment. It returns that Platform part, or Nothing on any failure, with
    ''' the reason in ErrorMessage.
    ''' </summary>
    Public Function StartSession() As ActiveSessionPart
        Dim ret As New ActiveSessionPart
        ret = Nothing
        If Me.SessionIsActive = False Then
            Try
                ' This stamp is reused as the Platform part's start and as the base of every
                ' SessionTotalSeconds computed later.
                Me.SessionState.SessionStartDTUtc = onDT.GetOnlineDateTime(False, False, 0, Me.UseOnlyWebPageForOnlineTime)
                'Session Start UTC
                Me.TotalSessionSecondsSaved = 0

                ' The start time fills both SessionStartDTUtc and SessionEndDTUtc, and every
                ' counter starts at 0, so a fresh session reads as zero length until the first
                ' update.
                Me.SqlStr = "INSERT INTO `tbl_s_Sessions`(`cboStudentRealID`, `cboProductCodesGlobalID`, `cboavProductIDRecorded`, `cboPCsRecordedID`, `cboKentroID`, `cboOrdersStudentsID`, `cboOrdersSubscriptionCodesID`, `SessionStartIP`, `SessionEndIP`, `SessionStartDTUtc`, `SessionEndDTUtc`, `UTCMinutesDifference`, `SessionTotalSeconds`, `SessionEndedNormally`, `ErrorExitConfirmed`, `KBDownloadedInSession`, `PlatformVersion`, `WindowsVersion`, `IEVersion`, `OfficeVersion`, `ScreenResolution`, `LocalDBVersion`) VALUES (@cboStudentRealID, @cboProductCodesGlobalID, @cboavProductIDRecorded, @cboPCsRecordedID, @cboKentroID, @cboOrdersStudentsID, @cboOrdersSubscriptionCodesID,@SessionStartIP, @SessionEndIP, @SessionStartDTUtc, @SessionStartDTUtc, @UTCMinutesDifference, 0, 0, 0, 0,@PlatformVersion, @WindowsVersion, @IEVersion, @OfficeVersion, @ScreenResolution, @LocalDBVersion)"
                ' The ID must be stored before the Platform part is started, because
                ' StartPartSessionInLevel checks SessionState.ID > 0 and writes it into
                ' cboSessionID.
                Me.SessionState.ID = Me.myServ.ExecuteSqlCommand(Me.SqlStr, Me.myServ.GetParamArrayList("@cboStudentRealID", Me.SessionState.cboStudentRealID.Value, "@cboProductCodesGlobalID", Me.SessionState.cboProductCodesGlobalID.Value, "@cboavProductIDRecorded", Me.SessionState.cboavProductIDRecorded, "@cboPCsRecordedID", Me.SessionState.cboPCsRecordedID.Value, "@cboKentroID", Me.SessionState.cboKentroID, "@cboOrdersStudentsID", Me.SessionState.cboOrdersStudentsID.Value, "@cboOrdersSubscriptionCodesID", Me.SessionState.cboOrdersSubscriptionCodesID.Value, "@SessionStartIP", Me.SessionState.SessionStartIP, "@SessionEndIP", Me.SessionState.SessionEndIP, "@SessionStartDTUtc", mySQLServer.ConvertDateTimeToMySQLNullable(Me.SessionState.SessionStartDTUtc), "@UTCMinutesDifference", Me.SessionState.UTCMinutesDifference, "@PlatformVersion", Me.SessionState.PlatformVersion, "@WindowsVersion", Me.SessionState.WindowsVersion, "@IEVersion", Me.SessionState.IEVersion, "@OfficeVersion", Me.SessionState.OfficeVersion, "@ScreenResolution", Me.SessionState.ScreenResolution, "@LocalDBVersion", Me.SessionState.LocalDBVersion), Me.rm, True)
                If Me.rm = "" Then
                    'Eggrafi sto tbl_s_SessionsParts
                    ret = Me.StartPartSessionInLevel(CommonSessionTypes.PartIDs.Platform, SessionPartPositionOptions.zFirstSessionPart, Nothing, "Platform Start", SessionState.SessionStartDTUtc)
                    ' The session counts as active once its row exists, even if the Platform part
                    ' could not be created and ret is Nothing.
                    Me.SessionIsActive = True
                Else
                    ret = Nothing
                    ErrorMessage = "StartSession : " & rm
                End If
            Catch ex As Exception
                ret = Nothing
                ErrorMessage = "StartSession (ex) : " & ex.Message
            End Try
        Else
            ret = Nothing
            ErrorMessage = "StartSession : Session is already active."
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Waits for any running update, then closes every open part and marks the session as ended
    ''' normally. The end date returned into d is not used, and the session is marked inactive
    ''' whatever the update returned.
    ''' </summary>
    Public Sub EndSession()
        Dim d As DateTime
        If Me.SessionIsActive = True Then
            'Διαδικασία λήξης κάθε ανοιχτού session part
            Me.WaitIfSessionIsBeingUpdated()
            UpdateActivePartSessions(Nothing, False, True, d)
            Me.SessionIsActive = False
        Else
            ErrorMessage = "EndSession : Session was already ended."
        End If
    End Sub

    ''' <summary>
    ''' Changes only the in-memory extended row. The value reaches the database on the next
    ''' UpdateActivePartSessions call, which writes every column but ID and cboSessionsPartsID. A
    ''' field name not in the row's table is ignored without any message.
    ''' </summary>
    Public Sub UpdateActiveExtendedPartSessionRow(ByVal ExtendedPartSessionRow As DataRow, ByVal FieldToUpdate As String, ByVal ValueToUpdate As Object)
        Try
            If ExtendedPartSessionRow.Table.Columns.Contains(FieldToUpdate) Then
                ExtendedPartSessionRow(FieldToUpdate) = ValueToUpdate
            End If
        Catch ex As Exception
            ErrorMessage = "UpdateActiveExtendedPartSessionRow : " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Stamps the current time as the end of the session and of every open part, writes them all in
    ''' one batched command, and ends the parts the arguments select. With EndTheSession every part
    ''' ends. Otherwise parts end from the top of the stack down to EndUntilPartSessionID, which
    ''' itself ends only if IncludeEndPartSessionIDGiven is True; a Nothing ID ends none. It returns
    ''' False only on an exception or when another call is already running, in which case it does
    ''' nothing.
    ''' </summary>
    Public Function UpdateActivePartSessions(ByVal EndUntilPartSessionID As Integer?, ByVal IncludeEndPartSessionIDGiven As Boolean, ByVal EndTheSession As Boolean, ByRef SessionEndDate As DateTime) As Boolean
        'Γεγονός που εξαρτάται απο την διάρκεια της συνεδρίας μου ( για να κλείσει ένα PartSession ή η ακόμη και ολόκληρη η συνεδρία ).
        'Με την σειρά >> Τελευταίο ActivePartSession ΗΙ ΔΗΛΩΝΕ μία έως το δέντρο και τη ρίζα 
        Dim ret As Boolean = False
        Dim canRunUpdate As Boolean = False
        ' The check and the set happen together under the lock, so only one caller proceeds and a
        ' concurrent second caller skips all work.
        SyncLock Me
            If UpdateActivePartSessionsRunning = False Then
                UpdateActivePartSessionsRunning = True
                canRunUpdate = True
            End If
        End SyncLock
        If canRunUpdate = True Then
            Try
                Me.SessionState.SessionEndDTUtc = Me.onDT.GetOnlineDateTime(False, False, 0, Me.UseOnlyWebPageForOnlineTime)
                ' Keeps the end strictly after the newest part's start, so that part never gets an
                ' end equal to or before its start, for example when the clock source returns an
                ' earlier time.
                If Me.SessionState.SessionEndDTUtc <= lastPartSessionStartDT Then
                    Me.SessionState.SessionEndDTUtc = lastPartSessionStartDT.AddSeconds(1)
                End If


                Dim SessionPartTotalSeconds, SessionTotalSeconds As Integer
                Dim SavedItems As Integer = 0
                Dim ind As Integer
                ' Counts seconds inclusively and converts to Integer: a start at 10:00:00 and an
                ' end at 10:00:05.4 give 5.4 + 1 = 6.4, stored as 6. Each part's length below uses
                ' the same +1.
                SessionTotalSeconds = Me.SessionState.SessionEndDTUtc.Subtract(Me.SessionState.SessionStartDTUtc).TotalSeconds + 1
                ' First statement of the batch; SessionEndedNormally records whether this call
                ' ends the whole session. SavedItems counts the queued statements so the batch
                ' result can be checked against it.
                Me.SqlStr = "UPDATE `tbl_s_Sessions` SET `SessionEndDTUtc` = '" & mySQLServer.ConvertDateTimeToMySQLNullable(Me.SessionState.SessionEndDTUtc) & "', `SessionTotalSeconds` = '" & SessionTotalSeconds & "', `SessionEndedNormally` = '" & mySQLServer.ConvertBooleanToMySqlValue(EndTheSession, 1) & "' WHERE `ID` = " & Me.SessionState.ID & " LIMIT 1;"
                SavedItems += 1


                ' Only seconds not yet charged are added. If 60 seconds were saved at the last
                ' successful update and the total is now 95, the order receives 35.
                Dim UpdSecsForOrdersErrorTime = SessionTotalSeconds - Me.TotalSessionSecondsSaved
                ' Rows whose SecondsSpent is -1 are not charged. MySQL applies single-table SET
                ' assignments left to right, so the CASE sees the already increased SecondsSpent
                ' when deciding whether to set ActiveOrder to 1.
                Dim SqlUpdOrderStudentSecondsSpent = "UPDATE `garnero_sales`.`tblOrdersStudents` SET `SecondsSpent` = `SecondsSpent` + " & UpdSecsForOrdersErrorTime & ", `ActiveOrder`= CASE WHEN `SecondsSpent`>=`SecondsBought` THEN 1 ELSE `ActiveOrder` END WHERE `ID` = " & Me.SessionState.cboOrdersStudentsID & " AND `SecondsSpent` <> -1 LIMIT 1;"

                'Μετράω τα ActivePartSessions που κλείνουν
                Dim PartSessionsToEndCount As Integer = 0
                ' With no target ID the flag starts as reached, so a non-ending call refreshes
                ' every open part without ending any.
                Dim EndUntilPartSessionIDReached As Boolean
                If EndUntilPartSessionID Is Nothing Then
                    EndUntilPartSessionIDReached = True
                Else
                    EndUntilPartSessionIDReached = False
                End If

                Dim curEndIncludesThisPartSessionID As Boolean = False

                ' Walks from the newest part to the root, so the parts to end form a run at the
                ' end of the list. Example: IDs 5, 8 and 12 at indexes 0 to 2, with target 8 and
                ' include True, end 12 and 8 (count 2). With include False only 12 ends (count 1).
                ' Part 5 stays open either way.
                For ind = Me.ActiveSessionParts.Count - 1 To 0 Step -1
                    If EndTheSession = True Then
                        curEndIncludesThisPartSessionID = True
                    Else
                        If EndUntilPartSessionIDReached = False Then
                            If Me.ActiveSessionParts(ind).ID = EndUntilPartSessionID Then
                                EndUntilPartSessionIDReached = True
                                curEndIncludesThisPartSessionID = IncludeEndPartSessionIDGiven
                            Else
                                curEndIncludesThisPartSessionID = True
                            End If
                        Else
                            curEndIncludesThisPartSessionID = False
                        End If
                    End If
                    If curEndIncludesThisPartSessionID = True Then
                        PartSessionsToEndCount += 1
                    End If
                    ' Every open part gets its end time and length refreshed, whether it ends or
                    ' not. PartSessionEndedNormally holds 1 only for the parts ended in this call.
                    SessionPartTotalSeconds = Me.SessionState.SessionEndDTUtc.Subtract(Me.ActiveSessionParts(ind).PartSessionStartDTUtc).TotalSeconds + 1
                    ' Level, ParentSessionsPartsID, IsParent and Info are also rewritten from
                    ' memory. This is how an IsParent flag set by StartPartSessionInLevel reaches
                    ' the row.
                    Me.SqlStr &= "UPDATE `tbl_s_SessionsParts` SET `PartSessionEndDTUtc`='" & mySQLServer.ConvertDateTimeToMySQLNullable(Me.SessionState.SessionEndDTUtc) & "', " &
                                "`PartSessionTotalSeconds`='" & SessionPartTotalSeconds & "'," &
                                "`PartSessionEndedNormally`='" & mySQLServer.ConvertBooleanToMySqlValue(curEndIncludesThisPartSessionID, 1) & "', " &
                                "`Level` = '" & Me.ActiveSessionParts(ind).Level & "', `ParentSessionsPartsID` = '" & Me.ActiveSessionParts(ind).ParentSessionsPartsID & "', " &
                                "`IsParent` = '" & mySQLServer.ConvertBooleanToMySqlValue(Me.ActiveSessionParts(ind).IsParent, 1) & "', `Info` = '" & EscapeSqlValue(Me.ActiveSessionParts(ind).Info) & "' " &
                            "WHERE `ID` = " & Me.ActiveSessionParts(ind).ID & " LIMIT 1;"
                    SavedItems += 1

                    Dim curASPToEnd = Me.ActiveSessionParts(ind)

                    ' Timers of ended parts are stopped before their row values are read into the
                    ' batch below.
                    If curEndIncludesThisPartSessionID = True Then
                        If Not curASPToEnd.PartTimer Is Nothing Then
                            CType(curASPToEnd.PartTimer, SessionPartsThreads).StopTimer()
                        End If
                    End If

                    ' Only extended rows with columns beyond ID and cboSessionsPartsID are
                    ' written. A table holding just those two adds no statement and no count.
                    If curASPToEnd.ExtendedPartSessionRow.Table.Columns.Count > 2 Then
                        Me.SqlStr &= "UPDATE `" & curASPToEnd.ExtendedPartSessionRow.Table.TableName & "` SET "
                        For j As Integer = 0 To curASPToEnd.ExtendedPartSessionRow.Table.Columns.Count - 1
                            ' The two key columns are left out, so the row keeps its own ID and
                            ' its link to the part.
                            If curASPToEnd.ExtendedPartSessionRow.Table.Columns(j).ColumnName <> "ID" AndAlso curASPToEnd.ExtendedPartSessionRow.Table.Columns(j).ColumnName <> "cboSessionsPartsID" Then
                                Me.SqlStr &= "`" & curASPToEnd.ExtendedPartSessionRow.Table.Columns(j).ColumnName & "` = '" & EscapeSqlValue(curASPToEnd.ExtendedPartSessionRow.Item(curASPToEnd.ExtendedPartSessionRow.Table.Columns(j).ColumnName)) & "', "
                            End If
                        Next
                        ' Each pair ends with ", ", so trimming the space and then the comma
                        ' removes the last separator before WHERE is appended.
                        Me.SqlStr = Me.SqlStr.Trim(" ")
                        Me.SqlStr = Me.SqlStr.Trim(",")
                        Me.SqlStr &= " WHERE `ID` = " & curASPToEnd.ExtendedPartSessionID & " LIMIT 1;"
                        SavedItems += 1
                    End If

                    If curEndIncludesThisPartSessionID = True Then
                        If Not curASPToEnd.PartTimer Is Nothing Then
                            curASPToEnd.PartTimer = Nothing
                        End If
                    End If

                    curASPToEnd = Nothing
                Next

                ' Each statement ends in LIMIT 1, so the batch counts as complete only when the
                ' returned value equals the number of statements queued. Only then is the order
                ' charged and are the ended parts removed.
                If Me.myServ.ExecuteSqlCommand(Me.SqlStr, Nothing, Me.rm) = SavedItems Then
                    Me.myServ.ExecuteSqlCommand(SqlUpdOrderStudentSecondsSpent, Nothing, Me.rm)
                    ' The saved total advances only when the order update leaves rm empty.
                    ' Otherwise the same seconds are included in the next call's delta.
                    If Me.rm = "" Then
                        'Ενημέρωση ολόκληρης της ποσότητας
                        Me.TotalSessionSecondsSaved = SessionTotalSeconds

                        'Αφαιρώ από το κλειστό Session τα παράταιρα κλειστά Parts
                        For i As Integer = 1 To PartSessionsToEndCount
                            ' Ended parts are always the last PartSessionsToEndCount items, so
                            ' removing from the end drops exactly those parts.
                            Me.ActiveSessionParts.RemoveAt(Me.ActiveSessionParts.Count - 1)
                        Next
                        SessionEndDate = Me.SessionState.SessionEndDTUtc
                        ret = True
                    Else
                        ' Parts are still removed when only the order update failed, because the
                        ' part rows themselves were written.
                        For i As Integer = 1 To PartSessionsToEndCount
                            Me.ActiveSessionParts.RemoveAt(Me.ActiveSessionParts.Count - 1)
                        Next
                        SessionEndDate = Me.SessionState.SessionEndDTUtc
                        ret = True
                        ErrorMessage = "UpdateActivePartSessions (2) : " & rm
                    End If
                Else
                    ' When the batch count does not match, no part is removed, the order is not
                    ' charged and the saved total stays as it was. The call still reports True
                    ' with the new end date.
                    SessionEndDate = Me.SessionState.SessionEndDTUtc
                    ret = True
                    ErrorMessage = "UpdateActivePartSessions (1) : " & rm
                End If
            Catch ex As Exception
                ret = False
                ErrorMessage = "UpdateActivePartSessions (ex) : " & ex.Message
            End Try
            ' Cleared in every outcome, because the Try above catches all exceptions before this
            ' point.
            SyncLock Me
                UpdateActivePartSessionsRunning = False
            End SyncLock
        End If
        Return ret
    End Function

#End Region

    ''' <summary>
    ''' Chooses the start time for a new part. When parts must be closed first, it closes them and
    ''' starts one second after their shared end, so the new part never overlaps them; if that
    ''' update returns False, a fixed constant time is used instead. Without closing, it takes the
    ''' given start time, or the current online time when none is given.
    ''' </summary>
    Private Function EvaluateDateToStartNextPart(ByVal StartDTToUse As DateTime?, ByVal CloseUntilSessionPartID As Integer?, ByVal IncludeSessionPartID As Boolean) As DateTime
        Dim ret, UpdSessionEndDate As DateTime
        If Not CloseUntilSessionPartID Is Nothing Then
            If Me.UpdateActivePartSessions(CloseUntilSessionPartID, IncludeSessionPartID, False, UpdSessionEndDate) = True Then
                UpdSessionEndDate = UpdSessionEndDate.AddSeconds(1)
            Else
                UpdSessionEndDate = New DateTime(2019, 12, 31, 0, 0, 1)
            End If
        Else
            If Not StartDTToUse Is Nothing Then
                UpdSessionEndDate = CDate(StartDTToUse)
            Else
                UpdSessionEndDate = onDT.GetOnlineDateTime(False, False, 0, Me.UseOnlyWebPageForOnlineTime)
            End If
        End If
        ret = UpdSessionEndDate
        Return ret
    End Function

    ''' <summary>
    ''' Opens a new part placed relative to the current stack and returns it, or Nothing on failure.
    ''' With open parts P(5), T(8, parent 5) and Q(12, parent 8): bUnderCurrent adds a level 3 child
    ''' of 12. cNextToCurrent closes 12 and adds a level 2 part with parent 8. dAboveCurrent closes
    ''' 12 and 8 and adds a level 1 part with parent 5. aRoot closes everything and adds a level 0
    ''' part. The new part joins the stack only when both its rows are inserted.
    ''' </summary>
    Public Function StartPartSessionInLevel(ByVal PartType As PartIDs, ByVal Position As SessionPartPositionOptions, ByVal PartExtendedData As Object, ByVal PartInfo As String, Optional ByVal _StartDTToUse As DateTime = Nothing) As ActiveSessionPart
        'Να ενημερώσω το πίνακα
        '... Ενα Insert στο πίνακα tbl_s_SessionsParts , 
        '... Ενα Insert (με βάση το PartType στο ανάλογο πίνακα Data
        '... Ενα δημιούργημα 1000ms thread (με βάση το PartType) 
        Me.WaitIfSessionIsBeingUpdated()
        ' The idle counter and active type are reset even if the part is never created.
        SyncLock Me
            StartPartSessionInLevelRunning = True
            Me.IdleSecondsOnCurrentPartSession = 0
            Me.curPartSessionTypeActive = PartType
        End SyncLock
        Dim ret As New ActiveSessionPart
        ret = Nothing
        Try
            ' Without a session row the part row would have no cboSessionID, so nothing is done.
            If Me.SessionState.ID > 0 Then
                Dim ASPThatWasParentOnStart As New ActiveSessionPart


                Dim StartDTToUse As Nullable(Of DateTime)
                Dim CloseUntilSessionPartID As Nullable(Of Integer) 'Αν έχει τιμή αυτό και έκλεισε το session με επιτυχία, τότε το StartDTToUse θα πάρει τιμή + 1 sec
                Dim IncludeSessionPartID As Boolean
                Dim curForgivenSessionID As Integer
                Dim forgiveGrandParentSessionID As Integer

                ' Uses the caller's start time, which StartSession sets to the session start. The
                ' optional default is DateTime.MinValue rather than Nothing, so it would also be
                ' taken as a real start time.
                If Position = SessionPartPositionOptions.zFirstSessionPart Then
                    StartDTToUse = _StartDTToUse
                    CloseUntilSessionPartID = Nothing
                    IncludeSessionPartID = False
                ElseIf Position = SessionPartPositionOptions.aRoot Then
                    'Για να βρω που θα εγγράψω το μέρος το κλείνω μέχρι να φτάσω εκεί
                    StartDTToUse = Nothing
                    ' Closing down to and including the root empties the stack, so the new part
                    ' lands at level 0.
                    CloseUntilSessionPartID = Me.ActiveSessionParts(0).ID
                    IncludeSessionPartID = True
                ElseIf Position = SessionPartPositionOptions.bUnderCurrent Or Position = SessionPartPositionOptions.eUnderCurrentAlignedStart Then
                    ' When the current part already has children, an aligned-start request is
                    ' downgraded to bUnderCurrent, and the new child starts now rather than at the
                    ' parent's start.
                    If Me.ActiveSessionParts(Me.ActiveSessionParts.Count - 1).IsParent = True Then
                        Position = SessionPartPositionOptions.bUnderCurrent
                    End If
                    StartDTToUse = Nothing
                    CloseUntilSessionPartID = Nothing
                    IncludeSessionPartID = False
                    ASPThatWasParentOnStart = Me.ActiveSessionParts(Me.ActiveSessionParts.Count - 1) 'Parent Info
                    ' Marked in memory only; the row's IsParent is written by the next
                    ' UpdateActivePartSessions.
                    Me.ActiveSessionParts(Me.ActiveSessionParts.Count - 1).IsParent = True
                    If Position = SessionPartPositionOptions.eUnderCurrentAlignedStart Then
                        ' Aligned start copies the parent's start time, so the parent and its
                        ' first child begin at the same second.
                        StartDTToUse = Me.ActiveSessionParts(Me.ActiveSessionParts.Count - 1).PartSessionStartDTUtc
                    End If
                ElseIf Position = SessionPartPositionOptions.cNextToCurrent Then
                    'Για να βρω που θα εγγράψω το μέρος το κλείνω μέχρι να φτάσω εκεί
                    StartDTToUse = Nothing
                    ' Closing the current part itself puts the new part at that part's level, and
                    ' the new part inherits the closed part's parent.
                    CloseUntilSessionPartID = Me.ActiveSessionParts(Me.ActiveSessionParts.Count - 1).ID
                    IncludeSessionPartID = True
                    forgiveGrandParentSessionID = Me.ActiveSessionParts(Me.ActiveSessionParts.Count - 1).ParentSessionsPartsID
                ElseIf Position = SessionPartPositionOptions.dAboveCurrent Then
                    'Για να βρω που θα εγγράψω το μέρος το κλείνω μέχρι να φτάσω εκεί
                    If Me.ActiveSessionParts.Count > 1 Then
                        StartDTToUse = Nothing
                        ' Closing through the second-from-top part drops two levels. The new part
                        ' takes that part's parent, so it sits one level above the current part.
                        CloseUntilSessionPartID = Me.ActiveSessionParts(Me.ActiveSessionParts.Count - 2).ID
                        IncludeSessionPartID = True
                        curForgivenSessionID = Me.ActiveSessionParts(Me.ActiveSessionParts.Count - 2).ParentSessionsPartsID
                    Else
                        StartDTToUse = Nothing
                        CloseUntilSessionPartID = Me.ActiveSessionParts(0).ID
                        IncludeSessionPartID = True
                        Position = SessionPartPositionOptions.aRoot
                    End If
                End If
                ' The closing happens here, before the new row is written, so parts closed here
                ' stay closed even if the insert below fails.
                Dim NextStartDT = Me.EvaluateDateToStartNextPart(StartDTToUse, CloseUntilSessionPartID, IncludeSessionPartID)

                Dim newASP As New ActiveSessionPart
                ' Taken after closing, so the level equals the number of parts still open: 0 under
                ' an empty stack, otherwise one deeper than the current part.
                newASP.Level = Me.ActiveSessionParts.Count
                newASP.Info = PartInfo
                newASP.IsParent = False
                If Position = SessionPartPositionOptions.zFirstSessionPart Then
                    newASP.ParentSessionsPartsID = 0
                ElseIf Position = SessionPartPositionOptions.aRoot Then
                    newASP.ParentSessionsPartsID = 0
                ElseIf Position = SessionPartPositionOptions.bUnderCurrent Or Position = SessionPartPositionOptions.eUnderCurrentAlignedStart Then
                    newASP.ParentSessionsPartsID = ASPThatWasParentOnStart.ID
                ElseIf Position = SessionPartPositionOptions.cNextToCurrent Then
                    newASP.ParentSessionsPartsID = forgiveGrandParentSessionID
                ElseIf Position = SessionPartPositionOptions.dAboveCurrent Then
                    newASP.ParentSessionsPartsID = curForgivenSessionID
                End If
                ' Start and end are both NextStartDT with zero seconds, so the row reads as zero
                ' length until an update refreshes it.
                Me.SqlStr = "INSERT INTO `tbl_s_SessionsParts`(`cboSessionID`, `cboPartID`, `Level`, `ParentSessionsPartsID`, `IsParent`, `PartSessionStartDTUtc`, `PartSessionEndDTUtc`, `PartSessionTotalSeconds`, `PartSessionEndedNormally`, `Info`) VALUES ('" & Me.SessionState.ID & "', '" & PartType & "', '" & newASP.Level & "', '" & newASP.ParentSessionsPartsID & "', '" & mySQLServer.ConvertBooleanToMySqlValue(newASP.IsParent, 1) & "', '" & mySQLServer.ConvertDateTimeToMySQLNullable(NextStartDT) & "', '" & mySQLServer.ConvertDateTimeToMySQLNullable(NextStartDT) & "', " & "0, 0, '" & EscapeSqlValue(newASP.Info) & "')"
                ' The returned value becomes the part's ID. It is later used as the extended row's
                ' cboSessionsPartsID and as the WHERE key of the part updates.
                newASP.ID = Me.myServ.ExecuteSqlCommand(Me.SqlStr, Nothing, Me.rm, True)
                ' For aRoot the in-memory part is forced to level 0 with no parent, whatever was
                ' written to the row. The row is brought in line on the next update.
                If Position = SessionPartPositionOptions.aRoot Then
                    newASP.Level = 0
                    newASP.ParentSessionsPartsID = 0
                    newASP.IsParent = False
                ElseIf Position = SessionPartPositionOptions.bUnderCurrent Then
                    newASP.ParentSessionsPartsID = ASPThatWasParentOnStart.ID
                End If

                If Me.rm = "" Then
                    newASP.cboPartID = PartType
                    newASP.PartSessionStartDTUtc = NextStartDT
                    ' Stored even when the extended insert below fails.
                    lastPartSessionStartDT = NextStartDT

                    ' The part is pushed onto the stack and returned only if its extended row
                    ' exists too; otherwise ret stays Nothing.
                    If Me.InsertExtendedPartSessionRow(PartType, PartExtendedData, newASP) = True Then
                        Me.ActiveSessionParts.Add(newASP)

                        ret = newASP
                    End If
                Else
                    ErrorMessage = "StartPartSessionInLevel.tbl_s_SessionsParts (PartType = " & PartType & ") : " & rm
                End If
            Else
                ErrorMessage = "StartPartSessionInLevel : Δεν υπάρχει ανοιχτό session | sd.ID = " & Me.SessionState.ID
            End If
        Catch ex As Exception
            ret = Nothing
            ErrorMessage = "StartPartSessionInLevel (ex) : " & ex.Message
        End Try
        ' Cleared in every outcome, since all exceptions are caught above.
        SyncLock Me
            StartPartSessionInLevelRunning = False
        End SyncLock
        Return ret
    End Function

    ''' <summary>
    ''' Inserts the type-specific row linked to newASP.ID and builds a matching in-memory row from
    ''' the cached schema with the same values, so UpdateActivePartSessions can later write it back.
    ''' PartExtendedData must be the data class for PartType; a mismatched or missing object raises
    ''' an exception. It returns False for a type with no branch, a failed insert, or any exception.
    ''' </summary>
    Private Function InsertExtendedPartSessionRow(ByVal PartType As PartIDs, ByVal PartExtendedData As Object, ByRef newASP As ActiveSessionPart) As Boolean
        Dim ret As Boolean = False
        Dim QuestionData As SessionPartData_Question = Nothing
        Dim TestSetData As SessionPartData_TestSet = Nothing
        Dim LessonVideoData As SessionPartData_LessonVideo = Nothing
        Dim QuestionAnswerVideoData As SessionPartData_QuestionAnswerVideo = Nothing
        Dim myAnswerVideoData As SessionPartData_myAnswerVideo = Nothing
        Dim HelpVideoData As SessionPartData_HelpVideo = Nothing
        Try
            Dim SqlInsExtPartSessionStr, ExtRm As String
            SqlInsExtPartSessionStr = ""
            ExtRm = ""

            ' Platform rows need no caller data and start with both counters at 0.
            If PartType = CommonSessionTypes.PartIDs.Platform Then
                SqlInsExtPartSessionStr = "INSERT INTO `tbl_s_SessionsParts_Platform`(`cboSessionsPartsID`, `SecsPlatformWasActive`, `SecsPlatformNotActive`) VALUES (" & newASP.ID & ", 0, 0)"
            ElseIf PartType = CommonSessionTypes.PartIDs.Question Then

                QuestionData = CType(PartExtendedData, SessionPartData_Question)

                SqlInsExtPartSessionStr = "INSERT INTO `tbl_s_SessionsParts_Question`(`cboSessionsPartsID`, `cboQuestionCustomID`, `cboSessionsParts_TestSetID`, `cboSubcategoryID`, `cboTestID`, `cboEnotitaID`, `QuestionErrorState`, `SecsActiveInQuestion`, `cboQuestionSessionTypeID`, `cboQuestionSessionExitMethodID`, `QuestionSessionScore`, `QuestionMaxScore`, `cboQuestionSessionScoreTypeID`, `SubmitPressed`, `RefreshTimesPressedCount`, `AnswerVideoViewsCount`, `AnswerVideoTimeSecs`) VALUES (" & newASP.ID & ", '" & QuestionData.cboQuestionCustomID & "', '" & QuestionData.cboSessionsParts_TestSetID & "', '" & QuestionData.cboSubcategoryID & "', '" & QuestionData.cboTestID & "', '" & QuestionData.cboEnotitaID & "', '" & QuestionData.QuestionErrorState & "', '" & QuestionData.SecsActiveInQuestion & "', '" & QuestionData.cboQuestionSessionTypeID & "', '" & QuestionData.cboQuestionSessionExitMethodID & "', '" & QuestionData.QuestionSessionScore & "', '" & QuestionData.QuestionMaxScore & "', '" & QuestionData.cboQuestionSessionScoreTypeID & "', '" & mySQLServer.ConvertBooleanToMySqlValue(QuestionData.SubmitPressed, 1) & "', '" & QuestionData.RefreshTimesPressedCount & "', '" & QuestionData.AnswerVideoViewsCount & "', '" & QuestionData.AnswerVideoTimeSecs & "')"

            ElseIf PartType = CommonSessionTypes.PartIDs.TestSet Then
                TestSetData = CType(PartExtendedData, SessionPartData_TestSet)
                SqlInsExtPartSessionStr = "INSERT INTO `tbl_s_SessionsParts_TestSet`(`cboSessionsPartsID`, `cboTestSetID`, `cboTestSetSessionTypeID`, `cboSessionsParts_TestSetIDReviewed`, `cboSessionsParts_TestSetIDContinued`, `TestSetSessionSecondsUsed`, `TestSetSessionSecondsLeftToEnd`, `TestSetSessionSecondsLimit`, `TestSetSessionScore`, `TestSetMaxScore`, `TestSetQuestionsCorrectedMaxScore`) VALUES (" & newASP.ID & ", '" & TestSetData.cboTestSetID & "', '" & TestSetData.cboTestSetSessionTypeID & "', '" & TestSetData.cboSessionsParts_TestSetIDReviewed & "', '" & TestSetData.cboSessionsParts_TestSetIDContinued & "', '" & TestSetData.TestSetSessionSecondsUsed & "', '" & TestSetData.TestSetSessionSecondsLeftToEnd & "', '" & TestSetData.TestSetSessionSecondsLimit & "', '" & TestSetData.TestSetSessionScore & "', '" & TestSetData.TestSetMaxScore & "', '" & TestSetData.TestSetQuestionsCorrectedMaxScore & "')"

            ElseIf PartType = CommonSessionTypes.PartIDs.LessonVideo Then
                LessonVideoData = CType(PartExtendedData, SessionPartData_LessonVideo)
                SqlInsExtPartSessionStr = "INSERT INTO `tbl_s_SessionsParts_LessonVideo`(`cboSessionsPartsID`, `cboSMLessonsID`, `TotalVideoDurationSecs`, `SecsVideoWasPlaying`, `SecsVideoWasPaused`, `SecsVideoWasNotFocused`, `VideoIndexChangedCount`) VALUES (" & newASP.ID & ", '" & LessonVideoData.cboSMLessonsID & "', '" & LessonVideoData.TotalVideoDurationSecs & "', '" & LessonVideoData.SecsVideoWasPlaying & "', '" & LessonVideoData.SecsVideoWasPaused & "', '" & LessonVideoData.SecsVideoWasNotFocused & "', '" & LessonVideoData.VideoIndexChangedCount & "')"

            ElseIf PartType = CommonSessionTypes.PartIDs.QuestionAnswerVideo Then
                QuestionAnswerVideoData = CType(PartExtendedData, SessionPartData_QuestionAnswerVideo)
                SqlInsExtPartSessionStr = "INSERT INTO `tbl_s_SessionsParts_QuestionAnswerVideo`(`cboSessionsPartsID`, `cboQuestionCustomID`, `cboSessionsParts_TestSetID`, `cboSubcategoryID`, `cboTestID`, `cboEnotitaID`, `QuestionErrorState`, `TotalVideoDurationSecs`, `SecsVideoWasPlaying`, `SecsVideoWasPaused`, `SecsVideoWasNotFocused`, `VideoIndexChangedCount`) VALUES (" & newASP.ID & ", '" & QuestionAnswerVideoData.cboQuestionCustomID & "', '" & QuestionAnswerVideoData.cboSessionsParts_TestSetID & "', '" & QuestionAnswerVideoData.cboSubcategoryID & "', '" & QuestionAnswerVideoData.cboTestID & "', '" & QuestionAnswerVideoData.cboEnotitaID & "', '" & QuestionAnswerVideoData.QuestionErrorState & "', '" & QuestionAnswerVideoData.TotalVideoDurationSecs & "', '" & QuestionAnswerVideoData.SecsVideoWasPlaying & "', '" & QuestionAnswerVideoData.SecsVideoWasPaused & "', '" & QuestionAnswerVideoData.SecsVideoWasNotFocused & "', '" & QuestionAnswerVideoData.VideoIndexChangedCount & "')"

            ElseIf PartType = CommonSessionTypes.PartIDs.myAnswerVideo Then
                myAnswerVideoData = CType(PartExtendedData, SessionPartData_myAnswerVideo)
                SqlInsExtPartSessionStr = "INSERT INTO `tbl_s_SessionsParts_myAnswerVideo`(`cboSessionsPartsID`, `cboQuestionCustomID`, `cboSessionsParts_TestSetID`, `cboSubcategoryID`, `cboTestID`, `cboEnotitaID`, `QuestionErrorState`, `TotalVideoDurationSecs`, `SecsVideoWasPlaying`, `SecsVideoWasPaused`, `SecsVideoWasNotFocused`, `VideoIndexChangedCount`) VALUES (" & newASP.ID & ", '" & myAnswerVideoData.cboQuestionCustomID & "', '" & myAnswerVideoData.cboSessionsParts_TestSetID & "', '" & myAnswerVideoData.cboSubcategoryID & "', '" & myAnswerVideoData.cboTestID & "', '" & myAnswerVideoData.cboEnotitaID & "', '" & myAnswerVideoData.QuestionErrorState & "', '" & myAnswerVideoData.TotalVideoDurationSecs & "', '" & myAnswerVideoData.SecsVideoWasPlaying & "', '" & myAnswerVideoData.SecsVideoWasPaused & "', '" & myAnswerVideoData.SecsVideoWasNotFocused & "', '" & myAnswerVideoData.VideoIndexChangedCount & "')"

            ElseIf PartType = CommonSessionTypes.PartIDs.HelpVideo Then
                HelpVideoData = CType(PartExtendedData, SessionPartData_HelpVideo)
                SqlInsExtPartSessionStr = "INSERT INTO `tbl_s_SessionsParts_HelpVideo`(`cboSessionsPartsID`, `HelpVideoFile`, `TotalVideoDurationSecs`, `SecsVideoWasPlaying`, `SecsVideoWasPaused`, `SecsVideoWasNotFocused`, `VideoIndexChangedCount`) VALUES (" & newASP.ID & ", '" & EscapeSqlValue(HelpVideoData.HelpVideoFile) & "', '" & HelpVideoData.TotalVideoDurationSecs & "', '" & HelpVideoData.SecsVideoWasPlaying & "', '" & HelpVideoData.SecsVideoWasPaused & "', '" & HelpVideoData.SecsVideoWasNotFocused & "', '" & HelpVideoData.VideoIndexChangedCount & "')"

            ElseIf PartType = CommonSessionTypes.PartIDs.AfterExamQuestionsList Then
                ' These two types store only the link to the part row.
                SqlInsExtPartSessionStr = "INSERT INTO `tbl_s_SessionsParts_AfterExamQuestionsList`(`cboSessionsPartsID`) VALUES (" & newASP.ID & ")"
            ElseIf PartType = CommonSessionTypes.PartIDs.QuestionsIgnored Then
                SqlInsExtPartSessionStr = "INSERT INTO `tbl_s_SessionsParts_QuestionsIgnored`(`cboSessionsPartsID`) VALUES (" & newASP.ID & ")"
            End If

            ' An empty statement means PartType matched none of the branches above.
            If SqlInsExtPartSessionStr <> "" Then
                ' The returned value is kept as the extended row's ID, the key later used in its
                ' UPDATE.
                newASP.ExtendedPartSessionID = Me.myServ.ExecuteSqlCommand(SqlInsExtPartSessionStr, Nothing, ExtRm, True)
                If ExtRm = "" Then

                    ' NewRow gives a row with the table's columns without adding it to the table,
                    ' so the cached schema table stays empty.
                    newASP.ExtendedPartSessionRow = CType(ExtendedPartTablesSchemas(CType(PartType, Integer)), DataTable).NewRow
                    newASP.ExtendedPartSessionRow("ID") = newASP.ExtendedPartSessionID
                    newASP.ExtendedPartSessionRow("cboSessionsPartsID") = newASP.ID
                    If PartType = CommonSessionTypes.PartIDs.Platform Then
                        newASP.ExtendedPartSessionRow("SecsPlatformWasActive") = 0
                        newASP.ExtendedPartSessionRow("SecsPlatformNotActive") = 0

                        ' Only Platform, Question and TestSet parts get a timer, each built with
                        ' 1000 and True. UpdateActivePartSessions stops and releases the timer
                        ' when the part ends.
                        newASP.PartTimer = New PlatformPartThread(newASP, 1000, True) 'Do NOT Start the timer now
                    ElseIf PartType = CommonSessionTypes.PartIDs.Question Then

                        newASP.ExtendedPartSessionRow("cboQuestionCustomID") = QuestionData.cboQuestionCustomID
                        newASP.ExtendedPartSessionRow("cboSessionsParts_TestSetID") = QuestionData.cboSessionsParts_TestSetID
                        newASP.ExtendedPartSessionRow("cboSubcategoryID") = QuestionData.cboSubcategoryID
                        newASP.ExtendedPartSessionRow("cboTestID") = QuestionData.cboTestID
                        newASP.ExtendedPartSessionRow("cboEnotitaID") = QuestionData.cboEnotitaID
                        newASP.ExtendedPartSessionRow("QuestionErrorState") = QuestionData.QuestionErrorState
                        newASP.ExtendedPartSessionRow("SecsActiveInQuestion") = QuestionData.SecsActiveInQuestion
                        newASP.ExtendedPartSessionRow("cboQuestionSessionTypeID") = QuestionData.cboQuestionSessionTypeID
                        newASP.ExtendedPartSessionRow("cboQuestionSessionExitMethodID") = QuestionData.cboQuestionSessionExitMethodID
                        newASP.ExtendedPartSessionRow("QuestionSessionScore") = QuestionData.QuestionSessionScore
                        newASP.ExtendedPartSessionRow("QuestionMaxScore") = QuestionData.QuestionMaxScore
                        newASP.ExtendedPartSessionRow("cboQuestionSessionScoreTypeID") = QuestionData.cboQuestionSessionScoreTypeID
                        newASP.ExtendedPartSessionRow("SubmitPressed") = QuestionData.SubmitPressed
                        newASP.ExtendedPartSessionRow("RefreshTimesPressedCount") = QuestionData.RefreshTimesPressedCount
                        newASP.ExtendedPartSessionRow("AnswerVideoViewsCount") = QuestionData.AnswerVideoViewsCount
                        newASP.ExtendedPartSessionRow("AnswerVideoTimeSecs") = QuestionData.AnswerVideoTimeSecs

                        newASP.PartTimer = New QuestionPartThread(newASP, 1000, True) 'Do NOT Start the timer now

                    ElseIf PartType = CommonSessionTypes.PartIDs.TestSet Then
                        newASP.ExtendedPartSessionRow("cboTestSetID") = TestSetData.cboTestSetID
                        newASP.ExtendedPartSessionRow("cboTestSetSessionTypeID") = TestSetData.cboTestSetSessionTypeID
                        newASP.ExtendedPartSessionRow("cboSessionsParts_TestSetIDReviewed") = TestSetData.cboSessionsParts_TestSetIDReviewed
                        newASP.ExtendedPartSessionRow("cboSessionsParts_TestSetIDContinued") = TestSetData.cboSessionsParts_TestSetIDContinued
                        newASP.ExtendedPartSessionRow("TestSetSessionSecondsUsed") = TestSetData.TestSetSessionSecondsUsed
                        newASP.ExtendedPartSessionRow("TestSetSessionSecondsLeftToEnd") = TestSetData.TestSetSessionSecondsLeftToEnd
                        newASP.ExtendedPartSessionRow("TestSetSessionSecondsLimit") = TestSetData.TestSetSessionSecondsLimit
                        newASP.ExtendedPartSessionRow("TestSetSessionScore") = TestSetData.TestSetSessionScore
                        newASP.ExtendedPartSessionRow("TestSetMaxScore") = TestSetData.TestSetMaxScore
                        newASP.ExtendedPartSessionRow("TestSetQuestionsCorrectedMaxScore") = TestSetData.TestSetQuestionsCorrectedMaxScore

                        newASP.PartTimer = New TestSetPartThread(newASP, 1000, True) 'Do NOT Start the timer now 
                    ElseIf PartType = CommonSessionTypes.PartIDs.LessonVideo Then
                        newASP.ExtendedPartSessionRow("cboSMLessonsID") = LessonVideoData.cboSMLessonsID
                        newASP.ExtendedPartSessionRow("TotalVideoDurationSecs") = LessonVideoData.TotalVideoDurationSecs
                        newASP.ExtendedPartSessionRow("SecsVideoWasPlaying") = LessonVideoData.SecsVideoWasPlaying
                        newASP.ExtendedPartSessionRow("SecsVideoWasPaused") = LessonVideoData.SecsVideoWasPaused
                        newASP.ExtendedPartSessionRow("SecsVideoWasNotFocused") = LessonVideoData.SecsVideoWasNotFocused
                        newASP.ExtendedPartSessionRow("VideoIndexChangedCount") = LessonVideoData.VideoIndexChangedCount
                    ElseIf PartType = CommonSessionTypes.PartIDs.QuestionAnswerVideo Then
                        newASP.ExtendedPartSessionRow("cboQuestionCustomID") = QuestionAnswerVideoData.cboQuestionCustomID
                        newASP.ExtendedPartSessionRow("cboSessionsParts_TestSetID") = QuestionAnswerVideoData.cboSessionsParts_TestSetID
                        newASP.ExtendedPartSessionRow("cboSubcategoryID") = QuestionAnswerVideoData.cboSubcategoryID
                        newASP.ExtendedPartSessionRow("cboTestID") = QuestionAnswerVideoData.cboTestID
                        newASP.ExtendedPartSessionRow("cboEnotitaID") = QuestionAnswerVideoData.cboEnotitaID
                        newASP.ExtendedPartSessionRow("QuestionErrorState") = QuestionAnswerVideoData.QuestionErrorState
                        newASP.ExtendedPartSessionRow("TotalVideoDurationSecs") = QuestionAnswerVideoData.TotalVideoDurationSecs
                        newASP.ExtendedPartSessionRow("SecsVideoWasPlaying") = QuestionAnswerVideoData.SecsVideoWasPlaying
                        newASP.ExtendedPartSessionRow("SecsVideoWasPaused") = QuestionAnswerVideoData.SecsVideoWasPaused
                        newASP.ExtendedPartSessionRow("SecsVideoWasNotFocused") = QuestionAnswerVideoData.SecsVideoWasNotFocused
                        newASP.ExtendedPartSessionRow("VideoIndexChangedCount") = QuestionAnswerVideoData.VideoIndexChangedCount
                    ElseIf PartType = CommonSessionTypes.PartIDs.myAnswerVideo Then
                        newASP.ExtendedPartSessionRow("cboQuestionCustomID") = myAnswerVideoData.cboQuestionCustomID
                        newASP.ExtendedPartSessionRow("cboSessionsParts_TestSetID") = myAnswerVideoData.cboSessionsParts_TestSetID
                        newASP.ExtendedPartSessionRow("cboSubcategoryID") = myAnswerVideoData.cboSubcategoryID
                        newASP.ExtendedPartSessionRow("cboTestID") = myAnswerVideoData.cboTestID
                        newASP.ExtendedPartSessionRow("cboEnotitaID") = myAnswerVideoData.cboEnotitaID
                        newASP.ExtendedPartSessionRow("QuestionErrorState") = myAnswerVideoData.QuestionErrorState
                        newASP.ExtendedPartSessionRow("TotalVideoDurationSecs") = myAnswerVideoData.TotalVideoDurationSecs
                        newASP.ExtendedPartSessionRow("SecsVideoWasPlaying") = myAnswerVideoData.SecsVideoWasPlaying
                        newASP.ExtendedPartSessionRow("SecsVideoWasPaused") = myAnswerVideoData.SecsVideoWasPaused
                        newASP.ExtendedPartSessionRow("SecsVideoWasNotFocused") = myAnswerVideoData.SecsVideoWasNotFocused
                        newASP.ExtendedPartSessionRow("VideoIndexChangedCount") = myAnswerVideoData.VideoIndexChangedCount
                    ElseIf PartType = CommonSessionTypes.PartIDs.HelpVideo Then
                        newASP.ExtendedPartSessionRow("HelpVideoFile") = HelpVideoData.HelpVideoFile
                        newASP.ExtendedPartSessionRow("TotalVideoDurationSecs") = HelpVideoData.TotalVideoDurationSecs
                        newASP.ExtendedPartSessionRow("SecsVideoWasPlaying") = HelpVideoData.SecsVideoWasPlaying
                        newASP.ExtendedPartSessionRow("SecsVideoWasPaused") = HelpVideoData.SecsVideoWasPaused
                        newASP.ExtendedPartSessionRow("SecsVideoWasNotFocused") = HelpVideoData.SecsVideoWasNotFocused
                        newASP.ExtendedPartSessionRow("VideoIndexChangedCount") = HelpVideoData.VideoIndexChangedCount
                    ElseIf PartType = CommonSessionTypes.PartIDs.AfterExamQuestionsList Then

                    ElseIf PartType = CommonSessionTypes.PartIDs.QuestionsIgnored Then

                    End If

                    ' Success means both the row insert and the in-memory row build completed.
                    ret = True
                Else
                    ErrorMessage = "InsertExtendedPartSessionRow tbl_s_SessionsParts_XXX (PartType = " & PartType & ") : " & ExtRm
                End If
            Else
                ErrorMessage = "InsertExtendedPartSessionRow δεν έχει υλοποιηθεί για το PartType = " & PartType
            End If
        Catch ex As Exception
            ' Reported through MsgBox directly rather than ErrorMessage, so it appears even
            ' outside debug mode, and ErrorMessage is left unchanged.
            MsgBox("InsertExtendedPartSessionRow (ex) (PartType = " & PartType & ") : " & ex.Message)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Polls UpdateActivePartSessionsRunning every 500 ms. It returns True as soon as the flag is
    ''' clear, or False after a little more than 10 seconds. The callers here, EndSession and
    ''' StartPartSessionInLevel, go on after a timeout as well.
    ''' </summary>
    Public Function WaitIfSessionIsBeingUpdated() As Boolean
        'Αναμονή για την επίλυση του όντως κρίσιμου σημείου της διαδικασίας
        Dim Start = Now()
        Dim is_timed_out As Boolean = False
        Dim Flag As Boolean
        Do
            SyncLock Me
                Flag = UpdateActivePartSessionsRunning
            End SyncLock
            If Flag = True Then
                Threading.Thread.Sleep(500)
            End If
            ' DateDiff counts whole second boundaries crossed, so the loop stops after the
            ' eleventh boundary, roughly 10 to 11 seconds in.
            If DateDiff(DateInterval.Second, Start, Now) > 10 Then
                is_timed_out = True
                Exit Do
            End If
        Loop Until Flag = False
        Return Not is_timed_out
    End Function
    ''' <summary>
    ''' Uses the same polling scheme for StartPartSessionInLevelRunning. It returns True once no
    ''' part start is running, or False after the same timeout.
    ''' </summary>
    Public Function WaitIfStartPartSessionInLevelRunning() As Boolean
        'Αναμονή για την επίλυση του όντως κρίσιμου σημείου της διαδικασίας
        Dim Start = Now()
        Dim is_timed_out As Boolean = False
        Dim Flag As Boolean
        Do
            SyncLock Me
                Flag = Me.StartPartSessionInLevelRunning
            End SyncLock
            If Flag = True Then
                Threading.Thread.Sleep(500)
            End If
            If DateDiff(DateInterval.Second, Start, Now) > 10 Then
                is_timed_out = True
                Exit Do
            End If
        Loop Until Flag = False
        Return Not is_timed_out
    End Function
End Class
