''' <summary>
''' The main window: the menus, the start/stop button goBT, the message box of three rows
''' (0 information, 1 progress, 2 error) and the live chart of finds per 3 s.
''' </summary>
Public Class mainform
    Inherits System.Windows.Forms.Form

    Public drawMsgBox As drawMsgBox
    Public StatisticBox As StatisticBox

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        drawMsgBox = New drawMsgBox(msgPicBox, 3)
        StatisticBox = New StatisticBox(Me, 270, 10)
    End Sub

End Class
