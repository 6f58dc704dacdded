Imports System.Security.Cryptography
Imports System.Text

Module modEncrypt
	'bEncrypt True: turns sText into a Base64 string, protected with the user's own key (kept by the system, not in the program) and sKey;
	'bEncrypt False: turns such a string back into the text, or one that was AES-encrypted with a key made from sKey alone and an IV before it
	Public Function Encrypt(ByVal sText As String, ByVal sKey As String, ByVal bEncrypt As Boolean) As String
		Dim bKey() As Byte = Encoding.UTF8.GetBytes(sKey)
		If bEncrypt Then
			Return Convert.ToBase64String(ProtectedData.Protect(Encoding.UTF8.GetBytes(sText), bKey, DataProtectionScope.CurrentUser))
		End If
		Dim bData() As Byte = Convert.FromBase64String(sText)
		Try
			Return Encoding.UTF8.GetString(ProtectedData.Unprotect(bData, bKey, DataProtectionScope.CurrentUser))
		Catch ex As CryptographicException
		End Try
		Using oAes As Aes = Aes.Create()
			Using oSha As SHA256 = SHA256.Create()
				oAes.Key = oSha.ComputeHash(bKey)
			End Using
			oAes.IV = bData.Take(16).ToArray()
			Return Encoding.UTF8.GetString(oAes.CreateDecryptor().TransformFinalBlock(bData, 16, bData.Length - 16))
		End Using
	End Function
End Module
