' Stand-in for Microsoft.Office.Interop.Word: the Word types, members and enums that the suite
' calls. A document keeps its text (paragraphs end with CR, as in Word) and its tables; typing
' goes in at the insertion point, and Find.Execute replaces text in the document and its table
' cells. ExportAsFixedFormat writes the document as plain UTF-8 text, a line per paragraph and a
' line per table row with the cells split by tabs; Open reads such a text file. Formatting (fonts,
' borders, widths) is kept on its objects but not written. The window of a visible Word is a file
' per document in that text (see ShownFiles), kept up to date as the document changes;
' Application.Instances lists the running applications.
Namespace Microsoft.Office.Interop.Word

    <ProgId("Word.Application")>
    Public Class Application
        Public Shared ReadOnly Instances As New List(Of Application)

        Private Shown As Boolean
        Public ReadOnly Property Version As String = "16.0"
        Public ReadOnly Property Documents As New Documents

        Public Sub New()
            Documents.App = Me
            Instances.Add(Me)
        End Sub

        ''' <summary>
        ''' Made visible, the application shows each of its documents in its file.
        ''' </summary>
        Public Property Visible As Boolean
            Get
                Return Shown
            End Get
            Set(ByVal value As Boolean)
                Shown = value
                For Each Doc As Document In Documents.List.ToArray
                    Doc.Show()
                Next
            End Set
        End Property

        Public ReadOnly Property ActiveDocument As Document
            Get
                Return Documents.List.LastOrDefault
            End Get
        End Property

        Public ReadOnly Property Selection As Selection
            Get
                Return ActiveDocument?.Selection
            End Get
        End Property

        Public Function CentimetersToPoints(ByVal Centimeters As Single) As Single
            Return Centimeters * 72 / 2.54F
        End Function

        ''' <summary>
        ''' Closes the documents without saving them and ends the application.
        ''' </summary>
        Public Sub Quit(Optional ByVal SaveChanges As Object = Nothing)
            Documents.List.Clear()
            Instances.Remove(Me)
        End Sub
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Documents
        Implements IEnumerable

        Friend ReadOnly List As New List(Of Document)
        Friend App As Application

        Public Function Add() As Document
            Dim Doc As New Document(Me)
            List.Add(Doc)
            Doc.Show()
            Return Doc
        End Function

        Public Function Open(ByVal FileName As Object) As Document
            Dim Doc As New Document(Me) With {.FullName = Path.GetFullPath(CStr(FileName))}
            Doc.Content.Append(File.ReadAllText(Doc.FullName, Encoding.UTF8).Replace(vbCrLf, vbCr).Replace(vbLf, vbCr))
            List.Add(Doc)
            Doc.Show()
            Return Doc
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Document
            Get
                Return List(CInt(Index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToArray.GetEnumerator
        End Function
    End Class

    Public Class Document
        Private ReadOnly Owner As Documents
        Friend ReadOnly Content As New StringBuilder
        Public ReadOnly Property Tables As New Tables
        Public ReadOnly Property Selection As Selection
        Public Property FullName As String = ""
        Private ShownFile As String

        Friend Sub New(ByVal Owner As Documents)
            Me.Owner = Owner
            Selection = New Selection(Me)
        End Sub

        ''' <summary>
        ''' While the application is visible, writes the document to its file as
        ''' ExportAsFixedFormat does.
        ''' </summary>
        Friend Sub Show()
            If Not Owner.App.Visible OrElse Not Owner.List.Contains(Me) Then Return
            If ShownFile Is Nothing Then ShownFile = ShownFiles.Claim(If(FullName = "", "Document", Path.GetFileName(FullName) & " - "))
            ExportAsFixedFormat(ShownFile, WdExportFormat.wdExportFormatPDF)
        End Sub

        ''' <summary>
        ''' The whole document.
        ''' </summary>
        Public Function Range() As Range
            Return New Range(Me, Nothing, 0, 0)
        End Function

        ''' <summary>
        ''' The text with each table at its place, as ExportAsFixedFormat writes it.
        ''' </summary>
        Friend Function FullText() As String
            Dim Text As String = Content.ToString
            For Each Table As Table In Tables.List.OrderByDescending(Function(t) t.Anchor)
                Text = Text.Insert(Math.Min(Table.Anchor, Text.Length), String.Concat(Table.Cells.Select(Function(Row) String.Join(vbTab, Row) & vbCr)))
            Next
            Return Text
        End Function

        ''' <summary>
        ''' Writes the document's text to OutputFileName, whatever the format asked; OpenAfterExport
        ''' is not followed, as there is no viewer here.
        ''' </summary>
        Public Sub ExportAsFixedFormat(ByVal OutputFileName As String, ByVal ExportFormat As WdExportFormat, Optional ByVal OpenAfterExport As Boolean = False)
            File.WriteAllText(OutputFileName, FullText.Replace(vbCr, Environment.NewLine), Encoding.UTF8)
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            Owner.List.Remove(Me)
        End Sub
    End Class

    ''' <summary>
    ''' The insertion point of a document.
    ''' </summary>
    Public Class Selection
        Private ReadOnly Doc As Document
        Private Position As Integer
        Public ReadOnly Property Font As New Font

        Friend Sub New(ByVal Doc As Document)
            Me.Doc = Doc
        End Sub

        Public Sub TypeText(ByVal Text As String)
            Doc.Content.Insert(Position, Text)
            For Each Table As Table In Doc.Tables.List.Where(Function(t) t.Anchor >= Position)
                Table.Anchor += Text.Length
            Next
            Position += Text.Length
            Doc.Show()
        End Sub

        Public Sub TypeParagraph()
            TypeText(vbCr)
        End Sub

        ''' <summary>
        ''' Moves up Count lines, keeping the column where the line is long enough; returns the
        ''' number of lines moved.
        ''' </summary>
        Public Function MoveUp(ByVal Unit As WdUnits, ByVal Count As Integer) As Integer
            Dim Text As String = Doc.Content.ToString
            For Moved As Integer = 0 To Count - 1
                Dim LineStart As Integer = LineStartOf(Text, Position)
                If LineStart = 0 Then Return Moved
                Dim PreviousStart As Integer = LineStartOf(Text, LineStart - 1)
                Position = PreviousStart + Math.Min(Position - LineStart, LineStart - 1 - PreviousStart)
            Next
            Return Count
        End Function

        Public Function MoveDown(ByVal Unit As WdUnits, ByVal Count As Integer) As Integer
            Dim Text As String = Doc.Content.ToString
            For Moved As Integer = 0 To Count - 1
                Dim LineEnd As Integer = Text.IndexOf(vbCr, Position)
                If LineEnd < 0 Then Return Moved
                Dim NextEnd As Integer = Text.IndexOf(vbCr, LineEnd + 1)
                If NextEnd < 0 Then NextEnd = Text.Length
                Position = LineEnd + 1 + Math.Min(Position - LineStartOf(Text, Position), NextEnd - LineEnd - 1)
            Next
            Return Count
        End Function

        Private Shared Function LineStartOf(ByVal Text As String, ByVal Position As Integer) As Integer
            If Position = 0 Then Return 0
            Return Text.LastIndexOf(vbCr, Position - 1) + 1
        End Function

        Public ReadOnly Property Borders(ByVal Index As WdBorderType) As Border
            Get
                Return New Border
            End Get
        End Property

        Public ReadOnly Property Range As Range
            Get
                Return New Range(Doc, Nothing, Position, 0)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The whole document, a table cell, or (from the selection) the insertion point.
    ''' </summary>
    Public Class Range
        Friend ReadOnly Doc As Document
        Private ReadOnly CellTable As Table
        Friend ReadOnly Start, Column As Integer
        Public ReadOnly Property Font As New Font

        Friend Sub New(ByVal Doc As Document, ByVal CellTable As Table, ByVal Start As Integer, ByVal Column As Integer)
            Me.Doc = Doc
            Me.CellTable = CellTable
            Me.Start = Start
            Me.Column = Column
        End Sub

        Public Property Text As String
            Get
                If CellTable IsNot Nothing Then Return CellTable.Cells(Start)(Column)
                Return Doc.FullText
            End Get
            Set(ByVal value As String)
                If CellTable IsNot Nothing Then
                    CellTable.Cells(Start)(Column) = value
                Else
                    Doc.Content.Clear.Append(value)
                    Doc.Tables.List.Clear()
                End If
                Doc?.Show()
            End Set
        End Property

        Public ReadOnly Property Find As Find
            Get
                Return New Find(Me)
            End Get
        End Property

        ''' <summary>
        ''' Replaces FindText in the range (in the text and every table cell for the whole
        ''' document); returns whether it was there.
        ''' </summary>
        Friend Function Replace(ByVal FindText As String, ByVal ReplaceWith As String, ByVal MatchCase As Boolean, ByVal ReplaceAll As Boolean, ByVal ReplaceNone As Boolean) As Boolean
            Dim Finder As New RegularExpressions.Regex(RegularExpressions.Regex.Escape(FindText), If(MatchCase, RegularExpressions.RegexOptions.None, RegularExpressions.RegexOptions.IgnoreCase))
            Dim Texts As New List(Of Func(Of String))
            Dim Found As Boolean = False
            Dim ReplaceIn = Function(Text As String) As String
                                If Not Finder.IsMatch(Text) Then Return Text
                                Found = True
                                If ReplaceNone Then Return Text
                                Return Finder.Replace(Text, Function(m) ReplaceWith, If(ReplaceAll, -1, 1))
                            End Function
            If CellTable IsNot Nothing Then
                CellTable.Cells(Start)(Column) = ReplaceIn(CellTable.Cells(Start)(Column))
                Return Found
            End If
            Dim NewText As String = ReplaceIn(Doc.Content.ToString)
            Doc.Content.Clear.Append(NewText)
            For Each Table As Table In Doc.Tables.List
                For Each Row As String() In Table.Cells
                    For i As Integer = 0 To Row.Length - 1
                        If Found AndAlso Not ReplaceAll Then Return True
                        Row(i) = ReplaceIn(Row(i))
                    Next
                Next
            Next
            Return Found
        End Function
    End Class

    Public Class Find
        Private ReadOnly Target As Range

        Friend Sub New(ByVal Target As Range)
            Me.Target = Target
        End Sub

        ''' <summary>
        ''' Finds FindText in the range and, as Replace asks (1 once, 0 or left out never, any other
        ''' value everywhere), puts ReplaceWith in its place. The other options are not used.
        ''' </summary>
        Public Function Execute(Optional ByVal FindText As Object = Nothing, Optional ByVal MatchCase As Object = Nothing, Optional ByVal MatchWholeWord As Object = Nothing, Optional ByVal MatchWildcards As Object = Nothing, Optional ByVal MatchSoundsLike As Object = Nothing, Optional ByVal MatchAllWordForms As Object = Nothing, Optional ByVal Forward As Object = Nothing, Optional ByVal Wrap As Object = Nothing, Optional ByVal Format As Object = Nothing, Optional ByVal ReplaceWith As Object = Nothing, Optional ByVal Replace As Object = Nothing) As Boolean
            Dim ReplaceMode As Integer = If(Given(Replace), CInt(Replace), 0)
            Execute = Target.Replace(CStr(FindText), Convert.ToString(If(Given(ReplaceWith), ReplaceWith, "")), Given(MatchCase) AndAlso CBool(MatchCase), ReplaceMode <> 1, ReplaceMode = 0)
            Target.Doc?.Show()
        End Function

        Private Shared Function Given(ByVal Argument As Object) As Boolean
            Return Argument IsNot Nothing AndAlso Not TypeOf Argument Is System.Reflection.Missing
        End Function
    End Class

    Public Class Tables
        Friend ReadOnly List As New List(Of Table)

        Public Function Add(ByVal Range As Range, ByVal NumRows As Integer, ByVal NumColumns As Integer, Optional ByVal DefaultTableBehavior As WdDefaultTableBehavior = WdDefaultTableBehavior.wdWord9TableBehavior, Optional ByVal AutoFitBehavior As WdAutoFitBehavior = WdAutoFitBehavior.wdAutoFitFixed) As Table
            Dim NewTable As New Table(Range.Start, NumRows, NumColumns) With {.Doc = Range.Doc}
            List.Add(NewTable)
            Range.Doc?.Show()
            Return NewTable
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Table
            Get
                Return List(Index - 1)
            End Get
        End Property
    End Class

    Public Class Table
        Friend Anchor As Integer
        Friend Doc As Document
        Friend ReadOnly Cells As New List(Of String())
        Public ReadOnly Property Rows As Rows
        Public ReadOnly Property Columns As Columns

        Friend Sub New(ByVal Anchor As Integer, ByVal NumRows As Integer, ByVal NumColumns As Integer)
            Me.Anchor = Anchor
            Rows = New Rows(Me)
            Columns = New Columns(NumColumns)
            For i As Integer = 1 To NumRows
                Rows.Add()
            Next
        End Sub

        Public Function Cell(ByVal Row As Integer, ByVal Column As Integer) As Cell
            Return New Cell(New Range(Doc, Me, Row - 1, Column - 1))
        End Function
    End Class

    Public Class Cell
        Public ReadOnly Property Range As Range
        Public Property VerticalAlignment As WdCellVerticalAlignment

        Friend Sub New(ByVal Range As Range)
            Me.Range = Range
        End Sub
    End Class

    Public Class Rows
        Private ReadOnly Owner As Table

        Friend Sub New(ByVal Owner As Table)
            Me.Owner = Owner
        End Sub

        Public Function Add() As Row
            Owner.Cells.Add(Enumerable.Repeat("", Owner.Columns.Count).ToArray)
            Owner.Doc?.Show()
            Return Item(Count)
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Owner.Cells.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Row
            Get
                Return New Row(Owner, Owner.Cells(Index - 1))
            End Get
        End Property
    End Class

    Public Class Row
        Private ReadOnly Owner As Table
        Private ReadOnly RowCells As String()

        Friend Sub New(ByVal Owner As Table, ByVal RowCells As String())
            Me.Owner = Owner
            Me.RowCells = RowCells
        End Sub

        Public Sub Delete()
            Owner.Cells.Remove(RowCells)
            Owner.Doc?.Show()
        End Sub
    End Class

    Public Class Columns
        Friend ReadOnly List As New List(Of Column)

        Friend Sub New(ByVal NumColumns As Integer)
            For i As Integer = 1 To NumColumns
                List.Add(New Column)
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Column
            Get
                Return List(Index - 1)
            End Get
        End Property
    End Class

    Public Class Column
        Public Property Width As Single
    End Class

    Public Class Font
        Public Property Bold As Integer
        Public Property Name As String = ""
        Public Property Size As Single
    End Class

    Public Class Border
        Public Property LineStyle As WdLineStyle
        Public Property LineWidth As WdLineWidth
        Public Property Color As WdColor
    End Class

    Public Enum WdUnits
        wdLine
    End Enum

    Public Enum WdBorderType
        wdBorderTop
    End Enum

    Public Enum WdLineStyle
        wdLineStyleSingle
    End Enum

    Public Enum WdLineWidth
        wdLineWidth100pt
    End Enum

    Public Enum WdColor
        wdColorBlack
    End Enum

    Public Enum WdDefaultTableBehavior
        wdWord9TableBehavior
    End Enum

    Public Enum WdAutoFitBehavior
        wdAutoFitFixed
    End Enum

    Public Enum WdCellVerticalAlignment
        wdCellAlignVerticalCenter
    End Enum

    Public Enum WdExportFormat
        wdExportFormatPDF
    End Enum

End Namespace
