Imports SF = DALVOTEC.Business.DF_MiniOffice.Utilities.Internals.FunctionsShared


Namespace Utilities.Results.ClassArray

    ''' <summary>
    ''' One municipality with its tax code (CodiceComune). The strings start empty, so the getters
    ''' never return Nothing.
    ''' </summary>
    Public Class ComuniCodiciFiscali

#Region " Result format"

        Private _Comune As String = String.Empty
        Private _Provincia As String = String.Empty
        Private _CodiceComune As String = String.Empty

        ''' <summary>
        ''' Defaults to 0, and the setter stores any Integer unchanged.
        ''' </summary>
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

        ''' <summary>
        ''' Comune and Provincia store only values that pass SF.containsAnyText, trimmed. A later
        ''' rejected value never overwrites text already held, so neither field can be reset to
        ''' empty through its property.
        ''' </summary>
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

        ''' <summary>
        ''' No length or format rule is checked here, so any accepted text becomes the code once it
        ''' is trimmed.
        ''' </summary>
        Public Property CodiceComune() As String
            Get
                Return _CodiceComune
            End Get
            Set(ByVal Value As String)
                ' Stored trimmed. Rejected input leaves the previous code in place.
                If SF.containsAnyText(Value) Then _CodiceComune = Value.Trim
            End Set
        End Property

#End Region

    End Class

End Namespace
