' Defines two plain property holders. Url carries one entry of App_Data/urls.xml (id, url,
' description); urls.get_All builds it and caches it both singly and inside a list. ErrorUrl
' carries an id, a word, a description and a direct URL. Every backing field starts as
' String.Empty, so a property read returns Nothing only after Nothing has been assigned.
Option Explicit On
Option Strict On

Public Class Structures


    Public Class Url
        Private _url As String = String.Empty
        Private _id As String = String.Empty
        Private _description As String = String.Empty

        Public Property Description() As String
            Get
                Return _description
            End Get
            Set(ByVal Value As String)
                _description = Value
            End Set
        End Property

        ''' <summary>
        ''' Assigning to the property name in the getter sets its return value, the same as Return
        ''' _url. An empty url makes urls.getUrl return String.Empty.
        ''' </summary>
        Public Property url() As String
            Get
                url = _url
            End Get
            Set(ByVal Value As String)
                _url = Value
            End Set
        End Property

        ''' <summary>
        ''' urls matches this id trimmed and lower-cased, but caches the entry under its exact text.
        ''' </summary>
        Public Property id() As String
            Get
                id = _id
            End Get
            Set(ByVal Value As String)
                _id = Value
            End Set
        End Property

    End Class

    Public Class ErrorUrl
        Private _IDurlLocale As String = String.Empty
        Private _wordContained As String = String.Empty
        Private _description As String = String.Empty
        Private _directUrl As String = String.Empty

        Public Property DirectUrl() As String
            Get
                Return _directUrl
            End Get
            Set(ByVal Value As String)
                _directUrl = Value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return _description
            End Get
            Set(ByVal Value As String)
                _description = Value
            End Set
        End Property

        Public Property IDurlLocale() As String
            Get
                Return _IDurlLocale
            End Get
            Set(ByVal Value As String)
                _IDurlLocale = Value
            End Set
        End Property

        Public Property WordContained() As String
            Get
                Return _wordContained
            End Get
            Set(ByVal Value As String)
                _wordContained = Value
            End Set
        End Property
    End Class

End Class
