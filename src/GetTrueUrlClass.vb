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
				Dim Utext As String=matchx.Groups("text").Value  '标题
				Dim Uurl1 As String=matchx.Groups("url").Value  '网址
				Dim yssite As String=WebSiteN
				Try
					Select Case yssite
						Case "360"
							'360获得真实地址的方式
							If InStr(Uurl1,"so.com")>0 Then
								Uurl1=GetUrlTxt(Uurl1) '获取地址内容
								Dim RegStr As String="<script>window.location.replace\(""(?<url>[^'""""]*)" '获取地址
								Uurl1=AQRegX1(Uurl1,RegStr)
							End If
						Case "sogou"
							'搜狗真实地址
							Dim RegStr As String= "<a[^>]*?href=(['""]?)(?<url>[^'""" & "\s>]+)\1[^>]*>(?<text>(?:(?!</?a\b).)*)</a>"
							Dim CollectList2 As MatchCollection = Regex.Matches(Uurl1,RegStr)
							For Each matchx2 As Match In CollectList2
								Uurl1=matchx2.Groups("url").Value  '网址
								Utext=matchx2.Groups("text").Value  '标题
							Next
							'------以上可能获得地址中包含HTML标记
							Uurl1=GetUrlTxt(Uurl1) '获取地址内容
							RegStr="<script>window.location.replace\(""(?<url>[^'""""]*)" '获取地址
							Uurl1=AQRegX1(Uurl1,RegStr)
						Case Else
						
					End Select
				Catch ex As Exception
					' A link whose page cannot be fetched is dead: it is left out and the next link is checked.
					Continue For
				End Try
				'------------------
				Dim topnu1 As String=GetBaiDuRealUrl(Uurl1)
				Dim TrueResult As Boolean
				' "FALSE" is GetBaiDuRealUrl's marker for a link that could not be resolved.
				If topnu1 <> "FALSE" Then TrueResult =True	Else  TrueResult =False
				If TrueResult=True Then
					' Same counter ReadSet and WrSet keep in appset.set, so numbering carries on
					' between sessions.
					TrueWebN+=1  '真实网址数
					Dim ostr1 As String="</br>[" & TrueWebN & "]." & "<a href=""" & System.Net.WebUtility.HtmlEncode(topnu1) & """ target='_blank'>" & System.Net.WebUtility.HtmlEncode(Utext) & "</a>"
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
