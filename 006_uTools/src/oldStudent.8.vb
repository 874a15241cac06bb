' A background loop runs queued recording threads one at a time, oldest first, and keeps going
' until the student is neither in a session nor logged in and the queue is empty. Each recording
' updates cEduObjects, which is handled as a path of educational objects from the root down to the
' current one. Depending on the requested level, the path is cleared, cut back by one or two
' entries, or extended, and a new object is created whose parent ID comes from what remains.
' RecThreads and RecThreadsEduData are parallel lists that are read and trimmed together under
' SyncLock Me. When ProduceDebugInfo is set, progress lines are typed into the oWord document.
Imports System.Threading
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports sToolsMySpecialEncryption
Imports uTools.frmTools

Partial Public Class oldStudent

    ''''''''''''''''''''''''''''''''''''''''''''
    ' Μεταβλητές εκκίνησης / τερματισμού Session

    '''''''''''''''''''''''''''''''''''''''''''''
    ' Μεταβλητές για έλεγχο session - global scope

    'Εκπαιδευτικά Αντικείμενα που είναι φορτωμένα για το Session'
    'Μεταβλητές Thread Δραστηριότητας'
    'Flags, Events, Errors'


    Private Sub SessionRecordEduObjectStartThreadManagement()
        ' Holds the data item taken from index 0 of RecThreadsEduData, so it can be used after the
        ' lock is released.
        Dim EduDataObject As Object

        ' Once set, this flag stays True, but the loop still runs until the queue has been fully
        ' drained.
        Dim LoopFinish As Boolean = False
        Dim gotThread As Boolean
        Dim rThr As Thread

        Try
            Do
                ' The queue is polled once a second, so a newly queued thread waits up to about a
                ' second before it starts.
                Thread.Sleep(1000)
                SyncLock Me
                    ' Index 0 of RecThreads and index 0 of RecThreadsEduData belong together, so
                    ' both lists must always be added to and removed from in step.
                    If RecThreads.Count > 0 Then
                        gotThread = True
                        rThr = CType(RecThreads.Item(0), Thread)
                        EduDataObject = RecThreadsEduData.Item(0)
                    Else
                        gotThread = False
                    End If

                    ' Both flags must be False to end the loop; a student who is logged in but not
                    ' in a session keeps it polling.
                    If (StudentInSession = False And StudentIsLoggedIn = False) Then LoopFinish = True
                End SyncLock

                If gotThread = True Then
                    ' The thread gets its paired data object, and Join blocks until it finishes,
                    ' so recordings never overlap and always run in queue order.
                    rThr.Start(EduDataObject)
                    rThr.Join()
                    SyncLock Me
                        ' The entry is removed only after Join returns, so the queue count stays
                        ' above zero while a recording runs and the loop exit condition cannot
                        ' pass early.
                        RecThreads.RemoveAt(0)
                        RecThreadsEduData.RemoveAt(0)
                    End SyncLock
                End If
            Loop Until (LoopFinish = True) And (RecThreads.Count = 0)
        Catch ex As Exception
            SyncLock Me
                ' Any exception ends the loop; entries still queued are not run, and the reason is
                ' kept in ErrorMessage.
                ErrorMessage = "SessionRecordEduObjectStartThreadManagement : " & ex.Message
            End SyncLock
        End Try
        ' This block runs on every exit from the manager, whether it ended normally or through the
        ' Catch.
        SyncLock Me
            If ProduceDebugInfo Then
                oWord.Selection.TypeText(Date.Now & " | SessionRecordEduObjectStartThreadManagement - Exit")
                oWord.Selection.TypeParagraph()
                oWord.Selection.TypeText(" > StudenInSession = " & StudentInSession)
                oWord.Selection.TypeParagraph()
                oWord.Selection.TypeText(" > StudentIsLoggedIn = " & StudentIsLoggedIn)
                oWord.Selection.TypeParagraph()
                oWord.Selection.TypeText(" > ImmediateExit = " & ImmediateExit)
                oWord.Selection.TypeParagraph()
                oWord.Selection.TypeText(" > ErrorMessage = " & ErrorMessage)
                oWord.Selection.TypeParagraph()
                oWord.Selection.TypeText("--------------------")
                oWord.Selection.TypeParagraph()
            End If

            ' ImmediateExit is always True once the manager stops, whether it finished normally or
            ' through an error.
            ImmediateExit = True
        End SyncLock

    End Sub

    Private Sub SessionRecordEduObjectStartThreadExecute(ByVal eduData As Object)
        Dim myEduData As eduObjectDataToRecord

        ' The cast fails with an exception for any object that is not an eduObjectDataToRecord.
        myEduData = CType(eduData, eduObjectDataToRecord)

        ' The Boolean result is discarded here; a failure shows up only through ImmediateExit and
        ' ErrorMessage.
        SessionRecordEduObjectStart(myEduData.cboEnotitaID, myEduData.cboSubCategoryID, myEduData.cboTestID, myEduData.Info, myEduData.EstSeconds, myEduData.EduObjectType, myEduData.EduObjectLevel, myEduData.PrevEduObjectInfo)

    End Sub

    ''' <summary>
    ''' Returns True only when an object was created. A level and count pair that matches no branch,
    ''' such as same_level with an empty list, returns False and leaves ErrorMessage unchanged.
    ''' </summary>
    Private Function SessionRecordEduObjectStart(ByVal cboEnotitaID As Integer, ByVal cboSubCategoryID As Integer, ByVal cboTestID As Integer, ByVal Info As String, ByVal EstSeconds As Integer, ByVal EduObjectType As Integer, ByVal EduObjectLevel As EduObjectLevels, ByVal PrevEduObjectInfoUpdate As String) As Boolean
        Dim ret As Boolean = False
        Dim eduInfo As eduObjectInfo
        Dim DtTm As Date
        Dim PID, CID As Integer

        ' If the check fails, nothing runs, ImmediateExit keeps its old value and the function
        ' returns False.
        If IsUsagePasswordOk() = True Then
            '````````````````````````````````````````````````````````
            If ProduceDebugInfo Then
                oWord.Selection.TypeText(Date.Now & " | SessionRecordEduObjectStart - Start")
                oWord.Selection.TypeParagraph()
                oWord.Selection.TypeText(" > StudenInSession = " & StudentInSession)
                oWord.Selection.TypeParagraph()
                oWord.Selection.TypeText(" > StudentIsLoggedIn = " & StudentIsLoggedIn)
                oWord.Selection.TypeParagraph()
                oWord.Selection.TypeText(" > ImmediateExit = " & ImmediateExit)
                oWord.Selection.TypeParagraph()
                oWord.Selection.TypeText("--------------------")
                oWord.Selection.TypeParagraph()
            End If
            '``````````````````````````````````````````````````````````
            If StudentInSession = True Then
                ' This is the first object of the path: parent -1, start time SessionLastUpdateDT,
                ' and no SessionUpdate call before it.
                If EduObjectLevel = EduObjectLevels.root And cEduObjects.Count = 0 Then
                    '=================================================================================================
                    'Occurs when we have a new fine/ EduObjectID -1 is passed due to the fact that its a new one
                    CreateNewEduObject(-1, SessionLastUpdateDT, cboEnotitaID, cboSubCategoryID, cboTestID, Info, EstSeconds, EduObjectType, EduObjectLevel)
                    ret = True
                    '=================================================================================================
                ElseIf (EduObjectLevel = EduObjectLevels.root And cEduObjects.Count > 0) Or (EduObjectLevel = EduObjectLevels.parent And cEduObjects.Count = 1) Then
                    '=================================================================================================
                    'At these 2 cases we are changing parent, this does not mean a new root. In theory this cond never occurs in the 1st else of JS 
                    'Update previously recored EduObject
                    If PrevEduObjectInfoUpdate <> "" Then
                        ' The info text of the previously recorded object is updated before the
                        ' whole list is cleared below.
                        UpdateCurrentEduObjectInfo(PrevEduObjectInfoUpdate)
                    End If
                    '=================================================================================================
                    If SessionUpdate(DtTm, False) = True Then
                        'Δημιουργίας νέας εκθεσης -- Διάγραφή όλων των EduObjects
                        DtTm = DtTm.AddSeconds(1)
                        ' The new root starts one second after the DtTm left by SessionUpdate; for
                        ' example, 10:00:00 becomes 10:00:01, so it does not share a timestamp
                        ' with the end of the session update.
                        If SessionDeleteCurrentEduObject(EduObjectsToDelete.all) = True Then
                            CreateNewEduObject(-1, DtTm, cboEnotitaID, cboSubCategoryID, cboTestID, Info, EstSeconds, EduObjectType, EduObjectLevel)
                            ret = True
                        Else
                            ErrorMessage = "SessionRecordEduObjectStart2. Δεν ήταν δυνατό να διαγραφούν τα εκπαιδευτικά αντικείμενα."
                        End If
                        '=================================================================================================
                    Else
                        ' The branch tag is put in front of whatever ErrorMessage already holds.
                        ErrorMessage = "SessionRecordEduObjectStart1. " & ErrorMessage
                    End If
                    '=================================================================================================
                ElseIf EduObjectLevel = EduObjectLevels.same_level And cEduObjects.Count > 0 Then
                    '=================================================================================================
                    If SessionUpdate(DtTm, False) = True Then
                        'Διαγραφή του τελευταίου αντικειμένου και νέας εισαγωγής στο ίδιο ParentID και λύκειο  
                        DtTm = DtTm.AddSeconds(1)
                        ' The ParentID is read before the last entry is removed. Example: with [A,
                        ' B], B is replaced by a new object under B's parent, giving [A, New].
                        eduInfo = cEduObjects.Item(cEduObjects.Count - 1)
                        PID = eduInfo.ParentID
                        If SessionDeleteCurrentEduObject(EduObjectsToDelete.last) = True Then
                            CreateNewEduObject(PID, DtTm, cboEnotitaID, cboSubCategoryID, cboTestID, Info, EstSeconds, EduObjectType, EduObjectLevel)
                            ret = True
                        Else
                            ErrorMessage = "SessionRecordEduObjectStart4. Δεν ήταν δυνατό να διαγραφούν τα εκπαιδευτικά αντικείμενα."
                        End If
                    Else
                        ErrorMessage = "SessionRecordEduObjectStart3. " & ErrorMessage
                    End If
                    '=================================================================================================
                ElseIf EduObjectLevel = EduObjectLevels.sub_object And cEduObjects.Count > 0 Then
                    '=================================================================================================
                    'Δημιουργίας νέου με παντελείς εκδηλώσεις --- Update τερματισμού του προηγούμενου
                    If SessionUpdate(DtTm, False) = True Then
                        DtTm = DtTm.AddSeconds(1)
                        ' The last entry is kept and becomes the parent. Example: [A, B] becomes
                        ' [A, B, New], where New has ParentID B.ID.
                        eduInfo = cEduObjects.Item(cEduObjects.Count - 1)
                        CreateNewEduObject(eduInfo.ID, DtTm, cboEnotitaID, cboSubCategoryID, cboTestID, Info, EstSeconds, EduObjectType, EduObjectLevel)
                        ret = True
                    Else
                        ErrorMessage = "SessionRecordEduObjectStart5. Η ημερομηνία τέλους του εκπαιδευτικού αντικειμένου είναι κενή."
                    End If
                    '=================================================================================================
                ElseIf EduObjectLevel = EduObjectLevels.parent And cEduObjects.Count > 1 Then
                    '=================================================================================================
                    If SessionUpdate(DtTm, False) = True Then
                        'Διαγραφή των 2 τελευταίων αντικειμένων και νέας εισαγωγής στο ίδιο ParentID και λύκειο  
                        DtTm = DtTm.AddSeconds(1)
                        ' The second-last entry's ParentID is read before two entries are removed.
                        ' Example: with [A, B, C], B's parent is A.ID, so B and C are dropped and
                        ' the new object becomes a sibling of B under A.
                        eduInfo = cEduObjects.Item(cEduObjects.Count - 2)
                        CID = eduInfo.ParentID
                        If SessionDeleteCurrentEduObject(EduObjectsToDelete.last_two) = True Then
                            CreateNewEduObject(CID, DtTm, cboEnotitaID, cboSubCategoryID, cboTestID, Info, EstSeconds, EduObjectType, EduObjectLevel)
                            ret = True
                        Else
                            ErrorMessage = "SessionRecordEduObjectStart7. Δεν ήταν δυνατό να διαγραφούν τα εκπαιδευτικά αντικείμενα."
                        End If
                    Else
                        ErrorMessage = "SessionRecordEduObjectStart6. " & ErrorMessage
                    End If
                    '=================================================================================================
                End If
            Else
                ' The session flag is checked before any branch, so nothing in cEduObjects changes
                ' outside a session.
                ErrorMessage = "SessionRecordEduObjectStart7. Ο χρήστης δεν βρίσκεται μέσα σε Session, δεν είναι δυνατό τώρα να καταγραφεί κάποιο εκπαιδευτικό αντικείμενο."
            End If
            '=============================================================================
            ImmediateExit = Not ret

            If ImmediateExit Then
            End If
            '````````````````````````````````````````````````````````
            If ProduceDebugInfo Then
                oWord.Selection.TypeText(Date.Now & " | SessionRecordEduObjectStart - End")
                oWord.Selection.TypeParagraph()
                oWord.Selection.TypeText(" > StudenInSession = " & StudentInSession)
                oWord.Selection.TypeParagraph()
                oWord.Selection.TypeText(" > StudentIsLoggedIn = " & StudentIsLoggedIn)
                oWord.Selection.TypeParagraph()
                oWord.Selection.TypeText(" > StTotalHoursReachedInSession = " & StTotalHoursReachedInSession)
                oWord.Selection.TypeParagraph()
                oWord.Selection.TypeText(" > ImmediateExit (Not SessionRecordEduObjectStart) = " & ImmediateExit)
                oWord.Selection.TypeParagraph()
                oWord.Selection.TypeText("--------------------")
                oWord.Selection.TypeParagraph()
            End If
            '``````````````````````````````````````````````````````````
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Removes entries from the end of cEduObjects to step back up the path. A list too short for
    ''' last or last_two is left as it is, yet the call still counts as a success. Any other enum
    ''' value, or a failed usage password check, returns False.
    ''' </summary>
    Private Function SessionDeleteCurrentEduObject(ByVal WhichEduObjects As EduObjectsToDelete) As Boolean
        Dim ret As Boolean = False

        If IsUsagePasswordOk() = True Then
            If WhichEduObjects = EduObjectsToDelete.all Then
                ' Clearing all entries always succeeds, even on an empty list.
                cEduObjects.Clear()
                ret = True
            ElseIf WhichEduObjects = EduObjectsToDelete.last Then
                If cEduObjects.Count >= 1 Then
                    cEduObjects.RemoveAt(cEduObjects.Count - 1)
                End If
                ret = True
            ElseIf WhichEduObjects = EduObjectsToDelete.last_two Then
                If cEduObjects.Count >= 2 Then
                    ' Removes the two highest indexes; with Count 5, the entries at indexes 3 and
                    ' 4 are removed.
                    cEduObjects.RemoveRange(cEduObjects.Count - 2, 2)
                End If
                ret = True
            End If
        End If

        Return ret
    End Function


End Class
