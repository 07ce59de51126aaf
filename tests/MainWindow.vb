Imports System.Threading

''' <summary>
''' Starts the program's main window for a test: a clean config folder and fresh shared state, then
''' FrmMain's default instance shown on a thread of its own (default instances belong to their thread),
''' pumped until its pages are in. The stand-ins of stubs/run.sh must be running.
''' </summary>
Friend Module MainWindow
    Friend ReadOnly StubWork As String = Environment.GetEnvironmentVariable("STUB_WORK")

    Friend Sub WithMainWindow(ByVal Body As Action(Of FrmMain), Optional ByVal SavedNumber As String = Nothing)
        Dim Failure As Exception = Nothing
        Dim Ui As New Thread(Sub()
                                 Try
                                     ' Under dotnet test the program's folder is the SDK's test host; its files go beside the tests.
                                     Dim Here As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
                                     FileSetPath = FileSetPath.Replace(Application.StartupPath, Here)
                                     FileResHtmlPath = FileResHtmlPath.Replace(Application.StartupPath, Here)
                                     Dim Config As String = Path.GetDirectoryName(FileSetPath.Replace("\", "/"))
                                     If Directory.Exists(Config) Then Directory.Delete(Config, True)
                                     If SavedNumber IsNot Nothing Then
                                         Directory.CreateDirectory(Config)
                                         File.WriteAllText(FileSetPath, SavedNumber & vbLf)
                                     End If
                                     WebSiteN = "baidu" : TTc0 = 0 : TTcc = 0 : TrueWebN = 0
                                     ResShow = True : AutoSave = True : AllowCheck = True : AutoCheck = True : AutoClickNextP = True
                                     Dim Main As FrmMain = Global.UrlChecker.My.MyProject.Forms.FrmMain
                                     Main.Show()
                                     WaitFor(Function() Loaded(Main.Web1, "www.baidu.com") AndAlso Main.Web2.Document IsNot Nothing)
                                     Try
                                         Body(Main)
                                     Finally
                                         Main.Dispose()
                                     End Try
                                 Catch ex As Exception
                                     Failure = ex
                                 End Try
                             End Sub)
        Ui.SetApartmentState(ApartmentState.STA)
        Ui.Start()
        Ui.Join()
        If Failure IsNot Nothing Then Throw New Exception(Failure.ToString(), Failure)
    End Sub

    ''' <summary>Pumps the window's messages until Condition holds; fails after 30 s.</summary>
    Friend Sub WaitFor(ByVal Condition As Func(Of Boolean))
        Dim Limit As Date = Now.AddSeconds(30)
        Do Until Condition()
            If Now > Limit Then Throw New TimeoutException("The window never got there.")
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Whether Browser holds a loaded page from Host.</summary>
    Friend Function Loaded(ByVal Browser As WebBrowser, ByVal Host As String) As Boolean
        Return Browser.ReadyState = WebBrowserReadyState.Complete AndAlso Browser.Document IsNot Nothing AndAlso Browser.Document.Url.Host = Host
    End Function

    ''' <summary>Runs Action, closing each message box it shows; answers how many there were.</summary>
    Friend Function MessageBoxesOf(ByVal Action As Action) As Integer
        Dim Shown As Integer = 0
        Using Closer As New System.Windows.Forms.Timer With {.Interval = 200}
            AddHandler Closer.Tick, Sub()
                                        For Each Box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal).ToList()
                                            Shown += 1
                                            Box.Close()
                                        Next
                                    End Sub
            Closer.Start()
            Action()
        End Using
        Return Shown
    End Function

    Friend Function ResultFile() As String
        Return File.ReadAllText(FileResHtmlPath)
    End Function
End Module
