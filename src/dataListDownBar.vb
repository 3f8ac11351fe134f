Option Strict Off
Option Explicit On 

''' <summary>
''' A row of paging and action buttons inside one panel. Clicks are only re-raised as events, so the
''' owning form does all the work. The bar itself keeps the zero-based page index and its limits.
''' </summary>
Public Class dataListDownBar
    Event sysSearchClick(ByVal sender As dataListDownBar)
    Event browserClick(ByVal sender As dataListDownBar)
    Event pageIndexChange(ByVal sender As dataListDownBar, ByVal index As Integer)
    Event exportTxtClick(ByVal sender As dataListDownBar)
    Event closeClick(ByVal sender As dataListDownBar)
    Event exportSesClick(ByVal sender As dataListDownBar)
    Public panel As Panel
    Public toFrontBT As Button
    Public toBackBT As Button
    Public pageLabel As Label
    Public pageTextBox As TextBox
    Public pageLengthLab As Label
    Public browserUrlBT As Button
    Public sysSearchBT As Button
    Public exportTxtBT As Button
    Public exportSesBT As Button
    Public closeBT As Button

    ''' <summary>
    ''' Lays the controls out left to right, each starting after the previous width plus a gap. left
    ''' and top start at 0, so the positions are 0, 25, 100, 125, 225, 315, 405 and 495. The close
    ''' button is pushed to the right edge at w - 80. The panel is placed at (x, y) and added to
    ''' parent.
    ''' </summary>
    Public Sub New(ByVal parent As Control, ByVal w As Integer, ByVal x As Integer, ByVal y As Integer)
        Dim height As Integer = 22
        Dim left As Integer
        Dim top As Integer
        toFrontBT = New Button
        With toFrontBT
            .Location = New Point(left, top)
            .Text = "<"
            .Width = 20
            .Height = height
            AddHandler Me.toFrontBT.Click, AddressOf toFrontBT_Click
        End With
        left = left + Me.toFrontBT.Width + 5
        pageTextBox = New TextBox
        With pageTextBox
            .Font = myFont14
            .Location = New Point(left, top - 1)
            .TextAlign = HorizontalAlignment.Center
            .Text = "0"
            .Width = 70
            .Height = height - 2
            AddHandler .KeyDown, AddressOf pageTextBox_KeyDown
            AddHandler .Leave, AddressOf pageTextBox_Leave
        End With
        left = left + Me.pageTextBox.Width + 5
        toBackBT = New Button
        With toBackBT
            .Location = New Point(left, top)
            .Text = ">"
            .Width = 20
            .Height = height
            AddHandler Me.toBackBT.Click, AddressOf toBackBT_Click
        End With
        left = left + Me.toBackBT.Width + 5
        pageLabel = New Label
        With pageLabel
            .Font = myFont14
            .Location = New Point(left, top + 2)
            .Text = "0/0"
            .Width = 90
            .Height = height
        End With
        left = left + Me.pageLabel.Width + 10
        browserUrlBT = New Button
        With browserUrlBT
            .Font = myFont12
            .Location = New Point(left, top)
            .Text = "游览来源"
            .Width = 80
            .Height = height
            AddHandler .Click, AddressOf browserUrlBT_Click
        End With
        left = left + Me.browserUrlBT.Width + 10
        sysSearchBT = New Button
        With sysSearchBT
            .Font = myFont12
            .Location = New Point(left, top)
            .Text = "搜索验证"
            .Width = 80
            .Height = height
            AddHandler .Click, AddressOf sysSearchBT_Click
        End With
        left = left + Me.sysSearchBT.Width + 10
        exportTxtBT = New Button
        With exportTxtBT
            .Font = myFont12
            .Location = New Point(left, top)
            .Text = "导出txt"
            .Width = 80
            .Height = height
            AddHandler .Click, AddressOf exportTxtBT_Click
        End With
        left = left + Me.exportTxtBT.Width + 10
        exportSesBT = New Button
        With exportSesBT
            .Font = myFont12
            .Location = New Point(left, top)
            .Text = "导出ses"
            .Width = 80
            .Height = height
            AddHandler .Click, AddressOf exportSesBT_Click
        End With
        closeBT = New Button
        With Me.closeBT
            .Font = myFont12
            .Text = "关闭"
            .Width = 80
            left = w - .Width
            .Location = New Point(left, top)
            .Height = height
            AddHandler .Click, AddressOf closeBT_Click
        End With
        panel = New Panel
        With panel
            .Location = New Point(x, y)
            .Width = w
            .Height = height
        End With
        panel.Controls.AddRange(New Control() {toFrontBT, pageTextBox, toBackBT, pageLabel, browserUrlBT, sysSearchBT, exportTxtBT, exportSesBT, closeBT})
        parent.Controls.Add(Me.panel)
    End Sub
    ''' <summary>
    ''' maxIndex -1 means there are no pages. pageIndex is zero-based, while the text box and label
    ''' show it plus one.
    ''' </summary>
    Public maxIndex As Integer = -1
    Public pageIndex As Integer = -1
    Public minIndex As Integer = 0
    ''' <summary>
    ''' -1 empties the bar. Any other value becomes the last page index, and the bar moves to
    ''' minIndex. Example: Index 2 shows "1" in the box and "1/3" in the label.
    ''' </summary>
    Public Sub setMaxPageIndex(ByVal Index As Integer)
        If Index = -1 Then
            Me.maxIndex = -1
            Me.pageIndex = -1
            minIndex = 0
            Me.pageTextBox.Text = ""
            Me.pageLabel.Text = "0/0"
        Else
            Me.maxIndex = Index
            Me.pageIndex = minIndex
            Me.pageTextBox.Text = Trim(Str(Me.pageIndex + 1))
            Me.pageLabel.Text = "1/" & Trim(Str(Me.maxIndex + 1))
        End If
    End Sub
    ''' <summary>
    ''' Shows index + 1 in the box and as "index+1/maxIndex+1" in the label, for example index 1 of
    ''' max 2 shows "2/3". The event is raised only when raise is True.
    ''' </summary>
    Public Sub rePageIndex(ByVal index As Integer, ByVal raise As Boolean)
        pageIndex = index
        Me.pageTextBox.Text = Trim(Str(index + 1))
        pageLabel.Text = Trim(Str(index + 1)) & "/" & Trim(Str(maxIndex + 1))
        If raise Then RaiseEvent pageIndexChange(Me, index)
    End Sub
    ''' <summary>
    ''' Turns the typed one-based number into a zero-based index and clamps it to the range. Val
    ''' gives 0 for text that is not a number, so that becomes page 0. The event is raised even when
    ''' the page has not changed, which reloads it.
    ''' </summary>
    Public Sub TextBoxEnterChange()
        If Me.maxIndex = -1 Then setMaxPageIndex(-1) : Exit Sub
        Dim n As Integer = Val(Trim(Me.pageTextBox.Text)) - 1
        If n < 0 Then n = 0
        If n > Me.maxIndex Then n = Me.maxIndex
        rePageIndex(n, True)
    End Sub
    ''' <summary>
    ''' Enter commits the typed page. Escape restores the current page number, and moving focus to
    ''' the panel then fires Leave, which commits that restored number.
    ''' </summary>
    Public Sub pageTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                Me.TextBoxEnterChange()
            Case Keys.Escape
                Me.pageTextBox.Text = Trim(Str(Me.pageIndex + 1))
                Me.panel.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Leaving the box also commits, so a typed number takes effect without pressing Enter.
    ''' </summary>
    Public Sub pageTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.TextBoxEnterChange()
    End Sub

    Public Sub browserUrlBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent browserClick(Me)
    End Sub
    Public Sub sysSearchBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent sysSearchClick(Me)
    End Sub
    Public Sub exportTxtBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent exportTxtClick(Me)
    End Sub
    Public Sub exportSesBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent exportSesClick(Me)
    End Sub
    Public Sub closeBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent closeClick(Me)
    End Sub
    ''' <summary>
    ''' Steps back only while above minIndex. With no pages (maxIndex -1) neither arrow does
    ''' anything.
    ''' </summary>
    Public Sub toFrontBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.pageIndex > Me.minIndex Then
            rePageIndex(Me.pageIndex - 1, True)
        End If
    End Sub
    Public Sub toBackBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.pageIndex < Me.maxIndex Then
            rePageIndex(Me.pageIndex + 1, True)
        End If
    End Sub

End Class
