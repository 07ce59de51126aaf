Imports System.IO

Imports System.ComponentModel

Partial Public Class FrmMain
    Private WithEvents oTrueUrl As GetTrueUrlClass
    Private TrueUrl As GetTrueUrlClass

    Delegate Sub myInvokes(ByVal Arg As String)

    Public Sub GetAppTh()
        ' If the fetch fails, the title and tip keep their designer values and the Web3 navigation is
        ' skipped; a tag the page lacks leaves its text empty.
        Try
            Dim InfoHtml = GetUrlTxt("https://appinfo.example/settings/info.html")
            Me.Text = AQRegX1(InfoHtml, "<apptext>(?<url>[\s\S]*?)</apptext>")
            tip.Text = AQRegX1(InfoHtml, "<apptip>(?<url>[\s\S]*?)</apptip>")

            Web3.Navigate(TJurl + "&u=" + GetMacAdd() + "&t=" + CreateRandomString(8))

        Catch ex As Exception

        End Try
    End Sub

    Public Sub MyDoing(ByVal Res As String) Handles oTrueUrl.DoIng
        ' DoIng is raised off the UI thread, so the chunk is marshalled to the form's thread
        ' before any control is touched. Invoke blocks until the UI thread has run it.
        Me.Invoke(New myInvokes(AddressOf myDoingInvokeMethod), Res)
    End Sub

    Public Sub myDoingInvokeMethod(ByVal Arg As String)
        ' Each chunk is appended to the right-hand panel, so results pile up until the panel is
        ' cleared.
        Web2.Document.Body.InnerHtml += Arg
        If AutoSave Then
            ' With AutoSave on, each chunk goes to the result file as it arrives, and WrSet runs
            ' after it.
            WrResHtml(Arg)
            WrSet()
        End If
        '让页面自动拉到底部
        Web2.Document.Window.ScrollTo(0, Web2.Document.Body.GetAttribute("scrollHeight"))
        '计算百分比，最大值限制
        TBar1.Minimum = TTc0
        ' The progress bar's Value setter throws unless the value lies between Minimum and
        ' Maximum, so TTc must stay within TTc0..TTc1.
        TBar1.Maximum = TTc1
        TBar1.Value = TTc
    End Sub

    Public Sub myEventHandler(ByVal ResUrl As String) Handles oTrueUrl.ThreadComplete
        Try
            ' Exceptions from Invoke, such as those raised after the form is closed, are discarded
            ' here.
            Me.Invoke(New myInvokes(AddressOf myInvokeMethod), ResUrl)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub myInvokeMethod(ByVal Arg As String)
        ' This re-enables the controls that ButCk_Click disabled when the run started.
        ButCk.Enabled = True
        ComURL.Enabled = True
        TSta1.Text = "That is OK."
        '计算百分比，最大值限制
        TBar1.Minimum = TTc0
        TBar1.Maximum = TTc1
        TBar1.Value = TTc
        ' All three flags must be on to turn the page. Clearing AllowCheck through AllowCheckBut
        ' is what ends the loop: next page, then title change, then ButCk, then a check, then here
        ' again.
        If AllowCheck And AutoCheck And AutoClickNextP Then

            ' WebSiteN is only ever set to "baidu", "360" or "sogou". Any other site falls to the
            ' span "Next" search.
            Select Case WebSiteN
                Case "baidu"
                    For Each rep As Object In Web1.Document.GetElementsByTagName("A")
                        If rep.innertext = "下一页>" Then
                            ' The link text must match exactly. Exit For makes sure only the first
                            ' match is clicked once.
                            rep.InvokeMember("click")
                            Exit For
                        End If
                    Next
                Case "sogou"
                    For Each rep As Object In Web1.Document.GetElementsByTagName("A")
                        If rep.innertext = "下一页" Then
                            rep.InvokeMember("click")
                            Exit For
                        End If
                    Next
                Case "360"
                    For Each rep As Object In Web1.Document.GetElementsByTagName("A")
                        If rep.innertext = "下一页" Then
                            rep.InvokeMember("click")
                            Exit For
                        End If
                    Next
                Case Else
                    For Each rep As Object In Web1.Document.GetElementsByTagName("span")
                        If rep.innertext = "Next" Then
                            rep.InvokeMember("click")
                            Exit For
                        End If
                    Next
            End Select

        End If
    End Sub

    Private Sub ButCk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButCk.Click
        '开始进行全部的挑选
        AllowCheck = True
        '设置清零，等待新网页加载
        TTc0 = 1
        ReShowFrmMain()
        ButCk.Enabled = False
        ComURL.Enabled = False
        ' The check runs on whatever Web1 holds at the moment of the click.
        Dim ResHtml = Web1.Document.Body.InnerHtml
        MyCheckRes(ResHtml, WebSiteN)

        TSta1.Text = "I am running..."
    End Sub

    Private Sub FrmMain_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        TrueUrl = Nothing
        oTrueUrl = Nothing
        Application.Exit()
    End Sub

    Private Sub Main_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ReShowFrmMain()
    End Sub

    Private Sub Web2_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles Web2.DocumentCompleted
        '在这里写点什么都行，不干扰主页面
        If TTcc = 0 Then
            ' The header is written only while TTcc is 0.
            Web2.Document.Body.InnerHtml = "优化精选—" & Format(Now(), "yyyy-MM-dd H:mm:ss") & TJstring
        End If
    End Sub

    Private Sub About1_Click(sender As Object, e As EventArgs) Handles About1.Click
        AboutBox1.Show()
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim saveFile As New SaveFileDialog()
        saveFile.DefaultExt = "*.html "
        saveFile.Filter = "text Files|*.html "
        If (saveFile.ShowDialog() = DialogResult.OK And saveFile.FileName.Length > 0) Then
            ' The True argument opens the file in append mode, so saving again to the same file
            ' adds the panel content after what is already there.
            Dim objWriter As StreamWriter = New StreamWriter(saveFile.FileName, True)
            Try
                objWriter.WriteLine()
                objWriter.WriteLine(Web2.Document.Body.InnerHtml)
                objWriter.WriteLine()
            Catch Ex As Exception
                Throw
            Finally
                ' The writer is closed even when the write fails; the exception is then rethrown.
                objWriter.Close()
            End Try
        End If
    End Sub

    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ReShowFrmMain()
            TSta1.Text = "I am Ready."
            ' An exception in any of these steps skips the rest, including enabling Timer1.
            GoFirst()
            CreateResHtml()
            ReadSet()
            Timer1.Enabled = True

        Catch ex As Exception

        End Try
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' This runs in the constructor, before Load starts any navigation.
        AQ_JnE.SetBrowserFeatureControl()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim ExplorerPid As Integer
        ExplorerPid = Shell("explorer.exe """ & FileResHtmlPath & """", AppWinStyle.NormalNoFocus, False)
        If ExplorerPid <> 0 Then
            Shell("Taskkill /PID " & ExplorerPid, AppWinStyle.Hide, False)
        End If
    End Sub

    ''' <summary>
    ''' 打开结果文件，以友好的浏览器形式
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub HtmlToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HtmlToolStripMenuItem.Click
        Try
            If IO.File.Exists(FileResHtmlPath) Then
                Dim ExplorerPid As Integer
                ExplorerPid = Shell("explorer.exe """ & FileResHtmlPath & """", AppWinStyle.NormalNoFocus, False)
                If ExplorerPid <> 0 Then
                    Shell("Taskkill /PID " & ExplorerPid, AppWinStyle.Hide, False)
                End If
            Else
                MsgBox("File is NOT Exits->" & vbCrLf & FileResHtmlPath)
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub PathToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PathToolStripMenuItem.Click
        Dim applpath As String
        Dim ExplorerPid As Integer
        applpath = Application.StartupPath
        ExplorerPid = Shell("explorer.exe """ & applpath & """", AppWinStyle.NormalNoFocus, False)
        If ExplorerPid <> 0 Then
            Shell("Taskkill /PID " & ExplorerPid, AppWinStyle.Hide, False)
        End If
    End Sub

    Private Sub DeleteResHtmlToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteResHtmlToolStripMenuItem.Click
        ' No existence check is made here.
        DeleteFile(FileResHtmlPath)
    End Sub

    Private Sub DeleteSetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteSetToolStripMenuItem.Click
        DeleteFile(FileSetPath)
        ' TrueWebN is reset together with the settings file.
        TrueWebN = 0

    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' 清理右侧记录
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ClearResultsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearResultsToolStripMenuItem.Click
        Web2.Document.Body.InnerHtml = "优化精选xx" & Format(Now(), "yyyy-MM-dd H:mm:ss") & TJstring
    End Sub

    Private Sub ComURL_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComURL.SelectedIndexChanged
        Dim WebURL As String
        WebURL = ComURL.Text
        ' The checks are not exclusive, so a later match overrides an earlier one. A URL that
        ' matches none of them keeps the previous WebSiteN.
        If InStr(WebURL, "baidu.com") > 0 Then
            WebSiteN = "baidu"
        End If
        If InStr(WebURL, "so.com") > 0 Then
            WebSiteN = "360"
        End If
        If InStr(WebURL, "sogou.com") > 0 Then
            WebSiteN = "sogou"
        End If
        TWebSite.Text = WebSiteN

    End Sub

    Private Sub ButRes_Click(sender As Object, e As EventArgs) Handles ButRes.Click
        '收缩按钮，相关的代码
        ResShow = Not ResShow
        ReShowFrmMain()
    End Sub

    Private Sub AutoSaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutoSaveToolStripMenuItem.Click
        AutoSave = Not AutoSave
        ReShowFrmMain()
    End Sub

    Private Sub AutoCheckToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutoCheckToolStripMenuItem.Click
        AutoCheck = Not AutoCheck
        ReShowFrmMain()
    End Sub

    Private Sub AllowCheckToolStripMenuItem_Click(sender As Object, e As EventArgs)
        AllowCheck = Not AllowCheck
        ReShowFrmMain()
    End Sub

    Private Sub AutoCKPageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutoCKPageToolStripMenuItem.Click
        AutoClickNextP = Not AutoClickNextP
        ReShowFrmMain()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' 这里用以判断，页面加载完成，再进行挑选，
    ''' 2017.12.10-开始Debug当前的自动翻页bug
    ''' 2017.12.26-开始分析加速方法
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Web1_DocumentCompleted(ByVal sender As Object, ByVal e As WebBrowserDocumentCompletedEventArgs) Handles Web1.DocumentCompleted
        If TTc0 = 0 Then
            Exit Sub
        End If
        Select Case WebSiteN
            Case "sogou"
                If AllowCheck And AutoCheck Then
                    ButCk.PerformClick()
                End If
                '计算百分比，最大值限制
                TBar1.Value = TBar1.Maximum
            Case Else

        End Select
    End Sub

    Private Sub Web1_DocumentTitleChanged(sender As Object, e As EventArgs) Handles Web1.DocumentTitleChanged
        If TTc0 = 0 Then
            Exit Sub
        End If
        Select Case WebSiteN
            Case "sogou"

                Exit Sub
            Case Else
                ' The title can change before the page has finished loading, so the check waits
                ' for ReadyState Complete.
                If Web1.ReadyState = WebBrowserReadyState.Complete Then
                    '等待加载完成之后才能进行下面的步骤
                    If AllowCheck And AutoCheck Then
                        ' PerformClick starts a fresh check of each newly loaded page.
                        ButCk.PerformClick()
                    End If
                    '计算百分比，最大值限制
                    TBar1.Value = TBar1.Maximum
                End If

        End Select
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs)
    End Sub


    ' 对应，自动翻页的带Next出错bug

#Region "下面的代码用于处理自动翻页bug"

    Private Sub ComURL_TextChanged(sender As Object, e As EventArgs) Handles ComURL.SelectedIndexChanged
        ' ComURL is a DropDownList, so its text changes only when an item is selected, and every
        ' selection navigates. Mono raises no TextChanged for that, so the selection is handled.
        Web1.Navigate(ComURL.Text)
    End Sub


    Private Sub ToolStripTextBox1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        Web1.Navigate(ComURL.Text)
    End Sub


    ''' <summary>
    ''' 在程序开始的地方，这个可以执行一些业务初始化的程序
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Timer1 (2000 ms) is enabled in Load and switches itself off, so the remote settings are
        ' fetched once, about two seconds after start-up.
        GetAppTh()
        Timer1.Enabled = False
    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Set1_Click(sender As Object, e As EventArgs) Handles Set1.Click

    End Sub

    Private Sub AllowCheckBut_Click(sender As Object, e As EventArgs) Handles AllowCheckBut.Click
        AllowCheck = Not AllowCheck
        ' Turning checking back on re-enables the controls. Turning it off leaves them as they
        ' are.
        If AllowCheck = True Then
            ComURL.Enabled = True
            ButCk.Enabled = True
        End If

        ReShowFrmMain()
    End Sub

    ''' <summary>
    ''' 访问软件的论坛
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub 论坛点赞ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 论坛点赞ToolStripMenuItem.Click, TWebSite.Click
        ' The settings page is fetched again on every click.
        Dim InfoHtml = GetUrlTxt("https://appinfo.example/settings/info.html")
        OpenWebLink(AQRegX1(InfoHtml, "<appdz>(?<url>[\s\S]*?)</appdz>"))
    End Sub

    Private Sub OpenWebLink(ByVal turl As String)
        Dim target As Uri = Nothing
        ' Only absolute http or https URLs are opened; any other value is ignored without a
        ' message.
        If Uri.TryCreate(turl, UriKind.Absolute, target) AndAlso (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) Then
            Process.Start(target.AbsoluteUri)
        End If
    End Sub


#End Region

End Class
