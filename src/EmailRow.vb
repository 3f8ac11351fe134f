''' <summary>
''' One table row drawn into its own bitmap, which is as wide as all the columns plus four gaps and
''' rowHeight tall. EmailDataList copies it into place at tag*rowHeight.
''' </summary>
Public Class EmailRow
    Public email As email '邮箱信息
    Public IDrec As RectangleF '序号的位置
    Public addrRec As RectangleF '邮箱地址的位置
    Public urlRec As RectangleF '来源地址的位置
    Public spaceX As Integer
    Public spaceY As Integer
    Public tag As Integer 'tag
    Public BDSB As New SolidBrush(Color.White)
    Public selectBDSB As New SolidBrush(Color.FromArgb(209, 208, 217))
    Public textSB As New SolidBrush(Color.Black)
    Public selectTextSB As New SolidBrush(Color.Black)

    Public draw As Graphics
    Public bmp As Bitmap
    Public Sub New(ByVal tag As Integer, ByVal rowHeight As Integer, _
                   ByVal IDwidth As Integer, ByVal addrWidth As Integer, _
                   ByVal urlWidth As Integer, ByVal spaceX As Integer, _
                   ByVal spaceY As Integer)
        Me.tag = tag
        Me.spaceX = spaceX
        Me.spaceY = spaceY

        ' With the default sizes, the ID text sits at x 7 and is 68 wide, the address at 7+70+5=82
        ' (180 wide), and the source at 82+180+5=267 (480 wide). Text starts at y 2 with height
        ' rowHeight-4, leaving 2 px above and below.
        Dim x, y, w, h As Integer

        x = spaceX
        y = 2
        h = rowHeight - 4
        x = x + 2
        IDrec = New RectangleF(x, y, IDwidth - 2, h)
        x = x + IDwidth + spaceX
        addrRec = New RectangleF(x, y, addrWidth, h)
        x = x + addrWidth + spaceX
        urlRec = New RectangleF(x, y, urlWidth, h)
        ' This equals the picture box width computed in reSize (750 by default), so each row
        ' bitmap spans the full table.
        w = IDwidth + addrWidth + urlWidth + spaceX * 4
        bmp = New Bitmap(w, rowHeight)
        draw = Graphics.FromImage(bmp)
    End Sub
    ''' <summary>
    ''' Nothing blanks the row, and any email is drawn unselected. The highlight is not kept here;
    ''' drawData reapplies it.
    ''' </summary>
    Sub setEmail(ByVal e As email)
        Me.email = e
        If Me.email Is Nothing Then
            draw.FillRectangle(BDSB, 0, 0, bmp.Width, bmp.Height)
        Else
            drawUnSelect()
        End If
    End Sub
    Sub drawUnSelect()
        draw.FillRectangle(BDSB, 0, 0, bmp.Width, bmp.Height)
        If Me.email Is Nothing Then Exit Sub
        ' Str puts a leading space before non-negative numbers, and Trim removes it.
        draw.DrawString(Trim(Str(Me.email.tag)), myFont12, textSB, IDrec)
        draw.DrawString(Me.email.addr, myFont12, textSB, addrRec)
        draw.DrawString(Me.email.url, myFont12, textSB, urlRec)
    End Sub
    ''' <summary>
    ''' Same layout as drawUnSelect, but with the selection background brush.
    ''' </summary>
    Sub drawSelect()
        draw.FillRectangle(selectBDSB, 0, 0, bmp.Width, bmp.Height)
        If Me.email Is Nothing Then Exit Sub
        draw.DrawString(Trim(Str(Me.email.tag)), myFont12, selectTextSB, IDrec)
        draw.DrawString(Me.email.addr, myFont12, selectTextSB, addrRec)
        draw.DrawString(Me.email.url, myFont12, selectTextSB, urlRec)
    End Sub
    ''' <summary>
    ''' Releases the brushes, Graphics and bitmap, so the row can no longer draw. reSize builds new
    ''' rows after calling EmailDataList.Dispose.
    ''' </summary>
    Sub Dispose()
        Me.email = Nothing
        Me.IDrec = Nothing
        Me.addrRec = Nothing
        Me.urlRec = Nothing
        Me.spaceX = Nothing
        Me.spaceY = Nothing
        Me.tag = Nothing
        Me.BDSB.Dispose()
        selectBDSB.Dispose()
        textSB.Dispose()
        selectTextSB.Dispose()
        Me.draw.Dispose()
        Me.bmp.Dispose()
    End Sub
End Class
