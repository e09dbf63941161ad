Imports SF = DALVOTEC.Business.DF_MiniOffice.Utilities.Internals.FunctionsShared

Namespace Utilities.Results.ClassArray

    ''' <summary>
    ''' One municipality row with its cadastral codes. Every string starts empty and only ever holds
    ''' trimmed text, so the getters never return Nothing.
    ''' </summary>
    Public Class ComuniCodiciCatastali

#Region " Result format"

        Private _Comune As String = String.Empty
        Private _Provincia As String = String.Empty
        Private _ProvinciaEstesa As String = String.Empty
        Private _Territoriale As String = String.Empty
        Private _Urbano As String = String.Empty
        Private _Localita As String = String.Empty

        ''' <summary>
        ''' Starts at 0 and, unlike the string fields, is stored exactly as given with no range
        ''' check, so zero or negative values pass through unchanged.
        ''' </summary>
        Private _id As Integer = 0

#End Region

#Region " Class interface "


        ''' <summary>
        ''' Plain read and write of _id; the setter does not compare it with other instances, so
        ''' duplicate ids are not detected here.
        ''' </summary>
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
                ' A value that SF.containsAnyText rejects is dropped, leaving the field empty or
                ' as last set.
                If SF.containsAnyText(Value) Then _Localita = Value.Trim
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as Localita: a value that passes SF.containsAnyText is trimmed before
        ''' storing, so "  Roma  " is kept as "Roma". Once a field holds text, no call to this
        ''' setter can return it to empty.
        ''' </summary>
        Public Property Comune() As String
            Get
                Return _Comune
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _Comune = Value.Trim
            End Set
        End Property

        ''' <summary>
        ''' No length or case rule is applied, so the trimmed text keeps whatever casing the caller
        ''' passed.
        ''' </summary>
        Public Property Provincia() As String
            Get
                Return _Provincia
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _Provincia = Value.Trim
            End Set
        End Property

        ''' <summary>
        ''' Urbano and Territoriale follow the same check-then-trim rule but are set independently,
        ''' so one can stay empty while the other holds text.
        ''' </summary>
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

        ''' <summary>
        ''' Filled separately from Provincia; setting one never changes the other.
        ''' </summary>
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
