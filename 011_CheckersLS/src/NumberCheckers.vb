''' <summary>
''' Checks a number against a list of areas, e.g. "0~1048576|2000" with "~" and "|".
''' </summary>
Public Module NumberCheckers

    ''' <summary>
    ''' The areas are split at AreaSeparator. An area "a~b" holds the numbers from a to b, and an
    ''' empty side leaves it open; an area of one number holds that number. The number and the
    ''' limits are rounded to DigitsToRound decimals first, and the limits are read as
    ''' StringTools.ConvertStringToNumber reads them.
    ''' </summary>
    ''' <param name="IncludeLimits">the limits of an area belong to it</param>
    Public Function isNumberInArea(ByVal NumberToCheck As Double, ByVal Areas As String, Optional ByVal IncludeLimits As Boolean = True, Optional ByVal DigitsToRound As Integer = 2, Optional ByVal RangeSeparator As Char = "~"c, Optional ByVal AreaSeparator As Char = "|"c) As Boolean
        Try
            NumberToCheck = Math.Round(NumberToCheck, DigitsToRound)
            For Each Area As String In Areas.Split(AreaSeparator)
                Dim Limits() As String = Area.Split(RangeSeparator)
                Dim Low As Double = Double.NegativeInfinity
                Dim High As Double = Double.PositiveInfinity
                If Limits(0).Trim <> "" AndAlso Not ConvertStringToNumber(Limits(0).Trim, Low) Then Continue For
                If Limits.Length = 1 Then
                    If NumberToCheck = Math.Round(Low, DigitsToRound) Then Return True
                    Continue For
                End If
                If Limits(1).Trim <> "" AndAlso Not ConvertStringToNumber(Limits(1).Trim, High) Then Continue For
                If Not Double.IsInfinity(Low) Then Low = Math.Round(Low, DigitsToRound)
                If Not Double.IsInfinity(High) Then High = Math.Round(High, DigitsToRound)
                If IncludeLimits Then
                    If NumberToCheck >= Low AndAlso NumberToCheck <= High Then Return True
                ElseIf NumberToCheck > Low AndAlso NumberToCheck < High Then
                    Return True
                End If
            Next
        Catch ex As Exception
            MsgBox("CheckersLS.NumberCheckers.isNumberInArea : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return False
    End Function

End Module
