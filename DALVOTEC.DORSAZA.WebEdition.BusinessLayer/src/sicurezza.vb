' Validates a login string of the form user€password through the DORSAZA SDK and redirects to
' LogInFailed.aspx when it is rejected.
Option Explicit On
Option Strict Off

Imports System
Imports System.Web

Public Class Sicurezza

    Private dorsaza_Sicurezza As New DALVOTEC.DORSAZA.SDK.Net.Sicurezza
    Public Const LogInSeparator As String = "€"

    Public Sub validate_Utente(ByVal Argument As String)

        Try

            Dim User As String = Argument.Split(LogInSeparator)(0)
            ' Splitting into at most two parts keeps later separators in the password: "ab€c€d"
            ' gives user "ab" and password "c€d". With no separator, index 1 throws.
            Dim Password As String = Argument.Split(LogInSeparator.ToCharArray(), 2)(1)

            If dorsaza_Sicurezza.validate_Utente(User, Password) Then
            Else
                HttpContext.Current.Response.Redirect("~/webForms/LogIn/LogInFailed.aspx", False)
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

End Class
