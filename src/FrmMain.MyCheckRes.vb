Imports System.Threading

Partial Public Class FrmMain
    '---按搜索网站的规则挑选结果，在后台线程获取真实地址
    Public Sub MyCheckRes(ByVal ResHtml As String, ByVal WebSite As String)
        ' Each engine marks its result links with its own h3 class; sogou's url group keeps the
        ' whole A tag, which GetTrueUrl takes apart itself.
        Dim RegRule As String = "<h3 class=""{0}""><a[^>]*?href=""(?<url>[^""]+)""[^>]*>(?<text>[\s\S]*?)</a>"
        Select Case WebSite
            Case "baidu"
                RegRule = String.Format(RegRule, "t")
            Case "sogou"
                RegRule = "<h3 class=""pt"">(?<url><a[^>]*>(?<text>[\s\S]*?)</a>)"
            Case "360"
                RegRule = String.Format(RegRule, "res-title")
            Case Else
                RegRule = String.Format(RegRule, "r")
        End Select
        TrueUrl = New GetTrueUrlClass
        TrueUrl.WebStr = ResHtml
        TrueUrl.RegRule = RegRule
        oTrueUrl = TrueUrl
        Dim CheckThread As New Thread(AddressOf TrueUrl.GetTrueUrl)
        CheckThread.IsBackground = True
        CheckThread.Start()
    End Sub
End Class
