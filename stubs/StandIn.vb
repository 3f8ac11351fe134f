' STAND-IN, not the real hosts: a small stand-in for the three hosts that the program cannot reach
' here, on one HttpListener at 127.0.0.1 and the port it is given:
' - the product website at webAddr: the files of site/ (js/vol.js with the program's own version,
'   index.htm, also served for /, user/forgetPasswd.htm) and js/serverIP.js, which names this
'   stand-in as the user server;
' - the user server at serverAddr, a sign-in and billing service: RegUser/login.asp answers
'   "buyDateOut" (unpaid) to every login; only a test's own call to makePaid makes a user paid, and
'   then it answers "userLoginOK <id>" for that user and password and "userErr" for a wrong password.
'   RegUser/getEmail.asp, the export page, decodes the addresses of a paid user's login and answers
'   them in the letter code of returnWebData; anything else gets "userErr";
' - the search engine: s?wd=...&pn=... searches corpus.txt (a page a line: URL, tab, text) for every
'   word of wd, a phrase in double quotes taken whole without its quotes, and answers a result page
'   of at most 10 results from pn on.
Module StandIn
    Sub Main(ByVal args() As String)
        Dim port As Integer = 8090
        If args.Length > 0 Then port = CInt(args(0))
        Dim server As New StandInServer(port)
        server.start()
        Console.WriteLine("stand-in listening on http://127.0.0.1:" & port & "/")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module

Public Class StandInServer
    Public port As Integer
    Private listener As New Net.HttpListener
    Private folder As String = AppDomain.CurrentDomain.BaseDirectory
    Private paidUsers As New Dictionary(Of String, String)
    Private logins As New Dictionary(Of String, String)
    Private pages()() As String

    Public Sub New(ByVal port As Integer)
        Me.port = port
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        pages = Array.ConvertAll(IO.File.ReadAllLines(IO.Path.Combine(folder, "corpus.txt")), Function(l) l.Split(vbTab))
    End Sub

    Public Sub start()
        listener.Start()
        Dim t As New Threading.Thread(AddressOf serve)
        t.IsBackground = True
        t.Start()
    End Sub

    Public Sub [stop]()
        listener.Close()
    End Sub

    ''' <summary>
    ''' For tests only: the billing service takes the user as paid.
    ''' </summary>
    Public Sub makePaid(ByVal user As String, ByVal passwd As String)
        SyncLock paidUsers
            paidUsers(user) = passwd
        End SyncLock
    End Sub

    Private Sub serve()
        While listener.IsListening
            Dim c As Net.HttpListenerContext
            Try
                c = listener.GetContext()
            Catch ex As Exception
                Exit While
            End Try
            Dim status As Integer = 200
            Dim body() As Byte
            Try
                body = answer(c.Request)
                If body Is Nothing Then status = 404 : body = Text.Encoding.UTF8.GetBytes("not found")
            Catch ex As Exception
                status = 500 : body = Text.Encoding.UTF8.GetBytes(ex.Message)
            End Try
            Try
                c.Response.StatusCode = status
                c.Response.ContentType = "text/html; charset=utf-8"
                c.Response.OutputStream.Write(body, 0, body.Length)
                c.Response.Close()
            Catch ex As Exception
            End Try
        End While
    End Sub

    ''' <summary>
    ''' The query as sent: the export page's data holds "%" that is not an escape.
    ''' </summary>
    Private Function rawQuery(ByVal raw As String) As Dictionary(Of String, String)
        Dim q As New Dictionary(Of String, String)
        Dim at As Integer = raw.IndexOf("?")
        If at < 0 Then Return q
        For Each pair As String In raw.Substring(at + 1).Split("&"c)
            Dim kv() As String = pair.Split(New Char() {"="c}, 2)
            If kv.Length = 2 Then q(kv(0)) = kv(1)
        Next
        Return q
    End Function

    Private Function answer(ByVal r As Net.HttpListenerRequest) As Byte()
        Dim path As String = r.Url.AbsolutePath
        Dim q As Dictionary(Of String, String) = rawQuery(r.RawUrl)
        Dim reply As String
        Select Case path
            Case "/js/serverIP.js"
                reply = "var serverIP = ""http://127.0.0.1:" & port & "/"";"
            Case "/RegUser/login.asp"
                reply = login(Uri.UnescapeDataString(q("user")), Uri.UnescapeDataString(q("P")))
            Case "/RegUser/getEmail.asp"
                reply = getEmail(q("ID"), Uri.UnescapeDataString(q("user")), q("data").Replace("%25", "%"))
            Case "/s"
                reply = search(Uri.UnescapeDataString(q("wd")), CInt(q("pn")))
            Case Else
                If path = "/" Then path = "/index.htm"
                Dim file As String = IO.Path.Combine(folder, "site" & path)
                If path.Contains("..") Or Not IO.File.Exists(file) Then Return Nothing
                Return IO.File.ReadAllBytes(file)
        End Select
        Return Text.Encoding.UTF8.GetBytes(reply)
    End Function

    Private Function login(ByVal user As String, ByVal passwd As String) As String
        SyncLock paidUsers
            If Not paidUsers.ContainsKey(user) Then Return "buyDateOut"
            If paidUsers(user) <> passwd Then Return "userErr"
            Dim id As String = (logins.Count + 1).ToString()
            logins(id) = user
            Return "userLoginOK " & id
        End SyncLock
    End Function

    ''' <summary>
    ''' data: letters for digits (a-j and k-t both 0-9), the addresses parted by "%", each character
    ''' two digits of its code less 32. The answer swaps a-j and k-t end for end, as RstrToStr reads.
    ''' </summary>
    Private Function getEmail(ByVal id As String, ByVal user As String, ByVal data As String) As String
        SyncLock paidUsers
            If Not logins.ContainsKey(id) OrElse logins(id) <> user Then Return "userErr"
        End SyncLock
        Dim addrs As New List(Of String)
        For Each code As String In data.Split("%"c)
            Dim addr As New Text.StringBuilder
            For i As Integer = 0 To code.Length - 2 Step 2
                addr.Append(ChrW(32 + digit(code(i)) * 10 + digit(code(i + 1))))
            Next
            addrs.Add(addr.ToString())
        Next
        Dim res As New Text.StringBuilder
        For Each ch As Char In String.Join("%", addrs)
            If ch >= "a"c And ch <= "j"c Then
                ch = ChrW(AscW("a"c) + AscW("j"c) - AscW(ch))
            ElseIf ch >= "k"c And ch <= "t"c Then
                ch = ChrW(AscW("k"c) + AscW("t"c) - AscW(ch))
            End If
            res.Append(ch)
        Next
        Return res.ToString()
    End Function

    Private Function digit(ByVal ch As Char) As Integer
        Return (AscW(ch) - AscW("a"c)) Mod 10
    End Function

    Private Function search(ByVal wd As String, ByVal pn As Integer) As String
        Dim words() As String = (From m As Match In Regex.Matches(wd, """[^""]*""|[^\s""]+") Select m.Value.Trim(""""c)).ToArray()
        Dim html As New Text.StringBuilder("<html><head><meta charset=""utf-8""><title>" & Net.WebUtility.HtmlEncode(wd) & "</title></head><body><div id=""content_left"">" & vbLf)
        Dim found As Integer = 0
        For Each page As String() In pages
            If Array.TrueForAll(words, Function(w) page(1).Contains(w)) Then
                If found >= pn And found < pn + 10 Then
                    html.Append("<div class=""result""><h3><a href=""" & Net.WebUtility.HtmlEncode(page(0)) & """>" & Net.WebUtility.HtmlEncode(page(0)) & "</a></h3><div class=""c-abstract"">" & Net.WebUtility.HtmlEncode(page(1)) & "</div></div>" & vbLf)
                End If
                found += 1
            End If
        Next
        Return html.Append("</div></body></html>").ToString()
    End Function
End Class
