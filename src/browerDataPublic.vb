Module browerDataPublic

    ''' <summary>
    ''' Menu handler that starts browsing the current search. It refuses when the search has no
    ''' data, clears the message area and shows the loading state. Loading is asynchronous: the
    ''' result arrives through myEmailBank_loadDataChange.
    ''' </summary>
    Public Sub browerDataMI_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If myPro.dataLength = 0 Then MsgBox("还没有任何搜索") : Exit Sub
        myMainForm.drawMsgBox.clearText()
        HistoryPublic.loadingDataChange()
        myEmailBank.loadData()
    End Sub

    ''' <summary>
    ''' Runs when the bank finishes loading. It ends the loading state, fills the browse window from
    ''' myPro, then shows it.
    ''' </summary>
    Public Sub myEmailBank_loadDataChange(ByVal sender As emailGo.emailBank, ByVal emails() As emailGo.email)
        HistoryPublic.stopLoadingChange()
        myBrowerDataForm.loadDatas(myPro)
        myFormMan.showParentForm(myBrowerDataForm)
    End Sub

    ''' <summary>
    ''' Passes the bank's progress messages and their class to the main window's message area.
    ''' </summary>
    Public Sub myEmailBank_msgChange(ByVal sender As emailGo.emailBank, ByVal msg As String, ByVal msgClass As Byte)
        myMainForm.drawMsgBox.drawText(msg, msgClass)
    End Sub

    Public Sub myEmailBank_stopLoadChange(ByVal sender As emailGo.emailBank)
        HistoryPublic.stopLoadingChange()
    End Sub

End Module
