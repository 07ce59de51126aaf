' Stand-in for the search engines (baidu, sogou, 360, google), the settings page and the stats address
' UrlChecker names: one HTTP proxy on 127.0.0.1 that answers them itself. The program reaches it through
' http_proxy; https comes as CONNECT and is answered with a certificate for the asked host, signed by
' the CA in WORKDIR (made by stubs/run.sh and trusted for Mono alone).
' Results come from results.tsv; the settings page is info.html; stats calls go to WORKDIR/stats.log.
' Usage: mono SearchServer.exe PORT QUERY DATADIR WORKDIR
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading

Module SearchServer
    Private StartQuery As String
    Private DataDir As String
    Private WorkDir As String
    Private Rows As String()()
    Private ReadOnly Certs As New Dictionary(Of String, X509Certificate2)

    ' Each engine: search path, query and page parameters, whether the page parameter counts results
    ' (else pages from 1), the result markup and the next-page link.
    Private ReadOnly Engines As New Dictionary(Of String, String()) From {
        {"www.baidu.com", {"/s", "wd", "pn", "offset", "<h3 class=""t""><a href=""http://www.baidu.com/link?url={0}"" target=""_blank"">{1}</a></h3>", "下一页&gt;"}},
        {"www.sogou.com", {"/web", "query", "page", "page", "<h3 class=""pt""><a href=""http://www.sogou.com/link?url={0}"">{1}</a></h3>", "下一页"}},
        {"www.so.com", {"/s", "q", "pn", "page", "<h3 class=""res-title""><a href=""https://www.so.com/link?m={0}"">{1}</a></h3>", "下一页"}},
        {"www.google.com", {"/search", "q", "start", "offset", "<h3 class=""r""><a href=""{2}"">{1}</a></h3>", "<span>Next</span>"}}}

    Sub Main(ByVal Args As String())
        StartQuery = Args(1)
        DataDir = Args(2)
        WorkDir = Args(3)
        Rows = File.ReadAllLines(Path.Combine(DataDir, "results.tsv")).Where(Function(L) L <> "" AndAlso Not L.StartsWith("#")).Select(Function(L) L.Split(ControlChars.Tab)).ToArray()
        Dim Listener As New TcpListener(IPAddress.Loopback, CInt(Args(0)))
        Listener.Start()
        Console.WriteLine("SearchServer ready on 127.0.0.1:" & Args(0))
        Do
            Dim Client As TcpClient = Listener.AcceptTcpClient()
            Dim Worker As New Thread(Sub() Serve(Client))
            Worker.IsBackground = True
            Worker.Start()
        Loop
    End Sub

    Private Sub Serve(ByVal Client As TcpClient)
        Try
            Using Client
                Dim Net As Stream = Client.GetStream()
                Dim Head As String() = ReadHead(Net)
                Dim Target As String = Head(0).Split(" "c)(1)
                If Head(0).StartsWith("CONNECT ") Then
                    Dim Host As String = Target.Split(":"c)(0)
                    Answer(Net, "200 Connection established", Nothing, Nothing)
                    Using Tls As New SslStream(Net)
                        Tls.AuthenticateAsServer(CertFor(Host))
                        Dim Inner As String() = ReadHead(Tls)
                        Reply(Tls, New Uri("https://" & Host & Inner(0).Split(" "c)(1)))
                    End Using
                Else
                    Reply(Net, New Uri(Target))
                End If
            End Using
        Catch ex As Exception
            Console.WriteLine("SearchServer: " & ex.Message)
        End Try
    End Sub

    Private Function ReadHead(ByVal Net As Stream) As String()
        Dim Bytes As New List(Of Byte)
        Do Until Bytes.Count >= 4 AndAlso Bytes(Bytes.Count - 1) = 10 AndAlso Bytes(Bytes.Count - 3) = 10
            Dim One As Integer = Net.ReadByte()
            If One < 0 Then Exit Do
            Bytes.Add(CByte(One))
        Loop
        Return Encoding.UTF8.GetString(Bytes.ToArray()).Split({vbCrLf}, StringSplitOptions.None)
    End Function

    Private Sub Answer(ByVal Net As Stream, ByVal Status As String, ByVal Headers As String, ByVal Body As String)
        Dim Content As Byte() = Encoding.UTF8.GetBytes(If(Body, ""))
        Dim Head As String = "HTTP/1.1 " & Status & vbCrLf
        ' Every answer closes the connection, and Serve handles one request per connection, unlike
        ' a real web server, which may keep a connection open for further requests.
        If Body IsNot Nothing Then Head &= Headers & "Content-Type: text/html; charset=utf-8" & vbCrLf & "Content-Length: " & Content.Length & vbCrLf & "Connection: close" & vbCrLf
        Dim All As Byte() = Encoding.UTF8.GetBytes(Head & vbCrLf).Concat(Content).ToArray()
        Net.Write(All, 0, All.Length)
        Net.Flush()
    End Sub

    Private Sub Page(ByVal Net As Stream, ByVal Title As String, ByVal Body As String)
        Answer(Net, "200 OK", "", "<html><head><title>" & WebUtility.HtmlEncode(Title) & "</title></head><body>" & Body & "</body></html>")
    End Sub

    '---按主机和路径作答
    Private Sub Reply(ByVal Net As Stream, ByVal Url As Uri)
        Console.WriteLine("SearchServer: " & Url.AbsoluteUri)
        Dim Params As New Dictionary(Of String, String)
        For Each Pair As String In Url.Query.TrimStart("?"c).Split("&"c).Where(Function(P) P.Contains("="))
            Params(Pair.Split("="c)(0)) = Uri.UnescapeDataString(Pair.Split("="c)(1).Replace("+", " "))
        Next
        Dim Engine As String() = Nothing
        If Url.Host = "appinfo.example" AndAlso Url.AbsolutePath = "/settings/info.html" Then
            Answer(Net, "200 OK", "", File.ReadAllText(Path.Combine(DataDir, "info.html")))
        ElseIf Url.Host = "stats.example" Then
            File.AppendAllText(Path.Combine(WorkDir, "stats.log"), DateTime.Now.ToString("s") & " " & Url.AbsoluteUri & vbLf)
            Page(Net, "stats", "ok")
        ElseIf Engines.TryGetValue(Url.Host, Engine) AndAlso Url.AbsolutePath = "/link" Then
            Dim Real As String = Rows(CInt(Params.Values.First()))(1)
            ' baidu answers its result links with a redirect, sogou and 360 with a page that moves on.
            If Url.Host = "www.baidu.com" Then
                Answer(Net, "302 Found", "Location: " & Real & vbCrLf, "")
            Else
                Page(Net, "", "<script>window.location.replace(""" & Real & """)</script>")
            End If
        ElseIf Engine IsNot Nothing Then
            Dim Query As String = If(Url.AbsolutePath = Engine(0) AndAlso Params.ContainsKey(Engine(1)), Params(Engine(1)), StartQuery)
            Dim Number As Integer = If(Params.ContainsKey(Engine(2)), CInt(Params(Engine(2))), 0)
            Dim First As Integer = If(Engine(3) = "offset", Number, Math.Max(Number - 1, 0) * 10)
            Page(Net, Query & " - " & Url.Host, ResultPage(Engine, Query, First))
        Else
            ' A real address: served when live; 404 when gone from a host that serves other pages.
            Dim Known = Rows.Where(Function(R) R(2) <> "gone" AndAlso New Uri(R(1)).Host = Url.Host)
            Dim Found = Known.FirstOrDefault(Function(R) New Uri(R(1)).AbsoluteUri = Url.AbsoluteUri)
            If Found IsNot Nothing Then
                Page(Net, Found(0), "<h1>" & WebUtility.HtmlEncode(Found(0)) & "</h1><p>" & Url.AbsoluteUri & "</p>")
            ElseIf Known.Any() Then
                Answer(Net, "404 Not Found", "", "<h1>404 Not Found</h1>")
            Else
                Answer(Net, "502 Bad Gateway", "", "<h1>Unknown host " & Url.Host & "</h1>")
            End If
        End If
    End Sub

    '---一页十条结果，广告另用一种标记
    Private Function ResultPage(ByVal Engine As String(), ByVal Query As String, ByVal First As Integer) As String
        ' Results are picked by plain substring match of the query in a row's title, and the same
        ' rows come back for every engine, unlike a real search engine.
        Dim Matching As Integer() = Enumerable.Range(0, Rows.Length).Where(Function(I) Rows(I)(0).Contains(Query)).ToArray()
        Dim Html As New StringBuilder("<div id=""results"">")
        For Each I As Integer In Matching.Skip(First).Take(10)
            Dim Title As String = Rows(I)(0).Replace("&", "&amp;").Replace("<", "&lt;")
            If Rows(I)(2) = "ad" Then
                Html.AppendFormat("<div class=""ad""><span>广告</span> <a href=""{0}"">{1}</a></div>", Rows(I)(1), Title)
            Else
                Html.AppendFormat(Engine(4), I, Title, Rows(I)(1))
            End If
        Next
        Html.Append("</div>")
        If First + 10 < Matching.Length Then
            Dim NextNumber As Integer = If(Engine(3) = "offset", First + 10, First \ 10 + 2)
            Html.AppendFormat("<div id=""page""><a href=""{0}?{1}={2}&amp;{3}={4}"">{5}</a></div>", Engine(0), Engine(1), Uri.EscapeDataString(Query), Engine(2), NextNumber, Engine(5))
        End If
        Return Html.ToString()
    End Function

    '---为所访问的主机签发证书
    Private Function CertFor(ByVal Host As String) As X509Certificate2
        SyncLock Certs
            If Not Certs.ContainsKey(Host) Then
                Dim Pfx As String = Path.Combine(WorkDir, Host & ".pfx")
                Dim Key As String = Path.Combine(WorkDir, Host & ".key")
                Dim Crt As String = Path.Combine(WorkDir, Host & ".crt")
                ' The certificate is signed by the local CA in the work directory, not by a public
                ' CA as real hosts' certificates are, so only a client that trusts that CA accepts
                ' it.
                OpenSsl("req -x509 -newkey rsa:2048 -nodes -days 30 -subj /CN=" & Host & " -addext subjectAltName=DNS:" & Host & " -CA ca.crt -CAkey ca.key -keyout " & Key & " -out " & Crt)
                OpenSsl("pkcs12 -export -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1 -passout pass: -in " & Crt & " -inkey " & Key & " -out " & Pfx)
                Certs(Host) = New X509Certificate2(Pfx, "")
            End If
            Return Certs(Host)
        End SyncLock
    End Function

    Private Sub OpenSsl(ByVal Arguments As String)
        Dim Info As New ProcessStartInfo("openssl", Arguments) With {.UseShellExecute = False, .WorkingDirectory = WorkDir, .RedirectStandardError = True}
        Using Run As Process = Process.Start(Info)
            Dim Errors As String = Run.StandardError.ReadToEnd()
            Run.WaitForExit()
            If Run.ExitCode <> 0 Then Throw New Exception("openssl " & Arguments & ": " & Errors)
        End Using
    End Sub

End Module
