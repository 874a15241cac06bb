' Shows the rows of a query, or of a table handed in, in a grid, and can copy them into a new
' Excel workbook. One constructor stores SQL text and the other stores a ready DataTable. The Load
' handler copies the description and SQL into their controls before the first fetch. Each fetch,
' whether from Load or the display button, goes through GetSqlDataAndDisplay. It uses the stored
' table when there is one, and otherwise runs whatever the SQL text box holds. Export reads only
' from the grid, so it reflects the last successful fetch.
Imports frmTools
Imports sTools
Imports Microsoft.Office.Interop.Excel
Imports System.Data
Imports MySql.Data.MySqlClient

Public Class QueryPresenterForm
    Inherits BaseResizerForm

    Dim SpQueriesDT As DataTable
    Dim myServer As mySQLServer
    ''' <summary>
    ''' Set to True only while the Load handler performs the first fetch.
    ''' </summary>
    Dim FormIsLoading As Boolean

    Private Description As String
    Private SqlStr As String
    ''' <summary>
    ''' When not Nothing, this table wins over the SQL text on every fetch, so edits to the SQL box
    ''' have no effect for forms built with a ready table.
    ''' </summary>
    Private ReadyDT As DataTable

    Sub New(ByRef ServerToUse As mySQLServer, ByVal Description As String, ByVal SqlStr As String, Optional ByVal ShowSqlCommandText As Boolean = True, Optional ByVal ShowDisplayQueryButton As Boolean = True, Optional ByVal ShowExportToExcelButton As Boolean = True)
        MyBase.New(50, False, False)
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        myServer = ServerToUse
        Me.Description = Description
        Me.SqlStr = SqlStr
        ReadyDT = Nothing  ' it will be filled with the data table in the event let from the form load event
        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Nothing))
        ' Runs after InitializeComponent so that the controls it loads already exist.
        myResizer.LoadControls()

        ' Visibility only. Hiding the SQL box does not stop fetches from reading its text.
        SqlCommand.Visible = ShowSqlCommandText
        DisplayQueryButton.Visible = ShowDisplayQueryButton
        ExportToExcelButton.Visible = ShowExportToExcelButton


    End Sub

    Sub New(ByRef ServerToUse As mySQLServer, ByVal Description As String, ByVal ReadyDataTable As DataTable, Optional ByVal ShowSqlCommandText As Boolean = True, Optional ByVal ShowDisplayQueryButton As Boolean = True, Optional ByVal ShowExportToExcelButton As Boolean = True)
        MyBase.New(50, False, False)
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        myServer = ServerToUse
        Me.Description = Description
        ' The SQL box will show empty text, and it is never run because ReadyDT is set.
        SqlStr = ""
        ReadyDT = ReadyDataTable
        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Nothing))
        myResizer.LoadControls()

        SqlCommand.Visible = ShowSqlCommandText
        DisplayQueryButton.Visible = ShowDisplayQueryButton
        ExportToExcelButton.Visible = ShowExportToExcelButton


    End Sub

    ''' <summary>
    ''' Fills the grid and the record-count label from either ReadyDT or a fresh query. Failures are
    ''' reported with a message box rather than thrown, so callers continue either way.
    ''' </summary>
    Private Sub GetSqlDataAndDisplay()
        Dim TheDataTable As DataTable = Nothing
        Dim ErrorMessage As String = ""

        Try
            If ReadyDT Is Nothing Then
                ' Reads SqlCommand.Text instead of SqlStr, so text the user edits in the box is
                ' what runs on the next button click.
                TheDataTable = myServer.GetDataTable(SqlCommand.Text, Nothing, ErrorMessage, False, -1, True, Nothing, Nothing)
            Else
                TheDataTable = ReadyDT
            End If

            ' A Nothing result means the query failed, and ErrorMessage is added to the warning.
            ' The grid keeps its previous contents in that case.
            If Not TheDataTable Is Nothing Then
                ExportToExcelButton.Enabled = True
                DataGridDisplay.DataSource = TheDataTable

                ' Counts the table's rows. For example, a 25-row result makes the label end in 25.
                CountLabel.Text = "Πλήθος εγγραφών : " & TheDataTable.Rows.Count
            Else
                MsgBox("GetSqlDataAndDisplay : Σφάλμα κατά την εκτέλεση του τρέχοντος ερωτήματος > " + ErrorMessage, MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            MsgBox("GetSqlDataAndDisplay : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub QueryPresenterForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        FormIsLoading = True
        QueryDescription.Text = Description
        ' Must come before the fetch below, because GetSqlDataAndDisplay reads the query from this
        ' text box.
        SqlCommand.Text = SqlStr
        GetSqlDataAndDisplay()
        FormIsLoading = False

    End Sub
    Private Sub DisplayQueryButton_Click(sender As Object, e As EventArgs) Handles DisplayQueryButton.Click
        GetSqlDataAndDisplay()
    End Sub

    ''' <summary>
    ''' Opens a visible Excel instance with a new workbook and writes the grid, starting at cell
    ''' (1,1). The header row comes first, followed by either the selected rows or every data row.
    ''' </summary>
    Private Sub ExportToExcelButton_Click(sender As Object, e As EventArgs) Handles ExportToExcelButton.Click
        Dim excelApp As New Microsoft.Office.Interop.Excel.ApplicationClass
        Dim workSheet As Worksheet = New Microsoft.Office.Interop.Excel.WorksheetClass
        Dim iRow As Integer
        Dim ExcelCol As Integer
        Dim col As DataGridViewColumn
        Dim row As DataGridViewRow
        Dim cell As DataGridViewCell
        Dim exportedRows As Integer

        iRow = 1
        ExcelCol = 1

        excelApp.Visible = True
        excelApp.Workbooks.Add()
        workSheet = CType(excelApp.ActiveWorkbook.ActiveSheet, Worksheet)

        ' Add header
        For Each col In DataGridDisplay.Columns
            If col.Visible Then
                ' Uses the column Name, not its header text. Hidden columns are skipped, so Excel
                ' columns stay contiguous.
                workSheet.Cells(iRow, ExcelCol) = col.Name
                ExcelCol += 1
            End If
        Next


        ' A selection takes priority over the full grid. Rows are written in the order
        ' SelectedRows returns them.
        If DataGridDisplay.SelectedRows.Count > 0 Then
            For Each row In DataGridDisplay.SelectedRows
                iRow += 1
                ExcelCol = 1
                For Each cell In row.Cells

                    ' Skipping hidden cells keeps each value under the header written for its
                    ' visible column.
                    If cell.Visible Then
                        workSheet.Cells(iRow, ExcelCol) = cell.Value
                        ExcelCol += 1
                    End If
                Next

            Next
        Else
            For Each row In DataGridDisplay.Rows
                ' Skips the grid's blank new-entry row so it does not become an empty Excel row.
                If row.IsNewRow Then Continue For
                iRow += 1 ' Προσθέτουμε ένα στο Ν της γραμμής
                ExcelCol = 1
                For Each cell In row.Cells  ' Μπαίνουμε μέσα στα κελιά της συγκεκριμένης γραμμής.

                    If cell.Visible Then
                        workSheet.Cells(iRow, ExcelCol) = cell.Value


                        ExcelCol += 1
                    End If

                Next

            Next
        End If
        ' Header occupies row 1, so three data rows leave iRow at 4 and give 3.
        exportedRows = iRow - 1

    End Sub
End Class
