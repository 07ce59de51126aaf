''' <summary>
''' AQDig appends a timestamped HTML line to FrmMain's Web2 pane, scrolls it to the bottom and
''' ignores any errors.
''' </summary>
Module ResultLog
	Public Sub AQDig(ByVal txt As String)
		ResShow=True
		Try
			FrmMain.Web2.Document.Body.InnerHtml=FrmMain.Web2.Document.Body.InnerHtml &  _
			Format(Now(),"yyyy-MM-dd H:mm:ss")  & txt & "</br>"
			FrmMain.Web2.Document.Window.ScrollTo(0,FrmMain.Web2.Document.Body.GetAttribute("scrollHeight"))
		Catch ex As Exception
		
		End Try
	End sub
    
     
End Module
