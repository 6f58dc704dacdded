' Stand-in for the Visual Basic 6 compatibility library (Microsoft.VisualBasic.Compatibility), which can't be had here:
' only the members that the program calls, converting pixels to twips (1440 twips an inch) at the display's real resolution.
Namespace Global.Microsoft.VisualBasic.Compatibility
	Public Module VB6
		Public Function PixelsToTwipsX(ByVal X As Double) As Double
			Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromHwnd(System.IntPtr.Zero)
				Return X * 1440 / g.DpiX
			End Using
		End Function

		Public Function PixelsToTwipsY(ByVal Y As Double) As Double
			Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromHwnd(System.IntPtr.Zero)
				Return Y * 1440 / g.DpiY
			End Using
		End Function
	End Module
End Namespace
