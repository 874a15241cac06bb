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
