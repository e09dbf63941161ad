' Collects the criteria for a search as string properties plus a Sort choice, on top of whatever
' BaseClasses.Search provides. Each string criterion starts as String.Empty and is replaced only
' by trimmed text that SF.containsAnyText accepts. A rejected value leaves the earlier criterion
' in place. Sort starts at NotSorted.
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.BaseClasses
Imports SF = DALVOTEC.Business.DF_MiniOffice.Utilities.Internals.FunctionsShared


Namespace Utilities.Search.Parameters

    Public Class ComuniCodiciCatastali
        Inherits BaseClasses.Search


#Region " Parameters Properties "

        Private _Comune As String = String.Empty
        Private _Provincia As String = String.Empty
        Private _ProvinciaEstesa As String = String.Empty
        Private _Territoriale As String = String.Empty
        Private _Urbano As String = String.Empty
        Private _Localita As String = String.Empty

        ''' <summary>
        ''' The initializer and the enum's zero default both give NotSorted, so a fresh instance
        ''' requests no ordering.
        ''' </summary>
        Private _Sort As SortBy = SortBy.NotSorted

        ''' <summary>
        ''' Members after NotSorted are numbered implicitly: Comune = 1, Localita = 2, Provincia =
        ''' 3. Inserting a member shifts the later numbers, which matters wherever the integer value
        ''' is stored or compared.
        ''' </summary>
        Public Enum SortBy
            NotSorted = 0
            Comune
            Localita
            Provincia
        End Enum

#End Region

#Region " Parameters Interface "

        Public Property Sort() As SortBy
            Get
                Return _Sort
            End Get
            Set(ByVal Value As SortBy)
                ' There is no range check: VB allows any Integer to be cast to SortBy, so a value
                ' such as CType(9, SortBy) is stored as it is.
                _Sort = Value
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

        Public Property Urbano() As String
            Get
                Return _Urbano
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _Urbano = Value.Trim
            End Set
        End Property

        Public Property Territoriale() As String
            Get
                Return _Territoriale
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _Territoriale = Value.Trim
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

#End Region

    End Class

End Namespace
