Partial Public Class Impostazioni

    ''' <summary>
    ''' The folder of the log files: SmartInspect's LogFolder.
    ''' </summary>
    Public Property LogFolder() As String
        Get
            Return SmartInspect.LogFolder
        End Get
        Set(ByVal value As String)
            SmartInspect.LogFolder = value
        End Set
    End Property

End Class
