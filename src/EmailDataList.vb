''' <summary>
''' Paints a fixed number of rows with two bitmaps. Each EmailRow renders into its own bitmap, which
''' is copied into Bbmp at tag*rowHeight. Bbmp is then copied onto Fbmp, the picture box's Image,
''' and Refresh shows the result.
''' </summary>
Public Class EmailDataList
    Public parent As Control
    Public IDwidth As Integer = 70 '序号一列宽度
    Public addrWidth As Integer = 180 '邮箱地址一列宽度
    Public urlWidth As Integer = 480 '来源地址一列宽度
    Public spaceX As Integer = 5 '列之间的空格
    Public spaceY As Integer = 2 '行之间的空格
    Public rowHeight As Integer = 16 '行高
    ''' <summary>
    ''' Set in reSize as h \ rowHeight; it is also the length of Erows.
    ''' </summary>
    Public rowLength As Integer '行数
    Public picBox As PictureBox '每一行都是画在这个pictureBox上面

    ''' <summary>
    ''' Starts at y -1, so the top border falls outside the bitmap and only the left, right and
    ''' bottom lines (bottom at height-1) are drawn.
    ''' </summary>
    Public lineRec As Rectangle '画边框定位
    Public Fdraw As Graphics '画在pictureBox上面
    Public Fbmp As Bitmap '画在pictureBox上面
    Public Bdraw As Graphics '实际上要画的地方
    Public Bbmp As Bitmap '实际上要画的地方 

    Public Erows() As EmailRow '行

    Public BDSB As New SolidBrush(Color.White) '行填充颜色
    Public linePen As New Pen(Color.FromArgb(105, 101, 126)) '边框颜色

    ''' <summary>
    ''' Set only by a mouse click on a filled row, and cleared by drawData with no index and by
    ''' clearData.
    ''' </summary>
    Public selectRow As EmailRow '选中的行
#Region "事件：selectChange"
    Public Event selectChange(ByVal sender As EmailDataList, ByVal selectRow As EmailRow)
#End Region

    ''' <summary>
    ''' reSize sizes the box, builds the bitmaps and rows, and paints an empty grid before the box
    ''' is added to the parent.
    ''' </summary>
    Public Sub New(ByVal parent As Control, ByVal x As Integer, ByVal y As Integer, ByVal h As Integer)
        Me.parent = parent
        picBox = New PictureBox
        With picBox
            .Left = x
            .Top = y
            AddHandler .MouseDown, AddressOf picBox_MouseDown
        End With

        reSize(h)
        parent.Controls.Add(picBox)
    End Sub
    ''' <summary>
    ''' Each field is set to Nothing before its object is disposed, and parts not yet built are
    ''' skipped. reSize calls this so that a rebuild starts from nothing.
    ''' </summary>
    Public Sub Dispose()
        If Erows IsNot Nothing Then
            Dim E As Integer
            For E = 0 To Erows.Length - 1
                Erows(E).Dispose()
            Next
            Erows = Nothing
        End If
        If Fdraw IsNot Nothing Then
            Dim G As Graphics : G = Fdraw : Fdraw = Nothing : G.Dispose()
            G = Bdraw : Bdraw = Nothing : G.Dispose()

            Dim B As Bitmap : B = Fbmp : Fbmp = Nothing : B.Dispose()
            B = Bbmp : Bbmp = Nothing : B.Dispose()
        End If
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Repaints the rows already loaded without changing their emails, highlighting the row at
    ''' selectIndex. The default -1 also clears selectRow, while any other index leaves selectRow
    ''' for the caller to set.
    ''' </summary>
    Public Sub drawData(Optional selectIndex As Integer = -1)
        If selectIndex = -1 Then
            selectRow = Nothing
        End If
        Bdraw.FillRectangle(BDSB, 0, 0, picBox.Width, picBox.Height)
        If Erows Is Nothing Then
            Bdraw.DrawRectangle(linePen, lineRec)
            Fdraw.DrawImage(Bbmp, 0, 0, Bbmp.Width, Bbmp.Height)
        Else
            Dim E As Integer
            For E = 0 To Erows.Length - 1
                If selectIndex <> E Then
                    Erows(E).drawUnSelect()
                Else
                    Erows(E).drawSelect()
                End If
                ' Row position comes from its tag: row 3 lands at y = 3*16 = 48.
                Bdraw.DrawImage(Erows(E).bmp, 0, Erows(E).tag * rowHeight,
                                Erows(E).bmp.Width, Erows(E).bmp.Height)
            Next
            Bdraw.DrawRectangle(linePen, lineRec)
            Fdraw.DrawImage(Bbmp, 0, 0, picBox.Width, picBox.Height)
            picBox.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Loads a new page. clearData blanks every row, then Emails(E) fills Erows(E), so the array
    ''' must be no longer than rowLength; Nothing entries stay blank.
    ''' </summary>
    Public Sub drawData(ByVal Emails() As email, ByVal selectChange As Boolean)
        clearData(selectChange)
        Bdraw.FillRectangle(BDSB, 0, 0, picBox.Width, picBox.Height)
        If Emails Is Nothing Then
            Bdraw.DrawRectangle(linePen, lineRec)
            Fdraw.DrawImage(Bbmp, 0, 0, Bbmp.Width, Bbmp.Height)
            picBox.Refresh()
        Else
            Dim E As Integer
            For E = 0 To Emails.Length - 1
                If Emails(E) IsNot Nothing Then
                    Erows(E).setEmail(Emails(E))
                    Bdraw.DrawImage(Erows(E).bmp, 0, Erows(E).tag * rowHeight,
                                Erows(E).bmp.Width, Erows(E).bmp.Height)
                End If
            Next
            Bdraw.DrawRectangle(linePen, lineRec)
            Fdraw.DrawImage(Bbmp, 0, 0, picBox.Width, picBox.Height)
            picBox.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' selectChange is raised with Nothing only when asked, and only once rows exist.
    ''' </summary>
    Public Sub clearData(ByVal selectChange As Boolean)
        If selectRow IsNot Nothing Then
            selectRow = Nothing
        End If
        If Erows Is Nothing Then : Exit Sub : End If

        Dim E As Integer
        For E = 0 To Erows.Length - 1
            Erows(E).setEmail(Nothing)
        Next
        If selectChange Then RaiseEvent selectChange(Me, Nothing)
    End Sub
    ''' <summary>
    ''' With the default widths, w = 70+180+480+5*4 = 750. A height of 330 gives 330 \ 16 = 20 rows,
    ''' so the picture box is 320 high and the leftover pixels are dropped.
    ''' </summary>
    Private Sub reSize(ByVal h As Integer) '如果高度突然变化了，这个控件要跟着变化
        Dispose()

        Dim E As Integer
        Dim w As Integer
        w = IDwidth + addrWidth + urlWidth + spaceX * 4
        rowLength = h \ rowHeight
        picBox.Width = w
        picBox.Height = rowLength * rowHeight
        Bbmp = New Bitmap(picBox.Width, picBox.Height)
        Bdraw = Graphics.FromImage(Bbmp)
        Fbmp = New Bitmap(picBox.Width, picBox.Height)
        Fdraw = Graphics.FromImage(Fbmp)
        picBox.Image = Fbmp
        lineRec = New Rectangle(0, -1, picBox.Width - 1, picBox.Height)
        Dim rows(rowLength - 1) As EmailRow
        For E = 0 To rows.Length - 1
            ' Each row's index becomes its tag, which fixes where drawData copies it.
            rows(E) = New EmailRow(E, rowHeight, IDwidth, addrWidth, urlWidth, spaceX, spaceY)
        Next
        Me.Erows = rows
        ' Paints the initial blank grid and clears any selection.
        drawData()
    End Sub
    ''' <summary>
    ''' The row comes from integer division: a click at y=50 gives 50 \ 16 = 3. Clicks on rows with
    ''' no email are ignored.
    ''' </summary>
    Public Sub picBox_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim row As Integer
        row = e.Y \ Me.rowHeight
        If Erows(row).email Is Nothing Then Exit Sub
        drawData(row)
        ' Assigned after drawData(row), because that overload leaves selectRow unchanged for
        ' non-default indexes.
        selectRow = Erows(row)
        RaiseEvent selectChange(Me, selectRow)
    End Sub
End Class
