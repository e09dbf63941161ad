''' <summary>
''' Names that the SDK's files reach inside its own classes: DataBase.Utilities.Formatter (the
''' DataBase utilities of 005 seen through the SDK's Database class), Math.Round (System.Math
''' seen through the SDK's Math class), Impostazioni as a value in SmartInspect (the local
''' settings object) and Convert in Anagrafica (the Formatter's Convert of its dialect).
''' </summary>
Partial Public Class Database
    Friend Class Utilities
        Friend Class Formatter
            Inherits Business.DataBase.Utilities.Formatter
        End Class
    End Class
End Class

Partial Public Class Math
    Friend Shared Function Round(ByVal value As Decimal, ByVal decimals As Integer) As Decimal
        Return System.Math.Round(value, decimals)
    End Function

    Friend Shared Function Round(ByVal value As Double, ByVal decimals As Integer) As Double
        Return System.Math.Round(value, decimals)
    End Function
End Class

Partial Public Class SmartInspect
    Private Shared ReadOnly Property Impostazioni() As Impostazioni
        Get
            Return Classi.Impostazioni
        End Get
    End Property
End Class

Partial Public Class Anagrafica
    Private ReadOnly Property Convert() As Business.DataBase.Utilities.Formatter.Convert
        Get
            Return Me.Formatter.Convert
        End Get
    End Property
End Class
