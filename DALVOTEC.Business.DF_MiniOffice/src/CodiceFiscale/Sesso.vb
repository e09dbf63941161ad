Namespace CodiceFiscale

    ''' <summary>
    ''' Two members with no explicit values, so Maschio is 0 and Femmina is 1.
    ''' </summary>
    Public Enum Sesso
        Maschio
        Femmina
    End Enum

End Namespace
