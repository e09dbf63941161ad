Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Types

Namespace Utilities.Results
    Public Structure List
        Public Banche As System.Collections.Generic.List(Of [Banca])
        Public ComuniCodiciPostali As System.Collections.Generic.List(Of [ComuneCodicePostale])
        Public ComuniCodiciCatastali As System.Collections.Generic.List(Of [ComuneCodiceCatastale])
        Public ComuniCodiciFiscali As System.Collections.Generic.List(Of [ComuneCodiceFiscale])
        Public PrefissiTelefoniciNazionali As System.Collections.Generic.List(Of [PrefissoTelefonicoNazionale])
        Public PrefissiTelefoniciInternazionali As System.Collections.Generic.List(Of [PrefissoTelefonicoInternazionale])
    End Structure

    Public Structure DataSet
        Public g As System.Data.DataSet
    End Structure

    Public Structure Statistics
        ''' <summary>
        ''' Data di Inizio Ricerca
        ''' </summary>
        ''' <remarks></remarks>
        Public StartAt As Date
        ''' <summary>
        ''' Data di Fine Ricerca
        ''' </summary>
        ''' <remarks></remarks>
        Public EndAt As Date
        ''' <summary>
        ''' Differenza di Tempo di Ricerca in Millesimi di secondo
        ''' </summary>
        ''' <remarks></remarks>
        Public ElapsedMillSeconds As Long
        ''' <summary>
        ''' Dati utilizzati interni
        ''' </summary>
        ''' <remarks></remarks>
        Friend StartAtTicks As Long
        Friend EndAtTicks As Long
        ''' <summary>
        ''' Numero di Elementi Trovati
        ''' </summary>
        ''' <remarks></remarks>
        Public Found As Integer
    End Structure
End Namespace
