''' <summary>
''' Shows the settings dialog modally, then disposes it once it closes.
''' </summary>
Module modMain
	Public Sub Main()
		Using oSettings As New frmCSTSettings
			oSettings.ShowDialog()
		End Using
	End Sub
End Module
