' Returns the appSettings value for key only when Contains.Text accepts the key. Otherwise, or on
' any error, it returns an empty string. A key missing from the configuration gives Nothing.
Partial Public Class Helper
    Inherits Base

#Region "Shared"

    Public Shared Function Get_Value(ByVal key As String) As String
        Dim Ritorno As String = String.Empty

        Try
            Dim contains As New Business.DataBase.Utilities.Formatter.Contains
            If contains.Text(key) = True Then
                Ritorno = System.Configuration.ConfigurationManager.AppSettings.Get(key)
            End If
        Catch ex As Exception

        End Try

        Return Ritorno
    End Function

#End Region

End Class
