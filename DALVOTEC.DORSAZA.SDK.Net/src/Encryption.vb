' Encrypts and decrypts strings with a Rijndael engine that is created once per instance from a
' fixed key. Each call first compares passCode with an expected value and throws "Pass code
' errato" on a mismatch, before any other work.
Imports DALVOTEC.Business.DataBase.Objects
Imports DALVOTEC.Business.DataBase.Utilities
Imports DALVOTEC.Business.Utilities

Public Class Encryption

    Private localeEngine As New DALVOTEC.Business.Utilities.Security.Encryption.Rijndael("ENCRYPTION_KEY_PLACEHOLDER")
    Private contains As New Formatter.Contains

    Public Function Encrypt(ByVal DataToEncrypt As String, ByVal passCode As String) As String
        Dim crypted As String = String.Empty
        Try
            If passCode <> "PASS_CODE_PLACEHOLDER" Then Throw New Exception("Pass code errato")
            ' Input that fails contains.Text yields an empty string without reaching the engine;
            ' Decrypt handles empty input the same way.
            If contains.Text(DataToEncrypt) = True Then
                crypted = localeEngine.EncryptToString(DataToEncrypt)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return crypted
    End Function

    Public Function Decrypt(ByVal DataToDecrypt As String, ByVal passCode As String) As String
        Dim decrypted As String = String.Empty
        Try
            If passCode <> "PASS_CODE_PLACEHOLDER" Then Throw New Exception("Pass code errato")
            If contains.Text(DataToDecrypt) = True Then
                decrypted = localeEngine.DecryptFromString(DataToDecrypt)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return decrypted
    End Function

End Class
