' Holds four string criteria and a Sort choice, on top of BaseClasses.Search. Each string starts
' as String.Empty and is replaced only by trimmed text that SF.containsAnyText accepts, so " 012 "
' is stored as "012". A rejected value leaves the earlier one in place.
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.BaseClasses
Imports SF = DALVOTEC.Business.DF_MiniOffice.Utilities.Internals.FunctionsShared


Namespace Utilities.Search.Parameters

    Public Class PrefissiTelefoniciNazionali
        Inherits BaseClasses.Search

#Region " Parameters Properties "

        Private _DistrettoTelefonico As String = String.Empty
        Private _Provincia As String = String.Empty
        Private _Prefisso As String = String.Empty
        Private _Regione As String = String.Empty

        Private _Sort As SortBy = SortBy.NotSorted


        ''' <summary>
        ''' Implicit numbering gives DistrettoTelefonico = 1, Prefisso = 2, Provincia = 3 and
        ''' Regione = 4. Inserting a member anywhere before Regione shifts every later number.
        ''' </summary>
        Public Enum SortBy
            NotSorted = 0
            DistrettoTelefonico
            Prefisso
            Provincia
            Regione
        End Enum


#End Region


#Region " Parameters Interface "

        Public Property Sort() As SortBy
            Get
                Return _Sort
            End Get
            Set(ByVal Value As SortBy)
                ' There is no validation, so a value such as CType(7, SortBy) is stored even
                ' though no member has that number.
                _Sort = Value
            End Set
        End Property

        Public Property DistrettoTelefonico() As String
            Get
                Return _DistrettoTelefonico
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _DistrettoTelefonico = Value.Trim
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

        Public Property Prefisso() As String
            Get
                Return _Prefisso
            End Get
            Set(ByVal Value As String)
                ' Prefisso stays a string, so leading zeros such as the one in "012" are preserved
                ' after trimming.
                If SF.containsAnyText(Value) Then _Prefisso = Value.Trim
            End Set
        End Property

        Public Property Regione() As String
            Get
                Return _Regione
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _Regione = Value.Trim
            End Set
        End Property

#End Region

    End Class

End Namespace
