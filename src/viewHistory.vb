''' <summary>
''' Loads a saved history file of e-mail records on a worker thread and hands the result to the
''' caller through events. The constructor reads only the header group, taking the start index and
''' date from it. loadData starts the worker together with a 50 ms timer. The worker fills Emails,
''' and the timer notices that Emails is no longer Nothing and raises loadDataChange. Setting
''' setStop makes the worker ask before abandoning the load, and getData then reads Emails page by
''' page.
''' </summary>
Public Class viewHistory
    Public Event msgChange(sender As viewHistory, msg As String, msgClass As Byte) '0 为信息 1为进度 2为错误
    Public Event loadDataChange(sender As viewHistory, Emails() As email)
    Public Event stopLoadChange(sender As viewHistory)
    Public Emails() As email
    Public hisDate As String
    Public file As String
    Public startIndex As Long
    Public viewName As String
    Public tag As Integer
    Public pro As Pro
    ''' <summary>
    ''' The worker polls this flag once per record and clears it before asking, so answering Cancel
    ''' lets loading continue.
    ''' </summary>
    Public setStop As Boolean = False
    Private waitLoadDataTimer As New Timer
    Sub New(pro As Pro, file As String)
        Me.pro = pro
        Me.file = file
        ' Polls for Emails to be set, because loadData_T raises no completion event itself.
        waitLoadDataTimer.Interval = 50
        AddHandler waitLoadDataTimer.Tick, AddressOf waitLoadDataTimer_Tick
        ' Runs in the constructor, so a missing or unreadable file throws from New.
        readHead()
    End Sub
    ''' <summary>
    ''' Disposes every loaded record before dropping the array, so Emails reads as Nothing again.
    ''' </summary>
    Sub Dispose()
        If Not Emails Is Nothing Then
            For i As Long = 0 To Emails.Length - 1
                Emails(i).Dispose()
                Emails(i) = Nothing
            Next
            Emails = Nothing
        End If
        hisDate = Nothing
        file = Nothing
        startIndex = Nothing
        tag = Nothing
    End Sub
    Sub loadData()
        ' Clears any stop request left from an earlier load so the new one is not cancelled at
        ' once.
        setStop = False
        Dim t As New Threading.Thread(AddressOf loadData_T)
        t.Start()
        waitLoadDataTimer.Start()
    End Sub
    Private Sub readHead()
        Dim res() As Byte
        Dim content As String
        Dim strs() As String
        ' The file is a series of groups, each a 3-byte length followed by that many bytes. The
        ' first group is the header, split on "_" into start index and date.
        Dim r As New IO.FileStream(file, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        res = readByteGrp(r)
        r.Close()
        content = System.Text.Encoding.Default.GetString(res)
        strs = content.Split("_")
        startIndex = Val(strs(0))
        hisDate = DateTimeBStrToStr(strs(1))
        ' For example, startIndex 12 gives "【12】 " followed by hisDate.
        viewName = "【" + Trim(Str(startIndex)) + "】 " + hisDate
    End Sub
    Sub loadData_T()
        RaiseEvent msgChange(Me, "正在打开历史数据【" & Trim(Str(startIndex)) & "】...按esc取消", 0)
        Dim r As New IO.FileStream(file, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        Dim fileLength As Long = r.Length
        Dim haveReadAll As Long
        Dim buffer() As Byte
        buffer = readByteGrp(r)
        ' Counts the header and its 3-byte prefix so progress follows the real file position.
        haveReadAll = buffer.Length + 3
        Dim res(100000000) As email
        Dim nowIndex As Integer
        Dim temp As email
        Dim content As String
        Dim strs() As String
        Dim progress As Long
        Dim lastProgress As Long
        While True
            If setStop Then
                setStop = False
                Dim f As MsgBoxResult = MsgBox("确定取消打开历史？", MsgBoxStyle.OkCancel)
                If f = MsgBoxResult.Ok Then
                    r.Close()
                    waitLoadDataTimer.Stop()
                    RaiseEvent msgChange(Me, "打开历史已取消", 2)
                    RaiseEvent stopLoadChange(Me)
                    Exit While
                End If
            End If
            buffer = readByteGrp(r)
            haveReadAll += buffer.Length + 3
            ' An empty group ends the load. With no records, nowIndex is 0 and res1(-1) yields an
            ' empty array.
            If buffer.Length = 0 Then
                r.Close()
                RaiseEvent msgChange(Me, "进度：100%", 1)
                Dim res1(nowIndex - 1) As email
                For i = 0 To res1.Length - 1
                    res1(i) = res(i)
                    ' tag records each entry's position in the final list.
                    res1(i).tag = i
                Next
                Emails = res1
                Exit While
            End If
            content = System.Text.Encoding.Default.GetString(buffer)
            ' Splits each record into two fields on carriage return. The second field is passed to
            ' email first.
            strs = content.Split(vbCr)
            ' A record with fewer than two fields, or a failing email constructor, ends the load
            ' with the records read so far.
            Try
                temp = New email(strs(1), strs(0))
            Catch ex As Exception
                r.Close()
                RaiseEvent msgChange(Me, "进度：100%", 1)
                Dim res1(nowIndex - 1) As email
                For i = 0 To res1.Length - 1
                    res1(i) = res(i)
                    res1(i).tag = i
                Next
                Emails = res1
                Exit While
            End Try
            res(nowIndex) = temp
            nowIndex += 1
            ' Integer percentage, for example 512 of 2048 bytes gives 25. A message goes out only
            ' when the value changes.
            progress = haveReadAll * 100 \ fileLength
            If lastProgress <> progress Then
                lastProgress = progress
                RaiseEvent msgChange(Me, "进度：" & Trim(Str(lastProgress)) & "%", 1)
            End If
        End While
    End Sub
    Sub waitLoadDataTimer_Tick(sender As Object, e As System.EventArgs)
        ' Emails is set only when loading completes. On cancel, the worker stops this timer
        ' itself.
        If Not Emails Is Nothing Then
            RaiseEvent msgChange(Me, "打开历史【" & Trim(Str(startIndex)) & "】完成√", 0)
            RaiseEvent loadDataChange(Me, Emails)
            waitLoadDataTimer.Stop()
        End If
    End Sub
    ''' <summary>
    ''' Copies up to length records starting at the parameter startIndex, which hides the field, and
    ''' stops at the end. For example, with 100 records, startIndex 90 and length 20 it returns 10.
    ''' </summary>
    Function getData(startIndex As Long, length As Integer) As email()
        If Emails Is Nothing Then Me.loadData_T()
        Dim temp As email
        Dim i As Long = startIndex
        Dim res(-1) As email
        For j = 0 To length - 1
            If i > Emails.Length - 1 Then
                Return res
            End If
            temp = Me.Emails(i)
            i += 1
            res = emailAddToEmails(temp, res)
        Next
        Return res
    End Function
    ''' <summary>
    ''' The caller treats an empty array as the end of the data.
    ''' </summary>
    Function readByteGrp(r As IO.FileStream) As Byte()
        Dim emailCountByte(2) As Byte
        Dim emailCount As Integer
        Try
            r.Read(emailCountByte, 0, 3)
        Catch ex As Exception
            Return Nothing
        End Try
        emailCount = bytesToInt_3B(emailCountByte)
        Dim buffer(emailCount - 1) As Byte
        Try
            ' A group cut short by the end of the file ends the data.
            If r.Read(buffer, 0, emailCount) < emailCount Then Return New Byte() {}
        Catch ex As Exception
            Return Nothing
        End Try
        Return buffer
    End Function
End Class
