''' <summary>
''' Tests the browse window and the export path. The first test fills a bank with 50 addresses,
''' checks that a repeated address is refused, pages through the browse window, then switches the
''' window to another project and back. After that, closing the window must leave the first bank's
''' dataEmails at Nothing. The second test reuses the shared search run, makes a user paid on the
''' server and logs in, then writes .txt and .ses exports through getEmailByAspUrl. It then forces a
''' refusal with a user ID the server never issued.
''' </summary>
Public Class BrowseTests
    Public Sub New()
        TestApp.init()
    End Sub

    <Fact>
    Public Sub theBankLoadsFromTheBrowseItemAndPagesWithTheLastPageShort()
        Dim p As New Pro(tempDir(), "分页", New Byte() {30}, New Byte() {0})
        For i As Integer = 0 To 49
            ' The test adds straight to the bank, so dataLength is raised by hand after each add
            ' to keep the count at 50.
            Assert.True(p.emailBank.addEmail(New email("http://page.example/" & i, "a" & i & "@qq.com")))
            p.dataLength += 1
        Next
        ' The page URL differs but the address repeats, so addEmail returns False: duplicates are
        ' judged by address.
        Assert.False(p.emailBank.addEmail(New email("http://page.example/again", "a0@qq.com")))
        openPro(p)
        Try
            browerDataMI_Click(Nothing, Nothing)
            Assert.True(pumpUntil(Function() myBrowerDataForm.pro Is p, 10))
            Dim rows As Integer = myBrowerDataForm.EmailDataList.Erows.Length
            Assert.Contains("共50个", myBrowerDataForm.Text)
            ' maxIndex is zero-based: with 20 rows a page, (50 - 1) \ 20 = 2, which means three
            ' pages.
            Assert.Equal((50 - 1) \ rows, myBrowerDataForm.DownBar.maxIndex)
            Assert.Equal("a0@qq.com", myBrowerDataForm.EmailDataList.Erows(0).email.addr)
            ' 99 lies past every page, and the assertions expect the last page, for example 50 Mod
            ' 20 = 10 filled rows with 20 rows a page.
            myBrowerDataForm.setPageIndex(99)
            Dim shown As Integer = myBrowerDataForm.EmailDataList.Erows.Count(Function(r) r.email IsNot Nothing)
            Assert.Equal(50 Mod rows, shown)
            ' tag holds the address's position in the bank, so the last row shown carries 49.
            Assert.Equal(49, myBrowerDataForm.EmailDataList.Erows(shown - 1).email.tag)
            ' From index 40 only 10 addresses remain, so a request for a full page returns 10.
            Assert.Equal(10, p.emailBank.getEmails(40, rows).Length)
            Dim other As New Pro(tempDir(), "其他", New Byte() {30}, New Byte() {0})
            Assert.True(other.emailBank.addEmail(New email("http://page.example/other", "b@qq.com")))
            other.emailBank.loadData()
            Assert.True(pumpUntil(Function() other.emailBank.dataEmails IsNot Nothing, 10))
            ' loadDatas points the window at another project's bank, and the title count follows
            ' it to 1.
            myBrowerDataForm.loadDatas(other)
            Assert.Contains("共1个", myBrowerDataForm.Text)
            myBrowerDataForm.loadDatas(p)
            ' p is loaded back first, so closing the window releases p's emails, which the next
            ' line checks.
            myBrowerDataForm.Close()
            Assert.Null(p.emailBank.dataEmails)
        Finally
            closePro()
        End Try
    End Sub

    <Fact>
    Public Sub aPaidUserExportsTheBankAsTxtAndSesAndAServerRefusalLogsOut()
        Dim p As Pro = SearchRun.run()
        p.emailBank.loadData()
        Assert.True(pumpUntil(Function() p.emailBank.dataEmails IsNot Nothing, 10))
        ' Only after makePaid does the server's login answer userLoginOK; until then every login
        ' gets buyDateOut.
        server.makePaid("exporter", "pw")
        getServerAddr()
        myUserLogin.login(serverAddr, "exporter", "pw", False)
        Assert.True(myUserLogin.logined)

        Dim txt As String = IO.Path.Combine(tempDir(), "装修.txt")
        Dim ses As String = IO.Path.Combine(tempDir(), "装修.ses")
        ' Each call sends the encoded addresses to getEmail.asp and takes back the server's
        ' decoding. The .txt file must hold the addresses alone, and the .ses file must hold the
        ' address, a tab and the URL.
        writeTxtFile(getEmailByAspUrl(p.emailBank.dataEmails), txt)
        writeSesFile(getEmailByAspUrl(p.emailBank.dataEmails), ses)
        Assert.Equal(expected.Select(Function(l) l.Split(" "c)(0)), IO.File.ReadAllLines(txt))
        Assert.Equal(expected.Select(Function(l) l.Replace(" ", vbTab)), IO.File.ReadAllLines(ses))

        ' The server refuses a user ID it never issued. The assertions then expect Nothing back, a
        ' logout, and exactly one message box containing 用户已退出.
        myUserLogin.userID = 999
        Dim refused As email() = {}
        Dim texts As List(Of String) = answerMsgBoxes(Sub() refused = getEmailByAspUrl(p.emailBank.dataEmails))
        Assert.Null(refused)
        Assert.False(myUserLogin.logined)
        Assert.Contains("用户已退出", texts.Single())
        p.emailBank.removeDatas()
    End Sub
End Class
