' Checks an Excel cell's shown text, value or formula against an expected string, and reads
' charts, sheets and data-label settings through late-bound COM objects. Most helpers take the
' Excel Application object as eApp and return Nothing or False on failure rather than throwing,
' often after a MsgBox. GetExcelChart depends on GetSheetWithName. CheckExcelCellContent uses the
' Greek-to-English formula converter for its second comparison pass.
' WarnForExcelOpenCellOrOpenWindow calls IsExcelVarValid and then IsExcelReady before anything is
' read from a workbook.
Imports accTools.AccLib
Imports frmTools.classFormNavigation
Imports System.Runtime.InteropServices
Imports CheckersLS
Imports CheckersLS.StringTools
Imports CheckersLS.StringCheckers
Imports CheckersLS.NumberCheckers
Imports CheckersLS.DateCheckers

Public Module ExcelTools
    ''' <summary>
    ''' Selects which cell property CheckExcelCellContent reads: Text, Value, Formula or
    ''' FormulaR1C1.
    ''' </summary>
    Public Enum ExcelCellContents
        Text = 1
        Value = 2
        Formula = 3
        FormulaR1C1 = 4
    End Enum
    ''' <summary>
    ''' Commas must become periods before semicolons become commas, or the new commas would turn
    ''' into periods too; "=SUM(1,5;2)" becomes "=SUM(1.5,2)".
    ''' </summary>
    Public Function ConvertExcelFormulaFromGreekToEnglish(GreekStyleFormula As String) As String
        GreekStyleFormula = GreekStyleFormula.Replace(",", ".")
        GreekStyleFormula = GreekStyleFormula.Replace(";", ",")
        ConvertExcelFormulaFromGreekToEnglish = GreekStyleFormula
    End Function

    ''' <summary>
    ''' Translates a number format written with Greek keywords into English keywords, passing the
    ''' double quote as the quote character on every call.
    ''' </summary>
    Public Function ConvertExcelFormattingFromGreekToEnglish(ExcelCell As Object, GreekStyleFormatting As String) As String
        ' The period/comma exchange is skipped when the cell holds a date, so the separators in
        ' date formats stay as they are.
        If TypeOf ExcelCell.Value Is Date = False AndAlso TypeOf ExcelCell.Value Is DateTime = False Then
            GreekStyleFormatting = SwapCharsInString(GreekStyleFormatting, ".", ",", """")
        End If
        ' The whole words and bracketed colours are replaced before the single letters below;
        ' otherwise ε inside "Γενικός" or λ and ε inside "[Μπλε]" would be rewritten first and the
        ' longer patterns would no longer match. Two capitalisations of the general keyword are
        ' listed so each spelling is caught.
        GreekStyleFormatting = ReplaceOutsideQuotes(GreekStyleFormatting, "Γενικός τύπος", "General", """")
        GreekStyleFormatting = ReplaceOutsideQuotes(GreekStyleFormatting, "Γενικός Τύπος", "General", """")
        GreekStyleFormatting = ReplaceOutsideQuotes(GreekStyleFormatting, "[Κόκκινο]", "[Red]", """")
        GreekStyleFormatting = ReplaceOutsideQuotes(GreekStyleFormatting, "[Μπλε]", "[Blue]", """")
        GreekStyleFormatting = ReplaceOutsideQuotes(GreekStyleFormatting, "[Πράσινο]", "[Green]", """")
        GreekStyleFormatting = ReplaceOutsideQuotes(GreekStyleFormatting, "[Κίτρινο]", "[Yellow]", """")
        GreekStyleFormatting = ReplaceOutsideQuotes(GreekStyleFormatting, "[Γαλάζιο]", "[Cyan]", """")
        GreekStyleFormatting = ReplaceOutsideQuotes(GreekStyleFormatting, "η", "d", """")
        ' Both μ and λ map to m, so month and minute letters both end up as m.
        GreekStyleFormatting = ReplaceOutsideQuotes(GreekStyleFormatting, "μ", "m", """")
        GreekStyleFormatting = ReplaceOutsideQuotes(GreekStyleFormatting, "ε", "y", """")
        GreekStyleFormatting = ReplaceOutsideQuotes(GreekStyleFormatting, "ω", "h", """")
        GreekStyleFormatting = ReplaceOutsideQuotes(GreekStyleFormatting, "λ", "m", """")
        GreekStyleFormatting = ReplaceOutsideQuotes(GreekStyleFormatting, "δ", "s", """")

        ConvertExcelFormattingFromGreekToEnglish = GreekStyleFormatting
    End Function


    ''' <summary>
    ''' Returns True when the chosen cell property matches CheckAgainst. UserAnswerData receives
    ''' what was read, or an error note. ContentToCheckReturn is filled only in "@@" mode, which
    ''' reports the content and always returns False. Errors are shown in a MsgBox and the result
    ''' stays False.
    ''' </summary>
    Public Function CheckExcelCellContent(ExcelCell As Object, CellContentToCheck As ExcelCellContents, ExactMatch As Boolean, CheckAgainst As String, ByRef UserAnswerData As String, ByRef ContentToCheckReturn As String) As Boolean
        CheckExcelCellContent = False
        Try
            ContentToCheckReturn = ""
            If ExcelCell IsNot Nothing Then
                Dim ContentToCheck As String
                ' Set before the cell is read, so if the read throws, the Catch appends the error
                ' to this marker.
                UserAnswerData = "Trying to get content"

                ContentToCheck = ""
                If CellContentToCheck = ExcelCellContents.Text Then
                    ContentToCheck = ExcelCell.Text
                ElseIf CellContentToCheck = ExcelCellContents.Value Then
                    ' Value is converted to String implicitly. An empty cell gives Nothing, which
                    ' is turned into "" so the comparisons below do not fail.
                    ContentToCheck = ExcelCell.Value
                    If ContentToCheck Is Nothing Then ContentToCheck = ""
                ElseIf CellContentToCheck = ExcelCellContents.Formula Then
                    ContentToCheck = ExcelCell.Formula
                ElseIf CellContentToCheck = ExcelCellContents.FormulaR1C1 Then
                    ContentToCheck = ExcelCell.FormulaR1C1
                End If
                UserAnswerData = ContentToCheck
                ' "@@" means only show what was read and make no comparison.
                If CheckAgainst = "@@" Then
                    ContentToCheckReturn = "Περιεχόμενο προς έλεγχο : " & ContentToCheck
                Else
                    If CellContentToCheck = ExcelCellContents.Text Then
                        If ExactMatch = False Then
                            ' A non-exact match first tries a plain substring test, then falls
                            ' back to CheckStrings with "|" and "&" as separators.
                            If ContentToCheck.Contains(CheckAgainst) Then
                                CheckExcelCellContent = True
                            ElseIf CheckStrings(ContentToCheck, CheckAgainst, False, False, False, True, "|", "&") Then
                                CheckExcelCellContent = True
                            End If
                        Else
                            If ContentToCheck = CheckAgainst Then
                                CheckExcelCellContent = True
                            End If
                        End If
                    ElseIf CellContentToCheck = ExcelCellContents.Value Then
                        ' Value checks branch on the runtime type of the cell value, not on the
                        ' string read above.
                        If TypeOf ExcelCell.Value Is Double OrElse TypeOf ExcelCell.Value Is Decimal Then
                            Dim mto As Double
                            If ExactMatch = False AndAlso isNumberInArea(ExcelCell.Value, CheckAgainst, True, 10) Then
                                CheckExcelCellContent = True
                            ElseIf ExactMatch AndAlso ConvertStringToNumber(CheckAgainst, mto) Then
                                If Math.Round(ExcelCell.Value, 10) = Math.Round(mto, 10) Then
                                    CheckExcelCellContent = True
                                End If
                            End If
                        ElseIf TypeOf ExcelCell.Value Is Date Then
                            Dim ContentInCell = CDate(ExcelCell.Value)
                            If ExactMatch Then
                                ' The expected date is tried with en-US parsing, then with el-GR,
                                ' so either way of writing the date can match.
                                If CheckDatesInNumberLevel(ContentInCell, CheckAgainst, DateCheckers.ParseCulture.enUS) Then
                                    CheckExcelCellContent = True
                                ElseIf CheckDatesInNumberLevel(ContentInCell, CheckAgainst, DateCheckers.ParseCulture.elGR) Then
                                    CheckExcelCellContent = True
                                End If
                            Else
                                If IsDateInArea(ContentInCell, CheckAgainst, DateCheckers.ParseCulture.enUS) Then
                                    CheckExcelCellContent = True
                                ElseIf IsDateInArea(ContentInCell, CheckAgainst, DateCheckers.ParseCulture.elGR) Then
                                    CheckExcelCellContent = True
                                End If
                            End If
                        ElseIf TypeOf ExcelCell.Value Is Boolean Then
                            ' CheckAgainst must convert with CBool, such as "True" or "False". Any
                            ' other text throws and ends in the Catch with a False result.
                            Dim cb As Boolean = CBool(CheckAgainst)
                            If ExcelCell.Value = cb Then CheckExcelCellContent = True

                        Else
                            If ExactMatch = False Then
                                If ContentToCheck.Contains(CheckAgainst) Then
                                    CheckExcelCellContent = True
                                ElseIf CheckStrings(ContentToCheck, CheckAgainst, False, False, False, True, "|", "&") Then
                                    CheckExcelCellContent = True
                                End If
                            Else
                                If ContentToCheck = CheckAgainst Then
                                    CheckExcelCellContent = True
                                End If
                            End If
                        End If
                    ElseIf CellContentToCheck = ExcelCellContents.Formula OrElse CellContentToCheck = ExcelCellContents.FormulaR1C1 Then

                        ' At most two passes. The first compares CheckAgainst as given; if that
                        ' fails, it is rewritten with ConvertExcelFormulaFromGreekToEnglish and
                        ' compared again. With Formula, which Excel returns in English syntax, an
                        ' expected "=SUM(A1;A2)" matches a cell formula "=SUM(A1,A2)" on the
                        ' second pass. CheckAgainst is ByVal, so the caller's string is unchanged.
                        Dim itt As Integer = 1
                        Dim found As Boolean = False
                        Do
                            If ExactMatch = False Then
                                If ContentToCheck.Contains(CheckAgainst) Then
                                    CheckExcelCellContent = True
                                    found = True
                                ElseIf CheckStrings(ContentToCheck, CheckAgainst, False, False, False, True, "|", "&") Then
                                    CheckExcelCellContent = True
                                    found = True
                                End If
                            Else
                                If ContentToCheck = CheckAgainst Then
                                    CheckExcelCellContent = True
                                    found = True
                                End If
                            End If
                            If found = False And itt = 1 Then
                                CheckAgainst = ConvertExcelFormulaFromGreekToEnglish(CheckAgainst)
                            End If
                            itt += 1
                            If found = True Then Exit Do
                        Loop Until itt > 2
                    Else
                        MsgBox("Should not appear")
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox("CheckExcelCellContent : " & ex.Message, MsgBoxStyle.Exclamation)
            UserAnswerData += "|CheckExcelCellContent : " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Bit flags that match the bits built by GetDataLabelType and can be combined with Or; value
    ''' plus category is 5.
    ''' </summary>
    Public Enum DataLabelType
        NoDataLabel = 0
        Value = 1
        Percentage = 2
        Category = 4
        SeriesName = 8
        LegendKey = 16
        BubbleSize = 32
    End Enum
    ''' <summary>
    ''' Arranges the application's windows with the given style only when at least one window
    ''' exists. Errors are shown in a MsgBox.
    ''' </summary>
    Public Sub ArrangeExcelWindows(eApp As Object, ArrangeOrder As Microsoft.Office.Interop.Excel.XlArrangeStyle)
        Try
            If eApp IsNot Nothing Then
                With eApp
                    If .Windows.Count > 0 Then
                        .Windows.Arrange(ArrangeOrder)
                    End If
                End With
            End If

        Catch ex As Exception
            MsgBox("ArrangeExcelWindows : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when Excel reports it is not ready, such as while a cell is being edited, and
    ''' also when reading Ready throws.
    ''' </summary>
    Public Function IsExcelReady(eApp As Object) As Boolean
        Try
            If eApp.Ready Then
                IsExcelReady = True
            Else
                IsExcelReady = False
            End If
        Catch ex As Exception
            IsExcelReady = False
        End Try
    End Function

    ''' <summary>
    ''' Any COMException whose code is not &amp;H800706BA still counts as valid, since the object
    ''' answered. That one code, any other exception, or a Nothing eApp gives False.
    ''' </summary>
    Public Function IsExcelVarValid(eApp As Object) As Boolean
        IsExcelVarValid = False
        Try
            If eApp.Application IsNot Nothing Then IsExcelVarValid = True
        Catch nx As COMException
            If nx.ErrorCode <> &H800706BA Then IsExcelVarValid = True

        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Runs only when the reference is valid. It checks readiness up to three times, and each
    ''' failed check opens a modal warning asking the user to press Enter in the cell or close extra
    ''' windows and then click OK. Any error is swallowed.
    ''' </summary>
    Public Sub WarnForExcelOpenCellOrOpenWindow(eApp As Object)
        Try
            If eApp IsNot Nothing AndAlso IsExcelVarValid(eApp) Then
                Dim IsReady As Boolean = False
                Dim cnt As Integer = 3
                Do
                    IsReady = IsExcelReady(eApp)
                    If IsReady = False Then
                        MsgBox("Η εφαρμογή του Excel είναι σε κατάσταση που δεν μπορεί να ελεγχθεί." & vbCrLf &
                               "Αν είχατε επεξεργαστεί κάποιο κελί θα πρέπει να πατήσετε enter ώστε να το κλείσετε " &
                               "και κατόπιν πατήστε ok εδώ." & vbCrLf &
                               "Αν έχετε κάποιο παράθυρο ανοιχτό που η άσκηση δεν σας ζητάει να το αφήσετε ανοιχτό " &
                               "κλείστε το και πάλι πατήστε ok εδώ.", MsgBoxStyle.Exclamation)
                    End If
                    ' Trace: cnt 3→2→1→0 with three failed checks ends the loop. A third warning
                    ' is followed at once by the final notice that checking will go on anyway.
                    cnt -= 1
                Loop Until (IsReady) OrElse cnt = 0
                If cnt = 0 AndAlso IsReady = False Then
                    MsgBox("Δεν διορθώσατε το πρόβλημα στο Excel. Η πλατφόρμα θα προχωρήσει αλλά το πιο πιθανό είναι " &
                           "ότι θα πάρετε λάθος απάντηση ακόμα κι αν έχετε απαντήσει σωστά. " &
                           "Για να μην συμβεί αυτό θα πρέπει όταν πληκτρολογείτε κάτι μέσα σε ένα κελί να πατάτε το " &
                           "enter για να το κλείνετε. Αυτό είναι κάτι που θα συμβεί και στις εξετάσεις πιστοποίησης " &
                           "οπότε είναι πολύ σημαντικό να το κάνετε από τώρα.", MsgBoxStyle.Information)
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Returns a Chart or Nothing. A worksheet with the name is looked up first, then a chart sheet
    ''' through eApp.Charts. A chart sheet is returned directly and ChartNo is ignored. For a
    ''' worksheet, ChartNo is a 1-based index into ChartObjects, and out-of-range values give
    ''' Nothing.
    ''' </summary>
    Public Function GetExcelChart(SheetName As String, ChartNo As Integer, eApp As Object) As Object
        Dim WhereChart As Object = Nothing
        Dim ChartReturn As Object = Nothing
        Try
            WhereChart = GetSheetWithName(SheetName, eApp)

            If WhereChart Is Nothing Then
                Try
                    ' A missing chart sheet throws here; the exception is swallowed so the method
                    ' can return Nothing.
                    WhereChart = eApp.Charts(SheetName)
                Catch ex As Exception
                    'not found ex
                End Try
            End If
            If WhereChart IsNot Nothing Then
                If TypeOf WhereChart Is Microsoft.Office.Interop.Excel.Chart Then
                    ChartReturn = WhereChart
                ElseIf TypeOf WhereChart Is Microsoft.Office.Interop.Excel.Worksheet Then
                    If ChartNo >= 1 And ChartNo <= WhereChart.ChartObjects.count Then
                        ChartReturn = WhereChart.ChartObjects(ChartNo).chart
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("GetExcelChart : " & ex.Message)
        End Try
        GetExcelChart = ChartReturn
    End Function

    ''' <summary>
    ''' Searches only the active workbook's worksheets and compares names case-insensitively through
    ''' ToLower. It returns the first match, or Nothing when there is no workbook or no match.
    ''' </summary>
    Public Function GetSheetWithName(SheetName As String, eApp As Object) As Object
        Dim SheetReturn As Object = Nothing
        Try
            If eApp.WorkBooks.Count > 0 Then
                For Each sh In eApp.ActiveWorkbook.WorkSheets
                    If sh.Name.ToLower = SheetName.ToLower Then
                        SheetReturn = sh
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox("GetSheetWithName : " & ex.Message)
        End Try
        GetSheetWithName = SheetReturn
    End Function

    ''' <summary>
    ''' Builds an integer by Or-ing one bit per enabled Show property, using the DataLabelType
    ''' values. ShowValue plus ShowSeriesName gives 1 Or 8 = 9.
    ''' </summary>
    Public Function GetDataLabelType(dl As Object) As Integer
        Dim dlt As Integer = 0  '0 = none, 1 = ShowValue, 2 = ShowPercentage
        '4 = ShowCategoryName, 8 = ShowSeriesName, 16 = ShowLegendKey, 32 = ShowBubbleSize
        If dl.ShowValue Then dlt = dlt Or 1
        If dl.ShowPercentage Then dlt = dlt Or 2
        If dl.ShowCategoryName Then dlt = dlt Or 4
        If dl.ShowSeriesName Then dlt = dlt Or 8
        If dl.ShowLegendKey Then dlt = dlt Or 16
        If dl.ShowBubbleSize Then dlt = dlt Or 32

        If dlt = 0 Then dlt = 0
        GetDataLabelType = dlt
    End Function



End Module
