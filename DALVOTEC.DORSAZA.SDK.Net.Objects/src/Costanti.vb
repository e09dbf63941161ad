''' <summary>
''' Container only: fixed values shared by the SDK and its data types.
''' </summary>
Public Class Costanti

    ''' <summary>
    ''' Default values and the texts that stand for the enums in the database columns.
    ''' </summary>
    Public Class Defaults

        ''' <summary>
        ''' The "no date" value of the data types: a date later than this one is a real date.
        ''' </summary>
        Public Const generic_Date As Date = #1/1/1900#

        ''' <summary>
        ''' Text of the Tipo_riga column for a line kind.
        ''' </summary>
        Public Shared Function TipoRiga(ByVal Tipo As Enums.TipoRiga) As String
            Select Case Tipo
                Case Enums.TipoRiga.Normale : Return "Normale"
                Case Else : Return "Articolo"
            End Select
        End Function

        ''' <summary>
        ''' Line kind of a Tipo_riga text, case and outer blanks ignored; any other text is an
        ''' Articolo line, the default of the data types.
        ''' </summary>
        Public Shared Function TipoRiga(ByVal Testo As String) As Enums.TipoRiga
            If String.Equals(Trim(Testo), TipoRiga(Enums.TipoRiga.Normale), StringComparison.OrdinalIgnoreCase) Then Return Enums.TipoRiga.Normale
            Return Enums.TipoRiga.Articolo
        End Function

        ''' <summary>
        ''' Document type of a TipoDocumento text: its description or its enum name, case and
        ''' outer blanks ignored. Any other text is an NDC, the series numbered without a prefix.
        ''' </summary>
        Public Shared Function TipoDocumento(ByVal Testo As String) As Enums.TipiDocumento
            Testo = Trim(Testo)
            For Each Tipo As Enums.TipiDocumento In [Enum].GetValues(GetType(Enums.TipiDocumento))
                If String.Equals(Testo, TipoDocumentoDescrizione(Tipo), StringComparison.OrdinalIgnoreCase) Then Return Tipo
            Next
            For Each Nome As String In [Enum].GetNames(GetType(Enums.TipiDocumento))
                If String.Equals(Testo, Nome, StringComparison.OrdinalIgnoreCase) Then Return [Enum].Parse(GetType(Enums.TipiDocumento), Nome)
            Next
            Return Enums.TipiDocumento.NDC
        End Function

        ''' <summary>
        ''' The two characters that start the number of a document of this type (prefix, four
        ''' digits, "/", year). NDC numbers have no prefix.
        ''' </summary>
        Public Shared Function TipoDocumentoPrefisso(ByVal Tipo As Enums.TipiDocumento) As String
            Select Case Tipo
                Case Enums.TipiDocumento.NDC : Return String.Empty
                Case Enums.TipiDocumento.DDT, Enums.TipiDocumento.DTR, Enums.TipiDocumento.DTRT : Return "DT"
                Case Enums.TipiDocumento.PR : Return "PR"
                Case Enums.TipiDocumento.PRT : Return "CO"
                Case Enums.TipiDocumento.eNotaDiCredito : Return "NC"
                Case Enums.TipiDocumento.eOrdine : Return "OR"
                Case Enums.TipiDocumento.eCorrispettivo : Return "CR"
                Case Enums.TipiDocumento.eQuestionario : Return "QU"
                Case Enums.TipiDocumento.eAllegato : Return "AL"
                Case Else : Return "A2"
            End Select
        End Function

        ''' <summary>
        ''' Text of the TipoDocumento column for a document type.
        ''' </summary>
        Public Shared Function TipoDocumentoDescrizione(ByVal Tipo As Enums.TipiDocumento) As String
            Select Case Tipo
                Case Enums.TipiDocumento.NDC : Return "Fattura"
                Case Enums.TipiDocumento.DDT : Return "DDT"
                Case Enums.TipiDocumento.DTR : Return "DTR"
                Case Enums.TipiDocumento.DTRT : Return "DTRT"
                Case Enums.TipiDocumento.PR : Return "Preventivo"
                Case Enums.TipiDocumento.PRT : Return "Contratto"
                Case Enums.TipiDocumento.eNotaDiCredito : Return "Nota di credito"
                Case Enums.TipiDocumento.eOrdine : Return "Ordine"
                Case Enums.TipiDocumento.eCorrispettivo : Return "Corrispettivo"
                Case Enums.TipiDocumento.eQuestionario : Return "Questionario"
                Case Enums.TipiDocumento.eAllegato : Return "Allegato"
                Case Else : Return "Allegato 2"
            End Select
        End Function

    End Class

    ''' <summary>
    ''' Placeholders of the SQL templates built by the SDK, replaced by the TOP, WHERE and ORDER BY
    ''' clauses (or removed).
    ''' </summary>
    Public Class Database
        Public ReadOnly SqlTokens_TOP As String = "{TOP}"
        Public ReadOnly SqlTokens_WHERE As String = "{WHERE}"
        Public ReadOnly SqlTokens_ORDERBY As String = "{ORDERBY}"
    End Class

End Class
