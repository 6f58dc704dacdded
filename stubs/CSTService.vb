' Stand-in for the online service at https://auth.example/BS/, a sign-in service that can't be had here: a small web server on
' 127.0.0.1 that checks logins against an accounts file (a line each: username,password,CSTID) and keeps the associations of
' keycodes with accounts in memory. Start: mono CSTService.exe <port> <accounts file>
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Text

Module CSTService
	Private ReadOnly oAccounts As New Dictionary(Of String, String()) 'username: password, CSTID
	Private ReadOnly oAssociations As New Dictionary(Of String, String) 'keycode: CSTID

	Sub Main(ByVal args() As String)
		For Each sLine As String In File.ReadAllLines(args(1))
			Dim sFields() As String = sLine.Split(","c)
			If sFields.Length = 3 Then oAccounts(sFields(0).Trim()) = {sFields(1).Trim(), sFields(2).Trim()}
		Next
		Dim oListener As New HttpListener
		oListener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/BS/")
		oListener.Start()
		Console.WriteLine("CSTService listening on http://127.0.0.1:" & args(0) & "/BS/")
		Do
			Dim oContext As HttpListenerContext = oListener.GetContext()
			Dim oForm As New NameValueCollection
			Using oReader As New StreamReader(oContext.Request.InputStream)
				For Each sPair As String In oReader.ReadToEnd().Split("&"c)
					Dim sParts() As String = sPair.Split("="c)
					If sParts.Length > 1 Then oForm.Add(WebUtility.UrlDecode(sParts(0)), WebUtility.UrlDecode(sParts(1)))
				Next
			End Using
			Dim sAnswer As String = Answer(Path.GetFileName(oContext.Request.Url.AbsolutePath), If(oContext.Request.QueryString("username"), oForm("username")), oForm)
			If sAnswer Is Nothing Then oContext.Response.StatusCode = 404 Else sAnswer = sAnswer.Replace("|", vbLf)
			Dim bAnswer() As Byte = Encoding.UTF8.GetBytes(If(sAnswer, "Not found"))
			oContext.Response.OutputStream.Write(bAnswer, 0, bAnswer.Length)
			oContext.Response.Close()
		Loop
	End Sub

	'the answer of a page, NAME=VALUE lines parted by |; Nothing for no such page
	Private Function Answer(ByVal sPage As String, ByVal sUser As String, ByVal oForm As NameValueCollection) As String
		Dim sAccount() As String = Nothing
		Dim bKnown As Boolean = oAccounts.TryGetValue(If(sUser, ""), sAccount)
		Dim sKeycode As String = Nothing
		Select Case sPage
			Case "getcstauth.aspx"
				If Not bKnown Then Return "LOGINRESULT=0|ERROR=Unknown username"
				If sAccount(0) <> oForm("cstpassword") Then Return "LOGINRESULT=0|ERROR=Wrong password"
				Return "LOGINRESULT=1|CSTID=" & sAccount(1) & "|USERNAME=" & sUser
			Case "getcstassoc.aspx"
				If Not bKnown Then Return "VALID=5"
				If oForm("typeid") = "2" Then
					'no keycode: the one that the account has, or a new one made from its CSTID
					sKeycode = oAssociations.FirstOrDefault(Function(a) a.Value = sAccount(1)).Key
					Return If(sKeycode Is Nothing, "VALID=3|KEYCODE=CSTID" & sAccount(1), "VALID=4|KEYCODE=" & sKeycode)
				End If
				sKeycode = If(oForm("keycode"), "")
				If Not oAssociations.ContainsKey(sKeycode) Then Return "VALID=2|KEYCODE=" & sKeycode
				If oAssociations(sKeycode) <> sAccount(1) Then Return "VALID=5|KEYCODE=" & sKeycode
				Return "VALID=1|CSTID=" & sAccount(1) & "|KEYCODE=" & sKeycode
			Case "setcstassoc.aspx"
				sKeycode = If(oForm("keycode"), "")
				If Not bKnown OrElse sAccount(1) <> oForm("cstid") OrElse (oAssociations.ContainsKey(sKeycode) AndAlso oAssociations(sKeycode) <> sAccount(1)) Then Return "CSTINFO=0"
				oAssociations(sKeycode) = sAccount(1)
				Return "CSTINFO=" & sAccount(1)
		End Select
		Return Nothing
	End Function
End Module
