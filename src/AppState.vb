' Holds the program's shared state in module-level fields: the search-site choice, progress
' counters, option flags, and the paths of the settings file and a per-day HTML result file.
' ReadSet loads the saved real-address count from the settings file, and WrSet writes it back.
' CreateResHtml makes the config folders and seeds today's result file; WrResHtml then appends to
' that file. ReShowFrmMain lays out FrmMain's two browser panes and toolbar from the current
' window size, and shows the option flags in button and menu texts.
Imports System.Text
Imports System.IO
Module AppState
	'---------------------
	Public WebSiteN As String = "baidu"		'批量搜索网站-baidu-sogou-360-Google
	Public TTc0 As Integer=0		'当前操作步骤
	Public TTc1 As Integer=0        '操作总步骤
    Public TTc As Integer=0			'每项完成步骤
	Public TTcc As Integer=0
	Public FreOK As Boolean=false	'登录有效检查完毕状态
	Public TJstring As String=""    '统计字符串
	Public TJurl As String="http://stats.example/appset/index.html?a=gfilter&v=1.1"
	
	'----以下由程序读取appset.set 触发
	Public TrueWebN As Integer  '已保存真实网址编号
	Public ResShow As Boolean=True  '是否显示结果
	Public AutoSave As Boolean=True 	'自动保存
	Public AllowCheck As Boolean=True 	'自动抓取
	Public AutoCheck As Boolean=True 	'自动检查
	Public AutoClickNextP As Boolean=True  '自动翻页
	Public AppPath As String=Application.StartupPath
	Public FileSetPath As String=Application.StartupPath & "\config\appset.set"  '配置文件路径
	''' <summary>
	''' The date is fixed once, when the module is first used, so a run that passes midnight keeps
	''' appending to the earlier day's file.
	''' </summary>
	Public FileResHtmlPath As String=Application.StartupPath & "\config\reshtml-" & Format(Now(),"yyyy-MM-dd") & ".html"  '结果文件路径
	
	'---生成随机码
    Public Function CreateRandomString(ByVal Length As Integer, ByVal ParamArray Arrs() As String) As String
        Dim I As Integer
        Dim Str As String = ""
        Dim Rdm As System.Random
        Rdm = New System.Random()
		'生成随机码 
        For I = 1 To Length
            ' Next(48, 58) yields codes 48 to 57, the characters "0" to "9", so the result is
            ' Length decimal digits; a Length below 1 returns an empty string.
            Dim CodeChar As String = Chr(Rdm.Next(48, 58))
            Str = Str & CodeChar
        Next
        '-------------------------
        Return Str
    End Function
	'---获取MAC地址
	Public Function GetMacAdd() As String
		Dim str As String =""
		Dim MacA As String =""
		Dim interfaces() As System.Net.NetworkInformation.NetworkInterface
		interfaces = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
		If interfaces.Length > 0 Then
			For Each adapter As System.Net.NetworkInformation.NetworkInterface In interfaces
				' MacA keeps the address of the last adapter whose name contains the text; if no
				' adapter matches, an empty string is returned.
				If InStr(adapter.Name,"本地连接")>0 Then MacA=adapter.GetPhysicalAddress().ToString()
                '网卡物理地址字符串
                str = str & "MAC地址：" & adapter.GetPhysicalAddress().ToString() & Environment.NewLine
                '网络名称
                str = str & "网络连接：" & adapter.Name & "-" & Environment.NewLine
                '网卡序列号（Id）
                str = str & "网卡序列号：" & adapter.Id & Environment.NewLine
                '网络类型
                str = str & "网络类型：" & adapter.NetworkInterfaceType.ToString() & Environment.NewLine
                '网络速度
                str = str & "网络速度：" & (adapter.Speed / 1000000).ToString() & "MB" & Environment.NewLine
			Next
		End If 
		Return  MacA
	End Function
	'-------------------
	'---重新显示Frm
	Sub ReShowFrmMain
		' Any exception during layout is ignored, leaving the controls where they were.
		Try
			FrmMain.Web1.Left=0
			FrmMain.Web1.Top=90
            ' Web1 starts 90 down and leaves 80 at the bottom; for example, a form 800 high gives
            ' a pane 630 high.
            FrmMain.Web1.Height = FrmMain.Height - FrmMain.Web1.Top - 80
            FrmMain.Web2.Top = FrmMain.Web1.Top
            FrmMain.Web2.Width = 400
            FrmMain.Web2.Height = FrmMain.Web1.Height
            If ResShow = True Then
                ' With a form 1200 wide, Web1 is 1200 - 400 - 22 = 778 and Web2 starts at 781;
                ' without ResShow, Web1 takes Width - 20 and Web2 is pushed to Width - 17, mostly
                ' past the right edge.
                FrmMain.Web1.Width = FrmMain.Width - FrmMain.Web2.Width - 22
            Else
                FrmMain.Web1.Width = FrmMain.Width - 20
            End If
            FrmMain.Web2.Left = FrmMain.Web1.Width + 3
            ' The buttons are chained from the right: ButRes sits 20 from the edge, ButCk 5 to its
            ' left, and ComURL fills from x = 10 up to 5 before ButCk.
            FrmMain.ButRes.Left = FrmMain.Width - FrmMain.ButRes.Width - 20
			FrmMain.ButCk.Left=FrmMain.ButRes.Left-FrmMain.ButCk.Width-5
			FrmMain.ComURL.Left=10
			FrmMain.ComURL.Width=FrmMain.ButCk.Left-FrmMain.ComURL.Left-5
            If AllowCheck = True Then FrmMain.AllowCheckBut.Text = "停止挑选" Else FrmMain.AllowCheckBut.Text = "开启挑选"
            If AutoCheck = True Then FrmMain.AutoCheckToolStripMenuItem.Text = "√ 自动挑选" Else FrmMain.AutoCheckToolStripMenuItem.Text = "   自动挑选"
            If AutoClickNextP = True Then FrmMain.AutoCKPageToolStripMenuItem.Text = "√ 自动翻页" Else FrmMain.AutoCKPageToolStripMenuItem.Text = "   自动翻页"
            If AutoSave = True Then FrmMain.AutoSaveToolStripMenuItem.Text = "√ 自动保存" Else FrmMain.AutoSaveToolStripMenuItem.Text = "   自动保存"
        Catch ex As Exception
			
		End Try
	End sub
	
	'---打开第一项
	Sub GoFirst
        FrmMain.ComURL.Items.Add("https://www.google.com/ncr")
        FrmMain.ComURL.Items.Add("http://www.baidu.com")
        FrmMain.ComURL.Items.Add("https://www.sogou.com/")
        FrmMain.ComURL.Items.Add("https://www.so.com/")

        ' Index 1 is the second entry added, Baidu, which matches the default WebSiteN; each call
        ' appends all four entries again.
        FrmMain.ComURL.SelectedIndex = 1
	end Sub
	
	
	'---读取配置文件
	Sub ReadSet()
		Dim Resreader As StreamReader
		Dim CstrReadLine As String=0
		If File.Exists(FileSetPath) Then '存在
			Resreader = New StreamReader(FileSetPath,System.Text.Encoding.Default)
			' Only the last line read is kept in CstrReadLine.
			Do While Resreader.Peek()>0
				CstrReadLine=Resreader.ReadLine()
			Loop
			Resreader.Close()
            Resreader = Nothing
			' If the file has no lines, CstrReadLine keeps its initial "0" and TrueWebN becomes 0;
			' otherwise the text is converted implicitly to Integer.
			TrueWebN=CstrReadLine '已存储真实网址数
		End If
	End sub
	'---保存配置文件
	Sub WrSet()
        Dim ResWriter As StreamWriter = Nothing '真实网址
        ' False overwrites the file, so it always holds just the one count; the config folder must
        ' already exist, which CreateResHtml ensures.
        ResWriter = New StreamWriter(FileSetPath, False)
		ResWriter.WriteLine(TrueWebN)
		ResWriter.Flush()
		ResWriter.Close()
		ResWriter = Nothing
	End sub
	'---创建结果文件
	Sub CreateResHtml
		Dim NFileI As FileInfo
		' The settings path is used only for its folder, so that WrSet can later write there.
		NFileI = New FileInfo(FileSetPath)
		'-检查目录 不存在时创建 ，存在时保存
		If Directory.Exists(NFileI.DirectoryName) = False Then Directory.CreateDirectory(NFileI.DirectoryName)
		NFileI=Nothing
		'--------------------------
		NFileI = New FileInfo(FileResHtmlPath)
		'-检查目录 不存在时创建 ，存在时保存
		If Directory.Exists(NFileI.DirectoryName) = False Then Directory.CreateDirectory(NFileI.DirectoryName)
		NFileI=Nothing
		' The greeting is written only when today's file is new, so restarting on the same day
		' appends to the existing results.
		If Not File.Exists(FileResHtmlPath) Then
			Dim Ostr As String = "欢迎使用搜索结果筛选小工具" & Format(Now(),"yyyy-MM-dd H:mm:ss") & TJstring
            WrResHtml(Ostr)
		End If
	End sub
	'---保存所搜结果到HTMLL文件
	Sub WrResHtml(ByVal resStr As String)
		Dim ResWriter As StreamWriter = Nothing '真实网址
        ' True opens the file for appending, and each call adds a blank line before the text.
        ResWriter = New StreamWriter(FileResHtmlPath, True)
		ResWriter.WriteLine()
		ResWriter.WriteLine(resStr)
		ResWriter.Flush()
		ResWriter.Close()
		ResWriter = Nothing
	End sub

    '---删除文件
	Sub DeleteFile(ByVal FilePath As String)
		If File.Exists(FilePath) Then
		File.Delete(FilePath)
		MsgBox("DELETE OK->" & vbCrLf & FilePath)
		Else
		MsgBox("File is NOT Exits->" & vbCrLf & FilePath)
		End If
	End Sub
	'---读取搜索器
    Function WebSearcher()
        Select Case WebSiteN
            Case "baidu"
                WebSearcher = "百度"
            Case "sogou"
                WebSearcher = "搜狗"
            Case "360"
                WebSearcher = "360"
            Case Else
                WebSearcher = "谷歌"
        End Select
    End Function
	
End Module
