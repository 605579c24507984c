Imports Sum.Strings

Public Class SumGetClsTests
    <Fact>
    Public Sub GetContentTakesTheTextBetweenTheFirstStartAndTheNextEnd()
        Dim ExSum As New SumGetCls
        Assert.Equal("b", ExSum.GetContent("]a[b]c[d]", "[", "]", 0))
        Assert.Equal("d", ExSum.GetContent("]a[b]c[d]", "[", "]", 3))
        Assert.Equal("", ExSum.GetContent("a[b", "[", "]", 0))
        Assert.Equal("", ExSum.GetContent("a]b", "[", "]", 0))
        Assert.Equal("", ExSum.GetContent(Nothing, "[", "]", 0))
    End Sub
End Class
