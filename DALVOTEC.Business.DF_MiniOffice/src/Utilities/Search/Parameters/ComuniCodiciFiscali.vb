' Holds the search criteria Comune, Provincia and CodiceComune plus a Sort choice, on top of
' BaseClasses.Search. Each string starts as String.Empty, and only text accepted by
' SF.containsAnyText replaces it, trimmed. Rejected text leaves the earlier value in place.
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.BaseClasses
Imports SF = DALVOTEC.Business.DF_MiniOffice.Utilities.Internals.FunctionsShared


Namespace Utilities.Search.Parameters

    Public Class ComuniCodiciFiscali
        Inherits BaseClasses.Search


#Region " Parameters Properties "

        Private _Comune As String = String.Empty
        Private _Provincia As String = String.Empty
        Private _CodiceComune As String = String.Empty

        Private _Sort As SortBy = SortBy.NotSorted


        ''' <summary>
        ''' Implicit numbering gives Comune = 1 and Provincia = 2. NotSorted = 0 matches the default
        ''' of a SortBy field that was never assigned.
        ''' </summary>
        Public Enum SortBy
            NotSorted = 0
            Comune
            Provincia
        End Enum

#End Region


#Region " Parameters Interface "

        Public Property Sort() As SortBy
            Get
                Return _Sort
            End Get
            Set(ByVal Value As SortBy)
                ' Stored without validation, so an integer cast outside the enum's range is kept
                ' as it is.
                _Sort = Value
            End Set
        End Property

        Public Property Comune() As String
            Get
                Return _Comune
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _Comune = Value.Trim
            End Set
        End Property

        Public Property Provincia() As String
            Get
                Return _Provincia
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _Provincia = Value.Trim
            End Set
        End Property

        Public Property CodiceComune() As String
            Get
                Return _CodiceComune
            End Get
            Set(ByVal Value As String)
                ' CodiceComune is trimmed like the other criteria, so spaces around a code never
                ' reach the stored value.
                If SF.containsAnyText(Value) Then _CodiceComune = Value.Trim
            End Set
        End Property

#End Region


    End Class

End Namespace
