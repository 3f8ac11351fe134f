Partial Class mainform
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents mainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents proMI As System.Windows.Forms.MenuItem
    Friend WithEvents newProMI As System.Windows.Forms.MenuItem
    Friend WithEvents openProMI As System.Windows.Forms.MenuItem
    Friend WithEvents closeProMI As System.Windows.Forms.MenuItem
    Friend WithEvents endMI As System.Windows.Forms.MenuItem
    Friend WithEvents dataMI As System.Windows.Forms.MenuItem
    Friend WithEvents browerDataMI As System.Windows.Forms.MenuItem
    Friend WithEvents HistoryMI As System.Windows.Forms.MenuItem
    Friend WithEvents statisticMI As System.Windows.Forms.MenuItem
    Friend WithEvents dayStatisticMI As System.Windows.Forms.MenuItem
    Friend WithEvents allStatisticMI As System.Windows.Forms.MenuItem
    Friend WithEvents userMI As System.Windows.Forms.MenuItem
    Friend WithEvents userLoginMI As System.Windows.Forms.MenuItem
    Friend WithEvents userLogoutMI As System.Windows.Forms.MenuItem
    Friend WithEvents helpMI As System.Windows.Forms.MenuItem
    Friend WithEvents goBT As System.Windows.Forms.Button
    Friend WithEvents msgPicBox As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(mainform))
        Me.newProMI = New System.Windows.Forms.MenuItem("新建项目")
        Me.openProMI = New System.Windows.Forms.MenuItem("打开项目")
        Me.closeProMI = New System.Windows.Forms.MenuItem("关闭项目")
        Me.endMI = New System.Windows.Forms.MenuItem("退出")
        Me.proMI = New System.Windows.Forms.MenuItem("项目", New System.Windows.Forms.MenuItem() {Me.newProMI, Me.openProMI, Me.closeProMI, Me.endMI})
        Me.browerDataMI = New System.Windows.Forms.MenuItem("游览邮箱库")
        Me.HistoryMI = New System.Windows.Forms.MenuItem("历史")
        Me.dataMI = New System.Windows.Forms.MenuItem("数据", New System.Windows.Forms.MenuItem() {Me.browerDataMI, Me.HistoryMI})
        Me.dayStatisticMI = New System.Windows.Forms.MenuItem("日统计")
        Me.allStatisticMI = New System.Windows.Forms.MenuItem("全部统计")
        Me.statisticMI = New System.Windows.Forms.MenuItem("统计", New System.Windows.Forms.MenuItem() {Me.dayStatisticMI, Me.allStatisticMI})
        Me.userLoginMI = New System.Windows.Forms.MenuItem("登陆")
        Me.userLogoutMI = New System.Windows.Forms.MenuItem("退出登陆")
        Me.userMI = New System.Windows.Forms.MenuItem("用户", New System.Windows.Forms.MenuItem() {Me.userLoginMI, Me.userLogoutMI})
        Me.helpMI = New System.Windows.Forms.MenuItem("帮助")
        Me.mainMenu = New System.Windows.Forms.MainMenu(New System.Windows.Forms.MenuItem() {Me.proMI, Me.dataMI, Me.statisticMI, Me.userMI, Me.helpMI})
        Me.goBT = New System.Windows.Forms.Button
        Me.msgPicBox = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'menu items that read myPro wait for a project
        '
        Me.closeProMI.Enabled = False
        Me.browerDataMI.Enabled = False
        Me.HistoryMI.Enabled = False
        Me.dayStatisticMI.Enabled = False
        Me.allStatisticMI.Enabled = False
        Me.userLogoutMI.Enabled = False
        '
        'goBT
        '
        Me.goBT.Enabled = False
        Me.goBT.Location = New System.Drawing.Point(10, 10)
        Me.goBT.Name = "goBT"
        Me.goBT.Size = New System.Drawing.Size(90, 40)
        Me.goBT.TabIndex = 0
        Me.goBT.Text = "开始搜索"
        '
        'msgPicBox
        '
        Me.msgPicBox.Location = New System.Drawing.Point(10, 60)
        Me.msgPicBox.Name = "msgPicBox"
        Me.msgPicBox.Size = New System.Drawing.Size(500, 58)
        Me.msgPicBox.TabStop = False
        '
        'mainform
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(520, 128)
        Me.Controls.Add(Me.msgPicBox)
        Me.Controls.Add(Me.goBT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Menu = Me.mainMenu
        Me.Name = "mainform"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub

End Class
