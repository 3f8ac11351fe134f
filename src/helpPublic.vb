Module helpPublic
    ''' <summary>
    ''' The help item opens the product website in the browser.
    ''' </summary>
    Public Sub loadHelpPublic()
        AddHandler myMainForm.helpMI.Click, AddressOf helpMI_Click
    End Sub

    Public Sub helpMI_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Call Process.Start(webAddr)
    End Sub
End Module
