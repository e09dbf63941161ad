Imports DALVOTEC.DORSAZA.SDK.Net.Objects

''' <summary>
''' Logging, gestisce la configurazione dell'integrazione smartinspect per comunicare con DALVOTECALCA_INSPECTOR (Software di controllo)
''' </summary>
''' <remarks></remarks>
Public Class SoftwareLog
    Inherits Logging

    ''' <summary>
    ''' Costruttore
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        MyBase.new()

        defaultLoggingValues()

    End Sub

End Class
