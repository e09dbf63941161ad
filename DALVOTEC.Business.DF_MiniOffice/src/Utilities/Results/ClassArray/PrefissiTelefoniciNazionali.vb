' Holds one result row of four strings and an integer key. Each string starts as String.Empty and
' is replaced only by trimmed text that SF.containsAnyText accepts, so "  abc " is stored as
' "abc". A rejected value leaves the old one in place.
Imports SF = DALVOTEC.Business.DF_MiniOffice.Utilities.Internals.FunctionsShared


Namespace Utilities.Results.ClassArray

    Public Class PrefissiTelefoniciNazionali

#Region " Result format"

        Private _DistrettoTelefonico As String = String.Empty
        Private _Provincia As String = String.Empty
        Private _Prefisso As String = String.Empty
        Private _Regione As String = String.Empty

        Private _id As Integer = 0

#End Region

#Region " Class interface "

        ''' <summary>
        ''' Named ID rather than id as in the other result classes. VB source treats both spellings
        ''' as the same, but case-sensitive lookups by name, such as default reflection calls, see
        ''' them as different.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return _id
            End Get
            Set(ByVal Value As Integer)
                _id = Value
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
