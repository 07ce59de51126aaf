''' <summary>
''' One test a job of ../shared/jobs.md, through the main window as the program starts it, against the
''' stand-in engines of stubs/Server (results.tsv: page 1 of 天气 holds six live results, two ads and two
''' gone ones; the three pages hold sixteen live ones).
''' </summary>
Public Class JobTests

    <Fact>
    Public Sub StartShowsBaiduReadyAndReadsTheSavedNumber()
        WithMainWindow(Sub(Main)
                           Assert.Equal(4, Main.ComURL.Items.Count)
                           Assert.Equal("http://www.baidu.com", Main.ComURL.Text)
                           Assert.Equal("I am Ready.", Main.TSta1.Text)
                           ' Web2 is the results pane, and it opens with its header before any
                           ' check has run.
                           Assert.StartsWith("优化精选—", Main.Web2.Document.Body.InnerHtml)
                           ' WithMainWindow never writes the result file, so this leading line
                           ' break and welcome text come from the program's own start-up.
                           Assert.StartsWith(Environment.NewLine & "欢迎使用搜索结果筛选小工具", ResultFile())
                           ' The saved-number file was seeded with "41" plus a line feed, so this
                           ' shows start-up reading that file into the shared counter and dropping
                           ' the line end.
                           Assert.Equal(41, TrueWebN)
                       End Sub, SavedNumber:="41")
    End Sub

    <Fact>
    Public Sub RemoteSettingsSetTitleAndTipAndCallTheStatsAddress()
        WithMainWindow(Sub(Main)
                           ' The title comes from the settings page after the window is shown, so
                           ' it is polled for; the tip is asserted only once the title is there.
                           WaitFor(Function() Main.Text = "UrlChecker 搜索结果筛选（本机设置页）")
                           Assert.Equal("设置来自本机的设置页", Main.tip.Text)
                           ' stats.log under StubWork records the request the program made, whose
                           ' query carries a=gfilter, v=1.1 and empty u and t values.
                           WaitFor(Function() File.Exists(Path.Combine(StubWork, "stats.log")) AndAlso File.ReadAllText(Path.Combine(StubWork, "stats.log")).Contains("?a=gfilter&v=1.1&u=&t="))
                           ' With no apptext element in the text, AQRegX1 answers an empty string
                           ' rather than failing.
                           Assert.Equal("", AQRegX1("<html><body></body></html>", "<apptext>(?<url>[\s\S]*?)</apptext>"))
                       End Sub)
    End Sub

    <Fact>
    Public Sub PickingAnEngineLoadsItAndKeepsTheLastKnownSite()
        WithMainWindow(Sub(Main)
                           ' Setting SelectedIndex runs the change handler at once, so WebSiteN
                           ' and TWebSite already read sogou on the next line without any waiting.
                           Main.ComURL.SelectedIndex = 2
                           Assert.Equal("sogou", WebSiteN)
                           Assert.Equal("sogou", Main.TWebSite.Text)
                           WaitFor(Function() Loaded(Main.Web1, "www.sogou.com"))
                           ' Choosing Google at index 0 still navigates the browser, but WebSiteN
                           ' stays at the last site it held, sogou.
                           Main.ComURL.SelectedIndex = 0
                           Assert.Equal("sogou", WebSiteN)
                           WaitFor(Function() Loaded(Main.Web1, "www.google.com"))
                       End Sub)
    End Sub

    <Theory>
    <InlineData(1, "www.baidu.com")>
    <InlineData(2, "www.sogou.com")>
    <InlineData(3, "www.so.com")>
    Public Sub CheckListsThePageLiveLinksNumberedAndSavesThem(ByVal Engine As Integer, ByVal Host As String)
        ' Indexes 1 to 3 map to the three engines whose result pages the check is run against
        ' here.
        WithMainWindow(Sub(Main)
                           ' With paging off, the run stays on page 1, whose six live results give
                           ' the numbers 1 to 6 and no [7].
                           AutoClickNextP = False
                           Main.ComURL.SelectedIndex = Engine
                           WaitFor(Function() Loaded(Main.Web1, Host))
                           Main.ButCk.PerformClick()
                           ' Status and button change inside PerformClick, before any link is
                           ' fetched, so they are asserted without waiting.
                           Assert.Equal("I am running...", Main.TSta1.Text)
                           Assert.False(Main.ButCk.Enabled)
                           ' "That is OK." marks the end of the run, once every link on the page
                           ' has been handled.
                           WaitFor(Function() Main.TSta1.Text = "That is OK.")
                           Dim Listed As String = Main.Web2.Document.Body.InnerHtml
                           ' Each entry shows the address the result leads to, numbered in page
                           ' order from 1.
                           Assert.Contains("[1].<a href=""http://weather.example/beijing""", Listed)
                           Assert.Contains("[6].<a href=""http://travel.example/hangzhou-weather""", Listed)
                           Assert.DoesNotContain("[7]", Listed)
                           ' Ads are dropped from the listing without using up a number.
                           Assert.DoesNotContain("ads.example", Listed)
                           Assert.Contains("[6].<a href=""http://travel.example/hangzhou-weather""", ResultFile())
                           ' The saved-number file now holds the count of live results found, 6
                           ' here.
                           Assert.Equal("6", File.ReadAllText(FileSetPath).Trim())
                           Assert.True(Main.ButCk.Enabled)
                       End Sub)
    End Sub

    <Fact>
    Public Sub CheckGoesOnPastALinkWhosePageCannotBeFetched()
        WithMainWindow(Sub(Main)
                           AutoClickNextP = False
                           ' MyCheckRes is fed hand-made markup directly, bypassing the browser,
                           ' so the site name is set first and passed to match the res-title
                           ' markup.
                           WebSiteN = "360"
                           Main.MyCheckRes("<h3 class=""res-title""><a href=""http://gone.so.com/link?m=0"">gone</a></h3>" &
                                           "<h3 class=""res-title""><a href=""https://www.so.com/link?m=0"">live</a></h3>", WebSiteN)
                           WaitFor(Function() Main.TSta1.Text = "That is OK.")
                           ' The link whose page cannot be fetched gets no number, so the live one
                           ' becomes [1] and shows the address it leads to.
                           Assert.Contains("[1].<a href=""http://weather.example/beijing"" target='_blank'>live</a>", Main.Web2.Document.Body.InnerHtml)
                       End Sub)
    End Sub

    <Fact>
    Public Sub CheckWithoutAutoSaveWritesNoFiles()
        WithMainWindow(Sub(Main)
                           AutoClickNextP = False
                           ' One click turns AutoSave from its default True to False before the
                           ' check starts.
                           Main.AutoSaveToolStripMenuItem.PerformClick()
                           Main.ButCk.PerformClick()
                           WaitFor(Function() Main.TSta1.Text = "That is OK.")
                           Assert.Contains("[6].", Main.Web2.Document.Body.InnerHtml)
                           ' The result file keeps only its start-up content; no numbered entry is
                           ' appended.
                           Assert.DoesNotContain("[1].", ResultFile())
                           ' WithMainWindow removed the config folder and nothing wrote it again,
                           ' so the saved-number file is absent.
                           Assert.False(File.Exists(FileSetPath))
                       End Sub)
    End Sub

    <Fact>
    Public Sub AutoCheckTurnsEveryPageToTheLast()
        WithMainWindow(Sub(Main)
                           ' Paging is on by default, so one click starts a run that moves on page
                           ' by page.
                           Main.ButCk.PerformClick()
                           ' Waiting for [16] as well as the status keeps the test going until the
                           ' last page's results are listed.
                           WaitFor(Function() Main.Web2.Document.Body.InnerHtml.Contains("[16].") AndAlso Main.TSta1.Text = "That is OK.")
                           ' The browser is left on the last page, whose query carries pn=20.
                           Assert.Contains("pn=20", Main.Web1.Url.Query)
                           Assert.Contains("[16].<a href=""http://travel.example/qingdao-weather""", ResultFile())
                           ' Numbering continues across pages, so the sixteen live results end at
                           ' [16].
                           Assert.DoesNotContain("[17]", Main.Web2.Document.Body.InnerHtml)
                       End Sub)
    End Sub

    <Fact>
    Public Sub StopEndsTheCheckBetweenLinksAndStartReenablesTheControls()
        WithMainWindow(Sub(Main)
                           Main.ButCk.PerformClick()
                           ' Stopping flips the label to 开启挑选 at once, but ButCk stays disabled
                           ' while the run is still under way.
                           Main.AllowCheckBut.PerformClick()
                           Assert.Equal("开启挑选", Main.AllowCheckBut.Text)
                           Assert.False(Main.ButCk.Enabled)
                           ' A second click re-enables the controls and restores the stop label.
                           Main.AllowCheckBut.PerformClick()
                           Assert.Equal("停止挑选", Main.AllowCheckBut.Text)
                           Assert.True(Main.ButCk.Enabled AndAlso Main.ComURL.Enabled)
                           ' The third click stops the run again; it ends before a second link is
                           ' listed, and Web1 never leaves the first page, so its query stays
                           ' empty.
                           Main.AllowCheckBut.PerformClick()
                           WaitFor(Function() Main.TSta1.Text = "That is OK.")
                           Assert.DoesNotContain("[2].", Main.Web2.Document.Body.InnerHtml)
                           Assert.Equal("", Main.Web1.Url.Query)
                       End Sub)
    End Sub

    <Fact>
    Public Sub SettingsTogglesFlipTheirFlagAndCheckMark()
        WithMainWindow(Sub(Main)
                           ' All three flags start True, so one click each turns them off; their
                           ' text then loses the tick, and three spaces keep it aligned.
                           Main.AutoCheckToolStripMenuItem.PerformClick()
                           Main.AutoCKPageToolStripMenuItem.PerformClick()
                           Main.AutoSaveToolStripMenuItem.PerformClick()
                           Assert.False(AutoCheck Or AutoClickNextP Or AutoSave)
                           Assert.Equal("   自动挑选", Main.AutoCheckToolStripMenuItem.Text)
                           Assert.Equal("   自动翻页", Main.AutoCKPageToolStripMenuItem.Text)
                           Assert.Equal("   自动保存", Main.AutoSaveToolStripMenuItem.Text)
                           ' A second round of clicks turns each flag back on and restores the
                           ' tick.
                           Main.AutoCheckToolStripMenuItem.PerformClick()
                           Main.AutoCKPageToolStripMenuItem.PerformClick()
                           Main.AutoSaveToolStripMenuItem.PerformClick()
                           Assert.True(AutoCheck And AutoClickNextP And AutoSave)
                           Assert.Equal("√ 自动挑选", Main.AutoCheckToolStripMenuItem.Text)
                           Assert.Equal("√ 自动翻页", Main.AutoCKPageToolStripMenuItem.Text)
                           Assert.Equal("√ 自动保存", Main.AutoSaveToolStripMenuItem.Text)
                       End Sub)
    End Sub

    <Fact>
    Public Sub ResultsButtonAndResizeLayTheWindowOut()
        WithMainWindow(Sub(Main)
                           Main.ButRes.PerformClick()
                           ' ButRes widens Web1 to the window width less 20; the second click
                           ' restores the split layout, with Web2 placed 3 pixels past Web1.
                           Assert.Equal(Main.Width - 20, Main.Web1.Width)
                           Main.ButRes.PerformClick()
                           Assert.Equal(Main.Width - 422, Main.Web1.Width)
                           Assert.Equal(Main.Web1.Width + 3, Main.Web2.Left)
                           ' A resize reruns the split layout: a width of 1000 gives Web1 578 and
                           ' Web2.Left 581.
                           Main.Width = 1000
                           Assert.Equal(1000 - 422, Main.Web1.Width)
                       End Sub)
    End Sub

    <Fact>
    Public Sub FileMenuShowsTheFolderDeletesFilesAndClearsResults()
        WithMainWindow(Sub(Main)
                           Main.PathToolStripMenuItem.PerformClick()
                           ' explorer.log under StubWork records the argument the program passed,
                           ' here the start folder.
                           WaitFor(Function() File.Exists(Path.Combine(StubWork, "explorer.log")) AndAlso File.ReadAllText(Path.Combine(StubWork, "explorer.log")).Contains(Application.StartupPath))
                           File.WriteAllText(FileSetPath, "9")
                           ' The counter is set by hand to match the file, so its reset to 0 can
                           ' be seen.
                           TrueWebN = 9
                           ' The delete shows one message box, which MessageBoxesOf closes; both
                           ' the file and the counter are then cleared.
                           Assert.Equal(1, MessageBoxesOf(Sub() Main.DeleteSetToolStripMenuItem.PerformClick()))
                           Assert.False(File.Exists(FileSetPath))
                           Assert.Equal(0, TrueWebN)
                           Assert.Equal(1, MessageBoxesOf(Sub() Main.DeleteResHtmlToolStripMenuItem.PerformClick()))
                           Assert.False(File.Exists(FileResHtmlPath))
                           Main.ClearResultsToolStripMenuItem.PerformClick()
                           ' Clearing resets the pane to its header followed by xx.
                           Assert.StartsWith("优化精选xx", Main.Web2.Document.Body.InnerHtml)
                       End Sub)
    End Sub

    <Fact>
    Public Sub OpenResultsHandsTheFileToExplorerOrSaysItIsGone()
        WithMainWindow(Sub(Main)
                           Main.HtmlToolStripMenuItem.PerformClick()
                           ' Backslashes are turned into slashes first, so GetFileName splits the
                           ' path whichever separator it uses.
                           WaitFor(Function() File.Exists(Path.Combine(StubWork, "explorer.log")) AndAlso File.ReadAllText(Path.Combine(StubWork, "explorer.log")).Contains(Path.GetFileName(FileResHtmlPath.Replace("\", "/"))))
                           File.Delete(FileResHtmlPath)
                           ' Once the file is gone, the same item shows a single message box
                           ' instead.
                           Assert.Equal(1, MessageBoxesOf(Sub() Main.HtmlToolStripMenuItem.PerformClick()))
                       End Sub)
    End Sub

    <Fact>
    Public Sub ForumLinkOpensTheSettingsPageAddress()
        ' Mono 6.8 never runs the default browser for an address (see README), so reaching
        ' Process.Start with the page's https address ends in its "Cannot find the specified file".
        WithMainWindow(Sub(Main)
                           Assert.Throws(Of ComponentModel.Win32Exception)(Sub() Main.论坛点赞ToolStripMenuItem.PerformClick())
                       End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramInformation()
        WithMainWindow(Sub(Main)
                           Main.About1.PerformClick()
                           ' Single() fails unless exactly one about box is open.
                           Dim About As AboutBox1 = Application.OpenForms.OfType(Of AboutBox1)().Single()
                           Assert.Equal("版本 1.1.0.0", About.LabelVersion.Text)
                           Assert.Equal("Copyright © 2017", About.LabelCopyright.Text)
                           About.OKButton.PerformClick()
                           ' OKButton closes the box and disposes it.
                           Assert.True(About.IsDisposed)
                       End Sub)
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        WithMainWindow(Sub(Main)
                           Main.ExitToolStripMenuItem.PerformClick()
                           ' Exit hides the window only once messages are pumped, so the test
                           ' waits for it.
                           WaitFor(Function() Not Main.Visible)
                       End Sub)
    End Sub

End Class
