<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Builds the program's windows once, as Main does, without showing them or starting a message loop,
''' and starts the stand-in of stubs/ on a free port of 127.0.0.1 with webAddr and searchAddr at it.
''' </summary>
Public Module TestApp
    Public server As stubs.StandInServer
    Public standInAddr As String

    Public Sub init()
        If server IsNot Nothing Then Exit Sub
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        server = New stubs.StandInServer(port)
        server.start()
        standInAddr = "http://127.0.0.1:" & port & "/"
        webAddr = standInAddr
        searchAddr = standInAddr
        myMainForm = New mainform()
        Dim handle As IntPtr = myMainForm.Handle
        myFormMan = New formMan(myMainForm)
        myNewProForm = New newProForm
        myAreaEditForm = New areaEditForm
        myEMcomEditForm = New EMcomEditForm
        myBrowerDataForm = New browerDataForm
        myHistoryForm = New historyForm
        myStatisticForm = New StatisticForm
        myDayStatisticForm = New dayStatisticForm
        myAllStatisticForm = New allStatisticForm
        For Each f As Form In New Form() {myNewProForm, myAreaEditForm, myEMcomEditForm, myHistoryForm, myStatisticForm}
            myFormMan.addChildForm(f)
        Next
        For Each f As Form In New Form() {myBrowerDataForm, myDayStatisticForm, myAllStatisticForm}
            myFormMan.addParentForm(f)
        Next
        loadProPublic()
        loadBDuserPublic()
    End Sub

    Public Function tempDir() As String
        Dim d As String = IO.Path.Combine(IO.Path.GetTempPath(), "emailGoTest" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>
    ''' Pumps the thread's messages, so its timers tick, until done is true or seconds pass.
    ''' </summary>
    Public Function pumpUntil(ByVal done As Func(Of Boolean), ByVal seconds As Integer) As Boolean
        Dim endTime As DateTime = Now.AddSeconds(seconds)
        While Not done()
            If Now > endTime Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return True
    End Function

    ''' <summary>
    ''' Runs action and answers each message box it shows with the button of result, from a timer
    ''' that ticks in the box's own loop; returns the texts of the boxes.
    ''' </summary>
    Public Function answerMsgBoxes(ByVal action As Action, Optional ByVal result As DialogResult = DialogResult.OK) As List(Of String)
        Dim texts As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.GetType().Name <> "MessageBoxForm" Then Continue For
                                   texts.Add(String.Join(" ", From fi In f.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                                              Where fi.FieldType Is GetType(String) Select CStr(fi.GetValue(f))))
                                   For Each b As Button In f.Controls.OfType(Of Button)().ToList()
                                       If b.Text = result.ToString() Then b.PerformClick()
                                   Next
                               Next
                           End Sub
        t.Start()
        action()
        t.Stop()
        Return texts
    End Function
End Module
