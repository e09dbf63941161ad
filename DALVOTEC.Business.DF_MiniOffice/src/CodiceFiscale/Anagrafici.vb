Namespace CodiceFiscale

    ''' <summary>
    ''' A structure, so assigning it copies the fields; a default instance has Nothing strings and
    ''' Date's minimum value.
    ''' </summary>
    Public Structure Anagrafici
        Public Cognome As String
        Public Nome As String
        Public DataNascita As Date
        Public Sesso As Sesso
        Public LuogoNascita As Utilities.Types.ComuneCodiceFiscale
    End Structure

End Namespace
