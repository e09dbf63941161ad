Imports System.Collections.Specialized
Imports System.Configuration
''' <summary>
''' Le impostazioni del programma (sul dispositivo le leggeva dal file di configurazione):
''' i valori predefiniti, poi gli appSettings del file .config del programma, poi le variabili
''' d'ambiente con lo stesso nome (es. WCF_url).
''' </summary>
Public Class MobileConfiguration
    Private Shared _settings As NameValueCollection

    Public Shared ReadOnly Property Settings() As NameValueCollection
        Get
            If _settings Is Nothing Then
                _settings = New NameValueCollection
                _settings("WCF_url") = "http://service.example:84/DORSAZA.svc"
                For Each key As String In ConfigurationManager.AppSettings.AllKeys
                    _settings(key) = ConfigurationManager.AppSettings(key)
                Next
                For Each key As String In _settings.AllKeys
                    If Environment.GetEnvironmentVariable(key) <> "" Then _settings(key) = Environment.GetEnvironmentVariable(key)
                Next
            End If
            Return _settings
        End Get
    End Property
End Class
