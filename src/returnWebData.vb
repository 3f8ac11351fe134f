''' <summary>
''' Sends a list of email records to a server page and converts strings to and from the letter codes
''' used on that link. returnWebEmails joins the records' addresses with "%", turns their digits
''' into letters with intStrToStr, and sends them with the logged-in user's ID and name. It turns
''' the reply back with RstrToStr and pairs each piece with the url of the matching input record.
''' Any failure after the login check logs the user out through userLogin.logOut and returns
''' Nothing. strToIntStr maps both letter sets back to digits, and byte100sToIntStr and
''' intStrToByte100s convert between byte arrays and strings of two-digit decimals.
''' </summary>
Public Class returnWebData
    Public Sub New()
    End Sub

    Public Function returnWebEmails(ByVal userLogin As userLogin, ByVal aspAddr As String, ByVal emails() As email) As email()
        ' A missing login object returns Nothing at once, before the userErr path, whose logOut
        ' call needs the object.
        If userLogin Is Nothing Then
            Return Nothing
        End If
        ' Being logged out or having no page address counts as a failure, so the user is logged
        ' out and warned at userErr.
        If userLogin.logined = False Or aspAddr = "" Then
            GoTo userErr
        End If
        Dim addrs As String, url As String, retStr As String, i As Integer, urls(emails.Length - 1) As String, rets() As String
        Dim crets As email(), addr As String

        ' Builds addrs as the addresses joined by "%" and keeps each url at the same index, so
        ' reply pieces can be matched back to records by position.
        For i = 0 To emails.Length - 1
            If i = 0 Then
                addrs = emails(0).addr
            Else
                addrs &= "%" & emails(i).addr
            End If
            urls(i) = emails(i).url
        Next

        ' Digits alternate between the a to j and k to t letter sets, so "12%3" becomes "bm%n",
        ' because the separator also advances the alternation.
        addr = intStrToStr(addrs)
        ' Str puts a leading space before a non-negative number, and Trim strips it before the ID
        ' goes into the query string.
        url = aspAddr & "?ID=" & Trim(Str(userLogin.userID)) & "&user=" & strToURL(userLogin.userName, "utf-8") & "&data=" & addr
        retStr = readWeb(url, "")
        ' An empty reply or any of these server codes matches this empty case and falls through to
        ' userErr.
        Select Case retStr
            Case "", "userErr", "dataErr", "IPerr", "DateOut", "IDerr" ''from server
            Case Else
                Dim e As Exception, tstr As String
                Try
                    ' A decoding exception is handled like a server error.
                    tstr = RstrToStr(retStr)
                Catch e
                    GoTo userErr
                End Try
                rets = tstr.Split("%")
                ' The decoded reply must hold one "%"-separated piece for each record sent, in the
                ' same order; otherwise nothing is returned.
                If rets.Length <> urls.Length Then
                    GoTo userErr
                End If

                ReDim crets(urls.Length - 1)
                For i = 0 To crets.Length - 1
                    crets(i) = New email(urls(i), rets(i))
                    ' tag keeps the record's position in the input array.
                    crets(i).tag = i
                Next
                Return crets
        End Select
' Shared failure path: it ends the session, which raises logoutChange, then shows a message and
' returns Nothing, so callers must test the result for Nothing.
userErr:
        userLogin.logOut()
        MsgBox("连接服务器失败，用户已退出。")
        Return Nothing
    End Function


    ''' <summary>
    ''' Decodes a reply by reversing letter order within a to j and within k to t (j gives a, a
    ''' gives j, t gives k, k gives t); other characters pass through unchanged, so "jits%" gives
    ''' "abkl%".
    ''' </summary>
    Public Function RstrToStr(ByVal returnData As String) As String
        Dim i As Integer, tstr As String
        returnData = myTrim(returnData)
        Select Case returnData
            Case ""
                Return ""
            Case Else
                ' A one-character reply is treated as empty.
                If returnData.Length < 2 Then
                    Return ""
                End If
                tstr = ""
                For i = 0 To returnData.Length - 1
                    Select Case returnData(i)
                        Case "j"
                            tstr &= "a"
                        Case "i"
                            tstr &= "b"
                        Case "h"
                            tstr &= "c"
                        Case "g"
                            tstr &= "d"
                        Case "f"
                            tstr &= "e"
                        Case "e"
                            tstr &= "f"
                        Case "d"
                            tstr &= "g"
                        Case "c"
                            tstr &= "h"
                        Case "b"
                            tstr &= "i"
                        Case "a"
                            tstr &= "j"
                        Case "t"
                            tstr &= "k"
                        Case "s"
                            tstr &= "l"
                        Case "r"
                            tstr &= "m"
                        Case "q"
                            tstr &= "n"
                        Case "p"
                            tstr &= "o"
                        Case "o"
                            tstr &= "p"
                        Case "n"
                            tstr &= "q"
                        Case "m"
                            tstr &= "r"
                        Case "l"
                            tstr &= "s"
                        Case "k"
                            tstr &= "t"
                        Case Else
                            tstr &= returnData(i)
                    End Select
                Next
                Return tstr
        End Select
    End Function

    ''' <summary>
    ''' Writes each byte in decimal and pads single digits with a zero, so {5, 42} gives "0542".
    ''' </summary>
    Public Function byte100sToIntStr(ByVal bytes() As Byte) As String
        Dim tstr As String, i As Integer, sstr As String

        For i = 0 To bytes.Length - 1
            sstr = Trim(Str(bytes(i)))
            If sstr.Length = 1 Then
                sstr = "0" & sstr
            End If
            tstr &= sstr
        Next
        Return tstr
    End Function

    ''' <summary>
    ''' Reads the string two characters at a time, so "0542" gives {5, 42}; a trailing odd character
    ''' is ignored, and a pair that is not a number makes CByte throw.
    ''' </summary>
    Public Function intStrToByte100s(ByVal intStr As String) As Byte()
        Dim temp As Integer, chars() As String, i As Integer, l As Integer, byte100s() As Byte
        l = intStr.Length \ 2
        ReDim chars(l - 1)
        ReDim byte100s(l - 1)
        For i = 0 To chars.Length - 1
            chars(i) = intStr(temp) & intStr(temp + 1)
            If chars(i)(0) = "0" Then
                chars(i) = chars(i)(1)
            End If
            byte100s(i) = CByte(chars(i))
            temp += 2
        Next
        Return byte100s
    End Function

    Public Function intStrToStr(ByVal intStr As String) As String
        Dim tstr As String, flag As Byte, i As Integer
        Select Case intStr
            Case ""
                Return ""
            Case Else

                ' flag flips after every character, separators included, so a digit's letter set
                ' depends on its position in the whole string, not on its position within one
                ' address.
                flag = 0
                For i = 0 To intStr.Length - 1
                    Select Case intStr(i)
                        Case "0"
                            If flag = 0 Then
                                tstr &= "a"
                            Else
                                tstr &= "k"
                            End If
                        Case "1"
                            If flag = 0 Then
                                tstr &= "b"
                            Else
                                tstr &= "l"
                            End If
                        Case "2"
                            If flag = 0 Then
                                tstr &= "c"
                            Else
                                tstr &= "m"
                            End If
                        Case "3"
                            If flag = 0 Then
                                tstr &= "d"
                            Else
                                tstr &= "n"
                            End If
                        Case "4"
                            If flag = 0 Then
                                tstr &= "e"
                            Else
                                tstr &= "o"
                            End If
                        Case "5"
                            If flag = 0 Then
                                tstr &= "f"
                            Else
                                tstr &= "p"
                            End If
                        Case "6"
                            If flag = 0 Then
                                tstr &= "g"
                            Else
                                tstr &= "q"
                            End If
                        Case "7"
                            If flag = 0 Then
                                tstr &= "h"
                            Else
                                tstr &= "r"
                            End If

                        Case "8"
                            If flag = 0 Then
                                tstr &= "i"
                            Else
                                tstr &= "s"
                            End If
                        Case "9"
                            If flag = 0 Then
                                tstr &= "j"
                            Else
                                tstr &= "t"
                            End If
                        Case Else
                            tstr &= intStr(i)
                    End Select
                    If flag = 0 Then
                        flag = 1
                    Else
                        flag = 0
                    End If
                Next
                Return tstr
        End Select
    End Function

    ''' <summary>
    ''' Maps both letter sets back to digits and copies other characters, so "bm%n" returns "12%3".
    ''' </summary>
    Public Function strToIntStr(ByVal str As String) As String
        Dim tstr As String, i As Integer
        Select Case str
            Case ""
                Return ""
            Case Else
                For i = 0 To str.Length - 1
                    Select Case str(i)
                        Case "a", "k"
                            tstr &= "0"
                        Case "b", "l"
                            tstr &= "1"
                        Case "c", "m"
                            tstr &= "2"
                        Case "d", "n"
                            tstr &= "3"
                        Case "e", "o"
                            tstr &= "4"
                        Case "f", "p"
                            tstr &= "5"
                        Case "g", "q"
                            tstr &= "6"
                        Case "h", "r"
                            tstr &= "7"
                        Case "i", "s"
                            tstr &= "8"
                        Case "j", "t"
                            tstr &= "9"
                        Case Else
                            tstr &= str(i)
                    End Select
                Next
                Return tstr
        End Select
    End Function

End Class
