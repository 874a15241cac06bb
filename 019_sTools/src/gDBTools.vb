''' <summary>
''' Helpers for searching DataTables and for reading values that may be DBNull. SearchDataTable
''' builds a DataTable.Select filter across a table's text and numeric columns. FindStringClosest
''' scores each row of one field by character-by-character likeness to a string and reports the best
''' row's ID. The remaining functions turn DBNull, missing or unparsable values into defaults, and
''' ReplaceRowFieldValuesFromRegistry overwrites row fields from HKCU values. The functions share no
''' state and can be called in any order.
''' </summary>
Public Module gDBTools

  ''' <summary>
  ''' Returns the input table itself when the search text is empty. Returns Nothing when no column
  ''' can take a clause or no row matches. Otherwise returns a new table of the matching rows. Only
  ''' String, Int32 and Double columns are searched.
  ''' </summary>
  Public Function SearchDataTable(ByVal dtToSearch As DataTable, ByVal SearchStr As String) As DataTable
    Dim NumVal As Double
    Dim IntVal As Integer
    Dim myDT As DataTable
    Dim strToDT As String = ""
    Dim arRet As DataRow()

    If SearchStr <> "" Then
      Dim SafeStr As String = ""
      ' The quote is doubled to close the filter literal safely, and LIKE wildcards and brackets
      ' are bracketed so they match literally, so "50%" becomes "50[%]".
      For Each ch As Char In SearchStr
        If ch = "'"c Then
          SafeStr &= "''"
        ElseIf "[]*%".IndexOf(ch) >= 0 Then
          SafeStr &= "[" & ch & "]"
        Else
          SafeStr &= ch
        End If
      Next

      For Each myCol As DataColumn In dtToSearch.Columns
        If myCol.DataType Is GetType(System.String) Then
          ' Inside the bracketed column name, backslash and ] are backslash-escaped. Each clause
          ' ends in " OR ", which is stripped after the loop.
          strToDT &= "[" & myCol.ColumnName.Replace("\", "\\").Replace("]", "\]") & "] LIKE '*" & SafeStr & "*' OR "
        ElseIf myCol.DataType Is GetType(System.Int32) Then
          If IsNumeric(SearchStr) Then
            NumVal = Val(SearchStr)
            ' Only values that fit Int32 after rounding get a clause. Assigning the Double rounds
            ' it, so "3.7" yields "= 4" and a fractional search can match a nearby integer.
            If Math.Round(NumVal) >= Integer.MinValue AndAlso Math.Round(NumVal) <= Integer.MaxValue Then
              IntVal = NumVal
              strToDT &= "[" & myCol.ColumnName.Replace("\", "\\").Replace("]", "\]") & "] = " & IntVal & " OR "
            End If
          End If
        ElseIf myCol.DataType Is GetType(System.Double) Then
          If IsNumeric(SearchStr) Then
            NumVal = Val(SearchStr)
            ' The "R" format with the invariant culture writes a "." decimal point whatever the
            ' machine's locale, and keeps the full value.
            strToDT &= "[" & myCol.ColumnName.Replace("\", "\\").Replace("]", "\]") & "] = " & NumVal.ToString("R", System.Globalization.CultureInfo.InvariantCulture) & " OR "
          End If
        End If
      Next

      ' A length over 4 means at least one clause was added before the trailing " OR " is removed.
      If strToDT.Length > 4 Then
        strToDT = strToDT.Substring(0, strToDT.Length - 4)
        arRet = dtToSearch.Select(strToDT)

        If arRet.Count > 0 Then
          myDT = arRet.CopyToDataTable
        Else
          myDT = Nothing
        End If
      Else
        myDT = Nothing
      End If
    Else
      myDT = dtToSearch
    End If
    Return myDT
  End Function

  ''' <summary>
  ''' Returns the ID of the highest-scoring row and puts all rows scoring 0 or more, best first,
  ''' into ClosestDT. Returns -1 on an empty search string, when no row reaches the threshold, or on
  ''' any error, such as a missing ID or field column. ClosestDT is set to Nothing only for the
  ''' empty string.
  ''' </summary>
  Public Function FindStringClosest(ByVal StringToFind As String, ByVal myDT As DataTable, ByVal FieldNameToSearch As String, ByRef ClosestDT As DataTable) As Integer
    Try
      Dim MatchResult As Integer

      Dim WeightDifferent As Integer
      Dim WeightMatch As Integer
      Dim LengthMatchWeight As Integer
      Dim LengthOff1Weight As Integer
      Dim LengthOff2Weight As Integer
      Dim ScorePercentageThreshold As Integer

      Dim idxRow As Integer
      Dim DestStrLen As Integer

      Dim DataTableCopy As DataTable = New DataTable
      Dim ScoreColumn As DataColumn
      Dim ResultDT As DataTable
      Dim HasBestMatch As Boolean = False

      Dim LengthMatchOffset As Integer

      WeightMatch = 2
      WeightDifferent = 1
      LengthMatchWeight = 1
      LengthOff1Weight = 1
      LengthOff2Weight = 2
      LengthMatchOffset = 1
      ScorePercentageThreshold = 30

      If StringToFind.Length > 0 Then
        DataTableCopy = myDT.Copy
        DataTableCopy.CaseSensitive = False

        ScoreColumn = New DataColumn("MatchScore", System.Type.GetType("System.Int32"))
        ScoreColumn.AllowDBNull = False
        ScoreColumn.DefaultValue = 0
        DataTableCopy.Columns.Add(ScoreColumn)

        For idxRow = 0 To myDT.Rows.Count - 1
          MatchResult = 0

          If IsDBNull(DataTableCopy.Rows(idxRow).Item(FieldNameToSearch)) = False Then
            ' Each position the field also has adds 2 when the characters match ignoring case and
            ' subtracts 1 otherwise. Search characters past the field's end count nothing.
            For intPos As Integer = 0 To StringToFind.Length - 1
              If intPos < CStr(DataTableCopy.Rows(idxRow).Item(FieldNameToSearch)).Length Then
                If UCase(StringToFind.Chars(intPos)) = UCase(DataTableCopy.Rows(idxRow).Item(FieldNameToSearch)(intPos)) Then
                  MatchResult += WeightMatch
                Else
                  MatchResult -= WeightDifferent
                End If
              End If
            Next

            DestStrLen = CStr(DataTableCopy.Rows(idxRow).Item(FieldNameToSearch)).Length

            ' Equal length adds 1. Being one character longer or shorter costs 1, and a bigger
            ' difference costs 2, but neither penalty applies when every compared character
            ' matched.
            If StringToFind.Length = DestStrLen Then
              MatchResult += LengthMatchWeight
            ElseIf StringToFind.Length >= DestStrLen - LengthMatchOffset And StringToFind.Length <= DestStrLen + LengthMatchOffset Then
              If MatchResult < StringToFind.Length * WeightMatch Then
                MatchResult -= LengthOff1Weight
              End If
            Else
              If MatchResult < StringToFind.Length * WeightMatch Then
                MatchResult -= LengthOff2Weight
              End If
            End If

            ' The threshold is 30% of the best possible score, rounded. For "abcd" that is round(9
            ' × 0.3) = 3, and "abxd" against "abcd" scores 2+2−1+2+1 = 6, so it qualifies. The
            ' threshold is at least 1, so a qualifying row survives the ">= 0" filter below.
            If MatchResult >= Math.Round((((StringToFind.Length * WeightMatch) + LengthMatchWeight) * ScorePercentageThreshold) / 100, 0) Then
              HasBestMatch = True
            End If

            ' Rows whose field is DBNull keep the column default of 0, so they still appear in
            ' ClosestDT.
            DataTableCopy.Rows(idxRow)("MatchScore") = MatchResult
          End If
        Next

        If HasBestMatch Then
          ResultDT = DataTableCopy.Select("MatchScore >= 0", "MatchScore DESC").CopyToDataTable
          FindStringClosest = CInt(ResultDT.Rows(0)("ID"))
          ClosestDT = ResultDT
        Else
          FindStringClosest = -1
        End If
      Else
        ClosestDT = Nothing
        FindStringClosest = -1
      End If
    Catch ex As Exception
      FindStringClosest = -1
    End Try
  End Function

  Public Function GetNullableValue(Of T)(ByVal dataobj As Object, ByVal DefaultValue As T) As T
    If Convert.IsDBNull(dataobj) Then
      Return DefaultValue
    Else
      ' A non-DBNull value is converted to T at run time, which throws if the types are
      ' incompatible.
      Return dataobj
    End If
  End Function

  Public Function GetFieldValueIfNotDBNull(ByVal myRow As DataRow, ByVal FieldName As String, Optional ByVal WillBeConvertedToNumber As Boolean = False) As String
    Try
      Dim TmpType As Object
      ' A TimeSpan is formatted explicitly, and other types are converted to String. A missing
      ' column or failed conversion falls back to the same default as DBNull.
      If Not IsDBNull(myRow(FieldName)) Then
        TmpType = myRow(FieldName)
        If TmpType.GetType Is GetType(System.TimeSpan) Then
          Dim TmpTS As TimeSpan = TmpType
          Return TmpTS.ToString
        Else
          Return myRow(FieldName)
        End If
      Else
        If WillBeConvertedToNumber Then
          Return "0"
        Else
          Return ""
        End If
      End If
    Catch ex As Exception
      If WillBeConvertedToNumber Then
        Return "0"
      Else
        Return ""
      End If
    End Try
  End Function

  Public Function StringToBoolean(ByVal inputStr As String) As Boolean
    Try
      If inputStr <> "" Then
        ' CBool also accepts numeric text, so "0" gives False and "5" gives True. Any other
        ' unparsable text gives False.
        Return CBool(inputStr)
      Else
        Return False
      End If
    Catch ex As Exception
      Return False
    End Try
  End Function

  Public Function GetDBValue(ByVal Value As Integer) As Integer
    If Not IsDBNull(Value) Then
      Return Value
    Else
      Return 0
    End If
  End Function

  Public Function GetDBValue(ByVal Value As String) As String
    If Not IsDBNull(Value) Then
      Return Value
    Else
      Return ""
    End If
  End Function

  Public Function GetDBValue(ByVal Value As Long) As Long
    If Not IsDBNull(Value) Then
      Return Value
    Else
      Return 0
    End If
  End Function

  ''' <summary>
  ''' Chosen when the argument's declared type is DBNull, such as DBNull.Value.
  ''' </summary>
  Public Function GetDBValue(ByVal Value As DBNull) As String
    Return ""
  End Function

  ''' <summary>
  ''' Each field whose name is also a value under HKCU\RegPathKey takes that value, so a setting
  ''' of this machine overrides the downloaded one. The other fields keep theirs.
  ''' </summary>
  Public Sub ReplaceRowFieldValuesFromRegistry(ByVal myRow As DataRow, ByVal RegPathKey As String)
    Using RegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(RegPathKey)
      ' A missing key leaves the row unchanged.
      If RegKey Is Nothing Then Exit Sub
      For Each myCol As DataColumn In myRow.Table.Columns
        Dim RegValue As Object = RegKey.GetValue(myCol.ColumnName)
        ' The registry value is stored as read, leaving conversion to the column's type to the
        ' DataRow.
        If RegValue IsNot Nothing Then myRow.Item(myCol) = RegValue
      Next
    End Using
  End Sub
End Module
