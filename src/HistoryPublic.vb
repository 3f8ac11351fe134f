''' <summary>
''' The history item and the loading state shared with the bank's browse: while a history or the
''' bank loads, the main window shows a wait cursor and Esc sets the loading object's setStop.
''' </summary>
Module HistoryPublic
    Public loadingHistory As viewHistory

    Public Sub HistoryMI_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        myHistoryForm.loadPro(myPro)
        If myHistoryForm.pro Is Nothing Then
            MsgBox("没有找到历史记录")
            Exit Sub
        End If
        myFormMan.showChildForm(myHistoryForm)
    End Sub

    Public Sub myHistoryForm_historySelectChange(ByVal sender As historyForm, ByVal v As viewHistory)
        AddHandler v.msgChange, AddressOf thread_msgChange
        AddHandler v.loadDataChange, AddressOf history_loadDataChange
        AddHandler v.stopLoadChange, AddressOf history_stopLoadChange
        myMainForm.drawMsgBox.clearText()
        loadingHistory = v
        loadingDataChange()
        v.loadData()
    End Sub

    ''' <summary>
    ''' viewHistory raises its messages and its cancel on its loading thread.
    ''' </summary>
    Public Sub history_stopLoadChange(ByVal sender As viewHistory)
        myMainForm.BeginInvoke(New MethodInvoker(AddressOf stopLoadingChange))
    End Sub

    Public Sub history_loadDataChange(ByVal sender As viewHistory, ByVal Emails() As email)
        stopLoadingChange()
        myBrowerDataForm.loadDatas(sender)
        myFormMan.showParentForm(myBrowerDataForm)
    End Sub

    Public Sub loadingDataChange()
        myMainForm.Cursor = Cursors.WaitCursor
        AddHandler myMainForm.KeyDown, AddressOf loading_KeyDown
    End Sub

    Public Sub stopLoadingChange()
        myMainForm.Cursor = Cursors.Default
        RemoveHandler myMainForm.KeyDown, AddressOf loading_KeyDown
        loadingHistory = Nothing
    End Sub

    Public Sub loading_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode <> Keys.Escape Then Exit Sub
        If loadingHistory IsNot Nothing Then
            loadingHistory.setStop = True
        Else
            myEmailBank.setStop = True
        End If
    End Sub
End Module
