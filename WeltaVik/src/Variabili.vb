' Lazily builds one shared DORSAZA proxy on first WS access, points it at Funzioni.Url, then
' returns that same instance to every caller.
Imports DALVOTEC.DORSAZA.SDK.Net
Public Class Variabili
    Private Shared wsDORSAZA As DORSAZA_WCF.DORSAZA = Nothing
    Public Shared ReadOnly Property WS() As DORSAZA_WCF.DORSAZA
        Get
            If (IsNothing(wsDORSAZA)) Then
                wsDORSAZA = New DORSAZA_WCF.DORSAZA
                wsDORSAZA.Url = Funzioni.Url
            End If
            Return wsDORSAZA
        End Get
    End Property

End Class
