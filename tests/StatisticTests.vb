''' <summary>
''' Tests the day statistic files that StatisticMan writes and that Statistic and the statistic
''' windows read. writeDayFile lays out such a file: the 5-byte header from getDateBytes, then
''' big-endian 2-byte values. The tests cover three cases: the ticks of one day read back as hourly
''' sums, several files joined and paged with a short file deleted, and the time and count shown for
''' a day of less than an hour.
''' </summary>
Public Class StatisticTests
    Public Sub New()
        TestApp.init()
    End Sub

    ''' <summary>
    ''' Writes values copies of value, one 2-byte entry per tick.
    ''' </summary>
    Private Sub writeDayFile(ByVal file As String, ByVal values As Integer, ByVal value As Integer)
        Dim b As New List(Of Byte)(getDateBytes())
        For i As Integer = 1 To values
            b.AddRange(intToBytes_2B(value))
        Next
        IO.File.WriteAllBytes(file, b.ToArray())
    End Sub

    <Fact>
    Public Sub theTicksOfADayReadBackAsHourlySumsOnTheDayChart()
        Dim p As New Pro(tempDir(), "统计", New Byte() {30}, New Byte() {0})
        p.StopMode = SSstopMode.running
        ' Timer_Tick is private, so reflection calls it 2400 times, and dataLength is raised by
        ' one before each tick.
        Dim tick As Reflection.MethodInfo = GetType(StatisticMan).GetMethod("Timer_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For i As Integer = 1 To 2400
            p.dataLength += 1
            tick.Invoke(p.StatisticMan, New Object() {Nothing, EventArgs.Empty})
        Next
        Dim files() As String = p.StatisticMan.getFiles()
        Dim names() As String = p.StatisticMan.getFileNames()
        ' The assertions imply 1200 values to an hour, so 2400 ticks give two hourly points of
        ' 1200 each, whether one file or the whole list is read.
        Assert.Equal({1200, 1200}, New Statistic(files(0)).get24Points())
        Assert.Equal({1200, 1200}, New Statistic(files).get24Points())
        p.StatisticMan.Dispose()
        ' The day's display name has no leading zeros, while the file is named yyyymmdd.sta.
        Assert.Equal(Now.Year & "年" & Now.Month & "月" & Now.Day & "日", names.Single())
        Assert.EndsWith(getDateYMDHUstr(True, True, True, False, False) & ".sta", files.Single())
        Dim s As New Statistic(files(0))
        Assert.Equal({1200, 1200}, s.get24Points())
        myStatisticForm_statisticSelectChange(myStatisticForm, s)
        Assert.Equal({1200, 1200}, myDayStatisticForm.daySB.points)
    End Sub

    <Fact>
    Public Sub allStatisticsJoinTheFilesInOrderDropAShortOneAndPage()
        Dim p As New Pro(tempDir(), "全部", New Byte() {30}, New Byte() {0})
        Dim dir As String = p.StatisticMan.savePath
        ' 1200 × 24 values of 1 fill a whole day; the second file is 3 bytes long, shorter than
        ' the 5-byte header, and must be deleted on load.
        writeDayFile(dir & "/20261201.sta", 1200 * 24, 1)
        IO.File.WriteAllBytes(dir & "/20261202.sta", New Byte() {1, 2, 3})
        ' 1200 × 6 values of 2 give six hourly points of 2400. Joined with the first file that
        ' makes 30 hours, so a second page is needed.
        writeDayFile(dir & "/20261203.sta", 1200 * 6, 2)
        p.dataLength = 1
        ' allStatisticMI_Click reads myPro, so the project is set for the click and cleared
        ' afterwards.
        myPro = p
        Try
            allStatisticMI_Click(Nothing, Nothing)
        Finally
            myPro = Nothing
        End Try
        Assert.False(IO.File.Exists(dir & "/20261202.sta"))
        ' 30 hourly points at 24 a page make two pages, so maxIndex is 1.
        Assert.Equal(1, myAllStatisticForm.DownBar.maxIndex)
        Assert.Equal(Enumerable.Repeat(1200, 24), myAllStatisticForm.daySB.points)
        ' toBackBT moves on to the second page, which holds the six points from the third file.
        myAllStatisticForm.DownBar.toBackBT_Click(Nothing, Nothing)
        Assert.Equal(Enumerable.Repeat(2400, 6), myAllStatisticForm.daySB.points)
        myAllStatisticForm.Close()
    End Sub

    <Fact>
    Public Sub aDayOfUnderAnHourGivesItsTimeAndCount()
        Dim file As String = IO.Path.Combine(tempDir(), "20261215.sta")
        writeDayFile(file, 100, 1)
        Dim texts As List(Of String) = answerMsgBoxes(Sub() myStatisticForm_statisticSelectChange(myStatisticForm, New Statistic(file)))
        ' 100 values at 3 seconds each make 300 seconds, which IntToTimeString renders as 5分0秒
        ' with the zero hours left out.
        Assert.Contains("用时：5分0秒", texts.Single())
        Assert.Contains("搜索邮箱数：100", texts.Single())
        ' A 3-byte file lacks a full header, so the day counts no values and the time shows only
        ' 0秒.
        IO.File.WriteAllBytes(file, New Byte() {1, 2, 3})
        texts = answerMsgBoxes(Sub() myStatisticForm_statisticSelectChange(myStatisticForm, New Statistic(file)))
        Assert.Contains("用时：0秒", texts.Single())
    End Sub
End Class
