Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Text

Module CSC_Utilities
	'the online service; the environment variable CST_SERVICE_URL points the program at another address of it
	Private Const sServiceURL As String = "https://auth.example/BS/"

	'the name under which the program keeps its settings
	Public Function Get_sVersion() As String
		With GetType(CSC_Utilities).Assembly.GetName()
			Return .Name & " " & .Version.ToString(2)
		End With
	End Function

	'posts the values to a page of the service and returns its answer's NAME=VALUE lines, or Nothing with the reason in sError
	Private Function PostData(ByVal sURL As String, ByVal oValues As NameValueCollection, Optional ByRef sError As String = Nothing) As NameValueCollection
		Dim sBase As String = Environ("CST_SERVICE_URL")
		If sBase <> "" And sURL.StartsWith(sServiceURL) Then sURL = sBase & sURL.Substring(Len(sServiceURL))
		Try
			Dim oAnswer As New NameValueCollection
			Using oClient As New WebClient
				For Each sLine As String In Split(Encoding.UTF8.GetString(oClient.UploadValues(sURL, oValues)), vbLf)
					Dim iEquals As Integer = InStr(sLine, "=")
					If iEquals > 0 Then oAnswer.Add(Left(sLine, iEquals - 1), Mid(sLine, iEquals + 1).TrimEnd(vbCr))
				Next
			End Using
			Return oAnswer
		Catch ex As Exception
			sError = ex.Message
			Return Nothing
		End Try
	End Function

	'sends the name/value rows of pData (from 1; column 1 the name, column 2 the value) to the service and
	'hands back the items of its answer from index 1; False when the service can't be reached
	Public Function GetCSTData(ByVal sURL As String, ByVal sLoginName As String, ByVal pData(,) As String, ByRef arrItems() As String, ByRef arrData() As String, ByRef sLoginResult As String, ByRef sError As String) As Boolean
		Dim oValues As New NameValueCollection
		For i As Integer = 1 To UBound(pData, 1)
			oValues.Add(pData(i, 1), pData(i, 2))
		Next
		Dim oAnswer As NameValueCollection = PostData(sURL, oValues, sError)
		If oAnswer Is Nothing Then Return False
		ReDim arrItems(oAnswer.Count)
		ReDim arrData(oAnswer.Count)
		For i As Integer = 1 To oAnswer.Count
			arrItems(i) = oAnswer.GetKey(i - 1)
			arrData(i) = oAnswer(i - 1)
		Next
		sLoginResult = oAnswer("LOGINRESULT")
		sError = oAnswer("ERROR")
		Return True
	End Function

	'asks the service about the association of the account with a keycode (mtypeID 1: sAssociatedKeycode; 2: none, the account's strCSTID);
	'bValid: 1 associated (strCSTID), 2 to be set, 3/4 not yet (sAssociatedKeycode to save), 5 refused
	Public Function GetCSTAssociation(ByVal mtypeID As Integer, ByRef strCSTID As String, ByRef sAssociatedKeycode As String, ByRef sCSTInfo As String, ByRef bValid As String, ByVal sLoginName As String) As Boolean
		Dim oAnswer As NameValueCollection = PostData(sServiceURL & "getcstassoc.aspx", New NameValueCollection From {{"typeid", CStr(mtypeID)}, {"cstid", strCSTID}, {"keycode", sAssociatedKeycode}, {"username", sLoginName}})
		If oAnswer Is Nothing Then Return False
		bValid = oAnswer("VALID")
		strCSTID = oAnswer("CSTID")
		sAssociatedKeycode = oAnswer("KEYCODE")
		sCSTInfo = oAnswer("CSTINFO")
		Return True
	End Function

	'sets the association; sCSTInfo comes back as the account's CSTID when set, 0 when not
	Public Function SetCSTAssociation(ByVal strCSTID As String, ByVal sAssociatedKeycode As String, ByRef sCSTInfo As String, ByVal sLoginName As String) As Boolean
		Dim oAnswer As NameValueCollection = PostData(sServiceURL & "setcstassoc.aspx", New NameValueCollection From {{"cstid", strCSTID}, {"keycode", sAssociatedKeycode}, {"username", sLoginName}})
		If oAnswer Is Nothing Then Return False
		sCSTInfo = oAnswer("CSTINFO")
		Return True
	End Function

	'the program's log file
	Friend Function LogFile() As String
		Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), Get_sVersion() & ".log")
	End Function

	'writes the item with the date and time to the log file: appended, or as a new log when bNewLog is True
	Public Sub writeLogItem(ByVal sItem As String, ByVal bNewLog As Boolean)
		Dim sLogFile As String = LogFile()
		Directory.CreateDirectory(Path.GetDirectoryName(sLogFile))
		Using oLog As New StreamWriter(sLogFile, Not bNewLog)
			oLog.WriteLine(Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & sItem)
		End Using
	End Sub
End Module
