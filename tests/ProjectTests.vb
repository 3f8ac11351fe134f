''' <summary>
''' One search run of the project 装修 over 宁夏 and 澳门 and the domain qq.com against the stand-in,
''' shared by the tests that read what it wrote.
''' </summary>
Public Module SearchRun
    ''' <summary>
    ''' Cached after the first run, so every test class reads the same search and the files it
    ''' wrote.
    ''' </summary>
    Public pro As Pro
    ''' <summary>
    ''' The corpus addresses that match, in the order the walk meets them, with the page of each.
    ''' </summary>
    Public expected() As String = {
        "yc01@qq.com http://yinchuan01.example/zx.htm", "yc02@qq.com http://yinchuan02.example/zx.htm",
        "yc03@qq.com http://yinchuan03.example/zx.htm", "design03@qq.com http://yinchuan03.example/zx.htm",
        "yc04@qq.com http://yinchuan04.example/zx.htm", "yc05@qq.com http://yinchuan05.example/zx.htm",
        "yc06@qq.com http://yinchuan06.example/zx.htm", "yc07@qq.com http://yinchuan07.example/zx.htm",
        "yc08@qq.com http://yinchuan08.example/zx.htm", "yc09@qq.com http://yinchuan09.example/zx.htm",
        "yc10@qq.com http://yinchuan10.example/zx.htm", "yc11@qq.com http://yinchuan11.example/zx.htm",
        "shizui.zx@qq.com http://szs.example/home.htm", "li_ming@qq.com http://szs2.example/about.htm",
        "macau-deco@qq.com http://macau.example/deco.htm"}

    ''' <summary>
    ''' Runs the project 装修 once, over area groups 23 and 30 and domain index 0. The statistic timer
    ''' is set to 10 before the run starts.
    ''' </summary>
    Public Function run() As Pro
        If pro IsNot Nothing Then Return pro
        init()
        Dim p As New Pro(tempDir(), "装修", New Byte() {23, 30}, New Byte() {0})
        p.StatisticMan.timer.Interval = 10
        p.go()
        ' Tests read the .sta file, so the run counts as finished only when it has stopped at
        ' setStop and fs is also Nothing.
        Assert.True(pumpUntil(Function() p.StopMode = SSstopMode.setStop And p.StatisticMan.fs Is Nothing, 60))
        pro = p
        Return p
    End Function

    ''' <summary>
    ''' Each address and its page URL are joined with one space, the same form as the lines of
    ''' expected.
    ''' </summary>
    Public Function lines(ByVal emails() As email) As String()
        Return emails.Select(Function(e) e.addr & " " & e.url).ToArray()
    End Function
End Module

Public Class ProjectTests
    Public Sub New()
        TestApp.init()
    End Sub

    <Fact>
    Public Sub aRunWalksToItsEndFindsEachMatchingAddressOnceAndIsKeptOnReopen()
        Dim p As Pro = SearchRun.run()
        ' The walk reaches 30, and 15 stored addresses match the 15 lines of expected, so each
        ' match was kept once.
        Assert.Equal(30, p.searchIndex)
        Assert.Equal(15, p.dataLength)
        ' A run writes exactly one history file, and Single fails if there are more.
        Dim his As New viewHistory(p, IO.Directory.GetFiles(p.keyWordDir, "*.his").Single())
        his.loadData()
        Assert.True(pumpUntil(Function() his.Emails IsNot Nothing, 10))
        Assert.Equal(0, his.startIndex)
        Assert.Equal(expected, lines(his.Emails))
        ' One run within a day leaves exactly one day statistic file.
        Assert.Single(p.StatisticMan.getFiles())

        ' A project built from proFile alone must read back the keyword, the area groups, the
        ' domains, the count and the search index.
        Dim again As New Pro(p.proFile)
        Assert.Equal({"装修", "23,30", "0", "15", "30"}, {again.keyWord, String.Join(",", again.areaGrpIndexs),
                     String.Join(",", again.EMcomIndexs), again.dataLength.ToString(), again.searchIndex.ToString()})
    End Sub

    <Fact>
    Public Sub aSearchEngineThatDoesNotAnswerHoldsTheRunAtTheDownloadAndAddsNothing()
        Dim p As New Pro(tempDir(), "装修", New Byte() {30}, New Byte() {0})
        Dim own As String = searchAddr
        ' Nothing listens on port 1, so every page download fails; the Finally block restores
        ' searchAddr so that later tests reach the server.
        searchAddr = "http://127.0.0.1:1/"
        Try
            p.go()
            Assert.True(pumpUntil(Function() p.StopMode = SSstopMode.downLoadHtmErrStop, 20))
            p.close()
        Finally
            searchAddr = own
        End Try
        ' A run held at its first download stores no address and does not advance searchIndex.
        Assert.Equal(0, p.dataLength)
        Assert.Equal(0, p.searchIndex)
    End Sub

    <Fact>
    Public Sub theNewProjectWindowCountsItsChoicesRefusesGapsAndOpensTheProject()
        newProMI_Click(Nothing, Nothing)
        ' setAreas followed by okBT passes the choices to the new-project window. That window
        ' counts them: 2 areas and 1 domain, with the depth at 30.
        myAreaEditForm.setAreas(New Byte() {23, 30})
        myAreaEditForm.okBT_Click(Nothing, Nothing)
        myEMcomEditForm.setEMcoms(New Byte() {0})
        myEMcomEditForm.okBT_Click(Nothing, Nothing)
        Assert.Equal({"地区：2个", "邮件服务域：1个", "深度：30"}, {myNewProForm.areaLab.Text, myNewProForm.EMcomLab.Text, myNewProForm.searchLengthLab.Text})
        myNewProForm.savePath = tempDir()
        ' Without a keyword, newBT shows a single message asking for one and creates no project.
        Assert.Contains("请填写关键词", answerMsgBoxes(Sub() newBT_Click(Nothing, Nothing)).Single())
        myNewProForm.keyWordTB.Text = "装修"
        ' An empty area list is refused with a message that names 地区.
        myAreaEditForm.setAreas(New Byte() {})
        myAreaEditForm.okBT_Click(Nothing, Nothing)
        Assert.Contains("地区", answerMsgBoxes(Sub() newBT_Click(Nothing, Nothing)).Single())
        myAreaEditForm.setAreas(New Byte() {30})
        myAreaEditForm.okBT_Click(Nothing, Nothing)

        newBT_Click(Nothing, Nothing)
        Assert.Equal("装修", myPro.keyWord)
        ' The project file is saved as savePath/keyword/keyword.egp.
        Assert.True(IO.File.Exists(myNewProForm.savePath & "/装修/装修.egp"))
        Assert.True(myMainForm.HistoryMI.Enabled And myMainForm.goBT.Enabled)
        ' Closing the project clears myPro and disables both the history menu item and the go
        ' button.
        closeProMI_Click(Nothing, Nothing)
        Assert.Null(myPro)
        Assert.False(myMainForm.HistoryMI.Enabled Or myMainForm.goBT.Enabled)
    End Sub
End Class
