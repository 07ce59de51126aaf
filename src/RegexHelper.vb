Imports System.Text.RegularExpressions
''' <summary>
''' Returns the named url group of the last regex match in the text; when nothing matches or
''' matching throws, it returns an empty string instead.
''' </summary>
Module RegexHelper
	'--正则匹配，返回最后一个url分组
    Public Function AQRegX1(ByVal Txt As String,ByVal Regx As String)
        Dim Res1 As String = "Match Results"
        Dim rescount As Integer = 0
		Try
			Dim matches As MatchCollection
        	matches = Regex.Matches(Txt,Regx)
			Res1+=vbCrLf & "Matches Counts:" & matches.Count.ToString
			For Each match As Match In matches
				rescount +=1
				Res1=match.Groups("url").Value
			Next
			' Without this reset, zero matches would return the count header text built above.
			If rescount=0 Then Res1=""
		Catch ex As Exception
			Res1=""
		End Try 
        Return Res1
    End Function
    
End Module
