Module modShellEX
	'how the opened window is shown
	Public Enum EShellShowConstants
		sosShowExplorerMaximized = ProcessWindowStyle.Maximized
	End Enum

	'opens the file or address with the program that the system has for it (shell execute); False when it can't
	Public Function ShellEx(ByVal sFile As String, ByVal eShowCmd As EShellShowConstants, Optional ByVal sParameters As String = "", Optional ByVal sDefaultDir As String = "", Optional ByVal sOperation As String = "open", Optional ByVal lOwnerHwnd As Integer = 0) As Boolean
		Dim oStart As New ProcessStartInfo(sFile, sParameters) With {.UseShellExecute = True, .Verb = sOperation, .WorkingDirectory = sDefaultDir, .WindowStyle = eShowCmd}
		Try
			Try
				Process.Start(oStart)
			Catch ex As ComponentModel.Win32Exception When Environment.OSVersion.Platform = PlatformID.Unix
				'Mono finds the desktop's opener for what isn't a program but doesn't start it: start it here
				oStart.Arguments = Trim("""" & sFile & """ " & sParameters)
				oStart.FileName = "xdg-open"
				Process.Start(oStart)
			End Try
			Return True
		Catch
			Return False
		End Try
	End Function
End Module
