''' <summary>
''' Every hour of every day file, 24 to a page on the day chart, paged by allStatisticDownBar.
''' </summary>
Public Class allStatisticForm
    Inherits dayStatisticForm

    Public DownBar As allStatisticDownBar
    Public points() As Integer

    Public Sub New()
        MyBase.New()

        DownBar = New allStatisticDownBar(Me, daySB)
        AddHandler DownBar.pageIndexChange, AddressOf DownBar_pageIndexChange
    End Sub

    ''' <summary>
    ''' 30 hours give two pages, the second of 6 hours.
    ''' </summary>
    Public Overrides Sub loadStatistic(ByVal s As Statistic)
        points = s.get24Points()
        DownBar.setMaxPageIndex((points.Length - 1) \ daySB.gridWL)
        daySB.drawPoints(points, 0)
        Me.Text = "全部搜索统计 - 共" & points.Length & "小时 - 搜索邮箱数：" & s.getEmailLength()
    End Sub

    Public Sub DownBar_pageIndexChange(ByVal sender As allStatisticDownBar, ByVal index As Integer)
        daySB.drawPoints(points, index)
    End Sub

End Class
