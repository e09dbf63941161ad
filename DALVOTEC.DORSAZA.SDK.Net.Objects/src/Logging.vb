''' <summary>
''' Settings of the logging of an application: which application writes and whether it writes.
''' The SDK's SoftwareLog derives from it and starts from the defaults.
''' </summary>
Public Class Logging
    Private _application As Enums.DORSAZAApplication = Enums.DORSAZAApplication.General
    Private _enabled As Boolean = False

    Public Property Application() As Enums.DORSAZAApplication
        Get
            Return _application
        End Get
        Set(ByVal value As Enums.DORSAZAApplication)
            _application = value
        End Set
    End Property
    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            _enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Back to the defaults: the General application, logging off until debug mode turns it on.
    ''' </summary>
    Protected Sub defaultLoggingValues()
        _application = Enums.DORSAZAApplication.General
        _enabled = False
    End Sub
End Class
