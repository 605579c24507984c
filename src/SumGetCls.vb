Imports System.IO
Imports System.Net
Imports System.Text
Namespace Global.Sum.Strings
    Public Class SumGetCls
        ''' <summary>
        ''' 截取 StartStr 之后到下一个 EndStr 之前的文字（不含两端标记），从 StartIndex 处开始查找；找不到时返回 ""。
        ''' </summary>
        Public Function GetContent(ByVal Str As String, ByVal StartStr As String, ByVal EndStr As String, ByVal StartIndex As Integer) As String
            ' With Str "a<b>c</b>", StartStr "<b>", EndStr "</b>" and StartIndex 0, the start mark
            ' is found at 1, i moves to 4, the end mark is at 5, and "c" comes back.
            If String.IsNullOrEmpty(Str) Or String.IsNullOrEmpty(StartStr) Or String.IsNullOrEmpty(EndStr) Then Return ""
            If StartIndex < 0 Or StartIndex >= Str.Length Then Return ""
            ' Ordinal matching compares raw characters, so the current culture never changes what
            ' matches.
            Dim i As Integer = Str.IndexOf(StartStr, StartIndex, StringComparison.Ordinal)
            If i < 0 Then Return ""
            i += StartStr.Length
            Dim j As Integer = Str.IndexOf(EndStr, i, StringComparison.Ordinal)
            If j < 0 Then Return ""
            Return Str.Substring(i, j - i)
        End Function

        Public Function GetHtmlCode(ByVal Url As String, ByVal EncodingStr As String, ByRef Cookies As String, ByVal Referer As String) As String
            ' Fixed at 100000 ms with no proxy, whatever the settings say.
            Return GetPage(Url, EncodingStr, 100000, Nothing, Cookies, Referer)
        End Function

        Public Function GetPageCode(ByVal Url As String, ByVal EncodingStr As String, ByVal TimeOut As Integer, ByVal UseProxy As Boolean, ByVal ProxyAddress As String, ByVal ProxyPort As Integer, ByVal UserName As String, ByVal Password As String, ByVal Domain As String, ByRef Cookies As String) As String
            Dim Proxy As WebProxy = Nothing
            If UseProxy = True Then
                Proxy = New WebProxy(ProxyAddress, ProxyPort)
                ' Credentials go on the proxy only when a user name is given; with UseProxy False
                ' the proxy stays Nothing.
                If UserName <> "" Then Proxy.Credentials = New NetworkCredential(UserName, Password, Domain)
            End If
            Return GetPage(Url, EncodingStr, TimeOut, Proxy, Cookies, "")
        End Function

        ''' <summary>
        ''' GET 网页并按 EncodingStr（utf8、gb2312、Default）解码；发送 Cookies，并把服务器设置的 Cookie 保存回 Cookies。取不到时返回 ""。
        ''' </summary>
        Private Function GetPage(ByVal Url As String, ByVal EncodingStr As String, ByVal TimeOut As Integer, ByVal Proxy As WebProxy, ByRef Cookies As String, ByVal Referer As String) As String
            Try
                Dim Uri As New Uri(Url)
                Dim Request As HttpWebRequest = WebRequest.Create(Uri)
                Request.Timeout = TimeOut
                ' Nothing here means no proxy at all, not the system default one.
                Request.Proxy = Proxy
                If Referer <> "" Then Request.Referer = Referer
                Request.CookieContainer = New CookieContainer
                ' SetCookies reads a Set-Cookie style list split at commas, so "a=1; b=2", as
                ' GetCookieHeader writes it, becomes "a=1, b=2" and gives two cookies.
                If Cookies <> "" Then Request.CookieContainer.SetCookies(Uri, Replace(Cookies, ";", ","))
                Dim Enc As Encoding
                Select Case EncodingStr.ToLower
                    Case "utf8", "utf-8"
                        Enc = Encoding.UTF8
                    Case "default"
                        Enc = Encoding.Default
                    Case Else
                        ' An unknown encoding name throws here, and the call returns "".
                        Enc = Encoding.GetEncoding(EncodingStr)
                End Select
                Using Response As HttpWebResponse = Request.GetResponse()
                    Using Reader As New StreamReader(Response.GetResponseStream(), Enc)
                        GetPage = Reader.ReadToEnd()
                    End Using
                End Using
                ' Reached only after the body was read, so a failed request leaves Cookies as it
                ' came in.
                Cookies = Request.CookieContainer.GetCookieHeader(Uri)
            Catch ex As Exception
                ' Any failure, including an HTTP error status or a timeout, gives "", the same as
                ' an empty page.
                GetPage = ""
            End Try
        End Function
    End Class
End Namespace
