Public Class StatisticBox
    ''' <summary>
    ''' This is a 240 by 40 live chart where each value takes two pixels, so the window holds W\2 =
    ''' 120 values.
    ''' </summary>
    Public W As Integer = 240
    Public H As Integer = 40
    Public oldPL As Integer = 1
    Private picBox As PictureBox
    Public gridWL As Integer = 12
    Public Event reDataChange(ByVal sender As StatisticBox)
    ''' <summary>
    ''' Holds the oldest value first. drawPoint drops points(0) and appends the new value, so the
    ''' length stays fixed at 120.
    ''' </summary>
    Public points() As Integer
    Public parent As Control
    Private Fdraw As Graphics
    Private Fbmp As Bitmap
    Private Bdraw As Graphics
    Private Bbmp As Bitmap
    Private BDrec As Rectangle
    Private BDSB As New SolidBrush(Color.FromArgb(104, 99, 124))
    Private backLinePen As New Pen(Color.FromArgb(109, 113, 143))
    Private linePen As New Pen(Color.FromArgb(130, 172, 255))
    Private clearPen As New Pen(BDSB.Color)
    Public Sub New(ByVal parent As Control, ByVal x As Integer, ByVal y As Integer)
        picBox = New PictureBox
        With picBox
            .Size = New Size(W, H)
            .Location = New Point(x, y)
        End With
        BDrec = New Rectangle(0, 0, W, H)
        Bbmp = New Bitmap(W, H)
        Bdraw = Graphics.FromImage(Bbmp)
        Fbmp = New Bitmap(W, H)
        Fdraw = Graphics.FromImage(Fbmp)
        picBox.Image = Fbmp
        Me.parent = parent
        parent.Controls.Add(picBox)
        ' The array starts as 120 zeros, so the line begins flat along the bottom edge.
        ReDim points(W \ 2 - 1)
        Fdraw.FillRectangle(BDSB, BDrec)
        drawGrid(Fdraw, gridWL, 1)
        picBox.Refresh()
    End Sub
    ''' <summary>
    ''' The scale is worked out over the stored values and the incoming one together, so the new
    ''' value never goes off the top. With H=40 and a peak of 90, P is 3, and 90 is drawn at
    ''' y=40-30=10.
    ''' </summary>
    Public Sub drawPoint(ByVal point As Integer)
        Dim P As Integer = 1
        Dim i, startLoc, y1, y2 As Integer
        For i = 0 To points.Length - 1
            While P * H < points(i)
                P += 1
            End While
        Next
        While P * H < point
            P += 1
        End While
        Bdraw.FillRectangle(BDSB, BDrec)
        drawGrid(Bdraw, gridWL, P)
        For i = 0 To points.Length - 2
            ' Segment i runs two pixels, from i*2-1 to i*2+1, and joins value i to value i+1 of
            ' the stored window.
            startLoc = i * 2 - 1
            y1 = points(i) \ P
            y1 = H - y1
            y2 = points(i + 1) \ P
            y2 = H - y2
            Bdraw.DrawLine(linePen, startLoc, y1, startLoc + 2, y2)
        Next
        ' After the loop, startLoc is the start of the last stored segment. Stepping 2 further
        ' places the segment from the newest stored value to the incoming point at the right edge.
        startLoc += 2
        y1 = points(points.Length - 1) \ P
        y1 = H - y1
        y2 = point \ P
        y2 = H - y2
        Bdraw.DrawLine(linePen, startLoc, y1, startLoc + 2, y2)
        ' The window is shifted only after drawing, so on the next call the incoming point is
        ' drawn as part of points.
        Dim newPoints(points.Length - 1) As Integer
        For i = 0 To newPoints.Length - 2
            newPoints(i) = points(i + 1)
        Next
        newPoints(newPoints.Length - 1) = point
        points = newPoints
        Fdraw.DrawImage(Bbmp, BDrec)
        picBox.Refresh()
        ' Raised after the image is refreshed, passing this box so listeners can read the new
        ' points.
        RaiseEvent reDataChange(Me)
    End Sub
    Public Sub drawGrid(ByVal draw As Graphics, ByVal WL As Integer, ByVal HL As Integer)
        Dim l As Integer = W \ WL
        Dim i, x1, x2, y1, y2 As Integer
        If WL > 1 Then
            y1 = 0
            y2 = H
            For i = 1 To WL - 1
                x1 = i * l
                draw.DrawLine(backLinePen, x1, y1, x1, y2)
            Next
        End If
        If HL > 1 Then
            x1 = 0
            x2 = W
            For i = 1 To HL - 1
                y1 = i * H \ HL
                draw.DrawLine(backLinePen, x1, y1, x2, y1)
            Next
        End If
    End Sub
End Class
