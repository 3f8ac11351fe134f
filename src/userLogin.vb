Imports System.IO
Public Class userLogin
    ''' <summary>
    ''' userName and passwd hold the last credentials entered or loaded; logOut clears userName but
    ''' leaves passwd in place.
    ''' </summary>
    Public userName As String
    Public passwd As String

    ''' <summary>
    ''' -1 means no server-assigned ID is held.
    ''' </summary>
    Public userID As Integer
    Public attrFile As String ''file to store the sensitive dat

    ''' <summary>
    ''' Set only after a successful login; returnWebEmails refuses to work while it is False.
    ''' </summary>
    Public logined As Boolean

    ''defined the -new user has login" event
    Public Event loginChange(ByVal sender As userLogin, ByVal userID As Integer)
    Public Event logoutChange(ByVal sender As userLogin, ByVal userID As Integer)

    Public Event loginErr(ByVal sender As userLogin, ByVal msg As String)
    Public Event loadAttrChange(ByVal sender As userLogin)

    Public Sub New(ByVal attrFile As String)
        userName = ""
        passwd = ""
        userID = -1
        Me.logined = False
        Me.attrFile = attrFile
    End Sub

    ''function to logOut user:
    Public Sub logOut()
        ' State is reset before the event is raised, so handlers receive userID as -1.
        userName = ""
        userID = -1
        Me.logined = False
        ''raise logoutChange event
        RaiseEvent logoutChange(Me, userID)
    End Sub

    ''' <summary>
    ''' Every path raises exactly one of loginErr or loginChange, and the login form depends on this
    ''' to re-enable itself.
    ''' </summary>
    Public Sub login(ByVal loginAddr As String, ByVal user As String, ByVal passwd As String, ByVal whiteAttr As Boolean)
        Me.userName = user
        Me.passwd = passwd
        userID = -1
        Dim readString As String, userFlag As String, loginID As Integer, parts() As String
        Dim url As String
        url = serverAddr & "RegUser/login.asp?user=" & strToURL(user, "utf-8") & "&P=" & strToURL(passwd, "utf-8")
        readString = webFunction.readWeb(url, "")
        readString = myTrim(readString)
        If readString = "" Then
            RaiseEvent loginErr(Me, "连接服务端失败，请稍后再试。")
            Exit Sub
        End If
        ' A good reply is a flag and a numeric ID separated by one space, for example "userLoginOK
        ' 17".
        parts = readString.Split(" ")
        If parts.Length > 2 Then ''not only one ""
            RaiseEvent loginErr(Me, "用户登陆失败，请稍后再试。")
            Exit Sub
        End If
        ' A single word is an error code from the server.
        If parts.Length = 1 Then
            Select Case readString
                Case "IPlengthOut"
                    RaiseEvent loginErr(Me, "因一天内多地登陆，此用户已锁，用户在明天0时自动解锁。")
                Case "userErr"
                    RaiseEvent loginErr(Me, "用户验证失败。")
                Case "buyDateOut"
                    RaiseEvent loginErr(Me, "用户服务已到期。")
                Case Else
                    RaiseEvent loginErr(Me, "用户登陆失败，原因：" & readString & "请稍后再试。")
            End Select
            Exit Sub
        End If

        userFlag = parts(0)
        ' Val returns 0 for an ID that is not numeric, and that value is rejected.
        loginID = Val(parts(1))
        If loginID = 0 Then
            RaiseEvent loginErr(Me, "用户登陆失败，请稍后再试。")
            Exit Sub
        End If
        Select Case userFlag
            Case ""
                RaiseEvent loginErr(Me, "用户登陆失败，请稍后再试。")
                Exit Sub
            Case "userLoginOK", "userRegLoginOK"
                ' Writes through the module-level myUserLogin, which is Me for the instance
                ' created in loadBDuserPublic.
                myUserLogin.userName = user
                myUserLogin.userID = loginID
                ' The credentials file is written only when keep-password is ticked, and before
                ' logined is set and loginChange is raised.
                If whiteAttr Then
                    whiteUserLoginAttr()
                End If
                Me.logined = True
                RaiseEvent loginChange(Me, userID)
                Exit Sub
            Case Else
                ''raise loginErrEvent
                RaiseEvent loginErr(Me, "用户登陆失败，请稍后再试。")
                Exit Sub
        End Select
    End Sub

    Public Sub loadUserLoginAttr()
        Dim userInfor As String, parts() As String, inputBytes() As Byte
        Dim attrFile As FileStream
        ' Dir returns an empty string when the file does not exist, so nothing is loaded and no
        ' event is raised.
        userInfor = Dir(Me.attrFile, vbNormal)
        If userInfor = "" Then
            Exit Sub
        End If

        attrFile = New FileStream(Me.attrFile, FileMode.Open)
        ReDim inputBytes(CInt(attrFile.Length - 1))
        attrFile.Read(inputBytes, 0, attrFile.Length)
        attrFile.Close()
        ' The two numeric arguments must match the ones given to Encrypt in whiteUserLoginAttr.
        userInfor = decrypt(inputBytes, 4, 7)

        parts = userInfor.Split(" ")
        ' Name and password must be separated by exactly one space, which is why loginBT_Click
        ' rejects spaces in either.
        If parts.Length <> 2 Then
            Exit Sub
        End If
        Me.userName = parts(0)
        Me.passwd = parts(1)
        ' Raised only after a name and password were read.
        RaiseEvent loadAttrChange(Me)
    End Sub

    Public Sub whiteUserLoginAttr()
        Dim userInfor As String, outputBytes() As Byte
        userInfor = userName & " " & passwd
        outputBytes = Encrypt(userInfor, 4, 7)
        Try
            ' FileMode.Create replaces any earlier file, and write errors are swallowed, so a
            ' failed save goes unreported.
            Dim attrFile As New FileStream(Me.attrFile, FileMode.Create)
            attrFile.Write(outputBytes, 0, outputBytes.Length)
            attrFile.Close()
        Catch ex As Exception

        End Try
    End Sub

End Class
