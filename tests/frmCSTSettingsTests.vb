Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Security.Cryptography

'each test: a new stand-in service with the sample accounts, and no saved settings
Public Class frmCSTSettingsTests
	Implements IDisposable

	''' <summary>
	''' The service process started for this test; Dispose kills it if it is still running.
	''' </summary>
	Private ReadOnly oService As Process

	Public Sub New()
		Dim iPort As Integer = FreePort()
		Dim sDir As String = Path.GetDirectoryName(GetType(frmCSTSettingsTests).Assembly.Location)
		' The service runs under mono from the test assembly's folder, with the port and the
		' accounts file as arguments. Its output is redirected so the constructor can wait for it.
		oService = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(sDir, "CSTService.exe") & """ " & iPort & " """ & Path.Combine(sDir, "accounts.txt") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
		' ReadLine blocks until the service prints its listening line, so the listener is running
		' before any test posts to it.
		oService.StandardOutput.ReadLine() 'listening
		' PostData swaps the fixed service address for this one on each request, so every form in
		' the test talks to this process.
		Environment.SetEnvironmentVariable("CST_SERVICE_URL", "http://127.0.0.1:" & iPort & "/BS/")
		Try
			' DeleteSetting throws when nothing is saved under that name, which the empty Catch
			' absorbs on a first run.
			DeleteSetting(CSC_Utilities.Get_sVersion())
		Catch
		End Try
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		If Not oService.HasExited Then oService.Kill()
		' ToList copies the list first, because disposing forms changes Application.OpenForms
		' while it is being walked.
		For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
			f.Dispose()
		Next
	End Sub

	Private Shared Function FreePort() As Integer
		' Binding to port 0 lets the system choose an unused port, which is released at once for
		' the service to take.
		Dim oListener As New TcpListener(IPAddress.Loopback, 0)
		oListener.Start()
		FreePort = CType(oListener.LocalEndpoint, IPEndPoint).Port
		oListener.Stop()
	End Function

	'runs the action while each message box that opens is answered, and returns their texts
	Private Shared Function Answering(ByVal eAnswer As DialogResult, ByVal oAction As Action) As List(Of String)
		Dim sTexts As New List(Of String)
		' This WinForms timer ticks on the UI thread, including inside the loop that each modal
		' message box runs. Boxes are therefore answered while the action is still blocked in
		' them.
		Using oTimer As New Timer With {.Interval = 50}
			AddHandler oTimer.Tick, Sub()
										' Boxes are recognised by the type name MessageBoxForm,
										' and their text is read from the private field
										' msgbox_text. Setting DialogResult closes each box with
										' the given answer.
										For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(b) b.GetType().Name = "MessageBoxForm" And b.Visible).ToList()
											sTexts.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
											f.DialogResult = eAnswer
										Next
									End Sub
			oTimer.Start()
			oAction()
		End Using
		Return sTexts
	End Function

	Private Shared Sub Raise(ByVal oControl As Control, ByVal sEvent As String, ByVal oArgs As EventArgs)
		' Invokes the protected On<event> method of Control by reflection, which fires the event
		' with the given arguments as a user action would.
		GetType(Control).GetMethod("On" & sEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oControl, {oArgs})
	End Sub

	''' <summary>
	''' Values left as Nothing keep whatever the form loaded, which is how later tests see the saved
	''' login.
	''' </summary>
	Private Shared Function Opened(Optional ByVal sLogin As String = Nothing, Optional ByVal sPass As String = Nothing, Optional ByVal bSave As Boolean = False) As frmCSTSettings
		Opened = New frmCSTSettings
		Opened.Show()
		If sLogin IsNot Nothing Then Opened.txtLogin.Text = sLogin
		If sPass IsNot Nothing Then Opened.txtPass.Text = sPass
		If bSave Then Opened.Check1.CheckState = CheckState.Checked
	End Function

	Private Shared Function Validated(ByVal oForm As frmCSTSettings, Optional ByVal eAnswer As DialogResult = DialogResult.No) As List(Of String)
		' The default answer No declines the offer to use the account that follows a validation
		' with the save box ticked.
		Return Answering(eAnswer, AddressOf oForm.cmdSave.PerformClick)
	End Function

	Private Shared Function Saved(ByVal sKey As String) As String
		' Absent keys come back as nohit, so a missing value is told apart from an empty one.
		Return GetSetting(CSC_Utilities.Get_sVersion(), "Preferences", sKey, "nohit")
	End Function

	<Fact>
	Public Sub Main_ShowsTheDialogUntilItCloses()
		Dim oSeen As frmCSTSettings = Nothing
		Dim sShown As String = ""
		Using oTimer As New Timer With {.Interval = 100}
			' Waits for the form to appear during Main's ShowDialog, records its state, then
			' clicks Quit so the modal loop ends and Main returns.
			AddHandler oTimer.Tick, Sub()
										oSeen = Application.OpenForms.OfType(Of frmCSTSettings).FirstOrDefault()
										If oSeen Is Nothing Then Exit Sub
										oTimer.Stop()
										sShown = oSeen.Visible & " " & oSeen.Modal & " " & oSeen.Label1.Text & " " & oSeen.cmdSave.Text
										oSeen.cmdQuit.PerformClick()
									End Sub
			oTimer.Start()
			modMain.Main()
		End Using
		Assert.Equal("True True Username: Validate", sShown)
		' Main's Using disposes the form once ShowDialog returns.
		Assert.True(oSeen.IsDisposed)
	End Sub

	<Fact>
	Public Sub Validate_RightPassword_ValidatesAndHides()
		Dim oForm As frmCSTSettings = Opened("alice", "alice-pass")
		' Only one box appears: with the save box unticked, no association offer follows.
		Assert.Equal({"Your login has been validated!"}, Validated(oForm))
		' Tag 1 marks a successful validation; Quit and failures leave 0.
		Assert.Equal(1, oForm.Tag)
		' Text2 receives the CSTID from the service's answer, 1001 for this account.
		Assert.Equal("1001", oForm.Text2.Text)
		Assert.False(oForm.Visible)
		Assert.Equal("nohit", Saved("CSTLogin"))
	End Sub

	<Fact>
	Public Sub Validate_Refused_SaysWhyAndStaysOpen()
		Dim oForm As frmCSTSettings = Opened("alice", "wrong")
		' The service's ERROR value follows the fixed message on a second line.
		Assert.Equal({"Invalid username or password" & vbCrLf & "Wrong password"}, Validated(oForm))
		oForm.txtPass.Text = ""
		Assert.Equal({"Both a username and password are required."}, Validated(oForm))
		' With the service gone the post fails, and the exception's message takes the place of
		' ERROR, expected to mention the refused connection.
		oService.Kill()
		oService.WaitForExit()
		oForm.txtPass.Text = "alice-pass"
		Dim sText As String = Validated(oForm).Single()
		Assert.StartsWith("Invalid username or password" & vbCrLf, sText)
		Assert.Contains("refused", sText)
		Assert.Equal(0, oForm.Tag)
		Assert.True(oForm.Visible)
	End Sub

	<Fact>
	Public Sub Validate_WithSaveTicked_KeepsTheLoginForTheNextOpening()
		Validated(Opened("alice", "alice-pass", True))
		Assert.Equal("alice", Saved("CSTLogin"))
		' The password is not stored in plain text. The next assertion shows it is a Base64
		' ProtectedData blob for the current user, as Encrypt produces.
		Assert.NotEqual("alice-pass", Saved("CSTPWD"))
		'kept with the user's own key, which the system holds, not with the program's alone
		Assert.Equal("alice-pass", System.Text.Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(Saved("CSTPWD")), System.Text.Encoding.UTF8.GetBytes("ENCRYPTION_KEY_PLACEHOLDER"), DataProtectionScope.CurrentUser)))
		' A form opened with no arguments loads the saved login, the decrypted password and the
		' ticked box.
		Dim oForm As frmCSTSettings = Opened()
		Assert.Equal("alice", oForm.txtLogin.Text)
		Assert.Equal("alice-pass", oForm.txtPass.Text)
		Assert.Equal(CheckState.Checked, oForm.Check1.CheckState)
	End Sub

	<Fact>
	Public Sub Validate_WithSaveTicked_OffersTheAccountAndSavesItOnYes()
		Dim sTexts As List(Of String) = Validated(Opened("alice", "alice-pass", True), DialogResult.Yes)
		Assert.StartsWith("Would you also like to use this account", sTexts(1))
		' With no saved keycode, the service's typeid 2 answer builds CSTID1001 from the account's
		' CSTID, and Yes saves it.
		Assert.Equal("CSTID1001", Saved("ASSOCIATEDKEYCODE"))
	End Sub

	<Fact>
	Public Sub Association_IsSetOnceThenRefusedToAnotherAccount()
		' Answering No leaves two boxes, the validation and the offer, and saves no keycode.
		Assert.Equal(2, Validated(Opened("alice", "alice-pass", True), DialogResult.No).Count)
		Assert.Equal("nohit", Saved("ASSOCIATEDKEYCODE"))
		Validated(Opened("alice", "alice-pass", True), DialogResult.Yes)
		' Counts the existing log lines so that only lines added by the next three runs are
		' checked.
		Dim iLog As Integer = If(File.Exists(CSC_Utilities.LogFile()), File.ReadAllLines(CSC_Utilities.LogFile()).Length, 0)
		' The saved keycode is not yet held by the service, so it gets set here; the repeat then
		' finds it already associated.
		Assert.Single(Validated(Opened("alice", "alice-pass", True))) 'set now
		Assert.Single(Validated(Opened("alice", "alice-pass", True))) 'already set
		Assert.Single(Validated(Opened("bob", "bob-pass", True)))
		' Only the refusal for the other account, whose CSTID differs, writes a line, ending in
		' error code 1006.
		Assert.EndsWith(" Error Code = 1006", File.ReadAllLines(CSC_Utilities.LogFile()).Skip(iLog).Single())
		'with no saved keycode the service hands back the one that the account has
		DeleteSetting(CSC_Utilities.Get_sVersion(), "Preferences", "ASSOCIATEDKEYCODE")
		' Without a saved keycode, typeid 2 returns the account's existing keycode with VALID=4,
		' and the offer box appears again.
		Assert.Equal(2, Validated(Opened("alice", "alice-pass", True), DialogResult.Yes).Count)
		Assert.Equal("CSTID1001", Saved("ASSOCIATEDKEYCODE"))
	End Sub

	<Fact>
	Public Sub Close_HidesAndEmptiesTheBoxes()
		Dim oForm As frmCSTSettings = Opened("alice", "alice-pass")
		' Quit hides the form without disposing it, sets Tag to 0 and empties both boxes.
		oForm.cmdQuit.PerformClick()
		Assert.Equal(0, oForm.Tag)
		Assert.False(oForm.Visible)
		Assert.Equal("", oForm.txtLogin.Text & oForm.txtPass.Text)
	End Sub

	<Fact>
	Public Sub ClearAndClose_ForgetsTheSavedLogin()
		Validated(Opened("alice", "alice-pass", True))
		Dim oForm As frmCSTSettings = Opened()
		oForm.Command1.PerformClick()
		Assert.True(oForm.IsDisposed)
		' Saved returns empty strings rather than nohit, so Command1 stores empty values instead
		' of removing the keys.
		Assert.Equal("", Saved("CSTLogin") & Saved("CSTPWD"))
		oForm = Opened()
		Assert.Equal("", oForm.txtLogin.Text & oForm.txtPass.Text)
		Assert.Equal(CheckState.Unchecked, oForm.Check1.CheckState)
	End Sub

	<Fact>
	Public Sub EyeImage_ShowsThePasswordWhileHeld()
		Dim oForm As frmCSTSettings = Opened("alice", "alice-pass")
		' Pressing on Image2 clears PasswordChar so the password shows; releasing restores the
		' asterisk.
		Raise(oForm.Image2, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 3, 3, 0))
		Assert.Equal(vbNullChar, oForm.txtPass.PasswordChar)
		Raise(oForm.Image2, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 3, 3, 0))
		Assert.Equal("*"c, oForm.txtPass.PasswordChar)
	End Sub

	<Fact>
	Public Sub ForgotPassword_OpensTheAccountPage()
		Dim sDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
		Directory.CreateDirectory(sDir)
		' A script named xdg-open, placed first on PATH, writes its arguments to a file. On Unix,
		' ShellEx falls back to xdg-open when Process.Start can't open an address directly.
		File.WriteAllText(Path.Combine(sDir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$@"" > """ & sDir & "/opened""" & vbLf)
		Process.Start("chmod", "+x " & Path.Combine(sDir, "xdg-open")).WaitForExit()
		Dim sPath As String = Environment.GetEnvironmentVariable("PATH")
		Environment.SetEnvironmentVariable("PATH", sDir & ":" & sPath)
		Try
			Raise(Opened().Label3, "Click", EventArgs.Empty)
		Finally
			Environment.SetEnvironmentVariable("PATH", sPath)
		End Try
		' The script runs as a separate process, so the test polls for its output file for up to
		' about five seconds.
		For i As Integer = 1 To 50
			If File.Exists(Path.Combine(sDir, "opened")) Then Exit For
			Threading.Thread.Sleep(100)
		Next
		Assert.Equal("https://accounts.example/login/", File.ReadAllText(Path.Combine(sDir, "opened")).Trim())
	End Sub

	<Fact>
	Public Sub Entering_ABox_SelectsItsText()
		Dim oForm As frmCSTSettings = Opened("alice", "alice-pass")
		For Each oBox As TextBox In {oForm.txtLogin, oForm.txtPass}
			' Putting the caret inside the text first shows that the Enter handler selects all of
			' it, rather than it already being selected.
			oBox.Select(1, 0)
			Raise(oBox, "Enter", EventArgs.Empty)
			Assert.Equal(oBox.Text, oBox.SelectedText)
		Next
	End Sub
End Class
