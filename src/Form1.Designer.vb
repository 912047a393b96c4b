<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.domain = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader12 = New System.Windows.Forms.ColumnHeader
        Me.domainmenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tianjiayuming = New System.Windows.Forms.ToolStripMenuItem
        Me.shanchuyuming = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.subdomain = New System.Windows.Forms.ListView
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader
        Me.subdomainmenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.shanchujilu = New System.Windows.Forms.ToolStripMenuItem
        Me.ddns = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.pwd = New System.Windows.Forms.TextBox
        Me.uid = New System.Windows.Forms.TextBox
        Me.login = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.WebClient1 = New System.Net.WebClient
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.ttl = New System.Windows.Forms.TextBox
        Me.mx = New System.Windows.Forms.TextBox
        Me.type = New System.Windows.Forms.ComboBox
        Me.value = New System.Windows.Forms.TextBox
        Me.hostname = New System.Windows.Forms.TextBox
        Me.line = New System.Windows.Forms.ComboBox
        Me.GroupBox1.SuspendLayout()
        Me.domainmenu.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.subdomainmenu.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.domain)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 117)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(229, 310)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "域名列表"
        '
        'domain
        '
        Me.domain.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader12})
        Me.domain.ContextMenuStrip = Me.domainmenu
        Me.domain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.domain.FullRowSelect = True
        Me.domain.GridLines = True
        Me.domain.Location = New System.Drawing.Point(3, 16)
        Me.domain.MultiSelect = False
        Me.domain.Name = "domain"
        Me.domain.Size = New System.Drawing.Size(223, 291)
        Me.domain.TabIndex = 0
        Me.domain.UseCompatibleStateImageBehavior = False
        Me.domain.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "编号"
        Me.ColumnHeader1.Width = 40
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "域名"
        Me.ColumnHeader2.Width = 120
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "状态"
        Me.ColumnHeader12.Width = 40
        '
        'domainmenu
        '
        Me.domainmenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tianjiayuming, Me.shanchuyuming})
        Me.domainmenu.Name = "domainmenu"
        Me.domainmenu.Size = New System.Drawing.Size(101, 48)
        '
        'tianjiayuming
        '
        Me.tianjiayuming.Name = "tianjiayuming"
        Me.tianjiayuming.Size = New System.Drawing.Size(100, 22)
        Me.tianjiayuming.Text = "添加"
        '
        'shanchuyuming
        '
        Me.shanchuyuming.Name = "shanchuyuming"
        Me.shanchuyuming.Size = New System.Drawing.Size(100, 22)
        Me.shanchuyuming.Text = "删除"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.subdomain)
        Me.GroupBox2.Location = New System.Drawing.Point(234, 117)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(491, 310)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "记录列表"
        '
        'subdomain
        '
        Me.subdomain.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader11, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10})
        Me.subdomain.ContextMenuStrip = Me.subdomainmenu
        Me.subdomain.Cursor = System.Windows.Forms.Cursors.Default
        Me.subdomain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.subdomain.FullRowSelect = True
        Me.subdomain.GridLines = True
        Me.subdomain.Location = New System.Drawing.Point(3, 16)
        Me.subdomain.MultiSelect = False
        Me.subdomain.Name = "subdomain"
        Me.subdomain.Size = New System.Drawing.Size(485, 291)
        Me.subdomain.TabIndex = 0
        Me.subdomain.UseCompatibleStateImageBehavior = False
        Me.subdomain.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "编号"
        Me.ColumnHeader11.Width = 40
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "线路"
        Me.ColumnHeader4.Width = 40
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "主机名"
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "记录值"
        Me.ColumnHeader6.Width = 140
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "类型"
        Me.ColumnHeader7.Width = 40
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "MX"
        Me.ColumnHeader8.Width = 40
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "TTL"
        Me.ColumnHeader9.Width = 40
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "动态"
        Me.ColumnHeader10.Width = 40
        '
        'subdomainmenu
        '
        Me.subdomainmenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.shanchujilu, Me.ddns})
        Me.subdomainmenu.Name = "subdomainmenu"
        Me.subdomainmenu.Size = New System.Drawing.Size(101, 48)
        '
        'shanchujilu
        '
        Me.shanchujilu.Name = "shanchujilu"
        Me.shanchujilu.Size = New System.Drawing.Size(100, 22)
        Me.shanchujilu.Text = "删除"
        '
        'ddns
        '
        Me.ddns.Name = "ddns"
        Me.ddns.Size = New System.Drawing.Size(100, 22)
        Me.ddns.Text = "动态"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.pwd)
        Me.GroupBox3.Controls.Add(Me.uid)
        Me.GroupBox3.Controls.Add(Me.login)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Location = New System.Drawing.Point(2, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(229, 100)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "登陆"
        '
        'pwd
        '
        Me.pwd.Location = New System.Drawing.Point(62, 43)
        Me.pwd.Name = "pwd"
        Me.pwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.pwd.Size = New System.Drawing.Size(150, 20)
        Me.pwd.TabIndex = 4
        '
        'uid
        '
        Me.uid.Location = New System.Drawing.Point(62, 20)
        Me.uid.Name = "uid"
        Me.uid.Size = New System.Drawing.Size(150, 20)
        Me.uid.TabIndex = 3
        '
        'login
        '
        Me.login.Location = New System.Drawing.Point(84, 69)
        Me.login.Name = "login"
        Me.login.Size = New System.Drawing.Size(73, 23)
        Me.login.TabIndex = 2
        Me.login.Text = "登陆"
        Me.login.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = " 密码 :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "E-Mail:"
        '
        'WebClient1
        '
        Me.WebClient1.BaseAddress = "https://www.dnspod.com/API/"
        Me.WebClient1.CachePolicy = Nothing
        Me.WebClient1.Credentials = Nothing
        Me.WebClient1.Encoding = CType(resources.GetObject("WebClient1.Encoding"), System.Text.Encoding)
        Me.WebClient1.Headers = CType(resources.GetObject("WebClient1.Headers"), System.Net.WebHeaderCollection)
        Me.WebClient1.QueryString = CType(resources.GetObject("WebClient1.QueryString"), System.Collections.Specialized.NameValueCollection)
        Me.WebClient1.UseDefaultCredentials = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.Button1)
        Me.GroupBox4.Controls.Add(Me.ttl)
        Me.GroupBox4.Controls.Add(Me.mx)
        Me.GroupBox4.Controls.Add(Me.type)
        Me.GroupBox4.Controls.Add(Me.value)
        Me.GroupBox4.Controls.Add(Me.hostname)
        Me.GroupBox4.Controls.Add(Me.line)
        Me.GroupBox4.Location = New System.Drawing.Point(237, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(488, 100)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "添加记录"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(434, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(27, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "TTL"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(387, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(23, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "MX"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(310, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(31, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "类型"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(192, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "记录值"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(96, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "主机名"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(32, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "线路"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(22, 70)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(454, 23)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "添加/修改"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ttl
        '
        Me.ttl.Location = New System.Drawing.Point(426, 43)
        Me.ttl.Name = "ttl"
        Me.ttl.Size = New System.Drawing.Size(44, 20)
        Me.ttl.TabIndex = 6
        '
        'mx
        '
        Me.mx.Location = New System.Drawing.Point(376, 43)
        Me.mx.Name = "mx"
        Me.mx.Size = New System.Drawing.Size(44, 20)
        Me.mx.TabIndex = 5
        '
        'type
        '
        Me.type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.type.FormattingEnabled = True
        Me.type.Items.AddRange(New Object() {"A", "CNAME", "MX", "URL", "NS", "TXT", "AAAA"})
        Me.type.Location = New System.Drawing.Point(288, 43)
        Me.type.Name = "type"
        Me.type.Size = New System.Drawing.Size(81, 21)
        Me.type.TabIndex = 4
        '
        'value
        '
        Me.value.Location = New System.Drawing.Point(156, 43)
        Me.value.Name = "value"
        Me.value.Size = New System.Drawing.Size(126, 20)
        Me.value.TabIndex = 3
        '
        'hostname
        '
        Me.hostname.Location = New System.Drawing.Point(88, 42)
        Me.hostname.Name = "hostname"
        Me.hostname.Size = New System.Drawing.Size(62, 20)
        Me.hostname.TabIndex = 2
        '
        'line
        '
        Me.line.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.line.FormattingEnabled = True
        Me.line.Items.AddRange(New Object() {"通用", "电信", "联通", "教育"})
        Me.line.Location = New System.Drawing.Point(22, 42)
        Me.line.Name = "line"
        Me.line.Size = New System.Drawing.Size(60, 21)
        Me.line.TabIndex = 1
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(726, 427)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.MinimumSize = New System.Drawing.Size(742, 465)
        Me.Name = "Form1"
        Me.Text = "DNSPod 客户端 v2.1  by valravel"
        Me.GroupBox1.ResumeLayout(False)
        Me.domainmenu.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.subdomainmenu.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents domain As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents subdomain As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pwd As System.Windows.Forms.TextBox
    Friend WithEvents uid As System.Windows.Forms.TextBox
    Friend WithEvents login As System.Windows.Forms.Button
    Friend WithEvents WebClient1 As System.Net.WebClient
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents line As System.Windows.Forms.ComboBox
    Friend WithEvents value As System.Windows.Forms.TextBox
    Friend WithEvents hostname As System.Windows.Forms.TextBox
    Friend WithEvents type As System.Windows.Forms.ComboBox
    Friend WithEvents ttl As System.Windows.Forms.TextBox
    Friend WithEvents mx As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents domainmenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tianjiayuming As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents shanchuyuming As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents subdomainmenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents shanchujilu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ddns As System.Windows.Forms.ToolStripMenuItem

End Class
