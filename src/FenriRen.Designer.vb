<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FenriRen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FenriRen))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button_stopMysql = New System.Windows.Forms.Button()
        Me.Button_startMysql = New System.Windows.Forms.Button()
        Me.Button_stopApache = New System.Windows.Forms.Button()
        Me.Button_startApache = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.headerTXT = New System.Windows.Forms.Label()
        Me.TextBox_status = New System.Windows.Forms.TextBox()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.showMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.startMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.stopMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.exitMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button_viewServices = New System.Windows.Forms.Button()
        Me.Button_findUpdate = New System.Windows.Forms.Button()
        Me.Button_backupData = New System.Windows.Forms.Button()
        Me.Button_backupWeb = New System.Windows.Forms.Button()
        Me.Button_openHome = New System.Windows.Forms.Button()
        Me.Button_refresh = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.WebBrowser_reload = New System.Windows.Forms.WebBrowser()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button_stopMysql)
        Me.GroupBox1.Controls.Add(Me.Button_startMysql)
        Me.GroupBox1.Controls.Add(Me.Button_stopApache)
        Me.GroupBox1.Controls.Add(Me.Button_startApache)
        Me.GroupBox1.Location = New System.Drawing.Point(272, 79)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(226, 95)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "服务控制"
        '
        'Button_stopMysql
        '
        Me.Button_stopMysql.Location = New System.Drawing.Point(120, 57)
        Me.Button_stopMysql.Name = "Button_stopMysql"
        Me.Button_stopMysql.Size = New System.Drawing.Size(95, 23)
        Me.Button_stopMysql.TabIndex = 3
        Me.Button_stopMysql.Text = "关闭IBOS_DATA"
        Me.Button_stopMysql.UseVisualStyleBackColor = True
        '
        'Button_startMysql
        '
        Me.Button_startMysql.Location = New System.Drawing.Point(14, 56)
        Me.Button_startMysql.Name = "Button_startMysql"
        Me.Button_startMysql.Size = New System.Drawing.Size(95, 23)
        Me.Button_startMysql.TabIndex = 2
        Me.Button_startMysql.Text = "启动IBOS_DATA"
        Me.Button_startMysql.UseVisualStyleBackColor = True
        '
        'Button_stopApache
        '
        Me.Button_stopApache.Location = New System.Drawing.Point(120, 20)
        Me.Button_stopApache.Name = "Button_stopApache"
        Me.Button_stopApache.Size = New System.Drawing.Size(95, 23)
        Me.Button_stopApache.TabIndex = 1
        Me.Button_stopApache.Text = "关闭IBOS_WEB"
        Me.Button_stopApache.UseVisualStyleBackColor = True
        '
        'Button_startApache
        '
        Me.Button_startApache.Location = New System.Drawing.Point(14, 20)
        Me.Button_startApache.Name = "Button_startApache"
        Me.Button_startApache.Size = New System.Drawing.Size(95, 23)
        Me.Button_startApache.TabIndex = 0
        Me.Button_startApache.Text = "启动IBOS_WEB"
        Me.Button_startApache.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(360, 0)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 53)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.headerTXT)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(-1, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(510, 53)
        Me.Panel1.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(50, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(245, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "选择并点击您要操作的按钮来执行对应的功能"
        '
        'headerTXT
        '
        Me.headerTXT.AutoSize = True
        Me.headerTXT.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.headerTXT.Location = New System.Drawing.Point(21, 11)
        Me.headerTXT.Name = "headerTXT"
        Me.headerTXT.Size = New System.Drawing.Size(111, 12)
        Me.headerTXT.TabIndex = 2
        Me.headerTXT.Text = "IBOS服务控制中心"
        '
        'TextBox_status
        '
        Me.TextBox_status.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox_status.Location = New System.Drawing.Point(12, 79)
        Me.TextBox_status.Multiline = True
        Me.TextBox_status.Name = "TextBox_status"
        Me.TextBox_status.ReadOnly = True
        Me.TextBox_status.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_status.Size = New System.Drawing.Size(247, 215)
        Me.TextBox_status.TabIndex = 3
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(12, 316)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScrollBarsEnabled = False
        Me.WebBrowser1.Size = New System.Drawing.Size(486, 100)
        Me.WebBrowser1.TabIndex = 4
        Me.WebBrowser1.Url = New System.Uri("http://www.vendor.example/status.htm", System.UriKind.Absolute)
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "IBOS服务"
        Me.NotifyIcon1.Visible = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.showMenuItem, Me.ToolStripSeparator2, Me.startMenuItem, Me.stopMenuItem, Me.ToolStripSeparator1, Me.exitMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(137, 104)
        '
        'showMenuItem
        '
        Me.showMenuItem.Name = "showMenuItem"
        Me.showMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.showMenuItem.Text = "打开控制台"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(133, 6)
        '
        'startMenuItem
        '
        Me.startMenuItem.Name = "startMenuItem"
        Me.startMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.startMenuItem.Text = "启动服务"
        '
        'stopMenuItem
        '
        Me.stopMenuItem.Name = "stopMenuItem"
        Me.stopMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.stopMenuItem.Text = "停止服务"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(133, 6)
        '
        'exitMenuItem
        '
        Me.exitMenuItem.Name = "exitMenuItem"
        Me.exitMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.exitMenuItem.Text = "退出"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button_viewServices)
        Me.GroupBox2.Controls.Add(Me.Button_findUpdate)
        Me.GroupBox2.Controls.Add(Me.Button_backupData)
        Me.GroupBox2.Controls.Add(Me.Button_backupWeb)
        Me.GroupBox2.Controls.Add(Me.Button_openHome)
        Me.GroupBox2.Controls.Add(Me.Button_refresh)
        Me.GroupBox2.Location = New System.Drawing.Point(272, 180)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(226, 114)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "IBOS相关操作"
        '
        'Button_viewServices
        '
        Me.Button_viewServices.Location = New System.Drawing.Point(120, 79)
        Me.Button_viewServices.Name = "Button_viewServices"
        Me.Button_viewServices.Size = New System.Drawing.Size(95, 23)
        Me.Button_viewServices.TabIndex = 5
        Me.Button_viewServices.Text = "查看win服务"
        Me.Button_viewServices.UseVisualStyleBackColor = True
        '
        'Button_findUpdate
        '
        Me.Button_findUpdate.Location = New System.Drawing.Point(14, 79)
        Me.Button_findUpdate.Name = "Button_findUpdate"
        Me.Button_findUpdate.Size = New System.Drawing.Size(95, 23)
        Me.Button_findUpdate.TabIndex = 4
        Me.Button_findUpdate.Text = "查找升级补丁"
        Me.Button_findUpdate.UseVisualStyleBackColor = True
        '
        'Button_backupData
        '
        Me.Button_backupData.Location = New System.Drawing.Point(120, 50)
        Me.Button_backupData.Name = "Button_backupData"
        Me.Button_backupData.Size = New System.Drawing.Size(95, 23)
        Me.Button_backupData.TabIndex = 3
        Me.Button_backupData.Text = "数据库热备份"
        Me.Button_backupData.UseVisualStyleBackColor = True
        '
        'Button_backupWeb
        '
        Me.Button_backupWeb.Location = New System.Drawing.Point(14, 50)
        Me.Button_backupWeb.Name = "Button_backupWeb"
        Me.Button_backupWeb.Size = New System.Drawing.Size(95, 23)
        Me.Button_backupWeb.TabIndex = 2
        Me.Button_backupWeb.Text = "网站文件备份"
        Me.Button_backupWeb.UseVisualStyleBackColor = True
        '
        'Button_openHome
        '
        Me.Button_openHome.Location = New System.Drawing.Point(120, 21)
        Me.Button_openHome.Name = "Button_openHome"
        Me.Button_openHome.Size = New System.Drawing.Size(95, 23)
        Me.Button_openHome.TabIndex = 1
        Me.Button_openHome.Text = "打开IBOS主页"
        Me.Button_openHome.UseVisualStyleBackColor = True
        '
        'Button_refresh
        '
        Me.Button_refresh.Location = New System.Drawing.Point(14, 21)
        Me.Button_refresh.Name = "Button_refresh"
        Me.Button_refresh.Size = New System.Drawing.Size(95, 23)
        Me.Button_refresh.TabIndex = 0
        Me.Button_refresh.Text = "刷新服务状态"
        Me.Button_refresh.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 50000
        '
        'WebBrowser_reload
        '
        Me.WebBrowser_reload.Location = New System.Drawing.Point(515, 0)
        Me.WebBrowser_reload.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser_reload.Name = "WebBrowser_reload"
        Me.WebBrowser_reload.Size = New System.Drawing.Size(860, 416)
        Me.WebBrowser_reload.TabIndex = 6
        '
        'FenriRen
        '
        Me.AcceptButton = Me.Button_refresh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(509, 432)
        Me.Controls.Add(Me.WebBrowser_reload)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.TextBox_status)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FenriRen"
        Me.Text = "IBOS服务控制中心"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button_stopMysql As System.Windows.Forms.Button
    Friend WithEvents Button_startMysql As System.Windows.Forms.Button
    Friend WithEvents Button_stopApache As System.Windows.Forms.Button
    Friend WithEvents Button_startApache As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents headerTXT As System.Windows.Forms.Label
    Friend WithEvents TextBox_status As System.Windows.Forms.TextBox
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Button_viewServices As System.Windows.Forms.Button
    Friend WithEvents Button_findUpdate As System.Windows.Forms.Button
    Friend WithEvents Button_backupData As System.Windows.Forms.Button
    Friend WithEvents Button_backupWeb As System.Windows.Forms.Button
    Friend WithEvents Button_openHome As System.Windows.Forms.Button
    Friend WithEvents Button_refresh As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents showMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents exitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents stopMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents startMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents WebBrowser_reload As System.Windows.Forms.WebBrowser

End Class
