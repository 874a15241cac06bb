' Computes and applies refunds of unused hours on student orders whose product has
' ReturnHoursLeftAfterExpire set. CalcReturnHours_Click finds orders whose usage window has ended
' and totals the student's visit time inside that window. It then stores the hours to return and
' the balance in tblOrdersStudents, or only shows them when test mode is checked.
' ReturnHoursCalced_Click takes rows that are flagged as calculated but not yet returned. For each
' one it adds the hours back to the prepaid packet and flags the order row, inside a single
' transaction per row. All handlers share one mySQLServer object and the grid myDataGrid, and the
' grid's current data source decides which columns the detail buttons can read.
Imports sTools
Imports cTools
Imports smtools
Imports MySql.Data.MySqlClient
Imports frmTools
Imports uTools
Imports dbOnlineControls
Imports System.ComponentModel


''' <summary>
''' Maintenance form for hour returns. Every button handler runs its queries synchronously on the UI
''' thread and reports problems through message boxes instead of throwing.
''' </summary>
Public Class HomeReturnHoursForm

    Inherits BaseResizerForm
    

    ''' <summary>
    ''' Connection details are kept public on the form so StudentReportButton_Click can pass them to
    ''' StudentReport, which builds its own connection from them.
    ''' </summary>
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String
    ''' <summary>
    ''' Created once in the constructor and reused by every handler; it is the only path this form
    ''' uses to reach the database.
    ''' </summary>
    Private myServ As mySQLServer

    ''' <summary>
    ''' The form cannot be used without these three values, because myServ is built from them right
    ''' after the designer controls are created.
    ''' </summary>
    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)

        ' This call is required by the designer.
        InitializeComponent()

        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords

        ' The fourth argument is passed exactly as written, and the server kind is fixed to
        ' mySQLServer.mySQLServers.Remote.
        Me.myServ = New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.Remote, False)

    End Sub

    ''' <summary>
    ''' First stage of the refund. It reads every eligible order, decides each order's usage window,
    ''' and sums the student's visits in it. It turns the sum into hours to return and writes the
    ''' result back unless test mode is on. Only rows actually calculated are shown in the grid.
    ''' </summary>
    Private Sub CalcReturnHours_Click(sender As Object, e As EventArgs) Handles CalcReturnHours.Click

        Dim myerror As String = ""

        ' Sorting by RealID and then OrderActivatedDT puts each student's orders next to each
        ' other in time order. The look-ahead at k + 1 depends on that to find when the next order
        ' of the same student starts. OrderExpireDate is the activation date plus DurationBought
        ' days, with the time of day dropped by DATE().
        Dim sSQL As String = "SELECT " & _
                            "`o`.`cboClientID`, " & _
                            "`o`.`OrderActivatedDT`, " & _
                            "`os`.`HoursBought`, " & _
                            "`os`.`DurationBought`, " & _
                            "`u`.`RealID`, " & _
                            "`u`.`UserName`, " & _
                            "`u`.`TotalHours`, " & _
                            "`u`.`MaxHours`, " & _
                            "`u`.`ExpireDate`, " & _
                            "`u`.`IsFrozen`, " & _
                            "`u`.`FrozenDT`, " & _
                            "DATE(DATE_ADD(`o`.`OrderActivatedDT`, INTERVAL `os`.`DurationBought` DAY)) as `OrderExpireDate`, " & _
                            "`u`.`FirstSyncDate`, " & _
                            "`os`.`cboClientsStudentPrepaidPacketsID`, " & _
                            "`os`.`ID` as osID, " & _
                            "`os`.`HoursCalculated`, " & _
                            "`os`.`HoursToReturn`, " & _
                            "`os`.`HoursReturnedToPacket`, " & _
                            "`os`.`RealHoursCalculated`, " & _
                            "`os`.`HoursBalance`, " & _
                            "`os`.`ExpireDTCalculatedForOrder`, " & _
                            "`os`.`HoursCalculated` " & _
                            "FROM `garnero_sales`.`tblOrders` as `o` " & _
                            "INNER JOIN `garnero_sales`.`tblOrdersStudents` as `os` " & _
                            "ON `o`.`ID` = `os`.`cboOrdersID` " & _
                            "INNER JOIN `garnero_sales`.`tblStudentProducts` as `sp` " & _
                            "ON `sp`.`ID` = `os`.`cboStudentProductsID` " & _
                            "LEFT JOIN `garnero_athina`.`tblUsers` as `u` " & _
                            "ON `u`.`RealID` = `os`.`cboUserRealID` " & _
                            "WHERE `sp`.`ReturnHoursLeftAfterExpire` = 1 AND (`u`.`IsFrozen` = 0 OR `u`.`IsFrozen` is null) " & _
                            "ORDER BY `u`.`RealID`, `o`.`OrderActivatedDT` ASC"

        ' A Nothing table is treated as a query failure, and the text returned in myerror is shown
        ' at the end of the method.
        Dim myT1 As DataTable = myServ.GetDataTable(sSQL, Nothing, myerror)

        If Not myT1 Is Nothing Then

            If myT1.Rows.Count > 0 Then

                Dim ContinueProcessCurrentOrder As Boolean = True
                Dim VisitsTable As DataTable

                ' These running values are declared once outside the loop. CalculatedHoursForOrder
                ' is cleared for every row, while the others are overwritten only on the paths
                ' that use them.
                Dim SumOfTotalSeconds As Integer
                Dim RealHoursCalculated As Double
                ' Holds the RealID of the previous row that had a student, so the loop can notice
                ' when a new student begins.
                Dim cboOldUserRealID As Integer = -1
                Dim CalculatedHoursForOrder As Integer
                Dim HoursBalance As Double
                Dim NextOrderStartDate As Date
                Dim ExpireDTCalculatedForOrder As Date
                Dim LastCalculatedExpireDTCalculatedForOrder As Integer = 0
                Dim NextCboUserRealID As Integer = -1
                Dim cboCurrentUserRealID As Integer
                Dim LastExpireDTCalculatedForOrder As Date


                ' The bar's Maximum is the row count and its Value is set to k + 1, so it is full
                ' after the last row.
                CalcReturnHoursProgressBar.Minimum = 0
                CalcReturnHoursProgressBar.Value = 0
                CalcReturnHoursProgressBar.Maximum = myT1.Rows.Count

                ' Result table for the grid. It gets one row per order that was calculated in this
                ' run; orders that were skipped or failed are left out.
                Dim myt2 As DataTable = New DataTable
                myt2.Columns.Add("osID", GetType(Integer))
                myt2.Columns.Add("RealID", GetType(Integer))
                myt2.Columns.Add("UserName", GetType(String))
                myt2.Columns.Add("IsFrozen", GetType(Boolean))
                myt2.Columns.Add("FrozenDT", GetType(Date))
                myt2.Columns.Add("SumOfTotalSeconds", GetType(Integer))
                myt2.Columns.Add("HoursUsed", GetType(Double))
                myt2.Columns.Add("RealHoursUsed", GetType(Double))
                myt2.Columns.Add("HoursBought", GetType(Integer))
                myt2.Columns.Add("HoursToReturn", GetType(Integer))
                myt2.Columns.Add("RealHoursCalculated", GetType(Double))
                myt2.Columns.Add("HoursCalculated", GetType(Boolean))
                myt2.Columns.Add("HoursBalance", GetType(Double))
                myt2.Columns.Add("OrderActivatedDT", GetType(Date))
                myt2.Columns.Add("ExpireDTCalculatedForOrder", GetType(Date))
                myt2.Columns.Add("cboClientID", GetType(Integer))

                For k As Integer = 0 To myT1.Rows.Count - 1
                    ' Refresh forces a repaint, because the loop keeps the UI thread busy and the
                    ' bar would not update otherwise.
                    CalcReturnHoursProgressBar.Value = k + 1
                    CalcReturnHoursProgressBar.Refresh()

                    Dim r As DataRow = myT1.Rows(k)

                    CalculatedHoursForOrder = 0

                    Console.WriteLine("===========================")
                    Console.WriteLine("                           ")
                    Console.WriteLine("osID : " & r("osID") & " / RealID : " & r("RealID") & " / cboClientID : " & r("cboClientID"))
                    Console.WriteLine("--------------------------")

                    ' Orders with no matching tblUsers row come back with a null RealID from the
                    ' LEFT JOIN. They are skipped completely and do not change cboOldUserRealID.
                    If Not IsDBNull(r("RealID")) Then

                        ' The look-ahead values are reset for each row, so a value left over from
                        ' an earlier row is never taken as the next order.
                        NextCboUserRealID = -1
                        NextOrderStartDate = DateAdd(DateInterval.Day, 365, Now)

                        ' The last row has no next row, and a next row without a student does not
                        ' count. In both cases NextCboUserRealID stays -1 and the order keeps its
                        ' own expiry date.
                        If k < myT1.Rows.Count - 1 Then
                            If Not IsDBNull(myT1.Rows(k + 1)("RealID")) Then
                                NextCboUserRealID = myT1.Rows(k + 1)("RealID")
                                NextOrderStartDate = myT1.Rows(k + 1)("OrderActivatedDT")
                            End If
                        End If

                        ' A later order of the same student ends the current window early. For
                        ' example, an order activated on day 0 with 90 days bought, followed by
                        ' the same student's order activated on day 60, is measured up to day 60.
                        ' When the next row belongs to another student, the window runs to day 90.
                        If NextCboUserRealID <> r("RealID") Then
                            LastExpireDTCalculatedForOrder = r("OrderExpireDate")
                        Else
                            LastExpireDTCalculatedForOrder = NextOrderStartDate
                        End If

                        Console.WriteLine("VisitEndToUse : " & LastExpireDTCalculatedForOrder)
                        Console.WriteLine("HoursCalculated : " & r("HoursCalculated"))
                        Console.WriteLine("--------------------------")

                        ' An order is processed only when its window end is in the past and it has
                        ' not been calculated yet. Orders still running go to the message branch
                        ' further down.
                        If LastExpireDTCalculatedForOrder < Now() AndAlso r("HoursCalculated") = 0 AndAlso _
                           (r("IsFrozen") = False OrElse Not IsDBNull(r("FrozenDT")) OrElse r("FrozenDT") > LastExpireDTCalculatedForOrder) Then

                            ' When the student changes, LastCalculatedExpireDTCalculatedForOrder
                            ' is reset to 0.
                            If r("RealID") <> cboOldUserRealID Then
                                LastCalculatedExpireDTCalculatedForOrder = 0
                            End If

                            Console.WriteLine("OrderActivatedDT : " & mySQLServer.ConvertDateTimeToMySQLNullable(r("OrderActivatedDT")))
                            Console.WriteLine("VisitEndToUse : " & mySQLServer.ConvertDateTimeToMySQLNullable(LastExpireDTCalculatedForOrder))

                            ' HoursUsed rounds the total up to whole hours and RealHoursUsed keeps
                            ' the fraction. Both count only visits whose VisitStart falls between
                            ' activation and the window end, with both ends included.
                            sSQL = "SELECT " & _
                                    "SUM(`TotalSeconds`) as `SumOfTotalSeconds`, " & _
                                    "CEILING(SUM(`TotalSeconds`)/3600) as `HoursUsed`, " & _
                                    "SUM(`TotalSeconds`)/3600 as `RealHoursUsed` " & _
                                    "FROM `garnero_athina`.`tblVisits` " & _
                                    "WHERE `cboStudentRealID` = @RealID AND `VisitStart` >= @OrderActivatedDT AND `VisitStart` <= @VisitEndToUse"

                            myerror = ""

                            ' The dates go through ConvertDateTimeToMySQLNullable before being
                            ' bound, which is the same conversion used for the later UPDATE.
                            VisitsTable = myServ.GetDataTable(sSQL, myServ.GetParamArrayList("@RealID", r("RealID"), _
                                                                                             "@OrderActivatedDT", mySQLServer.ConvertDateTimeToMySQLNullable(r("OrderActivatedDT")), _
                                                                                             "@VisitEndToUse", mySQLServer.ConvertDateTimeToMySQLNullable(LastExpireDTCalculatedForOrder)), myerror)

                            If Not VisitsTable Is Nothing Then

                                ' An aggregate with no GROUP BY returns a single row even when no
                                ' visit matches. Any other count is reported as unexpected, and
                                ' nothing is written for that order.
                                If VisitsTable.Rows.Count = 1 Then

                                    ' SUM over no rows is NULL. So a DBNull HoursUsed means the
                                    ' student had no visits in the window, and the else branch
                                    ' refunds everything.
                                    If Not IsDBNull(VisitsTable.Rows(0)("HoursUsed")) Then

                                        ' The refund is the bought hours minus the rounded-up used
                                        ' hours, never below zero. For example, 20 hours bought
                                        ' and 36001 seconds used gives HoursUsed 11 and 9 hours to
                                        ' return. Using 25 hours gives -5, which is clamped to 0.
                                        CalculatedHoursForOrder = r("HoursBought") - VisitsTable.Rows(0)("HoursUsed")
                                        If CalculatedHoursForOrder < 0 Then CalculatedHoursForOrder = 0

                                        ' The results are written into the source row r, so the
                                        ' grid row and the UPDATE parameters below both read the
                                        ' same values.
                                        r("HoursCalculated") = True
                                        r("HoursToReturn") = CalculatedHoursForOrder
                                        r("RealHoursCalculated") = VisitsTable.Rows(0)("RealHoursUsed")
                                        ' HoursBalance uses the unrounded hours, so it can be
                                        ' fractional or negative. In the example above it is 20 -
                                        ' 10.0003 = 9.9997, while HoursToReturn is 9.
                                        HoursBalance = r("HoursBought") - VisitsTable.Rows(0)("RealHoursUsed")
                                        r("HoursBalance") = HoursBalance
                                        r("ExpireDTCalculatedForOrder") = LastExpireDTCalculatedForOrder

                                    Else

                                        ' With no visits, the full HoursBought is returned and the
                                        ' real hours used are recorded as 0.
                                        Console.WriteLine("Για την παραγγελία με cboOrdersStudentsID = " & r("osID") & " του μαθητή με RealID = " & r("RealID") & " δεν βρέθηκαν επισκέψεις.")
                                        r("HoursCalculated") = True
                                        r("HoursToReturn") = r("HoursBought")
                                        r("RealHoursCalculated") = 0
                                        r("HoursBalance") = r("HoursBought")
                                        r("ExpireDTCalculatedForOrder") = LastExpireDTCalculatedForOrder

                                    End If

                                    Console.WriteLine("SumOfTotalSeconds:" & VisitsTable.Rows(0)("SumOfTotalSeconds"))
                                    Console.WriteLine("HoursUsed:" & VisitsTable.Rows(0)("HoursUsed"))
                                    Console.WriteLine("RealHoursUsed:" & VisitsTable.Rows(0)("RealHoursUsed"))
                                    Console.WriteLine("HoursBought:" & r("HoursBought"))
                                    Console.WriteLine("~~~")
                                    Console.WriteLine("HoursToReturn:" & r("HoursToReturn"))
                                    Console.WriteLine("RealHoursCalculated:" & r("RealHoursCalculated"))
                                    Console.WriteLine("HoursBalance:" & r("HoursBalance"))
                                    Console.WriteLine("HoursCalculated:" & r("HoursCalculated"))
                                    Console.WriteLine("ExpireDTCalculatedForOrder:" & r("ExpireDTCalculatedForOrder"))

                                    ' The row is added in both test mode and normal mode, so a
                                    ' test run shows exactly what a real run would write.
                                    myt2.Rows.Add(r("osID"), _
                                                  r("RealID"), _
                                                  r("UserName"), _
                                                  r("IsFrozen"), _
                                                  r("FrozenDT"), _
                                                  VisitsTable.Rows(0)("SumOfTotalSeconds"), _
                                                  VisitsTable.Rows(0)("HoursUsed"), _
                                                  VisitsTable.Rows(0)("RealHoursUsed"), _
                                                  r("HoursBought"), _
                                                  r("HoursToReturn"), _
                                                  r("RealHoursCalculated"), _
                                                  r("HoursCalculated"), _
                                                  r("HoursBalance"), _
                                                  r("OrderActivatedDT"), _
                                                  r("ExpireDTCalculatedForOrder"), _
                                                  r("cboClientID") _
                                                )

                                    ' When test mode is checked, the database is not changed and
                                    ' HoursCalculated stays 0 in the table. A later run will pick
                                    ' the same orders again.
                                    If Not CalcReturnHoursTestMode.Checked Then

                                        myerror = ""

                                        sSQL = "UPDATE `garnero_sales`.`tblOrdersStudents` SET " & _
                                               "`HoursCalculated` = @HoursCalculated, " & _
                                               "`HoursToReturn` = @HoursToReturn, " & _
                                               "`RealHoursCalculated` = @RealHoursCalculated, " & _
                                               "`HoursBalance` = @HoursBalance, " & _
                                               "`ExpireDTCalculatedForOrder` = @ExpireDTCalculatedForOrder " & _
                                               "WHERE ID = @osID LIMIT 1"

                                        ' Exactly one updated row counts as success. Any other
                                        ' result shows the error, and the loop continues with the
                                        ' next order; the grid row already added stays visible.
                                        If myServ.ExecuteSqlCommand(sSQL, myServ.GetParamArrayList("@HoursCalculated", mySQLServer.ConvertBooleanToMySqlValue(r("HoursCalculated"), 1), _
                                                                                                   "@HoursToReturn", r("HoursToReturn"), _
                                                                                                   "@RealHoursCalculated", mySQLServer.ConvertDoubleToMySqlString(r("RealHoursCalculated")), _
                                                                                                   "@HoursBalance", mySQLServer.ConvertDoubleToMySqlString(r("HoursBalance")), _
                                                                                                   "@ExpireDTCalculatedForOrder", mySQLServer.ConvertDateTimeToMySQLNullable(r("ExpireDTCalculatedForOrder")), _
                                                                                                   "@osID", r("osID")), myerror) <> 1 Then
                                            MsgBox("Σφάλμα κατά την ενημέρωση της εγγραφής με ID = " & r("osID") & " του πίνακα tblOrdersStudents : " & myerror, MsgBoxStyle.Exclamation)
                                        End If

                                    End If

                                Else
                                    MsgBox("Παρότι δεν προέκυψε σφάλμα στην εύρεση των Visits της παραγγελίας δεν επιστράφηκε εγγραφή ή επιστράφηκαν περισσότερες από μια!!", MsgBoxStyle.Exclamation)
                                End If
                            Else
                                MsgBox("Σφάλμα κατά την εύρεση των Visits για την παραγγελία με cboOrdersStudentsID = " & r("osID") & " : " & myerror, MsgBoxStyle.Exclamation)
                            End If

                        Else
                            ' Orders whose window has not ended, or that were already calculated,
                            ' are only logged here. They stay in the table unchanged for a later
                            ' run.
                            Console.WriteLine("Δεν έφτασε στο τέλος της η παραγγελία. OrderExpireDate : " & r("OrderExpireDate"))
                            Threading.Thread.Sleep(10)
                        End If

                        ' This is updated for every row that has a student, whether or not its
                        ' order was processed.
                        cboOldUserRealID = r("RealID")

                    End If


                Next

                ' The grid now holds myt2's columns, which the detail buttons then read from the
                ' selected row.
                myDataGrid.DataSource = myt2

            Else
                MsgBox("Δεν υπάρχουν παραγγελίες που να χρειάζονται επεξεργασία.", MsgBoxStyle.Information)
            End If

        Else
            MsgBox("Σφάλμα στην αναζήτηση των παραγγελιών προς επεξεργασία : " & myerror, MsgBoxStyle.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Second stage of the refund. It picks rows that the first stage marked as calculated but that
    ''' have not yet been returned. For each one it adds HoursToReturn to the prepaid packet and
    ''' marks the order row as returned, both in one transaction. A row flagged
    ''' HoursReturnedToPacket = 1 is not selected again, so rerunning the button does not add the
    ''' same hours twice.
    ''' </summary>
    Private Sub ReturnHoursCalced_Click(sender As Object, e As EventArgs) Handles ReturnHoursCalced.Click

        Dim myerror As String = ""

        Dim sSQL As String = "SELECT " & _
                                "`o`.`cboClientID`, " & _
                                "`o`.`OrderActivatedDT`, " & _
                                "`os`.`HoursBought`, " & _
                                "`os`.`DurationBought`, " & _
                                "`os`.`cboClientsStudentPrepaidPacketsID`, " & _
                                "`os`.`ID` as osID, " & _
                                "`os`.`HoursCalculated`, " & _
                                "`os`.`HoursToReturn`, " & _
                                "`os`.`HoursReturnedToPacket`, " & _
                                "`os`.`RealHoursCalculated`, " & _
                                "`os`.`HoursBalance`, " & _
                                "`os`.`ExpireDTCalculatedForOrder`, " & _
                                "`os`.`sUsername` as `UserName`, " & _
                                "`os`.`cboUserRealID` as `RealID` " & _
                                "FROM `garnero_sales`.`tblOrders` as `o` " & _
                                "INNER JOIN `garnero_sales`.`tblOrdersStudents` as `os` " & _
                                "ON `o`.`ID` = `os`.`cboOrdersID` " & _
                                "INNER JOIN `garnero_sales`.`tblStudentProducts` as `sp` " & _
                                "ON `sp`.`ID` = `os`.`cboStudentProductsID` " & _
                                "LEFT JOIN `garnero_athina`.`tblUsers` as `u` " & _
                                "ON `u`.`RealID` = `os`.`cboUserRealID` " & _
                                "WHERE `sp`.`ReturnHoursLeftAfterExpire` = 1 AND `os`.`HoursCalculated` = 1 AND `os`.`HoursReturnedToPacket` = 0 " & _
                                "ORDER BY `osID` ASC"

        ' Unlike the first stage, success is judged by an empty myerror, not by the table being
        ' non-Nothing.
        Dim myt1 As DataTable = myServ.GetDataTable(sSQL, Nothing, myerror)

        If myerror = "" Then

            If myt1.Rows.Count > 0 Then

                ' Each row gets its own connection and transaction, so a failure affects only that
                ' order and the loop moves on to the next one.
                Dim myConn As MySqlConnection = Nothing
                Dim myTrans As MySqlTransaction = Nothing

                ReturnHoursCalcedProgressBar.Minimum = 0
                ReturnHoursCalcedProgressBar.Value = 0
                ReturnHoursCalcedProgressBar.Maximum = myt1.Rows.Count

                Dim myt2 As DataTable = New DataTable
                myt2.Columns.Add("osID", GetType(Integer))
                myt2.Columns.Add("RealID", GetType(Integer))
                myt2.Columns.Add("UserName", GetType(String))
                myt2.Columns.Add("RealHoursCalculated", GetType(Double))
                myt2.Columns.Add("HoursBought", GetType(Integer))
                myt2.Columns.Add("HoursToReturn", GetType(Integer))
                myt2.Columns.Add("HoursCalculated", GetType(Double))
                myt2.Columns.Add("HoursBalance", GetType(Double))
                myt2.Columns.Add("HoursReturnedDT", GetType(Date))
                myt2.Columns.Add("OrderActivatedDT", GetType(Date))
                myt2.Columns.Add("ExpireDTCalculatedForOrder", GetType(Date))
                myt2.Columns.Add("HoursReturnedToPacket", GetType(Boolean))
                myt2.Columns.Add("cboClientID", GetType(Integer))

                For k As Integer = 0 To myt1.Rows.Count - 1

                    ReturnHoursCalcedProgressBar.Value = k + 1
                    ReturnHoursCalcedProgressBar.Refresh()

                    ' TransactionStart fills myConn and myTrans, and both updates below run on
                    ' them. If starting fails, that row is skipped with a message.
                    If myServ.TransactionStart(myConn, myTrans, myerror) Then

                        ' The hours are added to the packet's current HoursLeft on the server, so
                        ' the value does not depend on a copy read earlier.
                        sSQL = "UPDATE `garnero_sales`.`tblClientsStudentPrepaidPackets` " & _
                              "SET `HoursLeft` = `HoursLeft` + @HoursToReturn " & _
                              "WHERE `ID` = @cboClientsStudentPrepaidPacketsID LIMIT 1"

                        ' The packet row named by cboClientsStudentPrepaidPacketsID must be
                        ' updated. If no row is affected, the order is not flagged, and the rows
                        ' counted as calculated stay eligible for a later run.
                        If myServ.ExecuteSqlCommand(sSQL, _
                                                   myServ.GetParamArrayList("@HoursToReturn", myt1.Rows(k)("HoursToReturn"), _
                                                                            "@cboClientsStudentPrepaidPacketsID", myt1.Rows(k)("cboClientsStudentPrepaidPacketsID")), _
                                                   myerror, , myConn, myTrans) <> 0 Then

                            'All OK οι ώρες επιστράφηκαν στο πακέτο

                            sSQL = "UPDATE `garnero_sales`.`tblOrdersStudents` " & _
                                   "SET `HoursReturnedToPacket` = 1, `HoursReturnedDT` = now() " & _
                                   "WHERE `ID` = @osID LIMIT 1"

                            ' Flagging the order in the same transaction is what keeps a committed
                            ' refund from being applied twice. HoursReturnedDT takes the server's
                            ' now().
                            If myServ.ExecuteSqlCommand(sSQL, myServ.GetParamArrayList("@osID", myt1.Rows(k)("osID")), myerror, , myConn, myTrans) <> 0 Then

                                'Οι ώρες επιστράφηκαν στο πακέτο
                                If myServ.TransactionEnd(myConn, myTrans, myerror) = True Then

                                    myt2.Rows.Add(myt1.Rows(k)("osID"), _
                                                  myt1.Rows(k)("RealID"), _
                                                  myt1.Rows(k)("UserName"), _
                                                  myt1.Rows(k)("RealHoursCalculated"), _
                                                  myt1.Rows(k)("HoursBought"), _
                                                  myt1.Rows(k)("HoursToReturn"), _
                                                  myt1.Rows(k)("HoursCalculated"), _
                                                  myt1.Rows(k)("HoursBalance"), _
                                                  Now, _
                                                  myt1.Rows(k)("OrderActivatedDT"), _
                                                  myt1.Rows(k)("ExpireDTCalculatedForOrder"), _
                                                  myt1.Rows(k)("HoursReturnedToPacket"), _
                                                  myt1.Rows(k)("cboClientID") _
                                                )

                                Else

                                    MsgBox("Σφάλμα κατά το κλείσιμο του transaction για την παραγγελία με osID = " & myt1.Rows(k)("osID") & " : " & myerror, MsgBoxStyle.Exclamation)

                                End If

                            Else
                                MsgBox("Σφάλμα στην ενημέρωση της εγγραφής του πίνακα tblOrdersStudents για να δηλώσω ότι έγινε η επιστροφή των ωρών της παραγγελίας με osID = " & myt1.Rows(k)("osID") & " : " & myerror, MsgBoxStyle.Exclamation)
                            End If

                        Else
                            MsgBox("Σφάλμα στην επιστροφή των ωρών της παραγγελίας " & myt1.Rows(k)("osID") & " στον πίνακα tblClientsStudentPrepaidPackets : " & myerror, MsgBoxStyle.Exclamation)
                        End If

                    Else
                        MsgBox("Δεν ήταν δυνατό να ξεκινήσει το transaction για την επιστροφή των ωρών της παραγγελίας με osID = " & myt1.Rows(k)("osID") & " : " & myerror, MsgBoxStyle.Exclamation)
                    End If

                    ' Both variables are cleared so that the next row's TransactionStart begins
                    ' with Nothing rather than the previous row's objects.
                    myTrans = Nothing
                    myConn = Nothing

                Next

                myDataGrid.DataSource = myt2

            Else
                MsgBox("Δεν βρέθηκαν εγγραφές που να περιέχουν υπολογισμένες ώρες που δεν έχουν επιστραφεί.", MsgBoxStyle.Information)
            End If

        Else
            MsgBox("Σφάλμα κατά την ανάκτηση των εγγραφών που περιέχουν ώρες που πρέπει να επιστραφούν : " & myerror, MsgBoxStyle.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Lists the individual sessions behind the selected grid row. It uses the same start bound and
    ''' inclusive VisitStart range as the visit sum in CalcReturnHours_Click. The selected row must
    ''' have RealID and OrderActivatedDT cells.
    ''' </summary>
    Private Sub ShowVisitsButton_Click(sender As Object, e As EventArgs) Handles ShowVisitsButton.Click

        Dim myerror As String = ""

        If myDataGrid.SelectedRows.Count = 1 Then

            Dim cboStudentRealID As Integer = myDataGrid.CurrentRow.Cells("RealID").Value
            Dim OrderStartDT As Date = myDataGrid.CurrentRow.Cells("OrderActivatedDT").Value
            ' The stored window end is used when present. When ExpireDTCalculatedForOrder is null,
            ' the code falls back to OrderExpireDate, a column that exists in the grid filled by
            ' ShowOrdersWithReturnOptionButton_Click.
            Dim OrderExpireDT As Date = If(IsDBNull(myDataGrid.CurrentRow.Cells("ExpireDTCalculatedForOrder").Value), _
                                           myDataGrid.CurrentRow.Cells("OrderExpireDate").Value, _
                                           myDataGrid.CurrentRow.Cells("ExpireDTCalculatedForOrder").Value)

            Dim sSQL As String = "SELECT " & _
                                "`VisitStart` as `Έναρξη Session`, " & _
                                "`VisitEnd` as `Λήξη session`, " & _
                                "`TotalHours` as `Ώρες που καταναλώθηκαν` " & _
                                "FROM `garnero_athina`.`tblVisits` " & _
                                "WHERE `cboStudentRealID` = @StudentRealID " & _
                                "AND `VisitStart` >= @OrderStartDT " & _
                                "AND `VisitStart` <= @OrderEndDT"

            Dim myt1 As DataTable = myServ.GetDataTable(sSQL, _
                                                        myServ.GetParamArrayList("@StudentRealID", cboStudentRealID, _
                                                                                 "@OrderStartDT", mySQLServer.ConvertDateTimeToMySQLNullable(OrderStartDT), _
                                                                                 "@OrderEndDT", mySQLServer.ConvertDateTimeToMySQLNullable(OrderExpireDT)), _
                                                        myerror)

            If myerror = "" Then

                If myt1.Rows.Count > 0 Then

                    ' The sessions are shown in a separate window, and their TotalHours add up to
                    ' the hours that counted against the order.
                    Dim qpf As QueryPresenterForm = New QueryPresenterForm(myServ, "Sessions που χρεώθηκαν στην συγκεκριμένη παραγγελία (το σύνολο αυτών των επιμέρους ωρών είναι οι ώρες που αξιοποιήθηκαν από τον μαθητή)", _
                                                                           myt1, False, False, True)
                    qpf.Show()

                Else
                    MsgBox("Δεν έχουν καταγραφεί sessions που να αντιστοιχούν σε αυτή την παραγγελία. Ο μαθητής δεν χρησιμοποίησε καμία από τις ώρες που είχε αγοράσει.", MsgBoxStyle.Information)
                End If

            Else
                MsgBox("Σφάλμα κατά την εύρεση των sessions που έγιναν με βάση αυτή την παραγγελία : " & myerror, MsgBoxStyle.Exclamation)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens the student's report for the UserName in the selected grid row, in ShowLast mode, with
    ''' the same connection details this form was given.
    ''' </summary>
    Private Sub StudentReportButton_Click(sender As Object, e As EventArgs) Handles StudentReportButton.Click
        If myDataGrid.SelectedRows.Count = 1 Then
            Dim sr As uTools.StudentReport = New StudentReport(myDataGrid.CurrentRow.Cells("UserName").Value, mySQLServerHost, mySQLUsers, mySQLUsersPasswords, StudentReport.ReportModes.ShowLast)
            sr.Show()
        End If
    End Sub

    ''' <summary>
    ''' Lists all of the selected student's orders, whatever their product, so the refund rows can
    ''' be compared with the rest of the student's purchases.
    ''' </summary>
    Private Sub AllOrdersOfStudentButton_Click(sender As Object, e As EventArgs) Handles AllOrdersOfStudentButton.Click

        Dim myError As String = ""

        If myDataGrid.SelectedRows.Count = 1 Then

            Dim cboStudentRealID As Integer = myDataGrid.CurrentRow.Cells("RealID").Value

            ' Unlike the other queries, there is no product or flag filter here; only
            ' cboUserRealID limits the rows, and OrderCancelled is included for display.
            Dim sSQL As String = "SELECT `os`.`ID`, " & _
"`os`.`cboOrdersID`, " & _
"`os`.`cboClientsStudentPrepaidPacketsID`, " & _
"`os`.`sSurName`, " & _
"`os`.`HoursBought`, " & _
"`os`.`DurationBought`, " & _
"`os`.`HoursCalculated`, " & _
"`os`.`HoursToReturn`, " & _
"`os`.`HoursReturnedToPacket`, " & _
"`os`.`HoursReturnedDT`, " & _
"`os`.`RealHoursCalculated`, " & _
"`os`.`HoursBalance`, " & _
"`os`.`ExpireDTCalculatedForOrder`, " & _
"`o`.`OrderActivatedDT`, " & _
"`o`.`cboClientID`, " & _
"`o`.`OrderCancelled` " & _
"FROM `garnero_sales`.`tblOrdersStudents` as `os` " & _
"INNER JOIN `garnero_sales`.`tblOrders` as `o` " & _
"ON `o`.`ID` = `os`.`cboOrdersID` WHERE `cboUserRealID` = @StudentRealID"

            Dim myt1 As DataTable = myServ.GetDataTable(sSQL, _
                                                        myServ.GetParamArrayList("@StudentRealID", cboStudentRealID), _
                                                        myError)

            If myError = "" Then

                If myt1.Rows.Count > 0 Then

                    Dim qpf As QueryPresenterForm = New QueryPresenterForm(myServ, "Παραγγελίες που καταχωρήθηκαν για τον συγκεκριμένο μαθητή", myt1, False, False, True)
                    qpf.Show()

                Else
                    MsgBox("Δεν έχουν καταγραφεί παραγγελίες γι' αυτόν τον μαθητή. Αυτό είναι πολύ περίεργο αν εδώ ήρθα από το παράθυρο της παρακολούθησης των επιστροφών.", MsgBoxStyle.Information)
                End If

            Else
                MsgBox("Σφάλμα κατά την εύρεση των παραγγελιών αυτού του μαθητή : " & myError, MsgBoxStyle.Exclamation)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Read-only listing that filters eligible orders by the two check boxes. Checking neither box
    ''' shows orders still waiting to be calculated. Checking only HoursCalcedCheckBox shows orders
    ''' waiting to be returned, and checking both shows orders already returned.
    ''' </summary>
    Private Sub ShowOrdersWithReturnOptionButton_Click(sender As Object, e As EventArgs) Handles ShowOrdersWithReturnOptionButton.Click

        Dim myerror As String = ""

        ' It uses the same joins and ordering as the first stage but adds OrderExpireDate and
        ' HoursReturnedDT. That makes the grid usable by ShowVisitsButton_Click even for orders
        ' not yet calculated.
        Dim sSQL As String = "SELECT " & _
                            "`o`.`cboClientID`, " & _
                            "`o`.`OrderActivatedDT`, " & _
                            "`os`.`HoursBought`, " & _
                            "`os`.`DurationBought`, " & _
                            "`u`.`RealID`, " & _
                            "`u`.`UserName`, " & _
                            "`u`.`TotalHours`, " & _
                            "`u`.`MaxHours`, " & _
                            "`u`.`ExpireDate`, " & _
                            "DATE(DATE_ADD(`o`.`OrderActivatedDT`, INTERVAL `os`.`DurationBought` DAY)) as `OrderExpireDate`, " & _
                            "`u`.`FirstSyncDate`, " & _
                            "`os`.`cboClientsStudentPrepaidPacketsID`, " & _
                            "`os`.`ID` as osID, " & _
                            "`os`.`HoursCalculated`, " & _
                            "`os`.`HoursToReturn`, " & _
                            "`os`.`HoursReturnedToPacket`, " & _
                            "`os`.`RealHoursCalculated`, " & _
                            "`os`.`HoursBalance`, " & _
                            "`os`.`ExpireDTCalculatedForOrder`, " & _
                            "`os`.`HoursCalculated`, " & _
                            "`os`.`HoursReturnedDT` " & _
                            "FROM `garnero_sales`.`tblOrders` as `o` " & _
                            "INNER JOIN `garnero_sales`.`tblOrdersStudents` as `os` " & _
                            "ON `o`.`ID` = `os`.`cboOrdersID` " & _
                            "INNER JOIN `garnero_sales`.`tblStudentProducts` as `sp` " & _
                            "ON `sp`.`ID` = `os`.`cboStudentProductsID` " & _
                            "LEFT JOIN `garnero_athina`.`tblUsers` as `u` " & _
                            "ON `u`.`RealID` = `os`.`cboUserRealID` " & _
                            "WHERE `sp`.`ReturnHoursLeftAfterExpire` = 1  AND `os`.`HoursCalculated` = @HoursCalculated AND `os`.`HoursReturnedToPacket` = @HoursReturnedToPacket " & _
                            "ORDER BY `u`.`RealID`, `o`.`OrderActivatedDT` ASC"

        ' Both check boxes are converted through ConvertBooleanToMySqlValue, the same call used
        ' when HoursCalculated is written in the first stage.
        Dim myt1 As DataTable = myServ.GetDataTable(sSQL, _
                                                    myServ.GetParamArrayList("@HoursCalculated", mySQLServer.ConvertBooleanToMySqlValue(HoursCalcedCheckBox.Checked, 1), _
                                                                             "@HoursReturnedToPacket", mySQLServer.ConvertBooleanToMySqlValue(HoursReturnedCheckBox.Checked, 1)), _
                                                    myerror)


        If Not myt1 Is Nothing Then

            If myt1.Rows.Count > 0 Then

                ' The query result is bound directly, so its column names become the grid cell
                ' names read by the detail buttons.
                myDataGrid.DataSource = myt1

            Else
                MsgBox("Δεν υπάρχουν παραγγελίες με δυνατότητα επιστροφής ωρών που πληρούν τα κριτήρια που βάλατε.", MsgBoxStyle.Information)
            End If

        Else
            MsgBox("Σφάλμα στην αναζήτηση των παραγγελιών με δυνατότητα επιστροφής ωρών : " & myerror, MsgBoxStyle.Exclamation)
        End If

    End Sub
End Class
