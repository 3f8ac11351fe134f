''' <summary>
''' One search project: its keyword, the regions and mail domains it walks, its folder
''' savePath\keyWord with the project file, the bank of addresses found, the history files of its
''' runs and the day statistic files. go starts the search on a worker thread from searchIndex, the
''' point where the last run stopped; stopSearch asks it to stop. Events are raised on that thread.
''' </summary>
Public Class Pro
    Public Event msgChange(ByVal sender As Pro, ByVal msg As String, ByVal msgClass As Byte) '0 为信息 1为进度 2为错误
    Public Event searchStopChange(ByVal sender As Pro)
    Public keyWord As String
    Public keyWordDir As String
    Public proFile As String
    Public areaGrpIndexs() As Byte
    Public EMcomIndexs() As Byte
    ''' <summary>
    ''' Addresses found so far, the length of the bank.
    ''' </summary>
    Public dataLength As Long
    ''' <summary>
    ''' Position in the walk domain x region name x page 0..4: index (d * names + a) * 5 + page.
    ''' </summary>
    Public searchIndex As Integer
    Public emailBank As emailBank
    Public StatisticMan As StatisticMan
    Public StopMode As SSstopMode = SSstopMode.setStop
    Public recordSuff As String = "sta"
    Public historySuff As String = "his"
    Public Const proSuff As String = "egp"
    Private searchThread As Threading.Thread

    ''' <summary>
    ''' Makes the project folder savePath\keyWord and the project file in it.
    ''' </summary>
    Public Sub New(ByVal savePath As String, ByVal keyWord As String, ByVal areaGrpIndexs() As Byte, ByVal EMcomIndexs() As Byte)
        Me.keyWord = keyWord
        Me.areaGrpIndexs = areaGrpIndexs
        Me.EMcomIndexs = EMcomIndexs
        IO.Directory.CreateDirectory(savePath & "\" & keyWord)
        load(savePath & "\" & keyWord & "\" & keyWord & "." & proSuff)
        save()
    End Sub

    ''' <summary>
    ''' Opens a project file: keyword, region indexes, domain indexes, dataLength and searchIndex,
    ''' a line each.
    ''' </summary>
    Public Sub New(ByVal proFile As String)
        Dim lines() As String = IO.File.ReadAllLines(proFile, Text.Encoding.UTF8)
        keyWord = lines(0)
        areaGrpIndexs = Array.ConvertAll(lines(1).Split(","), Function(i) CByte(i))
        EMcomIndexs = Array.ConvertAll(lines(2).Split(","), Function(i) CByte(i))
        dataLength = Val(lines(3))
        searchIndex = Val(lines(4))
        load(proFile)
    End Sub

    Private Sub load(ByVal proFile As String)
        Me.proFile = proFile
        keyWordDir = TrimPath(proFile)
        emailBank = New emailBank(keyWordDir & "\emailBank.dat")
        StatisticMan = New StatisticMan(Me)
    End Sub

    Public Sub save()
        IO.File.WriteAllLines(proFile, New String() {keyWord, String.Join(",", areaGrpIndexs), String.Join(",", EMcomIndexs), _
            dataLength.ToString(), searchIndex.ToString()}, Text.Encoding.UTF8)
    End Sub

    Public Sub go()
        StopMode = SSstopMode.running
        StatisticMan.go()
        searchThread = New Threading.Thread(AddressOf search_T)
        searchThread.IsBackground = True
        searchThread.Start()
    End Sub

    Public Sub stopSearch()
        SyncLock Me
            StopMode = SSstopMode.setStop
        End SyncLock
    End Sub

    ''' <summary>
    ''' Stops a running search and waits for it, then saves the project and releases its parts.
    ''' </summary>
    Public Sub close()
        stopSearch()
        If searchThread IsNot Nothing Then searchThread.Join()
        save()
        StatisticMan.Dispose()
        emailBank.removeDatas()
    End Sub

    ''' <summary>
    ''' A user's stop is never overwritten by the search's own state.
    ''' </summary>
    Private Sub setMode(ByVal m As SSstopMode)
        SyncLock Me
            If StopMode <> SSstopMode.setStop Then StopMode = m
        End SyncLock
    End Sub

    ''' <summary>
    ''' One history file a run, named by the date and time it starts: a header group
    ''' "startIndex_date", then a group addr &amp; vbCr &amp; url for each new address.
    ''' </summary>
    Private Sub search_T()
        Dim areaStrs() As String = myAreaMan.getAreaStrs(areaGrpIndexs)
        Dim EMcoms() As String = myEMcomMan.getEMcoms(EMcomIndexs)
        Dim total As Integer = EMcoms.Length * areaStrs.Length * 5
        Dim runDate As String = getDateYMDHUstr(True, True, True, True, True)
        Dim his As New IO.FileStream(keyWordDir & "\" & runDate & "." & historySuff, IO.FileMode.Create)
        writeGrp(his, dataLength & "_" & runDate)
        RaiseEvent msgChange(Me, "正在搜索：" & keyWord, 0)
        While searchIndex < total And StopMode <> SSstopMode.setStop
            Dim EMcom As String = EMcoms(searchIndex \ (areaStrs.Length * 5))
            Dim wd As String = keyWord & " " & areaStrs((searchIndex \ 5) Mod areaStrs.Length) & " @" & EMcom
            RaiseEvent msgChange(Me, "进度：" & searchIndex + 1 & "/" & total & "  " & wd & " 第" & searchIndex Mod 5 + 1 & "页  已找到" & dataLength & "个邮箱地址", 1)
            If searchPage(wd, searchIndex Mod 5, EMcom, his) Then
                searchIndex += 1
                save()
            Else
                ' The page is tried again after a pause of 3 s, or the stop.
                For i As Integer = 1 To 30
                    If StopMode = SSstopMode.setStop Then Exit For
                    Threading.Thread.Sleep(100)
                Next
            End If
        End While
        his.Close()
        save()
        If searchIndex >= total Then
            RaiseEvent msgChange(Me, "搜索完成，共找到" & dataLength & "个邮箱地址", 0)
        Else
            RaiseEvent msgChange(Me, "搜索已停止，共找到" & dataLength & "个邮箱地址", 0)
        End If
        stopSearch()
        RaiseEvent searchStopChange(Me)
    End Sub

    Private Sub writeGrp(ByVal fs As IO.FileStream, ByVal s As String)
        Dim b() As Byte = Text.Encoding.Default.GetBytes(s)
        fs.Write(intToBytes_3B(b.Length), 0, 3)
        fs.Write(b, 0, b.Length)
        fs.Flush()
    End Sub

    Private Function searchErr(ByVal m As SSstopMode, ByVal msg As String) As Boolean
        setMode(m)
        RaiseEvent msgChange(Me, msg, 2)
        Return False
    End Function

    ''' <summary>
    ''' Downloads one result page of the search engine, turns it into text, cuts it into results and
    ''' takes the addresses of EMcom out of each; False, with StopMode telling the step, on an error.
    ''' </summary>
    Private Function searchPage(ByVal wd As String, ByVal page As Integer, ByVal EMcom As String, ByVal his As IO.FileStream) As Boolean
        Dim url As String = searchAddr & "s?wd=" & strToURL(wd, "utf-8") & "&pn=" & page * 10 & "&ie=utf-8"
        Dim bytes() As Byte
        Try
            Dim req As Net.HttpWebRequest = Net.WebRequest.Create(url)
            req.Timeout = 20000
            Using res As Net.WebResponse = req.GetResponse(), ms As New IO.MemoryStream
                res.GetResponseStream().CopyTo(ms)
                bytes = ms.ToArray()
            End Using
        Catch ex As Exception
            Return searchErr(SSstopMode.downLoadHtmErrStop, "下载搜索页失败，稍后重试：" & ex.Message)
        End Try
        Dim htm As String
        Try
            htm = New Text.UTF8Encoding(False, True).GetString(bytes)
            If htm = "" Then Throw New FormatException("空页")
        Catch ex As Exception
            Return searchErr(SSstopMode.htmStrErrStop, "搜索页不能转为文本，稍后重试：" & ex.Message)
        End Try
        Dim msgs As Generic.List(Of String())
        Try
            msgs = getMsgs(htm)
        Catch ex As Exception
            Return searchErr(SSstopMode.getMsgErrStop, "搜索页不能分出结果，稍后重试：" & ex.Message)
        End Try
        Dim found As New Generic.List(Of email)
        Try
            For Each msg As String() In msgs
                For Each m As Match In Regex.Matches(msg(1), _
                        "[A-Za-z0-9._-]+@" & Regex.Escape(EMcom) & "(?![A-Za-z0-9-]|\.[A-Za-z0-9])", RegexOptions.IgnoreCase)
                    found.Add(New email(msg(0), m.Value.ToLower()))
                Next
            Next
        Catch ex As Exception
            Return searchErr(SSstopMode.msgToEmailErrStop, "结果中的邮箱地址取不出，稍后重试：" & ex.Message)
        End Try
        For Each e As email In found
            If emailBank.addEmail(e) Then
                dataLength += 1
                writeGrp(his, e.addr & vbCr & e.url)
            End If
        Next
        setMode(SSstopMode.running)
        Return True
    End Function

    ''' <summary>
    ''' A result page holds its results in the block content_left, each a block of class result with
    ''' its link and its text; the text is what is left when the tags are taken out.
    ''' </summary>
    Private Function getMsgs(ByVal htm As String) As Generic.List(Of String())
        If htm.IndexOf("id=""content_left""") < 0 Then Throw New FormatException("没有结果区")
        Dim res As New Generic.List(Of String())
        Dim blocks() As String = Split(htm, "<div class=""result"">")
        For i As Integer = 1 To blocks.Length - 1
            Dim m As Match = Regex.Match(blocks(i), "href=""([^""]+)""")
            If Not m.Success Then Throw New FormatException("结果没有链接")
            res.Add(New String() {Net.WebUtility.HtmlDecode(m.Groups(1).Value), _
                Net.WebUtility.HtmlDecode(Regex.Replace(blocks(i), "<[^>]*>", " "))})
        Next
        Return res
    End Function
End Class
