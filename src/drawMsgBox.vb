Public Class drawMsgBox
    ''' <summary>
    ''' Number of text rows. Each row is rowHeight pixels high, so the rows cover rowLength*18
    ''' pixels from the top of the picture box.
    ''' </summary>
    Private rowLength As Byte
    Private rowHeight As Integer = 18
    Private g As Graphics
    Private b As Bitmap
    Private rec As Rectangle
    Private recs() As Rectangle
    ''' <summary>
    ''' Holds what each row shows, so reTexts can repaint every row after the bitmap has been
    ''' cleared.
    ''' </summary>
    Public texts() As String
    Public picBox As PictureBox
    Private backSB As New SolidBrush(Color.White)
    Private textSB As New SolidBrush(Color.Black)
    Private timerIndex As Integer
    Private drawIndex As Integer
    Public Sub New(ByVal p As PictureBox, ByVal rowLength As Byte)
        picBox = p
        Me.rowLength = rowLength
        rec = New Rectangle(0, 0, p.Width, p.Height)
        Dim i As Byte
        ReDim recs(rowLength - 1)
        For i = 0 To recs.Length - 1
            recs(i) = New Rectangle(0, rowHeight * i, p.Width, rowHeight)
        Next
        b = New Bitmap(p.Width, p.Height)
        g = Graphics.FromImage(b)
        g.FillRectangle(backSB, rec)
        p.Image = b
        ReDim texts(rowLength - 1)

    End Sub
    ''' <summary>
    ''' Counts ticks and goes back to 1 on the tick after the count has passed 60000.
    ''' </summary>
    Public Sub drawTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        If timerIndex > 60000 Then
            timerIndex = 0
        End If
        timerIndex += 1
    End Sub
    ''' <summary>
    ''' rowIndex must be below rowLength. Only that row's band is cleared, so the other rows keep
    ''' their text; the text is drawn 2 pixels in from the left and top of the row.
    ''' </summary>
    Public Sub drawText(ByVal text As String, ByVal rowIndex As Byte)
        texts(rowIndex) = text
        g.FillRectangle(backSB, recs(rowIndex))
        g.DrawString(text, myFont12, textSB, 2, rowHeight * rowIndex + 2)
        picBox.Refresh()
    End Sub
    ''' <summary>
    ''' Wipes the whole bitmap and every stored row, so a later reTexts draws nothing until drawText
    ''' is called again.
    ''' </summary>
    Public Sub clearText()
        g.FillRectangle(backSB, rec)
        Dim i As Integer
        For i = 0 To texts.Length - 1
            texts(i) = ""
        Next
        picBox.Refresh()
    End Sub
    Public Sub reTexts()
        g.FillRectangle(backSB, rec)
        Dim i As Byte
        For i = 0 To texts.Length - 1
            ' Skips rows that were never set or were emptied by clearText.
            If texts(i) <> Nothing And texts(i) <> "" Then
                g.DrawString(texts(i), myFont12, textSB, 2, rowHeight * i + 2)
            End If
        Next
        picBox.Refresh()
    End Sub
End Class
