Namespace My

    ''' <summary>
    ''' The panel's user settings: the last dorsaza.config and database chosen. Database_TipoSelezionato
    ''' holds the SqlSyntax value (0 Access, 10 SQL Server, 9999 none yet). Saved by Save and, since
    ''' MyApplication sets SaveMySettingsOnExit, when the application shuts down.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' One instance is built when the class first loads, and every caller of Default gets it.
        ''' Synchronized wraps it so that reads and writes from several threads are taken in turn.
        ''' </summary>
        Private Shared ReadOnly defaultInstance As MySettings = CType(Synchronized(New MySettings), MySettings)
        ''' <summary>
        ''' Stays False until the first read of Default, so the shutdown handler below is attached
        ''' exactly once.
        ''' </summary>
        Private Shared addedHandler As Boolean

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                ' The flag is set before AddHandler, so later reads of Default skip this block and
                ' settings are saved once at exit, not once per read.
                If Not addedHandler Then
                    addedHandler = True
                    ' SaveMySettingsOnExit is checked when shutdown happens, not when the handler
                    ' is attached, so changing it later still counts.
                    AddHandler My.Application.Shutdown, Sub(sender, e) If My.Application.SaveMySettingsOnExit Then defaultInstance.Save()
                End If
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' Each indexer key must match its property name exactly. A user who never saved this
        ''' setting gets the empty-string default.
        ''' </summary>
        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")> _
        Public Property Database_DORSAZAConfig_UltimoPath() As String
            Get
                Return CStr(Me("Database_DORSAZAConfig_UltimoPath"))
            End Get
            Set(ByVal value As String)
                Me("Database_DORSAZAConfig_UltimoPath") = value
            End Set
        End Property

        ''' <summary>
        ''' The string default "9999" is turned into an Integer by CInt on read. Database_Access's
        ''' OK button replaces it with SqlSyntax.Access after a successful test.
        ''' </summary>
        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("9999")> _
        Public Property Database_TipoSelezionato() As Integer
            Get
                Return CInt(Me("Database_TipoSelezionato"))
            End Get
            Set(ByVal value As Integer)
                Me("Database_TipoSelezionato") = value
            End Set
        End Property

        ''' <summary>
        ''' Database_Access loads this into its path box and uses it to preselect the file dialog.
        ''' After a successful test it saves the trimmed path here.
        ''' </summary>
        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")> _
        Public Property Database_Access_UltimoPath() As String
            Get
                Return CStr(Me("Database_Access_UltimoPath"))
            End Get
            Set(ByVal value As String)
                Me("Database_Access_UltimoPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")> _
        Public Property Database_SqlServer_Istanza() As String
            Get
                Return CStr(Me("Database_SqlServer_Istanza"))
            End Get
            Set(ByVal value As String)
                Me("Database_SqlServer_Istanza") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")> _
        Public Property Database_SqlServer_AutenticazioneSql_User() As String
            Get
                Return CStr(Me("Database_SqlServer_AutenticazioneSql_User"))
            End Get
            Set(ByVal value As String)
                Me("Database_SqlServer_AutenticazioneSql_User") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")> _
        Public Property Database_SqlServer_AutenticazioneSql_Password() As String
            Get
                Return CStr(Me("Database_SqlServer_AutenticazioneSql_Password"))
            End Get
            Set(ByVal value As String)
                Me("Database_SqlServer_AutenticazioneSql_Password") = value
            End Set
        End Property

        ''' <summary>
        ''' CBool turns the "False" default into Boolean False for a user who has never saved this
        ''' setting.
        ''' </summary>
        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("False")> _
        Public Property Database_SqlServer_AutenticazioneIntegrata() As Boolean
            Get
                Return CBool(Me("Database_SqlServer_AutenticazioneIntegrata"))
            End Get
            Set(ByVal value As Boolean)
                Me("Database_SqlServer_AutenticazioneIntegrata") = value
            End Set
        End Property

    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module MySettingsProperty
        ''' <summary>
        ''' My.Settings resolves here and returns Default, so the first use of My.Settings also
        ''' attaches the save-on-shutdown handler.
        ''' </summary>
        Friend ReadOnly Property Settings() As MySettings
            Get
                Return MySettings.Default
            End Get
        End Property
    End Module

End Namespace
