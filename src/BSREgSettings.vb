'the program's settings, kept in the same store as GetSetting/SaveSetting
Module BSREgSettings
	Public Function GetBSSetting(ByVal sAppName As String, ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String) As String
		Return GetSetting(sAppName, sSection, sKey, sDefault)
	End Function

	Public Sub SaveBSSetting(ByVal sAppName As String, ByVal sSection As String, ByVal sKey As String, ByVal sValue As String)
		SaveSetting(sAppName, sSection, sKey, sValue)
	End Sub
End Module
