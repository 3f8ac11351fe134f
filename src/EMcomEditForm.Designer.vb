Partial Class EMcomEditForm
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

    Friend WithEvents OKBT As System.Windows.Forms.Button
    Friend WithEvents cancelBT As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EMcomEditForm))
        Me.OKBT = New System.Windows.Forms.Button
        Me.cancelBT = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'OKBT
        '
        Me.OKBT.Location = New System.Drawing.Point(104, 160)
        Me.OKBT.Name = "OKBT"
        Me.OKBT.TabIndex = 0
        Me.OKBT.Text = "确定"
        '
        'cancelBT
        '
        Me.cancelBT.Location = New System.Drawing.Point(232, 160)
        Me.cancelBT.Name = "cancelBT"
        Me.cancelBT.TabIndex = 1
        Me.cancelBT.Text = "取消"
        '
        'EMcomEditForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(410, 200)
        Me.Controls.Add(Me.cancelBT)
        Me.Controls.Add(Me.OKBT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "EMcomEditForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "邮件服务域：全部"
        Me.ResumeLayout(False)

    End Sub

End Class
