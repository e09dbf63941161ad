' Defines the result records for postal-code lookups as a small object graph: a
' ComuniCodiciPostali record owns a Provincia, which owns a Regione, plus two ArrayLists named
' Toponimo and Localita. Every string field starts as String.Empty and is replaced only by trimmed
' text that SF.containsAnyText accepts. Every object-valued field is created up front and its
' setter ignores Nothing, so a chain such as record.Provincia.Regione.Regione can be read without
' null checks. The id properties are plain integers with no validation.
Imports SF = DALVOTEC.Business.DF_MiniOffice.Utilities.Internals.FunctionsShared


Namespace Utilities.Results.ClassArray

    Public Class ComuniCodiciPostali

#Region " Result format"

        Private _Comune As String = String.Empty
        Private _CAP As String = String.Empty

        ''' <summary>
        ''' Created eagerly so the getter never yields Nothing. A caller that only fills Provincia's
        ''' fields edits this default instance in place.
        ''' </summary>
        Private _Provincia As New Provincia
        ''' <summary>
        ''' ArrayList is untyped and accepts any object. Nothing here restricts entries to the
        ''' Toponimo or Localita classes in this file, so readers must cast each item they take out.
        ''' </summary>
        Private _Toponimo As New ArrayList
        Private _Localita As New ArrayList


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
                If SF.containsAnyText(Value) Then _CAP = Value.Trim
            End Set
        End Property

        Public Property Provincia() As Provincia
            Get
                Return _Provincia
            End Get
            Set(ByVal Value As Provincia)
                ' Assigning Nothing is silently ignored and the previous Provincia stays, so it
                ' cannot be cleared to Nothing from outside.
                If Not Value Is Nothing Then _Provincia = Value
            End Set
        End Property


        Public Property Toponimo() As ArrayList
            Get
                ' The live list is returned, not a copy, so calling Add or Clear on the result
                ' changes this record directly.
                Return _Toponimo
            End Get
            Set(ByVal Value As ArrayList)
                ' The caller's list reference itself is stored, so later changes the caller makes
                ' to that list also show up in this record.
                If Not Value Is Nothing Then _Toponimo = Value
            End Set
        End Property

        Public Property Localita() As ArrayList
            Get
                Return _Localita
            End Get
            Set(ByVal Value As ArrayList)
                If Not Value Is Nothing Then _Localita = Value
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' A flat record holding its own CAP and name. Its fields start empty and follow the same
    ''' trim-if-accepted rule as the parent record.
    ''' </summary>
    Public Class Localita

#Region " Result format"

        Private _CAP As String = String.Empty
        Private _Localita As String = String.Empty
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

        Public Property CAP() As String
            Get
                Return _CAP
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _CAP = Value.Trim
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

    ''' <summary>
    ''' Same shape as Localita, but holding a Denominazione instead of a name. A value rejected by
    ''' SF.containsAnyText keeps the previous text rather than blanking the field.
    ''' </summary>
    Public Class Toponimo

#Region " Result format"

        Private _CAP As String = String.Empty
        Private _Denominazione As String = String.Empty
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

        Public Property CAP() As String
            Get
                Return _CAP
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _CAP = Value.Trim
            End Set
        End Property

        Public Property Denominazione() As String
            Get
                Return _Denominazione
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _Denominazione = Value.Trim
            End Set
        End Property

#End Region

    End Class

    Public Class Provincia

#Region " Result format"

        Private _Provincia As String = String.Empty
        Private _Sigla As String = String.Empty

        ''' <summary>
        ''' Created eagerly, and the setter below refuses Nothing, so Provincia.Regione is always an
        ''' object.
        ''' </summary>
        Private _Regione As New Regione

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

        Public Property Provincia() As String
            Get
                Return _Provincia
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _Provincia = Value.Trim
            End Set
        End Property

        Public Property Sigla() As String
            Get
                Return _Sigla
            End Get
            Set(ByVal Value As String)
                If SF.containsAnyText(Value) Then _Sigla = Value.Trim
            End Set
        End Property

        Public Property Regione() As Regione
            Get
                Return _Regione
            End Get
            Set(ByVal Value As Regione)
                If Not Value Is Nothing Then _Regione = Value
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Leaf of the graph: a single trimmed name plus an id, with no further object references.
    ''' </summary>
    Public Class Regione

#Region " Result format"

        Private _Regione As String = String.Empty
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
