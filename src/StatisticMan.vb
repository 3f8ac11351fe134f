Public Class StatisticMan
	
	Public Function getFiles() As String()
		Dim di As New IO.DirectoryInfo(savePath)
		' Full paths of every record file in savePath, or an empty array when there are none.
		Dim Files() As IO.FileInfo = di.GetFiles ("*."& pro.recordSuff)
		If Files Is Nothing Then Return New String(){}
		If Files.Length = 0 Then Return New String(){}
		Array.Sort(Files, Function(a, b) String.CompareOrdinal(a.Name, b.Name))
		
		Dim strss(Files.Length - 1) As String
		For i As Integer = 0 To Files.Length - 1
			strss(i) = Files(i).FullName
		Next 
		Return strss		
    End Function
    
	Public Function getFileNames() As string()
    Dim di As New IO.DirectoryInfo(savePath)
    Dim files() As IO.FileInfo = di.GetFiles("*" & "." & pro.recordSuff)
    If files Is Nothing Then Return New String(){}
    If files.Length = 0 Then Return New String(){}
    Array.Sort(files, Function(a, b) String.CompareOrdinal(a.Name, b.Name))
    
	Dim tempNames(files.Length - 1) As string
	Dim tempFileName,n1,n2,n3 As String
	For i As Integer = 0 To tempNames.Length - 1
		tempFileName = files(i).Name
			' The first eight characters are read as year, month and day, and a leading zero is
			' dropped: month 05 shows as 5, while 12 stays 12.
			n1=Mid(tempFileName, 1,4)
			n2=Mid(tempFileName, 5,2)
			if n2(0)="0" Then n2 = n2(1)
			n3=Mid(tempFileName, 7,2)
			if n3(0)="0" Then n3 = n3(1)
			tempFileName = n1 & "年" & n2 & "月" & n3 & "日"
			tempNames(i) = tempFileName
	Next
	Return tempNames
    End Function
	
	public Event SpointsChange(ByVal sender As StatisticMan,ByVal point As integer)
	Public savePath As String
	Public workFile As String 
	Public fs As IO.FileStream
	Public timer As Timer
	Public pro As Pro
	''' <summary>
	''' Day of month when the current file was opened; a different day on a tick starts a new file.
	''' </summary>
	public today As integer = 0
	''' <summary>
	''' pro.dataLength at the last tick, so each tick writes only the finds made since then.
	''' </summary>
	public oldDataLength As long
	Public Sub New(ByVal pro As Pro)
		Me.pro = pro
		' Day files live in a Statistic folder under pro.keyWordDir, which is created here if
		' missing.
		savePath = pro.keyWordDir & "\Statistic"
		If Dir(savePath,FileAttribute.Directory) = "" Then MkDir(savePath)
		
		timer = new Timer
		with timer
		' Three seconds per tick, the unit Statistic uses to turn record counts into time.
		.Interval = 3000
		AddHandler .Tick,AddressOf Timer_Tick
		End With 	
	End Sub
	
	
	Public Sub Dispose()
		pro = Nothing
		savePath = Nothing
		oldDataLength = 0
		today = 0
		stopAndClose()
	End Sub
	
	Private Sub makeFs
		today = DateTime.Today.Day
		dim tempstr as string = getDateYMDHUstr(True,true,True,false,false)
		workFile = savePath & "\" & tempstr & "."& pro.recordSuff
		' A new file starts with the getDateBytes header; an existing one is opened at its end so
		' the day's ticks are appended.
		If Dir(workFile,FileAttribute.Normal) = "" Then
			fs = New IO.FileStream(workFile,IO.FileMode.Create)
			dim tempBytes() as Byte = getDateBytes()
			fs.Write(tempBytes,0,tempBytes.Length)
		Else 
			fs = New IO.FileStream(workFile, IO.FileMode.Open)
			fs.Position = fs.Length
		End If
	End Sub
	
	Public Sub go
		' Resets the baseline so the first tick counts only finds made after start.
		oldDataLength = pro.dataLength
		timer.Start
	End Sub
	
	Private Sub stopAndClose()
		If timer.Enabled Then timer.Stop
		If fs Is Nothing Then Exit Sub
		fs.Close()
		fs = Nothing
	End Sub
	
	Private Sub addPoint(ByVal point As Integer)
		Dim tempBytes() As Byte  = intToBytes_2B(point)
		fs.Write(tempBytes, 0, tempBytes.Length)
		fs.Flush()
	End Sub
	
	Private Sub Timer_Tick(ByVal sender As Object,ByVal e As EventArgs)
		Select Case pro.StopMode
			' A user stop closes the file and stops the timer, so go must be called again to
			' resume.
			Case SSstopMode.setStop
				stopAndClose
				Exit Sub
			' Error stops skip the tick without writing or moving the baseline, so finds made
			' meanwhile fall into the next written value.
			Case SSstopMode.downLoadHtmErrStop, SSstopMode.htmStrErrStop, SSstopMode.getMsgErrStop, SSstopMode.msgToEmailErrStop
				Exit Sub
			Case Else
				 Dim n As Integer = DateTime.Today.Day
				 ' Only the day of month is compared; on a change the file is closed so makeFs
				 ' opens one named for today.
				 if today <> n then
				 	If fs Is Nothing = False Then 	
					fs.Close
					fs = Nothing
					End If
				 End If
				 if fs Is Nothing Then makeFs()
				 ' Finds since the last tick, written as one 2-byte value that Statistic reads
				 ' back as Int16.
				 Dim newDataLength As Integer = pro.dataLength - oldDataLength 			 
				 oldDataLength = pro.dataLength
				 Call addPoint(newDataLength)
				 RaiseEvent SpointsChange(Me,newDataLength)
		End Select
	End Sub
End Class
