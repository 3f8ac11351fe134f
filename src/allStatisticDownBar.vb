''' <summary>
''' Pager placed under a dayStatisticBox, made of a back button, a page number box, a forward button
''' and a "current/total" label. Indexes are zero-based inside the class and shown one-based, and
''' pageIndexChange fires when the user moves to a page.
''' </summary>
Public Class allStatisticDownBar
    Public panel As Panel '放置控件的地方 一开始只有表格控件

    Public parent As Form '父窗口
    Public daySB As dayStatisticBox

    Public toFrontBT, toBackBT As Button
    Public pageLabel As Label
    Public pageTextBox As TextBox
    Public pageLengthLab As Label

    ''' <summary>
    ''' -1 means there are no pages; setMaxPageIndex(-1) restores this empty state.
    ''' </summary>
    Public maxIndex As Integer = -1 '最后一页的索引值0-----maxindex
    Public pageIndex As Integer = -1 '当前页码的索引
    Public minIndex As Integer = 0 '第一页的索引

#Region "事件：pageIndexChange"
    Public Event pageIndexChange(ByVal sender As allStatisticDownBar, ByVal index As Integer)
#End Region

    Public Sub New(ByVal parent As Form, ByVal dsb As dayStatisticBox)
        Me.parent = parent
        daySB = dsb
        Dim h, x, y, W As Integer

        h = 22
        x = daySB.picBox.Left
        ' Placed 8 px below the box, using its top plus daySB.H.
        y = daySB.picBox.Top + daySB.H + 8
        W = 200
        panel = New Panel
        With panel
            .Location = New Point(x, y)
            .Size = New Size(W, h)
        End With

        x = 0
        y = 0

        toFrontBT = New Button
        With toFrontBT
            .Location = New Point(x, y)
            .Text = "<"
            .Width = 20
            .Height = h
            AddHandler .Click, AddressOf toFrontBT_Click
        End With

        ' Inside the 200 px panel the controls occupy 0-20, 25-75, 80-100 and 105-175.
        x = x + toFrontBT.Width + 5
        pageTextBox = New TextBox
        With pageTextBox
            .Font = myFont14
            .Location = New Point(x, y + 1)
            .TextAlign = HorizontalAlignment.Center
            .Text = "0"
            .Width = 50
            .Height = h - 2
            AddHandler .KeyDown, AddressOf pageTextBox_KeyDown
            AddHandler .Leave, AddressOf pageTextBox_Leave
        End With

        x = x + pageTextBox.Width + 5
        toBackBT = New Button
        With toBackBT
            .Location = New Point(x, y)
            .Text = ">"
            .Width = 20
            .Height = h
            AddHandler .Click, AddressOf toBackBT_Click
        End With

        x = x + toBackBT.Width + 5
        pageLabel = New Label
        With pageLabel
            .Font = myFont14
            .Location = New Point(x, y + 4)
            .Text = "0/0"
            .Width = 70
            .Height = h - 4
        End With

        panel.Controls.AddRange(New Control() {toFrontBT, pageTextBox, toBackBT, pageLabel})
        parent.Controls.Add(panel)
    End Sub
    ''' <summary>
    ''' Jumps back to the first page without raising an event; for example, Index 4 shows "1" and
    ''' "1/5".
    ''' </summary>
    Public Sub setMaxPageIndex(ByVal Index As Integer)
        If Index = -1 Then
            maxIndex = -1
            pageIndex = -1
            minIndex = 0
            pageTextBox.Text = ""
            pageLabel.Text = "0/0"
        Else
            maxIndex = Index
            pageIndex = minIndex
            pageTextBox.Text = Trim(Str(pageIndex + 1))
            pageLabel.Text = "1/" & Trim(Str(maxIndex + 1))
        End If
    End Sub
    ''' <summary>
    ''' Updates the index and both displays; passing raise False syncs the display without notifying
    ''' listeners.
    ''' </summary>
    Public Sub rePageIndex(ByVal index As Integer, ByVal raise As Boolean)
        pageIndex = index
        pageTextBox.Text = Trim(Str(index + 1))
        pageLabel.Text = Trim(Str(index + 1)) & "/" & Trim(Str(maxIndex + 1))
        If raise Then RaiseEvent pageIndexChange(Me, index)
    End Sub
    ''' <summary>
    ''' Val reads the leading number, and any non-numeric text gives 0. Typing "12" with maxIndex 4
    ''' gives 11, which is clamped to 4 and shown as "5/5". With maxIndex -1 the second clamp leaves
    ''' -1. The event fires even when the page is unchanged.
    ''' </summary>
    Public Sub TextBoxEnterChange()
        Dim p As Integer
        p = Val(Trim(pageTextBox.Text)) - 1
        If p < 0 Then p = 0
        If p > maxIndex Then p = maxIndex
        rePageIndex(p, True)
    End Sub
    Public Sub pageTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter : TextBoxEnterChange()
            ' Escape puts back the current page number, dropping the typed text.
            Case Keys.Escape
                pageTextBox.Text = Trim(Str(pageIndex + 1))
                panel.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Leaving the box commits the typed value exactly as Enter does.
    ''' </summary>
    Public Sub pageTextBox_Leave(ByVal sender As Object, ByVal e As EventArgs)
        TextBoxEnterChange()
    End Sub
    ''' <summary>
    ''' Both buttons stay within minIndex..maxIndex; in the empty state (pageIndex -1) neither one
    ''' moves.
    ''' </summary>
    Public Sub toFrontBT_Click(ByVal sender As Object, ByVal e As EventArgs)
        If pageIndex > minIndex Then
            rePageIndex(pageIndex - 1, True)
        End If

    End Sub
    Public Sub toBackBT_Click(ByVal sender As Object, ByVal e As EventArgs)
        If pageIndex < maxIndex Then
            rePageIndex(pageIndex + 1, True)
        End If
    End Sub
End Class
