' Part of the stand-in browser engine (see WebBrowser.vb): a document or one of its elements, kept as
' HTML text. GetElementsByTagName finds tags of one name by pattern (not nested in each other); a click
' follows the element's own link or that of the link around it.
Imports System.Net

Namespace Mono.WebKit

    Public Class Node
        Private ReadOnly Browser As Engine
        Private ReadOnly DocNode As Node
        Private ReadOnly Attrs As String
        Private ReadOnly Link As String
        Private Html As String
        Private BodyNode As Node
        ' Mono's HtmlElement.InvokeMember asks the element for its Owner, then has the document run
        ' "eval ('click()');" without naming the element: the element asked last is the one meant.
        Private Pending As Node

        Public ReadOnly Property TagName As String
        Public ReadOnly Property Title As String
        Public ReadOnly Property Url As String

        '---网页
        Friend Sub New(ByVal Browser As Engine, ByVal Url As String, ByVal Page As String)
            Me.Browser = Browser
            DocNode = Me
            TagName = "#document"
            Me.Url = Url
            Title = WebUtility.HtmlDecode(Regex.Match(Page, "<title[^>]*>([\s\S]*?)</title>", RegexOptions.IgnoreCase).Groups(1).Value)
            Dim Body As Match = Regex.Match(Page, "<body[^>]*>([\s\S]*)</body>", RegexOptions.IgnoreCase)
            BodyNode = New Node(Me, "BODY", "", "", If(Body.Success, Body.Groups(1).Value, Page))
        End Sub

        '---网页中的元素
        Private Sub New(ByVal Document As Node, ByVal TagName As String, ByVal Attrs As String, ByVal Link As String, ByVal Html As String)
            Browser = Document.Browser
            DocNode = Document
            Me.TagName = TagName
            Me.Attrs = Attrs
            Me.Link = Link
            Me.Html = Html
        End Sub

        Public ReadOnly Property Body As Node
            Get
                Return BodyNode
            End Get
        End Property

        Public Property InnerHTML As String
            Get
                Return Html
            End Get
            Set(ByVal value As String)
                Html = value
                Browser.Host.Invalidate()
            End Set
        End Property

        Public ReadOnly Property InnerText As String
            Get
                Return WebUtility.HtmlDecode(Regex.Replace(Html, "<[^>]*>", ""))
            End Get
        End Property

        Public Function GetAttribute(ByVal Name As String) As String
            ' IE answers scrollHeight, the height of the laid-out content, as an attribute too.
            If String.Equals(Name, "scrollHeight", StringComparison.OrdinalIgnoreCase) Then Return Browser.TextHeight().ToString()
            Return AttrValue(Attrs, Name)
        End Function

        Private Shared Function AttrValue(ByVal Attrs As String, ByVal Name As String) As String
            Return WebUtility.HtmlDecode(Regex.Match(Attrs, "\b" & Name & "\s*=\s*[""']?([^""'\s>]*)", RegexOptions.IgnoreCase).Groups(1).Value)
        End Function

        Public Function GetElementsByTagName(ByVal Name As String) As ArrayList
            If DocNode Is Me Then Return BodyNode.GetElementsByTagName(Name)
            Dim Found As New ArrayList
            For Each Tagged As Match In Regex.Matches(Html, "<" & Name & "\b([^>]*)>([\s\S]*?)</" & Name & ">", RegexOptions.IgnoreCase)
                ' The link an element follows when clicked: its own href, or that of the A it sits in.
                Dim Around As Match = Regex.Match(Html.Substring(0, Tagged.Groups(2).Index), "<a\b([^>]*)>(?:(?!</a>)[\s\S])*$", RegexOptions.IgnoreCase)
                Dim Element As New Node(DocNode, Name.ToUpperInvariant(), Tagged.Groups(1).Value, AttrValue(Around.Groups(1).Value, "href"), Tagged.Groups(2).Value)
                Found.Add(New Facade(Element, GetType(IElement)).GetTransparentProxy())
            Next
            Return Found
        End Function

        Public ReadOnly Property Owner As Node
            Get
                DocNode.Pending = Me
                Return DocNode
            End Get
        End Property

        Public Function InvokeScript(ByVal Script As String) As String
            If Script <> "eval ('click()');" OrElse Pending Is Nothing Then Throw New NotImplementedException(Script)
            Dim Target As String = Pending.Link
            Pending = Nothing
            If Target <> "" Then Browser.Go(New Uri(New Uri(Url), Target).AbsoluteUri)
            Return ""
        End Function

        Public ReadOnly Property Window As Engine
            Get
                Return Browser
            End Get
        End Property
    End Class

End Namespace
