''' <summary>
''' Connects the login form and the main window's menu items to one shared userLogin instance, and
''' keeps ReWebData in step with the login state. loadBDuserPublic must run once before anything
''' else here: it creates the login form, registers every handler, creates myUserLogin with its
''' credentials file in the program folder, and loads any saved credentials into the form. A login
''' click checks the input, disables the form and calls userLogin.login, whose loginChange or
''' loginErr event re-enables the form and sets the menu items. ReWebData gets a new instance on
''' loginChange and is set to Nothing on logoutChange.
''' </summary>
Module userPublic
    ''public user login event 
    Public myUserLogin As userLogin
    Public myLoginForm As loginForm
    Public ReWebData As returnWebData

    Public Sub loadBDuserPublic()
        ''BD main.vb in it
        ''set the events about login
        AddHandler myMainForm.userLoginMI.Click, AddressOf userLoginMI_Click
        AddHandler myMainForm.userLogoutMI.Click, AddressOf userLogoutMI_Click

        ' One login form is reused for the life of the program; its Closing handler hides it
        ' instead of closing it.
        myLoginForm = New loginForm
        myFormMan.addChildForm(myLoginForm)
        With myLoginForm
            AddHandler .Closing, AddressOf loginForm_Closing
            AddHandler .loginBT.Click, AddressOf loginBT_Click
            AddHandler .forgetPasswdBT.Click, AddressOf forgetPasswdBT_Click
            AddHandler .RegisterBT.Click, AddressOf RegisterBT_Click
            AddHandler .keepPasswdCB.CheckedChanged, AddressOf keepPasswdCB_CheckedChanged
        End With

        ' Handlers are attached before loadUserLoginAttr, so its loadAttrChange event reaches the
        ' form.
        myUserLogin = New userLogin(myPathMan.getExePath & "\userLoginAttr")
        AddHandler myUserLogin.loginChange, AddressOf myUserLogin_loginChange
        AddHandler myUserLogin.logoutChange, AddressOf myUserLogin_logoutChange
        AddHandler myUserLogin.loginErr, AddressOf myUserLogin_loginErr
        AddHandler myUserLogin.loadAttrChange, AddressOf myUserLogin_loadAttrChange
        myUserLogin.loadUserLoginAttr()
    End Sub

    Public Sub keepPasswdCB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim keepPasswdCB As CheckBox

        keepPasswdCB = sender
        ' Unticking deletes the saved credentials file at once; an error, such as a missing file,
        ' is ignored.
        If keepPasswdCB.Checked = False Then
            Try
                Kill(myUserLogin.attrFile)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Public Sub loginBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim user As String, passwd As String

        user = myLoginForm.userTB.Text
        passwd = myLoginForm.PasswdTB.Text
        If user = "" Then
            MsgBox("请填写正确的用户名称")
            Exit Sub
        End If
        ' Spaces are refused because the credentials file separates name and password with one
        ' space and is split on spaces when loaded.
        If user.IndexOf(" ") <> -1 Then
            MsgBox("请不要使用特殊字符"" ""。")
            Exit Sub
        End If

        If passwd = "" Then
            MsgBox("用户密码不能为空")
            Exit Sub
        End If
        If passwd.IndexOf(" ") <> -1 Then
            MsgBox("请不要使用特殊字符"" ""。")
            Exit Sub
        End If

        ' The form stays disabled with a wait cursor until the loginChange or loginErr handler
        ' restores it; Refresh repaints it before the server call.
        myLoginForm.Cursor = Cursors.WaitCursor
        myLoginForm.Enabled = False
        myLoginForm.Refresh()
        getServerAddr()
        ' An empty serverAddr means no server was found, so the form is hidden and restored here,
        ' because login will not run to raise an event.
        If serverAddr = "" Then
            MsgBox("连接服务端失败，请稍后再试。")
            myLoginForm.Visible = False
            myLoginForm.Enabled = True
            myLoginForm.Cursor = Cursors.Default
            Exit Sub
        End If
        ' The checkbox decides whether login writes the credentials file.
        myUserLogin.login(serverAddr, user, passwd, myLoginForm.keepPasswdCB.Checked)
    End Sub

    Public Sub forgetPasswdBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Call Process.Start(webAddr & "user/forgetPasswd.htm")
    End Sub

    Public Sub RegisterBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Call Process.Start(webAddr & "index.htm")
    End Sub

    ''when user wnat close the loginForm, we just make it invisible
    Public Sub loginForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim tform As Form
        tform = sender
        tform.Visible = False
        ' Cancelling the close keeps the form and its handlers alive, so userLoginMI_Click can
        ' show it again.
        e.Cancel = True
    End Sub

    ''when LoadAttrr
    Public Sub myUserLogin_loadAttrChange(ByVal sender As userLogin)
        ' An empty name clears the fields and unticks keep-password; otherwise the saved pair is
        ' shown with the box ticked.
        If sender.userName = "" Then
            myLoginForm.userTB.Text = ""
            myLoginForm.PasswdTB.Text = ""
            myLoginForm.keepPasswdCB.Checked = False
        Else
            myLoginForm.userTB.Text = sender.userName
            myLoginForm.PasswdTB.Text = sender.passwd
            myLoginForm.keepPasswdCB.Checked = True
        End If
    End Sub

    ''when login is failed
    Public Sub myUserLogin_loginErr(ByVal sender As userLogin, ByVal msg As String)
        myLoginForm.Cursor = Cursors.Default
        myLoginForm.Enabled = True
        ' Menu items return to the logged-out state so the user can try again.
        myMainForm.userLoginMI.Enabled = True
        myMainForm.userLogoutMI.Enabled = False
        MsgBox(msg)
    End Sub

    ''when user logout
    Public Sub myUserLogin_logoutChange(ByVal sender As userLogin, ByVal userID As Integer)
        myMainForm.userLoginMI.Enabled = True
        myMainForm.userLogoutMI.Enabled = False
        ' ReWebData is replaced by a new instance on the next successful login.
        ReWebData = Nothing
    End Sub

    ''when user login is OK
    Public Sub myUserLogin_loginChange(ByVal sender As userLogin, ByVal userID As Integer)

        ReWebData = New returnWebData
        myLoginForm.Visible = False
        myLoginForm.Enabled = True
        myLoginForm.Cursor = Cursors.Default
        myMainForm.userLoginMI.Enabled = False
        myMainForm.userLogoutMI.Enabled = True
        myMainForm.Text = softName & "（已登陆）"
    End Sub

    ''when user login menu is clicked
    Public Sub userLoginMI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        myFormMan.showChildForm(myLoginForm)
    End Sub

    ''when userLogoutMI is clicked

    Public Sub userLogoutMI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim msgBoxRet As MsgBoxResult
        msgBoxRet = MsgBox("确定退出用户""" & myUserLogin.userName & """？", MsgBoxStyle.OkCancel)
        ' Only OK continues; logOut raises logoutChange, which resets the menu items.
        If msgBoxRet = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        myUserLogin.logOut()
    End Sub
End Module
