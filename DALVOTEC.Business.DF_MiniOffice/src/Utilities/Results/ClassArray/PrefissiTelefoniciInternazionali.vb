' Holds one result row with a Paese string, a Prefisso string and an integer id. Both strings
' start as String.Empty and change only when SF.containsAnyText accepts the new value, which is
' then stored trimmed. A rejected assignment leaves a field that was already filled unchanged.
Imports SF = DALVOTEC.Business.DF_MiniOffice.Utilities.Internals.FunctionsShared

Namespace Utilities.Results.ClassArray

    Public Class PrefissiTelefoniciInternazionali

#Region " Result format"

        Private _Paese As String = String.Empty
        Private _Prefisso As String = String.Empty

        Private _id As Integer = 0

#End Region

#Region " Class interface "

        Public Property id() As Integer
            Get
                Return _id
            End Get
            Set(ByVal Value As Integer)
                _id = Value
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
