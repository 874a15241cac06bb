' When the student manager form loads, this code attaches a titled tooltip to each action button.
' It then shows or hides the form's buttons, filters and their companion inputs according to
' per-user flags. Every flag is read from the first row of the tblGMUser_SM_Params table in the
' dataset held by myApp.UserLoggedIn, so that table must be filled before the form is shown.
' Controls that belong together, such as a search button and its text box, take their visibility
' from one flag so they appear or disappear as a unit. A final check on cboClientID can leave the
' account-extension button visible but disabled.
Imports MySql.Data.MySqlClient
Imports Microsoft.Office.Interop
Imports frmTools.FormTools
Imports uTools.UserTools

Partial Public Class StudentManagerForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the form's Load event, before the form is first displayed, so the user never sees a
    ''' control that its flag hides.
    ''' </summary>
    Private Sub StudentManagerForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each call pairs a tooltip title and a longer description with one control, and the Greek
        ' help texts are passed to CreateAndConnectToolTip as they stand. Tooltips are attached
        ' before visibility is decided, so a control hidden further down still carries its tooltip
        ' if it is later made visible.
        CreateAndConnectToolTip("Δημιουργία μαθητή", "Δημιουργεί έναν καινούργιο μαθητή.", CreateStudent)
        CreateAndConnectToolTip("Επεξεργασία μαθητή", "Επεξεργασία του μαθητή που είναι ήδη επιλεγμένος (μόνο ένας πρέπει να είναι επιλεγμένος).", EditStudent)
        CreateAndConnectToolTip("Διαγραφή μαθητή", "Διαγράφει τους επιλεγμένους μαθητές (μπορεί να είναι ταυτόχρονα πολλοί επιλεγμένοι. Προσοχή! Αυτή η ενέργεια δεν μπορεί να αναιρεθεί.", DeleteStudent)
        CreateAndConnectToolTip("Μαζική παραγωγή μαθητών", "Δημιουργεί νέους μαθητές ως αντίγραφα του μαθητή που είναι επιλεγμένος.Κάθε αντίγραφο έχει τα δικά του προσωπικά στοιχεία.", MassProduction)
        CreateAndConnectToolTip("Προσαρμοσμένη μαζική παραγωγή μαθητών", "Δημιουργεί νέους μαθητές με τα στοιχεία που θα εισαχθούν στο excel αρχείο που θα ανοίξει. Κάθε λογαριασμός μπορεί να είναι διαφορετικού είδους και διαφορετικού κέντρου.", CustomMassUserProduction)
        CreateAndConnectToolTip("Μαζική επεξεργασία μαθητών", "Επεξεργάζεται συγκεκριμένες ιδιότητες των επιλεγμένων μαθητών και τις θέτει για όλους στην ίδια τιμή.", MassEditStudents)
        CreateAndConnectToolTip("Εκκαθάριση βαθμολογίας", "Διαγράφει όλα τα δεδομένα που έχουν καταγραφεί όσον αφορά την βαθμολογία του μαθητή και ελευθερώνει τις ασκήσεις που έχουν κλειδωθεί επειδή βαθμολογήθηκαν (για το flex).", CleanupGrades)
        CreateAndConnectToolTip("Οδηγίες εγκατάστασης προς τον μαθητή", "Εμφανίζει τις οδηγίες εγκατάστασης μαζί με τους κωδικούς των μαθητών που είναι επιλεγμένοι. Εμφανίζεται ένα ξεχωριστό έγγραφο οδηγιών για κάθε επιλεγμένο μαθητή. Εκτυπώστε τα έγγραφα αυτά ή στείλτε τα στους μαθητές σας μέσω email ώστενα κάνουν την εγκατάσταση της πλατφόρμας στο σπίτι τους.", StudentInstructionsPDF)
        CreateAndConnectToolTip("Μαζική ψηφιακή υπογραφή μαθητών", "Συμπληρώνει την ψηφιακή υπογραφή για όλους τους επιλεγμένους μαθητές.", MassUserSign)
        CreateAndConnectToolTip("Βαθμολόγηση ασκήσεων (μόνο για το flex English)", "Εμφανίζονται όλες οι δραστηριότητες που ολοκλήρωσε ο επιλεγμένος μαθητής και χρειάζεται να βαθμολογηθούν χειροκίνητα από τον καθηγητή. Όταν μια δραστηριότητα βαθμολογηθεί τότε δεν εμφανίζεται ξανά εδώ.", CorrectTasks)
        CreateAndConnectToolTip("Εμφάνιση συνγκεντρωτικής και αναλυτική βαθμολογίας (μόνο για το flex English)", "Εμφανίζεται η βαθμολογία του μαθητή τόσο συγκεντρωτικά όσο και αναλυτικά για κάθε μια δραστηριότητα και ερώτηση. Από εδώ μπορείτε να ελέγξετε αν ο μαθητής δούλεψε τις δραστηριότητες που του αναθέσατε και τι σκορ πήρε.", GradesBook)
        CreateAndConnectToolTip("Έκθεση εκπαιδευτικής πορείας", "Εμφανίζονται όλα τα sessions του μαθητή και τι ακριβώς έκανε σε κάθε session. Από εδώ μπορείτε να δείτε πότε χρησιμοποίησε την πλατφόρμα τι έκανε σε κάθε χρήση και πόσο χρόνο αφιέρωσε στα διάφορα εκπαιδευτικά αντικείμενα.", StudentReport)
        CreateAndConnectToolTip("Συγκεντρωτική έκθεση", "Παράγει έγγραφο για κάθε επιλεγμένο μαθητή με τις συγκεντρωτικές ώρες που χρησιμοποίησε την πλατφόρμα και τις ώρες που αφιέρωσε σε κάθε ενότητα ξεχωριστά.", UserUsageReportBtn)
        CreateAndConnectToolTip("Εξαγωγή σε Excel", "Παράγει ένα Excel αρχείο με τα δεδομένα των μαθητών που είναι επιλεγμένοι. Θα πρέπει να έχετε εγκατεστημένη μια έκδοση του Excel από το 2007 και πάνω για να λειτουργήσει αυτή η δυνατότητα.", ExportStudents)
        CreateAndConnectToolTip("Αναζήτηση μαθητών", "Εμφανίζει μια λίστα με τους μαθητές που σε κάποιο πεδίο τους περιέχουν το κείμενο που έχετε εισάγει δίπλα.", StudentsMatching)
        CreateAndConnectToolTip("Όλοι οι μαθητές", "Εμφανίζει όλους τους μαθητές του φροντιστηρίου σας χωρίς περιορισμούς.", AllStudents)
        ' vbNewLine joins the two sentences, so this tooltip's description shows on two lines.
        CreateAndConnectToolTip("Πρόσφατοι μαθητές", "Εμφανίζει όλους τους μαθητές που δημιουργήθηκαν μέσα στις τελευταίες μέρες." & vbNewLine & "Χρήσιμο εργαλείο για να βρίσκετε άμεσα τους μαθητές της τελευταίας παραγγελίας σας.", StudentsLastCreated)
        CreateAndConnectToolTip("Ασυνεπείς μαθητές", "Εμφανίζει μια λίστα με τους μαθητές που αυτή τη στιγμή έχουν πρόσβαση στην πλατφόρμα (δηλαδή δεν έχει λήξει ο λογαριασμός τους ούτε τους έχουν τελειώσει οι ώρες) αλλά έχουν να μπουν στην πλατφόρμα τόσες μέρες όσο το νούμερο που ορίζεται δίπλα.", StudentsInActive)
        CreateAndConnectToolTip("Ενεργοί μαθητές", "Εμφανίζει μια λίστα με τους μαθητές που αυτή τη στιγμή έχουν πρόσβαση στην πλατφόρμα (δηλαδή δεν έχει λήξει ο λογαριασμός τους ούτε τους έχουν τελειώσει οι ώρες) και έχουν χρησιμοποιήσει την πλατφόρμα μέσα στις τελευταίες Χ μέρες όπου Χ το νούμερο που ορίζεται δίπλα.", StudentsActive)
        CreateAndConnectToolTip("Mαθητές online", "Εμφανίζει μια λίστα με τους μαθητές που αυτή τη στιγμή χρησιμοποιούν την πλατφόρμα.", StudentsOnline)

        ' The account-management buttons form a separate group of tooltips, and
        ' UserExtendAccount's enabled state is adjusted again at the end of this method.
        CreateAndConnectToolTip("Ανανέωση λογαριασμού μαθητή", "Ξεκινάει την διαδικασία ανανέωσης ενός ή περισσοτέρων λογαριασμών μαθητών που έχουν λήξει. Πρέπει να έχετε επιλέξει τους μαθητές και όλοι οι λογαριασμοί να έχουν λήξει.", UserExtendAccount)
        CreateAndConnectToolTip("Τροποποίηση λογαριασμού μαθητή", "Τροποποιεί το είδος του λογαριασμού του μαθητή. Για την ώρα λειτουργεί μόνο για τους flex Cert μαθητές ώστε να μπορώ να τους αλλάζω από Ευπαθείς σε κανονικούς ή να αλλάζω το target. Μελλοντικά ίσως επεκταθεί και για αλλαγές άλλου τύπου π.χ. από Βασικό σε Προχωρημένο.", UserModifyAccount)
        CreateAndConnectToolTip("Αποσύνδεση λογαριασμού μαθητή", "Αποσυνδέει τον μαθητή ώστε να μπορεί να γίνει χρήση του λογαριασμού του άμεσα σε άλλον υπολογιστή.", UserDisconnect)
        CreateAndConnectToolTip("Πάγωμα λογαριασμού μαθητή", "Παγώνει τον λογαριασμό ώστε να διατηρηθούν οι μέρες και ώρες του και να συνεχίσουν μέχρι να ξεπαγωθεί.", UserFreeze)
        CreateAndConnectToolTip("Ξεπάγωμα λογαριασμού μαθητή", "Ξεπαγώνει τον λογαριασμό ώστε να μπορεί να χρησιμοποιηθεί ξανά με τις μέρες και ώρες που είχε όταν παγώθηκε.", UserUnFreeze)

        ' Each flag is read as row 0 and the column by name, then converted with CType. A missing
        ' table raises a NullReferenceException, an empty table raises an index error, and a
        ' DBNull or unconvertible value raises an InvalidCastException. Any of these stops the
        ' Load handler partway, with the earlier controls already set.
        Kentro.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("StudentsOfCenterVisible"), Boolean)
        ' KentroLabel and StudentsOfKentro copy Kentro's result instead of reading the flag again,
        ' so all three always share one visibility.
        KentroLabel.Visible = Kentro.Visible
        StudentsOfKentro.Visible = Kentro.Visible

        ' The same pattern applies here: the username box, its label and the search button all
        ' follow UsernameSearchVisible together.
        UsernameFilter.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("UsernameSearchVisible"), Boolean)
        UsernameSearchLabel.Visible = UsernameFilter.Visible
        StudentsMatching.Visible = UsernameFilter.Visible

        ' AllStudents has no companion input, so it follows its own flag alone.
        AllStudents.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("AllStudentsVisible"), Boolean)

        ' Each days-limit input follows its list button, because that button's tooltip refers to
        ' the number entered beside it.
        StudentsInActive.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("AbsentStudentsVisible"), Boolean)
        InActiveDaysLimit.Visible = StudentsInActive.Visible

        StudentsActive.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("ActiveStudentsVisible"), Boolean)
        ActiveDaysLimit.Visible = StudentsActive.Visible

        ' StudentsOnline and FrozenUsers each follow their own flag with no companion control, and
        ' FrozenUsers gets no tooltip in this method.
        StudentsOnline.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("OnlineStudentsVisible"), Boolean)
        FrozenUsers.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("FrozenUsersVisible"), Boolean)

        ' From here on, each action button reads its own column. Column names must match the table
        ' exactly, including spellings such as StudentInstrutionsPDFVisible used for the PDF
        ' button.
        CreateStudent.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("CreateStudentVisible"), Boolean)
        EditStudent.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("EditStudentVisible"), Boolean)
        StudentReport.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("SimpleStudentReportVisible"), Boolean)
        ' StudentSessionReport is driven by a different flag from StudentReport and receives no
        ' tooltip here.
        StudentSessionReport.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("StudentSessionReportVisible"), Boolean)
        DeleteStudent.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("DeleteStudentVisible"), Boolean)
        UserUsageReportBtn.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("GeneralStudentReportVisible"), Boolean)

        ExportStudents.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("ExportToExcelVisible"), Boolean)

        MassProduction.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("MassUserProductionVisible"), Boolean)
        CustomMassUserProduction.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("CustomMassUserProductionVisible"), Boolean)
        MassEditStudents.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("MassUserEditVisible"), Boolean)
        CleanupGrades.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("CleanupGradesVisible"), Boolean)
        StudentInstructionsPDF.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("StudentInstrutionsPDFVisible"), Boolean)
        MassUserSign.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("MassStudentSignVisible"), Boolean)
        CorrectTasks.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("CorrectTasksVisible"), Boolean)
        GradesBook.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("GradesBookVisible"), Boolean)
        ' TeacherAssign has its visibility set here but no tooltip.
        TeacherAssign.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("TeacherAssignVisible"), Boolean)
        StudentsLastCreated.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("StudentsLastCreatedVisible"), Boolean)
        ' LastCreatedDaysLimit reads the StudentsLastCreatedVisible column a second time instead
        ' of copying StudentsLastCreated.Visible, which gives the same value.
        LastCreatedDaysLimit.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("StudentsLastCreatedVisible"), Boolean)
        UserExtendAccount.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("UserExtendAccountVisible"), Boolean)
        UserModifyAccount.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("UserModifyAccountVisible"), Boolean)
        UserDisconnect.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("UserDisconnectVisible"), Boolean)
        UserFreeze.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("UserFreezeVisible"), Boolean)
        UserUnFreeze.Visible = CType(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("UserUnfreezeVisible"), Boolean)

        ' This step can only disable the button. When cboClientID equals -1, the extend button is
        ' turned off; otherwise its Enabled state is left as it was. For example, with
        ' UserExtendAccountVisible True and cboClientID -1, the button is shown but greyed out.
        If Me.cboClientID = -1 Then
            UserExtendAccount.Enabled = False
        End If

    End Sub

End Class
