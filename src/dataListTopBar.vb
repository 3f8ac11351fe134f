''' <summary>
''' Header strip that sits directly above an EmailDataList's picture box. Its three LabelBT titles
''' are laid out from the list's column widths so that they line up with the drawn columns, and each
''' title click is raised again as an event that carries this bar.
''' </summary>
Public Class dataListTopBar
    Public dataList As EmailDataList
    Public IDBT As LabelBT
    Public addrBT As LabelBT
    Public urlBT As LabelBT
    Public panel As Panel
    ''' <summary>
    ''' Used both as the panel height and as the upward offset from the picture box top, so the
    ''' bar's bottom edge meets the list's top edge.
    ''' </summary>
    Public height As Integer = 22 '高度

    Public textColor As Color = Color.White '文字颜色
    Public BDcolor As Color = Color.FromArgb(105, 101, 126) '边框和填充颜色
    Public BTBDcolor As Color = Color.FromArgb(119, 114, 143)
#Region "事件：addrClick,IDclick,urlClick"
    Public Event addrClick(sender As dataListTopBar)
    Public Event IDclick(sender As dataListTopBar)
    Public Event urlClick(sender As dataListTopBar)
#End Region

    Public Sub New(ByVal dataList As EmailDataList)
        Me.dataList = dataList
        panel = New Panel
        With Me.panel
            .Width = dataList.picBox.Width
            ' The picture box must already be placed, so the EmailDataList is built before this
            ' bar; for example, a box at Top 40 gives a bar from 18 to 40.
            .Top = dataList.picBox.Top - height
            .Left = dataList.picBox.Left
            .Height = height
            .BackColor = BDcolor
        End With

        ' Each title is widened by a few pixels to cover the gaps between columns: the ID title
        ' starts at 5-3=2 with width 76, the address title at 2+70+5+3=80 with width 182, and the
        ' source title at 80+180+5-1=264 with width 484.
        Dim x, y, w, h As Integer
        x = dataList.spaceX - 3
        y = 2
        w = dataList.IDwidth + 6
        h = Me.height - 4
        IDBT = New LabelBT(panel, x, y, w, h, textColor, Me.BTBDcolor, "序号", main.myFont12)
        IDBT.label.Cursor = Cursors.Default
        AddHandler IDBT.Click, AddressOf IDBT_Click
        x = x + dataList.IDwidth + dataList.spaceX + 3
        addrBT = New LabelBT(panel, x, y, dataList.addrWidth + 2, h, textColor, Me.BTBDcolor, "邮箱地址", main.myFont12)
        addrBT.label.Cursor = Cursors.Default
        AddHandler addrBT.Click, AddressOf addrBT_Click
        x = x + dataList.addrWidth + dataList.spaceX - 1
        urlBT = New LabelBT(panel, x, y, dataList.urlWidth + 4, h, textColor, Me.BTBDcolor, "来源地址", main.myFont12)
        urlBT.label.Cursor = Cursors.Default
        AddHandler urlBT.Click, AddressOf urlBT_Click
        ' Added to the list's parent rather than to the picture box, so both sit side by side in
        ' the same container.
        dataList.parent.Controls.Add(panel)
    End Sub
    ''' <summary>
    ''' The LabelBT sender is dropped and Me is raised, so listeners receive the whole bar.
    ''' </summary>
    Public Sub IDBT_Click(ByVal sender As LabelBT)
        RaiseEvent IDclick(Me)
    End Sub
    Public Sub addrBT_Click(ByVal sender As LabelBT)
        RaiseEvent addrClick(Me)
    End Sub
    Public Sub urlBT_Click(ByVal sender As LabelBT)
        RaiseEvent urlClick(Me)
    End Sub
End Class
