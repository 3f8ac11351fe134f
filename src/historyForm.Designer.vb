Partial Class historyForm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents openBT As System.Windows.Forms.Button
    Friend WithEvents cancelBT As System.Windows.Forms.Button
    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer
    Friend WithEvents historyList As System.Windows.Forms.ListBox

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(historyForm))
        Me.historyList = New System.Windows.Forms.ListBox()
        Me.openBT = New System.Windows.Forms.Button()
        Me.cancelBT = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'historyList
        '
        Me.historyList.ItemHeight = 12
        Me.historyList.Location = New System.Drawing.Point(8, 8)
        Me.historyList.Name = "historyList"
        Me.historyList.Size = New System.Drawing.Size(260, 256)
        Me.historyList.TabIndex = 0
        '
        'openBT
        '
        Me.openBT.Location = New System.Drawing.Point(24, 272)
        Me.openBT.Name = "openBT"
        Me.openBT.TabIndex = 1
        Me.openBT.Text = "打开"
        '
        'cancelBT
        '
        Me.cancelBT.Location = New System.Drawing.Point(120, 272)
        Me.cancelBT.Name = "cancelBT"
        Me.cancelBT.TabIndex = 2
        Me.cancelBT.Text = "取消"
        '
        'historyForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(278, 311)
        Me.Controls.Add(Me.cancelBT)
        Me.Controls.Add(Me.openBT)
        Me.Controls.Add(Me.historyList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "historyForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "搜索历史"
        Me.ResumeLayout(false)

    End Sub

End Class
