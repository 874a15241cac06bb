Imports System.Globalization
Imports System.Text

Public Module StringTools

    ''' <summary>
    ''' Example: a,"b,c",d gives the items a, b,c and d.
    ''' </summary>
    Public Function GetItemsFromString(CurrentLine As String, Optional Delimiter As String = ",", Optional Qualifier As String = ControlChars.Quote) As String()

        Dim I As Integer
        Dim X As Integer
        Dim SectionsArray As Collection    ' Dynamically set bounds by using New()
        Dim MyArray() As String

        'Continue In Code
        Dim InQuotes As Boolean = True    ' Expecting a quote
        Dim Count As Integer = 0   ' Init Count to 0
        Dim C As Char     ' Used to Test character in the For...Next Loop
        Dim Section As String = ""    ' Must define so code will work

        SectionsArray = New Collection() ' Must Initialize so you can use it.

        For I = 1 To Len(CurrentLine)
            C = CChar(Mid(CurrentLine, I, 1))    ' Test a character.
            Select Case C
                ' Qualifier is tested before Delimiter, so if both are the same character it only
                ' toggles quoting. CChar keeps only the first character of each argument.
                Case CChar(Qualifier)
                    ' InQuotes is True outside a qualified part, so delimiters split only while it
                    ' is True. The qualifier itself is never copied into Section.
                    If InQuotes Then
                        InQuotes = False
                    Else
                        InQuotes = True
                    End If
                Case CChar(Delimiter)
                    If InQuotes Then
                        SectionsArray.Add(New MySection(Section)) ' Add a String  
                        Section = ""
                        Count = Count + 1   ' Add 1 to Count
                    Else
                        Section = Section + CStr(C)
                    End If
                Case Else
                    Section = Section + CStr(C)
            End Select

        Next I

        ' If the line ends inside an unclosed qualifier, the trailing text is dropped. An empty
        ' line still yields one empty item.
        If InQuotes Then             '  Sets the last String in the collection
            SectionsArray.Add(New MySection(Section)) ' ... to whatever left in the loop Section.
        End If
        ReDim MyArray(SectionsArray.Count - 1)
        For X = 0 To SectionsArray.Count - 1
            ' Collection is 1-based, hence X + 1.
            MyArray(X) = CStr(SectionsArray(X + 1).Section)
        Next X
        GetItemsFromString = MyArray
    End Function


    ''' <summary>
    ''' Calculate a string expression .
    ''' </summary>
    ''' <param name="StrToCalc"> string expression to calculate.</param>
    ''' <param name="DigitsToRoundResult"> number  of diggits of result to round .</param>
    ''' <returns> result of calculated string as a float number</returns>
    Public Function CalcStr(ByVal StrToCalc As String, Optional DigitsToRoundResult As Integer = 2) As Single


        Try

            ' Boolean text maps to the numeric values of False and True, which are 0 and -1.
            If StrToCalc.ToLower = "false" Then

                CalcStr = 0
            ElseIf StrToCalc.ToLower = "true" Then
                CalcStr = -1
            Else

                ' Every comma becomes a period, so "1,5*2" evaluates as 1.5*2 = 3.
                StrToCalc = StrToCalc.Replace(",", ".") ' ensure the period for decimal separator
                CalcStr = Math.Round(CType(New NCalc.Expression(StrToCalc).Evaluate(), Single), DigitsToRoundResult)
            End If
        Catch ex As Exception
            ' A failed evaluation also returns 0, so a result of 0 alone does not tell success
            ' from failure.
            CalcStr = 0
            MsgBox("WindowsTools.GeneralTools.CalcStr : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function ' CalcStr

    ''' <summary>
    ''' Convert string to single number
    ''' </summary>
    '''<param name="StrToConvert">string to convert</param>
    ''' <param name="ReturnNumber">return single number</param>
    ''' <returns>success boolean</returns>
    Public Function ConvertStringToNumber(StrToConvert As String, ByRef ReturnNumber As Single) As Boolean
        Try

            ' Greek format is tried first, where comma is the decimal mark and period groups
            ' thousands. So "1,5" gives 1.5 and "1.234" gives 1234. Invariant format is reached
            ' only when the Greek parse fails.
            If Single.TryParse(StrToConvert, NumberStyles.Any, CultureInfo.GetCultureInfo("el-GR"), ReturnNumber) Then
                Return True
            Else
                If Single.TryParse(StrToConvert, NumberStyles.Any, CultureInfo.InvariantCulture, ReturnNumber) Then
                    Return True
                Else
                    MsgBox("Invalid input: " & StrToConvert & " is not a valid single number.")
                    ReturnNumber = Single.NaN
                    Return False
                End If
            End If
        Catch ex As Exception
            ReturnNumber = Single.NaN
            MsgBox("ConvertStringToNumber (single) : " & ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try

    End Function ' ConvertStringToNumber (single)

    ''' <summary>
    ''' Convert string to double number
    ''' </summary>
    ''' <param name="StrToConvert">string to convert</param>
    ''' <param name="ReturnNumber">return double number</param>
    ''' <returns>success boolean</returns>
    Public Function ConvertStringToNumber(StrToConvert As String, ByRef ReturnNumber As Double) As Boolean

        Try

            ' Same Greek-then-invariant order as the Single overload.
            If Double.TryParse(StrToConvert, NumberStyles.Any, CultureInfo.GetCultureInfo("el-GR"), ReturnNumber) Then
                Return True
            Else
                If Double.TryParse(StrToConvert, NumberStyles.Any, CultureInfo.InvariantCulture, ReturnNumber) Then
                    Return True
                Else
                    MsgBox("Invalid input: " & StrToConvert & " is not a valid double number.")
                    ReturnNumber = Double.NaN
                    Return False
                End If
            End If
        Catch ex As Exception
            ReturnNumber = Double.NaN
            MsgBox("ConvertStringToNumber (double) : " & ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function ' ConvertStringToNumber (double)

    ''' <summary>
    ''' Convert string to int number
    ''' </summary>
    ''' <param name="StrToConvert">string to convert</param>
    ''' <param name="ReturnNumber">return integer number</param>
    ''' <returns>success boolean</returns>
    Public Function ConvertStringToNumber(StrToConvert As String, ByRef ReturnNumber As Integer) As Boolean

        Try

            If Integer.TryParse(StrToConvert, NumberStyles.Any, CultureInfo.GetCultureInfo("el-GR"), ReturnNumber) Then
                Return True
            Else
                If Integer.TryParse(StrToConvert, NumberStyles.Any, CultureInfo.InvariantCulture, ReturnNumber) Then
                    Return True
                Else
                    MsgBox("Invalid input: " & StrToConvert & " is not a valid integer number.")
                    ' Integer has no NaN, so Integer.MinValue marks failure.
                    ReturnNumber = Integer.MinValue
                    Return False
                End If
            End If
        Catch ex As Exception
            ReturnNumber = Integer.MinValue
            MsgBox("ConvertStringToNumber (integer) : " & ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function ' ConvertStringToNumber (integer)

    ''' <summary>
    ''' Swap positions of two specific characters within a string, ignoring characters inside quoted text.
    ''' </summary>
    ''' <param name="inputString">The string to be modified.</param>
    ''' <param name="char1">The first character to be swapped.</param>
    ''' <param name="char2">The second character to be swapped.</param>
    ''' <param name="quoteChar">The character that represents the start and end of a quoted portion. If empty, quotes are not considered.</param>
    ''' <returns>Modified string with specified characters swapped outside quoted portions.</returns>
    Public Function SwapCharsInString(ByVal inputString As String, ByVal char1 As String, ByVal char2 As String, ByVal quoteChar As String) As String


        ' If any of the char arguments are null or empty, return the original string
        If String.IsNullOrEmpty(char1) OrElse String.IsNullOrEmpty(char2) OrElse char1 = char2 Then
            Return inputString
        End If
        ' Three passes through a placeholder: char1 becomes the placeholder, char2 becomes char1,
        ' then the placeholder becomes char2. With "," and ".", "a,b.c" becomes "a.b,c". Any
        ' placeholder character already in the input also ends up as char2.
        If Not String.IsNullOrEmpty(quoteChar) Then
            ' Using a temporary placeholder for swapping
            Dim tempPlaceholder As String = ChrW(&HFFFA)

            ' Replace char1 and char2 outside quotes with the placeholder and each other respectively
            Dim modifiedString As String = ReplaceOutsideQuotes(ReplaceOutsideQuotes(ReplaceOutsideQuotes(inputString, char1, tempPlaceholder, quoteChar), char2, char1, quoteChar), tempPlaceholder, char2, quoteChar)

            Return modifiedString
        Else
            ' Simple swap without considering quotes
            Dim tempPlaceholder As String = ChrW(&HFFFF)
            ' Plain Replace swaps everywhere, in the same three-step order with a different
            ' placeholder.
            Dim modifiedString As String = inputString.Replace(char1, tempPlaceholder).Replace(char2, char1).Replace(tempPlaceholder, char2)

            Return modifiedString
        End If

    End Function
    '''<summary> 
    ''' Replace a certain string with a replacement string in the input string, ignoring replacements inside quoted text.
    ''' </summary>
    ''' <param name="mainString">The original input string.</param>
    ''' <param name="searchString">The string to be replaced outside the quotes.</param>
    ''' <param name="replaceString">The string to replace the searchString with.</param>
    ''' <param name="quoteChar">The character that represents the start and end of a quoted portion. Defaults to the double quote character (").</param>
    '''<returns>Modified string with specified replacements made outside quoted portions.</returns>
    Public Function ReplaceOutsideQuotes(ByVal mainString As String, ByVal searchString As String, ByVal replaceString As String, Optional ByVal quoteChar As String = """") As String
        Dim result As New StringBuilder()
        Dim inQuotes As Boolean = False

        For i As Integer = 0 To mainString.Length - 1
            Dim currentChar As String = mainString(i)

            ' The quote character is copied and toggles state. Only a single-character quoteChar
            ' can ever match, since currentChar holds one character.
            If currentChar = quoteChar Then
                inQuotes = Not inQuotes
                result.Append(currentChar)
            ElseIf Not inQuotes AndAlso i <= mainString.Length - searchString.Length AndAlso mainString.Substring(i, searchString.Length) = searchString Then
                result.Append(replaceString)
                ' Moving the loop index skips the rest of the match, so matches never overlap.
                ' "aaa" with search "aa" gets one replacement.
                i += searchString.Length - 1 ' Skip the replaced portion
            Else
                result.Append(currentChar)
            End If
        Next

        Return result.ToString()
    End Function

End Module
