Public Class VlabBar
    Public daySB As dayStatisticBox
    Private picBox As PictureBox
    Public parent As Control
    Private Fdraw As Graphics
    Private Fbmp As Bitmap
    Private Bdraw As Graphics
    Private Bbmp As Bitmap
    Private width As Integer = 45
    Private topAndBottomSpace As Integer = 18
    Private BDrec As Rectangle
    Private BDSB As New SolidBrush(Color.FromName("Control"))
    Private textSB As New SolidBrush(Color.FromArgb(104, 99, 124))
    ''' <summary>
    ''' The bar sits left of the chart, 45 pixels wide plus an 8-pixel gap. It is 18 pixels taller
    ''' than the chart at both top and bottom, so the top and bottom labels have room.
    ''' </summary>
    Public Sub New(ByVal parent As Control, ByVal dsb As dayStatisticBox)
        daySB = dsb
        AddHandler daySB.reDataChange, AddressOf daySB_reDataChange
        Dim space As Integer = width
        Dim H As Integer = daySB.H + topAndBottomSpace * 2
        Dim Rx As Integer = daySB.picBox.Location.X - space - 8
        Dim Ry As Integer = daySB.picBox.Location.Y - topAndBottomSpace
        picBox = New PictureBox
        With picBox
            .Size = New Size(space, H)
            .Location = New Point(Rx, Ry)
        End With
        BDrec = New Rectangle(0, 0, space, H)
        Bbmp = New Bitmap(space, H)
        Bdraw = Graphics.FromImage(Bbmp)
        Fbmp = New Bitmap(space, H)
        Fdraw = Graphics.FromImage(Fbmp)
        Fdraw.FillRectangle(BDSB, BDrec)
        picBox.Image = Fbmp
        Me.parent = parent
        parent.Controls.Add(picBox)
    End Sub
    ''' <summary>
    ''' Draws one value label per horizontal grid line, with the highest at the top, right-aligned
    ''' in a 45 by 18 box. offset moves all the labels up or down.
    ''' </summary>
    Public Sub drawBar(ByVal offset As Integer)
        Bdraw.FillRectangle(BDSB, BDrec)
        Dim ints() As Integer = daySB.getVlabInts()
        ' getVlabInts lists values from the bottom up, so reversing the array puts the highest
        ' value at index 0, the top of the bar.
        Array.Reverse(ints)
        Dim i As Integer
        ' This equals the chart's oldPL, which drawPoints never sets below 1, so the division
        ' below always has a non-zero divisor.
        Dim gridHL As Integer = ints.Length - 1
        Dim x As Single = 1
        Dim f As New StringFormat(StringFormatFlags.DirectionRightToLeft)
        Dim strY As String
        Dim y, Y1 As Integer
        For i = 0 To ints.Length - 1
            strY = Trim(Str(ints(i)))
            ' Label i sits at the height of grid line i on the chart, plus the 18-pixel top
            ' margin. With oldPL=3 and H=400, 1200 is at 18, 800 at 151, 400 at 284 and 0 at 418,
            ' before offset is added.
            Y1 = i * daySB.H \ gridHL + topAndBottomSpace + offset
            Dim r As New RectangleF(x, Y1, width, topAndBottomSpace)
            Bdraw.DrawString(strY, myFont14, textSB, r, f)
        Next
        f.Dispose()
        Fdraw.DrawImage(Bbmp, BDrec)
        picBox.Refresh()
    End Sub
    Public Sub daySB_reDataChange(ByVal sender As dayStatisticBox)
        drawBar(-9)
    End Sub
End Class
