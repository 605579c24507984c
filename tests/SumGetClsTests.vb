Imports System.Net
Imports System.Threading
Imports Sum.Strings

''' <summary>
''' Checks SumGetCls on text slicing and cookies: GetContent gets strings with misplaced or missing
''' markers, and GetHtmlCode and GetPageCode call a local HttpListener that answers once.
''' </summary>
Public Class SumGetClsTests
    <Fact>
    Public Sub GetContentTakesTheTextBetweenTheFirstStartAndTheNextEnd()
        Dim ExSum As New SumGetCls
        Assert.Equal("b", ExSum.GetContent("]a[b]c[d]", "[", "]", 0))
        ' In "]a[b]c[d]" the first "[" at or after index 3 is at 6, so the result is "d"; from
        ' index 0 it is at 2, giving "b".
        Assert.Equal("d", ExSum.GetContent("]a[b]c[d]", "[", "]", 3))
        ' A missing end marker, a missing start marker or Nothing each yield "".
        Assert.Equal("", ExSum.GetContent("a[b", "[", "]", 0))
        Assert.Equal("", ExSum.GetContent("a]b", "[", "]", 0))
        Assert.Equal("", ExSum.GetContent(Nothing, "[", "]", 0))
    End Sub

    <Fact>
    Public Sub GetHtmlCodeSendsTheCookiesAndKeepsThoseTheServerSets()
        Dim Server As New HttpListener
        Server.Prefixes.Add("http://127.0.0.1:18090/")
        Server.Start()
        ' The thread serves exactly one request, echoing the received Cookie header and setting
        ' b=2.
        Dim Answer As New Thread(Sub()
                                     Dim Context As HttpListenerContext = Server.GetContext()
                                     Context.Response.AppendHeader("Set-Cookie", "b=2; path=/")
                                     Dim Body As Byte() = Text.Encoding.UTF8.GetBytes("cookie:" & Context.Request.Headers("Cookie"))
                                     Context.Response.OutputStream.Write(Body, 0, Body.Length)
                                     Context.Response.Close()
                                 End Sub)
        Answer.Start()
        Dim Cookies As String = "a=1"
        Dim ExSum As New SumGetCls
        Assert.Equal("cookie:a=1", ExSum.GetHtmlCode("http://127.0.0.1:18090/", "utf8", Cookies, ""))
        ' The caller's cookie string is updated, merging the server's b=2 after a=1.
        Assert.Equal("a=1; b=2", Cookies)
        Server.Close()
        ' With the listener closed the request fails, so the result is "" and the cookies stay as
        ' they were.
        Assert.Equal("", ExSum.GetPageCode("http://127.0.0.1:18090/", "utf8", 5000, False, "", 0, "", "", "", Cookies))
        Assert.Equal("a=1; b=2", Cookies)
    End Sub
End Class
