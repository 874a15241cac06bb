Imports MySql.Data.MySqlClient
Imports cTools.clsTools
Imports sTools.mySQLServer
Imports galtaNix.AppData
Imports System.Data.OleDb
Imports sTools.Decrypt
Imports sTools.Encrypt
Imports frmTools.BaseResizerForm
Imports sTools.onlineDateTime

Partial Public Class OrdersPaymentsMonitorForm
    Inherits frmTools.BaseResizerForm

    ''' <summary>
    ''' Checks the cancel rules first, then deletes or expires the account, returns packet hours and
    ''' marks the order cancelled, all on the caller's connection and transaction. It neither
    ''' commits nor rolls back; on False the caller must discard the partial changes.
    ''' </summary>
    Public Function CancelSingleStudentOrder(OrderTypeRow As DataRow, OrdersSubscriptionCodesRow As DataRow, FullCancelPrevilegies As Boolean, myTrans As MySqlTransaction, myConn As MySqlConnection) As Boolean
        ' Default result, so the Catch path returns False.
        CancelSingleStudentOrder = False
        Try
            Dim errorMessage As String = ""
            Dim orderQuery As String
            Dim OrdersDT As DataTable
            Dim prevOrdersDT As DataTable = Nothing

            Dim currOrderID As Integer = OrderTypeRow.Item("ID")

            Dim currClientID As Integer = OrderTypeRow.Item("cboClientID")
            Dim CancellationSuccess As Boolean = False

            orderQuery = "SELECT `OrderCancelled`, `OrderType`, `cboClientID`, `OrderExecuted`, `OrderActivatedDT`, `HoursBought`, `DurationBought`, `RealID`, `u`.`ID` as `uID`, `UserName`, `OtherInfo`, `TotalHours`, `MaxHours`, `ExpireDate`, DATE(DATE_ADD(`OrderActivatedDT`, INTERVAL `DurationBought` DAY)) as `OrderExpireDate`, `os`.`cboClientsStudentPrepaidPacketsID` FROM `garnero_sales`.`tblOrders` as `o` LEFT JOIN `garnero_sales`.`tblOrdersStudents` as `os` ON `o`.`ID` = `os`.`cboOrdersID` LEFT JOIN `garnero_athina`.`tblUsers` as `u` ON `os`.`cboUserRealID` = `u`.`RealID` LEFT JOIN `garnero_sales`.`tblOrdersStudentsAthinaExtraOptions` as `osaeo` ON `os`.`ID` = `osaeo`.`cboOrdersStudentsID` WHERE `o`.`ID` = " & currOrderID
            ' Runs inside the caller's transaction, so it sees rows the caller changed but has not
            ' committed.
            OrdersDT = myServ.GetDataTable(orderQuery, Nothing, errorMessage, False, -1, False, myConn, myTrans)
            If errorMessage = "" Then
                If OrdersDT.Rows.Count = 1 Then
                    If Not IsDBNull(OrdersDT.Rows(0).Item("RealID")) Then
                        'Αναζήτηση για κάποια μεταγενέστερης ημερομηνίας παραγγελία που να αφορά το ίδιο sudent RealID. Η διαγραφή ενός λογαριασμού μαθητή στην athina δημιουργεί πρόβλημα στο σωστό συγχρονισμό.
                        orderQuery = "SELECT ID FROM `garnero_sales`.`tblOrdersStudents` WHERE `cboUserRealID` = " & OrdersDT.Rows(0).Item("RealID") & " AND `cboOrdersID` > " & currOrderID
                        ' Connection and transaction are passed as Nothing here, unlike the order
                        ' read above.
                        Dim laterOrderStudentsDT As DataTable = myServ.GetDataTable(orderQuery, Nothing, errorMessage, False, -1, False, Nothing, Nothing)
                        If errorMessage = "" Then
                            ' A later order is one with a higher cboOrdersID for the same RealID.
                            ' Any such row blocks the cancel, since deleting or expiring the
                            ' shared account would also cut off that later order.
                            If laterOrderStudentsDT.Rows.Count = 0 Then
                                'Αναζήτηση ωρών χρήσης του λογαριασμού
                                'Αρχικά ελέγχουμε αν έχει ενεργοποιηθεί η παραγγελία, αλλιώς δεν εμφανίζει το querry χρήση του λογαριασμού
                                Dim CheckOrderActivation As Boolean
                                CheckOrderActivation = True

                                ' OrderExpireDate is NULL whenever OrderActivatedDT or
                                ' DurationBought is NULL, because DATE_ADD with a NULL operand
                                ' yields NULL; either one missing skips both the usage and the day
                                ' checks.
                                If IsDBNull(OrdersDT.Rows(0).Item("OrderActivatedDT")) OrElse IsDBNull(OrdersDT.Rows(0).Item("OrderExpireDate")) Then
                                    CheckOrderActivation = False
                                End If

                                'Αν η παραγγελία έχει ενεργοποιηθεί παίρνουμε τα δεδομένα χρήσης
                                If CheckOrderActivation = True Then
                                    ' SUM over no matching visits still returns one row with a
                                    ' NULL SecondsUsed, so Rows.Count is 1 even for an unused
                                    ' account and the NULL case is handled further down.
                                    orderQuery = "SELECT SUM(`TotalSeconds`) as `SecondsUsed` " &
                                                      " FROM `garnero_athina`.`tblVisits` WHERE `cboStudentRealID` = " & OrdersDT.Rows(0).Item("RealID") & " " &
                                                      " AND `VisitStart` >= @OrderActivatedDT AND `VisitStart` <= @OrderExpireDate"
                                    prevOrdersDT = myServ.GetDataTable(orderQuery, myServ.GetParamArrayList("@OrderActivatedDT", sTools.mySQLServer.ConvertDateTimeToMySQLNullable(OrdersDT.Rows(0).Item("OrderActivatedDT")), "@OrderExpireDate", sTools.mySQLServer.ConvertDateTimeToMySQLNullable(OrdersDT.Rows(0).Item("OrderExpireDate"))), errorMessage, False, -1, False, Nothing, Nothing)
                                End If

                                If errorMessage = "" OrElse CheckOrderActivation = False Then
                                    ' prevOrdersDT stays Nothing when the order was never
                                    ' activated, so the OrElse must test CheckOrderActivation
                                    ' first; reversing the operands would throw on Rows.Count.
                                    If CheckOrderActivation = False OrElse prevOrdersDT.Rows.Count = 1 Then
                                        'Αν η παραγγελία έχει ενε΄ργοποιηθεί, αν και μόνο αν, stoixeia Secoonds used apo athina tblVisits diavastikan!
                                        If CheckOrderActivation = True Then
                                            'Αν έχει ενεργοποιηθεί η παραγγελία και έχουμε στοιχεία χρήσης, αν η χρήση είναι πάνω από το όριο που θέτουν οι παράμετροι του προγράμματος δεν μπορεί να γίνει ακύρωση
                                            'Αν δεν έχει ενεργοποιηθεί η παραγγελία, απλά θα συνεχίσουμε.
                                            If Not IsDBNull(prevOrdersDT.Rows(0).Item("SecondsUsed")) Then
                                                ' Equal counts as over the limit: with a limit of
                                                ' 3600 and 3600 seconds used, cancelling is blocked
                                                ' or needs the override prompt.
                                                If prevOrdersDT.Rows(0).Item("SecondsUsed") >= ParentApp.AppDS.Tables("tblGMApp_SalesParams")(0).Item("SecondsToAllowStudentToCancelOrder") Then
                                                    Console.WriteLine(prevOrdersDT.Rows(0).Item("SecondsUsed"))
                                                    ' Without full privileges the limit is final; with
                                                    ' them the user may confirm past it.
                                                    If FullCancelPrevilegies = False Then
                                                        MsgBox("Δεν μπορείτε να ακυρώσετε αυτή την παραγγελία μαθητή γιατί ο λογαριασμός που δημιουργήθηκε από αυτή την παραγγελία έχει χρησιμοποιηθεί πάνω από το επιτρεπτό όριο για την ακύρωσή του.", vbInformation)
                                                        CancellationSuccess = False
                                                    Else
                                                        If MsgBox("Ο λογαριασμός που προσπαθείτε να ακυρώσετε έχει χρησιμοποιηθεί για " & prevOrdersDT.Rows(0).Item("SecondsUsed") & " δευτερόλεπτα. " & "Το όριο που έχει τεθεί για την ακύρωση είναι " & ParentApp.AppDS.Tables("tblGMApp_SalesParams")(0).Item("SecondsToAllowStudentToCancelOrder") & " δευτερόλεπτα. Πατήστε Ναι για να προχωρήσω την ακύρωση ή Όχι για να μην προχωρήσει η ακύρωση.", MsgBoxStyle.YesNo) = vbYes Then
                                                            CancellationSuccess = True
                                                        Else
                                                            CancellationSuccess = False
                                                        End If
                                                    End If
                                                Else
                                                    CancellationSuccess = True
                                                End If
                                            Else
                                                'Αν δεν υπάρχει record χρήσης στο tblVisits παρότι παραγγελία έχει ενεργοποιηθεί, κάτι δεν πάει καλά
                                                CancellationSuccess = True
                                            End If
                                        Else
                                            'Στην περίπτωση που δεν έχει ενεργοποιηθεί η παραγγελία, ενημερώνουμε ότι δεν έχει υπάρξει χρήση, άρα δεν θα υπάρξει πρόβλημα με την ακύρωσησ
                                            'και ενημερώνουμε ότι δεν χρειάζεται να ελέγξει η παράμετρος αν υπαρχει χρήση
                                            CancellationSuccess = True
                                        End If

                                        'Αν ανεβαίνει σε επίπεδο ασφάλειας κώδικα με προηγούμενα στοιχεία, της κανει ασφάλεια OK και συνεχίζει, αλλιώς blocking info και σταμάτημα της ακύρωσης της παραγγελίας
                                        If CancellationSuccess = True Then
                                            'Εδώ καθορίζεται το αν εμφανιστεί ο έλεγχος χρόνου και ημερομηνίας της ακύρωσης της παραγγελίας. Αν η παραγγελία δεν έχει ενεργοποιηθεί, δεν θα ελεγχθεί η ημερομηνία
                                            If CheckOrderActivation = True Then
                                                'Αν έχει ενεργοποιηθεί η παραγγελία βλέπουμε αν υπερβαίνει τον προβλεπόμενο χρόνο που θέτει η παράμετρος DaysToAllowStudentToCancelOrder
                                                'Βρίσκουμε την μέγιστη επιτρέπτη ημερομηνία βάσει της παραμέτρου αυτής
                                                Dim MaxAllowedDayForCancel As Date = DateAdd(DateInterval.Day, ParentApp.AppDS.Tables("tblGMApp_SalesParams")(0).Item("DaysToAllowStudentToCancelOrder"), OrdersDT.Rows(0).Item("OrderActivatedDT"))

                                                'Αν η τρέχουσα ημερομηνία είναι πάνω από τη μέγιστη επιτρέπτη ημερομηνία για την ακύρωση της παραγγελίας
                                                If DateTime.Compare(New sTools.onlineDateTime().GetOnlineDateTime(True, True, 2, True), MaxAllowedDayForCancel) > 0 Then
                                                    ' Here the comparison is strictly greater, so the
                                                    ' exact limit moment is still allowed. Activated at
                                                    ' day 0 10:00 with a 7 day limit, cancelling stays
                                                    ' open until day 7 10:00, time of day included.
                                                    If FullCancelPrevilegies = False Then
                                                        MsgBox("Δεν μπορείτε να ακυρώσετε αυτή την παραγγελία μαθητή γιατί έχουν περάσει περισσότερες μέρες από την ενεργοποίηση της παραγγελίας απ' το επιτρεπτό όριο.", vbInformation)
                                                        CancellationSuccess = False
                                                    Else
                                                        If MsgBox("Ο λογαριασμός που προσπαθείτε να ακυρώσετε έχει ενεργοποιήθηκε στις " & OrdersDT.Rows(0).Item("OrderActivatedDT") & "Το όριο που έχει τεθεί για την ακύρωση είναι " & ParentApp.AppDS.Tables("tblGMApp_SalesParams")(0).Item("DaysToAllowStudentToCancelOrder") & " μέρες. Πατήστε Ναι για να προχωρήσω την ακύρωση ή Όχι για να μην προχωρήσει η ακύρωση.", MsgBoxStyle.YesNo) = vbYes Then
                                                            CancellationSuccess = True
                                                        Else
                                                            CancellationSuccess = False
                                                        End If
                                                    End If
                                                Else
                                                    CancellationSuccess = True 'Αν η παραγγελία δεν έχει περάσει όριο ημερών ακύρωσης, προχωράμε
                                                End If
                                            Else
                                                'Αν δεν έχει ενεργοποιηθεί η παραγγελία σημαίνει ότι δεν εχει ανατεθεί ημερομηνία μέγιστη μερων ακύρωσης οπότε προχωράμε
                                                CancellationSuccess = True
                                            End If
                                        End If
                                    Else
                                        MsgBox("Η ακύρωση δεν μπορεί να προχωρήσει. Δεν βρέθηκε εγγραφή κατά τον υπολογισμό των ωρών χρήσης του λογαριασμού.", vbExclamation)
                                        CancellationSuccess = False
                                    End If
                                Else
                                    MsgBox("Η ακύρωση δεν μπορεί να προχωρήσει. Σφάλμα στην εύρεση των ωρών χρήσης του λογαριασμού. > " & errorMessage, vbExclamation)
                                    CancellationSuccess = False
                                End If
                            Else
                                MsgBox("Η ακύρωση δεν μπορεί να προχωρήσει. Βρέθηκε μεταγενέστερη παραγγελία γι' αυτόν τον λογαριασμό μαθητή (RealID = " & OrdersDT.Rows(0).Item("RealID") & ") με αριθμός παραγγελίας OrderID = " & laterOrderStudentsDT.Rows(0).Item("ID") & ". Δεν μπορεί να γίνει ακύρωση της τρέχουσας παραγγελίας εφόσον έχει τοποθετηθεί και άλλη μεταγενέστερη που αφορά τον ίδιο λογαριασμό μαθητή.", vbExclamation)
                                CancellationSuccess = False
                            End If
                        Else
                            MsgBox("Η ακύρωση δεν μπορεί να προχωρήσει. Σφάλμα στην αναζήτηση μεταγενέστερων παραγγελιών. > " & errorMessage, vbExclamation)
                            CancellationSuccess = False
                        End If
                    Else
                        ' A NULL RealID means the order created no account, so there is no usage
                        ' or later order to check.
                        CancellationSuccess = True 'Αν η παραγγελία δεν δημιουργεί λογαριασμό (RealID is Null) μπορεί να προχωρήσει
                    End If
                Else
                    ' The joins can yield zero rows, or several for one order, and either case
                    ' stops the cancel.
                    MsgBox("Η ακύρωση δεν μπορεί να προχωρήσει. Τα δεδομένα της παραγγελίας επέστρεψαν " & OrdersDT.Rows.Count & " εγγραφές.", vbExclamation)
                    CancellationSuccess = False
                End If
            Else
                MsgBox("Η ακύρωση δεν μπορεί να προχωρήσει. Σφάλμα στην ανάγνωση δεδομένων της παραγγελίας. > " & errorMessage, vbExclamation)
                CancellationSuccess = False
            End If

            'Αν ο έλεγχος των προυποθέσεων ακύρωσης είναι OK προχωράμε στη διαδικασία. Αιτιολόγηση, διαγραφή, απενεργοποίηση  κλπ
            If CancellationSuccess = True Then
                'Αν δημιουργείται απο την παραγγελία λογαριασμός, πρέπει να διαγραφεί
                'Πρώτα ελέγχω αν υπάρχει λογαριασμός, γιατί σε 2 παραγγελίες ο πελάτης επέλεξε την "Online Υποστήριξη και δεν έχει session account και user"
                If Not IsDBNull(OrdersDT.Rows(0).Item("RealID")) Then
                    'Αν είναι δοκιμαστικός λογαριασμός τον διαγράφει, αλλιώς τον απενεργοποιεί σε περίπωση που έχει οποιονδήποτε άλλο τύπο λογαριασμού
                    If OrdersDT.Rows(0).Item("OrderType") = 1 Then
                        ' OrderType 1 accounts are deleted outright; every other type is kept and
                        ' expired instead.
                        If New SUTools.SingleUserTools(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", True).DeleteUser(OrdersDT.Rows(0).Item("uID"), OrdersDT.Rows(0).Item("cboClientID"), OrdersDT.Rows(0).Item("RealID"), OrdersDT.Rows(0).Item("OtherInfo"), myConn, myTrans) = False Then
                            MsgBox("Δεν ήταν δυνατό να διαγραφεί ο λογαριασμός χρήστη που δημιουργήθηκε από αυτή την παραγγελία. Η ακύρωση της παραγγελίας δεν έγινε.", vbExclamation)
                            CancellationSuccess = False
                        Else
                            CancellationSuccess = True
                        End If
                    Else
                        Dim cDecrypt = New sTools.onlineDateTime
                        Dim enc = New sTools.Encrypt("00105105400100104<5<:04Z4<51049")
                        Dim n As DateTime = cDecrypt.GetOnlineDateTime(True, True, 2, True)

                        ' ExpireDate and ID2 both get today's online date as dd/MM/yyyy, ID2 in
                        ' encrypted form. They are written together so the two stay in step.
                        Dim IncomingId2 As String = n.ToString("dd/MM/yyyy")
                        Dim NewId2 As String = enc.EncryptString(IncomingId2, False)

                        orderQuery = "UPDATE `garnero_athina`.`tblUsers` SET `ExpireDate`=@ExpireDate, `ID2`=@id2 WHERE `RealID` = @uRealID LIMIT 1"
                        ' Succeeds only when exactly one user row changes; zero rows, such as a
                        ' missing RealID, fails the cancel.
                        If myServ.ExecuteSqlCommand(orderQuery, myServ.GetParamArrayList("@ExpireDate", n.ToString("dd/MM/yyyy"), "@uRealID", OrdersDT.Rows(0).Item("RealID"), "@id2", NewId2), errorMessage, False, myConn, myTrans, -1, False, False) = 1 Then
                            CancellationSuccess = True
                        Else
                            MsgBox("Σφάλμα κατά την απενεργοποίηση του λογαριασμού. Η ακύρωση της παραγγελίας δεν έγινε : " & errorMessage, vbExclamation)
                            CancellationSuccess = False
                        End If
                    End If
                Else
                    CancellationSuccess = True
                End If
            End If

            'Εδώ γίνεται η επιστροφή των προπληρωμένων ωρών στο προπληρωμένο πακέτο μόνο αν υπάρχει προπληρωμένο πακέτο που αφορά την παραγγελία
            If CancellationSuccess = True Then
                ' -1 marks an order with no prepaid packet, and then nothing is returned.
                If OrdersDT.Rows(0).Item("cboClientsStudentPrepaidPacketsID") <> -1 Then
                    ' Gives back the order's hours and one user slot. With HoursLeft 10 and
                    ' HoursBought 5, the packet ends at 15 hours and UsersLeft goes up by 1.
                    orderQuery = "UPDATE `garnero_sales`.`tblClientsStudentPrepaidPackets` SET `HoursLeft` = `HoursLeft` + " & OrdersDT.Rows(0).Item("HoursBought") & ", `UsersLeft`=`UsersLeft`+1 WHERE `ID` = " & OrdersDT.Rows(0).Item("cboClientsStudentPrepaidPacketsID")
                    If myServ.ExecuteSqlCommand(orderQuery, Nothing, errorMessage, False, myConn, myTrans, -1, False, False) = 1 Then
                        CancellationSuccess = True
                    Else
                        MsgBox("Σφάλμα κατά την επιστροφή των ωρών του λογαριασμού στο προπληρωμένο πακέτο. Η ακύρωση της παραγγελίας δεν έγινε : " & errorMessage, vbExclamation)
                        CancellationSuccess = False
                    End If
                End If
            End If

            ' The reason is asked for only after all account and packet changes succeed. InputBox
            ' returns an empty string on Cancel, so the order is still cancelled with an empty
            ' note.
            If CancellationSuccess = True Then
                Dim CancellationReason As String
                CancellationReason = InputBox("Γράψτε μια αιτιολογία της ακύρωσης", "Αιτιολογία", "Ακυρώθηκε μετά από αίτημα του πελάτη")

                errorMessage = ""
                ' Two statements go in one command, each limited to one row. OrderCancelled and
                ' ActiveOrder must change together.
                orderQuery = "UPDATE `garnero_sales`.`tblOrders` SET `OrderNotes` = @OrderNotes, OrderCancelled = 1 WHERE ID = " & currOrderID & " LIMIT 1; " & "UPDATE `garnero_sales`.`tblOrdersStudents` SET `ActiveOrder` = 0 WHERE `cboOrdersID` = " & currOrderID & " LIMIT 1"
                myServ.ExecuteSqlCommand(orderQuery, myServ.GetParamArrayList("@OrderNotes", CancellationReason), errorMessage, False, myConn, myTrans, -1, False, False)

                ' Success is judged only by errorMessage; the affected row count is not checked
                ' here.
                If errorMessage = "" Then
                    CancellationSuccess = True
                Else
                    MsgBox("Σφάλμα κατά την ενημέρωση της εγγραφής της παραγγελίας. Η ακύρωση της παραγγελίας δεν έγινε : " & errorMessage, vbExclamation)
                    CancellationSuccess = False
                End If
            End If
            CancelSingleStudentOrder = CancellationSuccess
        Catch ex As Exception
            MsgBox("CancelSingleStudentOrder : " & ex.Message, vbExclamation)
        End Try
        Exit Function
    End Function

End Class
