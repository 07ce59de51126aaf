Imports System.Text.RegularExpressions
''' <summary>
''' RegRule must define named groups "url" and "text"; WebStr is matched against it.
''' </summary>
Public Class GetTrueUrlClass
    '----------------
    Public WebStr As String		'原始内容
    Public RegRule As String	'匹配规则
    Public ResUrl As String		'返回结果
    '--------------------
    Public Pause As Boolean=False
	''' <summary>
	''' TTc and TTc1 reset per run, while TTcc keeps counting across runs.
	''' </summary>
	Sub GetTrueUrl()
		TTc=0
		TTc1=0
		Dim Ostr As String=""
		Try
			Dim CollectList As MatchCollection = Regex.Matches(WebStr,RegRule)
			For Each matchx As Match In CollectList
				' Checked on every match, so turning AllowCheck off stops the loop between links.
				If AllowCheck =False Then Exit For
				TTc1 =CollectList.Count
				TTcc+=1
				TTc+=1
				Dim LinkText As String=matchx.Groups("text").Value  '标题
				Dim LinkUrl As String=matchx.Groups("url").Value  '网址
				Try
					Select Case WebSiteN
						Case "360"
							'360获得真实地址的方式
							If InStr(LinkUrl,"so.com")>0 Then
								LinkUrl=GetUrlTxt(LinkUrl) '获取地址内容
								Dim RegStr As String="<script>window.location.replace\(""(?<url>[^'""""]*)" '获取地址
								LinkUrl=AQRegX1(LinkUrl,RegStr)
							End If
						Case "sogou"
							'搜狗真实地址
							Dim RegStr As String= "<a[^>]*?href=(['""]?)(?<url>[^'""" & "\s>]+)\1[^>]*>(?<text>(?:(?!</?a\b).)*)</a>"
							Dim CollectList2 As MatchCollection = Regex.Matches(LinkUrl,RegStr)
							For Each matchx2 As Match In CollectList2
								LinkUrl=matchx2.Groups("url").Value  '网址
								LinkText=matchx2.Groups("text").Value  '标题
							Next
							'------以上可能获得地址中包含HTML标记
							LinkUrl=GetUrlTxt(LinkUrl) '获取地址内容
							RegStr="<script>window.location.replace\(""(?<url>[^'""""]*)" '获取地址
							LinkUrl=AQRegX1(LinkUrl,RegStr)
						Case Else
						
					End Select
				Catch ex As Exception
					' A link whose page cannot be fetched is dead: it is left out and the next link is checked.
					Continue For
				End Try
				'------------------
				Dim RealUrl As String=GetRealUrl(LinkUrl)
				' "FALSE" is GetRealUrl's marker for a link that could not be resolved.
				If RealUrl <> "FALSE" Then
					' Same counter ReadSet and WrSet keep in appset.set, so numbering carries on
					' between sessions.
					TrueWebN+=1  '真实网址数
					Dim ostr1 As String="</br>[" & TrueWebN & "]." & "<a href=""" & System.Net.WebUtility.HtmlEncode(RealUrl) & """ target='_blank'>" & System.Net.WebUtility.HtmlEncode(LinkText) & "</a>"
					Ostr+= ostr1
					'保存结果
					RaiseEvent DoIng(ostr1)
				End If
			Next
			ResUrl=Ostr
			TTc1=1
			TTc=1
			RaiseEvent ThreadComplete(ResUrl)
		Catch ex As Exception
			' A failure still reports the links gathered before it, in the same way as a normal
			' finish.
			ResUrl=Ostr
			TTc1=1
			TTc=1
			RaiseEvent ThreadComplete(ResUrl)
		End Try
	End sub
	Public Event ThreadComplete(ByVal ResUrl As String)
	Public Event DoIng(ByVal ResS As String)
	
	
	
End Class
