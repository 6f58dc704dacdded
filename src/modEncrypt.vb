Imports System.Security.Cryptography
Imports System.Text

Module modEncrypt
	'bEncrypt True: turns sText into a Base64 string, AES-encrypted with a key made from sKey and a new IV before it;
	'bEncrypt False: turns such a string back into the text
	Public Function Encrypt(ByVal sText As String, ByVal sKey As String, ByVal bEncrypt As Boolean) As String
		Using oAes As Aes = Aes.Create()
			Using oSha As SHA256 = SHA256.Create()
				oAes.Key = oSha.ComputeHash(Encoding.UTF8.GetBytes(sKey))
			End Using
			If bEncrypt Then
				Dim bText() As Byte = Encoding.UTF8.GetBytes(sText)
				Return Convert.ToBase64String(oAes.IV.Concat(oAes.CreateEncryptor().TransformFinalBlock(bText, 0, bText.Length)).ToArray())
			End If
			Dim bData() As Byte = Convert.FromBase64String(sText)
			oAes.IV = bData.Take(16).ToArray()
			Return Encoding.UTF8.GetString(oAes.CreateDecryptor().TransformFinalBlock(bData, 16, bData.Length - 16))
		End Using
	End Function
End Module
