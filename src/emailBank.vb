''' <summary>
''' The addresses a project has found, kept in its bank file as groups of a 3-byte length and
''' addr &amp; vbCr &amp; url, as the records of a history file. addEmail appends an address the
''' project does not hold yet. loadData reads the file on a worker thread into dataEmails, numbered
''' by tag from 0 in the order found; a 50 ms timer raises the events on the calling thread, and
''' setStop makes it ask before the load is abandoned. removeDatas releases the loaded addresses.
''' </summary>
Public Class emailBank
    Public Event loadDataChange(ByVal sender As emailBank, ByVal emails() As email)
    Public Event msgChange(ByVal sender As emailBank, ByVal msg As String, ByVal msgClass As Byte) '0 为信息 1为进度 2为错误
    Public Event stopLoadChange(ByVal sender As emailBank)
    Public file As String
    Public dataEmails() As email
    Public setStop As Boolean = False
    Private addrs As New Generic.HashSet(Of String)
    Private loaded As Generic.List(Of email)
    Private cancel As Boolean
    Private progress, lastProgress As Integer
    Private waitLoadDataTimer As New Timer

    Public Sub New(ByVal file As String)
        Me.file = file
        waitLoadDataTimer.Interval = 50
        AddHandler waitLoadDataTimer.Tick, AddressOf waitLoadDataTimer_Tick
        For Each e As email In readEmails()
            addrs.Add(e.addr)
        Next
    End Sub

    ''' <summary>
    ''' False when the address is held already; called from the search's thread.
    ''' </summary>
    Public Function addEmail(ByVal e As email) As Boolean
        SyncLock addrs
            If Not addrs.Add(e.addr) Then Return False
            Dim b() As Byte = Text.Encoding.Default.GetBytes(e.addr & vbCr & e.url)
            Using fs As New IO.FileStream(file, IO.FileMode.Append, IO.FileAccess.Write, IO.FileShare.ReadWrite)
                fs.Write(intToBytes_3B(b.Length), 0, 3)
                fs.Write(b, 0, b.Length)
            End Using
        End SyncLock
        Return True
    End Function

    ''' <summary>
    ''' Reads to the end of the file, to a record cut short, or until the load is cancelled.
    ''' </summary>
    Private Function readEmails() As Generic.List(Of email)
        Dim res As New Generic.List(Of email)
        If Dir(file) = "" Then Return res
        Using fs As New IO.FileStream(file, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            Dim lengthBytes(2) As Byte
            While Not cancel AndAlso fs.Read(lengthBytes, 0, 3) = 3
                Dim b(bytesToInt_3B(lengthBytes) - 1) As Byte
                If fs.Read(b, 0, b.Length) < b.Length Then Exit While
                Dim strs() As String = Text.Encoding.Default.GetString(b).Split(vbCr)
                Dim e As New email(strs(1), strs(0))
                e.tag = res.Count
                res.Add(e)
                progress = fs.Position * 100 \ fs.Length
            End While
        End Using
        Return res
    End Function

    Public Sub loadData()
        setStop = False
        cancel = False
        loaded = Nothing
        progress = 0
        lastProgress = -1
        RaiseEvent msgChange(Me, "正在打开邮箱库...按esc取消", 0)
        Dim t As New Threading.Thread(AddressOf loadData_T)
        t.IsBackground = True
        t.Start()
        waitLoadDataTimer.Start()
    End Sub

    Private Sub loadData_T()
        loaded = readEmails()
    End Sub

    Private Sub waitLoadDataTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        If setStop Then
            setStop = False
            waitLoadDataTimer.Stop()
            If MsgBox("确定取消打开邮箱库？", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                cancel = True
                RaiseEvent msgChange(Me, "打开邮箱库已取消", 2)
                RaiseEvent stopLoadChange(Me)
                Exit Sub
            End If
            waitLoadDataTimer.Start()
        End If
        If progress <> lastProgress Then
            lastProgress = progress
            RaiseEvent msgChange(Me, "进度：" & lastProgress & "%", 1)
        End If
        If loaded Is Nothing Then Exit Sub
        waitLoadDataTimer.Stop()
        dataEmails = loaded.ToArray()
        loaded = Nothing
        RaiseEvent msgChange(Me, "打开邮箱库完成√", 0)
        RaiseEvent loadDataChange(Me, dataEmails)
    End Sub

    ''' <summary>
    ''' Up to length addresses from startIndex: with 45 loaded, 40 and 20 give the last 5.
    ''' </summary>
    Public Function getEmails(ByVal startIndex As Long, ByVal length As Integer) As email()
        Dim n As Long = Math.Max(0, Math.Min(length, dataEmails.Length - startIndex))
        Dim res(n - 1) As email
        If n > 0 Then Array.Copy(dataEmails, startIndex, res, 0, n)
        Return res
    End Function

    Public Sub removeDatas()
        If dataEmails Is Nothing Then Exit Sub
        For Each e As email In dataEmails
            e.Dispose()
        Next
        dataEmails = Nothing
    End Sub
End Class
