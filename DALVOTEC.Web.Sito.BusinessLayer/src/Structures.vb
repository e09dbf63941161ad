' Defines the data holders the site layer passes around: software entries with their news items,
' dealer records, link and error-link entries, download grants, search results, offers, gallery
' and splash images, statistics and a contact record. Each class wraps private fields in get/set
' properties without checks, except that Software.Downloads ignores non-positive values and
' Download.Email is trimmed and lower-cased. Outside Software and Contatto, string fields start as
' String.Empty. Download reads the clock and Costants.giorniValiditaUrlDownload when it is built,
' while Offer and Statistic take their first dates from a SqlServer-syntax DataBase formatter. The
' Enums import supplies NewsSeverity and NewsType for the news defaults.
Imports DALVOTEC.Business
Imports DALVOTEC.Web.Sito.BusinessLayer.Enums

Public Class Structures

#Region " Strutture  "

    ''' <summary>
    ''' Serializable lets serializers that require the attribute, such as BinaryFormatter, persist a
    ''' Software. The nested Infos carries the attribute too; this is needed because News holds a
    ''' List(Of Infos), and every object in the graph must be serializable.
    ''' </summary>
    <Serializable()>
    Public Class Software


        Public Property FirstReleaseOnLineSince() As Date
            Get

                Return _firstReleaseOnLineSince
            End Get
            Set(ByVal value As Date)

                _firstReleaseOnLineSince = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at 0 and accepts only positive values through its setter.
        ''' </summary>
        Public Property Downloads() As Integer
            Get

                Return _downloads
            End Get
            Set(ByVal value As Integer)
                ' Zero and negative values are dropped without notice and the old value stays.
                ' After Downloads = 12 and then Downloads = 0, the property still reads 12, so
                ' once set, the count cannot be brought back to 0 through the property.
                If value > 0 Then _downloads = value
            End Set
        End Property

        ''' <summary>
        ''' Long rather than Integer, so values above 2,147,483,647 still fit.
        ''' </summary>
        Public Property Size() As Long
            Get

                Return _size
            End Get
            Set(ByVal value As Long)

                _size = value
            End Set
        End Property

        Public Property id() As Integer
            Get

                Return _id
            End Get
            Set(ByVal value As Integer)

                _id = value
            End Set
        End Property

        ''' <summary>
        ''' Date is a VB keyword, so the declaration brackets the name; callers can still write
        ''' item.Date.
        ''' </summary>
        Public Property [Date] As Date
            Get

                Return _date
            End Get
            Set(ByVal Value As Date)

                _date = Value
            End Set
        End Property

        ''' <summary>
        ''' None of these fields has an initializer. Every String property of Software therefore
        ''' reads Nothing and every Date property reads Date.MinValue until assigned, unlike the
        ''' String.Empty defaults of the other classes.
        ''' </summary>
        Private _id As Integer
        Private _name As String
        Private _description As String
        Private _licensible As Boolean
        Private _downloadable As Boolean
        Private _trialExtend As Boolean
        Private _selling As Boolean
        Private _freeware As Boolean
        Private _freewareVersion As String
        Private _logInRequired As Boolean
        Private _uRLDownload As String
        Private _version As String
        Private _vategory As String
        Private _uRLPage As String
        Private _date As Date
        Private _size As Long
        Private _downloads As Integer
        Private _category As String
        Private _firstReleaseOnLineSince As Date
        Private _fileName As String

        Public Property Name As String
            Get

                Return _name
            End Get
            Set(ByVal Value As String)

                _name = Value
            End Set
        End Property

        Public Property Description As String
            Get

                Return _description
            End Get
            Set(ByVal Value As String)

                _description = Value
            End Set
        End Property

        Public Property TrialExtend As Boolean
            Get

                Return _trialExtend
            End Get
            Set(ByVal Value As Boolean)

                _trialExtend = Value
            End Set
        End Property

        Public Property Downloadable As Boolean
            Get

                Return _downloadable
            End Get
            Set(ByVal Value As Boolean)

                _downloadable = Value
            End Set
        End Property

        Public Property Licensible As Boolean
            Get

                Return _licensible
            End Get
            Set(ByVal Value As Boolean)

                _licensible = Value
            End Set
        End Property

        Public Property Selling As Boolean
            Get

                Return _selling
            End Get
            Set(ByVal Value As Boolean)

                _selling = Value
            End Set
        End Property

        Public Property Freeware As Boolean
            Get

                Return _freeware
            End Get
            Set(ByVal Value As Boolean)

                _freeware = Value
            End Set
        End Property

        Public Property FreewareVersion As String
            Get

                Return _freewareVersion
            End Get
            Set(ByVal Value As String)

                _freewareVersion = Value
            End Set
        End Property

        Public Property LoginRequired As Boolean
            Get

                Return _logInRequired
            End Get
            Set(ByVal Value As Boolean)

                _logInRequired = Value
            End Set
        End Property

        Public Property URLDownload As String
            Get

                Return _uRLDownload
            End Get
            Set(ByVal Value As String)

                _uRLDownload = Value
            End Set
        End Property

        Public Property Version As String
            Get

                Return _version

            End Get

            Set(ByVal Value As String)

                _version = Value
            End Set
        End Property

        Public Property Category As String
            Get

                Return _category
            End Get
            Set(ByVal Value As String)

                _category = Value
            End Set
        End Property

        Public Property URLPage As String
            Get

                Return _uRLPage
            End Get
            Set(ByVal Value As String)

                _uRLPage = Value
            End Set
        End Property

        ' serve per settare la pagina di download, la pagina che prende il file per riversarlo al browser e contiene i controlli
        Public Property FileName As String
            Get

                Return _fileName
            End Get
            Set(ByVal Value As String)

                _fileName = Value
            End Set
        End Property

        ''' <summary>
        ''' No initializer, so News is Nothing on a new Software; assign a list before calling
        ''' News.Add, or that call raises a NullReferenceException.
        ''' </summary>
        Private _news As List(Of Infos)

        ''' <summary>
        ''' The getter returns the stored list itself, so items added through it change this
        ''' Software's news.
        ''' </summary>
        Public Property News As List(Of Structures.Software.Infos)
            Get

                Return _news
            End Get
            Set(ByVal Value As List(Of Infos))

                _news = Value
            End Set
        End Property

        ''' <summary>
        ''' One news entry attached to a Software. Each auto-property has an initializer, so a
        ''' freshly built item has no Nothing fields.
        ''' </summary>
        <Serializable()>
        Public Class Infos
            Property Titolo As String = String.Empty
            Property Contenuto As String = String.Empty
            Property Link As String = String.Empty
            ''' <summary>
            ''' Today is evaluated when each Infos is constructed and carries a midnight time, so an
            ''' item built at 15:30 on the 4th gets the 4th at 00:00 as its Scadenza.
            ''' </summary>
            Property Scadenza As Date = Today
            ''' <summary>
            ''' With nothing set by the caller, Importanza is Low (value 2 in NewsSeverity) and Tipo
            ''' is generica (value 0 in NewsType).
            ''' </summary>
            Property Importanza As NewsSeverity = NewsSeverity.Low
            Property Tipo As NewsType = NewsType.generica

        End Class

    End Class

    ''' <summary>
    ''' Record of contact and address fields. Every field starts as String.Empty, so unset
    ''' properties read as empty strings, but the setters store whatever is passed, Nothing
    ''' included.
    ''' </summary>
    Public Class Diamond

        Private _ragioneSociale As String = String.Empty
        Private _comune As String = String.Empty
        Private _provincia As String = String.Empty
        Private _regione As String = String.Empty
        Private _telefono As String = String.Empty
        Private _fax As String = String.Empty
        Private _eMail As String = String.Empty
        Private _sitoWeb As String = String.Empty
        Private _indirizzo As String = String.Empty
        Private _cap As String = String.Empty

        Public Property RagioneSociale As String
            Get
                Return _ragioneSociale

            End Get

            Set(ByVal Value As String)
                _ragioneSociale = Value

            End Set

        End Property

        Public Property Comune As String
            Get
                Return _comune

            End Get

            Set(ByVal Value As String)
                _comune = Value

            End Set

        End Property

        Public Property Provincia As String
            Get
                Return _provincia

            End Get

            Set(ByVal Value As String)
                _provincia = Value

            End Set

        End Property

        Public Property Regione As String
            Get
                Return _regione

            End Get

            Set(ByVal Value As String)
                _regione = Value

            End Set

        End Property

        Public Property Telefono As String
            Get
                Return _telefono

            End Get

            Set(ByVal Value As String)
                _telefono = Value

            End Set

        End Property

        Public Property Fax As String
            Get
                Return _fax

            End Get

            Set(ByVal Value As String)
                _fax = Value

            End Set

        End Property

        Public Property Email As String
            Get
                Return _eMail

            End Get

            Set(ByVal Value As String)
                _eMail = Value

            End Set

        End Property

        Public Property SitoWeb As String
            Get
                Return _sitoWeb

            End Get

            Set(ByVal Value As String)
                _sitoWeb = Value

            End Set

        End Property

        Public Property Indirizzo As String
            Get
                Return _indirizzo

            End Get

            Set(ByVal Value As String)
                _indirizzo = Value

            End Set

        End Property

        Public Property CAP As String
            Get
                Return _cap

            End Get

            Set(ByVal Value As String)
                _cap = Value

            End Set

        End Property

    End Class

    ''' <summary>
    ''' Three string fields exposed without checks; the value in _url is read and written through
    ''' the property a.
    ''' </summary>
    Public Class Url

        Private _url As String = String.Empty
        Private _id As String = String.Empty
        Private _description As String = String.Empty

        Public Property Description As String
            Get
                Return _description

            End Get

            Set(ByVal Value As String)
                _description = Value

            End Set

        End Property

        Public Property a As String
            Get
                Return _url

            End Get

            Set(ByVal Value As String)
                _url = Value

            End Set

        End Property

        ''' <summary>
        ''' Here id is a String, whereas Software.id is an Integer.
        ''' </summary>
        Public Property id As String
            Get
                Return _id

            End Get

            Set(ByVal Value As String)
                _id = Value

            End Set

        End Property

    End Class

    ''' <summary>
    ''' Four strings that start empty; none of the setters trims or checks the value.
    ''' </summary>
    Public Class ErrorUrl

        Private _IDurlLocale As String = String.Empty
        Private _wordContained As String = String.Empty
        Private _description As String = String.Empty
        Private _directUrl As String = String.Empty

        Public Property DirectUrl As String
            Get
                Return _directUrl

            End Get

            Set(ByVal Value As String)
                _directUrl = Value

            End Set

        End Property

        Public Property Description As String
            Get
                Return _description

            End Get

            Set(ByVal Value As String)
                _description = Value

            End Set

        End Property

        Public Property IDurlLocale As String
            Get
                Return _IDurlLocale

            End Get

            Set(ByVal Value As String)
                _IDurlLocale = Value

            End Set

        End Property

        Public Property WordContained As String
            Get
                Return _wordContained

            End Get

            Set(ByVal Value As String)
                _wordContained = Value

            End Set

        End Property

    End Class

    ''' <summary>
    ''' Download grant. Constructing one stamps CreationTime with the current local time and
    ''' ExpirationTime with that time plus Costants.giorniValiditaUrlDownload days.
    ''' </summary>
    Public Class Download

        Private _eMail As String = String.Empty
        Private _creationTime As Date = Date.Now
        ''' <summary>
        ''' This initializer reads Date.Now separately from _creationTime, so the two stamps can
        ''' differ by a few ticks. Setting CreationTime afterwards does not move ExpirationTime,
        ''' which has to be set on its own.
        ''' </summary>
        Private _expirationTime As Date = Date.Now.AddDays(Costants.giorniValiditaUrlDownload)
        ''' <summary>
        ''' Starts at 0 and is read and written through ProductTypeID without any range check.
        ''' </summary>
        Private _productTypeID As Integer = 0
        Private _secretCode As String = String.Empty
        ''' <summary>
        ''' Starts False on each new Download; only the Downloaded setter changes it.
        ''' </summary>
        Private _downloaded As Boolean = False

        Public Property Email As String
            Get
                Return _eMail

            End Get

            Set(ByVal Value As String)
                ' Trims outer spaces and lower-cases using the current culture, so "  MixedCase
                ' Text " is stored as "mixedcase text", and inputs that differ only in case or
                ' surrounding blanks store the same value. Passing Nothing raises a
                ' NullReferenceException from Trim.
                _eMail = Value.Trim.ToLower

            End Set

        End Property

        Public Property CreationTime As Date
            Get
                Return _creationTime

            End Get

            Set(ByVal Value As Date)
                _creationTime = Value

            End Set

        End Property

        Public Property ExpirationTime As Date
            Get
                Return _expirationTime

            End Get

            Set(ByVal Value As Date)
                _expirationTime = Value

            End Set

        End Property

        Public Property ProductTypeID As Integer
            Get
                Return _productTypeID

            End Get

            Set(ByVal Value As Integer)
                _productTypeID = Value

            End Set

        End Property

        Public Property SecretCode As String
            Get
                Return _secretCode

            End Get

            Set(ByVal Value As String)
                _secretCode = Value

            End Set

        End Property

        Public Property Downloaded As Boolean
            Get
                Return _downloaded

            End Get

            Set(ByVal Value As Boolean)
                _downloaded = Value

            End Set

        End Property

    End Class

    ''' <summary>
    ''' Search hit together with its origin; Source defaults to ResultSource.na and Size to 0 until
    ''' filled in.
    ''' </summary>
    Public Class SearchResult

        Public Enum ResultSource
            WebSite
            Documentation
            Forum
            ForcedResults
            KB
            Store
            na
        End Enum

        Private _source As ResultSource = ResultSource.na
        Private _size As Integer = 0
        Private _path As String = String.Empty
        Private _title As String = String.Empty
        Private _description As String = String.Empty
        Private _id As String = String.Empty
        Public Property Source As ResultSource
            Get
                Return _source

            End Get

            Set(ByVal Value As ResultSource)
                _source = Value

            End Set

        End Property

        ''' <summary>
        ''' Recomputed from Source on every read via Enum.ToString, so Forum yields "Forum". A value
        ''' cast outside the enum yields its number as text; for example, 9 gives "9".
        ''' </summary>
        Public ReadOnly Property SourceSTR As String
            Get
                Return Source.ToString

            End Get
        End Property

        Public Property Size As Integer
            Get
                Return _size

            End Get

            Set(ByVal Value As Integer)
                _size = Value

            End Set

        End Property

        Public Property Path As String
            Get
                Return _path

            End Get

            Set(ByVal Value As String)
                _path = Value

            End Set

        End Property

        Public Property Title As String
            Get
                Return _title

            End Get

            Set(ByVal Value As String)
                _title = Value

            End Set

        End Property

        Public Property Description As String
            Get
                Return _description

            End Get

            Set(ByVal Value As String)
                _description = Value

            End Set

        End Property

        Public Property id As String
            Get
                Return _id

            End Get

            Set(ByVal Value As String)
                _id = Value

            End Set

        End Property

    End Class

    ''' <summary>
    ''' Search keys with a description and three url strings, all starting empty and stored as
    ''' given.
    ''' </summary>
    Public Class urlSearches

        Private _keys As String = String.Empty
        Private _description As String = String.Empty
        Private _url As String = String.Empty
        Private _urlDrive As String = String.Empty
        Private _urlLocale As String = String.Empty

        Public Property Keys As String
            Get
                Return _keys

            End Get

            Set(ByVal Value As String)

                _keys = Value
            End Set

        End Property

        Public Property Description As String
            Get
                Return _description

            End Get

            Set(ByVal Value As String)
                _description = Value

            End Set

        End Property

        Public Property Url As String
            Get
                Return _url

            End Get

            Set(ByVal Value As String)
                _url = Value

            End Set

        End Property

        Public Property urlDrive As String
            Get
                Return _urlDrive

            End Get

            Set(ByVal Value As String)
                _urlDrive = Value

            End Set

        End Property

        Public Property UrlLocale As String
            Get
                Return _urlLocale

            End Get

            Set(ByVal Value As String)
                _urlLocale = Value

            End Set

        End Property

    End Class

    ''' <summary>
    ''' Each Offer builds its own Formatter.Constants for SqlServer syntax and uses it to seed its
    ''' four dates.
    ''' </summary>
    Public Class Offer

        ''' <summary>
        ''' Field initializers run in declaration order, so this line must stay above the date
        ''' fields. If it were moved below them, constants would still be Nothing when NullDate is
        ''' called, and construction would fail with a NullReferenceException.
        ''' </summary>
        Private constants As New DataBase.Utilities.Formatter.Constants(DataBase.Objects.Enums.SqlSyntax.SqlServer)

        Private _id As String = String.Empty
        ''' <summary>
        ''' Each date starts at whatever NullDate(True) returns for SqlServer syntax, with a
        ''' separate call for each field.
        ''' </summary>
        Private _createdDate As Date = constants.NullDate(True)
        Private _modifiedDate As Date = constants.NullDate(True)
        Private _startDate As Date = constants.NullDate(True)
        Private _endDate As Date = constants.NullDate(True)
        Private _authorID As String = String.Empty
        ''' <summary>
        ''' Starts as an empty list, so ProductIDs.Add works on a new Offer. The getter returns this
        ''' same instance, so changes made through it are kept on the offer.
        ''' </summary>
        Private _productIDs As New List(Of Integer)
        Private _title As String = String.Empty
        ''' <summary>
        ''' Products and ProductsHyperlinks are independent strings; no code in Offer derives them
        ''' from ProductIDs or keeps them in step.
        ''' </summary>
        Private _products As String = String.Empty
        Private _productsHyperlinks As String = String.Empty
        Private _preview As String = String.Empty


        Public Property ID As String
            Get
                Return _id

            End Get

            Set(ByVal Value As String)
                _id = Value

            End Set

        End Property

        Public Property CreatedDate As Date
            Get

                Return _createdDate
            End Get
            Set(ByVal value As Date)

                _createdDate = value
            End Set
        End Property

        Public Property ModifiedDate As Date
            Get

                Return _modifiedDate
            End Get
            Set(ByVal value As Date)

                _modifiedDate = value
            End Set
        End Property

        Public Property StartDate As Date
            Get

                Return _startDate
            End Get
            Set(ByVal value As Date)

                _startDate = value
            End Set
        End Property

        Public Property EndDate As Date
            Get

                Return _endDate
            End Get
            Set(ByVal value As Date)

                _endDate = value
            End Set
        End Property

        Public Property AuthorID As String
            Get

                Return _authorID
            End Get
            Set(ByVal value As String)

                _authorID = value
            End Set
        End Property

        Public Property ProductIDs As List(Of Integer)
            Get

                Return _productIDs
            End Get
            Set(ByVal value As List(Of Integer))

                _productIDs = value
            End Set
        End Property

        Public Property Title As String
            Get
                Return _title

            End Get

            Set(ByVal Value As String)
                _title = Value

            End Set

        End Property

        Public Property Products As String
            Get
                Return _products

            End Get

            Set(ByVal Value As String)
                _products = Value

            End Set

        End Property

        Public Property ProductsHyperlinks As String
            Get
                Return _productsHyperlinks

            End Get

            Set(ByVal Value As String)
                _productsHyperlinks = Value

            End Set

        End Property

        Public Property Preview As String
            Get
                Return _preview

            End Get

            Set(ByVal Value As String)
                _preview = Value

            End Set

        End Property

    End Class

    ''' <summary>
    ''' The fields are declared as _name, _thumbnail, _original and _caption, while the properties
    ''' write _Name, _Thumbnail and so on. VB identifiers ignore case, so both spellings reach the
    ''' same field.
    ''' </summary>
    Public Class Image

        Private _name As String = String.Empty
        Private _thumbnail As String = String.Empty
        Private _original As String = String.Empty
        Private _caption As String = String.Empty

        Public Property Name As String
            Get
                Return _Name

            End Get

            Set(ByVal Value As String)
                _Name = Value

            End Set

        End Property

        Public Property Thumbnail As String
            Get
                Return _Thumbnail

            End Get

            Set(ByVal Value As String)
                _Thumbnail = Value

            End Set

        End Property

        Public Property Original As String
            Get
                Return _Original

            End Get

            Set(ByVal Value As String)
                _Original = Value

            End Set

        End Property

        Public Property Caption As String
            Get
                Return _Caption

            End Get

            Set(ByVal Value As String)
                _Caption = Value

            End Set

        End Property

    End Class

    ''' <summary>
    ''' Pairs an image name with a list of day strings.
    ''' </summary>
    Public Class SplashImage

        Private _imageToShow As String = String.Empty
        ''' <summary>
        ''' Starts as an empty list, and the getter hands out this instance, so callers can fill it
        ''' in place without assigning a new list.
        ''' </summary>
        Private _daysOfTheYear As New List(Of String)


        Public Property ImageToShow As String
            Get
                Return _imageToShow

            End Get

            Set(ByVal Value As String)
                _imageToShow = Value

            End Set

        End Property

        Public Property DaysOfTheYear As List(Of String)
            Get
                Return _daysOfTheYear

            End Get

            Set(ByVal Value As List(Of String))
                _daysOfTheYear = Value

            End Set

        End Property

    End Class

    ''' <summary>
    ''' Same shape as Offer: a source name, an integer value, a date and one extra string.
    ''' </summary>
    Public Class Statistic

        ''' <summary>
        ''' Must stay above _date, because field initializers run from top to bottom and _date calls
        ''' constants.NullDate.
        ''' </summary>
        Private constants As New DataBase.Utilities.Formatter.Constants(DataBase.Objects.Enums.SqlSyntax.SqlServer)

        Private _source As String = String.Empty
        Private _value As Integer = 0
        Private _date As Date = constants.NullDate(True)
        Private _field1 As String = String.Empty

        Public Property Source As String
            Get

                Return _source
            End Get
            Set(ByVal value As String)

                _source = value
            End Set
        End Property

        ''' <summary>
        ''' Inside the setter, value is the parameter, which shadows the property Value of the same
        ''' name, so _value receives the argument.
        ''' </summary>
        Public Property Value As Integer
            Get

                Return _value
            End Get
            Set(ByVal value As Integer)

                _value = value
            End Set
        End Property

        Public Property [Date] As Date
            Get

                Return _date
            End Get
            Set(ByVal value As Date)

                _date = value
            End Set
        End Property

        Public Property Field1 As String
            Get

                Return _field1
            End Get
            Set(ByVal value As String)

                _field1 = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Value type with three fields that are public because Dim in a Structure defaults to Public.
    ''' Assigning a Contatto copies all three fields, and a default Contatto has Nothing in each
    ''' string rather than String.Empty.
    ''' </summary>
    Structure Contatto
        Dim nome As String
        Dim cognome As String
        Dim email As String

    End Structure

#End Region


End Class
