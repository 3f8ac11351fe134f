Partial Public Class newProForm
    Inherits System.Windows.Forms.Form

#Region " Windows 窗体设计器生成的代码 "

    'Form 重写 Dispose，以清理组件列表。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents optionlGrpBox As System.Windows.Forms.GroupBox
    Friend WithEvents areaEditBT As System.Windows.Forms.Button
    Friend WithEvents areaLab As System.Windows.Forms.Label
    Friend WithEvents SearchSysGrpBox As System.Windows.Forms.GroupBox
    Friend WithEvents BaiduRB As System.Windows.Forms.RadioButton
    Friend WithEvents searchLengthLab As System.Windows.Forms.Label
    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    Friend WithEvents newBT As System.Windows.Forms.Button
    Friend WithEvents keyWordTB As System.Windows.Forms.TextBox
    Friend WithEvents KeyWordGrpBox As System.Windows.Forms.GroupBox
    Friend WithEvents cancelBT As System.Windows.Forms.Button
    Friend WithEvents EMcomLab As System.Windows.Forms.Label
    Friend WithEvents EMcomEditBT As System.Windows.Forms.Button
    Friend WithEvents pathLab As System.Windows.Forms.Label
    Friend WithEvents pathEditBT As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(newProForm))
        Me.keyWordTB = New System.Windows.Forms.TextBox
        Me.KeyWordGrpBox = New System.Windows.Forms.GroupBox
        Me.optionlGrpBox = New System.Windows.Forms.GroupBox
        Me.pathEditBT = New System.Windows.Forms.Button
        Me.pathLab = New System.Windows.Forms.Label
        Me.EMcomEditBT = New System.Windows.Forms.Button
        Me.EMcomLab = New System.Windows.Forms.Label
        Me.searchLengthLab = New System.Windows.Forms.Label
        Me.areaEditBT = New System.Windows.Forms.Button
        Me.areaLab = New System.Windows.Forms.Label
        Me.newBT = New System.Windows.Forms.Button
        Me.cancelBT = New System.Windows.Forms.Button
        Me.SearchSysGrpBox = New System.Windows.Forms.GroupBox
        Me.BaiduRB = New System.Windows.Forms.RadioButton
        Me.KeyWordGrpBox.SuspendLayout()
        Me.optionlGrpBox.SuspendLayout()
        Me.SearchSysGrpBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'keyWordTB
        '
        Me.keyWordTB.Location = New System.Drawing.Point(24, 24)
        Me.keyWordTB.Name = "keyWordTB"
        Me.keyWordTB.Size = New System.Drawing.Size(288, 21)
        Me.keyWordTB.TabIndex = 0
        Me.keyWordTB.Text = ""
        '
        'KeyWordGrpBox
        '
        Me.KeyWordGrpBox.Controls.Add(Me.keyWordTB)
        Me.KeyWordGrpBox.Location = New System.Drawing.Point(16, 16)
        Me.KeyWordGrpBox.Name = "KeyWordGrpBox"
        Me.KeyWordGrpBox.Size = New System.Drawing.Size(336, 64)
        Me.KeyWordGrpBox.TabIndex = 2
        Me.KeyWordGrpBox.TabStop = False
        Me.KeyWordGrpBox.Text = "关键词"
        '
        'optionlGrpBox
        '
        Me.optionlGrpBox.Controls.Add(Me.pathEditBT)
        Me.optionlGrpBox.Controls.Add(Me.pathLab)
        Me.optionlGrpBox.Controls.Add(Me.EMcomEditBT)
        Me.optionlGrpBox.Controls.Add(Me.EMcomLab)
        Me.optionlGrpBox.Controls.Add(Me.searchLengthLab)
        Me.optionlGrpBox.Controls.Add(Me.areaEditBT)
        Me.optionlGrpBox.Controls.Add(Me.areaLab)
        Me.optionlGrpBox.Location = New System.Drawing.Point(16, 96)
        Me.optionlGrpBox.Name = "optionlGrpBox"
        Me.optionlGrpBox.Size = New System.Drawing.Size(336, 160)
        Me.optionlGrpBox.TabIndex = 3
        Me.optionlGrpBox.TabStop = False
        Me.optionlGrpBox.Text = "选项"
        '
        'pathEditBT
        '
        Me.pathEditBT.Location = New System.Drawing.Point(240, 94)
        Me.pathEditBT.Name = "pathEditBT"
        Me.pathEditBT.Size = New System.Drawing.Size(72, 23)
        Me.pathEditBT.TabIndex = 13
        Me.pathEditBT.Text = "编辑"
        '
        'pathLab
        '
        Me.pathLab.Location = New System.Drawing.Point(24, 96)
        Me.pathLab.Name = "pathLab"
        Me.pathLab.Size = New System.Drawing.Size(208, 26)
        Me.pathLab.TabIndex = 12
        Me.pathLab.Text = "路径："
        '
        'EMcomEditBT
        '
        Me.EMcomEditBT.Location = New System.Drawing.Point(240, 60)
        Me.EMcomEditBT.Name = "EMcomEditBT"
        Me.EMcomEditBT.Size = New System.Drawing.Size(72, 23)
        Me.EMcomEditBT.TabIndex = 11
        Me.EMcomEditBT.Text = "编辑"
        '
        'EMcomLab
        '
        Me.EMcomLab.Location = New System.Drawing.Point(24, 64)
        Me.EMcomLab.Name = "EMcomLab"
        Me.EMcomLab.Size = New System.Drawing.Size(200, 17)
        Me.EMcomLab.TabIndex = 9
        Me.EMcomLab.Text = "邮件服务域："
        '
        'searchLengthLab
        '
        Me.searchLengthLab.Location = New System.Drawing.Point(24, 128)
        Me.searchLengthLab.Name = "searchLengthLab"
        Me.searchLengthLab.Size = New System.Drawing.Size(256, 17)
        Me.searchLengthLab.TabIndex = 8
        Me.searchLengthLab.Text = "深度："
        '
        'areaEditBT
        '
        Me.areaEditBT.Location = New System.Drawing.Point(240, 26)
        Me.areaEditBT.Name = "areaEditBT"
        Me.areaEditBT.Size = New System.Drawing.Size(72, 23)
        Me.areaEditBT.TabIndex = 5
        Me.areaEditBT.Text = "编辑"
        '
        'areaLab
        '
        Me.areaLab.Location = New System.Drawing.Point(24, 32)
        Me.areaLab.Name = "areaLab"
        Me.areaLab.Size = New System.Drawing.Size(200, 17)
        Me.areaLab.TabIndex = 4
        Me.areaLab.Text = "地区："
        '
        'newBT
        '
        Me.newBT.Location = New System.Drawing.Point(80, 360)
        Me.newBT.Name = "newBT"
        Me.newBT.TabIndex = 4
        Me.newBT.Text = "新建"
        '
        'cancelBT
        '
        Me.cancelBT.Location = New System.Drawing.Point(216, 360)
        Me.cancelBT.Name = "cancelBT"
        Me.cancelBT.TabIndex = 5
        Me.cancelBT.Text = "取消"
        '
        'SearchSysGrpBox
        '
        Me.SearchSysGrpBox.Controls.Add(Me.BaiduRB)
        Me.SearchSysGrpBox.Location = New System.Drawing.Point(16, 272)
        Me.SearchSysGrpBox.Name = "SearchSysGrpBox"
        Me.SearchSysGrpBox.Size = New System.Drawing.Size(336, 64)
        Me.SearchSysGrpBox.TabIndex = 6
        Me.SearchSysGrpBox.TabStop = False
        Me.SearchSysGrpBox.Text = "引擎"
        '
        'BaiduRB
        '
        Me.BaiduRB.Checked = True
        Me.BaiduRB.Location = New System.Drawing.Point(24, 24)
        Me.BaiduRB.Name = "BaiduRB"
        Me.BaiduRB.Size = New System.Drawing.Size(72, 24)
        Me.BaiduRB.TabIndex = 0
        Me.BaiduRB.TabStop = True
        Me.BaiduRB.Text = "百度"
        '
        'newProForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(370, 407)
        Me.Controls.Add(Me.SearchSysGrpBox)
        Me.Controls.Add(Me.cancelBT)
        Me.Controls.Add(Me.newBT)
        Me.Controls.Add(Me.optionlGrpBox)
        Me.Controls.Add(Me.KeyWordGrpBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "newProForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "新建搜索项目"
        Me.KeyWordGrpBox.ResumeLayout(False)
        Me.optionlGrpBox.ResumeLayout(False)
        Me.SearchSysGrpBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
