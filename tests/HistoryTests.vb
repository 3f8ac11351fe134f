''' <summary>
''' Tests how a search run's history file is read through viewHistory and the history window. One
''' test lists and opens the run's .his file while another stream still holds it for appending, and
''' passes the selection on to the browse window. The other test copies the file with its last two
''' bytes cut and checks that the complete records before the cut still load.
''' </summary>
Public Class HistoryTests
    Public Sub New()
        TestApp.init()
    End Sub

    <Fact>
    Public Sub aRunIsListedByItsViewNameAndOpensInTheBrowseWindow()
        Dim p As Pro = SearchRun.run()
        ' Held open for writing, as a search that is still running holds its history file.
        Dim running As New IO.FileStream(IO.Directory.GetFiles(p.keyWordDir, "*.his").Single(), IO.FileMode.Append)
        myHistoryForm.loadPro(p)
        Dim name As String = myHistoryForm.historyList.Items(0)
        Assert.StartsWith("【0】 ", name)
        Assert.Contains("年", name)
        Dim chosen As viewHistory = Nothing
        AddHandler myHistoryForm.historySelectChange, Sub(sender, v) chosen = v
        myHistoryForm.historyList.SelectedIndex = 0
        myHistoryForm.openBT_Click(Nothing, Nothing)
        ' openBT_Click raises historySelectChange, which fills chosen; the test then passes chosen
        ' to the main handler itself.
        myHistoryForm_historySelectChange(myHistoryForm, chosen)
        Assert.True(pumpUntil(Function() myBrowerDataForm.viewHistory Is chosen, 10))
        Assert.Equal(expected, lines(chosen.Emails))
        Assert.Equal(Enumerable.Range(0, 15), chosen.Emails.Select(Function(e) e.tag))
        Assert.Contains(name, myBrowerDataForm.Text)
        myBrowerDataForm.Close()
        running.Close()
    End Sub

    <Fact>
    Public Sub aFileWhoseLastRecordIsCutShortLoadsTheRecordsBeforeIt()
        Dim p As Pro = SearchRun.run()
        Dim cut As String = IO.Path.Combine(tempDir(), "cut.his")
        Dim bytes() As Byte = IO.File.ReadAllBytes(IO.Directory.GetFiles(p.keyWordDir, "*.his").Single())
        ' Cutting two bytes leaves the 15th record incomplete, so only the first 14 addresses are
        ' expected.
        IO.File.WriteAllBytes(cut, bytes.Take(bytes.Length - 2).ToArray())
        Dim v As New viewHistory(p, cut)
        v.loadData()
        Assert.True(pumpUntil(Function() v.Emails IsNot Nothing, 10))
        Assert.Equal(expected.Take(14), lines(v.Emails))
        ' getData(0, 5) reads the first five records from a fresh viewHistory without calling
        ' loadData.
        Assert.Equal(expected.Take(5), lines(New viewHistory(p, cut).getData(0, 5)))
    End Sub
End Class
