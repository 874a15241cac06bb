' Shows usage statistics from a MySQL database in one grid on a Windows form, and can copy that
' grid into a new Excel workbook. Each report button builds a fixed SQL string. Most pass it to
' GetStatsDataTable, which runs it through the shared myServer object, decrypts any KentroName
' column and binds the result to StatsGrid with a record count. The concurrent-codes and
' server-load reports bind their own tables; the server-load report pivots name/value rows into
' one row per load snapshot. The Load handler fills the product combo box whose ID the
' product-filtered reports read, and ExportData copies whatever StatsGrid currently shows.
Imports MySql.Data.MySqlClient
Imports Excel = Microsoft.Office.Interop.Excel
Imports sTools
Imports GMAppObjs.gpcTools


Public Class StatisticsCenter
    ''' <summary>
    ''' Product list loaded once in StatisticsCenter_Load and used as the data source of
    ''' ProductComboBox, so the combo's SelectedValue is a product ID.
    ''' </summary>
    Private ProductsDT As DataTable
    ''' <summary>
    ''' The one server object every report and the product list go through; it is created in the
    ''' constructor, so it exists before Load runs.
    ''' </summary>
    Private myServer As mySQLServer
    ''' <summary>
    ''' Passed to each GetDataTable call and shown to the user when a call returns Nothing; all
    ''' handlers share this one field.
    ''' </summary>
    Dim rm As String = ""
    Public Sub New(mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String)
        InitializeComponent()
        ' Builds the server object from the caller's host, user and password together with fixed
        ' arguments, before any handler can run a query.
        myServer = New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049",
                              mySQLServer.mySQLServers.belneriaMgrServer, False)
    End Sub

    ''' <summary>
    ''' Lists the concurrent product code entries. Because every join is a LEFT JOIN, an entry stays
    ''' in the list even when its code, product, PC or client row is missing, and those columns are
    ''' then null.
    ''' </summary>
    Private Sub ShowConcurrentCodes_Click(sender As Object, e As EventArgs) Handles ShowConcurrentCodes.Click
        Try
            Dim SqlStr = "SELECT cpc.`LastActivityDateTime`, pc.`ProductCode`, pc.`cboKentroID`, av.`ProductName`, pcr.`PCName`, cc.`Title` FROM `tblConcurrentProductCodes` as cpc LEFT JOIN `tblProductCodesGlobal` as pc ON cpc.`cboProductCodesGlobalID` = pc.`ID` LEFT JOIN `tblAvailableProducts` as av ON cpc.`cboAvailableProductsID` = av.`ID` LEFT JOIN `tblPCsRecorded` as pcr ON cpc.`cboPCsRecordedID` = pcr.`ID` LEFT JOIN `tblClients` as cc ON pc.`cboKentroID` = cc.`ID`"
            Dim dt As DataTable = myServer.GetDataTable(SqlStr, Nothing, rm, False, -1, False, Nothing, Nothing)
            If dt IsNot Nothing Then
                For Each drr As DataRow In dt.Rows
                    ' Client titles are passed through Enc.DecryptString before display, and null
                    ' titles from unmatched clients are skipped so the decrypt call never receives
                    ' DBNull.
                    If Not IsDBNull(drr("Title")) Then drr("Title") = Enc.DecryptString(drr("Title"), False)
                Next
                StatsGrid.DataSource = dt
                StatsGrid.AutoResizeColumns()
                ' The count is followed by the local time of the refresh, so the user can tell
                ' when the list was last loaded.
                RecordCount.Text = dt.Rows.Count & "  @" & Now()
            Else
                ' A Nothing table means the query did not return data, so rm is shown instead of
                ' clearing the grid; the previous result stays visible.
                MsgBox("ShowConcurrentCodes_Click : " & rm, MsgBoxStyle.Exclamation)
            End If

        Catch Exmsg As MySqlException
            ' MySQL errors are shown with their error code and number as well as the message, and
            ' other errors fall through to the general handler below.
            MsgBox(Exmsg.Message & " - " & Exmsg.ErrorCode & " - " & Exmsg.Number)
        Catch ex As Exception
            MsgBox("ShowConcurrentCodes_Click : " & ex.Message)
        End Try

    End Sub

    Private Sub StatisticsCenter_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Brings the menu form back to the front when this window closes.
        MenuForm.Activate()
    End Sub

    Private Sub StatisticsCenter_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged

    End Sub

    Private Sub ShowServerLoad_Click(sender As Object, e As EventArgs) Handles ShowServerLoad.Click
        ' Rows come newest load first, and within a load in parameter insertion order. LIMIT 10
        ' counts joined parameter rows, not loads: with 4 parameters per load, 10 rows hold two
        ' full loads and only 2 parameters of a third.
        Dim SqlStr = "SELECT sl.Moment, slp.cboServerLoadID, slp.ParamName, slp.ParamValue FROM `tblServerLoad` as sl LEFT JOIN `tblServerLoadParams` as slp ON sl.`ID` = slp.`cboServerLoadID` ORDER BY `cboServerLoadID` DESC, slp.`ID` ASC LIMIT 10"

        ' Reads through its own connection and adapter rather than GetDataTable, so this report
        ' gets no rm message and no exception handling; the connection is closed at the end of the
        ' method.
        Dim cn As MySqlConnection = myServer.ReturnConnection()
        Dim da As New MySqlDataAdapter(SqlStr, cn)
        Dim ldt As New DataTable
        da.Fill(ldt)

        Dim dr, drr As DataRow

        If ldt.Rows.Count > 0 Then

            '' 1st create the datatable that's going to hold our data
            Dim newdt As New DataTable

            ' Builds the pivot table: one Moment column, then one Decimal column for each
            ' parameter name of the newest load (the first row's load ID). Any later load must use
            ' only names from this set, or the value assignment below fails.
            newdt.Columns.Add("Moment", Type.GetType("System.DateTime"))
            For Each dr In ldt.Select("cboServerLoadID=" & ldt.Rows(0)("cboServerLoadID"))
                newdt.Columns.Add(dr("ParamName"), Type.GetType("System.Decimal"))
            Next

            ' Starts at -1 so the first row always counts as a new load. Rows of one load are
            ' contiguous because of the ORDER BY, so the check creates exactly one output row per
            ' load ID.
            Dim tmpInt As Integer = -1
            For Each dr In ldt.Rows
                '' check if we have already process a row like that one.
                If tmpInt <> dr("cboServerLoadID") Then
                    tmpInt = dr("cboServerLoadID")
                    '' create the new row
                    drr = newdt.NewRow()
                    drr("Moment") = dr("Moment")

                    ' Collects every parameter of the current load with a Select on its ID, so the
                    ' output row is filled in one pass, whatever order the rows come in.
                    For Each _drr In ldt.Select("cboServerLoadID=" & tmpInt)
                        ' Each value is turned into a string with its dots replaced by commas
                        ' before it goes into the Decimal column. The conversion therefore expects
                        ' a culture whose decimal separator is a comma: "1.5" becomes "1,5" and is
                        ' read as 1.5.
                        drr(_drr("ParamName")) = _drr("ParamValue").ToString.Replace(".", ",")
                    Next
                    newdt.Rows.Add(drr)

                End If
            Next

            ' Unlike the other reports, this one does not update RecordCount, and when no rows
            ' come back the grid keeps its previous content.
            StatsGrid.DataSource = newdt
            StatsGrid.AutoResizeColumns()
        End If

        cn.Close()
        cn.Dispose()

    End Sub

    Private Sub GeneralStatisticsPerCenter_Click(sender As Object, e As EventArgs) Handles GeneralStatisticsPerCenter.Click
        ' Per client: DailyPlatformUsageHours divides total hours by the days from the earliest
        ' SessionEnd to today plus one. For example, 120 hours whose earliest end was 59 days ago
        ' gives 120 / 60 = 2.00. The per-code figure divides that by CodesCount, which counts
        ' joined session rows, so with 40 sessions it gives 0.050. Sessions at or above 36000
        ' seconds (ten hours) or of zero length are excluded, as in the other session reports.
        GetStatsDataTable("SELECT cboKentroID, cc.`Title` as KentroName, COUNT(ProductName) as CodesCount, ROUND(SUM(TotalSeconds)/3600,1) as TotalTime, SUM(KBDownloadedInSession) as KBDownloadSum, DATEDIFF(MAX(cs.SessionEnd),MIN(cs.SessionStart))+1 as TotalDays, DATEDIFF(CURDATE(), MAX(cs.SessionEnd)) as DaysInActive, ROUND((SUM(TotalSeconds)/3600)/(DATEDIFF(CURDATE(), MIN(cs.SessionEnd))+1),2) as DailyPlatformUsageHours, ROUND(ROUND((SUM(TotalSeconds)/3600)/(DATEDIFF(CURDATE(), MIN(cs.SessionEnd))+1),2)/(COUNT(ProductName)),3) as DailyPerCodePlatformUsageHours FROM `tblProductCodesSessions` as cs INNER JOIN `tblProductCodesGlobal` gc ON cs.cboProductCodesGlobalID = gc.ID INNER JOIN `tblAvailableProducts` as av ON gc.cboAvailableProductsID = av.ID INNER JOIN `tblClients` as cc ON gc.`cboKentroID` = cc.`ID` WHERE cboKentroID <> 0 AND cboKentroID < 10000 AND TotalSeconds < 36000 AND TotalSeconds > 0 AND cs.`SessionStart` > '2013-01-01' GROUP BY cboKentroID ORDER BY DailyPlatformUsageHours DESC")
    End Sub

    Private Sub UsagePerProductCode_Click(sender As Object, e As EventArgs) Handles UsagePerProductCode.Click
        ' Quality is total seconds, not hours, divided by the days from the first session start to
        ' the last session end plus one, plus the days since that last end. Example: 7200 seconds
        ' over a 10-day span that ended 5 days ago gives 7200 / 15 = 480.0. Rows are grouped per
        ' code ID, so each code appears once.
        GetStatsDataTable("SELECT gc.ProductCode, av.ProductName, av.ProductPlatform, cboKentroID, SUM(SuccessfullExit) as SuccessfullExitCount, COUNT(SuccessfullExit) as TotalSessions, ROUND(SUM(TotalSeconds),1) as TotalTime, SUM(KBDownloadedInSession) as KBDownloadedSum, DATEDIFF(MAX(cs.SessionEnd), MIN(cs.SessionStart))+1 as TotalWorkingDays, DATEDIFF(CURDATE(), MAX(cs.SessionEnd)) as DaysInActive, ROUND(ROUND(SUM(TotalSeconds),1) / (DATEDIFF(MAX(cs.SessionEnd), MIN(cs.SessionStart))+1+DATEDIFF(CURDATE(), MAX(cs.SessionEnd))),1) as Quality FROM `tblProductCodesSessions` as cs INNER JOIN `tblProductCodesGlobal` gc ON cs.cboProductCodesGlobalID = gc.ID INNER JOIN `tblAvailableProducts` as av ON gc.cboAvailableProductsID = av.ID WHERE cboKentroID <> 0 AND cboKentroID < 10000 AND TotalSeconds < 36000 AND TotalSeconds > 0 AND cs.`SessionStart` GROUP BY gc.ID ORDER BY Quality DESC")
    End Sub

    Private Sub PlatformUsagePerDay_Click(sender As Object, e As EventArgs) Handles PlatformUsagePerDay.Click
        ' One row per calendar day of session start, newest first. Hours are rounded to one
        ' decimal.
        GetStatsDataTable("SELECT DATE(cs.SessionStart) DayReferenced, COUNT(ProductName) as CodesActivationsCount, ROUND(SUM(TotalSeconds)/3600,1) as PlatformUsageHours, SUM(KBDownloadedInSession) as KBDownloadSum FROM `tblProductCodesSessions` as cs INNER JOIN `tblProductCodesGlobal` gc ON cs.cboProductCodesGlobalID = gc.ID INNER JOIN `tblAvailableProducts` as av ON gc.cboAvailableProductsID = av.ID WHERE cboKentroID <> 0 AND cboKentroID < 10000 AND TotalSeconds < 36000 AND TotalSeconds > 0 AND cs.`SessionStart` GROUP BY DATE(cs.SessionStart) ORDER BY cs.SessionStart DESC")
    End Sub

    Private Sub PlatformUsagePerDayPerCenter_Click(sender As Object, e As EventArgs) Handles PlatformUsagePerDayPerCenter.Click
        ' Same measures as the per-day report, but grouped by day and client, so each day gives
        ' one row per active client ID.
        GetStatsDataTable("SELECT DATE(cs.SessionStart) DayReferenced, cboKentroID, COUNT(ProductName) as CodesCount, ROUND(SUM(TotalSeconds)/3600,1) as PlatformUsageHours, SUM(KBDownloadedInSession) as KBDownloadSum FROM `tblProductCodesSessions` as cs INNER JOIN `tblProductCodesGlobal` gc ON cs.cboProductCodesGlobalID = gc.ID INNER JOIN `tblAvailableProducts` as av ON gc.cboAvailableProductsID = av.ID WHERE cboKentroID <> 0 AND cboKentroID < 10000 AND TotalSeconds < 36000 AND TotalSeconds > 0 AND cs.`SessionStart` GROUP BY DATE(cs.SessionStart), cboKentroID ORDER BY cs.SessionStart DESC")
    End Sub

    Private Sub CodesPerPlatformVersion_Click(sender As Object, e As EventArgs) Handles CodesPerPlatformVersion.Click
        ' Counts codes per value of the platform version from their last session, highest version
        ' first.
        GetStatsDataTable("SELECT COUNT(ID) as CodesCount, `LastSessionPlatformVersion` as PlatformVersion FROM `tblProductCodesStatistics` GROUP BY `LastSessionPlatformVersion` ORDER BY `LastSessionPlatformVersion` DESC")
    End Sub

    Private Sub ActiveRecurringCodes_Click(sender As Object, e As EventArgs) Handles ActiveRecurringCodes.Click
        ' The School codes whose expiry is after today, excluding the fixed far-future expiry
        ' value that the no-expire report selects. Today's date is built from Now's year, month
        ' and day without zero padding, so single-digit months and days appear as one digit.
        GetStatsDataTable("SELECT gpc.`ID` as ProductCodeID, ProductName, ProductPlatform, ProductType, ExpireDate, TotalTimeUsed, LastSession, ProductCode, cc.`Title` as KentroName, Suspended FROM `tblProductCodesGlobal` as gpc INNER JOIN `tblAvailableProducts` as av ON gpc.`cboAvailableProductsID` = av.`ID` INNER JOIN `tblProductCodesStatistics` as pcs ON gpc.`ID` = pcs.`cboProductCodesGlobalID` INNER JOIN `tblClients` as cc ON gpc.`cboKentroID` = cc.`ID` WHERE cboKentroID <> 0 AND cboKentroID < 10000 AND ProductPlatform = 'School' AND ExpireDate > '" & Now().Year & "-" & Now().Month & "-" & Now().Day & "' AND ExpireDate <> '2099-12-31'")
    End Sub

    Private Sub ActiveNoExpireCodes_Click(sender As Object, e As EventArgs) Handles ActiveNoExpireCodes.Click
        ' The School codes whose expiry equals the far-future value, least used first.
        GetStatsDataTable("SELECT ProductName, ProductPlatform, ProductType, ExpireDate, TotalTimeUsed, LastSession, cc.`Title` as KentroName, Suspended FROM `tblProductCodesGlobal` as gpc INNER JOIN `tblAvailableProducts` as av ON gpc.`cboAvailableProductsID` = av.`ID` INNER JOIN `tblProductCodesStatistics` as pcs ON gpc.`ID` = pcs.`cboProductCodesGlobalID` INNER JOIN `tblClients` as cc ON gpc.`cboKentroID` = cc.`ID` WHERE cboKentroID <> 0 AND cboKentroID < 10000 AND ProductPlatform = 'School' AND ExpireDate = '2099-12-31' ORDER BY `pcs`.`TotalTimeUsed` ASC")
    End Sub

    ''' <summary>
    ''' Shared runner for most reports: it runs the SQL, decrypts the KentroName column when the
    ''' query has one, binds the grid and shows the row count with the refresh time. On a Nothing
    ''' result only rm is shown, and the grid keeps its previous data.
    ''' </summary>
    Private Sub GetStatsDataTable(SqlStr As String)
        Dim dt As DataTable = myServer.GetDataTable(SqlStr, myServer.GetParamArrayList("x", "x"), rm, False, -1, False, Nothing, Nothing)
        If dt IsNot Nothing Then
            Try
                ' The column lookup by name returns Nothing when the query has no KentroName
                ' alias, so reports without client names skip decryption entirely.
                If dt.Columns.Item("KentroName") IsNot Nothing Then
                    Dim s As String = dt.Columns.Item("KentroName").ToString()
                    For Each drr As DataRow In dt.Rows
                        ' Null names, such as those from queries with no matching client, are left
                        ' untouched. An exception during decryption ends the loop and leaves the
                        ' remaining names as stored, and the grid is still bound below.
                        If Not IsDBNull(drr("KentroName")) Then drr("KentroName") = Enc.DecryptString(drr("KentroName"), False)
                    Next
                End If
            Catch ex As Exception
            End Try

            StatsGrid.DataSource = dt
            StatsGrid.AutoResizeColumns()
            RecordCount.Text = dt.Rows.Count & " records @" & Now()
        Else
            MsgBox(rm)
        End If
    End Sub

    Private Sub GeneralStatisticsPerProduct_Click(sender As Object, e As EventArgs) Handles GeneralStatisticsPerProduct.Click
        ' Per product: total hours, session count and average hours per session. For example, 90
        ' hours over 60 sessions gives 1.50 hours per session.
        GetStatsDataTable("SELECT avp.`ProductName`, ROUND(SUM(pcs.`TotalSeconds`) / 3600, 2) as ProductTotalHours, COUNT(pcs.`ID`) as TotalSessions, ROUND((SUM(pcs.`TotalSeconds`) / 3600) / COUNT(pcs.`ID`), 2) as HoursPerSession FROM `tblProductCodesSessions` as pcs INNER JOIN `tblProductCodesGlobal` as pcg ON pcs.`cboProductCodesGlobalID` = pcg.`ID` INNER JOIN `tblAvailableProducts` as avp ON pcg.`cboAvailableProductsID` = avp.`ID` WHERE cboKentroID <> 0 AND cboKentroID < 10000 AND TotalSeconds < 36000 AND TotalSeconds > 0 AND pcs.`SessionStart` > '2013-01-01' GROUP BY avp.`ProductName` ORDER BY `ProductTotalHours`  DESC")
    End Sub

    ''' <summary>
    ''' Both branches return hours per product and client. With ProductFilter checked, the result is
    ''' limited to the product ID selected in ProductComboBox.
    ''' </summary>
    Private Sub ProductUsagePerCenter_Click(sender As Object, e As EventArgs) Handles ProductUsagePerCenter.Click

        ''ALL CENTERS
        If Not ProductFilter.Checked Then
            GetStatsDataTable("SELECT ROUND(SUM(TotalSeconds)/3600,2) as `ProductUsage`, cc.`Title` as KentroName, pcg.`cboKentroID`, av.`ProductName` FROM `tblProductCodesSessions` as pcs INNER JOIN `tblProductCodesGlobal` as pcg ON pcs.`cboProductCodesGlobalID` = pcg.`ID` INNER JOIN `tblAvailableProducts` as av ON pcg.`cboAvailableProductsID` = av.`ID` INNER JOIN `tblClients` as cc ON pcg.`cboKentroID` = cc.`ID` WHERE cboKentroID <> 0 AND cboKentroID < 10000 AND TotalSeconds < 36000 AND TotalSeconds > 0 AND pcs.`SessionStart` > '2013-01-01' GROUP BY av.`ProductName`, pcg.`cboKentroID` ORDER BY `ProductName` ASC, `ProductUsage`")

        Else
            ''DEFINED PRODUCT
            GetStatsDataTable("SELECT ROUND(SUM(TotalSeconds)/3600,2) as `ProductUsage`, cc.`Title` as KentroName, pcg.`cboKentroID`, av.`ProductName` FROM `tblProductCodesSessions` as pcs INNER JOIN `tblProductCodesGlobal` as pcg ON pcs.`cboProductCodesGlobalID` = pcg.`ID` INNER JOIN `tblAvailableProducts` as av ON pcg.`cboAvailableProductsID` = av.`ID` INNER JOIN `tblClients` as cc ON pcg.`cboKentroID` = cc.`ID` WHERE av.`ID` = '" & CInt(ProductComboBox.SelectedValue) & "' AND cboKentroID <> 0 AND cboKentroID < 10000 AND TotalSeconds < 36000 AND TotalSeconds > 0 AND pcs.`SessionStart` > '2013-01-01' GROUP BY av.`ProductName`, pcg.`cboKentroID` ORDER BY `ProductName` ASC, `ProductUsage`")
        End If

    End Sub

    Private Sub StatisticsCenter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Filter inputs start disabled and are enabled only by their check boxes. The date range
        ' defaults to the last month up to now.
        ProductComboBox.Enabled = False
        fromDate.Value = DateAdd(DateInterval.Month, -1, Now)
        toDate.Value = Now
        fromDate.Enabled = False
        toDate.Enabled = False
        CenterID.Enabled = False

        ' Loads every product sorted by name. The combo binds ID as its value and ProductName as
        ' its text, which the product-filtered reports rely on.
        ProductsDT = myServer.GetDataTable("SELECT * FROM `tblAvailableProducts` ORDER BY `ProductName` ASC", myServer.GetParamArrayList("x", "x"), rm, False, -1, False, Nothing, Nothing)

        If ProductsDT IsNot Nothing Then
            ProductComboBox.DataSource = ProductsDT
            ProductComboBox.ValueMember = "ID"
            ProductComboBox.DisplayMember = "ProductName"
        Else
            MsgBox(rm, MsgBoxStyle.Exclamation)
        End If

    End Sub

    Private Sub ProductFilter_CheckedChanged(sender As Object, e As EventArgs) Handles ProductFilter.CheckedChanged
        ProductComboBox.Enabled = ProductFilter.Checked
    End Sub

    Private Sub DatesFilter_CheckedChanged(sender As Object, e As EventArgs) Handles DatesFilter.CheckedChanged
        ' The date pickers and all five preset buttons follow the check box together, so presets
        ' can only be used while the date filter is on.
        fromDate.Enabled = DatesFilter.Checked
        toDate.Enabled = DatesFilter.Checked
        lastweek.Enabled = DatesFilter.Checked
        lastmonth.Enabled = DatesFilter.Checked
        last3months.Enabled = DatesFilter.Checked
        last6months.Enabled = DatesFilter.Checked
        lastyear.Enabled = DatesFilter.Checked
    End Sub

    Private Sub CenterFilter_CheckedChanged(sender As Object, e As EventArgs) Handles CenterFilter.CheckedChanged
        CenterID.Enabled = CenterFilter.Checked
    End Sub

    Private Sub lastweek_Click(sender As Object, e As EventArgs) Handles lastweek.Click
        ' Each preset sets the end of the range to now and the start a fixed interval earlier.
        fromDate.Value = DateAdd(DateInterval.Day, -7, Now)
        toDate.Value = Now
    End Sub

    Private Sub lastmonth_Click(sender As Object, e As EventArgs) Handles lastmonth.Click
        ' DateAdd by months clamps to the end of a shorter month, so a start on the 31st moves to
        ' the last day of the previous month.
        fromDate.Value = DateAdd(DateInterval.Month, -1, Now)
        toDate.Value = Now
    End Sub

    Private Sub last3months_Click(sender As Object, e As EventArgs) Handles last3months.Click
        fromDate.Value = DateAdd(DateInterval.Month, -3, Now)
        toDate.Value = Now
    End Sub

    Private Sub last6months_Click(sender As Object, e As EventArgs) Handles last6months.Click
        fromDate.Value = DateAdd(DateInterval.Month, -6, Now)
        toDate.Value = Now
    End Sub

    Private Sub lastyear_Click(sender As Object, e As EventArgs) Handles lastyear.Click
        fromDate.Value = DateAdd(DateInterval.Year, -1, Now)
        toDate.Value = Now
    End Sub


    Private Sub ProductUsagePerDay_Click(sender As Object, e As EventArgs) Handles ProductUsagePerDay.Click

        ''ALL CENTERS
        If Not ProductFilter.Checked Then
            ' Without the product filter, rows are grouped by day and product ID and include the
            ' product name, with hours rounded to two decimals.
            GetStatsDataTable("SELECT DATE(cs.SessionStart) DayReferenced, av.`ProductName`, COUNT(ProductName) as CodesActivationsCount, ROUND(SUM(TotalSeconds)/3600,2) as ProductUsageHours, SUM(KBDownloadedInSession) as KBDownloadSum FROM `tblProductCodesSessions` as cs INNER JOIN `tblProductCodesGlobal` gc ON cs.cboProductCodesGlobalID = gc.ID INNER JOIN `tblAvailableProducts` as av ON gc.cboAvailableProductsID = av.ID WHERE cboKentroID <> 0 AND cboKentroID < 10000 AND TotalSeconds < 36000 AND TotalSeconds > 0 AND cs.`SessionStart` GROUP BY DATE(cs.SessionStart), av.`ID` ORDER BY cs.SessionStart DESC")

        Else
            ''DEFINED PRODUCT
            GetStatsDataTable("SELECT DATE(cs.SessionStart) DayReferenced, COUNT(ProductName) as CodesActivationsCount, ROUND(SUM(TotalSeconds)/3600,1) as ProductUsageHours, SUM(KBDownloadedInSession) as KBDownloadSum FROM `tblProductCodesSessions` as cs INNER JOIN `tblProductCodesGlobal` gc ON cs.cboProductCodesGlobalID = gc.ID INNER JOIN `tblAvailableProducts` as av ON gc.cboAvailableProductsID = av.ID WHERE av.`ID` = '" & CInt(ProductComboBox.SelectedValue) & "' AND cboKentroID <> 0 AND cboKentroID < 10000 AND TotalSeconds < 36000 AND TotalSeconds > 0 AND cs.`SessionStart` GROUP BY DATE(cs.SessionStart) ORDER BY cs.SessionStart DESC")
        End If

    End Sub

    ''' <summary>
    ''' Copies the grid into a new, visible Excel workbook that is left open and unsaved for the
    ''' user. If any rows are selected, only those rows are copied; otherwise every row in the grid
    ''' is.
    ''' </summary>
    Private Sub ExportData_Click(sender As Object, e As EventArgs) Handles ExportData.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            If StatsGrid.DataSource IsNot Nothing Then


                ' Starts a new Excel instance each time the button is pressed.
                Dim ObjectToBeSaved As New Excel.Application
                Dim Sheet As Excel.Worksheet = New Excel.Worksheet

                ' Excel cell indexes are 1-based: pos is the sheet row and LastPos the column.
                ' Headers go to row 1 and data starts at row 2.
                Dim pos As Integer = 1
                Dim LastPos As Integer = 1

                ObjectToBeSaved.Visible = True 'False in OPR

                ObjectToBeSaved.Workbooks.Add()
                Sheet = ObjectToBeSaved.ActiveWorkbook.ActiveSheet
                '' column headings
                For Each col As DataGridViewColumn In StatsGrid.Columns
                    ' Only visible columns get a header, and data cells below are filtered by the
                    ' same visibility, so values stay under their headings.
                    If col.Visible Then
                        Sheet.Cells(pos, LastPos) = col.Name
                        LastPos += 1
                    End If
                Next

                '' rows
                If StatsGrid.SelectedRows.Count > 0 Then
                    For Each row As DataGridViewRow In StatsGrid.SelectedRows
                        pos += 1
                        LastPos = 1
                        For Each cell As DataGridViewCell In row.Cells
                            If cell.Visible Then
                                Sheet.Cells(pos, LastPos) = cell.Value
                                LastPos += 1
                            End If
                        Next
                    Next
                Else
                    For Each row As DataGridViewRow In StatsGrid.Rows

                        pos += 1
                        LastPos = 1
                        For Each cell As DataGridViewCell In row.Cells
                            If cell.Visible Then
                                Sheet.Cells(pos, LastPos) = cell.Value
                                LastPos += 1
                            End If
                        Next
                    Next
                End If
                Dim lastrow As Integer = pos - 1
            Else
                ' Shown when the grid has no data source yet, meaning no report has been loaded.
                MsgBox("Δεν υπάρχουν δεδομένα για εξαγωγή.", MsgBoxStyle.Exclamation)
            End If

        Catch Ex As Exception
            MsgBox("ExportStudents_Click : " & Ex.Message, MsgBoxStyle.Exclamation)
        End Try
        ' Runs after the Try block, and every exception is caught above, so the wait cursor is
        ' always restored.
        Me.Cursor = Cursors.Default
    End Sub
End Class
