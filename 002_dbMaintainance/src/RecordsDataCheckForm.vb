''' <summary>
''' Runs a set of data-consistency checks against the lessons database through one dbMaintainance
''' instance, and shows one count per check on the form, coloured red when the count passes that
''' check's threshold. The constructor stores the server host and login settings. The Load handler
''' then builds the dbMaintainance object from them and attaches an explanatory balloon tooltip to
''' each result label. StartCheck runs every check in a fixed order on the UI thread, passing each
''' check its own form-level DataTable field. Each details button shows that same field in a modal
''' GridDisplayForm, and queries first only when the field is still Nothing. Any negative query
''' result is reported with the dbMaintainance error text.
''' </summary>
Public Class RecordsDataCheckForm

    'Αντικείμενο που θα περιέχει όλους τους ελέγχους που τρέχουν εδώ
    Private dbm_mylessons As dbMaintainance
    ''' <summary>
    ''' Each DataTable field is handed to its matching dbMaintainance query and later shown by that
    ''' check's details button. The grids therefore reflect the last query that ran for the field,
    ''' either from StartCheck or from a details click, not live data. The StudentsWithHoursDiff
    ''' table is the exception, because its button queries again on every click.
    ''' </summary>
    Private StudentsExceededMaxHoursDT As DataTable
    Private StudentsTotalHoursInvalid As DataTable
    Private SessionsInvalidVisitStartEnd As DataTable
    Private SessionsInvalidTotalHours As DataTable
    Private SessionsInvalidTotalHoursTotalSecondsDiff As DataTable
    Private LessonsWithoutSessions As DataTable
    Private LessonsInvalidStartEndDateTime As DataTable
    Private LessonsInvalidTotalSeconds As DataTable
    Private LessonsZeroTotalSeconds As DataTable
    Private LessonsWithOutEnotita As DataTable
    Private LessonsWithOutSubCategory As DataTable
    ''' <summary>
    ''' This one table is shared by both hours-difference counts in StartCheck and by its details
    ''' button. The second StartCheck query overwrites the result of the first, so after a full run
    ''' it holds the rows found after the recalculation.
    ''' </summary>
    Private StudentsWithHoursDiff As DataTable
    Private KentraWithStudentsStillWorkingOldPlatform As DataTable
    Private StudentsStillWorkingOldPlatform As DataTable
    Private StudentsWithTotalHoursWithoutVisits As DataTable
    Private KentraWithStudentsStillWorkingOnNortevelGr As DataTable
    Private StudentsStillWorkingOnNortevelGr As DataTable
    Private OldProductsLog As DataTable

    ''' <summary>
    ''' These connection settings are kept on the form. Load reads them to build dbMaintainance, and
    ''' StudentHoursCheck_Button passes them on to UserHoursCheckForm. They must hold their final
    ''' values before the form loads, which the constructor ensures.
    ''' </summary>
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String


    ''' <summary>
    ''' InitializeComponent runs first so that the designer controls exist before anything else
    ''' touches them. The constructor only stores the settings and opens no connection. The
    ''' dbMaintainance object is created later, in Load, from these stored values.
    ''' </summary>
    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)
        InitializeComponent()

        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
    End Sub

    ''' <summary>
    ''' Runs every check one after another in a fixed order, and after each one writes ": n" into
    ''' that check's label. A failing check does not stop the run: its message box is shown, its
    ''' label keeps its previous text and colour, and the next check still executes. The
    ''' hours-difference pair is the only place where order matters, because a recalculation sits
    ''' between its two queries.
    ''' </summary>
    Private Sub StartCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartCheck.Click

        ' The button is disabled and its caption changed for the length of the run, so that the
        ' messages pumped by DoEvents cannot start a second, overlapping run. Only this button is
        ' disabled, so the details buttons still respond while checks are in progress.
        StartCheck.Enabled = False
        StartCheck.Text = "Περιμένετε .."

        'κάνω τους ελέγχους και ενημερώνω τις σφκέτες
        Dim intReturnStatus As Integer

        'Students exceeded max hours
        intReturnStatus = dbm_mylessons.GetStudentsExceededMaxHours(StudentsExceededMaxHoursDT)
        ' Each query returns a negative number on failure and otherwise the number of rows it
        ' found. For example, a return of 3 gives ": 3" in red, 0 gives ": 0" in black, and -1
        ' shows the error message and leaves the label untouched.
        If intReturnStatus > -1 Then
            stExceededMaxHours_Label.Text = ": " & intReturnStatus
            If intReturnStatus > 0 Then
                stExceededMaxHours_Label.ForeColor = Color.Red
            Else
                stExceededMaxHours_Label.ForeColor = Color.Black
            End If
        Else
            MsgBox(dbm_mylessons.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
        ' All queries run on the UI thread. DoEvents lets the label just updated repaint before
        ' the next, possibly slow, query starts. Without it the form would look frozen and show
        ' every count only when the whole run ends.
        Application.DoEvents()

        'Students invalid total Hours
        intReturnStatus = dbm_mylessons.GetStudentsTotalHoursInvalid(StudentsTotalHoursInvalid)
        ' Same return convention and red-above-zero rule as the first check. Only the query, its
        ' table field and its label change, and each later block repeats this shape.
        If intReturnStatus > -1 Then
            stTotalHoursInvalid_Label.Text = ": " & intReturnStatus
            If intReturnStatus > 0 Then
                stTotalHoursInvalid_Label.ForeColor = Color.Red
            Else
                stTotalHoursInvalid_Label.ForeColor = Color.Black
            End If
        Else
            MsgBox(dbm_mylessons.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
        Application.DoEvents()

        'Students with TotalHours but without any visits in tblVisits
        intReturnStatus = dbm_mylessons.GetStudentsWithTotalHoursWithoutVisits(StudentsWithTotalHoursWithoutVisits)
        If intReturnStatus > -1 Then
            StudentsWithTotalHoursWithoutVisits_Label.Text = ": " & intReturnStatus
            If intReturnStatus > 0 Then
                StudentsWithTotalHoursWithoutVisits_Label.ForeColor = Color.Red
            Else
                StudentsWithTotalHoursWithoutVisits_Label.ForeColor = Color.Black
            End If
        Else
            MsgBox(dbm_mylessons.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
        Application.DoEvents()

        'Sessions invalid VisitStart End
        intReturnStatus = dbm_mylessons.GetSessionsInvalidVisitStartEnd(SessionsInvalidVisitStartEnd)
        ' From here on the checks move from student totals to session rows. They still follow the
        ' same pattern and each uses its own table field.
        If intReturnStatus > -1 Then
            SessionsInvalidVisitStartEnd_Label.Text = ": " & intReturnStatus
            If intReturnStatus > 0 Then
                SessionsInvalidVisitStartEnd_Label.ForeColor = Color.Red
            Else
                SessionsInvalidVisitStartEnd_Label.ForeColor = Color.Black
            End If
        Else
            MsgBox(dbm_mylessons.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
        Application.DoEvents()

        'Sessions invalid total hours
        intReturnStatus = dbm_mylessons.GetSessionsInvalidTotalHours(SessionsInvalidTotalHours)
        If intReturnStatus > -1 Then
            SessionsInvalidTotalHours_Label.Text = ": " & intReturnStatus
            If intReturnStatus > 0 Then
                SessionsInvalidTotalHours_Label.ForeColor = Color.Red
            Else
                SessionsInvalidTotalHours_Label.ForeColor = Color.Black
            End If
        Else
            MsgBox(dbm_mylessons.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
        Application.DoEvents()

        'Sessions invalid Total hours Total seconds difference
        intReturnStatus = dbm_mylessons.GetSessionsInvalidTotalHoursTotalSecondsDiff(SessionsInvalidTotalHoursTotalSecondsDiff)
        If intReturnStatus > -1 Then
            SessionsInvalidTotalHoursTotalSecondsDiff_Label.Text = ": " & intReturnStatus
            If intReturnStatus > 0 Then
                SessionsInvalidTotalHoursTotalSecondsDiff_Label.ForeColor = Color.Red
            Else
                SessionsInvalidTotalHoursTotalSecondsDiff_Label.ForeColor = Color.Black
            End If
        Else
            MsgBox(dbm_mylessons.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
        Application.DoEvents()

        'Lessons without visit (Session)
        intReturnStatus = dbm_mylessons.GetLessonsWithoutSessions(LessonsWithoutSessions)
        If intReturnStatus > -1 Then
            LessonsWithoutSessions_Label.Text = ": " & intReturnStatus
            If intReturnStatus > 0 Then
                LessonsWithoutSessions_Label.ForeColor = Color.Red
            Else
                LessonsWithoutSessions_Label.ForeColor = Color.Black
            End If
        Else
            MsgBox(dbm_mylessons.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
        Application.DoEvents()

        'Lessons with invalid start end DateTime combinatino
        intReturnStatus = dbm_mylessons.GetLessonsInvalidStartEndDateTime(LessonsInvalidStartEndDateTime)
        If intReturnStatus > -1 Then
            LessonsInvalidStartEndDateTime_Label.Text = ": " & intReturnStatus
            If intReturnStatus > 0 Then
                LessonsInvalidStartEndDateTime_Label.ForeColor = Color.Red
            Else
                LessonsInvalidStartEndDateTime_Label.ForeColor = Color.Black
            End If
        Else
            MsgBox(dbm_mylessons.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
        Application.DoEvents()

        'Lessons with invalid TotalSeconds
        intReturnStatus = dbm_mylessons.GetLessonsInvalidTotalSeconds(LessonsInvalidTotalSeconds)
        If intReturnStatus > -1 Then
            LessonsInvalidTotalSeconds_Label.Text = ": " & intReturnStatus
            If intReturnStatus > 0 Then
                LessonsInvalidTotalSeconds_Label.ForeColor = Color.Red
            Else
                LessonsInvalidTotalSeconds_Label.ForeColor = Color.Black
            End If
        Else
            MsgBox(dbm_mylessons.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
        Application.DoEvents()

        'Lessons with zero TotalSeconds
        intReturnStatus = dbm_mylessons.GetLessonsZeroTotalSeconds(LessonsZeroTotalSeconds)
        ' This check uses a looser threshold: the label turns red only above 50, so a small number
        ' of such lessons is tolerated. For example, 50 stays black and 51 turns red.
        If intReturnStatus > -1 Then
            LessonsZeroTotalSeconds_Label.Text = ": " & intReturnStatus
            If intReturnStatus > 50 Then
                LessonsZeroTotalSeconds_Label.ForeColor = Color.Red
            Else
                LessonsZeroTotalSeconds_Label.ForeColor = Color.Black
            End If
        Else
            MsgBox(dbm_mylessons.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
        Application.DoEvents()

        'Λεσόνς χωρίς ενότητα
        intReturnStatus = dbm_mylessons.GetLessonsWithOutEnotita(LessonsWithOutEnotita)
        ' The Enotita and SubCategory checks that follow keep the strict rule, where any count
        ' above zero is shown in red.
        If intReturnStatus > -1 Then
            LessonsWithOutEnotita_Label.Text = ": " & intReturnStatus
            If intReturnStatus > 0 Then
                LessonsWithOutEnotita_Label.ForeColor = Color.Red
            Else
                LessonsWithOutEnotita_Label.ForeColor = Color.Black
            End If
        Else
            MsgBox(dbm_mylessons.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
        Application.DoEvents()

        'Λεσόνς χωρίς Subcategory
        intReturnStatus = dbm_mylessons.GetLessonsWithOutSubCategory(LessonsWithOutSubCategory)
        If intReturnStatus > -1 Then
            LessonsWithOutSubCategory_Label.Text = ": " & intReturnStatus
            If intReturnStatus > 0 Then
                LessonsWithOutSubCategory_Label.ForeColor = Color.Red
            Else
                LessonsWithOutSubCategory_Label.ForeColor = Color.Black
            End If
        Else
            MsgBox(dbm_mylessons.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
        Application.DoEvents()

        'Συγκρίνω το TotalHours με το TotalHoursCalc και βρίσκω τους μαθητές στους οποίους
        'υπάρχουν προβλήματα.
        'Στην αρχή βρίσκω μόνο τους μαθητές με διαφορά
        intReturnStatus = dbm_mylessons.GetStudentsWithHoursDiff(StudentsWithHoursDiff)
        ' This is the first hours-difference count, taken before the stored calculated hours are
        ' refreshed, so it is written to the Before label. It turns red only above 100. For
        ' example, 100 stays black and 101 is red.
        If intReturnStatus > -1 Then
            StudentsWithHoursDiffBefore_Label.Text = ": " & intReturnStatus
            If intReturnStatus > 100 Then
                StudentsWithHoursDiffBefore_Label.ForeColor = Color.Red
            Else
                StudentsWithHoursDiffBefore_Label.ForeColor = Color.Black
            End If
        Else
            MsgBox(dbm_mylessons.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
        Application.DoEvents()

        'Στην συνέχεια κάνω τον υπολογισμό σ όλους τους μαθητές
        dbm_mylessons.UpdateStudentsWithHoursDiffTotalHoursCalc()

        'Επιστρέφομαι τους μαθητές που τώρα έχουν διαφορες
        intReturnStatus = dbm_mylessons.GetStudentsWithHoursDiff(StudentsWithHoursDiff)
        ' This query repeats the first one after UpdateStudentsWithHoursDiffTotalHoursCalc has
        ' run, and its result goes to the After label. Moving the update call, or dropping it,
        ' would make the two counts compare the same data. This call also replaces the
        ' StudentsWithHoursDiff table filled just above.
        If intReturnStatus > -1 Then
            StudentsWithHoursDiffAfter_Label.Text = ": " & intReturnStatus
            ' The After count uses the same threshold of 100 as the Before count. A result of 120
            ' is shown in red, and 40 in black.
            If intReturnStatus > 100 Then
                StudentsWithHoursDiffAfter_Label.ForeColor = Color.Red
            Else
                StudentsWithHoursDiffAfter_Label.ForeColor = Color.Black
            End If
        Else
            MsgBox(dbm_mylessons.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
        Application.DoEvents()

        'Έλεγχος αριθμού κέντρων που έχουν μαθητές που συνεχίζουν να δουλεύουν με τις παλιές άδειες
        intReturnStatus = dbm_mylessons.GetKentraWithStudentsStillWorkingOldPlatform(KentraWithStudentsStillWorkingOldPlatform)
        ' These two checks count centres and then individual students for the same condition. Both
        ' use the red-above-zero rule, and each keeps its own table for its own details button.
        If intReturnStatus > -1 Then
            KentraWithStudentsStillWorkingOldPlatform_Label.Text = ": " & intReturnStatus
            If intReturnStatus > 0 Then
                KentraWithStudentsStillWorkingOldPlatform_Label.ForeColor = Color.Red
            Else
                KentraWithStudentsStillWorkingOldPlatform_Label.ForeColor = Color.Black
            End If
        Else
            MsgBox(dbm_mylessons.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
        Application.DoEvents()

        'Έλεγχος αριθμού μαθητών που ακόμα δουλεύουν με παλιές άδειες
        intReturnStatus = dbm_mylessons.GetStudentsStillWorkingOldPlatform(StudentsStillWorkingOldPlatform)
        If intReturnStatus > -1 Then
            StudentsStillWorkingOldPlatform_Label.Text = ": " & intReturnStatus
            If intReturnStatus > 0 Then
                StudentsStillWorkingOldPlatform_Label.ForeColor = Color.Red
            Else
                StudentsStillWorkingOldPlatform_Label.ForeColor = Color.Black
            End If
        Else
            MsgBox(dbm_mylessons.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
        Application.DoEvents()

        ' The button is enabled again and given back its normal caption only after the last check,
        ' so another full run can be started.
        StartCheck.Enabled = True
        StartCheck.Text = "Έλεγχος Όλων"

    End Sub
    ''' <summary>
    ''' Builds one balloon tooltip for a single control, using the given title and caption text.
    ''' Every call creates a fresh ToolTip, so each control gets its own component and title rather
    ''' than sharing one instance.
    ''' </summary>
    Sub CreateAndConnectToolTip(ByVal Title As String, ByVal Caption As String, ByVal myControl As Control)
        Dim myToolTip As New ToolTip
        With myToolTip
            .ToolTipTitle = Title
            .UseFading = True
            .UseAnimation = True
            .IsBalloon = True
            ' ShowAlways lets the tooltip appear even when the form is not the active window, for
            ' example while a GridDisplayForm opened by this form is also on screen.
            .ShowAlways = True
            ' AutoPopDelay is in milliseconds. 30000 keeps a long multi-line explanation visible
            ' for half a minute, InitialDelay opens it after 500 ms, and ReshowDelay controls how
            ' quickly it reappears when the pointer moves between controls.
            .AutoPopDelay = 30000 ' 30 seconds 
            .InitialDelay = 500 ' .5 second max before popup
            .ReshowDelay = 100
            .IsBalloon = True
            ' SetToolTip binds the caption to the control. The Chr(13) characters that callers
            ' place inside the captions become line breaks in the balloon.
            .SetToolTip(myControl, Caption)
        End With
    End Sub

    ''' <summary>
    ''' Creates the data-access object and attaches the explanatory tooltips. Every check and every
    ''' details button calls through dbm_mylessons, so this handler must have run before any button
    ''' can work. Normal form loading guarantees that order.
    ''' </summary>
    Private Sub RecordsDataCheckForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The object is created here rather than in the constructor, and it reads the host and
        ' login settings that the constructor stored. It is the single instance whose
        ' GetErrorMessage supplies the text for every error box on this form.
        dbm_mylessons = New dbMaintainance("", mySQLServerHost, mySQLUsers, mySQLUsersPasswords)

        'Ανοίγω σύνδεση με τον server στην πλατφόρμα nortevel.gr για να βρω επιχειρησιακά στοιχεία
        Dim nortevel As New sTools.mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.nortevelGr, False)

        Dim strErrorMessage As String = ""

        'Βάζω ένα tooltip το οποίο περιέχει μια ανάλυση του τι σημαίνει κάθε ένα από τα στοιχεία
        CreateAndConnectToolTip("Τι σημαίνει", "Ο αριθμός των μαθητών που οι συνολικές ώρες που έχουν καταγραφεί (TotalHours) είναι " & Chr(13) & _
                                               "περισσότερες από τις ώρες που είχαν το δικαίωμα να παρακολουθήσουν (MaxHoursLimit). " & Chr(13) & _
                                               "Στην εμφάνιση των εγγραφών το πεδίο HoursToGo (που είναι πάντα αρνητικό) " & Chr(13) & _
                                               "δίνει τον αριθμό των ωρών που ο μαθητής χρησιμοποίησε την πλατφόρμα περισσότερο " & Chr(13) & _
                                               "απ' όσο είχε το δικαίωμα. Επειδή για να σταματήσει η πρόσβαση σ' έναν μαθητή θα πρέπει " & Chr(13) & _
                                               "να ξεπεράσει τις ώρες όσοι μαθητές τελειώνουν θα εμφανίζονταν εδώ γιατί θα έχουν αρνητικό " & Chr(13) & _
                                               "HoursToGo. Γι' αυτό εμφανίζω μόνο όσους έχουν HoursToGo < -0.084 (5 λεπτά) γιατί με την" & Chr(13) & _
                                               "τεχνολογία Global Monitor δεν θα πρέπει να μπορούν να καταγράψουν περισσότερο." & Chr(13) & _
                                               "Για να αποκλείσω παλιά usernames τα οποία είχαν ξεπεράσει το όριο και τώρα πλέον" & Chr(13) & _
                                               "δεν χρησιμοποιούνται στην λίστα εμφανίζονται μόνο μαθητές που η τελευταία τους επίσκεψη" & Chr(13) & _
                                               "είναι μετά την 28/8/2012. Έτσι ο έλεγχος γίνεται μόνο για μαθητές που φαίνονται ενεργοί" & Chr(13) & _
                                               "και συνεπώς χρησιμοποιούν τη νέα τεχνολογία." & Chr(13) & _
                                               "Όταν έφτιαξα το εργαλείο στην λίστα με τους παλιούς μαθητές που είχαν περισσότερες ώρες" & Chr(13) & _
                                               "ήταν 58 usernames (9/9/2012).", LabelText_stExceededMaxHours)

        ' Each tooltip call pairs a caption with the label text control it explains. The bounds
        ' written in a caption, such as hours below zero or above a limit, describe the rule
        ' behind that count. If a check's query changes, its caption should change with it.
        CreateAndConnectToolTip("Τι σημαίνει", "Ο αριθμός των μαθητών που οι συνολικές ώρες που έχουν καταγραφεί (TotalHours) είναι " & Chr(13) & _
                                               "είτε αρνητικές είτε περισσότερες από 500 κάτι που είναι αφύσικο σε κάθε περίπτωση. " & Chr(13) & _
                                               "Γι' αυτούς τους μαθητές πρέπει να γίνει έλεγχος ώστε να διαπιστωθεί ο λόγος που έφτασαν εκεί.", LabelText_stTotalHoursInvalid)

        CreateAndConnectToolTip("Τι σημαίνει", "Οι μαθητές που δεν έχουν καμία εγγραφή στον tblVisits δεν είναι δυνατό" & Chr(13) & _
                                               "να έχουν TotalHours > 0 αφού οι ώρες τους θα πρέπει να αυξάνουν μόνο όταν" & Chr(13) & _
                                               "γίνονται Visits. Επειδή όμως μπορεί να προκύψει κάτι τέτοιο από κάποιο σφάλμα" & Chr(13) & _
                                               "ή από κάποιον συγχρονισμό σε παλιό Server Manager ή από άλλη αιτία εδώ κάνω" & Chr(13) & _
                                               "τον έλεγχο ώστε αν προκύψει να το ψάξω.", LabelText_StudentsWithTotalHoursWithoutVisits)

        CreateAndConnectToolTip("Τι σημαίνει", "Ο αριθμός των Sessions που ένα από τα πεδία (ή και τα δύο) VisitStart, VisitEnd " & Chr(13) & _
                                               "είναι πιο παλιό από την 18/8/2012 (ημερομηνία έναρξης της τεχνολογίας GlobalMonitor) " & Chr(13) & _
                                               "ή πιο καινούργιο από την αυριανή ημερομηνία (συνεπώς έχει μελλοντική ημερομηνία που είναί σφάλμα)", LabelText_SessionsInvalidVisitStartEnd)

        CreateAndConnectToolTip("Τι σημαίνει", "Ο αριθμός των Sessions που οι συνολικές ώρες που έχουν καταγραφεί γι' αυτό (TotalHours)" & Chr(13) & _
                                               "είναι αρνητικές ή περισσότερες από 20. Σ' αυτή την περίπτωση πρέπει να ελεγχθούν αυτές οι " & Chr(13) & _
                                               "εγγραφές αν έχουν προέλθει από έγκυρα δεδομένα.", LabelText_SessionsInvalidTotalHours)

        ' This caption describes comparing TotalHours multiplied by 3600, after rounding, with
        ' TotalSeconds. For example, 1.5 hours should equal 5400 seconds, and any other value is
        ' counted.
        CreateAndConnectToolTip("Τι σημαίνει", "Ο αριθμός των Sessions που αν πολλαπλασιάσω το TotalHours επί 3600 και στρογγυλοποιήσω " & Chr(13) & _
                                               "το αποτέλεσμα αυτό ΔΕΝ θα είναι ακριβώς ίδιο με το TotalSeconds. Από εδώ μπορώ να βρω " & Chr(13) & _
                                               "εγγραφές που περιέχουν το ένα από τα δύο πεδία ή και τα δύο λάθος.", LabelText_SessionsInvalidTotalHoursTotalSecondsDiff)

        CreateAndConnectToolTip("Τι σημαίνει", "Ο αριθμός των εκπαιδευτικών αντικειμένων των οποίων το cboVisitID δεν αντιστοιχεί " & Chr(13) & _
                                               "σε καμία εγγραφή στον tblVisits. Αυτό μπορεί να συνέβει είτε γιατί η αντίστοιχη εγγραφή " & Chr(13) & _
                                               "στον tblVisits έχει διαγραφεί είτε γιατί το cboVisitID που περιέχεται είναι εντελώς εσφαλμένο.", LabelText_LessonsWithoutSessions)

        CreateAndConnectToolTip("Τι σημαίνει", "Ο αριθμός των εκπαιδευτικών αντικειμένων που ένα από τα πεδία (ή και τα δύο) StartDateTime, EndDateTime " & Chr(13) & _
                                               "είναι πιο παλιό από την 18/8/2012 (ημερομηνία έναρξης της τεχνολογίας GlobalMonitor) " & Chr(13) & _
                                               "ή πιο καινούργιο από την αυριανή ημερομηνία (συνεπώς έχει μελλοντική ημερομηνία που είναι σφάλμα).", LabelText_LessonsInvalidStartEndDateTime)

        CreateAndConnectToolTip("Τι σημαίνει", "Ο αριθμός των εκπαιδευτικών αντικειμένων που ο συνολικός χρόνος παραμονής (TotalSeconds) είναι " & Chr(13) & _
                                               "είτε αρνητικός είτε μεγαλύτερος από 36000 δευτερόλεπτα (10 ώρες). Οι αρνητικές τιμές σίγουρα είναι σφάλμα " & Chr(13) & _
                                               "ενώ οι τιμές που είναι μεγαλύτερες από 36000 θα πρέπει να ελεγχθούν.", LabelText_LessonsInvalidTotalSeconds)

        CreateAndConnectToolTip("Τι σημαίνει", "Ο αριθμός των εκπαιδευτικών αντικειμένων που ο συνολικός χρόνος παραμονής (TotalSeconds) είναι ακριβώς 0 (μηδέν) " & Chr(13) & _
                                               "και δημιουργήθηκαν μέσα στην εβδομάδα που πέρασε. Οι εγγραφές αυτές προέρχονται από το ότι η πλατφόρμα δεν μπόρεσε " & Chr(13) & _
                                               "να κλείσει σωστά και τερματίστηκε απροσδόκητα από κάποιο σφάλμα. Αν ο αριθμός αύτών των εγγραφών γίνει μεγάλος." & Chr(13) & _
                                               "τότε προκύπτουν πολλά σφάλματα και πρέπει να εξετάσω τι μπορεί να τα προκαλεί. Επίσης να εξετάσω αν τα σφάλματα " & Chr(13) & _
                                               "προέρχονται από συγκεκριμένα κέντρα ή όχι.", LabelText_LessonsZeroTotalSeconds)
        CreateAndConnectToolTip("Τι σημαίνει", "Ο αριθμός των εκπαιδευτικών αντικειμένων που το πεδίο cboEnotitaID δεν υπάρχει στον tblSMEnotites. " & Chr(13) & _
                                               "Αυτές οι εγγραφές στην πραγματικότητα δεν είναι συνδεδεμένες με καμία εκπαιδευτική ενότητα και πρέπει να " & Chr(13) & _
                                               "εξεταστεί πως ήταν δυνατό να εισαχθούν.", LabelText_LessonsWithOutEnotita)
        CreateAndConnectToolTip("Τι σημαίνει", "Ο αριθμός των εκπαιδευτικών αντικειμένων που το πεδίο cboSubCategoryID δεν υπάρχει στον tblSMSubCategories. " & Chr(13) & _
                                               "Αυτές οι εγγραφές στην πραγματικότητα δεν είναι συνδεδεμένες με καμία εκπαιδευτική υποκατηγορία και πρέπει να " & Chr(13) & _
                                               "εξεταστεί πως ήταν δυνατό να εισαχθούν.", LabelText_LessonsWithOutSubCategory)

        ' Two captions follow for the Before and After labels. They explain why the Before count
        ' is normally above zero while the After count should be zero, apart from students who are
        ' online during the run.
        CreateAndConnectToolTip("Τι σημαίνει", "Ο αριθμός των μαθητών για τους οποίους το πεδίο TotalHours είναι διαφορετικό από το TotalHoursCalc " & Chr(13) & _
                                               "εδώ θα υπάρχει σχεδόν πάντα αριθμός μεγαλύτερος από το μηδέν γιατί όσο οι μαθητές χρησιμοποιούν την πλατφόρμα " & Chr(13) & _
                                               "θα καταγράφονται ώρες και έτσι θα υπάρχει απόκλιση από το TotalHoursCalc που υπολογίζεται όταν πατάω εδώ τον έλεγχο.", LabelText_StudentsWithHoursDiffBefore)

        CreateAndConnectToolTip("Τι σημαίνει", "Ο αριθμός των μαθητών για τους οποίους το πεδίο TotalHours είναι διαφορετικό από το TotalHoursCalc " & Chr(13) & _
                                               "αφού έχει γίνει ο εκ νέου υπολογισμός του TotalHoursCalc. Εδώ ο αριθμός θα πρέπει να είναι μηδέν " & Chr(13) & _
                                               "διαφορετικά θα πρέπει με το κουμπί Εμφάνιση μαθητών με διαφορές να δω τους μαθητές αυτούς." & Chr(13) & _
                                               "Αν οι μαθητές είναι τη στιγμή του ελέγχου online τότε η διαφορά προέκυψε γιατί μέχρι να τελειώσει" & Chr(13) & _
                                               "ο υπολογισμός του TotalHoursCalc η πλατφόρμα άλλαξε το TotalHours και αυτό είναι φυσιολογικό." & Chr(13) & _
                                               "Αν όμως δεν συμβαίνει αυτό θα πρέπει να γίνει μεγαλύτερος έλεγχος ώστε να διαπιστώσω γιατί έχω αυτή την διαφορά", LabelText_StudentsWithHoursDiffAfter)

        ' This caption is attached to the StudentsHoursReCalc control and describes recalculating
        ' only the students that currently show a difference.
        CreateAndConnectToolTip("Τι σημαίνει", "Στους μαθητές το πεδίο TotalHours περιέχει τον αριθμό των ωρών εκπαίδευσης που έχει καταγράψει η πλατφόρμα." & Chr(13) & _
                                               "Για να ελέγξω αν ο αριθμός αυτός είναι σωστός υπολογίζω ξανά τις ώρες εκπαίδευσης και τις αποθηκεύω στο" & Chr(13) & _
                                               "TotalHoursCalc. Έτσι αν οι δύο υπολογισμοί έχουν ακριβώς το ίδιο αποτέλεσμα όλα είναι καλά και ο μαθητής" & Chr(13) & _
                                               "δεν εμφανίζεται να έχει διαφορά." & Chr(13) & _
                                               "Επειδή ο υπολογισμός του TotalHoursCalc γίνεται από εδώ είναι λογικό ότι κάθε φορά που θα κάνω τον έλεγχο" & Chr(13) & _
                                               "κάποιοι μαθητές θα έχουν χρησιμοποιήσει την πλατφόρμα και έτσι το TotalHours θα είναι διαφορετικό από" & Chr(13) & _
                                               "το TotalHoursCalc. Γι' αυτούς τους μαθητές μόνο γίνεται ξανά υπολογισμός του TotalHoursCalc ώστε να " & Chr(13) & _
                                               "ελεγχθεί αν συνεχίζουν οι TotalHours που έχουν καταγραφεί να είναι σωστές.", StudentsHoursReCalc)

        ' This caption goes on the details button for hours differences rather than on a label,
        ' because that button lists the students instead of counting them.
        CreateAndConnectToolTip("Τι σημαίνει", "Εμφανίζει όλους τους μαθητές που το πεδίο TotalHours είναι διαφορετικό από το TotalHoursCalc." & Chr(13) & _
                                               "Οι μαθητές αυτοί δεν είναι υποχρεωτικό ότι έχουν πρόβλημα γιατί αν βρίσκονται online" & Chr(13) & _
                                               "την ώρα που πατάω το κουμπί είναι λογικό να έχουν TotalHours περισσότερες από το TotalHoursCalc" & Chr(13) & _
                                               "ακόμα κι αν το TotalHoursCalc ενημερώθηκε πριν λίγο. Αν όμως δεν είναι online και ο έλεγχος " & Chr(13) & _
                                               "έγινε πριν λίγο τότε πρέπει να διερευνήσω που είναι το πρόβλημα.", StudentsWithHoursDiff_Button)

        CreateAndConnectToolTip("Τι σημαίνει", "Εκτός από τις άδειες Global κυκλοφορούν ακόμα παλιές Home άδειες" & Chr(13) & _
                                               "που έχουν εγκατασταθεί με το DVD. Αυτές οι άδειες συνεχίζουν να" & Chr(13) & _
                                               "καταγράφουν επισκέψεις στην πλατφόρμα και έχει οριστεί ότι θα" & Chr(13) & _
                                               "απενεργοποιηθούν στις 30/9/2012." & Chr(13) & _
                                               "Μέχρι τότε θέλω να έχω εικόνα των κέντρων που έχουν μαθητές που" & Chr(13) & _
                                               "ακόμα χρησιμοποιούν αυτές τις άδειες ώστε να τους ενημερώσω έγκαιρα" & Chr(13) & _
                                               "και να κάνουμε τις μετατροπές.", LabelText_KentraWithStudentsStillWorkingOldPlatform)

        CreateAndConnectToolTip("Τι σημαίνει", "Εδώ ξέρω πόσα συγκεκριμένα usernames ακόμα χρησιμοποιούν" & Chr(13) & _
                                               "παλιές Home άδειες ώστε να είναι ευκολότερο να συνεννοηθώ" & Chr(13) & _
                                               "με τα κέντρα για να τις αντικαταστήσουμε στις 30/9.", LabelText_StudentsStillWorkingOldPlatform)

    End Sub

    ''' <summary>
    ''' Every details handler in this form follows the same lazy pattern. AndAlso short-circuits, so
    ''' a table that is already filled is shown without a query. A table that is still Nothing is
    ''' queried first, and a negative result shows the error and exits. A successful query with zero
    ''' rows still opens an empty grid.
    ''' </summary>
    Private Sub stExceededMaxHours_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stExceededMaxHours_Button.Click

        'Ανοίγω μια φόρμα που θα εμφανίζει αυτές τις εγγραφές
        If StudentsExceededMaxHoursDT Is Nothing AndAlso Not QueryRan(dbm_mylessons.GetStudentsExceededMaxHours(StudentsExceededMaxHoursDT)) Then Exit Sub
        ' ShowDialog is modal: this form waits until the grid window closes. Each click builds a
        ' new GridDisplayForm around the current contents of the table field.
        Dim DisplayForm As New GridDisplayForm(StudentsExceededMaxHoursDT)
        DisplayForm.ShowDialog()

    End Sub

    Private Sub stTotalHoursInvalid_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stTotalHoursInvalid_Button.Click

        'Ανοίγω μια φόρμα που θα εμφανίζει αυτές τις εγγραφές
        If StudentsTotalHoursInvalid Is Nothing AndAlso Not QueryRan(dbm_mylessons.GetStudentsTotalHoursInvalid(StudentsTotalHoursInvalid)) Then Exit Sub
        Dim DisplayForm As New GridDisplayForm(StudentsTotalHoursInvalid)
        DisplayForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Same lazy pattern as above. Rows left by the last StartCheck run are shown without querying
    ''' again, so a stale grid needs a new full check to refresh it.
    ''' </summary>
    Private Sub SessionsInvalidVisitStartEnd_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SessionsInvalidVisitStartEnd_Button.Click

        'Ανοίγω μια φόρμα που θα εμφανίζει αυτές τις εγγραφές
        If SessionsInvalidVisitStartEnd Is Nothing AndAlso Not QueryRan(dbm_mylessons.GetSessionsInvalidVisitStartEnd(SessionsInvalidVisitStartEnd)) Then Exit Sub
        Dim DisplayForm As New GridDisplayForm(SessionsInvalidVisitStartEnd)
        DisplayForm.ShowDialog()

    End Sub

    Private Sub SessionsInvalidTotalHours_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SessionsInvalidTotalHours_Button.Click

        'Ανοίγω μια φόρμα που θα εμφανίζει αυτές τις εγγραφές
        If SessionsInvalidTotalHours Is Nothing AndAlso Not QueryRan(dbm_mylessons.GetSessionsInvalidTotalHours(SessionsInvalidTotalHours)) Then Exit Sub
        Dim DisplayForm As New GridDisplayForm(SessionsInvalidTotalHours)
        DisplayForm.ShowDialog()

    End Sub

    Private Sub SessionsInvalidTotalHoursTotalSecondsDiff_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SessionsInvalidTotalHoursTotalSecondsDiff_Button.Click

        'Ανοίγω μια φόρμα που θα εμφανίζει αυτές τις εγγραφές
        If SessionsInvalidTotalHoursTotalSecondsDiff Is Nothing AndAlso Not QueryRan(dbm_mylessons.GetSessionsInvalidTotalHoursTotalSecondsDiff(SessionsInvalidTotalHoursTotalSecondsDiff)) Then Exit Sub
        Dim DisplayForm As New GridDisplayForm(SessionsInvalidTotalHoursTotalSecondsDiff)
        DisplayForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Same lazy pattern as above, applied to the lessons-without-sessions table.
    ''' </summary>
    Private Sub LessonsWithoutSessions_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LessonsWithoutSessions_Button.Click

        'Ανοίγω μια φόρμα που θα εμφανίζει αυτές τις εγγραφές
        If LessonsWithoutSessions Is Nothing AndAlso Not QueryRan(dbm_mylessons.GetLessonsWithoutSessions(LessonsWithoutSessions)) Then Exit Sub
        Dim DisplayForm As New GridDisplayForm(LessonsWithoutSessions)
        DisplayForm.ShowDialog()

    End Sub

    Private Sub LessonsInvalidStartEndDateTime_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LessonsInvalidStartEndDateTime_Button.Click

        'Ανοίγω μια φόρμα που θα εμφανίζει αυτές τις εγγραφές
        If LessonsInvalidStartEndDateTime Is Nothing AndAlso Not QueryRan(dbm_mylessons.GetLessonsInvalidStartEndDateTime(LessonsInvalidStartEndDateTime)) Then Exit Sub
        Dim DisplayForm As New GridDisplayForm(LessonsInvalidStartEndDateTime)
        DisplayForm.ShowDialog()

    End Sub

    Private Sub LessonsInvalidTotalSeconds_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LessonsInvalidTotalSeconds_Button.Click

        'Ανοίγω μια φόρμα που θα εμφανίζει αυτές τις εγγραφές
        If LessonsInvalidTotalSeconds Is Nothing AndAlso Not QueryRan(dbm_mylessons.GetLessonsInvalidTotalSeconds(LessonsInvalidTotalSeconds)) Then Exit Sub
        Dim DisplayForm As New GridDisplayForm(LessonsInvalidTotalSeconds)
        DisplayForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' The grid shows every row returned, even though the label for this check only turns red above
    ''' 50 rows.
    ''' </summary>
    Private Sub LessonsZeroTotalSeconds_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LessonsZeroTotalSeconds_Button.Click

        'Ανοίγω μια φόρμα που θα εμφανίζει αυτές τις εγγραφές
        If LessonsZeroTotalSeconds Is Nothing AndAlso Not QueryRan(dbm_mylessons.GetLessonsZeroTotalSeconds(LessonsZeroTotalSeconds)) Then Exit Sub
        Dim DisplayForm As New GridDisplayForm(LessonsZeroTotalSeconds)
        DisplayForm.ShowDialog()

    End Sub

    Private Sub LessonsWithOutEnotita_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LessonsWithOutEnotita_Button.Click

        'Ανοίγω μια φόρμα που θα εμφανίζει αυτές τις εγγραφές
        If LessonsWithOutEnotita Is Nothing AndAlso Not QueryRan(dbm_mylessons.GetLessonsWithOutEnotita(LessonsWithOutEnotita)) Then Exit Sub
        Dim DisplayForm As New GridDisplayForm(LessonsWithOutEnotita)
        DisplayForm.ShowDialog()

    End Sub
    ''' <summary>
    ''' Same lazy pattern as above, applied to the lessons-without-SubCategory table.
    ''' </summary>
    Private Sub LessonsWithOutSubCategory_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LessonsWithOutSubCategory_Button.Click

        'Ανοίγω μια φόρμα που θα εμφανίζει αυτές τις εγγραφές
        If LessonsWithOutSubCategory Is Nothing AndAlso Not QueryRan(dbm_mylessons.GetLessonsWithOutSubCategory(LessonsWithOutSubCategory)) Then Exit Sub
        Dim DisplayForm As New GridDisplayForm(LessonsWithOutSubCategory)
        DisplayForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' This handler has no Nothing test, so it queries again on every click and replaces the shared
    ''' table before showing it. The grid therefore reflects current differences rather than the
    ''' state at the end of the last StartCheck run. The handler name differs from the button it
    ''' handles, StudentsWithHoursDiff_Button.
    ''' </summary>
    Private Sub LabelText_StudentsWithHoursDiff_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StudentsWithHoursDiff_Button.Click

        'Ενημερώνω τους μαθητές για τους οποίους υπάρχει διαφορά ανάμεσα στο TotalHours και στο TotalHoursCalc
        'Ανοίγω μια φόρμα που θα εμφανίζει αυτές τις εγγραφές
        If Not QueryRan(dbm_mylessons.GetStudentsWithHoursDiff(StudentsWithHoursDiff)) Then Exit Sub
        Dim DisplayForm As New GridDisplayForm(StudentsWithHoursDiff)
        DisplayForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Same lazy pattern as above, applied to the centres table, which is filled either by
    ''' StartCheck or by the first click here.
    ''' </summary>
    Private Sub KentraWithStudentsStillWorkingOldPlatform_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KentraWithStudentsStillWorkingOldPlatform_Button.Click

        'Ενημερώνω τα κέντρα που έχουν μαθητές που ακόμα χρησιμοποιούν παλιές άδειες και όχι την καινούργια global.
        'Ανοίγω μια φόρμα που θα εμφανίζει αυτά τα κέντρα
        If KentraWithStudentsStillWorkingOldPlatform Is Nothing AndAlso Not QueryRan(dbm_mylessons.GetKentraWithStudentsStillWorkingOldPlatform(KentraWithStudentsStillWorkingOldPlatform)) Then Exit Sub
        Dim DisplayForm As New GridDisplayForm(KentraWithStudentsStillWorkingOldPlatform)
        DisplayForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Same lazy pattern as above, applied to the per-student table that matches the centres check.
    ''' </summary>
    Private Sub StudentsStillWorkingOldPlatform_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StudentsStillWorkingOldPlatform_Button.Click

        'Ανοίγω μια φόρμα που θα εμφανίζει αυτούς τους μαθητές
        If StudentsStillWorkingOldPlatform Is Nothing AndAlso Not QueryRan(dbm_mylessons.GetStudentsStillWorkingOldPlatform(StudentsStillWorkingOldPlatform)) Then Exit Sub
        Dim DisplayForm As New GridDisplayForm(StudentsStillWorkingOldPlatform)
        DisplayForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Opens the separate per-user hours check window, which uses the same connection settings as
    ''' this form.
    ''' </summary>
    Private Sub StudentHoursCheck_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StudentHoursCheck_Button.Click

        ' Show is modeless, so this form stays usable while the new one is open. Each click
        ' creates a new, independent UserHoursCheckForm instance.
        Dim myUserHoursCheckForm As New UserHoursCheckForm(mySQLServerHost, mySQLUsers, mySQLUsersPasswords)
        myUserHoursCheckForm.Show()

    End Sub

    ''' <summary>
    ''' Same lazy pattern as above. This check runs third in StartCheck, but its handler works the
    ''' same no matter when it is clicked.
    ''' </summary>
    Private Sub StudentsWithTotalHoursWithoutVisits_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StudentsWithTotalHoursWithoutVisits_Button.Click

        'Ανοίγω μια φόρμα που θα εμφανίζει αυτές τις εγγραφές
        If StudentsWithTotalHoursWithoutVisits Is Nothing AndAlso Not QueryRan(dbm_mylessons.GetStudentsWithTotalHoursWithoutVisits(StudentsWithTotalHoursWithoutVisits)) Then Exit Sub
        Dim DisplayForm As New GridDisplayForm(StudentsWithTotalHoursWithoutVisits)
        DisplayForm.ShowDialog()

    End Sub

    ' True when a check's query ran; else its error is shown.
    Private Function QueryRan(ByVal Result As Integer) As Boolean
        ' Only a negative result counts as failure and shows the dbMaintainance error text. Zero
        ' means the query ran and found no rows. For example, -1 shows the message and returns
        ' False, while 0 returns True, so the caller still opens an empty grid.
        If Result < 0 Then MsgBox(dbm_mylessons.GetErrorMessage, MsgBoxStyle.Exclamation)
        ' The returned Boolean feeds the caller's Exit Sub decision, so callers never need to
        ' inspect the row count themselves.
        Return Result >= 0
    End Function

End Class
