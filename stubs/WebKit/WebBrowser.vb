' Stand-in browser engine, not a renderer: Mono's WebBrowser control loads it (assembly mono-webkit,
' class Mono.WebKit.WebBrowser) when MONO_BROWSER_ENGINE=webkit. Engine fetches pages with
' HttpWebRequest (so http_proxy applies), keeps their HTML as text (Node.vb), answers the DOM calls
' UrlChecker makes and paints the page's plain text.
' IWebBrowser has an event whose handler returns a value, which Visual Basic cannot declare, so
' WebBrowser and the DOM objects reach Mono as transparent proxies (Facade) that call the members of
' the same name here; a member that is not here throws NotImplementedException.
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Activation
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports System.Runtime.Remoting.Services
Imports System.Threading

Namespace Mono.WebKit

    <Facade>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    '---Mono.WebKit.WebBrowser 一经创建，得到的是 Engine 的代理
    Public Class FacadeAttribute
        Inherits ProxyAttribute

        Public Overrides Function CreateInstance(ByVal serverType As Type) As MarshalByRefObject
            Return CType(New Facade(New Engine(), serverType).GetTransparentProxy(), MarshalByRefObject)
        End Function
    End Class

    Public Class Facade
        Inherits RealProxy
        Implements IRemotingTypeInfo

        Private ReadOnly Target As Object

        Public Sub New(ByVal Target As Object, ByVal Type As Type)
            MyBase.New(Type)
            Me.Target = Target
        End Sub

        Public Overrides Function Invoke(ByVal msg As IMessage) As IMessage
            Dim Construction As IConstructionCallMessage = TryCast(msg, IConstructionCallMessage)
            If Construction IsNot Nothing Then Return EnterpriseServicesHelper.CreateConstructionReturnMessage(Construction, CType(GetTransparentProxy(), MarshalByRefObject))
            Dim Calling As IMethodCallMessage = CType(msg, IMethodCallMessage)
            Dim Member As MethodInfo = Target.GetType().GetMethod(Calling.MethodName, CType(Calling.MethodSignature, Type()))
            If Member Is Nothing Then
                ' Handlers of events the engine never raises are not kept.
                If Calling.MethodName.StartsWith("add_") OrElse Calling.MethodName.StartsWith("remove_") Then Return New ReturnMessage(Nothing, Nothing, 0, Calling.LogicalCallContext, Calling)
                Return New ReturnMessage(New NotImplementedException(Calling.MethodName), Calling)
            End If
            Try
                Dim Result As Object = Member.Invoke(Target, Calling.Args)
                Dim Wanted As Type = CType(Calling.MethodBase, MethodInfo).ReturnType
                If Result IsNot Nothing AndAlso Not Wanted.IsInstanceOfType(Result) Then Result = New Facade(Result, Wanted).GetTransparentProxy()
                Return New ReturnMessage(Result, Nothing, 0, Calling.LogicalCallContext, Calling)
            Catch ex As TargetInvocationException
                Return New ReturnMessage(ex.InnerException, Calling)
            End Try
        End Function

        Public Function CanCastTo(ByVal fromType As Type, ByVal o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            Return True
        End Function

        Public Property TypeName As String Implements IRemotingTypeInfo.TypeName
    End Class

    Public Class Engine
        Friend Host As Control
        Private Doc As Node
        Private ScrollY As Integer
        Private LastGo As Integer

        Public Event LoadStarted As LoadStartedEventHandler
        Public Event LoadCommited As LoadCommitedEventHandler
        Public Event LoadFinished As LoadFinishedEventHandler

        Public Function Load(ByVal handle As IntPtr, ByVal width As Integer, ByVal height As Integer) As Boolean
            Host = Control.FromHandle(handle)
            AddHandler Host.Paint, AddressOf PaintPage
            ' The control's finalizer would call Shutdown through the proxy after remoting is gone.
            GC.SuppressFinalize(Host)
            Return True
        End Function

        '---打开网址：先报开始，后台取回网页，再回到控件的线程报完成
        Public Sub Go(ByVal url As String)
            If url = "" Then url = "about:blank"
            Dim Ticket As Integer = Interlocked.Increment(LastGo)
            RaiseEvent LoadStarted(Me, New LoadStartedEventArgs(url, ""))
            ThreadPool.QueueUserWorkItem(Sub()
                                             Dim Html As String = Fetch(url)
                                             If Not Host.IsDisposed Then Host.BeginInvoke(New Action(Sub() Finish(Ticket, url, Html)))
                                         End Sub)
        End Sub

        Private Shared Function Fetch(ByVal url As String) As String
            If url.StartsWith("about:") Then Return ""
            Try
                Using Res As WebResponse = WebRequest.Create(url).GetResponse(), Reader As New StreamReader(Res.GetResponseStream())
                    Return Reader.ReadToEnd()
                End Using
            Catch ex As System.Exception
                Return "<html><head><title>Error</title></head><body>" & WebUtility.HtmlEncode(url & " : " & ex.Message) & "</body></html>"
            End Try
        End Function

        Private Sub Finish(ByVal Ticket As Integer, ByVal url As String, ByVal Html As String)
            ' A later navigation wins over one still under way.
            If Ticket <> LastGo OrElse Host.IsDisposed Then Exit Sub
            Doc = New Node(Me, url, Html)
            ScrollY = 0
            Announce(url)
            ' Mono never raises DocumentTitleChanged; IE does once the page is in.
            Dim OnTitle As MethodInfo = GetType(System.Windows.Forms.WebBrowser).GetMethod("OnDocumentTitleChanged", BindingFlags.Instance Or BindingFlags.NonPublic)
            OnTitle.Invoke(Host, New Object() {EventArgs.Empty})
        End Sub

        '---画出网页的文字
        Private Function PageText() As String
            If Doc Is Nothing Then Return ""
            Dim Html As String = Regex.Replace(Doc.Body.InnerHTML, "</?br\b[^>]*>|</(p|h\d|div|li|tr)>", vbLf, RegexOptions.IgnoreCase)
            Html = Regex.Replace(Html, "<(script|style)\b[\s\S]*?</\1>|<[^>]*>", "", RegexOptions.IgnoreCase)
            Return Regex.Replace(WebUtility.HtmlDecode(Html), "\s*\n\s*", vbLf).Trim()
        End Function

        Friend Function TextHeight() As Integer
            Using G As Graphics = Host.CreateGraphics()
                Return CInt(G.MeasureString(PageText(), Host.Font, Math.Max(Host.Width - 8, 1)).Height) + 8
            End Using
        End Function

        Private Sub PaintPage(ByVal sender As Object, ByVal e As PaintEventArgs)
            e.Graphics.Clear(Color.White)
            e.Graphics.DrawString(PageText(), Host.Font, Brushes.Black, New RectangleF(4, 4 - ScrollY, Math.Max(Host.Width - 8, 1), 100000))
        End Sub

        Public Sub ScrollTo(ByVal x As Integer, ByVal y As Integer)
            ScrollY = Math.Max(0, Math.Min(y, TextHeight() - Host.Height))
            Host.Invalidate()
        End Sub

        Private Sub Announce(ByVal url As String)
            RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(url))
            RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(url))
            Host.Invalidate()
        End Sub

        ' Mono's control calls Refresh, and so Reload, whenever its Enabled changes (behind every
        ' message box), and forgets its document until a load finishes. IE reloads nothing there, and a
        ' reload would drop what the program wrote into the page, so the page in hand is handed back
        ' as it is, with no second DocumentCompleted.
        Public Sub Reload(ByVal opt As ReloadOption)
            If Doc IsNot Nothing Then GetType(WebBrowserBase).GetField("documentReady", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Host, True)
        End Sub

        Public Sub Resize(ByVal width As Integer, ByVal height As Integer)
            Host.Invalidate()
        End Sub

        Public ReadOnly Property Document As Node
            Get
                Return Doc
            End Get
        End Property

        ' The engine is its own navigation and window.
        Public ReadOnly Property Navigation As Engine
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Window As Engine
            Get
                Return Me
            End Get
        End Property

        ' Called by the control as it shows, hides, takes or loses focus and closes: nothing to do here.
        Public Sub Activate()
        End Sub
        Public Sub Deactivate()
        End Sub
        Public Sub FocusIn(ByVal focus As FocusOption)
        End Sub
        Public Sub FocusOut()
        End Sub
        Public Sub Shutdown()
        End Sub
    End Class

End Namespace
