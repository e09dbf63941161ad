' Records of the data sets (read off their users). The names (EN_*) are kept encrypted in the
' hidden data sets and decrypted on load; the loaded lists are shared, so these are classes.
Namespace Utilities.Types

    ''' <summary>
    ''' loadIt picks the resource whose deserialized object has exactly the type List(Of Banca), so
    ''' renaming or moving this class, or any record class here, makes its data set load as an empty
    ''' list.
    ''' </summary>
    <Serializable()> Public Class Banca
        Public id As Integer
        Public ABI, CAB, CAP, Filiale, Indirizzo, Istituto, Localita, Provincia, Stato, ABISostituto As String
        ''' <summary>
        ''' AggiornamentoDati never reads this field; the update date it reports is the assembly
        ''' file's write time.
        ''' </summary>
        Public DataAggiornamento As Date
        Public EN_Istituto As Byte()
    End Class

    <Serializable()> Public Class ComuneCodiceFiscale
        Public id As Integer
        Public Comune, Provincia, CodiceComune As String
        Public EN_Comune As Byte()
    End Class

    <Serializable()> Public Class ComuneCodiceCatastale
        Public id As Integer
        Public Comune, Localita, Provincia, ProvinciaEstesa, Territoriale, Urbano As String
        Public EN_Comune As Byte()
    End Class

    <Serializable()> Public Class ComuneCodicePostale
        Public id, idOriginale As Integer
        Public Comune, CAP As String
        Public EN_Comune As Byte()
        ''' <summary>
        ''' Held by reference, with its Regione inside it, so a record and its copies point at the
        ''' same Provincia and Regione objects.
        ''' </summary>
        Public Provincia As Provincia
        Public Localita As List(Of Localita)
        Public Toponimi As List(Of Toponimo)

        ''' <summary>A copy with empty Localita and Toponimi, so a search never changes the shared record.</summary>
        Friend Function SenzaFigli() As ComuneCodicePostale
            ' MemberwiseClone is shallow: strings, ids and the Provincia reference stay shared, so
            ' only the two lists replaced below are separate from the original, and changing a
            ' field of c.Provincia changes the shared record too.
            Dim c As ComuneCodicePostale = DirectCast(MemberwiseClone(), ComuneCodicePostale)
            c.Localita = New List(Of Localita)
            c.Toponimi = New List(Of Toponimo)
            Return c
        End Function
    End Class

    <Serializable()> Public Class Provincia
        Public id, idOriginale As Integer
        Public Provincia, Sigla As String
        Public EN_Provincia As Byte()
        Public Regione As Regione
    End Class

    <Serializable()> Public Class Regione
        Public id, idOriginale As Integer
        Public Regione As String
        Public EN_Regione As Byte()
    End Class

    <Serializable()> Public Class Localita
        Public id, idOriginaleComune As Integer
        Public Localita, CAP As String
        ''' <summary>
        ''' Here the encrypted field is the postal code, not the name Localita.
        ''' </summary>
        Public EN_CAP As Byte()
    End Class

    <Serializable()> Public Class Toponimo
        Public id, idOriginaleComune As Integer
        Public Denominazione, CAP As String
        Public EN_Denominazione As Byte()
    End Class

    <Serializable()> Public Class PrefissoTelefonicoNazionale
        Public id As Integer
        Public DistrettoTelefonico, Prefisso, Provincia, Regione As String
        Public EN_DistrettoTelefonico As Byte()
    End Class

    <Serializable()> Public Class PrefissoTelefonicoInternazionale
        Public id As Integer
        Public Paese, Prefisso As String
        Public EN_Paese As Byte()
    End Class

End Namespace
