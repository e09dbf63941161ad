Namespace My

    ' Start of the sample: the application framework (MyType WindowsForms) runs Form1.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WindowsApplication_Sample1.Form1
        End Sub

    End Class

    ' My.Settings, which MySettings.Designer.vb reads.
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.WindowsApplication_Sample1.My.MySettings
            Get
                Return Global.WindowsApplication_Sample1.My.MySettings.Default
            End Get
        End Property
    End Module

End Namespace
