Option Strict Off
Option Explicit On 

Public Class browerDataForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' addToNew has to run after InitializeComponent and before any loadDatas call, because it
    ''' creates EmailDataList and DownBar, which every other method here uses without checking for
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        addToNew()
    End Sub

    ''' <summary>
    ''' The list, the top bar and the bottom bar are built once in addToNew and reused for every
    ''' load; only the data source below them changes.
    ''' </summary>
    Public ListTopBar As emailGo.dataListTopBar
    Public EmailDataList As emailGo.EmailDataList
    Public DownBar As emailGo.dataListDownBar
    ''' <summary>
    ''' pro and viewHistory are the two data sources: after a load exactly one is set, and
    ''' clearDatas sets both to Nothing. Handlers test pro first and fall back to viewHistory.
    ''' </summary>
    Public pro As Pro
    Public viewHistory As viewHistory
    ''' <summary>
    ''' Shows the first page of a search's email bank and sets the page count. The page length is
    ''' the number of rows EmailDataList holds. Example: 45 addresses and 20 rows give 45 \ 20 = 2,
    ''' plus 1 for the remainder of 5, so 3 pages and a maximum index of 2.
    ''' </summary>
    Public Sub loadDatas(ByVal p As Pro)
        clearDatas()
        pro = p
        Dim iPageLength As Integer = Me.EmailDataList.Erows.Length
        Dim emails() As email = p.emailBank.getEmails(0, iPageLength)
        Me.EmailDataList.drawData(emails, False)
        Dim lEmailLength As Long = p.emailBank.dataEmails.Length
        Me.Text = "游览邮箱库 - " & "共" & Trim(Str(lEmailLength)) & "个邮箱地址"
        Dim iPageMaxIndex As Integer = lEmailLength \ iPageLength
        If lEmailLength Mod iPageLength > 0 Then iPageMaxIndex = iPageMaxIndex + 1
        ' With no addresses the page count is 0, so -1 is passed and the bar returns to its empty
        ' "0/0" state.
        DownBar.setMaxPageIndex(iPageMaxIndex - 1)
    End Sub
    ''' <summary>
    ''' Same paging as the other overload, but the rows come from viewHistory.getData, and the title
    ''' also shows the view name.
    ''' </summary>
    Public Sub loadDatas(ByVal v As viewHistory)
        clearDatas()
        Me.viewHistory = v
        Dim iPageLength As Integer = Me.EmailDataList.Erows.Length
        Dim emails() As email = viewHistory.getData(0, iPageLength)
        Me.EmailDataList.drawData(emails, False)
        Dim lEmailLength As Long = viewHistory.Emails.Length
        Me.Text = "游览历史数据 - " & viewHistory.viewName & " - " & "共" & Trim(Str(viewHistory.Emails.Length)) & "个邮箱地址"
        Dim iPageMaxIndex As Integer = lEmailLength \ iPageLength
        If lEmailLength Mod iPageLength > 0 Then iPageMaxIndex = iPageMaxIndex + 1
        DownBar.setMaxPageIndex(iPageMaxIndex - 1)
    End Sub

    ''' <summary>
    ''' Lays out the list and the bottom bar. The bar panel is placed at x = top + 5 = 10 and y =
    ''' left + width + 5 = 411, just below the list. It is made 10 pixels narrower than the list
    ''' picture, and the form is made 15 pixels wider than it. Bar and list events are then routed
    ''' to this form's handlers.
    ''' </summary>
    Private Sub addToNew()
        Dim top As Integer = 5
        Dim left As Integer = 26
        Dim width As Integer = 380
        EmailDataList = New EmailDataList(Me, top, left, width)
        ListTopBar = New dataListTopBar(EmailDataList)
        DownBar = New dataListDownBar(Me, Me.EmailDataList.picBox.Width - 10, top + 5, left + width + 5)
        Me.Width = Me.EmailDataList.picBox.Width + 15
        AddHandler Me.EmailDataList.selectChange, AddressOf DataList_selectChange
        AddHandler Me.DownBar.browserClick, AddressOf DownBar_browserClick
        AddHandler Me.DownBar.sysSearchClick, AddressOf DownBar_sysSearchClick
        AddHandler Me.DownBar.exportTxtClick, AddressOf DownBar_exportTxtClick
        AddHandler Me.DownBar.exportSesClick, AddressOf DownBar_exportSesClick
        AddHandler Me.DownBar.closeClick, AddressOf DownBar_closeClick
        AddHandler Me.DownBar.pageIndexChange, AddressOf DownBar_pageIndexChange
    End Sub
    ''' <summary>
    ''' Opens the selected address's source page in the default browser. Nothing happens unless the
    ''' stored url parses as an absolute http or https URI.
    ''' </summary>
    Public Sub DownBar_browserClick(ByVal sender As dataListDownBar)
        If EmailDataList.selectRow Is Nothing Then MsgBox("请先选择一个邮箱地址") : Exit Sub
        Dim selectEmail As email = EmailDataList.selectRow.email
        Dim sourceUri As Uri = Nothing
        If Not Uri.TryCreate(selectEmail.url, UriKind.Absolute, sourceUri) Then Exit Sub
        If sourceUri.Scheme <> Uri.UriSchemeHttp AndAlso sourceUri.Scheme <> Uri.UriSchemeHttps Then Exit Sub
        System.Diagnostics.Process.Start(sourceUri.AbsoluteUri)
    End Sub
    Public Sub DownBar_sysSearchClick(ByVal sender As emailGo.dataListDownBar)
        If EmailDataList.selectRow Is Nothing Then MsgBox("请先选择一个邮箱地址") : Exit Sub
        Dim selectEmail As email = EmailDataList.selectRow.email
        Dim keyWord As String
        If Me.pro IsNot Nothing Then
            keyWord = pro.keyWord
        Else
            keyWord = viewHistory.pro.keyWord
        End If
        keyWord = """" & keyWord & """" & " """ & selectEmail.addr & """"
        Dim url As String = searchAddr & "s?wd=" & strToURL(keyWord, "utf-8") & "&pn=0&ie=utf-8&usm=1"
        System.Diagnostics.Process.Start(url)
    End Sub
    ''' <summary>
    ''' Exports every address of the current source, not just the visible page, to a .ses file. The
    ''' user must be signed in. The dialog starts in an exportEmail folder beside the program, which
    ''' is created if it is missing.
    ''' </summary>
    Public Sub DownBar_exportSesClick(ByVal sender As dataListDownBar)
        If userPublic.myUserLogin Is Nothing Then MsgBox("请先登陆483邮用户。") : Exit Sub
        If userPublic.myUserLogin.logined = False Then MsgBox("请先登陆483邮用户。") : Exit Sub
        Dim t As String = "ses"
        Dim savePath As String = myPathMan.getExePath & "\exportEmail"
        If Dir(savePath, FileAttribute.Directory) = "" Then MkDir(savePath)
        Dim saveName As String
        If Me.pro IsNot Nothing Then
            saveName = pro.keyWord & "." & t
        Else
            ' A history view is named by the range of indexes it covers. Example: startIndex 100
            ' with 50 addresses gives "100~149.ses".
            saveName = Trim(Str(viewHistory.startIndex)) & "~" & Trim(Str(viewHistory.startIndex + viewHistory.Emails.Length - 1)) & "." & t
        End If
        Dim saveFileDig As New SaveFileDialog()
        With saveFileDig
            .InitialDirectory = savePath
            .Filter = "483邮址文件(*." & t & ")|*." & t
            .Title = "导出邮箱地址组"
            .FileName = saveName
            If (.ShowDialog() = DialogResult.Cancel) Then Return
        End With
        Dim strFilePath As String = saveFileDig.FileName
        If strFilePath = Nothing Then Exit Sub
        If strFilePath = "" Then Exit Sub
        ' Mid is 1-based, so starting at Length - 3 takes the last four characters. For "a.ses"
        ' that is ".ses"; any other ending gets the extension appended.
        If Mid(strFilePath, strFilePath.Length - 3) <> "." & t Then
            strFilePath = strFilePath & "." & t
        End If
        Dim emails() As email
        If Me.pro IsNot Nothing Then
            emails = Me.pro.emailBank.dataEmails
        Else
            emails = Me.viewHistory.Emails
        End If
        ' The list is passed through getEmailByAspUrl first. If that returns Nothing, the export
        ' stops without writing or showing a message.
        emails = getEmailByAspUrl(emails)
        If emails Is Nothing = True Then Exit Sub
        ' Any write failure is reduced to one generic message, and the success message is then
        ' skipped.
        Try
            writeSesFile(emails, strFilePath)
        Catch ex As Exception
            MsgBox("写文件错误！未知原因")
            Return
        End Try
        MsgBox("导出邮箱地址组文本文件完成。")
    End Sub
    ''' <summary>
    ''' Follows the same steps as the .ses export (sign-in check, default folder and name, extension
    ''' fix, filtering), but with a txt filter and writeTxtFile as the writer.
    ''' </summary>
    Public Sub DownBar_exportTxtClick(ByVal sender As dataListDownBar)
        If userPublic.myUserLogin Is Nothing Then MsgBox("请先登陆483邮用户。") : Exit Sub
        If userPublic.myUserLogin.logined = False Then MsgBox("请先登陆483邮用户。") : Exit Sub
        Dim t As String = "txt"
        Dim savePath As String = myPathMan.getExePath & "\exportEmail"
        If Dir(savePath, FileAttribute.Directory) = "" Then MkDir(savePath)
        Dim saveName As String
        If Me.pro IsNot Nothing Then
            saveName = pro.keyWord & "." & t
        Else
            saveName = Trim(Str(viewHistory.startIndex)) & "~" & Trim(Str(viewHistory.startIndex + viewHistory.Emails.Length - 1)) & "." & t
        End If
        Dim saveFileDig As New SaveFileDialog()
        With saveFileDig
            .InitialDirectory = savePath
            .Filter = "文本文件(*." & t & ")|*." & t
            .Title = "导出邮箱地址组"
            .FileName = saveName
            If (.ShowDialog() = DialogResult.Cancel) Then Return
        End With
        Dim strFilePath As String = saveFileDig.FileName
        If strFilePath = Nothing Then Exit Sub
        If strFilePath = "" Then Exit Sub
        If Mid(strFilePath, strFilePath.Length - 3) <> "." & t Then
            strFilePath = strFilePath & "." & t
        End If
        Dim emails() As email
        If Me.pro IsNot Nothing Then
            emails = Me.pro.emailBank.dataEmails
        Else
            emails = Me.viewHistory.Emails
        End If
        emails = getEmailByAspUrl(emails)
        If emails Is Nothing = True Then Exit Sub
        Try
            writeTxtFile(emails, strFilePath)
        Catch ex As Exception
            MsgBox("写文件错误！未知原因")
            Return
        End Try
        MsgBox("导出邮箱地址组文本文件完成。")
    End Sub
    Public Sub DownBar_closeClick(ByVal sender As emailGo.dataListDownBar)
        Close()
    End Sub
    ''' <summary>
    ''' A page change made on the bar arrives here and loads the rows for the new page.
    ''' </summary>
    Public Sub DownBar_pageIndexChange(ByVal sender As dataListDownBar, ByVal index As Integer)
        setPageIndex(index)
    End Sub
    Public Sub DataList_selectChange(ByVal sender As emailGo.EmailDataList, ByVal selectRow As emailGo.EmailRow)
    End Sub
    ''' <summary>
    ''' Clamps the request to 0..maxIndex and updates the bar with raise = False. Raising here would
    ''' send pageIndexChange back to this method again. Rows are read from offset pageIndex × page
    ''' length; for example, page 2 with 20 rows starts at 40.
    ''' </summary>
    Public Sub setPageIndex(ByVal pageIndex As Integer)
        Dim newPageIndex As Integer = pageIndex
        If pageIndex > DownBar.maxIndex Then newPageIndex = DownBar.maxIndex
        If pageIndex < 0 Then newPageIndex = 0
        DownBar.rePageIndex(newPageIndex, False)
        Dim iPageLength As Integer = EmailDataList.Erows.Length
        Dim myEmails() As email
        If pro IsNot Nothing Then
            myEmails = pro.emailBank.getEmails(newPageIndex * iPageLength, iPageLength)
        Else
            myEmails = viewHistory.getData(newPageIndex * iPageLength, iPageLength)
        End If
        EmailDataList.drawData(myEmails, False)
    End Sub
    ''' <summary>
    ''' Resets the bar to its empty state and redraws the list with 0. It also drops both sources,
    ''' so a later load of either kind never mixes in the previous one.
    ''' </summary>
    Public Sub clearDatas()
        DownBar.setMaxPageIndex(-1)
        EmailDataList.drawData(0)
        pro = Nothing
        viewHistory = Nothing
    End Sub

    ''' <summary>
    ''' Releases the loaded data when the window closes. The search's email bank is emptied with
    ''' removeDatas, and a history view is disposed.
    ''' </summary>
    Private Sub browerDataForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If pro IsNot Nothing Then
            pro.emailBank.removeDatas()
            pro = Nothing
        End If
        If viewHistory IsNot Nothing Then
            viewHistory.Dispose()
            viewHistory = Nothing
        End If
    End Sub
End Class
