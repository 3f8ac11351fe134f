Public Class UlabBar
    Public daySB As dayStatisticBox
    Private picBox As PictureBox
    Public parent As Control
    Private Fdraw As Graphics
    Private Fbmp As Bitmap
    Private Bdraw As Graphics
    Private Bbmp As Bitmap
    Private height As Integer = 18
    Private BDrec As Rectangle
    Private BDSB As New SolidBrush(Color.FromName("Control"))
    Private textSB As New SolidBrush(Color.FromArgb(104, 99, 124))
    ''' <summary>
    ''' The bar sits above the chart. It is 18 pixels high and 36 pixels wider than the chart,
    ''' starting 18 pixels left of the chart and 22 above its top, so an 18-pixel margin pads each
    ''' side.
    ''' </summary>
    Public Sub New(ByVal parent As Control, ByVal dsb As dayStatisticBox)
        daySB = dsb
        AddHandler daySB.reDataChange, AddressOf daySB_reDataChange
        Dim space As Integer = height
        Dim W As Integer = daySB.W + space * 2
        Dim Rx As Integer = daySB.picBox.Location.X - space
        Dim Ry As Integer = daySB.picBox.Location.Y - space - 4
        picBox = New PictureBox
        With picBox
            .Size = New Size(W, space)
            .Location = New Point(Rx, Ry)
        End With
        BDrec = New Rectangle(0, 0, W, space)
        Bbmp = New Bitmap(W, space)
        Bdraw = Graphics.FromImage(Bbmp)
        Fbmp = New Bitmap(W, space)
        Fdraw = Graphics.FromImage(Fbmp)
        Fdraw.FillRectangle(BDSB, BDrec)
        picBox.Image = Fbmp
        Me.parent = parent
        parent.Controls.Add(picBox)
    End Sub
    ''' <summary>
    ''' Writes the hour labels 0 to gridWL, one per grid column, and offset shifts them all
    ''' sideways. Label i is drawn at x = 18 + offset + i*30, which is x = offset + i*30 in chart
    ''' coordinates, because the bar starts 18 pixels left of the chart.
    ''' </summary>
    Public Sub drawBar(ByVal offset As Integer)
        Bdraw.FillRectangle(BDSB, BDrec)
        Dim gridWL As Integer = daySB.gridWL
        Dim gridW As Integer = daySB.pointSpace
        Dim strX As String
        Dim i, x, y As Integer
        x += height + offset
        y = 1
        For i = 0 To gridWL
            ' Str puts a leading space before non-negative numbers, and Trim removes it so the
            ' length check counts digits only.
            strX = Trim(Str(i))
            If strX.Length = 1 Then
                Bdraw.DrawString(strX, myFont14, textSB, x, y)
            Else
                Bdraw.DrawString(strX, myFont14, textSB, x - 5, y)
            End If

            x += gridW
        Next
        Fdraw.DrawImage(Bbmp, BDrec)
        picBox.Refresh()
    End Sub
    Public Sub daySB_reDataChange(ByVal sender As dayStatisticBox)
        drawBar(-3)
    End Sub

End Class
