Imports System.Threading
''' <summary>
''' Startup module that builds every window, wires menu, button and form events to its handlers, and
''' keeps all forms and shared settings in public fields. Main creates the main window, registers
''' each other form with formMan as a child or parent form, loads shared data, shows the main
''' window, sets mainLoad and then starts a message loop with no main form. Because of that loop,
''' closing the main window ends the process through the Closed handler. getServerAddr stores the
''' address read from the website in serverAddr.
''' </summary>
Module main
    Public myFormMan As formMan
    Public myMainForm As mainform
    Public myNewProForm As newProForm
    Public myAreaEditForm As areaEditForm
    Public myEMcomEditForm As EMcomEditForm
    Public myBrowerDataForm As browerDataForm
    Public myHistoryForm As historyForm
    Public myStatisticForm As StatisticForm
    Public myDayStatisticForm As dayStatisticForm
    Public myAllStatisticForm As allStatisticForm
    Public mainLoad As Boolean = False
    ''' <summary>
    ''' Both fonts are sized in pixels rather than points, so their size does not scale with screen
    ''' DPI.
    ''' </summary>
    Public myFont12 As New Font("宋体", 12, FontStyle.Regular, GraphicsUnit.Pixel)
    Public myFont14 As New Font("宋体", 14, FontStyle.Regular, GraphicsUnit.Pixel)

    ''' <summary>
    ''' Built when the module is first used, from the executable's path as processed by TrimPath.
    ''' </summary>
    Public myPathMan As New pathMan(TrimPath(Application.ExecutablePath))
    Public readWeb_T As Thread
    Public webAddr As String = "http://www.mailsearch.example/483email/"
    Public serverAddr As String = ""
    Public softName As String = "483邮箱地址搜索"
    Public vol As String = "2013.9.16"

    Public Sub Main()
        Randomize()
        ' The settings EMAILGO_WEBADDR and EMAILGO_SEARCHADDR point the website and the search engine
        ' elsewhere, such as at the stand-in of stubs/.
        If Environ("EMAILGO_WEBADDR") <> "" Then webAddr = Environ("EMAILGO_WEBADDR")
        If Environ("EMAILGO_SEARCHADDR") <> "" Then searchAddr = Environ("EMAILGO_SEARCHADDR")

        myMainForm = New mainform()
        AddHandler myMainForm.Closing, AddressOf myMainForm_Closing
        AddHandler myMainForm.Closed, AddressOf myMainForm_Closed

        AddHandler myMainForm.endMI.Click, AddressOf endMI_Click
        AddHandler myMainForm.newProMI.Click, AddressOf newProMI_Click
        AddHandler myMainForm.openProMI.Click, AddressOf openProMI_Click
        AddHandler myMainForm.closeProMI.Click, AddressOf closeProMI_Click
        AddHandler myMainForm.browerDataMI.Click, AddressOf browerDataMI_Click
        AddHandler myMainForm.HistoryMI.Click, AddressOf HistoryMI_Click
        AddHandler myMainForm.dayStatisticMI.Click, AddressOf dayStatisticMI_Click
        AddHandler myMainForm.allStatisticMI.Click, AddressOf allStatisticMI_Click
        AddHandler myMainForm.goBT.Click, AddressOf goBT_Click
        ' Mid from position 3 drops the first two characters, so "2013.9.16" shows as "V13.9.16".
        myMainForm.Text = softName & " V" & Mid(vol, 3)

        myFormMan = New formMan(myMainForm)

        myNewProForm = New newProForm
        myFormMan.addChildForm(myNewProForm)

        myAreaEditForm = New areaEditForm
        myFormMan.addChildForm(myAreaEditForm)

        myBrowerDataForm = New browerDataForm
        myFormMan.addParentForm(myBrowerDataForm)

        myHistoryForm = New historyForm
        myFormMan.addChildForm(myHistoryForm)
        AddHandler myHistoryForm.historySelectChange, AddressOf myHistoryForm_historySelectChange

        myStatisticForm = New StatisticForm
        myFormMan.addChildForm(myStatisticForm)
        AddHandler myStatisticForm.statisticSelectChange, AddressOf myStatisticForm_statisticSelectChange

        myDayStatisticForm = New dayStatisticForm
        myFormMan.addParentForm(myDayStatisticForm)

        myAllStatisticForm = New allStatisticForm
        myFormMan.addParentForm(myAllStatisticForm)

        myEMcomEditForm = New EMcomEditForm
        myFormMan.addChildForm(myEMcomEditForm)

        ' The shared loads run only after every form exists, and before the main window is shown.
        loadProPublic()
        loadHelpPublic()
        loadBDuserPublic()

        myFormMan.showMainForm()
        mainLoad = True

        readVol()
        ' The loop is started with no form, so closing a window does not stop it on its own.
        Application.Run()
    End Sub

    Public Sub myMainForm_Closed(ByVal sender As Object, ByVal e As EventArgs)
        End
    End Sub

    Public Sub myMainForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim res As MsgBoxResult = MsgBox("你确认关闭" & softName & "？", vbYesNo)
        If res = vbNo Then
            ' Cancelling here keeps the window open, so Closed, and with it End, does not run.
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Public Sub endMI_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Close is used rather than End so the confirmation prompt also applies to the menu
        ' command.
        myMainForm.Close()
    End Sub

    Public Sub getServerAddr()
        Dim saddr As String = ""
        saddr = myTrim(readWeb(webAddr & "js/serverIP.js", ""))
        If saddr <> "" Then
            Try
                saddr = (saddr.Split(""""))(1)
            Catch ex As Exception
                saddr = ""
            End Try
        End If

        serverAddr = saddr
    End Sub


End Module
