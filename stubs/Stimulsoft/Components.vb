' Stands in for the report components (Stimulsoft.Report.Components) and the units
' (Stimulsoft.Report.Units) of Stimulsoft Reports.Net: a component by name, a text component's
' text, the millimetre unit.

Namespace Stimulsoft.Report.Components

    Public Class StiComponent
        Public Property Name As String = String.Empty
    End Class

    Public Class StiText
        Inherits StiComponent
        Public Property Text As New StiExpression
    End Class

    Public Class StiExpression
        Public Property Value As String = String.Empty
    End Class

End Namespace

Namespace Stimulsoft.Report.Units

    Public Class StiUnit
        Public Shared ReadOnly Property Millimeters As New StiUnit
    End Class

End Namespace
