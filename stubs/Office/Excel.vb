' Stand-in for Microsoft.Office.Interop.Excel: the Excel types, members and enums that the suite
' calls. A workbook keeps the values and formulas written into its cells (formulas are kept as
' text, not calculated) and is saved as plain UTF-8 text: a line "[sheet name]" per sheet, then a
' line "A1<TAB>content" per filled cell, with \, tab, CR and LF written as \\, \t, \r, \n. Open
' reads that text back. The window of a visible Excel is a file per workbook in that text (see
' ShownFiles), kept up to date as cells are written and read back when its user has changed it;
' Application.Instances lists the running applications as the screen would show them.
Namespace Microsoft.Office.Interop.Excel

    <ProgId("Excel.Application")>
    Public Class Application
        Public Shared ReadOnly Instances As New List(Of Application)

        Private Shown As Boolean
        Public ReadOnly Property Workbooks As Workbooks
        Public Property Selection As Object

        ''' <summary>
        ''' Made visible, the application shows each of its workbooks in its file.
        ''' </summary>
        Public Property Visible As Boolean
            Get
                Return Shown
            End Get
            Set(ByVal value As Boolean)
                Shown = value
                For Each Book As Workbook In Workbooks.Books.ToArray
                    Book.Show()
                Next
            End Set
        End Property

        Public Sub New()
            Workbooks = New Workbooks(Me)
            Instances.Add(Me)
        End Sub

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return Workbooks.Books.LastOrDefault
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return ActiveWorkbook?.ActiveSheet
            End Get
        End Property

        Public ReadOnly Property Range(ByVal Cell1 As Object) As Range
            Get
                Return CType(ActiveSheet, Worksheet).Range(Cell1)
            End Get
        End Property

        ''' <summary>
        ''' Closes the workbooks without saving them and ends the application.
        ''' </summary>
        Public Sub Quit()
            Workbooks.Books.Clear()
            Instances.Remove(Me)
        End Sub
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbooks
        Implements IEnumerable

        Friend ReadOnly App As Application
        Friend ReadOnly Books As New List(Of Workbook)

        Friend Sub New(ByVal App As Application)
            Me.App = App
        End Sub

        ''' <summary>
        ''' A new workbook holds one empty sheet and becomes the active one.
        ''' </summary>
        Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
            Dim Book As New Workbook(Me)
            Book.Sheets.List.Add(New WorksheetClass With {.Book = Book, .Name = "Sheet1"})
            Books.Add(Book)
            Book.Show()
            Return Book
        End Function

        Public Function Open(ByVal Filename As String) As Workbook
            Dim Book As New Workbook(Me) With {.FullName = Path.GetFullPath(Filename)}
            Book.Load(File.ReadAllLines(Filename, Encoding.UTF8))
            Books.Add(Book)
            Book.Show()
            Return Book
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Books.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Workbook
            Get
                If TypeOf Index Is String Then Return Books.First(Function(b) String.Equals(Path.GetFileName(b.FullName), Index, StringComparison.OrdinalIgnoreCase))
                Return Books(CInt(Index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Books.ToArray.GetEnumerator
        End Function

        Friend Shared Function Unescape(ByVal Text As String) As String
            Return Text.Replace("\\", ChrW(1)).Replace("\t", vbTab).Replace("\r", vbCr).Replace("\n", vbLf).Replace(ChrW(1), "\")
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly Owner As Workbooks
        Public ReadOnly Property Sheets As New Sheets
        Public Property FullName As String = ""
        ' The file that shows the workbook, the stamp of its content as last written or read here,
        ' and whether a new cell may be added at its end.
        Private ShownFile As String
        Private ShownStamp As String
        Private Appendable As Boolean

        Friend Sub New(ByVal Owner As Workbooks)
            Me.Owner = Owner
        End Sub

        ''' <summary>
        ''' Fills the sheets from the saved text, its sheets found by name or added; the cells not
        ''' in it are emptied.
        ''' </summary>
        Friend Sub Load(ByVal Lines() As String)
            Dim Sheet As Worksheet = Nothing
            For Each Emptied As Worksheet In Sheets.List
                Emptied.Filled.Clear()
            Next
            For Each Line As String In Lines
                If Line.StartsWith("[") AndAlso Line.EndsWith("]") Then
                    Dim Title As String = Line.Substring(1, Line.Length - 2)
                    Sheet = Sheets.List.FirstOrDefault(Function(s) s.Name = Title)
                    If Sheet Is Nothing Then
                        Sheet = New WorksheetClass With {.Name = Title, .Book = Me}
                        Sheets.List.Add(Sheet)
                    End If
                ElseIf Sheet IsNot Nothing AndAlso Line.Contains(vbTab) Then
                    Dim Parts() As String = Line.Split({vbTab}, 2, StringSplitOptions.None)
                    Sheet.Range(Parts(0)).Fill(Workbooks.Unescape(Parts(1)))
                End If
            Next
        End Sub

        ''' <summary>
        ''' While the application is visible, brings the workbook's file up to date: Line, the line
        ''' of a cell just filled on the last sheet, is added at its end, else the whole text is
        ''' written.
        ''' </summary>
        Friend Sub Show(Optional ByVal Sheet As Worksheet = Nothing, Optional ByVal Line As String = Nothing)
            If Not Application.Visible OrElse Not Owner.Books.Contains(Me) Then Return
            If ShownFile Is Nothing Then ShownFile = ShownFiles.Claim(If(FullName = "", "Book", Path.GetFileName(FullName) & " - "))
            If Line IsNot Nothing AndAlso Appendable AndAlso Sheet Is Sheets.List.LastOrDefault Then
                File.AppendAllText(ShownFile, Line & Environment.NewLine, New UTF8Encoding(False))
            Else
                File.WriteAllText(ShownFile, Text, Encoding.UTF8)
            End If
            ShownStamp = ShownFiles.Stamp(ShownFile)
            Appendable = True
        End Sub

        ''' <summary>
        ''' Reads the workbook's file back when its user has changed it since it was written.
        ''' </summary>
        Friend Sub Sync()
            If ShownFile Is Nothing OrElse Not Application.Visible OrElse ShownFiles.Stamp(ShownFile) = ShownStamp Then Return
            If File.Exists(ShownFile) Then Load(File.ReadAllLines(ShownFile, Encoding.UTF8))
            ShownStamp = ShownFiles.Stamp(ShownFile)
            Appendable = False
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Owner.App
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Sheets
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return Sheets.List.FirstOrDefault
            End Get
        End Property

        ''' <summary>
        ''' The workbook as SaveAs writes it.
        ''' </summary>
        Friend Function Text() As String
            Dim Saved As New StringBuilder
            For Each Sheet As Worksheet In Sheets.List
                Saved.AppendLine("[" & Sheet.Name & "]")
                For Each Cell In Sheet.Filled.OrderBy(Function(c) c.Key.Row).ThenBy(Function(c) c.Key.Column)
                    Saved.AppendLine(Range.Address(Cell.Key.Row, Cell.Key.Column) & vbTab & Escape(Convert.ToString(Cell.Value)))
                Next
            Next
            Return Saved.ToString
        End Function

        Public Sub SaveAs(ByVal Filename As Object)
            FullName = Path.GetFullPath(CStr(Filename))
            File.WriteAllText(FullName, Text, Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' SaveChanges True saves the workbook first, to Filename when given.
        ''' </summary>
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal Filename As Object = Nothing)
            If SaveChanges IsNot Nothing AndAlso Not TypeOf SaveChanges Is System.Reflection.Missing AndAlso CBool(SaveChanges) Then
                SaveAs(If(Filename Is Nothing OrElse TypeOf Filename Is System.Reflection.Missing, FullName, Filename))
            End If
            Owner.Books.Remove(Me)
        End Sub

        Friend Shared Function Escape(ByVal Text As String) As String
            Return Text.Replace("\", "\\").Replace(vbTab, "\t").Replace(vbCr, "\r").Replace(vbLf, "\n")
        End Function
    End Class

    Public Class Sheets
        Implements IEnumerable

        Friend ReadOnly List As New List(Of Worksheet)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                If TypeOf Index Is String Then Return List.First(Function(s) String.Equals(s.Name, Index, StringComparison.OrdinalIgnoreCase))
                Return List(CInt(Index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToArray.GetEnumerator
        End Function
    End Class

    Public Class Worksheet
        Friend Book As Workbook
        Friend ReadOnly Filled As New Dictionary(Of (Row As Integer, Column As Integer), Object)
        Private SheetName As String = ""

        Public Property Name As String
            Get
                Return SheetName
            End Get
            Set(ByVal value As String)
                SheetName = value
                Book?.Show()
            End Set
        End Property

        ''' <summary>
        ''' All the cells of the sheet; Cells(row, column) is one of them.
        ''' </summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, Excel.Range.MaxRows, Excel.Range.MaxColumns)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return Cells
            End Get
        End Property

        ''' <summary>
        ''' Cell1 is an address such as "A1", "$E$2:$E$1000", "A:Q" or "3:3".
        ''' </summary>
        Public ReadOnly Property Range(ByVal Cell1 As Object) As Range
            Get
                Dim Corners() As String = CStr(Cell1).Replace("$", "").ToUpper.Split(":"c)
                Dim First = Excel.Range.ParseCell(Corners(0), 1, 1)
                Dim Last = Excel.Range.ParseCell(Corners(Corners.Length - 1), Excel.Range.MaxRows, Excel.Range.MaxColumns)
                Return New Range(Me, First.Row, First.Column, Last.Row, Last.Column)
            End Get
        End Property

        Public Sub Delete()
            Book.Sheets.List.Remove(Me)
            Book.Show()
        End Sub
    End Class

    Public Class WorksheetClass
        Inherits Worksheet
    End Class

    ''' <summary>
    ''' A block of cells. Reading Value, Formula or Text gives those of its first cell; writing
    ''' them fills every cell of the block. A formula is kept as its text.
    ''' </summary>
    Public Class Range
        Friend Const MaxRows As Integer = 1048576
        Friend Const MaxColumns As Integer = 16384
        Private ReadOnly Sheet As Worksheet
        Private ReadOnly FirstRow, FirstColumn, LastRow, LastColumn As Integer

        Public ReadOnly Property Font As New Font
        Public ReadOnly Property Validation As New Validation
        Public Property NumberFormat As Object
        Public Property ColumnWidth As Object

        Friend Sub New(ByVal Sheet As Worksheet, ByVal FirstRow As Integer, ByVal FirstColumn As Integer, ByVal LastRow As Integer, ByVal LastColumn As Integer)
            Me.Sheet = Sheet
            Me.FirstRow = FirstRow
            Me.FirstColumn = FirstColumn
            Me.LastRow = LastRow
            Me.LastColumn = LastColumn
        End Sub

        ''' <summary>
        ''' Item(row, column) is the cell at that place counted from the block's first cell; the
        ''' column may be given by its letters. Item(address) is the block at that address.
        ''' </summary>
        Default Public Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Object
            Get
                If ColumnIndex Is Nothing Then Return Sheet.Range(RowIndex)
                Dim Column As Integer = If(TypeOf ColumnIndex Is String, ParseCell(CStr(ColumnIndex), 0, 0).Column, CInt(ColumnIndex))
                Dim Row As Integer = FirstRow + CInt(RowIndex) - 1
                Column += FirstColumn - 1
                Return New Range(Sheet, Row, Column, Row, Column)
            End Get
            Set(ByVal value As Object)
                CType(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        Public Property Value As Object
            Get
                Sheet.Book?.Sync()
                Dim Content As Object = Nothing
                Sheet.Filled.TryGetValue((FirstRow, FirstColumn), Content)
                Return Content
            End Get
            Set(ByVal value As Object)
                Sheet.Book?.Sync()
                ' A single cell that was empty is either still empty (nothing to show) or added.
                Dim WasEmpty As Boolean = FirstRow = LastRow AndAlso FirstColumn = LastColumn AndAlso Not Sheet.Filled.ContainsKey((FirstRow, FirstColumn))
                Fill(value)
                If WasEmpty AndAlso Not Sheet.Filled.ContainsKey((FirstRow, FirstColumn)) Then Return
                Sheet.Book?.Show(Sheet, If(WasEmpty, Address(FirstRow, FirstColumn) & vbTab & Workbook.Escape(Convert.ToString(value)), Nothing))
            End Set
        End Property

        Friend Sub Fill(ByVal value As Object)
            For Row As Integer = FirstRow To LastRow
                For Column As Integer = FirstColumn To LastColumn
                    If value Is Nothing OrElse Convert.ToString(value) = "" Then
                        Sheet.Filled.Remove((Row, Column))
                    Else
                        Sheet.Filled((Row, Column)) = value
                    End If
                Next
            Next
        End Sub

        Public Property Formula As Object
            Get
                Return Convert.ToString(Value)
            End Get
            Set(ByVal value As Object)
                Me.Value = value
            End Set
        End Property

        ''' <summary>
        ''' R1C1 references are not translated: the text is kept as written.
        ''' </summary>
        Public Property FormulaR1C1 As Object
            Get
                Return Formula
            End Get
            Set(ByVal value As Object)
                Formula = value
            End Set
        End Property

        Public ReadOnly Property Text As Object
            Get
                Return Convert.ToString(Value)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Sheet, 1, FirstColumn, MaxRows, LastColumn)
            End Get
        End Property

        Public Function [Select]() As Object
            Sheet.Book.Application.Selection = Me
            Return True
        End Function

        ''' <summary>
        ''' Widths and filters only change what a window would show, so these do nothing here.
        ''' </summary>
        Public Function AutoFit() As Object
            Return True
        End Function

        Public Function AutoFilter() As Object
            Return True
        End Function

        ''' <summary>
        ''' Reads "B12" as (12, 2); a part left out ("B" or "12") takes the default given.
        ''' </summary>
        Friend Shared Function ParseCell(ByVal Cell As String, ByVal DefaultRow As Integer, ByVal DefaultColumn As Integer) As (Row As Integer, Column As Integer)
            Dim Letters As String = New String(Cell.TakeWhile(Function(c) Char.IsLetter(c)).ToArray).ToUpper
            Dim Digits As String = Cell.Substring(Letters.Length)
            Dim Column As Integer = 0
            For Each Letter As Char In Letters
                Column = Column * 26 + AscW(Letter) - AscW("A"c) + 1
            Next
            Return (If(Digits = "", DefaultRow, CInt(Digits)), If(Letters = "", DefaultColumn, Column))
        End Function

        Friend Shared Function Address(ByVal Row As Integer, ByVal Column As Integer) As String
            Dim Letters As String = ""
            Do While Column > 0
                Letters = ChrW(AscW("A"c) + (Column - 1) Mod 26) & Letters
                Column = (Column - 1) \ 26
            Loop
            Return Letters & Row
        End Function
    End Class

    Public Class Font
        Public Property Bold As Object
        Public Property Color As Object
        Public Property Name As Object
        Public Property Size As Object
    End Class

    ''' <summary>
    ''' A data-validation rule; it is kept but not enforced: what the user types into the workbook's
    ''' file is read back as it is.
    ''' </summary>
    Public Class Validation
        Public Property Type As XlDVType
        Public Property Formula1 As String = ""
        Public Property IgnoreBlank As Boolean
        Public Property InCellDropdown As Boolean
        Public Property InputTitle As String = ""
        Public Property ErrorTitle As String = ""
        Public Property InputMessage As String = ""
        Public Property ErrorMessage As String = ""
        Public Property ShowInput As Boolean
        Public Property ShowError As Boolean

        Public Sub Add(ByVal [Type] As XlDVType, ByVal AlertStyle As XlDVAlertStyle, ByVal [Operator] As XlFormatConditionOperator, ByVal Formula1 As String)
            Me.Type = [Type]
            Me.Formula1 = Formula1
        End Sub

        Public Sub Delete()
            Formula1 = ""
        End Sub
    End Class

    Public Class Chart
    End Class

    Public Enum XlDVType
        xlValidateList
    End Enum

    Public Enum XlDVAlertStyle
        xlValidAlertStop
    End Enum

    Public Enum XlFormatConditionOperator
        xlBetween
    End Enum

    Public Enum XlArrangeStyle
        xlArrangeStyleTiled
    End Enum

End Namespace
