' Holds the Paese and Prefisso search criteria plus a Sort choice, on top of BaseClasses.Search.
' Both strings start as String.Empty and are replaced only by trimmed text that SF.containsAnyText
' accepts. Sort starts at NotSorted.
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.BaseClasses
Imports SF = DALVOTEC.Business.DF_MiniOffice.Utilities.Internals.FunctionsShared


Namespace Utilities.Search.Parameters

    Public Class PrefissiTelefoniciInternazionali
        Inherits BaseClasses.Search


#Region " Parameters Properties "

        Private _Paese As String = String.Empty
        Private _Prefisso As String = String.Empty

        Private _Sort As SortBy = SortBy.NotSorted

        ''' <summary>
        ''' Implicit numbering gives Paese = 1 and Prefisso = 2, with NotSorted = 0 as the enum's
        ''' default value.
        ''' </summary>
        Public Enum SortBy
            NotSorted = 0
            Paese
            Prefisso
        End Enum

#End Region


#Region " Parameters Interface "

        Public Property Sort() As SortBy
            Get
                Return _Sort
            End Get
            Set(ByVal Value As SortBy)
                ' Stored unchecked, so an out-of-range cast value is kept as it is.
                _Sort = Value
            End Set
        End Property

        Public Property Paese() As String
            Get
                Return _Paese
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _Paese = Value.Trim
            End Set
        End Property

        Public Property Prefisso() As String
            Get
                Return _Prefisso
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _Prefisso = Value.Trim
            End Set
        End Property

#End Region


    End Class

End Namespace
