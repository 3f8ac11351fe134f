<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class loginForm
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
    Friend WithEvents RegisterBT As System.Windows.Forms.LinkLabel
    Friend WithEvents forgetPasswdBT As System.Windows.Forms.LinkLabel
    Friend WithEvents loginBT As System.Windows.Forms.Button
    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents keepPasswdCB As System.Windows.Forms.CheckBox
    Friend WithEvents userTB As System.Windows.Forms.TextBox
    Friend WithEvents PasswdTB As System.Windows.Forms.TextBox

	'注意: 以下过程是 Windows 窗体设计器所必需的
	'可以使用 Windows 窗体设计器修改它。
	'不要使用代码编辑器修改它。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(loginForm))
    Me.Label1 = New System.Windows.Forms.Label()
    Me.userTB = New System.Windows.Forms.TextBox()
    Me.PasswdTB = New System.Windows.Forms.TextBox()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.loginBT = New System.Windows.Forms.Button()
    Me.keepPasswdCB = New System.Windows.Forms.CheckBox()
    Me.forgetPasswdBT = New System.Windows.Forms.LinkLabel()
    Me.RegisterBT = New System.Windows.Forms.LinkLabel()
    Me.SuspendLayout()
    '
    'Label1
    '
    Me.Label1.Location = New System.Drawing.Point(40, 52)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(56, 14)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "用户："
    '
    'userTB
    '
    Me.userTB.Location = New System.Drawing.Point(96, 48)
    Me.userTB.Name = "userTB"
    Me.userTB.Size = New System.Drawing.Size(144, 21)
    Me.userTB.TabIndex = 1
    Me.userTB.Text = ""
    '
    'PasswdTB
    '
    Me.PasswdTB.Location = New System.Drawing.Point(96, 88)
    Me.PasswdTB.Name = "PasswdTB"
    Me.PasswdTB.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
    Me.PasswdTB.Size = New System.Drawing.Size(144, 21)
    Me.PasswdTB.TabIndex = 3
    Me.PasswdTB.Text = ""
    '
    'Label2
    '
    Me.Label2.Location = New System.Drawing.Point(40, 92)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(56, 14)
    Me.Label2.TabIndex = 2
    Me.Label2.Text = "密码："
    '
    'loginBT
    '
    Me.loginBT.Location = New System.Drawing.Point(96, 152)
    Me.loginBT.Name = "loginBT"
    Me.loginBT.Size = New System.Drawing.Size(96, 23)
    Me.loginBT.TabIndex = 4
    Me.loginBT.Text = "登陆"
    '
    'keepPasswdCB
    '
    Me.keepPasswdCB.Location = New System.Drawing.Point(96, 112)
    Me.keepPasswdCB.Name = "keepPasswdCB"
    Me.keepPasswdCB.TabIndex = 5
    Me.keepPasswdCB.Text = "记住密码"
    '
    'forgetPasswdBT
    '
    Me.forgetPasswdBT.Location = New System.Drawing.Point(72, 200)
    Me.forgetPasswdBT.Name = "forgetPasswdBT"
    Me.forgetPasswdBT.Size = New System.Drawing.Size(56, 16)
    Me.forgetPasswdBT.TabIndex = 6
    Me.forgetPasswdBT.TabStop = true
    Me.forgetPasswdBT.Text = "忘记密码"
    '
    'RegisterBT
    '
    Me.RegisterBT.Location = New System.Drawing.Point(168, 200)
    Me.RegisterBT.Name = "RegisterBT"
    Me.RegisterBT.Size = New System.Drawing.Size(56, 16)
    Me.RegisterBT.TabIndex = 8
    Me.RegisterBT.TabStop = true
    Me.RegisterBT.Text = "用户注册"
    '
    'loginForm
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
    Me.ClientSize = New System.Drawing.Size(298, 247)
    Me.Controls.Add(Me.RegisterBT)
    Me.Controls.Add(Me.forgetPasswdBT)
    Me.Controls.Add(Me.keepPasswdCB)
    Me.Controls.Add(Me.loginBT)
    Me.Controls.Add(Me.PasswdTB)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.userTB)
    Me.Controls.Add(Me.Label1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
    Me.MaximizeBox = false
    Me.MinimizeBox = false
    Me.Name = "loginForm"
    Me.ShowInTaskbar = false
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "用户登录"
    Me.ResumeLayout(false)

	End Sub
End Class
