Partial Class areaEditForm
    Inherits System.Windows.Forms.Form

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

    Friend WithEvents OKBT As System.Windows.Forms.Button
    Friend WithEvents cancelBT As System.Windows.Forms.Button

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(areaEditForm))
        Me.OKBT = New System.Windows.Forms.Button
        Me.cancelBT = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'OKBT
        '
        Me.OKBT.Location = New System.Drawing.Point(104, 248)
        Me.OKBT.Name = "OKBT"
        Me.OKBT.TabIndex = 0
        Me.OKBT.Text = "确定"
        '
        'cancelBT
        '
        Me.cancelBT.Location = New System.Drawing.Point(232, 248)
        Me.cancelBT.Name = "cancelBT"
        Me.cancelBT.TabIndex = 1
        Me.cancelBT.Text = "取消"
        '
        'areaEditForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(410, 303)
        Me.Controls.Add(Me.cancelBT)
        Me.Controls.Add(Me.OKBT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "areaEditForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "地区：全部地区"
        Me.ResumeLayout(False)

    End Sub

End Class
