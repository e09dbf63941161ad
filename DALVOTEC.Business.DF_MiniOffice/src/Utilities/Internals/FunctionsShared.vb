Imports System.Reflection

Namespace Utilities.Internals

    ''' <summary>Helpers shared by the search classes.</summary>
    Public Module FunctionsShared

        ''' <summary>Text of the row that marks a result cut short in demo mode.</summary>
        Public Const LimitedMessage As String = "DEMO - risultati limitati"

        Public Function get_LimitedMessage() As String
            Return LimitedMessage
        End Function

        ''' <summary>True when the value holds anything but blanks.</summary>
        Public Function containsAnyText(ByVal Value As String) As Boolean
            Return Value IsNot Nothing AndAlso Value.Trim.Length > 0
        End Function

        ''' <summary>The value as text, Nothing and DBNull as an empty string.</summary>
        Public Function convert_ToStringEmpty(ByVal Value As Object) As String
            If Value Is Nothing OrElse IsDBNull(Value) Then Return String.Empty
            Return Value.ToString
        End Function

        ''' <summary>
        ''' Exact: the same text; Contained: the criterion inside the text; Any / All: any / every
        ''' word of the criterion inside the text.
        ''' </summary>
        Public Function Contains(ByVal Text As String, ByVal Criterion As String, ByVal Criteria As Types.Search.WordsMatchCriteria) As Boolean
            Select Case Criteria
                Case Types.Search.WordsMatchCriteria.Exact : Return Text = Criterion
                Case Types.Search.WordsMatchCriteria.Any
                    For Each Word As String In Criterion.Split(" "c)
                        If Word.Length > 0 AndAlso Text.Contains(Word) Then Return True
                    Next
                    Return False
                Case Types.Search.WordsMatchCriteria.All
                    For Each Word As String In Criterion.Split(" "c)
                        If Not Text.Contains(Word) Then Return False
                    Next
                    Return True
                Case Else : Return Text.Contains(Criterion)
            End Select
        End Function

        ' Keys of the encrypted names of the data sets; they are not in the repository.
        Friend Function get1() As String
            Return "DATASET_KEY_PLACEHOLDER"
        End Function

        Friend Function get2() As String
            Return "DATASET_IV_PLACEHOLDER"
        End Function

        ''' <summary>
        ''' The data set of Kind (a Types.Kind value): the serialized list that the assembly holds
        ''' as a resource, else an empty list.
        ''' </summary>
        Friend Function loadIt(ByVal Kind As Integer) As Object
            Dim Empty As Object = Nothing
            Select Case Kind
                Case Types.Kind.Banche : Empty = New List(Of Types.Banca)
                Case Types.Kind.PrefissiTelefoniciNazionali : Empty = New List(Of Types.PrefissoTelefonicoNazionale)
                Case Types.Kind.PrefissiTelefoniciInternazionali : Empty = New List(Of Types.PrefissoTelefonicoInternazionale)
                Case Types.Kind.ComuniCodiciPostali : Empty = New List(Of Types.ComuneCodicePostale)
                Case Types.Kind.ComuniCodiceCatastali : Empty = New List(Of Types.ComuneCodiceCatastale)
                Case Types.Kind.ComuniCodiciFiscali : Empty = New List(Of Types.ComuneCodiceFiscale)
            End Select
            Dim Asm As [Assembly] = GetType(FunctionsShared).Assembly
            For Each Name As String In Asm.GetManifestResourceNames
                Using s As IO.Stream = Asm.GetManifestResourceStream(Name)
                    Dim Loaded As Object = Prot.Dec.Ser.DeSer(s)
                    If Loaded IsNot Nothing AndAlso Loaded.GetType Is Empty.GetType Then Return Loaded
                End Using
            Next
            Return Empty
        End Function

        ''' <summary>
        ''' Update date (yyyy-MM-dd) of the data set of Kind: the data sets are built into the
        ''' assembly, so it is the assembly's date; empty when no data set of Kind is held.
        ''' </summary>
        Friend Function AggiornamentoDati(ByVal Kind As Integer) As String
            If DirectCast(loadIt(Kind), ICollection).Count = 0 Then Return String.Empty
            Return Format(IO.File.GetLastWriteTime(GetType(FunctionsShared).Assembly.Location), "yyyy-MM-dd")
        End Function

        ''' <summary>Loads every data set ahead of the first search.</summary>
        Public Sub preLoad()
            Banche.AbiCab.preLoad()
            Comuni.CodiciFiscali.preLoad()
            Comuni.CodiciCatastali.preLoad()
            Comuni.CodiciPostali.preLoad()
            PrefissiTelefonici.Nazionali.preLoad()
            PrefissiTelefonici.Internazionali.preLoad()
        End Sub

    End Module

End Namespace
