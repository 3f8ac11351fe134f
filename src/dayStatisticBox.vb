Public Class dayStatisticBox

    Public W As Integer = 720
    Public H As Integer = 400
    ''' <summary>
    ''' oldPL holds the scale divisor from the last drawPoints call. getVlabInts reads it to build
    ''' the value labels, so it must change together with the drawn chart.
    ''' </summary>
    Public oldPL As Integer = 1
    Public picBox As PictureBox
    Public gridWL As Integer = 24
    ''' <summary>
    ''' With W=720, gridWL=24 and pointSpace=30, grid columns fall every 720\24 = 30 pixels. That is
    ''' the same spacing as the plotted points, so each point sits on a column line.
    ''' </summary>
    Public pointSpace As Integer = 30
    Public Event reDataChange(ByVal sender As dayStatisticBox)
    Public points(-1) As Integer
    Public maxPointLength As Integer
    Public parent As Control
    Public Fdraw As Graphics
    ''' <summary>
    ''' Fbmp is the image shown in picBox. Drawing goes to Bbmp first and is then copied across
    ''' whole, so the box never shows a half-drawn chart.
    ''' </summary>
    Public Fbmp As Bitmap
    Public Bdraw As Graphics
    Public Bbmp As Bitmap
    Public BDrec As Rectangle
    Public BDSB As New SolidBrush(Color.FromArgb(104, 99, 124))
    Public backLinePen As New Pen(Color.FromArgb(109, 113, 143))
    Public linePen As New Pen(Color.FromArgb(130, 172, 255))
    Public clearPen As New Pen(BDSB.Color)
    Public Sub New(ByVal parent As Control, ByVal x As Integer, ByVal y As Integer)
        picBox = New PictureBox
        With picBox
            .Size = New Size(W, H)
            .Location = New Point(x, y)
        End With
        linePen.Width = 2
        BDrec = New Rectangle(0, 0, W, H)
        Bbmp = New Bitmap(W, H)
        Bdraw = Graphics.FromImage(Bbmp)
        Fbmp = New Bitmap(W, H)
        Fdraw = Graphics.FromImage(Fbmp)
        picBox.Image = Fbmp
        Me.parent = parent
        parent.Controls.Add(picBox)
        maxPointLength = W \ pointSpace
        Fdraw.FillRectangle(BDSB, BDrec)
        drawGrid(Fdraw, gridWL, 1)
        picBox.Refresh()
    End Sub
    ''' <summary>
    ''' Takes one page of gridWL values from a longer series and plots it. With 30 values, page 0
    ''' gives indexes 0 to 23, and page 1 gives indexes 24 to 29, which is six values.
    ''' </summary>
    Public Sub drawPoints(ByVal points() As Integer, ByVal pageIndex As Integer)
        Dim startIndex As Integer = pageIndex * gridWL
        Dim pointLength As Integer = points.Length - startIndex
        If pointLength > gridWL Then
            pointLength = gridWL
        End If
        Dim newPoints(pointLength - 1) As Integer
        Dim tempIndex As Integer = startIndex
        Dim i As Integer
        For i = 0 To newPoints.Length - 1
            newPoints(i) = points(tempIndex)
            tempIndex += 1
        Next
        drawPoints(newPoints)
    End Sub
    Public Sub drawPoints(ByVal points() As Integer)
        Me.points = points
        Dim P As Integer
        Dim i As Integer
        Dim x1, y1, y2 As Integer
        P = 1
        For i = 0 To points.Length - 1
            ' Finds the smallest P for which P*H is at least every value, so the tallest value
            ' fits. Each grid band then stands for H of value; with H=400 and a peak of 950, P
            ' becomes 3.
            While P * H < Me.points(i)
                P += 1
            End While
        Next
        Bdraw.FillRectangle(BDSB, BDrec)
        drawGrid(Bdraw, gridWL, P)
        For i = 0 To points.Length - 2
            ' Point i is drawn at x=(i+1)*pointSpace, so 24 values run from x=30 to x=720. y is
            ' measured up from the bottom, so 950 with P=3 gives 950\3=316 and y=400-316=84.
            x1 = (i + 1) * pointSpace
            y1 = Me.points(i) \ P
            y1 = H - y1
            y2 = Me.points(i + 1) \ P
            y2 = H - y2
            Bdraw.DrawLine(linePen, x1, y1, x1 + pointSpace, y2)
        Next
        ' The scale is stored before the event is raised, so listeners that call getVlabInts see
        ' the new scale.
        oldPL = P
        Fdraw.DrawImage(Bbmp, BDrec)
        picBox.Refresh()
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
                ' Row lines at i*H\HL split the height into HL equal bands: with H=400 and HL=3
                ' they fall at 133 and 266.
                y1 = i * H \ HL
                draw.DrawLine(backLinePen, x1, y1, x2, y1)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns the value at each horizontal grid line, from the bottom up. With oldPL=3 and H=400
    ''' that is 0, 400, 800 and 1200.
    ''' </summary>
    Public Function getVlabInts() As Integer()
        Dim ints(oldPL) As Integer
        Dim i As Integer
        For i = 0 To oldPL
            ints(i) = i * H
        Next
        Return ints
    End Function
End Class
