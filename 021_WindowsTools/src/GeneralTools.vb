Imports System.IO
Imports System.Text

''' <summary>
''' File and list helpers. Like the rest of this library, a failure shows a message box and gives
''' a sentinel instead of an exception. ProgramRegKey names the calling program's registry key.
''' </summary>
Public Module GeneralTools

    Public Function GetLocalApplicationDataFolder() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
    End Function

    ''' <summary>
    ''' Copies a file over any older copy, creating the destination folder when needed.
    ''' </summary>
    Public Sub CopyLocalFileNET(ByVal ProgramRegKey As String, ByVal SourceFolder As String, ByVal SourceFileName As String, ByVal DestinationFolder As String, ByVal DestinationFileName As String)
        Try
            My.Computer.FileSystem.CopyFile(Path.Combine(SourceFolder, SourceFileName), Path.Combine(DestinationFolder, DestinationFileName), True)
        Catch ex As Exception
            MsgBox("CopyLocalFileNET : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a file; a missing file is no error. ShowErrors "1" shows a failure in a message box.
    ''' </summary>
    Public Sub DeleteDiskFile(ByVal ProgramRegKey As String, ByVal Folder As String, ByVal FileName As String, ByVal ShowErrors As String)
        Try
            If File.Exists(Path.Combine(Folder, FileName)) Then File.Delete(Path.Combine(Folder, FileName))
        Catch ex As Exception
            If ShowErrors = "1" Then MsgBox("DeleteDiskFile : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Tells whether the text file holds TextToFind. With UseCheckStrings the text is checked by
    ''' CheckStrings, so "|" and "&amp;" join several texts; with NegativeTest the result is True when
    ''' the text is not there. EncodingName "" reads the file as UTF-8. FoundLine gets the first
    ''' line that holds the text, or "".
    ''' </summary>
    Public Function IsTextInFile(ByVal TextToFind As String, ByVal FileFullPath As String, ByVal UseCheckStrings As Boolean, ByVal MatchCase As Boolean, ByVal NegativeTest As Boolean, ByVal EncodingName As String, ByRef FoundLine As String) As Boolean
        FoundLine = ""
        Try
            Dim FileEncoding As Encoding = If(EncodingName = "", Encoding.UTF8, Encoding.GetEncoding(EncodingName))
            For Each Line As String In File.ReadAllLines(FileFullPath, FileEncoding)
                Dim Found As Boolean
                If UseCheckStrings Then
                    Found = CheckersLS.StringCheckers.CheckStrings(Line, TextToFind, MatchCase, False, False, False, "|", "&")
                Else
                    Found = Line.IndexOf(TextToFind, If(MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)) >= 0
                End If
                If Found Then
                    FoundLine = Line
                    Exit For
                End If
            Next
            Return (FoundLine <> "") Xor NegativeTest
        Catch ex As Exception
            MsgBox("IsTextInFile : " & ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads a text file, as FileTools.GetStringFromTextFile does.
    ''' </summary>
    Public Function GetTextFromFile(ByVal FullFilePath As String, ByVal EncodingToUse As Encoding) As String
        Return New FileTools().GetStringFromTextFile(FullFilePath, EncodingToUse)
    End Function

    ''' <summary>
    ''' Tells whether a date falls in DateRange, written as for CheckersLS.DateCheckers.IsDateInArea,
    ''' e.g. "1/3/2024 09:00~1/3/2024 17:00"; GreekDates reads the dates as el-GR, else as en-US.
    ''' </summary>
    Public Function IsDateTimeInRange(ByVal DateToCheck As Date, ByVal DateRange As String, ByVal GreekDates As Boolean) As Boolean
        Return CheckersLS.DateCheckers.IsDateInArea(DateToCheck, DateRange, If(GreekDates, CheckersLS.DateCheckers.ParseCulture.elGR, CheckersLS.DateCheckers.ParseCulture.enUS))
    End Function

    ''' <summary>
    ''' Tells whether the items of ItemsToFind stand in OtherList, ignoring order.
    ''' </summary>
    ''' <param name="AllItemsMustExist">every item must be found; otherwise one is enough</param>
    ''' <param name="SameNumberOfItems">both lists must hold as many items</param>
    ''' <param name="TrimItems">spaces around the items are ignored</param>
    Public Function ItemsInListExistInOtherList(ByVal ItemsToFind() As String, ByVal OtherList() As String, ByVal AllItemsMustExist As Boolean, ByVal SameNumberOfItems As Boolean, ByVal MatchCase As Boolean, ByVal TrimItems As Boolean) As Boolean
        Try
            If SameNumberOfItems AndAlso ItemsToFind.Length <> OtherList.Length Then Return False
            Dim Comparison As StringComparison = If(MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            Dim FoundCount As Integer = 0
            For Each Item As String In ItemsToFind
                If OtherList.Any(Function(Other) String.Equals(If(TrimItems, Trim(Item), Item), If(TrimItems, Trim(Other), Other), Comparison)) Then FoundCount += 1
            Next
            Return If(AllItemsMustExist, FoundCount = ItemsToFind.Length, FoundCount > 0)
        Catch ex As Exception
            MsgBox("ItemsInListExistInOtherList : " & ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

End Module
