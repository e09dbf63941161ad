' Exposes one application-scoped string setting through a single shared, synchronized settings
' instance: the web service address that the Software proxy reads in its constructor. My.Settings
' and MySettings.Default both return that same instance.
Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        ''' <summary>
        ''' Created once per AppDomain; Synchronized wraps it so that concurrent readers share one
        ''' thread-safe instance.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:4433/dalvotec.biz/Software.asmx")>  _
        Public ReadOnly Property DALVOTEC_Web_Sito_Services_Gateway_Software_Software() As String
            Get
                ' Looks the value up by its setting name, so this string must match the configured
                ' entry; with no configured entry, the default attribute value is returned.
                Return CType(Me("DALVOTEC_Web_Sito_Services_Gateway_Software_Software"),String)
            End Get
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As My.MySettings
            Get
                ' This is the same object as MySettings.Default, so reads through either path
                ' agree.
                Return My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
