' Holds one result record as plain properties with no behaviour beyond assignment rules. Eight
' string properties pass incoming text through SF.containsAnyText and store it trimmed, keeping
' the earlier value when the check fails. Stato, ABISostituto, DataAggiornamento and id store
' whatever they receive. No property reads another, so they can be set in any order.
Imports SF = DALVOTEC.Business.DF_MiniOffice.Utilities.Internals.FunctionsShared


Namespace Utilities.Results.ClassArray

    Public Class Banche
        ''' <summary>
        ''' The checked string fields have no initializer, so each stays Nothing until a value
        ''' passes the check. A caller reading an unset property here gets Nothing, unlike the
        ''' String.Empty defaults of the sibling result classes.
        ''' </summary>
        Private _ABI As String
        Private _CAB As String
        Private _Provincia As String
        Private _CAP As String
        Private _Filiale As String
        Private _Indirizzo As String
        Private _Istituto As String
        Private _Localita As String
        Private _id As Integer

        ''' <summary>
        ''' Stato is stored raw, with no check and no trim, so Nothing, empty or padded text is kept
        ''' exactly as given; ABISostituto below behaves the same way.
        ''' </summary>
        Private _stato As String
        Public Property Stato() As String
            Get
                Return _stato
            End Get
            Set(ByVal Value As String)
                _stato = Value
            End Set
        End Property

        Private _abiSostituto As String
        Public Property ABISostituto() As String
            Get
                Return _abiSostituto
            End Get
            Set(ByVal Value As String)
                _abiSostituto = Value
            End Set
        End Property

        ''' <summary>
        ''' An unset date keeps the default value of the Date type, so a reader cannot tell "never
        ''' set" from an explicit assignment of that same value.
        ''' </summary>
        Private _dataAggiornamento As Date
        Public Property DataAggiornamento() As Date
            Get
                Return _dataAggiornamento
            End Get
            Set(ByVal Value As Date)
                _dataAggiornamento = Value
            End Set
        End Property

        Public Property id() As Integer
            Get
                Return _id
            End Get
            Set(ByVal Value As Integer)
                _id = Value
            End Set
        End Property

        Public Property Localita() As String
            Get
                Return _Localita
            End Get
            Set(ByVal Value As String)
                ' A value rejected by SF.containsAnyText leaves the previous content untouched, so
                ' a rejected assignment does not clear a field that was already filled. Accepted
                ' text is trimmed, so "  abc " is stored as "abc". The same rule holds for every
                ' checked property below.
                If SF.containsAnyText(Value) Then _Localita = Value.Trim
            End Set
        End Property

        Public Property Istituto() As String
            Get
                Return _Istituto
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _Istituto = Value.Trim
            End Set
        End Property

        Public Property Indirizzo() As String
            Get
                Return _Indirizzo
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _Indirizzo = Value.Trim
            End Set
        End Property
        Public Property Filiale() As String
            Get
                Return _Filiale
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _Filiale = Value.Trim
            End Set
        End Property
        Public Property ABI() As String
            Get
                Return _ABI
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _ABI = Value.Trim
            End Set
        End Property
        Public Property CAB() As String
            Get
                Return _CAB
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _CAB = Value.Trim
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

        Public Property CAP() As String
            Get
                Return _CAP
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _CAP = Value.Trim
            End Set
        End Property

    End Class

End Namespace
