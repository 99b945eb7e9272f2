<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class initForm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(initForm))
        Me.loginGRP = New System.Windows.Forms.GroupBox()
        Me.remember = New System.Windows.Forms.CheckBox()
        Me.DialButton = New System.Windows.Forms.Button()
        Me.modePPTP = New System.Windows.Forms.RadioButton()
        Me.modeL2TP = New System.Windows.Forms.RadioButton()
        Me.password = New System.Windows.Forms.MaskedTextBox()
        Me.username = New System.Windows.Forms.MaskedTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.serverList = New System.Windows.Forms.DataGridView()
        Me.serverinfo = New System.Windows.Forms.GroupBox()
        Me.userInfo = New System.Windows.Forms.GroupBox()
        Me.bwdetail = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.bwtxt = New System.Windows.Forms.Label()
        Me.expLB = New System.Windows.Forms.Label()
        Me.bwusedbar = New System.Windows.Forms.ProgressBar()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Dal = New DotRas.RasDialer(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TSS = New System.Windows.Forms.ToolStripStatusLabel()
        Me.RasCW = New DotRas.RasConnectionWatcher(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.noteapp = New System.Windows.Forms.RichTextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.工具ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpeedTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReloadServerlistToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddCustomeRouteTablesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisconnectButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.Version11ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.loginGRP.SuspendLayout()
        CType(Me.serverList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.serverinfo.SuspendLayout()
        Me.userInfo.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.RasCW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'loginGRP
        '
        Me.loginGRP.Controls.Add(Me.remember)
        Me.loginGRP.Controls.Add(Me.DialButton)
        Me.loginGRP.Controls.Add(Me.modePPTP)
        Me.loginGRP.Controls.Add(Me.modeL2TP)
        Me.loginGRP.Controls.Add(Me.password)
        Me.loginGRP.Controls.Add(Me.username)
        Me.loginGRP.Controls.Add(Me.Label3)
        Me.loginGRP.Controls.Add(Me.Label1)
        Me.loginGRP.Location = New System.Drawing.Point(7, 26)
        Me.loginGRP.Name = "loginGRP"
        Me.loginGRP.Size = New System.Drawing.Size(336, 111)
        Me.loginGRP.TabIndex = 0
        Me.loginGRP.TabStop = false
        Me.loginGRP.Text = "登录"
        '
        'remember
        '
        Me.remember.AutoSize = true
        Me.remember.Location = New System.Drawing.Point(195, 49)
        Me.remember.Name = "remember"
        Me.remember.Size = New System.Drawing.Size(255, 29)
        Me.remember.TabIndex = 8
        Me.remember.Text = "记住密码 Remember"
        Me.remember.UseVisualStyleBackColor = true
        '
        'DialButton
        '
        Me.DialButton.Location = New System.Drawing.Point(92, 72)
        Me.DialButton.Name = "DialButton"
        Me.DialButton.Size = New System.Drawing.Size(223, 33)
        Me.DialButton.TabIndex = 7
        Me.DialButton.Text = "连接Connect"
        Me.DialButton.UseVisualStyleBackColor = true
        '
        'modePPTP
        '
        Me.modePPTP.AutoSize = true
        Me.modePPTP.Location = New System.Drawing.Point(249, 18)
        Me.modePPTP.Name = "modePPTP"
        Me.modePPTP.Size = New System.Drawing.Size(89, 29)
        Me.modePPTP.TabIndex = 6
        Me.modePPTP.Text = "PPTP"
        Me.modePPTP.UseVisualStyleBackColor = true
        '
        'modeL2TP
        '
        Me.modeL2TP.AutoSize = true
        Me.modeL2TP.Checked = true
        Me.modeL2TP.Location = New System.Drawing.Point(195, 18)
        Me.modeL2TP.Name = "modeL2TP"
        Me.modeL2TP.Size = New System.Drawing.Size(89, 29)
        Me.modeL2TP.TabIndex = 5
        Me.modeL2TP.TabStop = true
        Me.modeL2TP.Text = "L2TP"
        Me.modeL2TP.UseVisualStyleBackColor = true
        '
        'password
        '
        Me.password.Location = New System.Drawing.Point(92, 43)
        Me.password.Name = "password"
        Me.password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.password.Size = New System.Drawing.Size(97, 35)
        Me.password.TabIndex = 4
        '
        'username
        '
        Me.username.Location = New System.Drawing.Point(92, 16)
        Me.username.Name = "username"
        Me.username.Size = New System.Drawing.Size(97, 35)
        Me.username.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(6, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(192, 25)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "密码 Password:"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(6, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(192, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "用户 Username:"
        '
        'serverList
        '
        Me.serverList.AllowUserToAddRows = false
        Me.serverList.AllowUserToDeleteRows = false
        Me.serverList.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.serverList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.serverList.Location = New System.Drawing.Point(6, 15)
        Me.serverList.MultiSelect = false
        Me.serverList.Name = "serverList"
        Me.serverList.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.serverList.RowTemplate.Height = 23
        Me.serverList.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.serverList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.serverList.Size = New System.Drawing.Size(321, 179)
        Me.serverList.TabIndex = 1
        '
        'serverinfo
        '
        Me.serverinfo.Controls.Add(Me.serverList)
        Me.serverinfo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.serverinfo.Location = New System.Drawing.Point(7, 143)
        Me.serverinfo.Name = "serverinfo"
        Me.serverinfo.Size = New System.Drawing.Size(336, 207)
        Me.serverinfo.TabIndex = 4
        Me.serverinfo.TabStop = false
        Me.serverinfo.Text = "选择线路Choose VPN Server 提示：不一定亚洲的就最快"
        '
        'userInfo
        '
        Me.userInfo.Controls.Add(Me.bwdetail)
        Me.userInfo.Controls.Add(Me.Label2)
        Me.userInfo.Controls.Add(Me.bwtxt)
        Me.userInfo.Controls.Add(Me.expLB)
        Me.userInfo.Controls.Add(Me.bwusedbar)
        Me.userInfo.Controls.Add(Me.Label5)
        Me.userInfo.Controls.Add(Me.Label4)
        Me.userInfo.Location = New System.Drawing.Point(355, 28)
        Me.userInfo.Name = "userInfo"
        Me.userInfo.Size = New System.Drawing.Size(216, 109)
        Me.userInfo.TabIndex = 5
        Me.userInfo.TabStop = false
        Me.userInfo.Text = "账户信息"
        '
        'bwdetail
        '
        Me.bwdetail.AutoSize = true
        Me.bwdetail.Location = New System.Drawing.Point(85, 83)
        Me.bwdetail.Name = "bwdetail"
        Me.bwdetail.Size = New System.Drawing.Size(51, 25)
        Me.bwdetail.TabIndex = 15
        Me.bwdetail.Text = "N/A"
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(19, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 25)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "流量详情:"
        '
        'bwtxt
        '
        Me.bwtxt.AutoSize = true
        Me.bwtxt.Location = New System.Drawing.Point(177, 57)
        Me.bwtxt.Name = "bwtxt"
        Me.bwtxt.Size = New System.Drawing.Size(51, 25)
        Me.bwtxt.TabIndex = 13
        Me.bwtxt.Text = "N/A"
        '
        'expLB
        '
        Me.expLB.AutoSize = true
        Me.expLB.Location = New System.Drawing.Point(85, 28)
        Me.expLB.Name = "expLB"
        Me.expLB.Size = New System.Drawing.Size(51, 25)
        Me.expLB.TabIndex = 12
        Me.expLB.Text = "N/A"
        '
        'bwusedbar
        '
        Me.bwusedbar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bwusedbar.Location = New System.Drawing.Point(85, 56)
        Me.bwusedbar.MarqueeAnimationSpeed = 1000
        Me.bwusedbar.Name = "bwusedbar"
        Me.bwusedbar.Size = New System.Drawing.Size(85, 14)
        Me.bwusedbar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.bwusedbar.TabIndex = 11
        Me.bwusedbar.Value = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = true
        Me.Label5.Location = New System.Drawing.Point(19, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(125, 25)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "流量占用:"
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(19, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 25)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "到期时间:"
        '
        'Dal
        '
        Me.Dal.Credentials = Nothing
        Me.Dal.EapOptions = New DotRas.RasEapOptions(false, false, false)
        Me.Dal.Options = New DotRas.RasDialOptions(false, false, false, false, false, false, false, false, false, false, false)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSS})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 357)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStrip1.Size = New System.Drawing.Size(583, 22)
        Me.StatusStrip1.TabIndex = 6
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'TSS
        '
        Me.TSS.Name = "TSS"
        Me.TSS.Size = New System.Drawing.Size(0, 17)
        '
        'RasCW
        '
        Me.RasCW.Handle = Nothing
        Me.RasCW.SynchronizingObject = Me.Label1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.noteapp)
        Me.GroupBox1.Location = New System.Drawing.Point(355, 143)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(216, 207)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = false
        Me.GroupBox1.Text = "系统通知"
        '
        'noteapp
        '
        Me.noteapp.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.noteapp.Enabled = false
        Me.noteapp.Location = New System.Drawing.Point(8, 20)
        Me.noteapp.Name = "noteapp"
        Me.noteapp.ReadOnly = true
        Me.noteapp.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.noteapp.Size = New System.Drawing.Size(202, 174)
        Me.noteapp.TabIndex = 2
        Me.noteapp.Text = "N/A"
        '
        'Timer1
        '
        Me.Timer1.Enabled = true
        Me.Timer1.Interval = 2000
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"),System.Drawing.Icon)
        Me.NotifyIcon1.Text = "KW连接器"
        Me.NotifyIcon1.Visible = true
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.MenuStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.工具ToolStripMenuItem, Me.DisconnectButton, Me.Version11ToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(583, 40)
        Me.MenuStrip1.TabIndex = 12
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        '工具ToolStripMenuItem
        '
        Me.工具ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SpeedTestToolStripMenuItem, Me.ReloadServerlistToolStripMenuItem, Me.AddCustomeRouteTablesToolStripMenuItem})
        Me.工具ToolStripMenuItem.Name = "工具ToolStripMenuItem"
        Me.工具ToolStripMenuItem.Size = New System.Drawing.Size(158, 36)
        Me.工具ToolStripMenuItem.Text = "工具(Tools)"
        '
        'SpeedTestToolStripMenuItem
        '
        Me.SpeedTestToolStripMenuItem.Name = "SpeedTestToolStripMenuItem"
        Me.SpeedTestToolStripMenuItem.Size = New System.Drawing.Size(544, 36)
        Me.SpeedTestToolStripMenuItem.Text = "线路测试(Server &Test)"
        '
        'ReloadServerlistToolStripMenuItem
        '
        Me.ReloadServerlistToolStripMenuItem.Name = "ReloadServerlistToolStripMenuItem"
        Me.ReloadServerlistToolStripMenuItem.Size = New System.Drawing.Size(544, 36)
        Me.ReloadServerlistToolStripMenuItem.Text = "重新载入线路(&Reload Serverlist)"
        '
        'AddCustomeRouteTablesToolStripMenuItem
        '
        Me.AddCustomeRouteTablesToolStripMenuItem.Name = "AddCustomeRouteTablesToolStripMenuItem"
        Me.AddCustomeRouteTablesToolStripMenuItem.Size = New System.Drawing.Size(544, 36)
        Me.AddCustomeRouteTablesToolStripMenuItem.Text = "添加路由表(Add Custome route tables)"
        '
        'DisconnectButton
        '
        Me.DisconnectButton.BackColor = System.Drawing.Color.LightSteelBlue
        Me.DisconnectButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.DisconnectButton.Checked = true
        Me.DisconnectButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DisconnectButton.Font = New System.Drawing.Font("微软雅黑", 9!, System.Drawing.FontStyle.Bold)
        Me.DisconnectButton.ForeColor = System.Drawing.Color.Black
        Me.DisconnectButton.Name = "DisconnectButton"
        Me.DisconnectButton.Size = New System.Drawing.Size(286, 36)
        Me.DisconnectButton.Text = "断开VPN( Disconnect)"
        '
        'Version11ToolStripMenuItem1
        '
        Me.Version11ToolStripMenuItem1.Name = "Version11ToolStripMenuItem1"
        Me.Version11ToolStripMenuItem1.Size = New System.Drawing.Size(182, 36)
        Me.Version11ToolStripMenuItem1.Text = "Version 1.2.4"
        '
        'initForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSize = true
        Me.ClientSize = New System.Drawing.Size(583, 379)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.userInfo)
        Me.Controls.Add(Me.serverinfo)
        Me.Controls.Add(Me.loginGRP)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = false
        Me.Name = "initForm"
        Me.Text = "网络加速器"
        Me.loginGRP.ResumeLayout(false)
        Me.loginGRP.PerformLayout
        CType(Me.serverList,System.ComponentModel.ISupportInitialize).EndInit
        Me.serverinfo.ResumeLayout(false)
        Me.userInfo.ResumeLayout(false)
        Me.userInfo.PerformLayout
        Me.StatusStrip1.ResumeLayout(false)
        Me.StatusStrip1.PerformLayout
        CType(Me.RasCW,System.ComponentModel.ISupportInitialize).EndInit
        Me.GroupBox1.ResumeLayout(false)
        Me.MenuStrip1.ResumeLayout(false)
        Me.MenuStrip1.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents loginGRP As System.Windows.Forms.GroupBox
    Friend WithEvents modePPTP As System.Windows.Forms.RadioButton
    Friend WithEvents modeL2TP As System.Windows.Forms.RadioButton
    Friend WithEvents password As System.Windows.Forms.MaskedTextBox
    Friend WithEvents username As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DialButton As System.Windows.Forms.Button
    Friend WithEvents remember As System.Windows.Forms.CheckBox
    Friend WithEvents serverList As System.Windows.Forms.DataGridView
    Friend WithEvents serverinfo As System.Windows.Forms.GroupBox
    Friend WithEvents userInfo As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Dal As DotRas.RasDialer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents TSS As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RasCW As DotRas.RasConnectionWatcher
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents bwusedbar As System.Windows.Forms.ProgressBar
    Friend WithEvents expLB As System.Windows.Forms.Label
    Friend WithEvents bwtxt As System.Windows.Forms.Label
    Friend WithEvents bwdetail As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents noteapp As System.Windows.Forms.RichTextBox
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents 工具ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpeedTestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReloadServerlistToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddCustomeRouteTablesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisconnectButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents Version11ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem

End Class
