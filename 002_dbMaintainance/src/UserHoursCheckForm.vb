' Collects the options for a check of students' recorded hours and passes each choice straight to
' a dbMaintainance object. It then starts the check and watches for its end on a background
' thread. The Load handler builds dbMaintainance from the connection values the constructor
' stored, and every option handler and the polling thread work through that one instance. Radio
' buttons, check boxes and numeric boxes turn UI state into SetPref calls. Start passes the chosen
' scope to StartUserHoursCheck and, if it succeeds, launches CheckEndSub. CheckEndSub polls
' IsCheckFinished and restores the Start/Stop buttons through SetEnabled, which marshals the
' change back to the UI thread.
Imports System.Threading

<System.Runtime.InteropServices.ComVisible(False)> Partial Public Class UserHoursCheckForm
    ''' <summary>
    ''' Created in the Load handler, not the constructor, so it is Nothing until the form loads.
    ''' Every preference handler, StartCheck, StopCheck and CheckEndSub dereference it.
    ''' </summary>
    Dim dbm As dbMaintainance
    ''' <summary>
    ''' Holds the polling thread from the latest successful start. Each start creates a new thread
    ''' and overwrites this reference.
    ''' </summary>
    Private CheckEndThread As Thread
    ''' <summary>
    ''' These three connection values are only stored here and handed to the dbMaintainance
    ''' constructor in the Load handler.
    ''' </summary>
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    ''' <summary>
    ''' Besides storing the connection values, this is the only place StartCheck is connected to its
    ''' handler, because StartCheck_Click has no Handles clause. Adding one as well would run the
    ''' start logic twice per click.
    ''' </summary>
    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords

        AddHandler StartCheck.Click, AddressOf StartCheck_Click
    End Sub

    ''' <summary>
    ''' Has the same signature as SetEnabled, so SetEnabled can wrap itself in this delegate and
    ''' call itself again on the UI thread.
    ''' </summary>
    Delegate Sub SetEnabledCallback(ByVal myControl As Object, ByVal enabled As Boolean)

    ''' <summary>
    ''' myControl is typed Object, so InvokeRequired and Enabled are resolved late-bound at run
    ''' time. When called from the worker thread, the first pass goes through Me.Invoke, which
    ''' blocks until the UI thread runs the same method again. On that second pass InvokeRequired is
    ''' False and the Else branch sets Enabled.
    ''' </summary>
    Private Sub SetEnabled(ByVal myControl As Object, ByVal enabled As Boolean)
        If myControl.InvokeRequired Then
            Dim d As New SetEnabledCallback(AddressOf SetEnabled)
            Me.Invoke(d, New Object() {myControl, enabled})
        Else
            myControl.Enabled = enabled

        End If
    End Sub

    ''' <summary>
    ''' Runs on CheckEndThread, not the UI thread. It waits 2 seconds before the first poll and then
    ''' checks once per second, so the end is noticed about 2 to 3 seconds at the earliest after the
    ''' check finishes. It then re-enables Start, disables Stop through the marshalling helper and
    ''' shows a completion message from this thread.
    ''' </summary>
    Private Sub CheckEndSub()
        Thread.Sleep(2000)
        ' The loop has no timeout; the thread ends only when dbm reports the check finished.
        While (dbm.IsCheckFinished() = False)
            Thread.Sleep(1000)
        End While
        SetEnabled(StartCheck, True)
        SetEnabled(StopCheck, False)
        MsgBox("Ο έλεγχος έφτασε στο τέλος του.", MsgBoxStyle.Information)
    End Sub


    ''' <summary>
    ''' Each call builds a separate balloon ToolTip for one control, so every control gets its own
    ''' title and timing. The captions passed in use ChrW(13) to break the help text into lines.
    ''' </summary>
    Public Sub CreateAndConnectToolTip(ByVal Title As String, ByVal Caption As String, _
                                       ByVal myControl As Windows.Forms.Control)
        Dim ToolTip1 As New ToolTip

        With ToolTip1
            .ToolTipTitle = Title
            .UseFading = True
            .UseAnimation = True
            .IsBalloon = True
            .ShowAlways = True
            ' 30000 ms keeps the long help text up for 30 seconds. The tip appears 500 ms after
            ' hovering, and 100 ms when the pointer moves on to another control.
            .AutoPopDelay = 30000 'X seconds to display ToolTip
            .InitialDelay = 500
            .ReshowDelay = 100
            .IsBalloon = True
            .SetToolTip(myControl, Caption)
        End With
    End Sub

    ''' <summary>
    ''' Creates the shared dbMaintainance instance, with an empty first argument and the stored
    ''' connection values, before anything else. Handlers that fire after load can then rely on dbm,
    ''' and the rest of the method only attaches help tooltips to the option controls.
    ''' </summary>
    Private Sub TestForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load
        ' Initialize class
        dbm = New dbMaintainance("", mySQLServerHost, mySQLUsers, mySQLUsersPasswords)

        '''    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''    '''''''''''''''''''''''    Update Options
        '''    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        CreateAndConnectToolTip("Τι σημαίνει", "Αφού γίνει ο υπολογισμός των ωρών εκπαίδευσης από τα sessions του μαθητή " & ChrW(13) & "αν οι ώρες που θα υπολογιστούν είναι διαφορετικές από τις ώρες που υπάρχουν ήδη" & ChrW(13) & "τότε οι ώρες του μαθητή θα ενημερωθούν.", UpdateAll)
        CreateAndConnectToolTip("Τι σημαίνει", "Αφού γίνει ο υπολογισμός των ωρών εκπαίδευσης από τα sessions του μαθητή " & ChrW(13) & "αν η διαφορά ανάμεσα στις ώρες που θα υπολογιστούν και στις ώρες που υπάρχουν ήδη" & ChrW(13) & "είναι μεγαλύτερη από την τιμή που δίνεται τότε θα ερωτηθείτε αν θέλετε να γίνει ενημέρωση " & ChrW(13) & "σε κάθε άλλη περίπτωση θα γίνει ενημέρωση χωρίς να ερωτηθείτε.", AskIfBigger)
        CreateAndConnectToolTip("Τι σημαίνει", "Αφού γίνει ο υπολογισμός των ωρών εκπαίδευσης από τα sessions του μαθητή " & ChrW(13) & "θα ενημερωθείτε για τις ώρες που υπολογίστηκαν και τις ώρες που υπήρχαν και θα " & ChrW(13) & "ερωτηθείτε αν θέλετε να γίνει η ενημέρωση. Αυτό θα γίνεται για όλους τους μαθητές", AskEveryTime)
        CreateAndConnectToolTip("Τι σημαίνει", "Αφού γίνει ο υπολογισμός των ωρών εκπαίδευσης από τα sessions του μαθητή " & ChrW(13) & "αν η διαφορά ανάμεσα στις ώρες που θα υπολογιστούν και στις ώρες που υπάρχουν ήδη" & ChrW(13) & "είναι μικρότερη από την τιμή που δίνεται τότε θα γίνει άμεσα ενημέρωση " & ChrW(13) & "στην αντίθετη περίπτωση δεν θα γίνει ενημέρωση χωρίς να ερωτηθείτε.", UpdateIfSmaller)
        CreateAndConnectToolTip("Τι σημαίνει", "Θα γίνει ο υπολογισμός των ωρών εκπαίδευσης από τα sessions του μαθητή " & ChrW(13) & "και θα παραχθεί η σχετική αναφορά όπως και στις παραπάνω περιπτώσεις αλλά" & ChrW(13) & "δεν θα γίνει καμία ενημέρωση στις ώρες του μαθητή.", DoNotUpdate)

        '''    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''    '''''''''''''''''''''''    Έλεγχος
        '''    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        CreateAndConnectToolTip("Τι σημαίνει", "Θα γίνει έλεγχος σ' όλους τους μαθητές που ανήκουν " & ChrW(13) & "στο κέντρο με ID αυτό που έχετε εισάγει δίπλα " & ChrW(13) & "και με τις επιλογές που έχετε κάνει.", KentroUsernamesCheck)
        CreateAndConnectToolTip("Τι σημαίνει", "Θα γίνει έλεγχος μόνο στον μαθητή με username αυτό που δίνεται δίπλα " & ChrW(13) & "και με τις επιλογές που έχετε κάνει.", SingleUsernameCheck)

        '''    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''    '''''''''''''''''''''''    Έλεγχος Sessions
        '''    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        CreateAndConnectToolTip("Τι σημαίνει", "Για τα sessions που δεν θα γίνει υπολογισμός των ωρών τους από τα εκπαιδευτικά αντικείμενα" & ChrW(13) & _
                                "λαμβάνω ως τελικό χρόνο το πεδίο TotalHours θεωρώντας ότι είναι σωστό." & _
                                ChrW(13) & "Για τα sessions που γίνεται υπολογισμός τότε λαμβάνω ως χρόνο αυτόν που υπολογίστηκε μόνο αν " & _
                                ChrW(13) & "α) οι ώρες που υπολόγισα είναι περισσότερες από τις TotalHours" & _
                                ChrW(13) & "ή β) έστω και ένα από τα VisitStart, VisitEnd είναι διαφορετικά από αυτά που ήρθαν από τα εκπαιδευτικά αντικείμενα" & _
                                ChrW(13) & "ή γ) η διαφορά ανάμεσα στις ώρες που υπολόγισα και στις TotalHours είναι μεγαλύτερη από 1" & _
                                ChrW(13) & "ή δ) οι TotalHours είναι αρνητικές οπότε και πρέπει να διορθωθεί έτσι κι αλλιώς", SessionsOptions)

        CreateAndConnectToolTip("Τι σημαίνει", "Σε κάθε μαθητή θα γίνει έλεγχος του κάθε Session μέσα από τα καταγεγραμμένα εκπαιδευτικά αντικείμενα." & ChrW(13) & _
                                "Αν πρόκειται για Session που παράχθηκε από την τεχνολογία Global Monitor τότε ο χρόνος του Session θα " & ChrW(13) & _
                                "υπολογιστεί ως το χρονικό διάστημα από την έναρξη του πρώτου εκπαιδευτικού αντικειμένου μέχρι " & ChrW(13) & _
                                "την λήξη του τελευταίου εκπαιδευτικού αντικειμένου." & _
                                ChrW(13) & "Αν πρόκειται για Session που παράχθηκε από την παλαιότερη τεχνολογία τότε ο χρόνος θα υπολογιστεί από " & ChrW(13) & _
                                "τους χρόνους εκκίνησης και τέλους του ίδιου του Session (VisitStart / VisitEnd)." & ChrW(13) & _
                                "Για τις περιπτώσεις που γίνεται ενημέρωση δες την βοήθεια του 'Πως θα γίνει ο έλεγχος κάθε Session'", _
                                CheckAllSessions)
        CreateAndConnectToolTip("Τι σημαίνει", "Σε κάθε μαθητή θα γίνει έλεγχος του κάθε Session μέσα από τα καταγεγραμμένα εκπαιδευτικά αντικείμενα, " & ChrW(13) & _
                                "μόνο για τα Sessions που έχουν καταγραφεί ότι δεν ολοκληρώθηκαν σωστά. Για τα υπόλοιπα ο χρόνος που είναι " & ChrW(13) & _
                                "ήδη υπολογισμένος θα εκληφθεί ως σωστός και δεν θα υπολογιστεί εκ νέου." & ChrW(13) & _
                                "Για το πως γίνεται ο υπολογισμός μέσα από τα εκπαιδευτικά αντικείμενα δες την βοήθεια του " & ChrW(13) & _
                                "'να ελεγχθούν όλα τα Sessions' ενώ για τις περιπτώσεις που γίνεται ενημέρωση " & ChrW(13) & _
                                "δες την βοήθεια του 'Πως θα γίνει ο έλεγχος κάθε Session'", CheckUnSuccessfullSessions)

        CreateAndConnectToolTip("Τι σημαίνει", "Πριν ξεκινήσει ο υπολογισμός των ωρών θα εκτελέσει κατάλληλα ερωτήματα ώστε να ενημερωθούν " & ChrW(13) & _
                                "τα sessions εκείνα που δεν πρέπει να συμπεριληφθούν στον υπολογισμό είτε γιατί δεν έχουν " & ChrW(13) & _
                                "εκπαιδευτικά αντικείμενα, είτε γιατί οι ώρες που είναι αποθηκευμένες είναι πολλές και " & ChrW(13) & _
                                "το πιο πιθανό είναι ότι πρόκειται για sessions λήψης του εκπαιδευτικού υλικού " & ChrW(13) & _
                                "είτε γιατί είναι πιθανό οι ώρες εκεί να είναι καταγεγραμμένες λάθος. Όλα αυτά γίνονται " & ChrW(13) & _
                                "μόνο για sessions που έχουν καταγραφεί με τον παλιό τρόπο και όχι με την Global Monitor", SetExcludedSessions)

        CreateAndConnectToolTip("Τι σημαίνει", "Για κάθε session θα εμφανίζεται το ID, οι ώρες που ήταν αποθηκευμένες πριν την επεξεργασία " & ChrW(13) & _
                                "και οι ώρες που υπολογίστηκαν μετά την επεξεργασία. Επίσης θα υπάρχει σήμανση για το αν " & ChrW(13) & _
                                "αυτό το session περιλαμβάνεται στον υπολογισμό των ωρών (πράσινο check) αν δεν περιλαμβάνεται " & ChrW(13) & _
                                "αλλά οι ώρες του είναι μηδέν (μικρό κόκκινο x) ή αν δεν περιλαμβάνεται αλλά οι ώρες του δεν είναι μηδέν " & ChrW(13) & _
                                "(μεγάλο κόκκινο x).", SimpleSessionAnalysis)
        CreateAndConnectToolTip("Τι σημαίνει", "Εμφανίζεται ότι στην αναλυτική αναφορά αλλά όχι για όλα τα Sessions " & ChrW(13) & _
                                "παρά μόνο γι' αυτά που έχουν εξαιρεθεί από τον υπολογισμό των ωρών " & ChrW(13) & _
                                "του μαθητή. Τα υπόλοιπα εμφανίζονται με συνοπτική αναφορά.", DetailedSessionAnalysisOnlyForExcluded)
        CreateAndConnectToolTip("Τι σημαίνει", "Εμφανίζεται ότι και στην συνοπτική ανάλυση και επιπλέον " & ChrW(13) & _
                                "η ημερομηνία/ώρα έναρξης και λήξης αν πρόκειται για εγγραφή με την " & ChrW(13) & _
                                "τεχνολογία GlobalMonitor ή παλιά και αν πρόκειται για παλιά " & ChrW(13) & _
                                "εμφανίζονται τα eduObjects και eduTotalHours (στην GlobalMonitor" & ChrW(13) & _
                                "δεν ενημερώνονται αυτά τα πεδία και γι' αυτό είναι πάντα μηδέν).", DetailedSessionAnalysis)
        CreateAndConnectToolTip("Τι σημαίνει", "Αν έχει επιλεγεί να εμφανίζονται στις αναφορές και τα sessions ή/και τα εκπαιδευτικά αντικείμενα " & ChrW(13) & _
                                "τότε αν αυτή η επιλογή είναι ενεργοποιημένη δεν θα εμφανίζει τα sessions ή/και τα εκπαιδευτικά αντικείμενα " & ChrW(13) & _
                                "για τους μαθητές που οι αποθηκευμένες και υπολογισμένες ώρες ήταν ίδιες. ", DoNotReportSessionsAndLessonsIfHoursSame)

        CreateAndConnectToolTip("Τι σημαίνει", "Ανεξάρτητα από την επιλογή που έγινε πιο πάνω αν οι ώρες που θα προκύψουν είναι λιγότερες από τις ώρες " & ChrW(13) & _
                                "που ο μαθητής είχε ήδη αποθηκευμένες τότε δεν γίνεται ενημέρωση σε καμία περίπτωση ακόμα κι αν η διαφορά" & ChrW(13) & _
                                "τους είναι πολύ μεγάλη.", DoNotUpdateIfHoursLess)

    End Sub

    ''' <summary>
    ''' Editing the numeric box also selects its radio button. If the button was not already
    ''' selected, that raises UpdateIfSmaller_CheckedChanged, which sets the same option. This
    ''' handler then sets the option and difference directly so they are also updated when the
    ''' button was already selected and no CheckedChanged fires. Example: typing 3 gives
    ''' UpdateIfDifferenceSmaller with a difference of 3.
    ''' </summary>
    Private Sub SmallerThan_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SmallerThan.ValueChanged
        UpdateIfSmaller.Checked = True
        dbm.SetPrefUserHoursUpdate(dbMaintainance.UserHoursUpdateOptions.UpdateIfDifferenceSmaller)
        dbm.SetPrefUserHoursDiff(SmallerThan.Value)
    End Sub

    ''' <summary>
    ''' Mirrors SmallerThan_ValueChanged for the ask-if-bigger option: the box value becomes the
    ''' difference and the option is forced to AskIfDifferrenceBigger.
    ''' </summary>
    Private Sub BiggerThan_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BiggerThan.ValueChanged
        AskIfBigger.Checked = True
        dbm.SetPrefUserHoursUpdate(dbMaintainance.UserHoursUpdateOptions.AskIfDifferrenceBigger)
        dbm.SetPrefUserHoursDiff(BiggerThan.Value)
    End Sub

    ''' <summary>
    ''' Radio buttons raise CheckedChanged both when selected and when cleared. Acting only on
    ''' Checked = True keeps the button being cleared from overwriting the option just chosen.
    ''' </summary>
    Private Sub UpdateAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateAll.CheckedChanged
        If UpdateAll.Checked = True Then
            dbm.SetPrefUserHoursUpdate(dbMaintainance.UserHoursUpdateOptions.AllWithoutQuestion)
        End If
    End Sub

    Private Sub AskIfBigger_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AskIfBigger.CheckedChanged
        If AskIfBigger.Checked = True Then
            dbm.SetPrefUserHoursUpdate(dbMaintainance.UserHoursUpdateOptions.AskIfDifferrenceBigger)
            ' One difference value in dbm is shared by the ask-if-bigger and update-if-smaller
            ' options, so switching option reloads it from that option's own box. Example: with
            ' BiggerThan at 5 and SmallerThan at 2, choosing UpdateIfSmaller sets the difference
            ' to 2.
            dbm.SetPrefUserHoursDiff(BiggerThan.Value)
        End If
    End Sub

    Private Sub AskEveryTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AskEveryTime.CheckedChanged
        If AskEveryTime.Checked = True Then
            dbm.SetPrefUserHoursUpdate(dbMaintainance.UserHoursUpdateOptions.AskEveryTime)
        End If
    End Sub

    Private Sub UpdateIfSmaller_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateIfSmaller.CheckedChanged
        If UpdateIfSmaller.Checked = True Then
            dbm.SetPrefUserHoursUpdate(dbMaintainance.UserHoursUpdateOptions.UpdateIfDifferenceSmaller)
            dbm.SetPrefUserHoursDiff(SmallerThan.Value)
        End If
    End Sub

    Private Sub CheckAllSessions_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckAllSessions.CheckedChanged
        If CheckAllSessions.Checked = True Then
            dbm.SetPrefSessionCheck(dbMaintainance.SessionCheckOptions.All)
        End If
    End Sub

    ''' <summary>
    ''' When only unsuccessful sessions are checked, the report that includes educational objects is
    ''' not offered. If it was selected, the selection first moves to usernames and sessions, whose
    ''' handler updates the report option, and only then is the control disabled. This order keeps
    ''' the report option from resting on a disabled choice. Clearing this button, by choosing All,
    ''' enables it again.
    ''' </summary>
    Private Sub CheckUnSuccessfullSessions_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckUnSuccessfullSessions.CheckedChanged
        If CheckUnSuccessfullSessions.Checked = True Then
            dbm.SetPrefSessionCheck(dbMaintainance.SessionCheckOptions.Unsuccessfull)
            If ReportUsernamesSessionsAndEduObjects.Checked Then
                ReportUsernamesAndSessions.Checked = True
            End If
            ReportUsernamesSessionsAndEduObjects.Enabled = False
        Else
            ReportUsernamesSessionsAndEduObjects.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A usernames-only report contains no sessions, so the session analysis controls are disabled
    ''' while it is selected. The other two report handlers enable them again.
    ''' </summary>
    Private Sub ReportOnlyUsernames_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportOnlyUsernames.CheckedChanged
        If ReportOnlyUsernames.Checked = True Then
            SessionAnalysis.Enabled = False
            dbm.SetPrefReportOptions(dbMaintainance.ReportOptions.ShowOnlyUsernames)
        End If
    End Sub

    Private Sub ReportUsernamesAndSessions_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportUsernamesAndSessions.CheckedChanged
        If ReportUsernamesAndSessions.Checked = True Then
            SessionAnalysis.Enabled = True
            dbm.SetPrefReportOptions(dbMaintainance.ReportOptions.ShowUsernamesAndSessions)
        End If
    End Sub

    Private Sub ReportUsernamesSessionsAndEduObjects_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportUsernamesSessionsAndEduObjects.CheckedChanged
        If ReportUsernamesSessionsAndEduObjects.Checked = True Then
            SessionAnalysis.Enabled = True
            dbm.SetPrefReportOptions(dbMaintainance.ReportOptions.ShowUsernamesSessionsAndEduObjects)
        End If
    End Sub

    ''' <summary>
    ''' When the box is cleared, 99999 is passed as the threshold instead of the box value. Red
    ''' marking then applies only to differences beyond that figure.
    ''' </summary>
    Private Sub PrintRedIfDiffBigger_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintRedIfDiffBigger.CheckedChanged
        If PrintRedIfDiffBigger.Checked = True Then
            dbm.SetPrefDiffHoursToPrintRed(DiffHoursToPrintRed.Value)
        Else
            dbm.SetPrefDiffHoursToPrintRed(99999)
        End If
    End Sub

    Private Sub DoNotUpdate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoNotUpdate.CheckedChanged
        dbm.SetPrefUserHoursUpdate(dbMaintainance.UserHoursUpdateOptions.DoNotUpdate)
    End Sub

    ''' <summary>
    ''' Ticking the checkbox raises PrintRedIfDiffBigger_CheckedChanged only if it was unticked. The
    ''' explicit call after it makes sure the new value is forwarded when the box was already
    ''' ticked.
    ''' </summary>
    Private Sub DiffHoursToPrintRed_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DiffHoursToPrintRed.ValueChanged
        PrintRedIfDiffBigger.Checked = True
        dbm.SetPrefDiffHoursToPrintRed(DiffHoursToPrintRed.Value)
    End Sub

    ''' <summary>
    ''' Checkbox options pass Checked directly, so both ticking and clearing reach dbm.
    ''' </summary>
    Private Sub SetExcludedSessions_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetExcludedSessions.CheckedChanged
        dbm.SetPrefUpdateExcludedSessions(SetExcludedSessions.Checked)
    End Sub

    ''' <summary>
    ''' The three session analysis buttons each set their own report level only when selected, for
    ''' the same reason as the other radio handlers.
    ''' </summary>
    Private Sub SimpleSessionAnalysis_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleSessionAnalysis.CheckedChanged
        If SimpleSessionAnalysis.Checked Then
            dbm.SetPrefSessionAnalysisReport(dbMaintainance.SessionAnalysisReport.Simple)
        End If
    End Sub

    Private Sub DetailedSessionAnalysisOnlyForExcluded_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailedSessionAnalysisOnlyForExcluded.CheckedChanged
        If DetailedSessionAnalysisOnlyForExcluded.Checked Then
            dbm.SetPrefSessionAnalysisReport(dbMaintainance.SessionAnalysisReport.DetailedOnlyForExcluded)
        End If
    End Sub

    Private Sub DetailedSessionAnalysis_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailedSessionAnalysis.CheckedChanged
        If DetailedSessionAnalysis.Checked Then
            dbm.SetPrefSessionAnalysisReport(dbMaintainance.SessionAnalysisReport.Detailed)
        End If
    End Sub

    ''' <summary>
    ''' Forwards both states of the checkbox, so clearing it turns the option off again in dbm.
    ''' </summary>
    Private Sub DoNotReportSessionsAndLessonsIfHoursSame_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoNotReportSessionsAndLessonsIfHoursSame.CheckedChanged
        dbm.SetPrefDoNotReportSessionsAndLessonsIfHoursSame(DoNotReportSessionsAndLessonsIfHoursSame.Checked)
    End Sub

    ''' <summary>
    ''' Starts the check for the students chosen in "Να γίνει έλεγχος" and CheckEndSub, which waits
    ''' for its end.
    ''' </summary>
    Private Sub StartCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Each scope argument is the matching text only when its radio button is selected, and an
        ' empty string otherwise; the all-students choice goes as a Boolean. Example: with
        ' SingleUsernameCheck selected and "abc" typed, the call receives ("abc", "", "", False).
        ' A False result leaves the buttons unchanged and shows dbm's error message.
        If dbm.StartUserHoursCheck(If(SingleUsernameCheck.Checked, UserNameToCheck.Text, ""), If(KentroUsernamesCheck.Checked, KodikosKentrouID.Text, ""),
                                   If(CustomSQLStudentsCheck.Checked, StudentsSelectSQLCommand.Text, ""), AllUserNamesCheck.Checked) Then
            ' This runs on the UI thread, so the buttons are set directly here. Only CheckEndSub
            ' needs the SetEnabled marshalling.
            StartCheck.Enabled = False
            StopCheck.Enabled = True
            CheckEndThread = New Thread(AddressOf CheckEndSub)
            CheckEndThread.Start()
        Else
            MsgBox(dbm.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Swaps the buttons right after sending the stop signal, without waiting for the check to end.
    ''' CheckEndSub keeps polling until dbm reports finished, then sets the buttons again and shows
    ''' its message.
    ''' </summary>
    Private Sub StopCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopCheck.Click
        dbm.SendStopCheckSignal()
        StopCheck.Enabled = False
        StartCheck.Enabled = True
    End Sub

    ''' <summary>
    ''' Forwards both states. When ticked, dbm is told to skip any update that would lower a
    ''' student's stored hours, whichever update option is selected.
    ''' </summary>
    Private Sub DoNotUpdateIfHoursLess_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoNotUpdateIfHoursLess.CheckedChanged
        dbm.SetPrefDoNotUpdateIfHoursLess(DoNotUpdateIfHoursLess.Checked)
    End Sub
End Class
