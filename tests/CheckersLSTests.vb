Imports CheckersLS

Public Class StringToolsTests
    <Fact>
    Public Sub GetItemsFromStringSplitsAndKeepsQuotedDelimiters()
        Assert.Equal(New String() {"a", "b,c", "d"}, StringTools.GetItemsFromString("a,""b,c"",d"))
        Assert.Equal(New String() {"x", "y z"}, StringTools.GetItemsFromString("x;'y z'", ";", "'"))
    End Sub

    <Fact>
    Public Sub CalcStrEvaluatesWithCommaAsDecimalMarkAndRounds()
        Assert.Equal(3.0F, StringTools.CalcStr("1,5*2"))
        Assert.Equal(0.33F, StringTools.CalcStr("1/3"))
        Assert.Equal(-1.0F, StringTools.CalcStr("True"))
    End Sub
End Class

Public Class CheckersTests
    <Fact>
    Public Sub NumberIsCheckedAgainstAreasAsTheImageUploadWritesThem()
        Assert.True(NumberCheckers.isNumberInArea(1048576L, "0~1048576", True, 2, "~"c, "|"c))
        Assert.False(NumberCheckers.isNumberInArea(1048577L, "0~1048576", True, 2, "~"c, "|"c))
        Assert.True(NumberCheckers.isNumberInArea(950, "950", True, 2, "~"c, "|"c))
        Assert.False(NumberCheckers.isNumberInArea(951, "950", True, 2, "~"c, "|"c))
        Assert.True(NumberCheckers.isNumberInArea(1800, "900~1000|1400~2000", True, 2, "~"c, "|"c))
        Assert.False(NumberCheckers.isNumberInArea(2000, "1400~2000", False, 2, "~"c, "|"c))
    End Sub

    <Fact>
    Public Sub StringPatternsJoinAlternativesAndTerms()
        Assert.True(StringCheckers.CheckStrings("Πίνακας Πελάτες", "*πελάτ*&πίν*|xyz", False, False, False, True, "|", "&"))
        Assert.False(StringCheckers.CheckStrings("Πίνακας Πελάτες", "*πελάτ*&*xyz*", False, False, False, True, "|", "&"))
        Assert.False(StringCheckers.CheckStrings("Πίνακας", "πίνακας", True, True, False, False, "|", "&"))
        Assert.True(StringCheckers.CheckStrings("Πίνακας", "ακα", True, False, False, False, "|", "&"))
    End Sub

    <Fact>
    Public Sub DatesAreReadInTheGivenCulture()
        Dim d As New Date(2024, 3, 4)
        Assert.True(DateCheckers.CheckDatesInNumberLevel(d, "3/4/2024", DateCheckers.ParseCulture.enUS))
        Assert.False(DateCheckers.CheckDatesInNumberLevel(d, "3/4/2024", DateCheckers.ParseCulture.elGR))
        Assert.True(DateCheckers.IsDateInArea(d, "1/3/2024~31/3/2024", DateCheckers.ParseCulture.elGR))
        Assert.False(DateCheckers.IsDateInArea(d, "5/3/2024~", DateCheckers.ParseCulture.elGR))
    End Sub
End Class
