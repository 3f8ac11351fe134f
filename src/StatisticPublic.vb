Module StatisticPublic
	Public Sub dayStatisticMI_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		' With no finds yet there is nothing to show.
		If myPro.dataLength = 0 Then
			MsgBox("还没有任何搜索") 
			Exit Sub
		End if
		myStatisticForm.loadPro(myPro)
		' loadPro clears pro when no day files exist, which is the signal checked here.
		If myStatisticForm.pro Is Nothing Then
			MsgBox("没有找到日统计文件")
			Exit Sub
		End If
		myFormMan.showChildForm(myStatisticForm) 
    End Sub

    Public Sub allStatisticMI_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		If myPro.dataLength = 0 Then
			MsgBox("还没有任何搜索") 
			Exit Sub
		End if
        Dim allFiles() As String = myPro.StatisticMan.getFiles
        ' Reading all the files also deletes any that are too short to hold data.
        Dim allStatistic As New Statistic(allFiles)
        Dim userTime As Integer = allStatistic.getUserTime
        ' 3600 seconds means 1200 three-second records, one full hour.
        If userTime < 3600 Then
            Dim timestring As String = IntToTimeString(userTime, False)
            Dim num As Integer = allStatistic.getEmailLength
            ' vbCr splits the message into lines for the time used and the number of addresses
            ' found.
            Dim tempstr As String = "由于全部搜索用时小于1小时，无法进行统计。" & vbCr & "用时：" & timestring & vbCr & "搜索邮箱数：" & Trim(Str(num))
            MsgBox(tempstr)
            Exit Sub
        End If
        myAllStatisticForm.loadStatistic(allStatistic)
		myFormMan.showParentForm(myAllStatisticForm)
    End Sub

	Public Sub myStatisticForm_statisticSelectChange(ByVal sender As StatisticForm, ByVal s As Statistic)		
		Dim userTime As Integer = s.getUserTime
		' The same one-hour rule as the overall view, applied to the chosen day.
		If userTime < 3600 Then
			Dim timestring As String = IntToTimeString(userTime, False)
			Dim num As Integer = s.getEmailLength
			Dim tempstr As String = "由于该日搜索用时小于1小时，无法进行统计。" & vbCr & "用时：" & timestring & vbCr & "搜索邮箱数：" & Trim(Str(num))
			MsgBox(tempstr)
			Exit Sub
		End If
			myDayStatisticForm.loadStatistic(s)
			myFormMan.showParentForm(myDayStatisticForm)
	End Sub


End Module
