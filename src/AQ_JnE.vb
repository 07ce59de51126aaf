Imports Microsoft.Win32
''' <summary>
''' Stores value 11001 under the current user's browser-emulation key, named by the executable's
''' file name, so this program's WebBrowser controls render as IE11.
''' </summary>
Module AQ_JnE
	'---设置本程序的 WebBrowser 使用 IE11 内核（FEATURE_BROWSER_EMULATION）
	Public Sub SetBrowserFeatureControl()
		Dim AppName As String = IO.Path.GetFileName(Application.ExecutablePath)
		Using FeatureKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION")
			FeatureKey.SetValue(AppName, 11001, RegistryValueKind.DWord)
		End Using
	End Sub
End Module
