''' <summary>
''' The open search project, the region and domain tables, and the handlers of the project menus,
''' the new-project window with its region and domain editors, and the start/stop button goBT.
''' </summary>
Module proPublic
    Public myPro As Pro
    Public myAreaMan As New areaMan
    Public myEMcomMan As New EMcomMan
    Public myEmailBank As emailBank
    ''' <summary>
    ''' The search engine; the setting EMAILGO_SEARCHADDR, read at start, points it elsewhere.
    ''' </summary>
    Public searchAddr As String = "http://www.baidu.com/"

    Public Sub loadProPublic()
        With myNewProForm
            AddHandler .newBT.Click, AddressOf newBT_Click
            AddHandler .cancelBT.Click, AddressOf cancelBT_Click
            AddHandler .areaEditBT.Click, AddressOf areaEditBT_Click
            AddHandler .EMcomEditBT.Click, AddressOf EMcomEditBT_Click
        End With
        myAreaEditForm.addAreas(myAreaMan, 5)
        AddHandler myAreaEditForm.OKchange, AddressOf myAreaEditForm_OKchange
        AddHandler myAreaEditForm.cancelBT.Click, AddressOf cancelBT_Click
        myEMcomEditForm.addEMcoms(myEMcomMan, 3)
        AddHandler myEMcomEditForm.OKchange, AddressOf myEMcomEditForm_OKchange
        AddHandler myEMcomEditForm.cancelBT.Click, AddressOf cancelBT_Click
    End Sub

    ''' <summary>
    ''' The cancel button of each of the three windows closes its own window.
    ''' </summary>
    Public Sub cancelBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        CType(sender, Control).FindForm().Close()
    End Sub

    Public Sub areaEditBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        myAreaEditForm.setAreas(myNewProForm.areaGrpIndexs)
        myFormMan.showChildForm(myAreaEditForm)
    End Sub

    Public Sub EMcomEditBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        myEMcomEditForm.setEMcoms(myNewProForm.EMcomIndexs)
        myFormMan.showChildForm(myEMcomEditForm)
    End Sub

    Public Sub myAreaEditForm_OKchange(ByVal areasIndexs() As Byte)
        myNewProForm.areaGrpIndexs = areasIndexs
        myAreaEditForm.Close()
    End Sub

    Public Sub myEMcomEditForm_OKchange(ByVal EMcomIndexs() As Byte)
        myNewProForm.EMcomIndexs = EMcomIndexs
        myEMcomEditForm.Close()
    End Sub

    Public Sub newProMI_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        myNewProForm.newPro()
        myFormMan.showChildForm(myNewProForm)
    End Sub

    Public Sub newBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim keyWord As String = myTrim(myNewProForm.keyWordTB.Text)
        If keyWord = "" Then MsgBox("请填写关键词") : Exit Sub
        If myNewProForm.areaGrpIndexs.Length = 0 Then MsgBox("请至少选择一个地区") : Exit Sub
        If myNewProForm.EMcomIndexs.Length = 0 Then MsgBox("请至少选择一个邮件服务域") : Exit Sub
        If Dir(myNewProForm.savePath & "\" & keyWord & "\" & keyWord & "." & Pro.proSuff) <> "" Then
            MsgBox("该项目已存在，请打开它。") : Exit Sub
        End If
        closePro()
        Try
            openPro(New Pro(myNewProForm.savePath, keyWord, myNewProForm.areaGrpIndexs, myNewProForm.EMcomIndexs))
        Catch ex As Exception
            MsgBox("新建项目失败：" & ex.Message) : Exit Sub
        End Try
        myNewProForm.Close()
    End Sub

    Public Sub openProMI_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dia As New OpenFileDialog()
        dia.Title = "打开搜索项目"
        dia.Filter = "搜索项目(*." & Pro.proSuff & ")|*." & Pro.proSuff
        If dia.ShowDialog() <> DialogResult.OK Then Exit Sub
        closePro()
        Try
            openPro(New Pro(dia.FileName))
        Catch ex As Exception
            MsgBox("打开项目失败：" & ex.Message)
        End Try
    End Sub

    Public Sub closeProMI_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        closePro()
    End Sub

    ''' <summary>
    ''' Makes p the open project: its bank's events go to browerDataPublic's handlers, its search
    ''' messages to the message box and its statistic to the live chart.
    ''' </summary>
    Public Sub openPro(ByVal p As Pro)
        myPro = p
        myEmailBank = p.emailBank
        AddHandler myEmailBank.loadDataChange, AddressOf myEmailBank_loadDataChange
        AddHandler myEmailBank.msgChange, AddressOf myEmailBank_msgChange
        AddHandler myEmailBank.stopLoadChange, AddressOf myEmailBank_stopLoadChange
        AddHandler p.msgChange, AddressOf thread_msgChange
        AddHandler p.searchStopChange, AddressOf myPro_searchStopChange
        AddHandler p.StatisticMan.SpointsChange, AddressOf StatisticMan_SpointsChange
        setProMenus(True)
        myMainForm.drawMsgBox.clearText()
        myMainForm.drawMsgBox.drawText("项目：" & p.keyWord & "  已有" & p.dataLength & "个邮箱地址", 0)
    End Sub

    ''' <summary>
    ''' Stops a running search, saves and closes the open project.
    ''' </summary>
    Public Sub closePro()
        If myPro Is Nothing Then Exit Sub
        RemoveHandler myPro.searchStopChange, AddressOf myPro_searchStopChange
        myPro.close()
        myMainForm.drawMsgBox.clearText()
        myMainForm.drawMsgBox.drawText("项目已关闭：" & myPro.keyWord, 0)
        myPro = Nothing
        myEmailBank = Nothing
        setProMenus(False)
        searchStopped()
    End Sub

    Public Sub setProMenus(ByVal enabled As Boolean)
        With myMainForm
            .closeProMI.Enabled = enabled
            .browerDataMI.Enabled = enabled
            .HistoryMI.Enabled = enabled
            .dayStatisticMI.Enabled = enabled
            .allStatisticMI.Enabled = enabled
            .goBT.Enabled = enabled
        End With
    End Sub

    ''' <summary>
    ''' Starts the search of myPro and, pressed again, stops it; the button waits for the search's
    ''' thread to end.
    ''' </summary>
    Public Sub goBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If myPro.StopMode = SSstopMode.setStop Then
            myPro.go()
            myMainForm.goBT.Text = "停止搜索"
        Else
            myPro.stopSearch()
            myMainForm.goBT.Enabled = False
        End If
    End Sub

    Public Sub searchStopped()
        myMainForm.goBT.Text = "开始搜索"
        myMainForm.goBT.Enabled = myPro IsNot Nothing
    End Sub

    ''' <summary>
    ''' The search and a loading history raise on their own threads: the window draws on its own.
    ''' </summary>
    Public Sub thread_msgChange(ByVal sender As Object, ByVal msg As String, ByVal msgClass As Byte)
        myMainForm.BeginInvoke(New Action(Of String, Byte)(AddressOf myMainForm.drawMsgBox.drawText), msg, msgClass)
    End Sub

    Public Sub myPro_searchStopChange(ByVal sender As Pro)
        myMainForm.BeginInvoke(New MethodInvoker(AddressOf searchStopped))
    End Sub

    Public Sub StatisticMan_SpointsChange(ByVal sender As StatisticMan, ByVal point As Integer)
        myMainForm.StatisticBox.drawPoint(point)
    End Sub
End Module
