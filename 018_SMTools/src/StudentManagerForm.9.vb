' Handlers on the student manager form that act on the rows selected in StudentsGrid, each row
' identified by its RealID cell. Mass signing reads each selected student's tblUsers row and
' writes back encrypted strings built from hours, expiry date and login details. Teacher
' assignment passes the selected RealIDs to a separate form. The recent-students button builds one
' of three queries, chosen by the user's AccessToAllStudents flag and the Kentro box, and hands
' the result to SetStudentGrid. Account extension first runs a query to confirm every selected
' student can be renewed, then opens an order form and refreshes MenuForm's orders if an order was
' placed.
Imports galtaNix

Partial Public Class StudentManagerForm
    Inherits System.Windows.Forms.Form

#Region "Private Variables"
#End Region

#Region "Mass User Sign"
    ''' <summary>
    ''' Signs the selected rows one at a time through SignStudent. The wait cursor stays on across
    ''' the whole loop, including any error boxes SignStudent shows.
    ''' </summary>
    Private Sub MassUserSign_Click(sender As Object, e As EventArgs) Handles MassUserSign.Click
        Me.Cursor = Cursors.WaitCursor
        Dim StudentRealID As Integer

        If Me.StudentsGrid.SelectedRows.Count > 0 Then
            For i As Integer = 0 To Me.StudentsGrid.SelectedRows.Count - 1

                ' The grid must have a column named RealID. CInt converts that cell's value to the
                ' key SignStudent looks up.
                StudentRealID = CInt(Me.StudentsGrid.SelectedRows(i).Cells("RealID").Value)

                SignStudent(StudentRealID)
            Next
        Else
            'Καμία εγγραφή δεν είναι επιλεγμένη
            MsgBox("Δεν επιλέξατε κανένα μαθητή")
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Loads one tblUsers row by RealID, derives the encrypted values and writes them back in a
    ''' single UPDATE. If the lookup returns zero or several rows, nothing is written and no message
    ''' is shown. Only a failed read or an update that does not affect exactly one row produces a
    ''' message box.
    ''' </summary>
    Private Sub SignStudent(ByVal StudentRealID As Integer)
        Dim ErrMessage As String = ""
        Dim Sql As String

        Dim ID2 As String
        Dim ID4 As String
        Dim ID5 As String
        Dim ID6 As String
        Dim Sign As String

        Dim RecsAffected As Integer
        Dim StudentTotalHours As Integer

        Dim StudentPass As String
        Dim StudentExpireDate As Date

        Dim dr As DataRow
        Dim dt As DataTable


        ' A new Encrypt instance with a fixed key is created on each call, and every value below
        ' is encrypted through it.
        Dim myEB As New sTools.Encrypt("00105105400100104<5<:04Z4<51049")

        Sql = "SELECT * FROM tblUsers WHERE `RealID` = " & StudentRealID
        ' GetDataTable signals failure by returning Nothing and filling ErrMessage, which is what
        ' the check below relies on.
        dt = myS.GetDataTable(Sql, myS.GetParamArrayList, ErrMessage)
        'Αποτυχία στην ανάγνωση των στοιχείων του επιλεγμένου μαθητή 
        If dt Is Nothing Then
            MsgBox("SignStudent (RealID = " & StudentRealID & ") : " & ErrMessage, MsgBoxStyle.Exclamation)
        Else
            'Επιτυχής ανάγνωση των στοιχείων του επιλεγμένου μαθητή 
            If dt.Rows.Count = 1 Then
                dr = dt.Rows(0)

                ' A null MaxHours becomes 0, so ID1 and ID5 then both hold the encryption of 0.
                StudentTotalHours = sTools.gDBTools.GetNullableValue(Of Integer)(dr("MaxHours"), 0)
                ' ExpireDate must hold a value CDate can convert; this line throws on a null.
                StudentExpireDate = CDate(dr("ExpireDate"))

                ' The Integer is converted to text before encryption, so 40 hours is encrypted as
                ' "40". ID5 below is built from the same value.
                StudentPass = myEB.EncryptString(StudentTotalHours)

                ' Day and month are always two digits. The "/" in a custom format is replaced by
                ' the current culture's date separator.
                ID2 = myEB.EncryptString(StudentExpireDate.ToString("dd/MM/yyyy"))
                ID5 = myEB.EncryptString(StudentTotalHours)

                ' Each string joins fields with single spaces. Sign holds ID and UserName, ID4
                ' adds Password, and ID6 holds ID, center code, UserName and the literal "Logged
                ' Out".
                Sign = myEB.EncryptString(dr("ID") & " " & dr("UserName"))
                ID4 = myEB.EncryptString(dr("ID") & " " & dr("UserName") & " " & dr("Password"))
                ID6 = myEB.EncryptString(dr("ID") & " " & dr("cboKodikosKentrou") & " " & dr("UserName") & " Logged Out")


                ' Only ID1, ID2, ID4, ID5, ID6 and Sign are set, so ID3 keeps its current value.
                ' StudentPass goes into ID1.
                Sql = "UPDATE tblUsers SET `ID1` = @ID1, `ID2` = @ID2, `ID4` = @ID4, `ID5` = @ID5, `ID6` = @ID6, `Sign` = @Sign WHERE `RealID` = " & StudentRealID

                RecsAffected = myS.ExecuteSqlCommand(Sql, myS.GetParamArrayList("@ID1", StudentPass, "@ID2", ID2, "@ID4", ID4, "@ID5", ID5, "@ID6", ID6, "@Sign", Sign), ErrMessage)


                ' Any count other than 1, including 0 when the update fails, is reported with the
                ' username and ErrMessage.
                If Not RecsAffected = 1 Then
                    MsgBox("SignStudent (RecsAffected = " & RecsAffected & " , Username = " & dr("UserName") & ") : " & ErrMessage, MsgBoxStyle.Exclamation)
                End If

            End If
        End If
    End Sub
#End Region

#Region "Assign Teachers To Students"
    ''' <summary>
    ''' Does nothing when no row is selected. The RealID cell values are added as raw objects,
    ''' without conversion. The form is shown modeless, so changing the grid selection afterwards
    ''' does not change the list already handed over.
    ''' </summary>
    Private Sub TeacherAssign_Click(sender As Object, e As EventArgs) Handles TeacherAssign.Click
        If Me.StudentsGrid.SelectedRows.Count > 0 Then
            Dim SelectedStudentsID As ArrayList

            ' The form gets its own connection settings from myApp rather than sharing myS.
            Dim AssignTeachersForm As New AssignTeachersToStudentsForm(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords)
            SelectedStudentsID = New ArrayList

            For i As Integer = 0 To StudentsGrid.SelectedRows.Count - 1
                SelectedStudentsID.Add(StudentsGrid.SelectedRows(i).Cells("RealID").Value)
            Next
            AssignTeachersForm.StudentsID = SelectedStudentsID
            AssignTeachersForm.Show()
        End If
    End Sub
#End Region

#Region "Students Matchings"
    ''' <summary>
    ''' Lists students whose FirstSyncDate falls within the last LastCreatedDaysLimit days,
    ''' optionally hiding inactive ones. The query is filtered by center, left unfiltered, or
    ''' limited to the user's own student selections, depending on the user's permission.
    ''' </summary>
    Private Sub StudentsLastCreated_Click(sender As Object, e As EventArgs) Handles StudentsLastCreated.Click
        Me.Cursor = Cursors.WaitCursor

        Dim AllUsersDataTable As DataTable = Nothing

        Dim ErrMessage As String = ""
        Dim Sql, SqlNotShow As String

        ' When set, SqlNotShow keeps only students whose expiry date has not passed, who are not
        ' suspended, finished or stopped, and who still have hours left. It ends in "AND ", so it
        ' must always be followed by another condition; left empty, the WHERE clause still reads
        ' correctly.
        SqlNotShow = ""
        If (DoNotShowDisabledStudents.Checked = True) Then
            SqlNotShow = " STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') >= NOW() AND " _
                         & "(not Suspend AND not Finished AND not Stopped) AND " _
                         & "tblUsers.TotalHours < tblUsers.MaxHours AND "
        End If

        'Έλεγχος αν ο χρήστης έχει πρόσβαση να βλέπει όλους τους μαθητές, και όταν ΔΕΝ έχει τότε εμφανίζονται οι δικές του αντιστοιχήσεις
        If myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params")(0)("AccessToAllStudents") Then
            ' Val reads the leading number and Int rounds it down. For example, "2.7" gives 2,
            ' "12abc" gives 12, and non-numeric text gives 0, which passes the check below and
            ' queries center 0.
            Dim MyKentro As Integer = Int(Val(Me.Kentro.Text))
            If Not Me.Kentro.Text = "" AndAlso MyKentro >= 0 Then
                'Αν έχει πληκτρολογήσει κωδικό κέντρου
                Dim AllUsersSql() As String = New String() {
                "SELECT * FROM (SELECT RealID, Name, SurName, Phones, UserName, Password, tblUsers.TotalHours, MaxHours, StudentType, " _
                & "(not Suspend AND not Finished AND not Stopped) as Active, " _
                & "tblVisits.VisitEnd AS LastSession, " _
                & "STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, " _
                & "STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate, " _
                & "DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, " _
                & "DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive, " _
                & "tblUsers.IsFrozen as `Παγωμένος`, " _
                & "tblUsers.FrozenDT as `Ημ Παγώματος`, " _
                & "tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`, " _
                & "tblUsers.ID, tblUsers.cboKodikosKentrou as KentroID, SpecialCategory, StudentClass, OtherInfo, FirstSyncDate as AccountCreated " _
                & "FROM tblUsers LEFT JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits AS v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou)) " _
                & "WHERE FirstSyncDate >= DATE_SUB(CURDATE(), INTERVAL '" & LastCreatedDaysLimit.Value & "' DAY) AND " & SqlNotShow & " tblUsers.cboKodikosKentrou = @cbokk " _
                & "ORDER BY UserName ASC, tblVisits.ID DESC) as mytemptable " _
                & "GROUP BY mytemptable.UserName " _
                & "ORDER BY mytemptable.LastSession DESC" _
                }
                ' The LEFT JOIN keeps only the visit with the highest ID for the same student and
                ' center. LastSession is therefore that visit's VisitEnd, or null if there are no
                ' visits, and DaysInActive counts the days since then. DATE_SUB with a limit of 0
                ' means today only, and 1 means yesterday and today. The outer GROUP BY gives one
                ' row per UserName, ordered by most recent session.
                Sql = String.Concat(AllUsersSql)
                'Execute Sql and set data to Grid
                AllUsersDataTable = Me.myS.GetDataTable(Sql, Me.myS.GetParamArrayList("@cbokk", MyKentro), ErrMessage)


            ElseIf Me.Kentro.Text = "" Then
                'Αν δεν έχει πληκτρολογήσει κωδικό κέντρου
                Dim AllUsersSql() As String = New String() {
                "SELECT * FROM (SELECT tblUsers.cboKodikosKentrou as KentroID, Name, SurName, Phones, UserName, Password, tblUsers.TotalHours, MaxHours, StudentType, " _
                & "(not Suspend AND not Finished AND not Stopped) as Active, " _
                & "tblVisits.VisitEnd AS LastSession, " _
                & "STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, " _
                & "STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate, " _
                & "DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, " _
                & "DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive, " _
                & "StudentClass, " _
                & "tblUsers.IsFrozen as `Παγωμένος`, " _
                & "tblUsers.FrozenDT as `Ημ Παγώματος`, " _
                & "tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`, " _
                & "tblUsers.ID, OtherInfo, RealID, FirstSyncDate as AccountCreated " _
                & "FROM tblUsers LEFT JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits AS v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou)) " _
                & "WHERE " & SqlNotShow & "FirstSyncDate >= DATE_SUB(CURDATE(), INTERVAL '" & LastCreatedDaysLimit.Value & "' DAY) " _
                & "ORDER BY UserName ASC, tblVisits.ID DESC) as mytemptable " _
                & "GROUP BY mytemptable.UserName " _
                & "ORDER BY mytemptable.LastSession DESC" _
                }
                ' No center filter or parameters are used here. KentroID comes first and RealID
                ' near the end, so the column order differs from the center-filtered query.
                Sql = String.Concat(AllUsersSql)
                'Execute Sql and set data to Grid
                AllUsersDataTable = Me.myS.GetDataTable(Sql, Me.myS.GetParamArrayList, ErrMessage)

            Else
                ' Reached only for non-empty text whose value is negative, such as "-3".
                MsgBox("Αυτό που δώσατε ως κωδικό κέντρου είναι άκυρο.", MsgBoxStyle.Exclamation)
            End If
        Else
            ' For users without full access, a student is included if chosen individually, or
            ' through their center, with Selection=1. The student is dropped if excluded
            ' individually or by center with Selection=0, so an exclusion always wins over an
            ' inclusion. UserID is written into the SQL text directly.
            Dim UserID As Integer = CInt(myApp.UserLoggedIn.UserAppRow("ID"))
            Dim AllUsersSql() As String = New String() {
            "SELECT * FROM (SELECT tblUsers.cboKodikosKentrou as KentroID, Name, SurName, Phones, UserName, Password, tblUsers.TotalHours, MaxHours, StudentType," _
            & "(not Suspend AND not Finished AND not Stopped) as Active, " _
            & "tblVisits.VisitEnd AS LastSession, " _
            & "STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y') as BeginDate, " _
            & "STR_TO_DATE(tblUsers.ExpireDate, '%d/%m/%Y') as ExpireDate," _
            & "DATEDIFF(STR_TO_DATE(tblUsers.EndDate, '%d/%m/%Y'), STR_TO_DATE(tblUsers.StartDate, '%d/%m/%Y')) as TotalDays, " _
            & "DATEDIFF(NOW(), tblVisits.VisitEnd) AS DaysInActive, " _
            & "StudentClass, " _
            & "tblUsers.IsFrozen as `Παγωμένος`, " _
            & "tblUsers.FrozenDT as `Ημ Παγώματος`, " _
            & "tblUsers.DaysLeftWhenFrozen as `Μέρες μετά το ξεπάγωμα`, " _
            & "tblUsers.ID, OtherInfo, RealID, FirstSyncDate as AccountCreated " _
            & "FROM tblUsers LEFT JOIN tblVisits ON (tblUsers.ID = tblVisits.cboStudentID AND tblUsers.cboKodikosKentrou = tblVisits.cboKodikosKentrou AND tblVisits.ID = (SELECT MAX(v2.ID) FROM tblVisits AS v2 WHERE v2.cboStudentID = tblUsers.ID AND v2.cboKodikosKentrou = tblUsers.cboKodikosKentrou)) " _
            & "WHERE FirstSyncDate >= DATE_SUB(CURDATE(), INTERVAL '" & LastCreatedDaysLimit.Value & "' DAY) AND " & SqlNotShow _
            & " ((RealID IN (SELECT cboStudentRealID FROM garnero_applications.tblGMUser_SingleStudentsSelect WHERE cboUsersID  = " & UserID & " AND Selection=1) OR RealID IN (SELECT RealID FROM garnero_athina.tblUsers WHERE cboKodikosKentrou IN (SELECT cboCenterCode FROM garnero_applications.tblGMUser_CenterStudentsSelect WHERE cboUsersID = " & UserID & " AND Selection=1))) AND NOT (RealID IN (SELECT cboStudentRealID FROM garnero_applications.tblGMUser_SingleStudentsSelect WHERE cboUsersID = " & UserID & " AND Selection=0) OR RealID IN (SELECT RealID FROM garnero_athina.tblUsers WHERE cboKodikosKentrou IN (SELECT cboCenterCode FROM garnero_applications.tblGMUser_CenterStudentsSelect WHERE  cboUsersID = " & UserID & " AND Selection = 0))))" _
            & " ORDER BY UserName ASC, tblVisits.ID DESC) as mytemptable GROUP BY mytemptable.UserName ORDER BY mytemptable.LastSession DESC" _
            }
            Sql = String.Concat(AllUsersSql)
            'Execute Sql and set data to Grid
            AllUsersDataTable = myS.GetDataTable(Sql, myS.GetParamArrayList, ErrMessage)
        End If

        ' After the invalid-center message the table is still Nothing, so that case also reaches
        ' the error box below, with an empty ErrMessage.
        If AllUsersDataTable IsNot Nothing Then
            'Εγγραφές βρέθηκαν στη ΒΔ οπότε τις κατευθύνουμε να εμφανιστουν στο Grid
            If Me.LastCreatedDaysLimit.Value = 0 Then
                SetStudentGrid(AllUsersDataTable, "Οι μαθητές που δημιουργήθηκαν σήμερα.")
            ElseIf Me.LastCreatedDaysLimit.Value = 1 Then
                SetStudentGrid(AllUsersDataTable, "Οι μαθητές που δημιουργήθηκαν χθες και σήμερα.")
            Else
                SetStudentGrid(AllUsersDataTable, "Οι μαθητές που δημιουργήθηκαν μέσα στις τελευταίες " & Me.LastCreatedDaysLimit.Value & " μέρες και σήμερα.")
            End If
        Else

            MsgBox("StudentsMatching_Click. " & ErrMessage, MsgBoxStyle.OkOnly)
        End If
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "Extend Expired Account"
    ''' <summary>
    ''' Exits silently while no client is set (a negative cboClientID), even before checking the
    ''' selection.
    ''' </summary>
    Private Sub UserExtendAccount_Click(sender As Object, e As EventArgs) Handles UserExtendAccount.Click
        If Me.cboClientID < 0 Then
            Exit Sub
        End If

        If Me.StudentsGrid.SelectedRows.Count > 0 Then
            'Εγγραφή έτοιμη για ανανέωση
            Me.Cursor = Cursors.WaitCursor

            Dim Sql As String
            Dim ExpiredStudentsRealIDs As DataTable
            Dim ChosenStudentsRealIDs As String
            Dim ErrMessage As String
            ErrMessage = ""
            ChosenStudentsRealIDs = ""
            ' Builds a comma list for the IN clause. For example, RealIDs 12 and 7 give "12,7,",
            ' which is trimmed to "12,7".
            For i = 0 To StudentsGrid.SelectedRows.Count - 1
                ChosenStudentsRealIDs &= StudentsGrid.SelectedRows(i).Cells("RealID").Value & ","
            Next
            ChosenStudentsRealIDs = ChosenStudentsRealIDs.TrimEnd(",")

            'Παίρνω τους επιλεγμένους μαθητές που δεν είναι παγωμένοι, που έχουν λήξει οι ώρες τους ή η ημερ. λήξης τους και που δεν έχουν ενεργή παραγγελία.
            Sql = "SELECT `RealID` FROM `garnero_athina`.`tblUsers` as `u` " _
                & "WHERE (`RealID` IN (" & ChosenStudentsRealIDs & ")) " _
                & "AND `u`.`IsFrozen` = 0 " _
                & "AND " _
                & "(" _
                & "STR_TO_DATE(`ExpireDate`, '%d/%m/%Y') <= NOW() OR `TotalHours` >= `MaxHours`-0.6 OR `Finished` <> 0" _
                & ") AND " _
                & "((SELECT COUNT(ord.`ID`) FROM `garnero_sales`.`tblOrders` as `ord` INNER JOIN `garnero_sales`.`tblOrdersStudents` as `ordS` ON `ord`.`ID` = `ordS`.`cboOrdersID` WHERE (`ord`.`OrderStatus` > 1 AND `ord`.`OrderCancelled` = 0) AND `ordS`.`cboUserRealID` = `u`.`RealID`)=0)"

            'Gather ExpiredStudentsRealIDs
            ExpiredStudentsRealIDs = Me.myS.GetDataTable(Sql, Nothing, ErrMessage)

            ' The cursor is reset before any message box or dialog opens.
            Me.Cursor = Cursors.Default

            If Not ExpiredStudentsRealIDs Is Nothing Then
                ' A student qualifies only if they are not frozen and have no order with status
                ' above 1 that is not cancelled. They must also have expired, be finished, or have
                ' TotalHours at least MaxHours minus 0.6. For example, with MaxHours 20, 19.4
                ' hours already counts as used up. Since only the counts are compared, one failing
                ' student blocks the whole batch.
                If ExpiredStudentsRealIDs.Rows.Count = Me.StudentsGrid.SelectedRows.Count Then
                    'Μπορείτε να προχωρήσετε στην ανανέωση των μαθητών.

                    Dim cStudentsID() As String = ChosenStudentsRealIDs.Split(",")

                    ' Reuses the comma list built above, turning each piece back into an Integer
                    ' for the order form.
                    Dim StudentsID() As Integer = Array.ConvertAll(cStudentsID, Function(s) Integer.Parse(s))

                    ' Opens the order form in renewal mode with the client, the student IDs and
                    ' the NewStudentOrder application parameter.
                    Dim ExtendStudentsForm As New OrdTools.StudentsOrderForm(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, cboClientID, OrdTools.StudentsOrderForm.StudentOrderType.RenewStudent, StudentsID, myApp.AppDS.Tables("tblGMApp_Params")(0)("NewStudentOrder"), myApp.mylesson_ldbName)

                    ' ShowDialog is modal, so OrderPlacedOk is read only after the form closes.
                    ExtendStudentsForm.ShowDialog()

                    If ExtendStudentsForm.OrderPlacedOk Then
                        'Ανανεώνουμε τις παραγγελίες στη φόρμα του μενού
                        Me.Cursor = Cursors.WaitCursor

                        ' The menu form's order list is refreshed only when an order was actually
                        ' placed.
                        MenuForm.RefreshUsersOrders()

                        Me.Cursor = Cursors.Default

                    End If
                Else
                    MsgBox("Ένας ή περισσότεροι από τους μαθητές που επιλέξατε δεν μπορούν ν' ανανεωθούν γιατί ο λογαριασμός τους δεν έχει λήξει ακόμα ή γιατί είναι παγωμένοι. Μπορείτε ν' ανανεώσετε μόνο λογαριασμούς μαθητών που είτε έχει περάσει η ημερομηνία λήξης τους είτε έχουν τελειώσει οι ώρες τους και δεν βρίσκονται σε παγωμένη κατάσταση. Επιλέξτε μόνο μαθητές που έχουν λήξει και δεν είναι παγωμένοι ώστε να μπορέσετε να προχωρήσετε στην ανανέωσή τους. Επίσης υπάρχει το ενδεχόμενο να έχετε ήδη καταχωρήσει παραγγελία ανανέωσης που βρίσκεται σε εξέλιξη για κάποιον μαθητή οπότε δεν μπορεί να καταχωρηθεί άλλη παραγγελία μέχρι να να ολοκληρωθεί η τρέχουσα.", MsgBoxStyle.Information)

                End If
            Else
                ' Reached when GetDataTable returns Nothing, and ErrMessage carries its error
                ' text.
                MsgBox("Σφάλμα κατά την αναζήτηση των επιλεγμένων μαθητών. Δοκιμάστε ξανά > " & ErrMessage, MsgBoxStyle.Exclamation)
            End If
        Else
            'Δεν είχε επιλεγμένο τον μαθητή
            MsgBox("Δεν έχετε επιλέξει τον/τους μαθητές που θέλετε ν' ανανεώσετε τους λογαριασμούς τους. Επιλέξτε τον/τους μαθητές και δοκιμάστε ξανά.", MsgBoxStyle.Information)
        End If
    End Sub
#End Region
End Class
