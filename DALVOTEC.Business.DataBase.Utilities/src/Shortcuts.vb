''' <summary>
''' One object that hands out the Formatter helpers, so callers write shortcuts.Contains.Text(x).
''' </summary>
<Serializable()>
Public Class Shortcuts
    Private ReadOnly _contains As New Formatter.Contains

    Public ReadOnly Property Contains() As Formatter.Contains
        Get
            Return _contains
        End Get
    End Property
End Class
