''' <summary>
''' Helpers of the COM classes: the name that their Exception event gives as the class.
''' </summary>
Module Funzioni

    Friend Function Get_ClassName(classe As Object) As String
        Return "DORSAZA.SDK.Net.COM." & classe.GetType().Name
    End Function

End Module
