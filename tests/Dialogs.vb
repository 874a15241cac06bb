' Drives what the code under test shows modally (ShowDialog, MsgBox) from a timer of the test's own
' UI thread, which keeps ticking inside the modal loop; and pumps that thread while a background
' load finishes.
Public Module Dialogs
    ' While it runs, closes every window that Match accepts, whichever thread shows it, keeping what
    ' Text reads of it.
    Public Function Closing(Match As Func(Of Form, Boolean), Text As Func(Of Form, String), Seen As List(Of String)) As IDisposable
        Dim Closed As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each w In Application.OpenForms.Cast(Of Form)().ToList()
                                   If w.Visible AndAlso Match(w) AndAlso Closed.Add(w) Then
                                       w.Invoke(Sub()
                                                    Seen.Add(Text(w))
                                                    w.Close()
                                                End Sub)
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Public Function ClosingMsgBoxes(Seen As List(Of String)) As IDisposable
        Return Closing(Function(w) w.GetType().Name = "MessageBoxForm", AddressOf MessageText, Seen)
    End Function

    ' Runs Act once on the first shown form that Match accepts.
    Public Sub WhenShown(Match As Func(Of Form, Boolean), Act As Action(Of Form))
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If f.Visible AndAlso Match(f) Then
                        t.Stop()
                        t.Dispose()
                        Act(f)
                        Return
                    End If
                Next
            End Sub
        t.Start()
    End Sub

    Public Sub WhenShown(Of T As Form)(Act As Action(Of T))
        WhenShown(Function(f) TypeOf f Is T, Sub(f) Act(CType(f, T)))
    End Sub

    ' Answers the next message boxes, one answer each, with the button whose text is the answer
    ' ("Yes", "OK" …); Seen, when given, gets their messages.
    Public Sub AnswerMsgBox(Seen As List(Of String), ParamArray Answers() As String)
        WhenShown(Function(f) f.GetType().Name = "MessageBoxForm",
            Sub(f)
                If Seen IsNot Nothing Then Seen.Add(MessageText(f))
                If Answers.Length > 1 Then AnswerMsgBox(Seen, Answers.Skip(1).ToArray())
                For Each b As Button In f.Controls.OfType(Of Button)()
                    If b.Text.Replace("&", "") = Answers(0) Then b.PerformClick() : Return
                Next
                f.Close()
            End Sub)
    End Sub

    Public Function MessageText(f As Form) As String
        Dim Field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(Field Is Nothing, f.Text, CStr(Field.GetValue(f)))
    End Function

    Public Sub PumpUntil(Done As Func(Of Boolean), Optional Seconds As Integer = 30)
        Dim sw = Stopwatch.StartNew()
        While Not Done()
            If sw.Elapsed.TotalSeconds > Seconds Then Throw New TimeoutException("PumpUntil")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ' The file of ~/Office in which the Office stand-in shows a visible Excel's or Word's newest
    ' workbook ("Book") or document ("Document"), as its user finds it.
    Public Function ShownFile(Kind As String) As String
        Dim Folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Office")
        Return New DirectoryInfo(Folder).GetFiles(Kind & "*.txt").OrderBy(Function(f) f.LastWriteTimeUtc).Last().FullName
    End Function

    ' The cells of the newest shown workbook as its file holds them: Sheet(row, column), Nothing where empty.
    Public Function ShownSheet() As Func(Of Integer, Integer, String)
        Dim Cells = File.ReadAllLines(ShownFile("Book")).Select(Function(l) l.Split(vbTab)).Where(Function(p) p.Length = 2).ToDictionary(Function(p) p(0), Function(p) p(1))
        Return Function(Row, Column)
                   Dim Name = ""
                   Do While Column > 0
                       Name = ChrW(AscW("A"c) + (Column - 1) Mod 26) & Name
                       Column = (Column - 1) \ 26
                   Loop
                   Dim Value As String = Nothing
                   Cells.TryGetValue(Name & Row, Value)
                   Return Value
               End Function
    End Function

    Public Function Find(Of T As Control)(Parent As Control, Name As String) As T
        Return CType(Parent.Controls.Find(Name, True).First(), T)
    End Function
End Module
