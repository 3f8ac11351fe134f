''' <summary>
''' A label drawn as a flat button with a border colour; a click on it is raised with this object.
''' </summary>
Public Class LabelBT
    Public label As Label
    Public Event Click(ByVal sender As LabelBT)
    Public Sub New(ByVal parent As Control, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, _
                   ByVal textColor As Color, ByVal bdColor As Color, ByVal text As String, ByVal font As Font)
        label = New Label
        With label
            .Location = New Point(x, y)
            .Size = New Size(w, h)
            .ForeColor = textColor
            .BackColor = bdColor
            .Text = text
            .Font = font
            .TextAlign = ContentAlignment.MiddleCenter
            .Cursor = Cursors.Hand
            AddHandler .Click, AddressOf label_Click
        End With
        parent.Controls.Add(label)
    End Sub
    Private Sub label_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Click(Me)
    End Sub
End Class
