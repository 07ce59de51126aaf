<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.Web1 = New System.Windows.Forms.WebBrowser()
        Me.Web2 = New System.Windows.Forms.WebBrowser()
        Me.ButCk = New System.Windows.Forms.Button()
        Me.TBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.TSta1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SSp1 = New System.Windows.Forms.StatusStrip()
        Me.TWebSite = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tip = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.File1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteResHtmlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteSetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ClearResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Set1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoCKPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllowCheckBut = New System.Windows.Forms.ToolStripMenuItem()
        Me.HtmlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.论坛点赞ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.About1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ComURL = New System.Windows.Forms.ComboBox()
        Me.ButRes = New System.Windows.Forms.Button()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Web3 = New System.Windows.Forms.WebBrowser()
        Me.SSp1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Web1
        '
        Me.Web1.Location = New System.Drawing.Point(0, 90)
        Me.Web1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.Web1.Name = "Web1"
        Me.Web1.Size = New System.Drawing.Size(693, 403)
        Me.Web1.TabIndex = 0
        Me.Web1.Url = New System.Uri("", System.UriKind.Relative)
        '
        'Web2
        '
        Me.Web2.Location = New System.Drawing.Point(929, 141)
        Me.Web2.MinimumSize = New System.Drawing.Size(20, 20)
        Me.Web2.Name = "Web2"
        Me.Web2.Size = New System.Drawing.Size(380, 243)
        Me.Web2.TabIndex = 5
        Me.Web2.Url = New System.Uri("about:blank?state=ok", System.UriKind.Absolute)
        '
        'ButCk
        '
        Me.ButCk.Font = New System.Drawing.Font("SimSun", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ButCk.ForeColor = System.Drawing.Color.Red
        Me.ButCk.Location = New System.Drawing.Point(578, 38)
        Me.ButCk.Name = "ButCk"
        Me.ButCk.Size = New System.Drawing.Size(171, 39)
        Me.ButCk.TabIndex = 9
        Me.ButCk.Text = "挑选"
        Me.ButCk.UseVisualStyleBackColor = True
        '
        'TBar1
        '
        Me.TBar1.Name = "TBar1"
        Me.TBar1.Size = New System.Drawing.Size(200, 26)
        '
        'TSta1
        '
        Me.TSta1.Name = "TSta1"
        Me.TSta1.Size = New System.Drawing.Size(65, 27)
        Me.TSta1.Text = "TSta1"
        '
        'SSp1
        '
        Me.SSp1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TBar1, Me.TSta1, Me.TWebSite, Me.tip})
        Me.SSp1.Location = New System.Drawing.Point(0, 571)
        Me.SSp1.Name = "SSp1"
        Me.SSp1.Size = New System.Drawing.Size(1309, 32)
        Me.SSp1.TabIndex = 10
        Me.SSp1.Text = "SSp1"
        '
        'TWebSite
        '
        Me.TWebSite.Name = "TWebSite"
        Me.TWebSite.Size = New System.Drawing.Size(91, 27)
        Me.TWebSite.Text = "WebSite"
        Me.TWebSite.Visible = False
        '
        'tip
        '
        Me.tip.Name = "tip"
        Me.tip.Size = New System.Drawing.Size(0, 27)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.File1, Me.Set1, Me.AllowCheckBut, Me.HtmlToolStripMenuItem, Me.论坛点赞ToolStripMenuItem, Me.About1, Me.ExitToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1309, 35)
        Me.MenuStrip1.TabIndex = 11
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'File1
        '
        Me.File1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PathToolStripMenuItem, Me.ToolStripSeparator1, Me.DeleteResHtmlToolStripMenuItem, Me.DeleteSetToolStripMenuItem, Me.ToolStripSeparator2, Me.ClearResultsToolStripMenuItem})
        Me.File1.Name = "File1"
        Me.File1.Size = New System.Drawing.Size(64, 31)
        Me.File1.Text = "文件"
        '
        'PathToolStripMenuItem
        '
        Me.PathToolStripMenuItem.Name = "PathToolStripMenuItem"
        Me.PathToolStripMenuItem.Size = New System.Drawing.Size(204, 32)
        Me.PathToolStripMenuItem.Text = "程序路径"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(201, 6)
        '
        'DeleteResHtmlToolStripMenuItem
        '
        Me.DeleteResHtmlToolStripMenuItem.Name = "DeleteResHtmlToolStripMenuItem"
        Me.DeleteResHtmlToolStripMenuItem.Size = New System.Drawing.Size(204, 32)
        Me.DeleteResHtmlToolStripMenuItem.Text = "删除结果文件"
        '
        'DeleteSetToolStripMenuItem
        '
        Me.DeleteSetToolStripMenuItem.Name = "DeleteSetToolStripMenuItem"
        Me.DeleteSetToolStripMenuItem.Size = New System.Drawing.Size(204, 32)
        Me.DeleteSetToolStripMenuItem.Text = "删除设置"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(201, 6)
        '
        'ClearResultsToolStripMenuItem
        '
        Me.ClearResultsToolStripMenuItem.Name = "ClearResultsToolStripMenuItem"
        Me.ClearResultsToolStripMenuItem.Size = New System.Drawing.Size(204, 32)
        Me.ClearResultsToolStripMenuItem.Text = "清理右侧记录"
        '
        'Set1
        '
        Me.Set1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AutoCheckToolStripMenuItem, Me.AutoCKPageToolStripMenuItem, Me.AutoSaveToolStripMenuItem})
        Me.Set1.Name = "Set1"
        Me.Set1.Size = New System.Drawing.Size(164, 31)
        Me.Set1.Text = "自动翻页等设置"
        '
        'AutoCheckToolStripMenuItem
        '
        Me.AutoCheckToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
        Me.AutoCheckToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.AutoCheckToolStripMenuItem.Name = "AutoCheckToolStripMenuItem"
        Me.AutoCheckToolStripMenuItem.Size = New System.Drawing.Size(209, 32)
        Me.AutoCheckToolStripMenuItem.Tag = ""
        Me.AutoCheckToolStripMenuItem.Text = "Auto Check"
        Me.AutoCheckToolStripMenuItem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'AutoCKPageToolStripMenuItem
        '
        Me.AutoCKPageToolStripMenuItem.Name = "AutoCKPageToolStripMenuItem"
        Me.AutoCKPageToolStripMenuItem.Size = New System.Drawing.Size(209, 32)
        Me.AutoCKPageToolStripMenuItem.Text = "Auto CKPage"
        '
        'AutoSaveToolStripMenuItem
        '
        Me.AutoSaveToolStripMenuItem.Name = "AutoSaveToolStripMenuItem"
        Me.AutoSaveToolStripMenuItem.Size = New System.Drawing.Size(209, 32)
        Me.AutoSaveToolStripMenuItem.Text = "Auto Save"
        '
        'AllowCheckBut
        '
        Me.AllowCheckBut.Font = New System.Drawing.Font("Microsoft YaHei", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.AllowCheckBut.ForeColor = System.Drawing.Color.Crimson
        Me.AllowCheckBut.Name = "AllowCheckBut"
        Me.AllowCheckBut.Size = New System.Drawing.Size(100, 31)
        Me.AllowCheckBut.Text = "停止挑选"
        '
        'HtmlToolStripMenuItem
        '
        Me.HtmlToolStripMenuItem.Name = "HtmlToolStripMenuItem"
        Me.HtmlToolStripMenuItem.Size = New System.Drawing.Size(144, 31)
        Me.HtmlToolStripMenuItem.Text = "打开选择结果"
        '
        '论坛点赞ToolStripMenuItem
        '
        Me.论坛点赞ToolStripMenuItem.Name = "论坛点赞ToolStripMenuItem"
        Me.论坛点赞ToolStripMenuItem.Size = New System.Drawing.Size(104, 31)
        Me.论坛点赞ToolStripMenuItem.Text = "论坛点赞"
        '
        'About1
        '
        Me.About1.Name = "About1"
        Me.About1.Size = New System.Drawing.Size(64, 31)
        Me.About1.Text = "关于"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(104, 31)
        Me.ExitToolStripMenuItem.Text = "退出软件"
        '
        'Timer1
        '
        Me.Timer1.Interval = 2000
        '
        'ComURL
        '
        Me.ComURL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComURL.Font = New System.Drawing.Font("Microsoft YaHei", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ComURL.FormattingEnabled = True
        Me.ComURL.Location = New System.Drawing.Point(12, 38)
        Me.ComURL.Name = "ComURL"
        Me.ComURL.Size = New System.Drawing.Size(528, 38)
        Me.ComURL.TabIndex = 13
        '
        'ButRes
        '
        Me.ButRes.Font = New System.Drawing.Font("SimSun", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ButRes.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ButRes.Location = New System.Drawing.Point(1142, 37)
        Me.ButRes.Name = "ButRes"
        Me.ButRes.Size = New System.Drawing.Size(155, 39)
        Me.ButRes.TabIndex = 14
        Me.ButRes.Text = "展开"
        Me.ButRes.UseVisualStyleBackColor = True
        '
        'Web3
        '
        Me.Web3.Location = New System.Drawing.Point(1006, 221)
        Me.Web3.MinimumSize = New System.Drawing.Size(20, 20)
        Me.Web3.Name = "Web3"
        Me.Web3.Size = New System.Drawing.Size(196, 88)
        Me.Web3.TabIndex = 15
        Me.Web3.Url = New System.Uri("about:blank", System.UriKind.Absolute)
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1309, 603)
        Me.Controls.Add(Me.ButRes)
        Me.Controls.Add(Me.ComURL)
        Me.Controls.Add(Me.SSp1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.ButCk)
        Me.Controls.Add(Me.Web1)
        Me.Controls.Add(Me.Web2)
        Me.Controls.Add(Me.Web3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "谷歌百度等搜索结果广告死链剔除工具V1.1。吾爱破解：SampleUser-[2017.12.10解决自动翻页bug]"
        Me.SSp1.ResumeLayout(False)
        Me.SSp1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Web1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Web2 As System.Windows.Forms.WebBrowser
    Friend WithEvents ButCk As System.Windows.Forms.Button
    Friend WithEvents TBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents TSta1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SSp1 As System.Windows.Forms.StatusStrip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents File1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Set1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents About1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents HtmlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PathToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteResHtmlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteSetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ClearResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ComURL As System.Windows.Forms.ComboBox
    Friend WithEvents TWebSite As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ButRes As System.Windows.Forms.Button
    Friend WithEvents AutoSaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoCKPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents tip As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Web3 As System.Windows.Forms.WebBrowser
    Friend WithEvents AllowCheckBut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 论坛点赞ToolStripMenuItem As ToolStripMenuItem
End Class
