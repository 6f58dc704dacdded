''' <summary>
''' Lets the user enter account credentials, checks them with a remote service and, if asked,
''' remembers them in the per-version settings store. Load fills the fields from stored settings and
''' decrypts the saved password. Save sends the login to CSC_Utilities.GetCSTData and reads the
''' returned name/value arrays. When "remember" is checked, Save also stores the credentials and
''' checks, and possibly sets up, a keycode association. Me.Tag holds the outcome: the quit, save,
''' clear and load handlers reset it to 0, and only a validated login sets it to 1, so the result
''' stays on the form after it hides.
''' </summary>
Friend Class frmCSTSettings
	Inherits System.Windows.Forms.Form
	
	Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
		' Because Hide keeps the instance, Load does not run again on a later Show, so the cleared
		' fields stay empty instead of being refilled from settings.
		Me.Tag = 0
		Me.Hide()
		txtLogin.Text = ""
		txtPass.Text = ""
	End Sub
	
	Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click
		On Error GoTo ErrorHandler
		
		Dim item As Object
		
		Dim sLoginName As String
        Dim arrItems(0) As String
        Dim sNewPwd As String
        Dim sNewLoginName, sLoginResult, pData(,) As String
        Dim arrData(0) As String
        Dim sError As String
		Dim bAssociateSetup As Boolean
        Dim strCSTID As Object
		Dim intReply As Integer
		
        ' Reset first so that every failure path below leaves the outcome at 0.
        Me.Tag = 0

        ' Only the login is trimmed for the emptiness check. A password of spaces passes, and the
        ' login itself is sent untrimmed.
        If Trim(txtLogin.Text) <> "" And txtPass.Text <> "" Then
            sNewLoginName = txtLogin.Text
            sNewPwd = txtPass.Text

            ' Only index 1 of each dimension is filled, as a one-based name/value pair. Row 0 and
            ' column 0 stay Nothing.
            ReDim pData(1, 2)

            pData(1, 1) = "cstpassword"
            pData(1, 2) = sNewPwd

            ' Anything but "1" counts as a failed login, so if GetCSTData leaves this value alone
            ' the result is a rejection.
            sLoginResult = "0"

            ' A False return means the call itself failed, which is separate from a rejected
            ' login. Both cases end in the same message.
            If CSC_Utilities.GetCSTData("https://auth.example/BS/getcstauth.aspx?username=" + System.Uri.EscapeDataString(sNewLoginName), sNewLoginName, pData, arrItems, arrData, sLoginResult, sError) Then

                If sLoginResult = "1" Then
                    'set success
                    Me.Tag = 1

                    MsgBox("Your login has been validated!", MsgBoxStyle.Information, "Validate")

                    'loop through items
                    For item = 1 To UBound(arrItems, 1)
                        If arrItems(item) = "CSTID" Then
                            Text2.Text = arrData(item)
                        End If
                        If arrItems(item) = "USERNAME" Then
                            sLoginName = arrData(item)
                        End If
                    Next

                    ' When remember is unchecked, nothing is stored and no association is checked.
                    ' The form still hides with Tag = 1.
                    If Check1.CheckState = System.Windows.Forms.CheckState.Checked Then
                        Call SaveSetting(CSC_Utilities.Get_sVersion(), "Preferences", "CSTLogin", sNewLoginName)
                        ' The password is stored encrypted (flag True). Load reverses it with the
                        ' same key and flag False.
                        Call SaveSetting(CSC_Utilities.Get_sVersion(), "Preferences", "CSTPWD", Encrypt(sNewPwd, "ENCRYPTION_KEY_PLACEHOLDER", True))

                        'ask if want to auto associate
                        bAssociateSetup = False
                        Dim mtypeID As Object = 1
                        Dim sVersion As String
                        Dim sAssociatedKeycode As Object
                        'get keycode info
                        sVersion = CSC_Utilities.Get_sVersion()
                        sAssociatedKeycode = BSREgSettings.GetBSSetting(sVersion, "Preferences", "KEYCODE", "nohit")
                        ' The stored KEYCODE is replaced by the association lookup only when it is
                        ' missing or one of these special values. Otherwise the real keycode is
                        ' passed with type 1.
                        If (sAssociatedKeycode = "nohit" Or LCase(sAssociatedKeycode) = "overrride" Or LCase(sAssociatedKeycode) = "network") Then
                            'look for associated info
                            sAssociatedKeycode = BSREgSettings.GetBSSetting(sVersion, "Preferences", "ASSOCIATEDKEYCODE", "nohit")

                            ' A stored association is kept only if it reads "CSTID" followed by
                            ' digits, e.g. "CSTID123". Anything else, including "nohit", switches
                            ' to type 2 and uses the account ID shown in Text2.
                            If sAssociatedKeycode = "nohit" Or (Strings.Left(sAssociatedKeycode, 5) <> "CSTID" Or Not IsNumeric(Strings.Right(sAssociatedKeycode, Len(sAssociatedKeycode) - 5))) Then
                                strCSTID = Text2.Text
                                mtypeID = 2
                            End If
                        End If

                        ' Each failing branch below sets its own code, 1001 to 1008, so the log
                        ' shows which branch was taken.
                        Dim sError2 As String = "" 'used to log any error codes, so help identify the problem
                        Dim sCSTInfo As Object
                        Dim bValid As Object

                        ' bValid receives the association status code and sCSTInfo any
                        ' accompanying data. A False return from the call itself maps to code
                        ' 1008.
                        If CSC_Utilities.GetCSTAssociation(mtypeID, strCSTID, sAssociatedKeycode, sCSTInfo, bValid, sLoginName) Then
                            Select Case bValid
                                Case "1"
                                    If IsNumeric(strCSTID) Then
                                        bAssociateSetup = False
                                    Else
                                        sError2 = "Error Code = " & "1001"
                                        bAssociateSetup = False
                                    End If
                                Case "2"
                                    strCSTID = Text2.Text
                                    If CSC_Utilities.SetCSTAssociation(strCSTID, sAssociatedKeycode, sCSTInfo, sLoginName) Then
                                        If IsNumeric(sCSTInfo) Then
                                            ' With sCSTInfo "7" the association succeeded. "0"
                                            ' logs 1002 and "abc" logs 1003.
                                            If CInt(sCSTInfo) > 0 Then
                                                bAssociateSetup = False
                                            Else
                                                sError2 = "Error Code = " & "1002"
                                                bAssociateSetup = False
                                            End If
                                        Else
                                            sError2 = "Error Code = " & "1003"
                                            bAssociateSetup = False
                                        End If
                                    Else
                                        sError2 = "Error Code = " & "1004"
                                        bAssociateSetup = False
                                    End If
                                Case "3", "4"
                                    'if no prev assoc then set
                                    If sAssociatedKeycode <> "" Then
                                        bAssociateSetup = True
                                    Else
                                        sError2 = "Error Code = " & "1005"
                                        bAssociateSetup = False
                                    End If

                                Case "5"
                                    sError2 = "Error Code = " & "1006"
                                    bAssociateSetup = False
                                Case Else
                                    sError2 = "Error Code = " & "1007"
                                    bAssociateSetup = False
                            End Select

                        Else
                            sError2 = "Error Code = " & "1008"
                            bAssociateSetup = False
                        End If

                        ' Answering Yes writes the keycode to ASSOCIATEDKEYCODE. That is the same
                        ' setting the lookup above reads on later saves.
                        If bAssociateSetup = True Then
                            intReply = MsgBox("Would you also like to use this account for Saving cases to Alvotra Online?" + vbCrLf + "If you do this then you will never have to set it up again.", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Set Account for Save to Alvotra Online?")
                            If intReply = MsgBoxResult.Yes Then
                                Call BSREgSettings.SaveBSSetting(sVersion, "Preferences", "ASSOCIATEDKEYCODE", CStr(sAssociatedKeycode))
                            End If
                        Else
                            'log error
                            If sError2 <> "" Then
                                Call CSC_Utilities.writeLogItem(sError2, False)
                            End If
                        End If
                    End If
                    ' Reached for every validated login, whether or not the credentials were
                    ' remembered.
                    Me.Hide()
                Else
                    'failure
                    MsgBox("Invalid username or password" & vbCrLf & sError, MsgBoxStyle.Exclamation, "Invalid Login")
                End If
            Else
                'No connection
                MsgBox("Invalid username or password" & vbCrLf & sError, MsgBoxStyle.Exclamation, "Invalid Login")
            End If
        Else
            MsgBox("Both a username and password are required.", MsgBoxStyle.Information, "Invalid entry")
        End If

		Exit Sub
' Any runtime error in this handler shows its text. Tag keeps its current value, which is already
' 1 if the error came after validation.
ErrorHandler: 
		MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Validate")
	End Sub
	
	''' <summary>
	''' Writes empty strings over the stored credentials so that Load treats them as not remembered.
	''' Unlike Quit, this closes the form rather than hiding it.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Me.Tag = 0
        txtPass.Text = ""
        txtLogin.Text = ""
        SaveSetting(CSC_Utilities.Get_sVersion(), "Preferences", "CSTLogin", "")
        SaveSetting(CSC_Utilities.Get_sVersion(), "Preferences", "CSTPWD", "")
		Me.Close()
	End Sub
	
	Private Sub frmCSTSettings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error GoTo ErrorHandler
		
        Dim strPWD As String

		
		' The box starts unchecked and is checked only when both stored values are present, so the
		' box reflects what is actually stored.
		Check1.CheckState = Windows.Forms.CheckState.Unchecked
		
        txtLogin.Text = GetSetting(CSC_Utilities.Get_sVersion(), "Preferences", "CSTLogin", "")
        strPWD = GetSetting(CSC_Utilities.Get_sVersion(), "Preferences", "CSTPWD", "")

        ' Both a stored password and a stored login are needed before the password is decrypted
        ' into the field.
        If strPWD <> "" And txtLogin.Text <> "" Then
            txtPass.Text = Encrypt(strPWD, "ENCRYPTION_KEY_PLACEHOLDER", False)
            Check1.CheckState = Windows.Forms.CheckState.Checked
        Else
            txtPass.Text = ""
        End If

        Me.Tag = 0
		
		Exit Sub
' Load errors are ignored without a message. The form opens with whatever fields were filled
' before the error.
ErrorHandler: 
	End Sub
	
	
	Private Sub Image2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Image2.MouseDown
		' vbNullChar turns masking off, so the password is visible only while the mouse button is
		' held on the image.
		txtPass.PasswordChar = vbNullChar
	End Sub
	
	Private Sub Image2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Image2.MouseUp
		' Restores the mask when the button is released.
		txtPass.PasswordChar = "*"
	End Sub
	
	Private Sub Label3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label3.Click
		
		'open forgot page
		Call modShellEX.ShellEx("https://accounts.example/login/", EShellShowConstants.sosShowExplorerMaximized, , , "open", Me.Handle.ToInt32)
		
	End Sub
	
	Private Sub txtLogin_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLogin.Enter
			
		' Selecting all on focus means typing replaces the old value instead of appending to it.
		txtLogin.SelectionStart = 0
		txtLogin.SelectionLength = Len(txtLogin.Text)
		
	End Sub
	
	Private Sub txtPass_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPass.Enter
			
		txtPass.SelectionStart = 0
		txtPass.SelectionLength = Len(txtPass.Text)
		
	End Sub
	
	Private Sub txtPass_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtPass.KeyUp
        ' Pressing Enter in the password box runs the same path as the save button, including
        ' validation and the messages.
        If eventArgs.KeyCode = Keys.Return Then
            Call cmdSave_Click(cmdSave, New System.EventArgs())
        End If
	End Sub
End Class
