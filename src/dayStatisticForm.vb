''' <summary>
''' One day's 24 hourly sums on a dayStatisticBox, with the hours above it (UlabBar) and the values
''' of its grid lines beside it (VlabBar); both redraw when the chart does.
''' </summary>
Public Class dayStatisticForm
    Inherits System.Windows.Forms.Form

    Public daySB As dayStatisticBox
    Public Ubar As UlabBar
    Public Vbar As VlabBar

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        daySB = New dayStatisticBox(Me, 70, 40)
        Ubar = New UlabBar(Me, daySB)
        Vbar = New VlabBar(Me, daySB)
    End Sub

    Public Overridable Sub loadStatistic(ByVal s As Statistic)
        daySB.drawPoints(s.get24Points())
        Me.Text = "日搜索统计 - 搜索邮箱数：" & s.getEmailLength()
    End Sub

End Class
