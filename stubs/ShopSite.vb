' Stand-in for the shop-search site and the vendor's delimiter service, which can't be had here.
' It serves on loopback, from the shops in shops.txt beside it:
'   http://127.0.0.1:18080/vip/VipCode_GetTaobao.asp  the delimiter page: <dalvabex>DELIMITER</dalvabex>
'   http://127.0.0.1:18080/search?q=KEYWORD&s=OFFSET   a list page: "shopItems":[...] with up to 20 shops
'                                                      from OFFSET whose title or main products hold KEYWORD
'   https://127.0.0.1:18443/shop/UID                   a shop's page in gb2312, a Taobao shop in the first
'                                                      layout that FrmGet reads, a Tmall shop in the second
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading

Public Module ShopSite
    Public Const HttpPrefix As String = "http://127.0.0.1:18080/"
    Public Const HttpsPrefix As String = "https://127.0.0.1:18443/"
    '分隔列表页中每个店铺的字符串，其后第一个带引号的值是店铺的 uid
    Public Const Delimiter As String = "{""uid"""
    Const PageSize As Integer = 20
    Private Listener As HttpListener
    Private Shops As New List(Of String())

    Public Sub Main()
        Start()
        Console.WriteLine("店铺搜索站点替身已启动：" & HttpPrefix & " " & HttpsPrefix)
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Public Sub Start()
        If Listener IsNot Nothing Then Exit Sub
        Dim DataFile As String = Path.Combine(Path.GetDirectoryName(GetType(ShopSite).Assembly.Location), "shops.txt")
        For Each Line As String In File.ReadAllLines(DataFile, Encoding.UTF8)
            If Line <> "" And Not Line.StartsWith("#") Then Shops.Add(Line.Split(vbTab))
        Next
        Listener = New HttpListener
        Listener.Prefixes.Add(HttpPrefix)
        Listener.Prefixes.Add(HttpsPrefix)
        Listener.Start()
        Dim t As New Thread(AddressOf Serve)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub Serve()
        Do
            Dim Context As HttpListenerContext = Listener.GetContext()
            Try
                Answer(Context)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        Loop
    End Sub

    Private Sub Answer(ByVal Context As HttpListenerContext)
        Dim Request As HttpListenerRequest = Context.Request
        Dim Body As String = ""
        Dim Enc As Encoding = Encoding.UTF8
        Dim UrlPath As String = Request.Url.AbsolutePath
        If UrlPath = "/vip/VipCode_GetTaobao.asp" Then
            Body = "<html><body><dalvabex>" & Delimiter & "</dalvabex></body></html>"
        ElseIf UrlPath = "/search" Then
            Body = ListPage(Request.QueryString("q"), Val(Request.QueryString("s")))
        ElseIf UrlPath.StartsWith("/shop/") And Request.IsSecureConnection Then
            Dim Shop As String() = Shops.Find(Function(x) x(0) = UrlPath.Substring(6))
            If Shop IsNot Nothing Then
                Body = ShopPage(Shop)
                Enc = Encoding.GetEncoding("gb2312")
            End If
        End If
        If Body = "" Then Context.Response.StatusCode = 404
        Dim Bytes As Byte() = Enc.GetBytes(Body)
        Context.Response.ContentType = "text/html; charset=" & Enc.WebName
        Context.Response.ContentLength64 = Bytes.Length
        Context.Response.OutputStream.Write(Bytes, 0, Bytes.Length)
        Context.Response.Close()
    End Sub

    ' 字段：0 uid，1 天猫，2 title，3 nick，4 mainAuction，5 provcity，6 totalsold，7 procnt，8 goodratePercent，
    ' 9 联系电话，10 联系地址，11 开店时长，12 描述相符，13 服务态度，14 物流服务
    Private Function ListPage(ByVal Keyword As String, ByVal Offset As Integer) As String
        Dim Found As List(Of String()) = Shops.FindAll(Function(x) Keyword = "" Or x(2).Contains(Keyword) Or x(4).Contains(Keyword))
        Dim Items As New List(Of String)
        For i As Integer = Offset To Math.Min(Offset + PageSize, Found.Count) - 1
            Dim x As String() = Found(i)
            Items.Add(Delimiter & ":""" & x(0) & """,""title"":""" & x(2) & """,""nick"":""" & x(3) &
                """,""shopUrl"":""//127.0.0.1:18443/shop/" & x(0) & """,""mainAuction"":""" & x(4) &
                """,""provcity"":""" & x(5) & """,""totalsold"":" & x(6) & ",""procnt"":" & x(7) &
                ",""goodratePercent"":""" & x(8) & """,""userRateUrl"":""//127.0.0.1:18080/rate/" & x(0) &
                """,""icons"":[" & If(x(1) = "1", "{""title"":""天猫"",""text"":""天猫""}", "") & "]}")
        Next
        Return "{""pageName"":""shoplist"",""shopItems"":[" & Join(Items.ToArray(), ",") & "],""mainInfo"":{""total"":" & Found.Count & "}}"
    End Function

    Private Function ShopPage(ByVal x As String()) As String
        Dim Contact As String = "<ul><li>联系电话：" & x(9) & "</li>" & vbLf & " <li>联系地址：" & x(10) & "</li></ul>" & vbLf
        If x(1) = "1" Then
            Return "<html><head><title>" & x(2) & "</title></head><body>" & vbLf &
                "<div class=""hd""><span class=""shop-name""><a href=""//127.0.0.1:18443/s/" & x(0) & """>" & x(2) & "</a></span></div>" & vbLf &
                Contact & "<span class=""tm-shop-age-content""> " & x(11) & " </span>" & vbLf &
                "<ul class=""shop-rate""><li>描述相符<em class=""count"" title=""" & x(12) & """>" & x(12) & "</em></li>" & vbLf &
                "<li>服务态度<em class=""count"" title=""" & x(13) & """>" & x(13) & "</em></li>" & vbLf &
                "<li>物流服务<em class=""count"" title=""" & x(14) & """>" & x(14) & "</em></li></ul></body></html>"
        End If
        Return "<html><head><title>" & x(2) & "</title>" & vbLf &
            "<meta property=""og:url"" content=""https://127.0.0.1:18443/s/" & x(0) & """>" & vbLf & "</head><body>" & vbLf &
            Contact & "<span class=""open-time""> " & x(11) & " </span>" & vbLf &
            "<ul class=""shop-rate""><li>描述相符：<em class=""count"" title=""" & x(12) & """>" & x(12) & "</em></li>" & vbLf &
            "<li>服务态度：<em class=""count"" title=""" & x(13) & """>" & x(13) & "</em></li>" & vbLf &
            "<li>发货速度：<em class=""count"" title=""" & x(14) & """>" & x(14) & "</em></li></ul></body></html>"
    End Function
End Module
