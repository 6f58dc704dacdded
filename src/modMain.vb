Module modMain
	Public Sub Main()
		Application.EnableVisualStyles()
		Using oSettings As New frmCSTSettings
			oSettings.ShowDialog()
		End Using
	End Sub
End Module
