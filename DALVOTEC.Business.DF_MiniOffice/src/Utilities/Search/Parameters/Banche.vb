#Region "Imports"
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.BaseClasses
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Internals
#End Region

Namespace Utilities.Search.Parameters
    ''' <summary>
    ''' Holds the text filters and the sort order for a bank search. Each text filter starts as
    ''' String.Empty and changes only through its setter.
    ''' </summary>
    Public Class Banche
        Inherits BaseClasses.Search

        ''' <summary>
        ''' NotSorted is the first member, with value 0, and it is also the initial value of _Sort,
        ''' so a new Banche asks for no ordering until Sort is set.
        ''' </summary>
        Public Enum SortBy
            NotSorted
            Istituto
            Provincia
        End Enum

        ''' <summary>
        ''' The text fields start as String.Empty, and a setter only ever assigns the result of
        ''' Trim, so none of these fields can become Nothing.
        ''' </summary>
        Private _ABI As String = String.Empty
        Private _CAB As String = String.Empty
        Private _Provincia As String = String.Empty
        Private _CAP As String = String.Empty
        Private _Localita As String = String.Empty
        Private _Filiale As String = String.Empty
        Private _Indirizzo As String = String.Empty
        Private _Istituto As String = String.Empty
        Private _Sort As Banche.SortBy = SortBy.NotSorted

        Public Property Sort() As Banche.SortBy
            Get
                Return _Sort
            End Get
            Set(ByVal value As Banche.SortBy)
                _Sort = value
            End Set
        End Property


        ''' <summary>
        ''' Every text setter follows the same rule. A value that containsAnyText rejects is ignored
        ''' and the previous value is kept, so a filter that has been assigned cannot be reset to
        ''' empty through its setter. An accepted value is stored with leading and trailing white
        ''' space removed, e.g. "  Roma " is stored as "Roma".
        ''' </summary>
        Public Property Istituto() As String
            Get
                Return _Istituto
            End Get
            Set(ByVal value As String)
                If FunctionsShared.containsAnyText(value) Then
                    _Istituto = value.Trim
                End If
            End Set
        End Property

        Public Property Indirizzo() As String
            Get
                Return _Indirizzo
            End Get
            Set(ByVal value As String)
                If FunctionsShared.containsAnyText(value) Then
                    _Indirizzo = value.Trim
                End If
            End Set
        End Property

        Public Property Filiale() As String
            Get
                Return _Filiale
            End Get
            Set(ByVal value As String)
                If FunctionsShared.containsAnyText(value) Then
                    _Filiale = value.Trim
                End If
            End Set
        End Property

        Public Property Localita() As String
            Get
                Return _Localita
            End Get
            Set(ByVal value As String)
                If FunctionsShared.containsAnyText(value) Then
                    _Localita = value.Trim
                End If
            End Set
        End Property

        Public Property ABI() As String
            Get
                Return _ABI
            End Get
            Set(ByVal value As String)
                ' ABI is only trimmed; no length or digit check is applied to it here.
                If FunctionsShared.containsAnyText(value) Then
                    _ABI = value.Trim
                End If
            End Set
        End Property

        Public Property CAB() As String
            Get
                Return _CAB
            End Get
            Set(ByVal value As String)
                ' CAB follows the same rule as ABI: it is trimmed, and its format is not checked.
                If FunctionsShared.containsAnyText(value) Then
                    _CAB = value.Trim
                End If
            End Set
        End Property

        Public Property Provincia() As String
            Get
                Return _Provincia
            End Get
            Set(ByVal value As String)
                If FunctionsShared.containsAnyText(value) Then
                    _Provincia = value.Trim
                End If
            End Set
        End Property

        Public Property CAP() As String
            Get
                Return _CAP
            End Get
            Set(ByVal value As String)
                If FunctionsShared.containsAnyText(value) Then
                    _CAP = value.Trim
                End If
            End Set
        End Property

    End Class

End Namespace
