Imports System.Globalization

''' <summary>
''' Checks a date against dates written as text in a given culture.
''' </summary>
Public Module DateCheckers

    Public Enum ParseCulture
        enUS
        elGR
    End Enum

    Private Function CultureOf(ByVal Culture As ParseCulture) As CultureInfo
        If Culture = ParseCulture.elGR Then Return CultureInfo.GetCultureInfo("el-GR")
        Return CultureInfo.GetCultureInfo("en-US")
    End Function

    ''' <summary>
    ''' Reads DateText in the culture and compares both dates as the serial numbers that Excel
    ''' keeps, so a time of day counts only when it is written. Text that is no date gives False.
    ''' </summary>
    Public Function CheckDatesInNumberLevel(ByVal DateToCheck As Date, ByVal DateText As String, Optional ByVal Culture As ParseCulture = ParseCulture.enUS) As Boolean
        Dim ParsedDate As Date
        If Not Date.TryParse(DateText.Trim, CultureOf(Culture), DateTimeStyles.None, ParsedDate) Then Return False
        Return DateToCheck.ToOADate = ParsedDate.ToOADate
    End Function

    ''' <summary>
    ''' The areas are written as for NumberCheckers.isNumberInArea, with dates read in the culture:
    ''' "1/3/2024~31/3/2024|15/4/2024". The limits belong to their area and an empty side leaves
    ''' it open.
    ''' </summary>
    Public Function IsDateInArea(ByVal DateToCheck As Date, ByVal Areas As String, Optional ByVal Culture As ParseCulture = ParseCulture.enUS, Optional ByVal RangeSeparator As Char = "~"c, Optional ByVal AreaSeparator As Char = "|"c) As Boolean
        For Each Area As String In Areas.Split(AreaSeparator)
            Dim Limits() As String = Area.Split(RangeSeparator)
            If Limits.Length = 1 Then
                If CheckDatesInNumberLevel(DateToCheck, Limits(0), Culture) Then Return True
                Continue For
            End If
            Dim Low As Date = Date.MinValue
            Dim High As Date = Date.MaxValue
            If Limits(0).Trim <> "" AndAlso Not Date.TryParse(Limits(0).Trim, CultureOf(Culture), DateTimeStyles.None, Low) Then Continue For
            If Limits(1).Trim <> "" AndAlso Not Date.TryParse(Limits(1).Trim, CultureOf(Culture), DateTimeStyles.None, High) Then Continue For
            If DateToCheck >= Low AndAlso DateToCheck <= High Then Return True
        Next
        Return False
    End Function

End Module
