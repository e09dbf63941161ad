#Region "Imports directives"
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
#End Region

Namespace Utilities.Prot.Dec


#Region " Rij "

	Friend Class Rij

		Friend Shared Function Dec(ByVal value As Byte(), ByVal s1 As String, ByVal s2 As String) As String

			If value Is Nothing Then
				Return String.Empty
			End If
			Try

				Dim rijndaeManaged As RijndaelManaged = New RijndaelManaged()
				Dim decryptor As ICryptoTransform = rijndaeManaged.CreateDecryptor(Convert.FromBase64String(s1), Convert.FromBase64String(s2))
				' The memory stream to use for the crypted bytes
				Dim mStream As MemoryStream = New MemoryStream(value)
				' The crypto stream object
				Dim cStream As CryptoStream = New CryptoStream(mStream, decryptor, CryptoStreamMode.Read)
				' create an array of bytes for to read the string from the readStream
				Dim dplain As Byte() = New Byte(value.Length) {}
				' Read
				cStream.Read(dplain, 0, dplain.Length)
				' Create the ASCII encoder
				Dim ascii As ASCIIEncoding = New ASCIIEncoding()
				Return ascii.GetString(dplain)
			Catch ex As Exception
				Throw ex
			End Try
		End Function

	End Class

#End Region

End Namespace
