''' <summary>
''' Exports the visible columns and rows of a DataGridView to a new Excel worksheet through COM
''' automation. The private converter first builds a disconnected ADO recordset that mirrors the
''' grid's visible columns and cell values. openExcelReport then writes that recordset's field names
''' as a header row and pastes the data below it with CopyFromRecordset. It then sets number formats
''' per ADO field type and adds SUM totals under currency columns. Depending on its flags, it leaves
''' Excel open for the user or saves the workbook to a fixed file under the startup path and closes
''' it.
''' </summary>
Public Class clsExcelReport
    Private Function CreateRecordsetFromDataGrid(ByVal DGV As DataGridView) As ADODB.Recordset
        Dim p_rs As New ADODB.Recordset
        ' Every field gets these attributes, so the null check while filling rows always passes
        ' and blank cells become DBNull.
        Dim p_FieldAttr As ADODB.FieldAttributeEnum = ADODB.FieldAttributeEnum.adFldUpdatable Or ADODB.FieldAttributeEnum.adFldIsNullable
        Dim p_ADOType As ADODB.DataTypeEnum

        ' Fields must be appended before Open; hidden columns are skipped here and again while
        ' filling, so the recordset's field order matches the visible column order.
        For Each oColumn As DataGridViewColumn In DGV.Columns
            If oColumn.Visible = True Then

                If oColumn.ValueType Is GetType(Boolean) Then
                    p_ADOType = ADODB.DataTypeEnum.adBoolean
                ElseIf oColumn.ValueType Is GetType(Byte) Then
                    p_ADOType = ADODB.DataTypeEnum.adTinyInt
                ElseIf oColumn.ValueType Is GetType(Short) Then
                    p_ADOType = ADODB.DataTypeEnum.adSmallInt
                ElseIf oColumn.ValueType Is GetType(Integer) Then
                    p_ADOType = ADODB.DataTypeEnum.adInteger
                ElseIf oColumn.ValueType Is GetType(Long) Then
                    p_ADOType = ADODB.DataTypeEnum.adBigInt
                ElseIf oColumn.ValueType Is GetType(Single) Then
                    p_ADOType = ADODB.DataTypeEnum.adSingle
                ElseIf oColumn.ValueType Is GetType(Double) Then
                    p_ADOType = ADODB.DataTypeEnum.adDouble
                ElseIf oColumn.ValueType Is GetType(Decimal) Then
                    p_ADOType = ADODB.DataTypeEnum.adCurrency
                ElseIf oColumn.ValueType Is GetType(Date) Then
                    p_ADOType = ADODB.DataTypeEnum.adDBDate
                ElseIf oColumn.ValueType Is GetType(Char) Then
                    p_ADOType = ADODB.DataTypeEnum.adChar
                ElseIf oColumn.ValueType Is GetType(String) Then
                    p_ADOType = ADODB.DataTypeEnum.adVarWChar
                ElseIf oColumn.ValueType Is GetType(UInteger) Then
                    p_ADOType = ADODB.DataTypeEnum.adUnsignedInt
                Else
                    p_ADOType = ADODB.DataTypeEnum.adVarWChar
                End If

                ' Only string fields get a defined size (300 characters); fixed-size types take 0
                ' and ADO uses the type's own width.
                If p_ADOType = ADODB.DataTypeEnum.adVarWChar Then
                    p_rs.Fields.Append(oColumn.Name, p_ADOType, 300, ADODB.FieldAttributeEnum.adFldUnspecified)
                Else
                    p_rs.Fields.Append(oColumn.Name, p_ADOType, 0, ADODB.FieldAttributeEnum.adFldUnspecified)
                End If
                p_rs.Fields(oColumn.Name).Attributes = p_FieldAttr
            End If
        Next

        p_rs.Open()

        For Each oRow As DataGridViewRow In DGV.Rows
            ' Excludes the grid's last row, which is the blank new-row entry when the grid allows
            ' adding rows.
            If oRow.Index < DGV.Rows.Count - 1 Then
                p_rs.AddNew()
                For Each oColumn As DataGridViewColumn In DGV.Columns
                    If oColumn.Visible = True Then
                        ' Cells that are Nothing or render as an empty string are stored as DBNull
                        ' rather than converted, so blank cells in numeric or date columns do not
                        ' fail to convert.
                        If oRow.Cells(oColumn.Name).Value Is Nothing OrElse oRow.Cells(oColumn.Name).Value.ToString = "" Then
                            If p_rs.Fields(oColumn.Name).Attributes And ADODB.FieldAttributeEnum.adFldIsNullable Then
                                p_rs.Fields(oColumn.Name).Value = System.DBNull.Value
                            End If
                        Else
                            p_rs.Fields(oColumn.Name).Value = oRow.Cells(oColumn.Name).Value
                        End If
                    End If
                Next
            End If
        Next

        ' Rewinds to the first record so CopyFromRecordset starts at the top; an empty recordset
        ' stays at BOF.
        If Not p_rs.BOF Then p_rs.MoveFirst()

        Return p_rs
    End Function

    ''' <summary>
    ''' bolOpen shows Excel and leaves it running; with bolOpen False the workbook is saved and
    ''' Excel quits; bolSave only matters while bolOpen is True.
    ''' </summary>
    Public Sub openExcelReport(ByRef DGV As DataGridView, Optional ByVal bolSave As Boolean = False, _
                               Optional ByVal bolOpen As Boolean = True)
        Dim objExcel As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.ApplicationClass()
        Dim objWorkbook As Microsoft.Office.Interop.Excel.Workbook
        Dim objWorksheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim stringArray() As String
        Dim row As Integer
        Dim end_column As Object
        Dim number_format As String
        Dim row_val As Long

        Try
            objWorkbook = objExcel.Workbooks.Add()
            objWorksheet = objWorkbook.Worksheets.Add()
            If bolOpen Then
                objExcel.Application.Visible = True
            End If

            ' Identify the top left cell.
            row = 1

            Try
                ' Make the header row bold and gray.
                With objWorksheet
                    .Columns.HorizontalAlignment = 2
                    .Columns.Font.Name = "Times New Roman"
                    .Rows.Item(row).Font.Bold = 1
                    .Rows.Item(row).Interior.ColorIndex = 15
                End With

                'Fill the header row
                rs = CreateRecordsetFromDataGrid(DGV)
                ' Guarantees an open recordset before its fields are read below.
                If rs.State = ADODB.ObjectStateEnum.adStateClosed Then rs.Open()
            Catch ex As Exception
                MsgBox(ex.Message)
                GoTo Quit_Sub
            End Try
            ReDim stringArray(rs.Fields.Count)

            For x As Integer = 0 To rs.Fields.Count - 1
                objWorksheet.Cells(row, x + 1) = rs.Fields(x).Name
                ' Make sure the header row cells have borders
                objWorksheet.Cells(row, x + 1).BorderAround(1, ColorIndex:=16, Weight:=2)
            Next x
            row = 2
            'Note that the Filter property is not available in Excel 8.0 (97) and below. 
            If Val(Mid(objExcel.Version, 1, InStr(1, objExcel.Version, ".") - 1)) > 8 Then
                ' Pastes every record starting at A2, directly under the header row.
                objWorksheet.Range("A" & row).CopyFromRecordset(rs)
            Else
                MessageBox.Show("You must use excel 2000 or above, opperation can not continue", "Excel Report", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                GoTo Quit_Sub
            End If

            Dim strFormat As String = ""
            Dim strColumnIndex As String = ""
            Dim tempColumnIndex As Integer

            ' Each worksheet column gets a format chosen from the ADO type of the field at the
            ' same position.
            For tempLoop As Integer = 0 To rs.Fields.Count - 1
                If rs.Fields(tempLoop).Type.ToString = "adBigInt" Then
                    strFormat = "0;[Red]0"

                ElseIf rs.Fields(tempLoop).Type.ToString = "adVarChar" Then
                    strFormat = "@"

                ElseIf rs.Fields(tempLoop).Type.ToString = "adDouble" Then
                    strFormat = "0.00_ ;[Red]-0.00"

                ElseIf rs.Fields(tempLoop).Type.ToString = "adCurrency" Then
                    ' Currency field indexes are prepended with a trailing space, so currency
                    ' fields at 1 and 3 give "3 1 ".
                    strColumnIndex = tempLoop & " " & strColumnIndex

                    strFormat = "€#,##0.00;[Red]-€#,##0.00"

                ElseIf rs.Fields(tempLoop).Type.ToString = "11" Then
                    strFormat = "@"

                ElseIf rs.Fields(tempLoop).Type.ToString = "adDBDate" Then
                    strFormat = "[$-1809]ddd, dd-mmm-yyyy;@"

                ElseIf rs.Fields(tempLoop).Type.ToString = "adDBTimeStamp" Then
                    ' Timestamp fields whose name contains "Date" get the date format; all others
                    ' show as a clock time.
                    If rs.Fields(tempLoop).Name.Contains("Date") Then
                        strFormat = "[$-1809]ddd, dd-mmm-yyyy;@"
                    Else
                        strFormat = "h:mm AM/PM"
                    End If
                Else
                    strFormat = "@"
                End If

                objWorksheet.Columns(tempLoop + 1).NumberFormat = strFormat
            Next

            If strColumnIndex.Length > 0 Then
                Dim length As Integer
                stringArray = Split(strColumnIndex, " ")

                ' Each pass peels the leading index off the space-separated list and turns it into
                ' a column letter.
                For iCol As Integer = UBound(stringArray) To 0 Step -1
                    length = InStr(1, strColumnIndex, " ")

                    If length > 0 Then
                        tempColumnIndex = Left(strColumnIndex, length - 1)

                        length = Len(strColumnIndex) - length
                        strColumnIndex = Right(strColumnIndex, length)
                    End If

                    ' Zero-based indexes 0 to 25 map to A to Z; 26 and above get a leading A, so
                    ' index 27 gives 27-26=1, Chr(66), "AB".
                    If tempColumnIndex >= 26 Then
                        tempColumnIndex = tempColumnIndex - 26

                        stringArray(iCol) = "A" & Chr(tempColumnIndex + 65)
                    Else
                        stringArray(iCol) = Chr(tempColumnIndex + 65)
                    End If

                    ' With 10 records, data fills rows 2 to 11 and the total goes in row 16,
                    ' summing rows 2 to 14.
                    objWorksheet.Cells(rs.RecordCount + 6, stringArray(iCol)).Font.Bold = 1
                    objWorksheet.Cells(rs.RecordCount + 6, stringArray(iCol)) = "=SUM(" & stringArray(iCol) & row & ":" & stringArray(iCol) & rs.RecordCount + 4 & ")"
                Next

            End If

            With objWorksheet
                ' Excel header codes give a page-of-pages count on the left and the print date and
                ' time on the right.
                .PageSetup.LeftHeader = "&[Page] of &[Pages]"
                .PageSetup.RightHeader = "&[Date] &[Time]"
                .PageSetup.HeaderMargin = 5
                .PageSetup.BottomMargin = 5
                .PageSetup.LeftMargin = 5
                .PageSetup.RightMargin = 5
                .PageSetup.TopMargin = 25

                ' Autofit runs after data and formats are in place, so widths reflect the
                ' formatted values.
                .Columns.AutoFit()
                .Rows.AutoFit()
            End With

            ' Hands the instance to the user, so Excel stays open once this code releases its
            ' references.
            objExcel.UserControl = True
            If bolOpen = False Then
                objExcel.DisplayAlerts = False
                ' Saves to the fixed path on close, with alerts off so an existing file is
                ' replaced without a prompt.
                objWorkbook.Close(True, Application.StartupPath & "\Excel\AVCDDUpdate.xls")
                objExcel.Application.Quit()
                objExcel = Nothing
            ElseIf bolSave Then
                objExcel.DisplayAlerts = False
                ' Keeps Excel open but writes the same fixed file, turning alerts back on for the
                ' user afterwards.
                objWorkbook.SaveAs(Application.StartupPath & "\Excel\AVCDDUpdate.xls")
                objExcel.DisplayAlerts = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
' Both early exits jump here, so an unopened Excel instance is still shut down.
Quit_Sub:
        ' After a normal close objExcel is already Nothing, so Quit here only runs after an error
        ' or early exit.
        If bolOpen = False AndAlso objExcel IsNot Nothing Then
            objExcel.DisplayAlerts = False
            objExcel.Quit()
        End If
        objWorksheet = Nothing
        objWorkbook = Nothing
        objExcel = Nothing
    End Sub

End Class
