''' <summary>
''' Groups the Caller values that Form_DateSelection hands back through its Click_OK event.
''' </summary>
Public Class Enums
    Public Enum Caller
        Banco_Esporta
        Anagrafica_Esporta
    End Enum
End Class
