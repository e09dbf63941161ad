Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace Encryption
    ''' <summary>
    ''' Encrypts text with AES (Rijndael, 256-bit key) under a pass phrase. Each result carries its
    ''' own random salt and IV: Base64 of salt(16) + IV(16) + cipher text.
    ''' </summary>
    Public Class Rijndael
        ''' <summary>
        ''' Salt length. Every encrypted result starts with this many salt bytes, so
        ''' DecryptFromString uses the same constant to find where the IV begins.
        ''' </summary>
        Private Const SaltSize As Integer = 16
        ''' <summary>
        ''' Number of PBKDF2 rounds used to derive the key; texts encrypted with one value can only
        ''' be decrypted with the same value.
        ''' </summary>
        Private Const Iterations As Integer = 10000
        Private ReadOnly _passPhrase As String

        ''' <summary>
        ''' The phrase is stored as given and turned into a key again on every call, each time with
        ''' that result's own salt.
        ''' </summary>
        Public Sub New(ByVal passPhrase As String)
            If String.IsNullOrEmpty(passPhrase) Then Throw New ArgumentException("passPhrase can't be empty")
            _passPhrase = passPhrase
        End Sub

        Public Function EncryptToString(ByVal plainText As String) As String
            Dim salt As Byte() = New Byte(SaltSize - 1) {}
            ' A new random salt is drawn on every call, so the same text under the same phrase
            ' gives a different result each time.
            Using rng As New RNGCryptoServiceProvider
                rng.GetBytes(salt)
            End Using
            Using aes As New RijndaelManaged, output As New MemoryStream
                ' 32 derived bytes make a 256-bit key.
                aes.Key = New Rfc2898DeriveBytes(_passPhrase, salt, Iterations).GetBytes(32)
                aes.GenerateIV()
                ' Salt and IV are written before the cipher text, which gives the salt(16) +
                ' IV(16) layout the decryptor splits apart.
                output.Write(salt, 0, salt.Length)
                output.Write(aes.IV, 0, aes.IV.Length)
                ' The final padded block is written when the CryptoStream is disposed, so ToArray
                ' has to come after End Using. For example, "hello" is 5 UTF-8 bytes and is padded
                ' to one 16-byte block; 16 + 16 + 16 = 48 bytes become 64 Base64 characters.
                Using cs As New CryptoStream(output, aes.CreateEncryptor(), CryptoStreamMode.Write)
                    Dim data As Byte() = Encoding.UTF8.GetBytes(plainText)
                    cs.Write(data, 0, data.Length)
                End Using
                Return System.Convert.ToBase64String(output.ToArray)
            End Using
        End Function

        ''' <summary>
        ''' Reverses EncryptToString. A wrong pass phrase or altered text throws CryptographicException.
        ''' </summary>
        Public Function DecryptFromString(ByVal cipherText As String) As String
            ' If the decoded input is shorter than 32 bytes, it can't hold both salt and IV, and
            ' BlockCopy throws.
            Dim all As Byte() = System.Convert.FromBase64String(cipherText)
            Dim salt As Byte() = New Byte(SaltSize - 1) {}
            Dim iv As Byte() = New Byte(15) {}
            Buffer.BlockCopy(all, 0, salt, 0, SaltSize)
            Buffer.BlockCopy(all, SaltSize, iv, 0, iv.Length)
            Using aes As New RijndaelManaged, output As New MemoryStream
                ' Uses the same phrase, salt, iteration count and key length as EncryptToString,
                ' so the derived key matches.
                aes.Key = New Rfc2898DeriveBytes(_passPhrase, salt, Iterations).GetBytes(32)
                aes.IV = iv
                Using cs As New CryptoStream(output, aes.CreateDecryptor(), CryptoStreamMode.Write)
                    ' Only the bytes after salt and IV are decrypted; the padding is checked and
                    ' removed when the stream is disposed.
                    cs.Write(all, SaltSize + iv.Length, all.Length - SaltSize - iv.Length)
                End Using
                Return Encoding.UTF8.GetString(output.ToArray)
            End Using
        End Function
    End Class
End Namespace
