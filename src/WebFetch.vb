' GetRealUrl follows redirects to report a link's final address; GetUrlTxt downloads a page as
' text.
Imports System.Net
Imports System.IO
Module WebFetch
    '--获取跳转后的真实地址
    Public Function GetRealUrl(ByVal originalAddress As String) As String
        Dim realAddress As String = "FALSE"
        ' Any failure skips to the next line, so a timeout or bad address leaves realAddress as
        ' "FALSE", the marker the callers test for.
        On Error Resume Next
        Dim req As HttpWebRequest = WebRequest.Create(originalAddress)
		' 8000 ms limits how long each lookup waits.
		req.Timeout=8000
        Dim res As HttpWebResponse = req.GetResponse
        realAddress = res.ResponseUri.ToString
        res.Close()
        req.Abort()
        Return realAddress
    End Function
	'获取网页文本
    Public Function GetUrlTxt(ByVal URL As String) As String
        Dim request As HttpWebRequest = WebRequest.Create(URL)
        request.Method = "GET"
        ' Unlike GetRealUrl, errors here reach the caller, which treats them as a dead link.
        Dim response As WebResponse = request.GetResponse()
        Dim responseStream As Stream = response.GetResponseStream()
        Dim reader As New StreamReader(responseStream)
        Try
            Dim html As String = reader.ReadToEnd
            Return html
        Finally
            ' Closing the reader closes the response stream and frees the connection, even when the
            ' read fails partway.
            reader.Close()
        End Try
    End Function
    
    
End Module
