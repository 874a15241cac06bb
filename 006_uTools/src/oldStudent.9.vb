' Records how long a logged-in student has been training, using time read from an online source
' rather than the local clock. SessionRecordEduObjectUpdate checks that the online time is close
' enough to SessionLastUpdateDT, retrying a few times if it is not. It then passes each loaded edu
' object's elapsed seconds to UpdateEduObject. UpdateVisitRecord closes the visit row with its
' totals and an encrypted signature, and UpdateUserRecord folds the session's seconds into the
' student's stored total hours. All three return a Boolean, report failures through the shared
' ErrorMessage field, and return False at once when IsUsagePasswordOk fails.
Imports sTools


Partial Public Class oldStudent

    ' Variables with session scope

    ' We use this variable to track the number of seconds
    ' that will be used to decide when the eduobjects for
    ' this user need to be updated.

    Private Function SessionRecordEduObjectUpdate(ByRef EduObjectEndDT As Date) As Boolean
        ' THIS IS A SESSION RECORD FUNCTION

        If Not IsUsagePasswordOk() Then
            ' This early exit leaves ErrorMessage untouched, so a caller sees only the False
            ' result.
            Return False
        End If

        ' Gives the result True only when the student is in session and the online time is fresh.
        ' In that case either there are no edu objects, or the update of the last object processed
        ' succeeded. Every failure path leaves False.
        Dim updateEduObjectSuccess As Boolean
        Dim i As Integer
        Dim si As Integer
        Dim cei As eduObjectInfo
        Dim currentSessionTime As Date
        Dim currentOnlineDateTime As Date
        Dim currentSelectionSeconds As Integer
        Dim currentSessionTimeStr As String
        Dim ex As Exception

        ' With ProduceDebugInfo set, the session flags are typed into the Word document behind
        ' oWord at the current selection. They are written again on exit so the two snapshots can
        ' be compared.
        If ProduceDebugInfo Then
            oWord.Selection.TypeText(Date.Now & " | SessionRecordEduObjectUpdate - Start")
            oWord.Selection.TypeParagraph()
            oWord.Selection.TypeText(" > StudenInSession = " & StudentInSession)
            oWord.Selection.TypeParagraph()
            oWord.Selection.TypeText(" > StudentIsLoggedIn = " & StudentIsLoggedIn)
            oWord.Selection.TypeParagraph()
            oWord.Selection.TypeText(" > StTotalHoursReachedInSession = " & StTotalHoursReachedInSession)
            oWord.Selection.TypeParagraph()
            oWord.Selection.TypeText(" > ImmediateExit = " & ImmediateExit)
            oWord.Selection.TypeParagraph()
            oWord.Selection.TypeText("--------------------")
            oWord.Selection.TypeParagraph()
        End If

        updateEduObjectSuccess = False

        If StudentInSession Then
            currentSessionTime = "00:00:00"
            ' The same GetOnlineDateTime arguments are used again for the retry inside the loop
            ' below, so both fetches behave alike.
            currentOnlineDateTime = onDT.GetOnlineDateTime(True, True, 2, SecurityTools.UseOnlyWebPageForDateTime)
            ' A fetched time at or before 1 January 2012 counts as a failed fetch and leads to the
            ' error branch that sets InternetConnectionProblem.
            If currentOnlineDateTime > "1/1/2012" Then
                If cEduObjects.Count > 0 Then
                    ' Εδώ εντοπίζουμε πόσα δευτερόλεπτα εκπαίδευσης πέρασαν 
                    ' από την τελευταία φορά που τσεκάραμε τον time server. 
                    ' Αν αυτός ο αριθμός παραμένει μεγαλύτερος ή ίσος από όριο
                    ' τόσες φορές, τότε σημαίνει ότι υπάρχει
                    ' πρόβλημα με την σύνδεση στο internet. Το όριο αυτό βρίσκεται πολλαπλασιά-
                    ' ζοντας επί 10 τον αριθμό που γράψαμε
                    ' στο αρχείο ρυθμίσεων που ορίζει κάθε πόσο δευτερόλεπτα ανα-
                    ' νεώνονται τα εκπαιδευτικά αντικείμενα του φοιτητή.
                    Dim sd As Integer
                    ' The loop makes at most four checks and sleeps 4 seconds before each refetch.
                    ' For example, with SecondsToAutoUpdate = 30 the limit is 300; a last update
                    ' 120 seconds ago gives sd = 121 and the loop ends on the first pass.
                    si = 1
                    Do
                        sd = DateDiff(DateInterval.Second, _
                                      SessionLastUpdateDT, _
                                      currentOnlineDateTime) + 1
                        ' A negative sd means the fetched time is earlier than
                        ' SessionLastUpdateDT. That is treated like a stale reading and retried.
                        If (sd >= (SecondsToAutoUpdate * 10)) Or (sd < 0) Then
                            System.Threading.Thread.Sleep(4000)
                            currentOnlineDateTime = onDT.GetOnlineDateTime(True, True, 2, SecurityTools.UseOnlyWebPageForDateTime)
                        End If
                        si += 1
                    Loop Until (si > 4) Or (sd < (SecondsToAutoUpdate * 10))
                    If sd < (SecondsToAutoUpdate * 10) Then
                        Try
                            ' The objects are walked from the last index down to 0. Each pass
                            ' overwrites updateEduObjectSuccess, so the final value is the outcome
                            ' for cEduObjects(0).
                            For i = cEduObjects.Count - 1 To 0 Step -1
                                cei = cEduObjects(i)
                                ' The +1 counts both ends, so a start of 10:00:00 and a current
                                ' time of 10:00:09 give 10 seconds.
                                currentSelectionSeconds = DateDiff(DateInterval.Second, _
                                                                   cei.eduObjectStartDT, _
                                                                   currentOnlineDateTime) + 1
                                ' The elapsed seconds as hours, minutes and seconds: 3725 seconds
                                ' gives "01:02:05", and a day or more "1.01:00:00".
                                currentSessionTimeStr = _
                                        TimeSpan.FromSeconds(currentSelectionSeconds).ToString()
                                ' EduObjectEndDT is set whenever any single update succeeds, even
                                ' if a later one fails.
                                If UpdateEduObject(cei.ID, _
                                              currentOnlineDateTime, _
                                              currentSelectionSeconds, _
                                              currentSessionTimeStr, _
                                              cei.Info) Then
                                    EduObjectEndDT = currentOnlineDateTime
                                    updateEduObjectSuccess = True
                                Else
                                    updateEduObjectSuccess = False
                                    If ErrorMessage <> "" Then
                                        ErrorMessage = "SessionRecordEduObjectUpdate1. " & ErrorMessage
                                    End If
                                End If
                            Next
                        Catch ex
                            ' An exception stops the remaining objects. updateEduObjectSuccess
                            ' keeps whatever value the last finished object gave it.
                            ErrorMessage = "SessionRecordEduObjectUpdate (er) : " & ex.Message
                        End Try

                    Else
                        ' Reached when all checks still found the online time too far from, or
                        ' before, the last session update.
                        ErrorMessage = "SessionRecordEduObjectUpdate4. Η online ημερομηνία/ώρα (" & currentOnlineDateTime & ") δεν είναι έγκυρη. " & _
                                "Το πιο πιθανό είναι ότι υπήρξε κάποιο πρόβλημα με τη σύνδεσή σας στο internet."
                        ImmediateExitReason = "Δεν ήταν δυνατό να ληφθεί η ημερομηνία/ώρα από τους time servers. " & _
                                    "Το πιο πιθανό είναι ότι η σύνδεσή σας στο internet είχε κάποιο πρόβλημα. " & _
                                    "Το πρόγραμμα θα τερματιστεί. Αφού σιγουρευτείτε ότι έχετε internet ανοίξτε το πάλι."
                        InternetConnectionProblem = True
                    End If
                Else
                    ' With no edu objects loaded there is nothing to write, so this counts as
                    ' success.
                    updateEduObjectSuccess = True
                End If
            Else
                ErrorMessage = "SessionRecordEduObjectUpdate3. Η online ημερομηνία/ώρα (" & currentOnlineDateTime & ") δεν είναι έγκυρη. " & _
                        "Το πιο πιθανό είναι ότι υπήρξε κάποιο πρόβλημα με τη σύνδεσή σας στο internet."
                ImmediateExitReason = "Δεν ήταν δυνατό να ληφθεί η ημερομηνία/ώρα από τους time servers. " & _
                       "Το πιο πιθανό είναι ότι η σύνδεσή σας στο internet είχε κάποιο πρόβλημα. " & _
                       "Το πρόγραμμα θα τερματιστεί. Αφού σιγουρευτείτε ότι έχετε internet ανοίξτε το πάλι."
                InternetConnectionProblem = True
            End If
        Else
            updateEduObjectSuccess = False
            ErrorMessage = "SessionRecordEduObjectUpdate2. Ο χρήστης δεν βρίσκεται μέσα σε Session, δεν είναι δυνατό να ενημερωθούν τα εκπαιδευτικά αντικείμενα."
        End If

        If ProduceDebugInfo Then
            oWord.Selection.TypeText(Date.Now & " | SessionRecordEduObjectUpdate - End")
            oWord.Selection.TypeParagraph()
            oWord.Selection.TypeText(" > StudenInSession = " & StudentInSession)
            oWord.Selection.TypeParagraph()
            oWord.Selection.TypeText(" > StudentIsLoggedIn = " & StudentIsLoggedIn)
            oWord.Selection.TypeParagraph()
            oWord.Selection.TypeText(" > StTotalHoursReachedInSession = " & StTotalHoursReachedInSession)
            oWord.Selection.TypeParagraph()
            oWord.Selection.TypeText(" > ImmediateExit = " & ImmediateExit)
            oWord.Selection.TypeParagraph()
            oWord.Selection.TypeText(" > SessionRecordEduObjectUpdate = " & updateEduObjectSuccess)
            oWord.Selection.TypeParagraph()
            oWord.Selection.TypeText("--------------------")
            oWord.Selection.TypeParagraph()
        End If

        Return updateEduObjectSuccess

    End Function

    ''' <summary>
    ''' Closes one visit row: it writes the end date and time, the total seconds and hours, the info
    ''' text, the exit flag and a signature. Only when exactly one row changes, and the exit was a
    ''' successful one, is the ActiveUserSession registry value removed.
    ''' </summary>
    Private Function UpdateVisitRecord(ByVal VisitID As Integer, ByVal VisitStart As Date, _
            ByVal VisitEnd As Date, ByVal TotalSeconds As Integer, _
            ByVal VisitInfo As String, Optional ByVal AndSuccessfullExit As Boolean = False) As Boolean
        If Not IsUsagePasswordOk() Then
            Return False
        End If


        Dim VisitSuccess As Boolean
        Dim updateVisit As String
        Dim visitEndStr As String
        Dim sqlParArray As ArrayList
        Dim rowsAffected As Integer
        Dim errMsg As String = ""
        Dim visitStartStr As String
        Dim currentDateTimeHours As Double
        Dim SuccessfullExit As Integer
        Dim visitSignature As String
        Dim Success As Boolean
        Dim RegKey As Microsoft.Win32.RegistryKey

        VisitSuccess = False

        ' VisitStart is used only here, for the signature text. The row's start columns are not
        ' rewritten.
        visitStartStr = VisitStart.ToString("HH:mm:ss")
        visitEndStr = VisitEnd.ToString("HH:mm:ss")
        ' The signed text is "ID start end". For example, visit 57 from 09:15:00 to 10:45:30 gives
        ' "57 09:15:00 10:45:30" before encryption.
        visitSignature = Enc.EncryptString(VisitID & " " & _
                                            visitStartStr & " " & _
                                            visitEndStr, _
                                            Success)
        If Success Then
            ' Hours are rounded to four decimals, so 5430 seconds gives 1.5083.
            currentDateTimeHours = Math.Round(TotalSeconds / 3600, 4)
            If AndSuccessfullExit Then
                ' -1 and 0 are the numeric values VB gives True and False.
                SuccessfullExit = -1
            Else
                SuccessfullExit = 0
            End If
            updateVisit = "UPDATE `" & tblVisits & _
                "` SET `VisitEnd` = @visitend, `EndTime` = @endtime, `TotalSeconds` = @totalseconds, `TotalHours` = @totalhours, `VisitInfo` = @visitinfo, `SuccessfullExit` = @se, `Sign` = @vsign " & _
                "WHERE `ID` = @visitid LIMIT 1"
            sqlParArray = myServer.GetParamArrayList( _
                                  "@visitend", _
                                  onDT.ConvertDateTimeToMySQL(VisitEnd), _
                                  "@endtime", _
                                  visitEndStr, _
                                  "@totalseconds", _
                                  TotalSeconds, _
                                  "@totalhours", _
                                  currentDateTimeHours.ToString.Replace(",", "."), _
                                  "@visitinfo", _
                                  VisitInfo, _
                                  "@vsign", _
                                  visitSignature, _
                                  "@visitid", _
                                  VisitID, _
                                  "@se", _
                                  SuccessfullExit)
            rowsAffected = myServer.ExecuteSqlCommand( _
                       updateVisit, _
                       sqlParArray, _
                       errMsg)
            ' Any count other than exactly one is a failure. An empty errMsg then leaves
            ' ErrorMessage unchanged.
            If rowsAffected = 1 Then
                If AndSuccessfullExit Then
                    ' The registry value is removed only after the database update succeeded. A
                    ' failed update therefore leaves the value in place.
                    RegKey = My.Computer.Registry.CurrentUser.OpenSubKey( _
                        GartaNixMainKey, True)
                    RegKey.DeleteValue("ActiveUserSession")
                    RegKey.Close()
                End If

                VisitSuccess = True
            Else
                ' Αποτυχία εγγραφής του visit
                If errMsg <> "" Then
                    ErrorMessage = "UpdateVisitRecord2. " & errMsg
                End If
            End If
        Else
            ' Αποτυχία κρυπτογράφησης της ψηφιακής υπογραφής
            ' του rec αυτού
            ErrorMessage = "UpdateVisitRecord1. Δεν ήταν δυνατό να κρυπτογραφηθεί η ψηφιακή υπογραφή."
        End If

        Return VisitSuccess

    End Function

    ''' <summary>
    ''' Adds the session's seconds to the student's stored hours and writes the new total, an
    ''' encrypted copy of it, the start and end dates and the day count to the user row. The row
    ''' must match both StID and StKodikosKentrou.
    ''' </summary>
    Private Function UpdateUserRecord() As Boolean
        If Not IsUsagePasswordOk() Then
            Return False
        End If


        Dim LogoffSuccess As Boolean
        Dim sqlText As String
        Dim sqlParArray As ArrayList
        Dim rowsAffected As Integer
        Dim errMsg As String = ""
        Dim usertotalHours As Double
        Dim ID3fieldStr As String
        Dim ID3fieldEncryptionSuccess As Boolean
        Dim EndDate As String
        Dim StartDate As String
        Dim totalDays As Integer

        ' For example, StTotalHours = 12.5 and SessionTotalSeconds = 1800 give 13.0.
        usertotalHours = Math.Round(StTotalHours + _
                                    (SessionTotalSeconds / 3600), 4)
        ' This is set before encryption and the database write, so it holds the new total even if
        ' either fails.
        StTotalHoursReachedInSession = usertotalHours

        ' Dates are sent as dd/MM/yyyy text rather than as MySQL date values.
        StartDate = StStartDate.ToString("dd/MM/yyyy")
        EndDate = SessionLastUpdateDT.ToString("dd/MM/yyyy")

        ID3fieldStr = Enc.EncryptString(usertotalHours.ToString, _
                                        ID3fieldEncryptionSuccess)
        ' The +1 counts both days, so a start on 1 March and a last update on 3 March give 3 days.
        totalDays = DateDiff(DateInterval.Day, _
                               StStartDate, _
                               SessionLastUpdateDT) + 1

        If ID3fieldEncryptionSuccess Then
            ' Τελευταία φορά που σιγουρευόμαστε πως η ώρα που
            ' θα καταχωρηθεί στα στατιστικά είναι αυτή που δείχνει
            ' ο time server πρέπει να βάλουμε εδώ πως η τελευταία
            ' ενημέρωση στην database γίνεται με τις ώρες που έχει
            ' συμπεριλάβει πια και την ώρα της session.
            sqlText = "UPDATE `" & tblUsers & _
                "` SET `TotalHours` = @totalhours, `ID3` = @id3, `EndDate` = @enddate, `StartDate` = @startdate, `TotalDays` = @totaldays " & _
                "WHERE `ID` = @userid AND `cboKodikosKentrou` = @kodikoskentrou LIMIT 1"

            sqlParArray = myServer.GetParamArrayList( _
                                  "@totalhours", _
                                  usertotalHours.ToString.Replace(",", "."), _
                                  "@id3", _
                                  ID3fieldStr, _
                                   "@enddate", _
                                   EndDate, _
                                   "@startdate", _
                                   StartDate, _
                                   "@userid", _
                                   StID, _
                                   "@totaldays", _
                                   totalDays, _
                                   "@kodikoskentrou", _
                                   StKodikosKentrou)
            rowsAffected = myServer.ExecuteSqlCommand( _
                       sqlText, _
                       sqlParArray, _
                       errMsg)

            ' Exactly one matched row counts as success. LogoffSuccess otherwise stays at its
            ' default of False.
            If rowsAffected = 1 Then
                LogoffSuccess = True
            Else
                ' Αποτυχία ενημέρωσης εγγραφής χρήστη
                If errMsg <> "" Then
                    ErrorMessage = "UpdateUserRecord2. " & errMsg
                End If
            End If
        Else
            LogoffSuccess = False
            ErrorMessage = "UpdateUserRecord1. Σφάλμα κατά την κρυπτογράφηση των συνολικών ωρών εκπαίδευσης."
        End If

        Return LogoffSuccess

    End Function

End Class
