''' <summary>
''' Helpers called bare from many files: array joins, the byte layouts of the history and day
''' statistic files, date and time strings, trimming, the remembered-login scheme and the exports.
''' </summary>
Module publicFunction
    ''' <summary>
    ''' Appends a to b: getAreaStrs folds each region's names after the ones already gathered.
    ''' </summary>
    Public Function strsAddStrs(ByVal a() As String, ByVal b() As String) As String()
        Return b.Concat(a).ToArray()
    End Function

    Public Function byteAddtoBytes(ByVal b As Byte, ByVal bs() As Byte) As Byte()
        Return bs.Concat({b}).ToArray()
    End Function

    Public Function emailAddToEmails(ByVal e As email, ByVal es() As email) As email()
        Return es.Concat({e}).ToArray()
    End Function

    Public Function removeStrFromStrs(ByVal index As Integer, ByVal strs() As String) As String()
        Return strs.Where(Function(s, i) i <> index).ToArray()
    End Function

    ''' <summary>
    ''' Joins the arrays in order, so the values of several day files follow each other.
    ''' </summary>
    Public Function int16ssToint16s(ByVal int16ss()() As Int16) As Int16()
        Return int16ss.SelectMany(Function(int16s) int16s).ToArray()
    End Function

    ''' <summary>
    ''' Big-endian, high byte first, for the day statistic values.
    ''' </summary>
    Public Function intToBytes_2B(ByVal i As Integer) As Byte()
        Return New Byte() {(i >> 8) And &HFF, i And &HFF}
    End Function

    Public Function bytesToInt_2B(ByVal b() As Byte) As Int16
        Return BitConverter.ToInt16(New Byte() {b(1), b(0)}, 0)
    End Function

    ''' <summary>
    ''' The length before each group of a history file, high byte first.
    ''' </summary>
    Public Function intToBytes_3B(ByVal i As Integer) As Byte()
        Return New Byte() {(i >> 16) And &HFF, (i >> 8) And &HFF, i And &HFF}
    End Function

    Public Function bytesToInt_3B(ByVal b() As Byte) As Integer
        Return CInt(b(0)) << 16 Or CInt(b(1)) << 8 Or b(2)
    End Function

    ''' <summary>
    ''' The 5-byte header of a day statistic file: year (2 bytes), month, day and hour of its start.
    ''' </summary>
    Public Function getDateBytes() As Byte()
        Dim n As DateTime = Now
        Dim y() As Byte = intToBytes_2B(n.Year)
        Return New Byte() {y(0), y(1), n.Month, n.Day, n.Hour}
    End Function

    ''' <summary>
    ''' Joins the chosen parts of now: Y yyyy, M MM, D dd, H HH, U the minutes and seconds mmss.
    ''' (True, True, True, False, False) gives the yyyymmdd that names a day statistic file.
    ''' </summary>
    Public Function getDateYMDHUstr(ByVal Y As Boolean, ByVal M As Boolean, ByVal D As Boolean, ByVal H As Boolean, ByVal U As Boolean) As String
        Dim n As DateTime = Now
        Dim res As String = ""
        If Y Then res &= n.ToString("yyyy")
        If M Then res &= n.ToString("MM")
        If D Then res &= n.ToString("dd")
        If H Then res &= n.ToString("HH")
        If U Then res &= n.ToString("mmss")
        Return res
    End Function

    ''' <summary>
    ''' Reads the yyyyMMddHHmmss of a history header as "2026年12月15日 22:05:09".
    ''' </summary>
    Public Function DateTimeBStrToStr(ByVal s As String) As String
        s = myTrim(s)
        If s.Length < 14 Then Return s
        Return Mid(s, 1, 4) & "年" & Val(Mid(s, 5, 2)) & "月" & Val(Mid(s, 7, 2)) & "日 " & Mid(s, 9, 2) & ":" & Mid(s, 11, 2) & ":" & Mid(s, 13, 2)
    End Function

    ''' <summary>
    ''' 3725 gives "1小时2分5秒"; showZero keeps the parts that are 0 ("0小时0分5秒").
    ''' </summary>
    Public Function IntToTimeString(ByVal seconds As Integer, ByVal showZero As Boolean) As String
        Dim h As Integer = seconds \ 3600
        Dim m As Integer = (seconds Mod 3600) \ 60
        Dim res As String = ""
        If h > 0 Or showZero Then res &= h & "小时"
        If m > 0 Or h > 0 Or showZero Then res &= m & "分"
        Return res & (seconds Mod 60) & "秒"
    End Function

    Public Function myTrim(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return s.Trim(" "c, ChrW(9), ChrW(10), ChrW(13), ChrW(&HFEFF), ChrW(0))
    End Function

    ''' <summary>
    ''' The folder of a file path: the program's folder from Application.ExecutablePath.
    ''' </summary>
    Public Function TrimPath(ByVal path As String) As String
        Return Mid(path, 1, Math.Max(path.LastIndexOf("\"), path.LastIndexOf("/")))
    End Function

    ''' <summary>
    ''' Each byte of the UTF-8 text is shifted by key1 and by its position modulo key2.
    ''' </summary>
    Public Function Encrypt(ByVal s As String, ByVal key1 As Integer, ByVal key2 As Integer) As Byte()
        Dim b() As Byte = Text.Encoding.UTF8.GetBytes(s)
        For i As Integer = 0 To b.Length - 1
            b(i) = (b(i) + key1 + i Mod key2) And &HFF
        Next
        Return b
    End Function

    Public Function decrypt(ByVal bytes() As Byte, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Dim b(bytes.Length - 1) As Byte
        For i As Integer = 0 To b.Length - 1
            b(i) = (bytes(i) + 512 - key1 - i Mod key2) And &HFF
        Next
        Return Text.Encoding.UTF8.GetString(b)
    End Function

    ''' <summary>
    ''' Percent-encodes s in the given charset; letters, digits and -_.~ stay as they are.
    ''' </summary>
    Public Function strToURL(ByVal s As String, ByVal charset As String) As String
        Dim res As New Text.StringBuilder
        For Each b As Byte In Text.Encoding.GetEncoding(charset).GetBytes(s)
            If (b >= 48 And b <= 57) Or (b >= 65 And b <= 90) Or (b >= 97 And b <= 122) Or "-_.~".IndexOf(ChrW(b)) >= 0 Then
                res.Append(ChrW(b))
            Else
                res.Append("%" & b.ToString("X2"))
            End If
        Next
        Return res.ToString()
    End Function

    ''' <summary>
    ''' Passes the addresses through the user server's export page: each character becomes its code
    ''' less 32 (under 100) in byte100sToIntStr's digits. Returns what the server sends back, or
    ''' Nothing when returnWebEmails fails.
    ''' </summary>
    Public Function getEmailByAspUrl(ByVal emails() As email) As email()
        If ReWebData Is Nothing Then Return Nothing
        Dim codes(emails.Length - 1) As email
        For i As Integer = 0 To emails.Length - 1
            Dim b() As Byte = Text.Encoding.ASCII.GetBytes(emails(i).addr)
            For j As Integer = 0 To b.Length - 1
                b(j) -= 32
            Next
            codes(i) = New email(emails(i).url, ReWebData.byte100sToIntStr(b))
        Next
        Return ReWebData.returnWebEmails(myUserLogin, serverAddr & "RegUser/getEmail.asp", codes)
    End Function

    Public Sub writeTxtFile(ByVal emails() As email, ByVal path As String)
        Dim lines(emails.Length - 1) As String
        For i As Integer = 0 To emails.Length - 1
            lines(i) = emails(i).addr
        Next
        IO.File.WriteAllLines(path, lines)
    End Sub

    ''' <summary>
    ''' One address a line with its source URL after a tab.
    ''' </summary>
    Public Sub writeSesFile(ByVal emails() As email, ByVal path As String)
        Dim lines(emails.Length - 1) As String
        For i As Integer = 0 To emails.Length - 1
            lines(i) = emails(i).addr & vbTab & emails(i).url
        Next
        IO.File.WriteAllLines(path, lines)
    End Sub
End Module
