Namespace Utilities.Types
    ''' <summary>
    ''' Same members and values as COM.Types.Kind, so a conversion through Integer maps one enum to
    ''' the other.
    ''' </summary>
    Public Enum Kind As Integer
        Banche = 10
        PrefissiTelefoniciNazionali = 20
        PrefissiTelefoniciInternazionali = 30
        ComuniCodiciPostali = 40
        ComuniCodiceCatastali = 50
        ComuniCodiciFiscali = 60
    End Enum

End Namespace

Namespace Utilities.Types.Search
    ''' <summary>
    ''' Mirrors COM.Types.Search.CrossSearchFieldsCriteria value for value.
    ''' </summary>
    Public Enum CrossSearchFieldsCriteria As Integer
        AnyFields = 10
        AllFields = 20
    End Enum

    ''' <summary>
    ''' A separate type from Utilities.Types.Kind despite the shared name.
    ''' </summary>
    Public Enum Kind As Integer
        List = 10
        Dataset = 20
        ClassArray = 30
        All = 40
    End Enum

    ''' <summary>
    ''' Same values as COM.Types.Search.WordsMatchCriteria.
    ''' </summary>
    Public Enum WordsMatchCriteria As Integer
        Any = 10
        All = 20
        Exact = 30
        Contained = 40
    End Enum

End Namespace
