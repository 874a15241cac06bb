' Shows usage statistics for the product codes selected in the owning manager's grid and can
' export them to a new Excel workbook. On load, the selected rows' IDs go into one SQL query. The
' resulting table gets friendlier column names and three computed columns, and is bound to the
' statistics grid. The export reads that grid back, visible columns only, so the summary formulas'
' column letters depend on which grid columns are shown and in what order. Closing the form hands
' focus back to the owner.
Imports mys = MySql.Data.MySqlClient
Imports mysT = sTools.mySQLServer
Imports ex = Microsoft.Office.Interop.Excel

Public Class GlobalProductCodesStatistics
    ''' <summary>
    ''' Owner form that supplies the selected code rows and the database settings, and is
    ''' reactivated when this form closes.
    ''' </summary>
    Dim gpcmOwner As GlobalProductCodesManager
    Sub New(gpcmOwner As GlobalProductCodesManager)
        InitializeComponent()
        Me.gpcmOwner = gpcmOwner
    End Sub

    Private Sub GlobalProductCodesStatistics_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        gpcmOwner.Activate()
    End Sub

    Private Sub GlobalProductCodesStatistics_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim MYSQLCon As New mys.MySqlConnection

        Dim msErr As String = ""

        Dim sSQL As String = "SELECT pc.ExpireDate, pc.ProductCode, pc.cboKentroID, av.ProductName, gps.* " _
        & "FROM tblProductCodesGlobal as pc " _
        & "LEFT JOIN tblAvailableProducts as av ON pc.cboAvailableProductsID = av.ID " _
        & "LEFT JOIN tblProductCodesStatistics as gps ON pc.ID = gps.cboProductCodesGlobalID " _
        & "WHERE ("
        ' Each selected row adds "pc.ID = n OR ", so for IDs 7 and 9 the query ends in "(pc.ID = 7
        ' OR pc.ID = 9)" once the trailing " OR " is removed below.
        For Each row In gpcmOwner.GlobalProductCodes.SelectedRows
            sSQL &= "pc.ID = " & CLng(row.Cells("ID").Value) & " OR "
        Next
        ' Drops the last four characters, the final " OR ", and closes the parenthesis.
        sSQL = sSQL.Substring(0, sSQL.Length - 4) & ")"


        ' The LEFT JOINs keep codes that have no statistics row, and their statistics fields come
        ' back as DBNull; the loop below checks for that.
        Dim dT As DataTable = New mysT(gpcmOwner.myApp.mySQLServerHost,
                                           gpcmOwner.myApp.mySQLUsers,
                                           gpcmOwner.myApp.mySQLUsersPasswords,
                                           "00105105400100104<5<:04Z4<51049",
                                           sTools.mySQLServer.mySQLServers.cSch,
                                           False).GetDataTable(sSQL,
                                               Nothing, msErr,
                                               False, -1, False, Nothing, Nothing)

        ' Renaming changes the grid column names, which the export writes as Excel headers.
        ' ExpireDate keeps its name because later lines refer to it.
        dT.Columns("cboKentroID").ColumnName = "Κέντρο"
        dT.Columns("ProductCode").ColumnName = "Κωδικός"
        dT.Columns("ProductName").ColumnName = "Προϊόν"

        ' The computed columns are appended after the joined statistics columns, so they end up
        ' last in the grid and in the export.
        dT.Columns.Add("HoursUsed", System.Type.GetType("System.Double"))
        dT.Columns.Add("DaysInActive", System.Type.GetType("System.Int32"))
        dT.Columns.Add("DaysToExpire", System.Type.GetType("System.Int32"))

        For Each row In dT.Rows
            If Not IsDBNull(row("TotalTimeUsed")) Then
                ' Divides TotalTimeUsed by 3600 and rounds to two places, so 5400 becomes 1.5.
                row("HoursUsed") = Math.Round(row("TotalTimeUsed") / 3600, 2)
            Else
                row("HoursUsed") = 0
            End If

            If Not IsDBNull(row("LastSession")) Then
                ' Counts whole days from the last session to today; -1 marks a code with no
                ' recorded session.
                row("DaysInActive") = DateDiff(DateInterval.Day, row("LastSession"), Today)

            Else
                row("DaysInActive") = -1
            End If
            If Not IsDBNull(row("ExpireDate")) Then
                ' Positive while the expiry date is still ahead and negative once it has passed;
                ' -1 is written when there is no expiry date.
                row("DaysToExpire") = DateDiff(DateInterval.Day, Today, row("ExpireDate"))
            Else
                row("DaysToExpire") = -1
            End If

        Next

        PrCodesStatisticsGrid.DataSource = dT

        ' Hidden columns are skipped by the export, which keeps them out of the worksheet.
        PrCodesStatisticsGrid.Columns("ID").Visible = False
        PrCodesStatisticsGrid.Columns("cboProductCodesGlobalID").Visible = False
        PrCodesStatisticsGrid.Columns("ExpireDate").Visible = False

    End Sub

    Private Sub ExportToExcel_Click(sender As Object, e As EventArgs) Handles ExportToExcel.Click


        'Declare and instantiate the Excel application

        Dim xlApp As New ex.ApplicationClass
        Dim xlWS As New ex.WorksheetClass

        ' Headers go on row 4 and data starts on row 5, leaving rows 1-2 for the summary labels
        ' and formulas.
        Dim iRow As Integer = 4
        Dim jCol As Integer = 1

        Dim SCR As Integer = iRow

        'Make the Excel Application visible 
        xlApp.Visible = True

        'Add a workbook to the Excel application. 
        xlApp.Workbooks.Add()

        ' Replaces the worksheet object created above with the first sheet of the newly added
        ' workbook.
        xlWS = xlApp.ActiveWorkbook.ActiveSheet

        For Each col As DataGridViewColumn In Me.PrCodesStatisticsGrid.Columns


            If col.Visible = True Then
                xlWS.Cells(iRow, jCol) = col.Name
                jCol += 1
            End If

        Next

        For Each row As DataGridViewRow In Me.PrCodesStatisticsGrid.Rows
            iRow += 1

            jCol = 1
            'Loop through each cell in the row    
            For Each cell As DataGridViewCell In row.Cells
                If cell.Visible = True Then
                    xlWS.Cells(iRow, jCol) = cell.Value

                    ' Blue font flags codes that have been inactive for more than 15 days.
                    If Me.PrCodesStatisticsGrid.Columns(cell.ColumnIndex).Name = "DaysInActive" Then
                        If cell.Value > 15 Then
                            xlWS.Cells(iRow, jCol).font.color = RGB(0, 0, 255)
                        End If
                    End If

                    ' Blue font flags codes expiring in fewer than 15 days.
                    If Me.PrCodesStatisticsGrid.Columns(cell.ColumnIndex).Name = "DaysToExpire" Then
                        If cell.Value < 15 Then
                            xlWS.Cells(iRow, jCol).font.color = RGB(0, 0, 255)
                        End If
                    End If

                    jCol += 1
                End If
            Next
        Next


        ' SCR now holds the last data row, so with 10 grid rows the ranges below run 5 to 14, for
        ' example =AVERAGE(F5:F14).
        SCR = iRow

        xlWS.Range("B1").FormulaR1C1 = "Σύνολο κωδικών : " & Me.PrCodesStatisticsGrid.Rows.Count
        xlWS.Range("D1").FormulaR1C1 = "Από"

        ' Columns D and E are expected to hold dates, so the summary shows their earliest and
        ' latest values rather than averages.
        xlWS.Range("D2").Formula = "=MIN(D5:D" & SCR & ")"

        xlWS.Range("E1").FormulaR1C1 = "Έως"
        xlWS.Range("E2").Formula = "=MAX(E5:E" & SCR & ")"

        xlWS.Range("F1").FormulaR1C1 = "ΜΟ Sessions"
        xlWS.Range("F2").Formula = "=AVERAGE(F5:F" & SCR & ")"

        xlWS.Range("G1").FormulaR1C1 = "ΜΟ TotalDays"
        xlWS.Range("G2").Formula = "=AVERAGE(G5:G" & SCR & ")"

        xlWS.Range("H1").FormulaR1C1 = "ΜΟ WorkingDays"
        xlWS.Range("H2").Formula = "=AVERAGE(H5:H" & SCR & ")"

        xlWS.Range("I1").FormulaR1C1 = "ΜΟ TotalTimeUsed"
        xlWS.Range("I2").Formula = "=AVERAGE(I5:I" & SCR & ")"

        xlWS.Range("J1").FormulaR1C1 = "ΜΟ SessionsPerDay"
        xlWS.Range("J2").Formula = "=AVERAGE(J5:J" & SCR & ")"

        xlWS.Range("K1").FormulaR1C1 = "ΜΟ SessionsPerWorkingDay"
        xlWS.Range("K2").Formula = "=AVERAGE(K5:K" & SCR & ")"

        xlWS.Range("L1").FormulaR1C1 = "ΜΟ UsagePerDay"
        xlWS.Range("L2").Formula = "=AVERAGE(L5:L" & SCR & ")"

        xlWS.Range("M1").FormulaR1C1 = "ΜΟ UsagePerWorkingDay"
        xlWS.Range("M2").Formula = "=AVERAGE(M5:M" & SCR & ")"

        xlWS.Range("N1").FormulaR1C1 = "ΜΟ UsagePerSession"
        xlWS.Range("N2").Formula = "=AVERAGE(N5:N" & SCR & ")"

        xlWS.Range("O1").FormulaR1C1 = "ΜΟ HoursUsed"
        xlWS.Range("O2").Formula = "=AVERAGE(O5:O" & SCR & ")"

        xlWS.Range("P1").FormulaR1C1 = "ΜΟ DaysInActive"
        xlWS.Range("P2").Formula = "=AVERAGE(P5:P" & SCR & ")"

        xlWS.Range("Q1").FormulaR1C1 = "ΜΟ DaysToExpire"
        xlWS.Range("Q2").Formula = "=AVERAGE(Q5:Q" & SCR & ")"

        ' Applies a two-decimal number format to the averages in F2:Q2.
        xlWS.Range("F2:Q2").select()
        xlApp.Selection.numberformat = "#,##0.00"


        xlWS.Range("C4").select()
        ' Turns on AutoFilter for the table whose header row is row 4.
        xlApp.Selection.AutoFilter

        xlWS.Columns("A:Q").select()
        xlWS.Columns("A:Q").entirecolumn.autofit()

    End Sub
End Class
