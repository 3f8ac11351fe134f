''' <summary>
''' Tests the version check, the closing prompt, the login form's field checks and the login and
''' logout flow against the server that TestApp.init starts. Message boxes are answered, and their
''' texts collected, through answerMsgBoxes. The tests share global state, so webAddr and vol are
''' put back before a test ends.
''' </summary>
Public Class UserTests
    Public Sub New()
        ' init returns at once after the first call, so every test shares one set of windows and
        ' one server.
        TestApp.init()
    End Sub

    <Fact>
    Public Sub readVolSaysNothingForTheSameVersionOrNoAnswerAndWarnsForAnother()
        Assert.Empty(answerMsgBoxes(AddressOf readVol))
        ' Nothing should answer on loopback port 1, so readVol gets no reply and must show no box.
        webAddr = "http://127.0.0.1:1/"
        Assert.Empty(answerMsgBoxes(AddressOf readVol))
        webAddr = standInAddr
        Dim ownVol As String = vol
        ' A different vol should give exactly one box about an outdated version, and Finally
        ' restores vol for later tests.
        vol = "2000.1.1"
        Try
            Dim texts As List(Of String) = answerMsgBoxes(AddressOf readVol)
            Assert.Single(texts)
            Assert.Contains("不是最新版本", texts(0))
        Finally
            vol = ownVol
        End Try
    End Sub

    <Fact>
    Public Sub closingAsksAndOnlyYesLetsTheWindowGo()
        Dim e As New ComponentModel.CancelEventArgs
        ' Answering No must leave e.Cancel set, keeping the window open. Only Yes clears it.
        Dim texts As List(Of String) = answerMsgBoxes(Sub() myMainForm_Closing(myMainForm, e), DialogResult.No)
        Assert.Contains("你确认关闭", texts.Single())
        Assert.True(e.Cancel)
        e = New ComponentModel.CancelEventArgs
        answerMsgBoxes(Sub() myMainForm_Closing(myMainForm, e), DialogResult.Yes)
        Assert.False(e.Cancel)
    End Sub

    <Fact>
    Public Sub theLoginWindowChecksItsFieldsBeforeAsking()
        ' Each row holds a user name, a password and the text expected in the single box: empty
        ' name, space in name, empty password, space in password.
        For Each c As String() In {New String() {"", "pw", "请填写正确的用户名称"}, New String() {"a b", "pw", "特殊字符"},
                                   New String() {"ab", "", "用户密码不能为空"}, New String() {"ab", "p w", "特殊字符"}}
            myLoginForm.userTB.Text = c(0)
            myLoginForm.PasswdTB.Text = c(1)
            Assert.Contains(c(2), answerMsgBoxes(Sub() loginBT_Click(Nothing, Nothing)).Single())
        Next
    End Sub

    <Fact>
    Public Sub anUnpaidUserIsRefusedAndAPaidUserLogsInIsRememberedAndLogsOut()
        Dim errs As New List(Of String)
        Dim u As New userLogin(IO.Path.Combine(tempDir(), "attr"))
        AddHandler u.loginErr, Sub(sender, msg) errs.Add(msg)
        getServerAddr()
        Assert.Equal(standInAddr, serverAddr)
        ' nobody was never made paid, so the expected errors are the expired-service message and
        ' then, for the wrong password, the failed-verification one, in that order.
        u.login(serverAddr, "nobody", "pw", False)
        server.makePaid("paid1", "right")
        u.login(serverAddr, "paid1", "wrong", False)
        Assert.Equal({"用户服务已到期。", "用户验证失败。"}, errs)
        ' The & and # characters check that the name and password reach the server intact.
        server.makePaid("a&b", "p&w#1")
        u.login(serverAddr, "a&b", "p&w#1", False)
        Assert.True(u.logined)

        myLoginForm.userTB.Text = "paid1"
        myLoginForm.PasswdTB.Text = "right"
        ' Checking keepPasswdCB makes the login save userLoginAttr beside the exe, which a fresh
        ' userLogin reads back.
        myLoginForm.keepPasswdCB.Checked = True
        loginBT_Click(Nothing, Nothing)
        Assert.True(myUserLogin.logined)
        Assert.False(myMainForm.userLoginMI.Enabled)
        Assert.True(myMainForm.userLogoutMI.Enabled)
        Assert.Contains("已登陆", myMainForm.Text)
        Assert.True(IO.File.Exists(IO.Path.Combine(myPathMan.getExePath, "userLoginAttr")))
        Dim nextStart As New userLogin(myUserLogin.attrFile)
        nextStart.loadUserLoginAttr()
        Assert.Equal({"paid1", "right"}, {nextStart.userName, nextStart.passwd})

        Assert.Contains("paid1", answerMsgBoxes(Sub() userLogoutMI_Click(Nothing, Nothing)).Single())
        Assert.False(myUserLogin.logined)
        Assert.True(myMainForm.userLoginMI.Enabled)
        Assert.False(myMainForm.userLogoutMI.Enabled)
        ' Unchecking keepPasswdCB is expected to delete the saved file.
        myLoginForm.keepPasswdCB.Checked = False
        Assert.False(IO.File.Exists(myUserLogin.attrFile))
    End Sub
End Class
