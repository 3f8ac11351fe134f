''' <summary>
''' Lists the open project's history files, one line each by viewHistory.viewName, oldest first;
''' the open button raises historySelectChange with a new viewHistory of the chosen file.
''' </summary>
Public Class historyForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        AddHandler openBT.Click, AddressOf openBT_Click
        AddHandler cancelBT.Click, AddressOf cancelBT_Click
    End Sub

    Public pro As Pro
    Public files() As String
    Public Event historySelectChange(ByVal sender As historyForm, ByVal v As viewHistory)

    ''' <summary>
    ''' History files are named by the date and time their run started, so the name order is the
    ''' run order. With none, pro and files are set to Nothing, which callers read as no history.
    ''' </summary>
    Public Sub loadPro(ByVal pro As Pro)
        files = IO.Directory.GetFiles(pro.keyWordDir, "*." & pro.historySuff)
        If files.Length = 0 Then
            Me.pro = Nothing
            files = Nothing
            Exit Sub
        End If
        Array.Sort(files)
        Me.pro = pro
        historyList.Items.Clear()
        For Each f As String In files
            historyList.Items.Add(New viewHistory(pro, f).viewName)
        Next
        Me.Text = "搜索历史 - 共" & Trim(Str(files.Length)) & "个"
    End Sub

    Public Sub openBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim index As Integer = historyList.SelectedIndex
        If index = -1 Then
            MsgBox("还没有选择历史项")
            Exit Sub
        End If
        RaiseEvent historySelectChange(Me, New viewHistory(pro, files(index)))
    End Sub

    Public Sub cancelBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

End Class
