' Holds the criteria for a postal-code search, seven strings and a Sort choice, on top of
' BaseClasses.Search. Each string starts as String.Empty and is replaced only by trimmed text that
' SF.containsAnyText accepts, so a rejected value leaves the earlier criterion in place.
' Properties can be set in any order, since none of them reads another.
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.BaseClasses
Imports SF = DALVOTEC.Business.DF_MiniOffice.Utilities.Internals.FunctionsShared



Namespace Utilities.Search.Parameters

    Public Class ComuniCodiciPostali
        Inherits BaseClasses.Search


#Region " Parameters Properties "

        Private _Comune As String = String.Empty
        Private _Provincia As String = String.Empty
        Private _ProvinciaEstesa As String = String.Empty
        Private _Regione As String = String.Empty
        Private _CAP As String = String.Empty
        Private _Toponimo As String = String.Empty
        Private _Localita As String = String.Empty

        ''' <summary>
        ''' Starts at NotSorted, which is also the zero default of the enum.
        ''' </summary>
        Private _Sort As SortBy = SortBy.NotSorted


        ''' <summary>
        ''' Implicit numbering gives Comune = 1, Provincia = 2 and Regione = 3. NotSorted must stay
        ''' at 0 because that is the value an uninitialized SortBy takes. Removing it would break
        ''' the field initializer above and renumber Comune to 0.
        ''' </summary>
        Public Enum SortBy
            NotSorted = 0 'don't delete this!
            Comune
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
                ' The value is not checked, so any integer cast to SortBy is accepted.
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

        Public Property CAP() As String
            Get
                Return _CAP
            End Get
            Set(ByVal Value As String)
                ' CAP is kept as a string, so leading zeros survive. Only surrounding whitespace
                ' is removed.
                If SF.containsAnyText(Value) Then _CAP = Value.Trim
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

        Public Property ProvinciaEstesa() As String
            Get
                Return _ProvinciaEstesa
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _ProvinciaEstesa = Value.Trim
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

        Public Property Toponimo() As String
            Get
                Return _Toponimo
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _Toponimo = Value.Trim
            End Set
        End Property

        Public Property Localita() As String
            Get
                Return _Localita
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _Localita = Value.Trim
            End Set
        End Property

#End Region


    End Class

End Namespace
