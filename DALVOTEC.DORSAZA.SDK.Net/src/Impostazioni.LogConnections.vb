Partial Public Class Impostazioni

    ''' <summary>
    ''' The connections of the log: SmartInspect's LogConnections (used by the COM facade).
    ''' </summary>
    Public Function LogConnections() As String
        Return SmartInspect.LogConnections
    End Function

End Class
