Imports DALVOTEC.DORSAZA.WebEdition.BusinessLayer

''' <summary>The site's master page: its name from appSettings, the language bar.</summary>
Public Class SiteMaster
    Inherits webMasterPage

    Protected ReadOnly Property SiteName() As String
        Get
            Return Utility.get_Value("siteName")
        End Get
    End Property
End Class
