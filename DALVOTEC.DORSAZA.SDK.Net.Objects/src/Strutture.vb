#Region "System"
Imports System.Net

#End Region

#Region "DALVOTEC"
Imports DALVOTEC.Business.DataBase.Objects
#End Region

''' <summary>
''' Container only: it holds no state, and callers reach the data types as Strutture.Articolo,
''' Strutture.Documento and so on. The file relies on Option Strict Off. Several Decimal
''' properties return Double fields, and SqlTokensCommon assigns a raw number to an enum;
''' neither compiles with Option Strict On.
''' </summary>
Public Class Strutture

#Region "Articolo"

    ''' <summary>
    ''' Product record. Every reference member starts as a new, empty object or list, so a fresh
    ''' Articolo returns Nothing from none of them unless a caller assigns Nothing. Constructing
    ''' one also builds a Contatto (with its own Utente and Sconti), an Utente, a Colore and a
    ''' Taglia. Prices, the VAT rate and stock amounts are plain stored values; no property here
    ''' computes one from another.
    ''' </summary>
    <Serializable()>
    Public Class Articolo
        ''' <summary>
        ''' Building an Utente reads Now twice, so a new Articolo carries the construction time in
        ''' UtenteAssociato.Scadenza and DataCreazione, not Costanti.Defaults.generic_Date as its
        ''' own dates do. A fresh Articolo builds two Utente: this one and the one inside the
        ''' Contatto held by Fornitore.
        ''' </summary>
        Private _utenteAssociato As Strutture.Utente = New Utente
        ''' <summary>
        ''' The ID stays 0 until a caller sets it. Nothing in this class assigns or checks
        ''' identifiers, so two unsaved articles both report ID 0.
        ''' </summary>
        Private _id As Integer = 0
        ''' <summary>
        ''' Codice, EAN13, CodiceOriginale and Barcode2D are four separate strings. Setting one
        ''' never fills or checks another.
        ''' </summary>
        Private _codice As String = String.Empty
        ''' <summary>
        ''' An Integer. With Option Strict Off, a Double assigned here is rounded to even, so
        ''' 2.5 becomes 2 and 3.5 becomes 4. A fractional quantity in UnitaDiMisura cannot be
        ''' kept.
        ''' </summary>
        Private _quantita As Integer
        ''' <summary>
        ''' Verificato is a String, not a Boolean. No set of allowed values is defined here, so any
        ''' test on it has to match the exact text that callers store.
        ''' </summary>
        Private _verificato As String = String.Empty
        Private _descrizione As String = String.Empty
        Private _descrizioneSecondaria As String = String.Empty
        Private _marcaProduttrice As String = String.Empty
        ''' <summary>
        ''' Genere, MarcaProduttrice and CategoriaMerceologica are free text with no lookup behind
        ''' them. A spelling difference such as a trailing blank makes two articles look like
        ''' different groups.
        ''' </summary>
        Private _genere As String = String.Empty

        ''' <summary>
        ''' Each listino and pubblico price is kept as two independent fields, with and without
        ''' IVA. Setting one never updates its pair, so keeping a pair consistent with the rate
        ''' is left to the caller.
        ''' </summary>
        Private _listinoNOIVA As Decimal = 0
        ''' <summary>
        ''' ListinoIVA is the IVA-inclusive twin of ListinoNoIVA. For example, with IVA at 20, a
        ''' ListinoNoIVA of 100 would pair with 120, but after setting ListinoNoIVA to 100 this
        ''' field still reads 0 until a caller also sets it.
        ''' </summary>
        Private _listinoIVA As Decimal = 0
        ''' <summary>
        ''' UltimoListinoNoIVA has no IVA-inclusive twin. Nothing copies the previous ListinoNoIVA
        ''' into it when ListinoNoIVA changes, so it holds only what a caller last wrote.
        ''' </summary>
        Private _ultimoListinoNOIVA As Decimal = 0
        ''' <summary>
        ''' The public price comes in five levels. The first carries no suffix and levels 2 to 5
        ''' carry one. There is no fallback between levels, so an unset level 3 reads 0, not the
        ''' level 1 price.
        ''' </summary>
        Private _pubblicoNOIVA As Decimal = 0
        Private _pubblicoIVA As Decimal = 0
        Private _pubblicoNOIVA2 As Decimal = 0
        Private _pubblicoIVA2 As Decimal = 0
        Private _pubblicoNOIVA3 As Decimal = 0
        Private _pubblicoIVA3 As Decimal = 0
        Private _pubblicoNOIVA4 As Decimal = 0
        Private _pubblicoIVA4 As Decimal = 0
        Private _pubblicoNOIVA5 As Decimal = 0
        Private _pubblicoIVA5 As Decimal = 0

        ''' <summary>
        ''' The default of 20.0 puts the rate in percent points, not as a fraction. Document
        ''' lines, MetaArticolo, Servizio and ArticoloBanco each start at their own 20.0; none
        ''' of them reads this value.
        ''' </summary>
        Private _iva As Single = 20.0F
        ''' <summary>
        ''' EAN13 is kept as plain text. Its length, digits and check digit are not verified here,
        ''' and a string keeps any leading zeros that a numeric type would drop.
        ''' </summary>
        Private _ean13 As String = String.Empty
        Private _codiceOriginale As String = String.Empty
        ''' <summary>
        ''' This names the barcode type of CodiceOriginale as free text. It is not linked to EAN13
        ''' or Barcode2D, and no set of allowed values is defined in this class.
        ''' </summary>
        Private _codiceOriginaleTipoCodiceBarre As String = String.Empty
        ''' <summary>
        ''' UnitaDiMisura is text only. Because Quantita is an Integer, a measure such as kilograms
        ''' still gets whole numbers here.
        ''' </summary>
        Private _unitaDiMisura As String = String.Empty
        Private _categoriaMerceologica As String = String.Empty
        ''' <summary>
        ''' Fornitore is a whole Contatto here. MetaArticolo.Fornitore is plain text, so copying
        ''' between the two needs an explicit choice of field.
        ''' </summary>
        Private _fornitore As New Contatto
        ''' <summary>
        ''' A date counts as set only when it is later than Costanti.Defaults.generic_Date. Testing
        ''' against Nothing (Date.MinValue, 1 January 0001) never matches this default of 1 January
        ''' 1900, so an unset Data would look set.
        ''' </summary>
        Private _data As Date = Costanti.Defaults.generic_Date
        Private _note As String = String.Empty
        ''' <summary>
        ''' UltimaVariazione is not stamped when a price or any other property changes. It moves
        ''' only when a caller assigns it, and until then it stays at
        ''' Costanti.Defaults.generic_Date.
        ''' </summary>
        Private _ultimaVariazione As Date = Costanti.Defaults.generic_Date
        ''' <summary>
        ''' QuantitaMinima is a separate number from Giacenza.QuantitaMinima. Nothing here compares
        ''' Quantita against it or raises anything when stock falls below it.
        ''' </summary>
        Private _quantitaMinima As Integer = 0
        ''' <summary>
        ''' The default Colore has an empty name and OLEcolor 0. Because the setter stores the
        ''' reference, giving one Colore object to two articles means that a change made through
        ''' either article shows in both.
        ''' </summary>
        Private _colore As New Articolo.Dettagli.Colore
        ''' <summary>
        ''' Deposito is free text, apart from MetaArticolo.Deposito. Nothing copies between the two.
        ''' </summary>
        Private _deposito As String = String.Empty
        Private _taglia As New Articolo.Dettagli.Taglia

        ''' <summary>
        ''' QuantitaConfezione and UnitaDiMisuraConfezione describe a pack. They are independent of
        ''' Quantita and UnitaDiMisura, and no conversion between pack and unit is done here.
        ''' </summary>
        Private _quantitaConfezione As Integer = 0
        Private _unitaDiMisuraConfezione As String = String.Empty
        ''' <summary>
        ''' Held as Double although CostoConfezione is a Decimal. Each set converts Decimal to
        ''' Double, and each get converts back. A Decimal made from a Double keeps at most 15
        ''' significant digits, so 0.1234567890123456789 comes back as 0.123456789012346.
        ''' </summary>
        Private _costoConfezione As Double = 0

        ''' <summary>
        ''' Foto holds whatever text a caller assigns. The class does not check that it names an
        ''' existing file.
        ''' </summary>
        Private _foto As String = String.Empty

        ''' <summary>
        ''' Visibile is the one Boolean of Articolo that starts True. A newly built article is
        ''' therefore visible unless a caller clears it.
        ''' </summary>
        Private _visibile As Boolean = True
        Private _quantitaFissa As Boolean = False
        ''' <summary>
        ''' The field is declared DateTime while the DataScadenza property is Date. Date is the VB
        ''' name for System.DateTime, so no conversion takes place between them.
        ''' </summary>
        Private _dataScadenza As DateTime = Costanti.Defaults.generic_Date
        ''' <summary>
        ''' PreavvisoDataScadenza, DataScadenza and GiorniMancantiScadenza are all set separately.
        ''' Changing either of the first two does not recompute the day count.
        ''' </summary>
        Private _preavvisoDataScadenza As Integer = 0


        ''' <summary>
        ''' Rows are kept in the order they were added. The List is not sorted by QuantitaMinima, so
        ''' code that looks up the row for a given quantity has to scan or sort it itself.
        ''' </summary>
        Private _scontiQuantita As List(Of Articolo.Dettagli.ScontoQuantita) = New List(Of Articolo.Dettagli.ScontoQuantita)
        ''' <summary>
        ''' ScontiQuantita and ScontiQuantita_Collection are separate containers, and nothing
        ''' here copies one into the other, so filling one leaves the other empty. The
        ''' Collection is indexed from 1, while the List is indexed from 0.
        ''' </summary>
        Private _scontiQuantita_Collection As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
        ''' <summary>
        ''' Starts at -12345, whereas Scadenza.gg_Mancanti starts at 0. An Articolo whose count
        ''' was never set returns -12345 from GiorniMancantiScadenza, not 0.
        ''' </summary>
        Private _ggMancanti As Integer = -12345
        ''' <summary>
        ''' Storia entries each build a whole Documento when constructed. A long history therefore
        ''' costs one full Documento graph per entry, even when only DataCreazione is read.
        ''' </summary>
        Private _storia As List(Of Articolo.ArticoliStoria) = New List(Of ArticoliStoria)
        ''' <summary>
        ''' Storia_Collection is independent of Storia and is not filled from it here. Its
        ''' indexes start at 1.
        ''' </summary>
        Private _storia_Collection As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
        ''' <summary>
        ''' Barcode2D is independent of Etichetta.Barcode2D. A label keeps its own copy, and
        ''' changing the article does not change it.
        ''' </summary>
        Private _Barcode2D As String = String.Empty

        ''' <summary>
        ''' Varianti starts as an empty list. Identita builds a New Articolo when it is
        ''' constructed. If Articolo ever created an Identita in a field initializer or
        ''' constructor, the two would construct each other until the stack overflowed.
        ''' </summary>
        Private _varianti As List(Of Identita) = New List(Of Identita)

        ''' <summary>
        ''' The setter stores the reference as given. Two objects set to the same Utente share it,
        ''' and assigning Nothing makes this getter return Nothing, which the field initializer
        ''' otherwise prevents.
        ''' </summary>
        Public Property UtenteAssociato() As Utente
            Get
                Return _utenteAssociato
            End Get
            Set(ByVal value As Utente)
                _utenteAssociato = value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        ''' <summary>
        ''' The code is stored exactly as given, with no trimming or case change, so " A1" and "A1"
        ''' are two different values here.
        ''' </summary>
        Public Property Codice() As String
            Get
                Return _codice
            End Get
            Set(ByVal value As String)
                _codice = value
            End Set
        End Property

        ''' <summary>
        ''' The property takes any Integer, negatives included. A value of -3 is stored as it is,
        ''' and no check against QuantitaMinima or QuantitaFissa happens in the setter.
        ''' </summary>
        Public Property Quantita() As Integer
            Get
                Return _quantita
            End Get
            Set(ByVal value As Integer)
                _quantita = value
            End Set
        End Property

        Public Property Verificato() As String
            Get
                Return _verificato
            End Get
            Set(ByVal value As String)
                _verificato = value
            End Set
        End Property
        Public Property Descrizione() As String
            Get
                Return _descrizione
            End Get
            Set(ByVal value As String)
                _descrizione = value
            End Set
        End Property
        Public Property DescrizioneSecondaria() As String
            Get
                Return _descrizioneSecondaria
            End Get
            Set(ByVal value As String)
                _descrizioneSecondaria = value
            End Set
        End Property
        ''' <summary>
        ''' Articolo, ArticoloBanco and ArticoloInDocumentoUscita each keep their own
        ''' MarcaProduttrice. Setting it here does not reach the sale or document lines built from
        ''' this article.
        ''' </summary>
        Public Property MarcaProduttrice() As String
            Get
                Return _marcaProduttrice
            End Get
            Set(ByVal value As String)
                _marcaProduttrice = value
            End Set
        End Property
        Public Property Genere() As String
            Get
                Return _genere
            End Get
            Set(ByVal value As String)
                _genere = value
            End Set
        End Property
        ''' <summary>
        ''' Decimal keeps amounts exactly, so 0.10 stays 0.10 with its scale. This holds for every
        ''' price property of Articolo except CostoConfezione, which goes through a Double field.
        ''' </summary>
        Public Property ListinoNoIVA() As Decimal
            Get
                Return _listinoNOIVA
            End Get
            Set(ByVal value As Decimal)
                _listinoNOIVA = value
            End Set
        End Property

        Public Property ListinoIVA() As Decimal
            Get
                Return _listinoIVA
            End Get
            Set(ByVal value As Decimal)
                _listinoIVA = value
            End Set
        End Property
        ''' <summary>
        ''' UltimoListinoNoIVA is an ordinary Decimal property. Its value is never derived from the
        ''' current list price.
        ''' </summary>
        Public Property UltimoListinoNoIVA() As Decimal
            Get
                Return _ultimoListinoNOIVA
            End Get
            Set(ByVal value As Decimal)
                _ultimoListinoNOIVA = value
            End Set
        End Property
        Public Property PubblicoNoIVA() As Decimal
            Get
                Return _pubblicoNOIVA
            End Get
            Set(ByVal value As Decimal)
                _pubblicoNOIVA = value
            End Set
        End Property

        Public Property PubblicoIVA() As Decimal
            Get
                Return _pubblicoIVA
            End Get
            Set(ByVal value As Decimal)
                _pubblicoIVA = value
            End Set
        End Property

        Public Property PubblicoNoIVA2() As Decimal
            Get
                Return _pubblicoNOIVA2
            End Get
            Set(ByVal value As Decimal)
                _pubblicoNOIVA2 = value
            End Set
        End Property
        Public Property PubblicoIVA2() As Decimal
            Get
                Return _pubblicoIVA2
            End Get
            Set(ByVal value As Decimal)
                _pubblicoIVA2 = value
            End Set
        End Property

        Public Property PubblicoNoIVA3() As Decimal
            Get
                Return _pubblicoNOIVA3
            End Get
            Set(ByVal value As Decimal)
                _pubblicoNOIVA3 = value
            End Set
        End Property
        Public Property PubblicoIVA3() As Decimal
            Get
                Return _pubblicoIVA3
            End Get
            Set(ByVal value As Decimal)
                _pubblicoIVA3 = value
            End Set
        End Property
        Public Property PubblicoNoIVA4() As Decimal
            Get
                Return _pubblicoNOIVA4
            End Get
            Set(ByVal value As Decimal)
                _pubblicoNOIVA4 = value
            End Set
        End Property
        Public Property PubblicoIVA4() As Decimal
            Get
                Return _pubblicoIVA4
            End Get
            Set(ByVal value As Decimal)
                _pubblicoIVA4 = value
            End Set
        End Property
        Public Property PubblicoNoIVA5() As Decimal
            Get
                Return _pubblicoNOIVA5
            End Get
            Set(ByVal value As Decimal)
                _pubblicoNOIVA5 = value
            End Set
        End Property
        Public Property PubblicoIVA5() As Decimal
            Get
                Return _pubblicoIVA5
            End Get
            Set(ByVal value As Decimal)
                _pubblicoIVA5 = value
            End Set
        End Property
        ''' <summary>
        ''' IVA is a Single in percent points. Single keeps about seven significant digits: 22 is
        ''' exact, but a rate such as 4.1 is held only approximately, so arithmetic done on it in
        ''' Single or Double can differ from the Decimal result in its last places.
        ''' </summary>
        Public Property IVA() As Single
            Get
                Return _iva
            End Get
            Set(ByVal value As Single)
                _iva = value
            End Set
        End Property
        Public Property EAN13() As String
            Get
                Return _ean13
            End Get
            Set(ByVal value As String)
                _ean13 = value
            End Set
        End Property
        Public Property CodiceOriginale() As String
            Get
                Return _codiceOriginale
            End Get
            Set(ByVal value As String)
                _codiceOriginale = value
            End Set
        End Property
        ''' <summary>
        ''' This property only stores the text. Nothing here checks that CodiceOriginale actually
        ''' fits the barcode type it names.
        ''' </summary>
        Public Property CodiceOriginaleTipoCodiceBarre() As String
            Get
                Return _codiceOriginaleTipoCodiceBarre
            End Get
            Set(ByVal value As String)
                _codiceOriginaleTipoCodiceBarre = value
            End Set
        End Property
        Public Property UnitaDiMisura() As String
            Get
                Return _unitaDiMisura
            End Get
            Set(ByVal value As String)
                _unitaDiMisura = value
            End Set
        End Property
        Public Property CategoriaMerceologica() As String
            Get
                Return _categoriaMerceologica
            End Get
            Set(ByVal value As String)
                _categoriaMerceologica = value
            End Set
        End Property
        ''' <summary>
        ''' The default Fornitore is a new Contatto, and Contatto starts with TipoContatto
        ''' "Cliente". A fresh article's supplier therefore reads as a customer until a caller sets
        ''' TipoContatto or assigns a loaded supplier.
        ''' </summary>
        Public Property Fornitore() As Contatto
            Get
                Return _fornitore
            End Get
            Set(ByVal value As Contatto)
                _fornitore = value
            End Set
        End Property
        ''' <summary>
        ''' Data has the same default as UltimaVariazione and DataScadenza. Compare it with
        ''' Costanti.Defaults.generic_Date to tell an unset value from a real date.
        ''' </summary>
        Public Property Data() As Date
            Get
                Return _data
            End Get
            Set(ByVal value As Date)
                _data = value
            End Set
        End Property
        Public Property Note() As String
            Get
                Return _note
            End Get
            Set(ByVal value As String)
                _note = value
            End Set
        End Property
        Public Property UltimaVariazione() As Date
            Get
                Return _ultimaVariazione
            End Get
            Set(ByVal value As Date)
                _ultimaVariazione = value
            End Set
        End Property
        Public Property QuantitaMinima() As Integer
            Get
                Return _quantitaMinima
            End Get
            Set(ByVal value As Integer)
                _quantitaMinima = value
            End Set
        End Property
        ''' <summary>
        ''' The getter returns the live Colore object, not a copy. Writing Articolo.Colore.Colore =
        ''' "x" changes this article's color without going through the property setter.
        ''' </summary>
        Public Property Colore() As Articolo.Dettagli.Colore
            Get
                Return _colore
            End Get
            Set(ByVal value As Articolo.Dettagli.Colore)
                _colore = value
            End Set
        End Property
        Public Property Deposito() As String
            Get
                Return _deposito
            End Get
            Set(ByVal value As String)
                _deposito = value
            End Set
        End Property
        Public Property Taglia() As Articolo.Dettagli.Taglia
            Get
                Return _taglia
            End Get
            Set(ByVal value As Articolo.Dettagli.Taglia)
                _taglia = value
            End Set
        End Property
        Public Property QuantitaConfezione() As Integer
            Get
                Return _quantitaConfezione
            End Get
            Set(ByVal value As Integer)
                _quantitaConfezione = value
            End Set
        End Property
        Public Property UnitaDiMisuraConfezione() As String
            Get
                Return _unitaDiMisuraConfezione
            End Get
            Set(ByVal value As String)
                _unitaDiMisuraConfezione = value
            End Set
        End Property
        ''' <summary>
        ''' Reading goes Double to Decimal, which can change the scale of the value. For example,
        ''' setting 12.30 stores the Double 12.3, and the getter returns the Decimal 12.3, so the
        ''' trailing zero and its scale of two decimals are lost.
        ''' </summary>
        Public Property CostoConfezione() As Decimal
            Get
                Return _costoConfezione
            End Get
            Set(ByVal value As Decimal)
                _costoConfezione = value
            End Set
        End Property

        Public Property Foto() As String
            Get
                Return _foto
            End Get
            Set(ByVal value As String)
                _foto = value
            End Set
        End Property
        ''' <summary>
        ''' Visibile is only a stored flag. No member of this class filters or hides anything on it.
        ''' </summary>
        Public Property Visibile() As Boolean
            Get
                Return _visibile
            End Get
            Set(ByVal value As Boolean)
                _visibile = value
            End Set
        End Property
        Public Property QuantitaFissa() As Boolean
            Get
                Return _quantitaFissa
            End Get
            Set(ByVal value As Boolean)
                _quantitaFissa = value
            End Set
        End Property
        ''' <summary>
        ''' DataScadenza starts at Costanti.Defaults.generic_Date. A test such as DataScadenza &lt;
        ''' Today is true for an article whose expiry was never set.
        ''' </summary>
        Public Property DataScadenza() As Date
            Get
                Return _dataScadenza
            End Get
            Set(ByVal value As Date)
                _dataScadenza = value
            End Set
        End Property
        ''' <summary>
        ''' The lead time is a plain Integer with no unit enforced here. Negatives are accepted as
        ''' they are.
        ''' </summary>
        Public Property PreavvisoDataScadenza() As Integer
            Get
                Return _preavvisoDataScadenza
            End Get
            Set(ByVal value As Integer)
                _preavvisoDataScadenza = value
            End Set
        End Property
        ''' <summary>
        ''' The getter returns the live List, so ScontiQuantita.Add changes this article directly. A
        ''' caller that assigns Nothing here makes that same Add fail with a NullReferenceException.
        ''' </summary>
        Public Property ScontiQuantita() As List(Of Articolo.Dettagli.ScontoQuantita)
            Get
                Return _scontiQuantita
            End Get
            Set(ByVal value As List(Of Articolo.Dettagli.ScontoQuantita))
                _scontiQuantita = value
            End Set
        End Property

        ''' <summary>
        ''' Microsoft.VisualBasic.Collection treats keys as case-insensitive and rejects a duplicate
        ''' key with an ArgumentException. Adding "A1" and then "a1" as keys therefore fails on the
        ''' second call.
        ''' </summary>
        Public Property ScontiQuantita_Collection() As Microsoft.VisualBasic.Collection
            Get
                Return _scontiQuantita_Collection
            End Get
            Set(ByVal value As Microsoft.VisualBasic.Collection)
                _scontiQuantita_Collection = value
            End Set
        End Property
        ''' <summary>
        ''' Because the default is the sentinel -12345, code that checks for an unknown day count
        ''' should test for that value. A test for 0 reads an unset count as "expires today".
        ''' </summary>
        Public Property GiorniMancantiScadenza() As Integer
            Get
                Return _ggMancanti
            End Get
            Set(ByVal value As Integer)
                _ggMancanti = value
            End Set
        End Property
        ''' <summary>
        ''' The getter hands out the live List. Entries added through it belong to this article, and
        ''' Storia_Collection is not updated with them.
        ''' </summary>
        Public Property Storia() As List(Of Articolo.ArticoliStoria)
            Get
                Return _storia
            End Get
            Set(ByVal value As List(Of Articolo.ArticoliStoria))
                _storia = value
            End Set
        End Property
        Public Property Storia_Collection() As Microsoft.VisualBasic.Collection
            Get
                Return _storia_Collection
            End Get
            Set(ByVal value As Microsoft.VisualBasic.Collection)
                _storia_Collection = value
            End Set
        End Property
        Public Property Barcode2D() As String
            Get
                Return _Barcode2D
            End Get
            Set(ByVal value As String)
                _Barcode2D = value
            End Set
        End Property
        ''' <summary>
        ''' Each Identita added here builds its own Articolo when constructed. The list holds
        ''' references only, and Articolo never creates one itself, so the list stays empty until a
        ''' caller fills it.
        ''' </summary>
        Public Property Varianti() As List(Of Identita)
            Get
                Return _varianti
            End Get
            Set(ByVal value As List(Of Identita))
                _varianti = value
            End Set
        End Property

        ''' <summary>
        ''' Only groups Taglia, Colore and ScontoQuantita; it holds no data.
        ''' </summary>
        <Serializable()>
        Public Class Dettagli
            ''' <summary>
            ''' Taglia pairs a size code with its description. Both start empty, and the three
            ''' constructors let callers set neither, the code only, or both.
            ''' </summary>
            <Serializable()>
            Public Class Taglia
                Private _taglia As String = String.Empty
                Private _descrizione As String = String.Empty
                Public Property Taglia() As String
                    Get
                        Return _taglia
                    End Get
                    Set(ByVal value As String)
                        _taglia = value
                    End Set
                End Property
                Public Property Descrizione() As String
                    Get
                        Return _descrizione
                    End Get
                    Set(ByVal value As String)
                        _descrizione = value
                    End Set
                End Property
                ''' <summary>
                ''' Declaring the other constructors removes the implicit parameterless one.
                ''' This empty New is what every "New Articolo.Dettagli.Taglia" initializer in
                ''' the file calls, so it has to stay.
                ''' </summary>
                Public Sub New()

                End Sub
                ''' <summary>
                ''' This constructor sets only the size code, so Descrizione stays an empty string.
                ''' </summary>
                Public Sub New(Taglia As String)
                    _taglia = Taglia
                End Sub
                Public Sub New(Taglia As String, Descrizione As String)
                    _taglia = Taglia
                    _descrizione = Descrizione
                End Sub
            End Class
            ''' <summary>
            ''' Colore pairs a color name with an OLE color number. The two are stored
            ''' independently, and neither is derived from the other.
            ''' </summary>
            <Serializable()>
            Public Class Colore
                Private _colore As String = String.Empty
                ''' <summary>
                ''' In the OLE color encoding, 0 is black. A fresh Colore, whose OLEcolor starts at
                ''' 0, cannot be told apart from a real black by this number alone.
                ''' </summary>
                Private _olecolor As Integer = 0
                Public Property Colore() As String
                    Get
                        Return _colore
                    End Get
                    Set(ByVal value As String)
                        _colore = value
                    End Set
                End Property
                Public Property OLEcolor() As Integer
                    Get
                        Return _olecolor
                    End Get
                    Set(ByVal value As Integer)
                        _olecolor = value
                    End Set
                End Property

                ''' <summary>
                ''' This empty New is what every "New Articolo.Dettagli.Colore" initializer in
                ''' the file calls. It has to stay because the other constructors remove the
                ''' implicit one.
                ''' </summary>
                Public Sub New()

                End Sub
                Public Sub New(Colore As String)
                    _colore = Colore
                End Sub
                ''' <summary>
                ''' Both values are stored as given. No check ties the name to the number, so New
                ''' Colore("Rosso", 0) keeps a red name with the OLE value of black.
                ''' </summary>
                Public Sub New(Colore As String, OleColor As Integer)
                    _colore = Colore
                    _olecolor = OleColor
                End Sub
            End Class
            ''' <summary>
            ''' ScontoQuantita describes one quantity band of an article: its bounds, a price and a
            ''' percentage, plus two flags. No member here chooses between the price and the
            ''' percentage.
            ''' </summary>
            <Serializable()>
            Public Class ScontoQuantita
                'CodiceArticolo - QtMin - QtMax - PubblicoNoIVA - scontoPercentuale - a liberoFlagPubblico - flagPercentuale
                Private _id As Integer = 0
                ''' <summary>
                ''' IDCodice is a plain number. Nothing here checks it against an Articolo, and a
                ''' row inside ScontiQuantita is not required to match its owner's ID.
                ''' </summary>
                Private _idCodice As Integer = 0
                ''' <summary>
                ''' The setters accept any pair of values. QuantitaMinima above QuantitaMassima,
                ''' or rows whose ranges overlap, are not rejected by this class.
                ''' </summary>
                Private _quantitaMinima As Integer = 0
                Private _quantitaMassima As Integer = 0
                ''' <summary>
                ''' Each band carries its own price apart from Articolo.PubblicoNoIVA. Changing the
                ''' article price leaves these rows unchanged.
                ''' </summary>
                Private _pubblicoNoIVA As Decimal = 0
                ''' <summary>
                ''' Whole percentages only. A Double of 12.5 assigned here is stored as 12
                ''' (rounded to even), and 13.5 is stored as 14.
                ''' </summary>
                Private _scontoPercentuale As Integer = 0
                ''' <summary>
                ''' Both flags start True, so a new row has ApplicaPubblico and
                ''' ApplicaPercentuale set until a caller clears one.
                ''' </summary>
                Private _applicaPubblico As Boolean = True
                Private _applicaPercentuale As Boolean = True
                Public Property ID As Integer
                    Get
                        Return _id
                    End Get
                    Set(value As Integer)
                        _id = value
                    End Set
                End Property
                Public Property IDCodice As Integer
                    Get
                        Return _idCodice
                    End Get
                    Set(value As Integer)
                        _idCodice = value
                    End Set
                End Property
                ''' <summary>
                ''' Whether QuantitaMinima and QuantitaMassima are inclusive is not decided here.
                ''' Two adjacent rows such as 1 to 10 and 10 to 20 are both accepted, and a quantity
                ''' of 10 then falls in both.
                ''' </summary>
                Public Property QuantitaMinima As Integer
                    Get
                        Return _quantitaMinima
                    End Get
                    Set(value As Integer)
                        _quantitaMinima = value
                    End Set
                End Property
                Public Property QuantitaMassima As Integer
                    Get
                        Return _quantitaMassima
                    End Get
                    Set(value As Integer)
                        _quantitaMassima = value
                    End Set
                End Property
                Public Property PubblicoNoIVA As Decimal
                    Get
                        Return _pubblicoNoIVA
                    End Get
                    Set(value As Decimal)
                        _pubblicoNoIVA = value
                    End Set
                End Property
                ''' <summary>
                ''' The property is an Integer, so a discount of 12.5 percent cannot be kept. The
                ''' field comment shows how a fractional value is rounded.
                ''' </summary>
                Public Property ScontoPercentuale As Integer
                    Get
                        Return _scontoPercentuale
                    End Get
                    Set(value As Integer)
                        _scontoPercentuale = value
                    End Set
                End Property
                ''' <summary>
                ''' Both flags default to True. A caller that means only one of the two to apply has
                ''' to clear the other explicitly.
                ''' </summary>
                Public Property ApplicaPubblico As Boolean
                    Get
                        Return _applicaPubblico
                    End Get
                    Set(value As Boolean)
                        _applicaPubblico = value
                    End Set
                End Property
                Public Property ApplicaPercentuale As Boolean
                    Get
                        Return _applicaPercentuale
                    End Get
                    Set(value As Boolean)
                        _applicaPercentuale = value
                    End Set
                End Property
            End Class
        End Class
        ''' <summary>
        ''' One history entry. Each entry builds its own Documento on construction.
        ''' </summary>
        <Serializable()>
        Public Class ArticoliStoria
            ''' <summary>
            ''' An entry's date stays at Costanti.Defaults.generic_Date until set. Its Documento
            ''' keeps its own DataDocumento, and nothing here copies one into the other.
            ''' </summary>
            Private _dataCreazione As DateTime = Costanti.Defaults.generic_Date
            ''' <summary>
            ''' Each entry builds a new Documento, which itself builds three Utente (its own and one
            ''' in each of its two Contatto). Six Now reads therefore happen for every history entry
            ''' constructed.
            ''' </summary>
            Private _Documento As Documento = New Documento
            Public Property DataCreazione() As DateTime
                Get
                    Return _dataCreazione
                End Get
                Set(ByVal value As DateTime)
                    _dataCreazione = value
                End Set
            End Property
            Public Property Documento() As Documento
                Get
                    Return _Documento
                End Get
                Set(ByVal value As Documento)
                    _Documento = value
                End Set
            End Property
        End Class
    End Class

    ''' <summary>
    ''' A label keeps its own Codice, EAN13, Barcode2D, Colore and Taglia next to a whole
    ''' Articolo. These copies are independent, so changing Articolo does not change them.
    ''' </summary>
    <Serializable()>
    Public Class Etichetta
        ''' <summary>
        ''' The label's ID is independent of Articolo.ID. A label holds both, and neither is set
        ''' from the other.
        ''' </summary>
        Private _id As Integer = 0
        Private _colore As New Articolo.Dettagli.Colore
        Private _taglia As New Articolo.Dettagli.Taglia
        ''' <summary>
        ''' Posizione is a plain Integer, not Enums.PosizioneEtichetta. Any number is accepted, and
        ''' 0, the default, has the same value as PosizioneEtichetta.Avanti.
        ''' </summary>
        Private _posizione As Integer = 0
        Private _codice As String = String.Empty
        Private _ean13 As String = String.Empty
        Private _Barcode2D As String = String.Empty
        ''' <summary>
        ''' Each label builds a full Articolo, with two Utente inside it, plus the label's own
        ''' Utente. Constructing one label therefore builds three Utente.
        ''' </summary>
        Private _articolo As New Articolo
        ''' <summary>
        ''' Nothing for a Date is Date.MinValue. This DataCreazione starts there instead of at
        ''' Costanti.Defaults.generic_Date, which the other dates in this file use, so a test
        ''' against that constant can miss an unset label date.
        ''' </summary>
        Private _dataCreazione As Date = Nothing
        Private _utenteAssociato As New Utente
        Public Property ID() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        Public Property Colore() As Articolo.Dettagli.Colore
            Get
                Return _colore
            End Get
            Set(ByVal value As Articolo.Dettagli.Colore)
                _colore = value
            End Set
        End Property
        Public Property Taglia() As Articolo.Dettagli.Taglia
            Get
                Return _taglia
            End Get
            Set(ByVal value As Articolo.Dettagli.Taglia)
                _taglia = value
            End Set
        End Property
        Public Property Posizione() As Integer
            Get
                Return _posizione
            End Get
            Set(ByVal value As Integer)
                _posizione = value
            End Set
        End Property
        Public Property Codice() As String
            Get
                Return _codice
            End Get
            Set(ByVal value As String)
                _codice = value
            End Set
        End Property
        Public Property EAN13() As String
            Get
                Return _ean13
            End Get
            Set(ByVal value As String)
                _ean13 = value
            End Set
        End Property
        Public Property Barcode2D() As String
            Get
                Return _Barcode2D
            End Get
            Set(ByVal value As String)
                _Barcode2D = value
            End Set
        End Property
        ''' <summary>
        ''' Replacing Articolo swaps only this reference. The label's own Codice, EAN13, Barcode2D,
        ''' Colore and Taglia keep their earlier values until they are set separately.
        ''' </summary>
        Public Property Articolo() As Articolo
            Get
                Return _articolo
            End Get
            Set(ByVal value As Articolo)
                _articolo = value
            End Set
        End Property
        ''' <summary>
        ''' DataCreazione defaults to Date.MinValue. A test written as DataCreazione &gt;
        ''' Costanti.Defaults.generic_Date correctly reads an unset label date as unset, but a test
        ''' of equality with that constant does not.
        ''' </summary>
        Public Property DataCreazione() As Date
            Get
                Return _dataCreazione
            End Get
            Set(ByVal value As Date)
                _dataCreazione = value
            End Set
        End Property
        Public Property UtenteAssociato() As Utente
            Get
                Return _utenteAssociato
            End Get
            Set(ByVal value As Utente)
                _utenteAssociato = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Stock entry. Codice, Quantita and QuantitaMinima are held here apart from the values of
    ''' the same names in ArticoloStorico, which this class neither reads nor updates.
    ''' </summary>
    <Serializable()>
    Public Class Giacenza
        ''' <summary>
        ''' Giacenza keeps its own ID apart from the ID of ArticoloStorico. Neither is set from the
        ''' other here.
        ''' </summary>
        Private _id As Integer = 0
        Private _codice As String = String.Empty
        Private _quantita As Integer = 0
        Private _quantitaMinima As Integer = 0
        Private _data As Date = Costanti.Defaults.generic_Date
        ''' <summary>
        ''' Each stock entry builds a full Articolo, with two Utente inside. The entry's Codice is
        ''' not copied into it, so ArticoloStorico.Codice stays empty until set.
        ''' </summary>
        Private _articoloStorico As Articolo = New Articolo

        Public Property ID() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        Public Property Codice() As String
            Get
                Return _codice
            End Get
            Set(ByVal value As String)
                _codice = value
            End Set
        End Property
        ''' <summary>
        ''' The stock quantity accepts any Integer, negatives included. Nothing compares it with
        ''' QuantitaMinima here.
        ''' </summary>
        Public Property Quantita() As Integer
            Get
                Return _quantita
            End Get
            Set(ByVal value As Integer)
                _quantita = value
            End Set
        End Property
        Public Property QuantitaMinima() As Integer
            Get
                Return _quantitaMinima
            End Get
            Set(ByVal value As Integer)
                _quantitaMinima = value
            End Set
        End Property
        ''' <summary>
        ''' Data starts at Costanti.Defaults.generic_Date. It is unrelated to ArticoloStorico.Data,
        ''' and neither is copied to the other.
        ''' </summary>
        Public Property Data() As Date
            Get
                Return _data
            End Get
            Set(ByVal value As Date)
                _data = value
            End Set
        End Property
        Public Property ArticoloStorico() As Articolo
            Get
                Return _articoloStorico
            End Get
            Set(ByVal value As Articolo)
                _articoloStorico = value
            End Set
        End Property

    End Class
#End Region

#Region "Utenti"
    ''' <summary>
    ''' User record, with its per-action rights in Azioni. Azioni starts empty, so a new Utente
    ''' has no UtenteAzione rows.
    ''' </summary>
    <Serializable()>
    Public Class Utente
        Private _id As Integer = 0
        Private _user As String = String.Empty
        Private _codice As String = String.Empty
        ''' <summary>
        ''' The password is held as whatever string a caller assigns. This class does not transform
        ''' or compare it.
        ''' </summary>
        Private _password As String = String.Empty
        Private _matricola As String = String.Empty
        Private _note As String = String.Empty
        ''' <summary>
        ''' A new Utente is not Abilitato until a caller sets it.
        ''' </summary>
        Private _abilitato As Boolean = False
        Private _numeroTelefono As String = String.Empty
        ''' <summary>
        ''' The e-mail address and phone number are plain text. No format check is made when they
        ''' are set.
        ''' </summary>
        Private _indirizzoPostaElettronica As String = String.Empty
        Private _cognome As String = String.Empty
        Private _nome As String = String.Empty
        ''' <summary>
        ''' Now is read when each Utente is built, so Scadenza and DataCreazione both hold the
        ''' local construction time. Every type in this file that embeds a New Utente gets those
        ''' values too.
        ''' </summary>
        Private _scadenza As Date = Now
        ''' <summary>
        ''' This is a second read of Now, separate from the one for Scadenza, so the two fields of
        ''' one Utente can differ by a few ticks.
        ''' </summary>
        Private _dataCreazione As Date = Now
        Private _azioni As List(Of Strutture.UtenteAzione) = New List(Of UtenteAzione)
        ''' <summary>
        ''' Azioni_Collection is independent of Azioni and is not filled from it here. Its
        ''' indexes start at 1.
        ''' </summary>
        Private _azioni_Collection As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
        Public Property ID() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        Public Property User() As String
            Get
                Return _user
            End Get
            Set(ByVal value As String)
                _user = value
            End Set
        End Property
        Public Property Codice() As String
            Get
                Return _codice
            End Get
            Set(ByVal value As String)
                _codice = value
            End Set
        End Property
        Public Property Password() As String
            Get
                Return _password
            End Get
            Set(ByVal value As String)
                _password = value
            End Set
        End Property
        Public Property Matricola() As String
            Get
                Return _matricola
            End Get
            Set(ByVal value As String)
                _matricola = value
            End Set
        End Property
        Public Property Note() As String
            Get
                Return _note
            End Get
            Set(ByVal value As String)
                _note = value
            End Set
        End Property
        ''' <summary>
        ''' Abilitato on the user and Abilitato on each UtenteAzione are separate flags. Nothing
        ''' here combines them into one answer about access.
        ''' </summary>
        Public Property Abilitato() As Boolean
            Get
                Return _abilitato
            End Get
            Set(ByVal value As Boolean)
                _abilitato = value
            End Set
        End Property
        Public Property NumeroTelefono() As String
            Get
                Return _numeroTelefono
            End Get
            Set(ByVal value As String)
                _numeroTelefono = value
            End Set
        End Property
        Public Property IndirizzoPostaElettronica() As String
            Get
                Return _indirizzoPostaElettronica
            End Get
            Set(ByVal value As String)
                _indirizzoPostaElettronica = value
            End Set
        End Property
        Public Property Cognome() As String
            Get
                Return _cognome
            End Get
            Set(ByVal value As String)
                _cognome = value
            End Set
        End Property
        Public Property Nome() As String
            Get
                Return _nome
            End Get
            Set(ByVal value As String)
                _nome = value
            End Set
        End Property
        ''' <summary>
        ''' Because Scadenza starts at the construction time, any later read of a default Utente
        ''' finds Scadenza at or before the current time. A check of the form Scadenza &lt; Now is
        ''' then true for a user whose expiry was never set.
        ''' </summary>
        Public Property Scadenza() As Date
            Get
                Return _scadenza
            End Get
            Set(ByVal value As Date)
                _scadenza = value
            End Set
        End Property
        Public Property DataCreazione() As Date
            Get
                Return _dataCreazione
            End Get
            Set(ByVal value As Date)
                _dataCreazione = value
            End Set
        End Property
        ''' <summary>
        ''' The getter returns the live List. Rows added through it are not copied into
        ''' Azioni_Collection, and their IDUtente is not set to this user's ID.
        ''' </summary>
        Public Property Azioni() As List(Of Strutture.UtenteAzione)
            Get
                Return _azioni
            End Get
            Set(ByVal value As List(Of Strutture.UtenteAzione))
                _azioni = value
            End Set
        End Property
        Public Property Azioni_Collection() As Microsoft.VisualBasic.Collection
            Get
                Return _azioni_Collection
            End Get
            Set(ByVal value As Microsoft.VisualBasic.Collection)
                _azioni_Collection = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One rights row: an Azione on an Oggetto for the user numbered IDUtente. IDUtente is a
    ''' plain number and is not checked against any Utente here.
    ''' </summary>
    <Serializable()>
    Public Class UtenteAzione
        Private _id As Integer = 0
        ''' <summary>
        ''' IDUtente defaults to 0, the same value an unsaved Utente has as its ID. A new row
        ''' therefore appears to belong to any user that has not been given an ID.
        ''' </summary>
        Private _idUtente As Integer = 0
        ''' <summary>
        ''' A new row is not Abilitato, and Scadenza and DataCreazione take the local time at
        ''' construction.
        ''' </summary>
        Private _abilitato As Boolean = False
        Private _note As String = String.Empty
        Private _scadenza As Date = Now
        ''' <summary>
        ''' DataCreazione and Scadenza each read Now separately. Like on Utente, the two can differ
        ''' by a few ticks.
        ''' </summary>
        Private _dataCreazione As Date = Now
        ''' <summary>
        ''' No initializer, so both fields start at the enum's zero value until set.
        ''' </summary>
        Private _Azione As Enums.SecurityAction
        ''' <summary>
        ''' With no initializer, Oggetto starts at value 0, which is SecurityObject.master, the
        ''' first member. Likewise Azione starts at SecurityAction.mastering, so a row that was
        ''' never set reads as a master right.
        ''' </summary>
        Private _Oggetto As Enums.SecurityObject

        Public Property ID() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        Public Property IDUtente() As Integer
            Get
                Return _idUtente
            End Get
            Set(ByVal value As Integer)
                _idUtente = value
            End Set
        End Property
        Public Property Abilitato() As Boolean
            Get
                Return _abilitato
            End Get
            Set(ByVal value As Boolean)
                _abilitato = value
            End Set
        End Property
        Public Property Note() As String
            Get
                Return _note
            End Get
            Set(ByVal value As String)
                _note = value
            End Set
        End Property
        Public Property Scadenza() As Date
            Get
                Return _scadenza
            End Get
            Set(ByVal value As Date)
                _scadenza = value
            End Set
        End Property
        Public Property DataCreazione() As Date
            Get
                Return _dataCreazione
            End Get
            Set(ByVal value As Date)
                _dataCreazione = value
            End Set
        End Property
        ''' <summary>
        ''' The setter accepts any SecurityAction value, including a number cast to the enum that
        ''' has no name. Enum properties do not check their range.
        ''' </summary>
        Public Property Azione() As Enums.SecurityAction
            Get
                Return _Azione
            End Get
            Set(ByVal value As Enums.SecurityAction)
                _Azione = value
            End Set
        End Property
        Public Property Oggetto() As Enums.SecurityObject
            Get
                Return _Oggetto
            End Get
            Set(ByVal value As Enums.SecurityObject)
                _Oggetto = value
            End Set
        End Property


    End Class


#End Region

#Region "Contatto"

    ''' <summary>
    ''' Customer or supplier record. Every Contatto builds its own Sconti and Utente on
    ''' construction.
    ''' </summary>
    <Serializable()>
    Public Class Contatto
        Private _id As Integer = 0
        Private _ragioneSociale As String = String.Empty
        ''' <summary>
        ''' PartitaIVA and CodiceFiscale are plain text with no format check. A blank value is the
        ''' default and is not rejected.
        ''' </summary>
        Private _partitaIVA As String = String.Empty
        Private _codiceFiscale As String = String.Empty
        Private _indirizzo As String = String.Empty
        Private _citta As String = String.Empty
        Private _provincia As String = String.Empty
        ''' <summary>
        ''' CAP is a String, so a code such as "00100" keeps its leading zeros, which an Integer
        ''' would drop.
        ''' </summary>
        Private _CAP As String = String.Empty
        ''' <summary>
        ''' This is the only contact default that is not empty: a new Contatto reads "Cliente".
        ''' The value is free text, so any comparison has to match that spelling and case.
        ''' </summary>
        Private _tipoContatto As String = "Cliente"
        Private _nazione As String = String.Empty
        Private _telefono As String = String.Empty
        Private _fax As String = String.Empty
        Private _commenti As String = String.Empty
        ''' <summary>
        ''' CodiceJolly is free text. No member here reads or checks it.
        ''' </summary>
        Private _codiceJolly As String = String.Empty
        Private _indirizzoWEB As String = String.Empty
        Private _Email As String = String.Empty
        Private _modalitaPagamento As String = String.Empty
        Private _agente As String = String.Empty
        ''' <summary>
        ''' IndirizzoCompleto is not built from Indirizzo, CAP, Citta, Provincia and Nazione.
        ''' Changing any of those parts leaves it as it was, and setting it does not split it into
        ''' them.
        ''' </summary>
        Private _indirizzoCompleto As String = String.Empty
        Private _data_creazione As Date = Costanti.Defaults.generic_Date
        ''' <summary>
        ''' Every Contatto owns a fresh Sconti with all three rates at 0. The setter can make two
        ''' contacts share one Sconti object.
        ''' </summary>
        Private _sconto As New Contatto.Sconti
        Private _sedeLegale As String = String.Empty
        ''' <summary>
        ''' Each Contatto builds its own Utente. That is why every type holding a Contatto also pays
        ''' for an Utente and two Now reads per contact.
        ''' </summary>
        Private _utenteAssociato As New Utente

        Public Property ID() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        Public Property RagioneSociale() As String
            Get
                Return _ragioneSociale
            End Get
            Set(ByVal value As String)
                _ragioneSociale = value
            End Set
        End Property
        Public Property PartitaIVA() As String
            Get
                Return _partitaIVA
            End Get
            Set(ByVal value As String)
                _partitaIVA = value
            End Set
        End Property
        Public Property CodiceFiscale() As String
            Get
                Return _codiceFiscale
            End Get
            Set(ByVal value As String)
                _codiceFiscale = value
            End Set
        End Property
        Public Property Indirizzo() As String
            Get
                Return _indirizzo
            End Get
            Set(ByVal value As String)
                _indirizzo = value
            End Set
        End Property
        Public Property Citta() As String
            Get
                Return _citta
            End Get
            Set(ByVal value As String)
                _citta = value
            End Set
        End Property
        Public Property Provincia() As String
            Get
                Return _provincia
            End Get
            Set(ByVal value As String)
                _provincia = value
            End Set
        End Property
        Public Property CAP() As String
            Get
                Return _CAP
            End Get
            Set(ByVal value As String)
                _CAP = value
            End Set
        End Property
        ''' <summary>
        ''' TipoContatto is free text, so values outside Enums.Contatti, such as "Agente", are
        ''' stored without complaint.
        ''' </summary>
        Public Property TipoContatto() As String
            Get
                Return _tipoContatto
            End Get
            Set(ByVal value As String)
                _tipoContatto = value
            End Set
        End Property
        Public Property Nazione() As String
            Get
                Return _nazione
            End Get
            Set(ByVal value As String)
                _nazione = value
            End Set
        End Property
        Public Property Telefono() As String
            Get
                Return _telefono
            End Get
            Set(ByVal value As String)
                _telefono = value
            End Set
        End Property
        Public Property Fax() As String
            Get
                Return _fax
            End Get
            Set(ByVal value As String)
                _fax = value
            End Set
        End Property
        Public Property Commenti() As String
            Get
                Return _commenti
            End Get
            Set(ByVal value As String)
                _commenti = value
            End Set
        End Property
        Public Property CodiceJolly() As String
            Get
                Return _codiceJolly
            End Get
            Set(ByVal value As String)
                _codiceJolly = value
            End Set
        End Property
        Public Property IndirizzoWEB() As String
            Get
                Return _indirizzoWEB
            End Get
            Set(ByVal value As String)
                _indirizzoWEB = value
            End Set
        End Property
        Public Property Email() As String
            Get
                Return _Email
            End Get
            Set(ByVal value As String)
                _Email = value
            End Set
        End Property
        Public Property ModalitaPagamento() As String
            Get
                Return _modalitaPagamento
            End Get
            Set(ByVal value As String)
                _modalitaPagamento = value
            End Set
        End Property
        Public Property Agente() As String
            Get
                Return _agente
            End Get
            Set(ByVal value As String)
                _agente = value
            End Set
        End Property
        Public Property IndirizzoCompleto() As String
            Get
                Return _indirizzoCompleto
            End Get
            Set(ByVal value As String)
                _indirizzoCompleto = value
            End Set
        End Property
        ''' <summary>
        ''' Spelt data_creazione, unlike DataCreazione on the other types. VB callers ignore
        ''' case and underscores do not matter to them, but reflection or binding by name needs
        ''' this exact spelling.
        ''' </summary>
        Public Property data_creazione() As Date
            Get
                Return _data_creazione
            End Get
            Set(ByVal value As Date)
                _data_creazione = value
            End Set
        End Property
        ''' <summary>
        ''' The property is named Sconto although it returns the whole Sconti object with its three
        ''' rates. Sconto.Sconto1 is the first rate.
        ''' </summary>
        Public Property Sconto() As Sconti
            Get
                Return _sconto
            End Get
            Set(ByVal value As Sconti)
                _sconto = value
            End Set
        End Property
        Public Property SedeLegale() As String
            Get
                Return _sedeLegale
            End Get
            Set(ByVal value As String)
                _sedeLegale = value
            End Set
        End Property
        Public Property UtenteAssociato() As Utente
            Get
                Return _utenteAssociato
            End Get
            Set(ByVal value As Utente)
                _utenteAssociato = value
            End Set
        End Property

        ''' <summary>
        ''' Three independent rates with Single precision. Nothing here combines them or checks
        ''' their range.
        ''' </summary>
        <Serializable()>
        Public Class Sconti
            ''' <summary>
            ''' Each rate is a Single, so about seven significant digits survive. Nothing here
            ''' combines them; for example, 10 and 5 stay two stored numbers, and neither 15 nor
            ''' 14.5 is ever computed here.
            ''' </summary>
            Private _sconto1 As Single = 0.0F
            Public Property Sconto1() As Single
                Get
                    Return _sconto1
                End Get
                Set(ByVal value As Single)
                    _sconto1 = value
                End Set
            End Property
            Private _sconto2 As Single = 0.0F
            Public Property Sconto2() As Single
                Get
                    Return _sconto2
                End Get
                Set(ByVal value As Single)
                    _sconto2 = value
                End Set
            End Property
            Private _sconto3 As Single = 0.0F
            Public Property Sconto3() As Single
                Get
                    Return _sconto3
                End Get
                Set(ByVal value As Single)
                    _sconto3 = value
                End Set
            End Property
        End Class
    End Class

#End Region

#Region "Documento"

    ''' <summary>
    ''' Document header with its lines and payments. Every reference member starts as a new
    ''' object or an empty list, so a fresh Documento builds two Contatto, an Utente, an
    ''' IntestazioneDocumento and a TipoDocumentoDettagli.
    ''' </summary>
    <Serializable()> _
            Public Class Documento

        ''' <summary>
        ''' Both line lists exist on every Documento and start empty. Nothing here ties the one
        ''' in use to Flusso.
        ''' </summary>
        Private _ArticoliIngresso As List(Of Documento.ArticoloInDocumentoIngresso) = New List(Of ArticoloInDocumentoIngresso)
        ''' <summary>
        ''' An outgoing document usually fills this list and an incoming one the other. Nothing here
        ''' enforces that pairing, so both lists can hold lines at once.
        ''' </summary>
        Private _ArticoliUscita As List(Of Documento.ArticoloInDocumentoUscita) = New List(Of ArticoloInDocumentoUscita)


        Private _id As Integer = 0
        ''' <summary>
        ''' Numero is plain text. It is not built here from Avanzate.Tipo with
        ''' Costanti.Defaults.TipoDocumentoPrefisso: a DDT number would begin "DT", while an NDC
        ''' number carries no prefix at all.
        ''' </summary>
        Private _Numero As String = String.Empty
        ''' <summary>
        ''' The default is value 0, which Entrata, Ingresso and InEntrata share. A new Documento is
        ''' therefore incoming until a caller sets Flusso.
        ''' </summary>
        Private _flusso As Enums.DocumentoFlusso = Enums.DocumentoFlusso.Ingresso
        ''' <summary>
        ''' TipoDocumento text and Avanzate.Tipo are stored separately and are not kept in step
        ''' here.
        ''' </summary>
        Private _TipoDocumento As String = String.Empty
        ''' <summary>
        ''' DataDocumento, DataSpedizione and DataScadenza all start at
        ''' Costanti.Defaults.generic_Date. None of them is kept in any order relative to the others
        ''' here.
        ''' </summary>
        Private _DataDocumento As Date = Costanti.Defaults.generic_Date
        Private _Causale As String = String.Empty

        Private _DataSpedizione As Date = Costanti.Defaults.generic_Date
        Private _DataScadenza As Date = Costanti.Defaults.generic_Date

        ''' <summary>
        ''' Avanzate.Tipo starts at 0, which is NDC. Costanti.Defaults gives it the description
        ''' "Fattura" and an empty prefix. The empty TipoDocumento text also maps to NDC through
        ''' Costanti.Defaults.TipoDocumento, so the two agree on a fresh Documento but can drift
        ''' once only one is set.
        ''' </summary>
        Private _Avanzate As Documento.TipoDocumentoDettagli = New Documento.TipoDocumentoDettagli

        Private _AspettoEsteriore As String = String.Empty
        ''' <summary>
        ''' Double storage behind a Decimal property, as with Articolo.CostoConfezione: values
        ''' read back keep at most 15 significant digits.
        ''' </summary>
        Private _SpeseSpedizione As Double = 0
        ''' <summary>
        ''' Pagamento is a text field. It is independent of the Pagamenti list, and neither is
        ''' filled from the other.
        ''' </summary>
        Private _Pagamento As String = String.Empty
        Private _Colli As Integer = 0
        ''' <summary>
        ''' Ora is a Date used for a time of day. Its default date part is 1 January 1900, so
        ''' comparing two Ora values also compares whatever date part each one carries.
        ''' </summary>
        Private _Ora As Date = Costanti.Defaults.generic_Date
        Private _Corriere As String = String.Empty
        Private _Porto As String = String.Empty
        Private _Riferimento As String = String.Empty
        ''' <summary>
        ''' Contratto and Preventivo both start False (a plain document), and PosizionePagamento
        ''' starts at Indifferente; a new Documento carries these until they are set.
        ''' </summary>
        Private _Contratto As Boolean = False
        Private _Preventivo As Boolean = False
        ''' <summary>
        ''' Indifferente has value 4, the same as NonDefinito. It is not Tutti (0), so a new
        ''' Documento does not count as "no filter" for callers that test for Tutti.
        ''' </summary>
        Private _PosizionePagamento As Enums.PosizionePagamento = Enums.PosizionePagamento.Indifferente
        ''' <summary>
        ''' Both recipients are new Contatto objects whose TipoContatto reads "Cliente", even on an
        ''' incoming document that will hold a supplier.
        ''' </summary>
        Private _DestinatarioPrincipale As New Contatto
        Private _DestinatarioAggiuntivo As New Contatto

        ''' <summary>
        ''' DirezioneContabile is a separate Boolean from Flusso. Setting one does not change the
        ''' other.
        ''' </summary>
        Private _DirezioneContabile As Boolean = False
        Private _Note1 As String = String.Empty
        Private _Note2 As String = String.Empty
        Private _Note3 As String = String.Empty

        ''' <summary>
        ''' Both totals are Double fields behind Decimal properties, so each keeps at most 15
        ''' significant digits. They are held side by side; neither is computed here from the
        ''' lines or from the other.
        ''' </summary>
        Private _TotaleDocumentoManuale As Double = 0
        Private _TotaleDocumentoCalcolato As Double = 0


        Private _utenteAssociato As New Utente

        ''' <summary>
        ''' The header always exists with ten empty lines. A caller can write Intestazione.Riga1
        ''' directly without first creating the object.
        ''' </summary>
        Private _Intestazione As Documento.IntestazioneDocumento = New Documento.IntestazioneDocumento


        ''' <summary>
        ''' Instalments in this list keep their own IDFattura. Adding one here does not set that
        ''' number to this document's ID.
        ''' </summary>
        Private _Pagamenti As List(Of Documento.DocumentoPagamento) = New List(Of DocumentoPagamento)
        ''' <summary>
        ''' Pagamenti_Collection is independent of Pagamenti and is not filled from it here. Its
        ''' indexes start at 1.
        ''' </summary>
        Private _pagamenti_Collection As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection

        ''' <summary>
        ''' The getter returns the live List. Lines added through it are not stamped with this
        ''' document's ID in their IDFattura.
        ''' </summary>
        Public Property ArticoliIngresso() As List(Of Documento.ArticoloInDocumentoIngresso)
            Get
                Return _ArticoliIngresso
            End Get
            Set(ByVal value As List(Of Documento.ArticoloInDocumentoIngresso))
                _ArticoliIngresso = value
            End Set
        End Property

        Public Property ArticoliUscita() As List(Of Documento.ArticoloInDocumentoUscita)
            Get
                Return _ArticoliUscita
            End Get
            Set(ByVal value As List(Of Documento.ArticoloInDocumentoUscita))
                _ArticoliUscita = value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        Public Property Numero() As String
            Get
                Return _Numero
            End Get
            Set(ByVal value As String)
                _Numero = value
            End Set
        End Property
        ''' <summary>
        ''' Like every enum property here, Flusso accepts any value cast to DocumentoFlusso, for
        ''' example 7. Such a value has no name, so its ToString is just "7".
        ''' </summary>
        Public Property Flusso() As Enums.DocumentoFlusso
            Get
                Return _flusso
            End Get
            Set(ByVal value As Enums.DocumentoFlusso)
                _flusso = value
            End Set
        End Property
        ''' <summary>
        ''' Costanti.Defaults.TipoDocumento reads this text by description or by enum name.
        ''' "Preventivo" and "PreventivoCliente" both give PR, while an unknown text such as "XYZ"
        ''' falls back to NDC.
        ''' </summary>
        Public Property TipoDocumento() As String
            Get
                Return _TipoDocumento
            End Get
            Set(ByVal value As String)
                _TipoDocumento = value
            End Set
        End Property
        Public Property DataDocumento() As Date
            Get
                Return _DataDocumento
            End Get
            Set(ByVal value As Date)
                _DataDocumento = value
            End Set
        End Property
        Public Property Causale() As String
            Get
                Return _Causale
            End Get
            Set(ByVal value As String)
                _Causale = value
            End Set
        End Property
        Public Property DataSpedizione() As Date
            Get
                Return _DataSpedizione
            End Get
            Set(ByVal value As Date)
                _DataSpedizione = value
            End Set
        End Property
        Public Property DataScadenza() As Date
            Get
                Return _DataScadenza
            End Get
            Set(ByVal value As Date)
                _DataScadenza = value
            End Set
        End Property
        Public Property Avanzate() As Documento.TipoDocumentoDettagli
            Get
                Return _Avanzate
            End Get
            Set(ByVal value As Documento.TipoDocumentoDettagli)
                _Avanzate = value
            End Set
        End Property
        Public Property AspettoEsteriore() As String
            Get
                Return _AspettoEsteriore
            End Get
            Set(ByVal value As String)
                _AspettoEsteriore = value
            End Set
        End Property
        ''' <summary>
        ''' The getter converts the Double field back to Decimal, and at most 15 significant digits
        ''' survive that conversion.
        ''' </summary>
        Public Property SpeseSpedizione() As Decimal
            Get
                Return _SpeseSpedizione
            End Get
            Set(ByVal value As Decimal)
                _SpeseSpedizione = value
            End Set
        End Property
        Public Property Pagamento() As String
            Get
                Return _Pagamento
            End Get
            Set(ByVal value As String)
                _Pagamento = value
            End Set
        End Property
        Public Property Colli() As Integer
            Get
                Return _Colli
            End Get
            Set(ByVal value As Integer)
                _Colli = value
            End Set
        End Property
        Public Property Ora() As Date
            Get
                Return _Ora
            End Get
            Set(ByVal value As Date)
                _Ora = value
            End Set
        End Property
        Public Property Corriere() As String
            Get
                Return _Corriere
            End Get
            Set(ByVal value As String)
                _Corriere = value
            End Set
        End Property
        Public Property Porto() As String
            Get
                Return _Porto
            End Get
            Set(ByVal value As String)
                _Porto = value
            End Set
        End Property
        Public Property Riferimento() As String
            Get
                Return _Riferimento
            End Get
            Set(ByVal value As String)
                _Riferimento = value
            End Set
        End Property
        ''' <summary>
        ''' Contratto and Preventivo are not checked against Avanzate.Tipo. A Documento with
        ''' Preventivo True and Avanzate.Tipo NDC is accepted, and both flags can be True at once.
        ''' </summary>
        Public Property Contratto() As Boolean
            Get
                Return _Contratto
            End Get
            Set(ByVal value As Boolean)
                _Contratto = value
            End Set
        End Property
        Public Property Preventivo() As Boolean
            Get
                Return _Preventivo
            End Get
            Set(ByVal value As Boolean)
                _Preventivo = value
            End Set
        End Property
        Public Property PosizionePagamento() As Enums.PosizionePagamento
            Get
                Return _PosizionePagamento
            End Get
            Set(ByVal value As Enums.PosizionePagamento)
                _PosizionePagamento = value
            End Set
        End Property
        Public Property DestinatarioPrincipale() As Contatto
            Get
                Return _DestinatarioPrincipale
            End Get
            Set(ByVal value As Contatto)
                _DestinatarioPrincipale = value
            End Set
        End Property
        Public Property DestinatarioAggiuntivo() As Contatto
            Get
                Return _DestinatarioAggiuntivo
            End Get
            Set(ByVal value As Contatto)
                _DestinatarioAggiuntivo = value
            End Set
        End Property
        Public Property DirezioneContabile() As Boolean
            Get
                Return _DirezioneContabile
            End Get
            Set(ByVal value As Boolean)
                _DirezioneContabile = value
            End Set
        End Property
        Public Property Note1() As String
            Get
                Return _Note1
            End Get
            Set(ByVal value As String)
                _Note1 = value
            End Set
        End Property
        Public Property Note2() As String
            Get
                Return _Note2
            End Get
            Set(ByVal value As String)
                _Note2 = value
            End Set
        End Property
        Public Property Note3() As String
            Get
                Return _Note3
            End Get
            Set(ByVal value As String)
                _Note3 = value
            End Set
        End Property
        ''' <summary>
        ''' The manual total is whatever a caller typed. It is not compared with
        ''' TotaleDocumentoCalcolato, so a difference between the two has to be found by the caller.
        ''' </summary>
        Public Property TotaleDocumentoManuale() As Decimal
            Get
                Return _TotaleDocumentoManuale
            End Get
            Set(ByVal value As Decimal)
                _TotaleDocumentoManuale = value
            End Set
        End Property
        ''' <summary>
        ''' Despite its name, the calculated total is only stored here. Adding or changing lines in
        ''' ArticoliUscita does not update it.
        ''' </summary>
        Public Property TotaleDocumentoCalcolato() As Decimal
            Get
                Return _TotaleDocumentoCalcolato
            End Get
            Set(ByVal value As Decimal)
                _TotaleDocumentoCalcolato = value
            End Set
        End Property
        Public Property UtenteAssociato() As Utente
            Get
                Return _utenteAssociato
            End Get
            Set(ByVal value As Utente)
                _utenteAssociato = value
            End Set
        End Property
        Public Property Intestazione() As Documento.IntestazioneDocumento
            Get
                Return _Intestazione
            End Get
            Set(ByVal value As Documento.IntestazioneDocumento)
                _Intestazione = value
            End Set
        End Property
        ''' <summary>
        ''' The List and Pagamenti_Collection are separate. A reader that walks only one of them
        ''' misses instalments that were added to the other.
        ''' </summary>
        Public Property Pagamenti() As List(Of Documento.DocumentoPagamento)
            Get
                Return _Pagamenti
            End Get
            Set(ByVal value As List(Of Documento.DocumentoPagamento))
                _Pagamenti = value
            End Set
        End Property
        Public Property Pagamenti_Collection() As Microsoft.VisualBasic.Collection
            Get
                Return _pagamenti_Collection
            End Get
            Set(ByVal value As Microsoft.VisualBasic.Collection)
                _pagamenti_Collection = value
            End Set
        End Property


        ''' <summary>
        ''' Ten fixed text lines. There is no list behind them, so a header longer than ten
        ''' lines has no place here.
        ''' </summary>
        <Serializable()>
        Public Class IntestazioneDocumento
            ''' <summary>
            ''' The ten lines are separate fields with no index. Code that fills them from a list
            ''' must write Riga1 to Riga10 by name.
            ''' </summary>
            Private _Riga1 As String = String.Empty
            Private _Riga2 As String = String.Empty
            Private _Riga3 As String = String.Empty
            Private _Riga4 As String = String.Empty
            Private _Riga5 As String = String.Empty
            Private _Riga6 As String = String.Empty
            Private _Riga7 As String = String.Empty
            Private _Riga8 As String = String.Empty
            Private _Riga9 As String = String.Empty
            Private _Riga10 As String = String.Empty
            Public Property Riga1() As String
                Get
                    Return _Riga1
                End Get
                Set(ByVal value As String)
                    _Riga1 = value
                End Set
            End Property
            Public Property Riga2() As String
                Get
                    Return _Riga2
                End Get
                Set(ByVal value As String)
                    _Riga2 = value
                End Set
            End Property
            Public Property Riga3() As String
                Get
                    Return _Riga3
                End Get
                Set(ByVal value As String)
                    _Riga3 = value
                End Set
            End Property
            Public Property Riga4() As String
                Get
                    Return _Riga4
                End Get
                Set(ByVal value As String)
                    _Riga4 = value
                End Set
            End Property
            Public Property Riga5() As String
                Get
                    Return _Riga5
                End Get
                Set(ByVal value As String)
                    _Riga5 = value
                End Set
            End Property
            Public Property Riga6() As String
                Get
                    Return _Riga6
                End Get
                Set(ByVal value As String)
                    _Riga6 = value
                End Set
            End Property
            Public Property Riga7() As String
                Get
                    Return _Riga7
                End Get
                Set(ByVal value As String)
                    _Riga7 = value
                End Set
            End Property
            Public Property Riga8() As String
                Get
                    Return _Riga8
                End Get
                Set(ByVal value As String)
                    _Riga8 = value
                End Set
            End Property
            Public Property Riga9() As String
                Get
                    Return _Riga9
                End Get
                Set(ByVal value As String)
                    _Riga9 = value
                End Set
            End Property
            Public Property Riga10() As String
                Get
                    Return _Riga10
                End Get
                Set(ByVal value As String)
                    _Riga10 = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' One payment instalment, linked to its document by the plain number IDFattura.
        ''' </summary>
        <Serializable()>
        Public Class DocumentoPagamento
            Private _id As Integer = 0
            ''' <summary>
            ''' IDFattura is a plain number. It is not checked against any Documento, and it is not
            ''' set when the instalment is added to Documento.Pagamenti.
            ''' </summary>
            Private _IDFattura As Integer = 0
            ''' <summary>
            ''' Double storage behind the Decimal Importo property, so an amount read back keeps
            ''' at most 15 significant digits.
            ''' </summary>
            Private _Importo As Double = 0
            ''' <summary>
            ''' Scadenza starts at Costanti.Defaults.generic_Date. An instalment whose due date was
            ''' never set therefore looks long overdue to a test against the current date.
            ''' </summary>
            Private _Scadenza As Date = Costanti.Defaults.generic_Date
            Private _Note As String = String.Empty
            ''' <summary>
            ''' A new instalment starts as Saldata, whereas a new Documento starts at
            ''' Indifferente.
            ''' </summary>
            Private _PosizionePagamento As Enums.PosizionePagamento = Enums.PosizionePagamento.Saldata
            ''' <summary>
            ''' The field is named data_creazione, but the property is DataCreazione. On Contatto it
            ''' is the other way round, so reflection over the two types finds different names.
            ''' </summary>
            Private _data_creazione As Date = Costanti.Defaults.generic_Date
            Public Property ID() As Integer
                Get
                    Return _id
                End Get
                Set(ByVal value As Integer)
                    _id = value
                End Set
            End Property
            Public Property IDFattura() As Integer
                Get
                    Return _IDFattura
                End Get
                Set(ByVal value As Integer)
                    _IDFattura = value
                End Set
            End Property
            ''' <summary>
            ''' Importo goes through the Double field. For example, setting 10.50 returns 10.5 on
            ''' read, with the same value but a different Decimal scale.
            ''' </summary>
            Public Property Importo() As Decimal
                Get
                    Return _Importo
                End Get
                Set(ByVal value As Decimal)
                    _Importo = value
                End Set
            End Property
            Public Property Scadenza() As Date
                Get
                    Return _Scadenza
                End Get
                Set(ByVal value As Date)
                    _Scadenza = value
                End Set
            End Property
            Public Property Note() As String
                Get
                    Return _Note
                End Get
                Set(ByVal value As String)
                    _Note = value
                End Set
            End Property
            ''' <summary>
            ''' The default Saldata has value 1, shared with ePagato. Nothing here rolls the
            ''' instalment states up into the parent Documento.PosizionePagamento.
            ''' </summary>
            Public Property PosizionePagamento() As Enums.PosizionePagamento
                Get
                    Return _PosizionePagamento
                End Get
                Set(ByVal value As Enums.PosizionePagamento)
                    _PosizionePagamento = value
                End Set
            End Property
            Public Property DataCreazione() As Date
                Get
                    Return _data_creazione
                End Get
                Set(ByVal value As Date)
                    _data_creazione = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' TipoDocumentoDettagli holds a document type with its own abbreviation and description.
        ''' Its three members are stored independently.
        ''' </summary>
        <Serializable()>
        Public Class TipoDocumentoDettagli
            ''' <summary>
            ''' No initializer, so Tipo starts at the enum's zero value until set.
            ''' </summary>
            Private _Tipo As Enums.TipiDocumento
            ''' <summary>
            ''' Sigla is not derived from Costanti.Defaults.TipoDocumentoPrefisso. For a DDT it
            ''' stays empty until a caller writes "DT" or any other text.
            ''' </summary>
            Private _Sigla As String = String.Empty
            ''' <summary>
            ''' DescrizioneEstesa is not filled from Costanti.Defaults.TipoDocumentoDescrizione. It
            ''' stays empty on a new object even though Tipo NDC has the description "Fattura".
            ''' </summary>
            Private _DescrizioneEstesa As String = String.Empty

            Public Property Tipo() As Enums.TipiDocumento
                Get
                    Return _Tipo
                End Get
                Set(ByVal value As Enums.TipiDocumento)
                    _Tipo = value
                End Set
            End Property
            Public Property Sigla() As String
                Get
                    Return _Sigla
                End Get
                Set(ByVal value As String)
                    _Sigla = value
                End Set
            End Property
            Public Property DescrizioneEstesa() As String
                Get
                    Return _DescrizioneEstesa
                End Get
                Set(ByVal value As String)
                    _DescrizioneEstesa = value
                End Set
            End Property

        End Class


        ''' <summary>
        ''' Incoming line. Quantita has no initializer and starts at 0; IVA starts at 20.0
        ''' independently of the article's rate.
        ''' </summary>
        <Serializable()>
        Public Class ArticoloInDocumentoIngresso
            Private _id As Integer = 0
            Private _idFattura As Integer = 0
            Private _codice As String = String.Empty
            ''' <summary>
            ''' Quantita is an Integer with an implicit start of 0. Fractional quantities are not
            ''' representable, as on Articolo.
            ''' </summary>
            Private _quantita As Integer
            Private _unitaDiMisura1 As String = String.Empty
            Private _unitaDiMisura2 As String = String.Empty
            ''' <summary>
            ''' Costanti.Defaults.TipoRiga writes this default as the text "Articolo". Reading back
            ''' any text other than "Normale" (ignoring case and outer blanks) also gives Articolo.
            ''' </summary>
            Private _tipo_riga As Enums.TipoRiga = Enums.TipoRiga.Articolo
            ''' <summary>
            ''' CN1 and CN2 are Singles with no stated unit. No member here combines them with
            ''' ListinoNoIVA.
            ''' </summary>
            Private _cn1 As Single = 0.0F
            Private _cn2 As Single = 0.0F
            Private _iva As Single = 20.0F
            Private _listinoNOIVA As Decimal = 0
            ''' <summary>
            ''' Aggiornato starts False on each new line. No member here sets it.
            ''' </summary>
            Private _aggiornato As Boolean = False

            Public Property ID() As Integer
                Get
                    Return _id
                End Get
                Set(ByVal value As Integer)
                    _id = value
                End Set
            End Property
            Public Property IDFattura() As Integer
                Get
                    Return _idFattura
                End Get
                Set(ByVal value As Integer)
                    _idFattura = value
                End Set
            End Property

            Public Property Codice() As String
                Get
                    Return _codice
                End Get
                Set(ByVal value As String)
                    _codice = value
                End Set
            End Property
            Public Property Quantita() As Integer
                Get
                    Return _quantita
                End Get
                Set(ByVal value As Integer)
                    _quantita = value
                End Set
            End Property
            Public Property UnitaDiMisura1() As String
                Get
                    Return _unitaDiMisura1
                End Get
                Set(ByVal value As String)
                    _unitaDiMisura1 = value
                End Set
            End Property
            Public Property UnitaDiMisura2() As String
                Get
                    Return _unitaDiMisura2
                End Get
                Set(ByVal value As String)
                    _unitaDiMisura2 = value
                End Set
            End Property
            ''' <summary>
            ''' For example, Costanti.Defaults.TipoRiga(" normale ") returns Normale after trimming,
            ''' while an empty string returns Articolo, the same as this default.
            ''' </summary>
            Public Property Tipo_riga() As Enums.TipoRiga
                Get
                    Return _tipo_riga
                End Get
                Set(ByVal value As Enums.TipoRiga)
                    _tipo_riga = value
                End Set
            End Property
            Public Property CN1() As Single
                Get
                    Return _cn1
                End Get
                Set(ByVal value As Single)
                    _cn1 = value
                End Set
            End Property
            Public Property CN2() As Single
                Get
                    Return _cn2
                End Get
                Set(ByVal value As Single)
                    _cn2 = value
                End Set
            End Property
            Public Property IVA() As Single
                Get
                    Return _iva
                End Get
                Set(ByVal value As Single)
                    _iva = value
                End Set
            End Property
            ''' <summary>
            ''' ListinoNoIVA on the line is its own Decimal. Changing Articolo.ListinoNoIVA
            ''' afterwards leaves lines already built unchanged.
            ''' </summary>
            Public Property ListinoNoIVA() As Decimal
                Get
                    Return _listinoNOIVA
                End Get
                Set(ByVal value As Decimal)
                    _listinoNOIVA = value
                End Set
            End Property
            Public Property Aggiornato() As Boolean
                Get
                    Return _aggiornato
                End Get
                Set(ByVal value As Boolean)
                    _aggiornato = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Outgoing line. Every price here (PubblicoNOIVA, ListinoNoIVA, PrezzoFinaleIvato,
        ''' PrezzoFinaleNoIva, PrezzoUnitario, IVA_calcolata) is stored as set. None is worked
        ''' out from Quantita, Sconto or IVA in this class.
        ''' </summary>
        <Serializable()>
        Public Class ArticoloInDocumentoUscita
            Private _id As Integer = 0
            Private _idFattura As Integer = 0
            Private _codice As String = String.Empty
            ''' <summary>
            ''' CodiceSeriale is separate from Codice. It is not looked up against
            ''' Identita.CodiceSeriale here.
            ''' </summary>
            Private _CodiceSeriale As String = String.Empty
            Private _Descrizione As String = String.Empty
            Private _aggiornato As Boolean = False
            ''' <summary>
            ''' NumeroDocumento is text and IDFattura a number. Nothing keeps the two in step with
            ''' each other or with Documento.Numero.
            ''' </summary>
            Private _NumeroDocumento As String = String.Empty
            Private _quantita As Integer
            Private _PubblicoNOIVA As Decimal = 0
            Private _listinoNOIVA As Decimal = 0
            ''' <summary>
            ''' The final prices are stored, not computed. For example, with Quantita 3,
            ''' PrezzoUnitario 10 and IVA 20, PrezzoFinaleIvato still reads 0 until a caller writes
            ''' 36 or any other value.
            ''' </summary>
            Private _PrezzoFinaleIvato As Decimal = 0
            Private _PrezzoFinaleNoIva As Decimal = 0
            Private _PrezzoUnitario As Decimal = 0
            Private _IVA_calcolata As Decimal = 0
            ''' <summary>
            ''' Sconto is a Single. Whether it is a percentage or an amount is not stated here, and
            ''' it is never applied to the prices in this class.
            ''' </summary>
            Private _Sconto As Single = 0.0F
            Private _IVA As Single = 20.0F
            Private _tipo_riga As Enums.TipoRiga = Enums.TipoRiga.Articolo
            ''' <summary>
            ''' IsMetaArticolo, FidelityAssegnati and Reso all start False.
            ''' </summary>
            Private _IsMetaArticolo As Boolean = False
            Private _FidelityAssegnati As Boolean = False
            Private _Reso As Boolean = False
            ''' <summary>
            ''' The line keeps its own Colore and Taglia objects. Those of the article it came from
            ''' are not linked, so later changes on either side stay local.
            ''' </summary>
            Private _colore As New Articolo.Dettagli.Colore
            Private _taglia As New Articolo.Dettagli.Taglia
            Private _marcaProduttrice As String = String.Empty
            ''' <summary>
            ''' The field is named data_creazione, but the property is DataCreazione, as on
            ''' DocumentoPagamento.
            ''' </summary>
            Private _data_creazione As Date = Costanti.Defaults.generic_Date
            Private _DocumentoRiferimento As String = String.Empty

            Public Property ID() As Integer
                Get
                    Return _id
                End Get
                Set(ByVal value As Integer)
                    _id = value
                End Set
            End Property
            Public Property IDFattura() As Integer
                Get
                    Return _idFattura
                End Get
                Set(ByVal value As Integer)
                    _idFattura = value
                End Set
            End Property
            Public Property Codice() As String
                Get
                    Return _codice
                End Get
                Set(ByVal value As String)
                    _codice = value
                End Set
            End Property
            Public Property CodiceSeriale() As String
                Get
                    Return _CodiceSeriale
                End Get
                Set(value As String)
                    _CodiceSeriale = value
                End Set
            End Property
            Public Property Descrizione() As String
                Get
                    Return _Descrizione
                End Get
                Set(value As String)
                    _Descrizione = value
                End Set
            End Property
            Public Property Aggiornato() As Boolean
                Get
                    Return _aggiornato
                End Get
                Set(ByVal value As Boolean)
                    _aggiornato = value
                End Set
            End Property
            Public Property NumeroDocumento() As String
                Get
                    Return _NumeroDocumento
                End Get
                Set(ByVal value As String)
                    _NumeroDocumento = value
                End Set
            End Property
            ''' <summary>
            ''' The setter accepts negatives and zero. A line with Quantita 0 or -1 is stored
            ''' without complaint.
            ''' </summary>
            Public Property Quantita() As Integer
                Get
                    Return _quantita
                End Get
                Set(ByVal value As Integer)
                    _quantita = value
                End Set
            End Property

            Public Property PubblicoNOIVA() As Decimal
                Get
                    Return _PubblicoNOIVA
                End Get
                Set(ByVal value As Decimal)
                    _PubblicoNOIVA = value
                End Set
            End Property
            Public Property ListinoNoIVA() As Decimal
                Get
                    Return _listinoNOIVA
                End Get
                Set(ByVal value As Decimal)
                    _listinoNOIVA = value
                End Set
            End Property
            Public Property PrezzoFinaleIvato() As Decimal
                Get
                    Return _PrezzoFinaleIvato
                End Get
                Set(ByVal value As Decimal)
                    _PrezzoFinaleIvato = value
                End Set
            End Property
            Public Property PrezzoFinaleNoIva() As Decimal
                Get
                    Return _PrezzoFinaleNoIva
                End Get
                Set(ByVal value As Decimal)
                    _PrezzoFinaleNoIva = value
                End Set
            End Property
            Public Property PrezzoUnitario() As Decimal
                Get
                    Return _PrezzoUnitario
                End Get
                Set(ByVal value As Decimal)
                    _PrezzoUnitario = value
                End Set
            End Property
            Public Property IVA_calcolata() As Decimal
                Get
                    Return _IVA_calcolata
                End Get
                Set(ByVal value As Decimal)
                    _IVA_calcolata = value
                End Set
            End Property
            Public Property Sconto() As Single
                Get
                    Return _Sconto
                End Get
                Set(ByVal value As Single)
                    _Sconto = value
                End Set
            End Property
            Public Property IVA() As Single
                Get
                    Return _IVA
                End Get
                Set(ByVal value As Single)
                    _IVA = value
                End Set
            End Property
            Public Property Tipo_riga() As Enums.TipoRiga
                Get
                    Return _tipo_riga
                End Get
                Set(ByVal value As Enums.TipoRiga)
                    _tipo_riga = value
                End Set
            End Property
            ''' <summary>
            ''' IsMetaArticolo marks the line, but no MetaArticolo reference is held. The link has
            ''' to be made from the line's Codice by the caller.
            ''' </summary>
            Public Property IsMetaArticolo() As Boolean
                Get
                    Return _IsMetaArticolo
                End Get
                Set(ByVal value As Boolean)
                    _IsMetaArticolo = value
                End Set
            End Property
            Public Property FidelityAssegnati() As Boolean
                Get
                    Return _FidelityAssegnati
                End Get
                Set(ByVal value As Boolean)
                    _FidelityAssegnati = value
                End Set
            End Property
            ''' <summary>
            ''' Reso on the line is independent of ArticoloBanco.Reso. Neither flag is copied to the
            ''' other.
            ''' </summary>
            Public Property Reso() As Boolean
                Get
                    Return _Reso
                End Get
                Set(ByVal value As Boolean)
                    _Reso = value
                End Set
            End Property
            Public Property Colore() As Articolo.Dettagli.Colore
                Get
                    Return _colore
                End Get
                Set(ByVal value As Articolo.Dettagli.Colore)
                    _colore = value
                End Set
            End Property
            Public Property Taglia() As Articolo.Dettagli.Taglia
                Get
                    Return _taglia
                End Get
                Set(ByVal value As Articolo.Dettagli.Taglia)
                    _taglia = value
                End Set
            End Property
            Public Property MarcaProduttrice() As String
                Get
                    Return _marcaProduttrice
                End Get
                Set(ByVal value As String)
                    _marcaProduttrice = value
                End Set
            End Property

            Public Property DataCreazione() As Date
                Get
                    Return _data_creazione
                End Get
                Set(ByVal value As Date)
                    _data_creazione = value
                End Set
            End Property

            ''' <summary>
            ''' DocumentoRiferimento is text. No Documento object or ID is held, and the text is not
            ''' checked.
            ''' </summary>
            Public Property DocumentoRiferimento() As String
                Get
                    Return _DocumentoRiferimento
                End Get
                Set(ByVal value As String)
                    _DocumentoRiferimento = value
                End Set
            End Property
        End Class

    End Class

#End Region

#Region "Database"
    ''' <summary>
    ''' Strutture.Database and Costanti.Database share a simple name but are different types. Code
    ''' that imports both has to qualify which one it means.
    ''' </summary>
    Public Class Database
        ''' <summary>
        ''' Unlike the data types in Strutture, neither this class, SqlTokens nor Database is
        ''' marked Serializable.
        ''' </summary>
        Public Class SqlTokensCommon
            'Di questa Classe sono utilizzati
            ': Fields (solo campi senza righe ordine), Where, OrderBy, Top, SqlSyntax

            Private _Fields As String = String.Empty
            ''' <summary>
            ''' Where and OrderBy are held as plain text. This class neither checks nor escapes
            ''' them, and it does not add the WHERE or ORDER BY keywords.
            ''' </summary>
            Private _Where As String = String.Empty
            Private _OrderBy As String = String.Empty
            ''' <summary>
            ''' Top is an Integer starting at 0. This class gives no meaning to 0 and does not
            ''' reject negatives.
            ''' </summary>
            Private _Top As Integer = 0
            ''' <summary>
            ''' The default is the raw number 9999 assigned straight to the enum, which compiles
            ''' only with Option Strict Off. An object whose SqlSyntax is never set passes 9999
            ''' along.
            ''' </summary>
            Private _SqlSyntax As DALVOTEC.Business.DataBase.Objects.Enums.SqlSyntax = 9999

            ''' <summary>
            ''' Fields is an unchecked text, stored as given. Its default is the empty string, not
            ''' Nothing.
            ''' </summary>
            Public Property Fields() As String
                Get
                    Return _Fields
                End Get
                Set(ByVal value As String)
                    _Fields = value
                End Set
            End Property

            Public Property Where() As String
                Get
                    Return _Where
                End Get
                Set(ByVal value As String)
                    _Where = value
                End Set
            End Property
            Public Property OrderBy() As String
                Get
                    Return _OrderBy
                End Get
                Set(ByVal value As String)
                    _OrderBy = value
                End Set
            End Property
            Public Property Top() As Integer
                Get
                    Return _Top
                End Get
                Set(ByVal value As Integer)
                    _Top = value
                End Set
            End Property
            ''' <summary>
            ''' The setter accepts any value of the external SqlSyntax enum, including numbers cast
            ''' to it. The default comes from the field initializer.
            ''' </summary>
            Public Property SqlSyntax() As DALVOTEC.Business.DataBase.Objects.Enums.SqlSyntax
                Get
                    Return _SqlSyntax
                End Get
                Set(ByVal value As DALVOTEC.Business.DataBase.Objects.Enums.SqlSyntax)
                    _SqlSyntax = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Common starts as a new SqlTokensCommon, so its members can be set without first
        ''' assigning Common.
        ''' </summary>
        Public Class SqlTokens
            ''' <summary>
            ''' The setter can replace Common or set it to Nothing. After Common is set to Nothing,
            ''' Common.Where fails with a NullReferenceException.
            ''' </summary>
            Private _Common As Strutture.Database.SqlTokensCommon = New Strutture.Database.SqlTokensCommon
            Public Property Common() As Strutture.Database.SqlTokensCommon
                Get
                    Return _Common
                End Get
                Set(ByVal value As Strutture.Database.SqlTokensCommon)
                    _Common = value
                End Set
            End Property
        End Class

    End Class
#End Region

#Region "MetaArticolo"
    ''' <summary>
    ''' Grouping record for several articles. Colore, Taglia, the selection list and
    ''' UtenteAssociato start as new objects; prices start at 0 and IVA at 20.0.
    ''' </summary>
    <Serializable()>
    Public Class MetaArticolo
        Private _codice As String = String.Empty 'Unique index
        ''' <summary>
        ''' Plain text here, while Articolo.Fornitore is a Contatto.
        ''' </summary>
        Private _fornitore As String = String.Empty
        ''' <summary>
        ''' MetaArticolo keeps its own Colore and Taglia. These are not read from the selected
        ''' articles or passed to them.
        ''' </summary>
        Private _colore As New Articolo.Dettagli.Colore
        Private _taglia As New Articolo.Dettagli.Taglia
        Private _marcaProduttrice As String = String.Empty
        Private _genere As String = String.Empty
        Private _categoriaMerceologica As String = String.Empty
        Private _deposito As String = String.Empty
        Private _unitaDiMisura As String = String.Empty
        Private _unitaDiMisuraConfezione As String = String.Empty
        ''' <summary>
        ''' A selection row builds an Articolo, an Identita and a Servizio. Each added row therefore
        ''' adds six Utente: two from the Articolo, three from the Identita with its own Articolo,
        ''' and one from the Servizio.
        ''' </summary>
        Private _MetaArticoloSelezionati As List(Of Strutture.MetaArticolo.MetaArticoloSelezionato) = New List(Of MetaArticoloSelezionato)
        ''' <summary>
        ''' MetaArticoloSelezionati_Collection is independent of the List above and is not
        ''' filled from it here. Its indexes start at 1.
        ''' </summary>
        Private _MetaArticoloSelezionati_Collection As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
        ''' <summary>
        ''' The initializer is the Single literal 0.0F converted to Decimal, so the field still
        ''' starts at exactly 0. The four prices are independent; none is worked out from IVA or
        ''' from another.
        ''' </summary>
        Private _PrezzoFinaleIVAInclusa As Decimal = 0.0F
        Private _PrezzoFinaleIVAEsclusa As Decimal = 0.0F
        Private _ListinoIVAEsclusa As Decimal = 0.0F
        Private _ListinoIVAInclusa As Decimal = 0.0F
        ''' <summary>
        ''' ID is independent of Codice, whose trailing note marks it as the unique index. Nothing
        ''' here checks uniqueness of either.
        ''' </summary>
        Private _id As Integer = 0
        Private _descrizione As String = String.Empty
        ''' <summary>
        ''' IVA starts at 20.0 on its own. It is not taken from any selected article.
        ''' </summary>
        Private _iva As Single = 20.0F

        Private _utenteAssociato As New Utente

        Public Property Codice() As String
            Get
                Return _codice
            End Get
            Set(ByVal value As String)
                _codice = value
            End Set
        End Property
        ''' <summary>
        ''' Fornitore is a plain String here. To fill it from Articolo.Fornitore, a caller must
        ''' choose a field such as RagioneSociale.
        ''' </summary>
        Public Property Fornitore() As String
            Get
                Return _fornitore
            End Get
            Set(ByVal value As String)
                _fornitore = value
            End Set
        End Property
        Public Property Colore() As Articolo.Dettagli.Colore
            Get
                Return _colore
            End Get
            Set(ByVal value As Articolo.Dettagli.Colore)
                _colore = value
            End Set
        End Property
        Public Property Taglia() As Articolo.Dettagli.Taglia
            Get
                Return _taglia
            End Get
            Set(ByVal value As Articolo.Dettagli.Taglia)
                _taglia = value
            End Set
        End Property
        Public Property MarcaProduttrice() As String
            Get
                Return _marcaProduttrice
            End Get
            Set(ByVal value As String)
                _marcaProduttrice = value
            End Set
        End Property
        Public Property Genere() As String
            Get
                Return _genere
            End Get
            Set(ByVal value As String)
                _genere = value
            End Set
        End Property
        Public Property CategoriaMerceologica() As String
            Get
                Return _categoriaMerceologica
            End Get
            Set(ByVal value As String)
                _categoriaMerceologica = value
            End Set
        End Property
        Public Property Deposito() As String
            Get
                Return _deposito
            End Get
            Set(ByVal value As String)
                _deposito = value
            End Set
        End Property
        Public Property UnitaDiMisura() As String
            Get
                Return _unitaDiMisura
            End Get
            Set(ByVal value As String)
                _unitaDiMisura = value
            End Set
        End Property
        Public Property UnitaDiMisuraConfezione() As String
            Get
                Return _unitaDiMisuraConfezione
            End Get
            Set(ByVal value As String)
                _unitaDiMisuraConfezione = value
            End Set
        End Property
        ''' <summary>
        ''' The getter returns the live List. Rows added through it do not appear in
        ''' MetaArticoloSelezionati_Collection.
        ''' </summary>
        Public Property MetaArticoloSelezionati() As List(Of Strutture.MetaArticolo.MetaArticoloSelezionato)
            Get
                Return _MetaArticoloSelezionati
            End Get
            Set(ByVal value As List(Of Strutture.MetaArticolo.MetaArticoloSelezionato))
                _MetaArticoloSelezionati = value
            End Set
        End Property
        Public Property MetaArticoloSelezionati_Collection() As Microsoft.VisualBasic.Collection
            Get
                Return _MetaArticoloSelezionati_Collection
            End Get
            Set(ByVal value As Microsoft.VisualBasic.Collection)
                _MetaArticoloSelezionati_Collection = value
            End Set
        End Property
        ''' <summary>
        ''' A final price is stored apart from the list prices. Setting ListinoIVAEsclusa updates
        ''' neither ListinoIVAInclusa nor either final price.
        ''' </summary>
        Public Property PrezzoFinaleIVAInclusa() As Decimal
            Get
                Return _PrezzoFinaleIVAInclusa
            End Get
            Set(ByVal value As Decimal)
                _PrezzoFinaleIVAInclusa = value
            End Set
        End Property
        Public Property PrezzoFinaleIVAEsclusa() As Decimal
            Get
                Return _PrezzoFinaleIVAEsclusa
            End Get
            Set(ByVal value As Decimal)
                _PrezzoFinaleIVAEsclusa = value
            End Set
        End Property
        Public Property ListinoIVAEsclusa() As Decimal
            Get
                Return _ListinoIVAEsclusa
            End Get
            Set(ByVal value As Decimal)
                _ListinoIVAEsclusa = value
            End Set
        End Property
        Public Property ListinoIVAInclusa() As Decimal
            Get
                Return _ListinoIVAInclusa
            End Get
            Set(ByVal value As Decimal)
                _ListinoIVAInclusa = value
            End Set
        End Property
        Public Property ID() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        Public Property Descrizione() As String
            Get
                Return _descrizione
            End Get
            Set(ByVal value As String)
                _descrizione = value
            End Set
        End Property
        Public Property IVA() As Single
            Get
                Return _iva
            End Get
            Set(ByVal value As Single)
                _iva = value
            End Set
        End Property
        Public Property UtenteAssociato() As Utente
            Get
                Return _utenteAssociato
            End Get
            Set(ByVal value As Utente)
                _utenteAssociato = value
            End Set
        End Property

        ''' <summary>
        ''' Articolo, Identita and Servizio all start as new empty objects, so a row never holds
        ''' Nothing in any of them. Which one a row is about has to be read from their contents.
        ''' </summary>
        <Serializable()>
        Public Class MetaArticoloSelezionato
            ''' <summary>
            ''' The row ID is separate from the IDs of the Articolo, Identita and Servizio it holds.
            ''' </summary>
            Private _id As Integer = 0
            Private _articolo As New Articolo
            Private _Identita As New Identita
            Private _Servizio As New Servizio


            Public Property ID() As Integer
                Get
                    Return _id
                End Get
                Set(ByVal value As Integer)
                    _id = value
                End Set
            End Property
            ''' <summary>
            ''' The setter stores the reference. Assigning Nothing is the only way a row can hold no
            ''' Articolo.
            ''' </summary>
            Public Property Articolo() As Articolo
                Get
                    Return _articolo
                End Get
                Set(ByVal value As Articolo)
                    _articolo = value
                End Set
            End Property
            Public Property Identita() As Identita
                Get
                    Return _Identita
                End Get
                Set(ByVal value As Strutture.Identita)
                    _Identita = value
                End Set
            End Property
            Public Property Servizio() As Strutture.Servizio
                Get
                    Return _Servizio
                End Get
                Set(ByVal value As Strutture.Servizio)
                    _Servizio = value
                End Set
            End Property
        End Class
    End Class
#End Region

#Region "Identita"
    ''' <summary>
    ''' Identifies a single item with its own Colore and Taglia. IsIdentita starts False.
    ''' </summary>
    <Serializable()>
    Public Class Identita
        ''' <summary>
        ''' The field is named after a warehouse code, but it is a plain string. It is not tied to
        ''' ArticoloPresunto.Codice here.
        ''' </summary>
        Private _codiceMagazzino As String = String.Empty 'Campo "Articolo" in db
        Private _codiceSeriale As String = String.Empty 'Campo "Stato_Magazzino" in db
        Private _Note As String = String.Empty
        ''' <summary>
        ''' Stato is free text with no fixed set of values here, like Scheda.Stato.
        ''' </summary>
        Private _Stato As String = String.Empty
        Private _colore As New Articolo.Dettagli.Colore
        Private _taglia As New Articolo.Dettagli.Taglia
        ''' <summary>
        ''' IsIdentita is stored, not derived. A filled CodiceSeriale does not set it.
        ''' </summary>
        Private _IsIdentita As Boolean = False

        Private _id As Integer = 0
        ''' <summary>
        ''' With ArticoloPresunto, each Identita builds three Utente in all: this one and two inside
        ''' the Articolo.
        ''' </summary>
        Private _utenteAssociato As New Utente
        ''' <summary>
        ''' Building an Identita builds a whole Articolo, with its own Contatto, Utente, Colore
        ''' and Taglia. Articolo therefore must not create an Identita while it is being
        ''' constructed.
        ''' </summary>
        Private _ArticoloPresunto As New Articolo


        Public Property CodiceMagazzino() As String
            Get
                Return _codiceMagazzino
            End Get
            Set(ByVal value As String)
                _codiceMagazzino = value
            End Set
        End Property
        ''' <summary>
        ''' CodiceSeriale is stored as given, so a serial that differs only in case or blanks is a
        ''' different value here.
        ''' </summary>
        Public Property CodiceSeriale() As String
            Get
                Return _codiceSeriale
            End Get
            Set(ByVal value As String)
                _codiceSeriale = value
            End Set
        End Property
        Public Property Note() As String
            Get
                Return _Note
            End Get
            Set(ByVal value As String)
                _Note = value
            End Set
        End Property
        Public Property Stato() As String
            Get
                Return _Stato
            End Get
            Set(ByVal value As String)
                _Stato = value
            End Set
        End Property
        Public Property Colore() As Articolo.Dettagli.Colore
            Get
                Return _colore
            End Get
            Set(ByVal value As Articolo.Dettagli.Colore)
                _colore = value
            End Set
        End Property
        Public Property Taglia() As Articolo.Dettagli.Taglia
            Get
                Return _taglia
            End Get
            Set(ByVal value As Articolo.Dettagli.Taglia)
                _taglia = value
            End Set
        End Property
        Public Property IsIdentita() As Boolean
            Get
                Return _IsIdentita
            End Get
            Set(ByVal value As Boolean)
                _IsIdentita = value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        Public Property UtenteAssociato() As Utente
            Get
                Return _utenteAssociato
            End Get
            Set(ByVal value As Utente)
                _utenteAssociato = value
            End Set
        End Property
        ''' <summary>
        ''' The getter returns the live Articolo. Setting its Codice does not update
        ''' CodiceMagazzino.
        ''' </summary>
        Public Property ArticoloPresunto() As Articolo
            Get
                Return _ArticoloPresunto
            End Get
            Set(ByVal value As Articolo)
                _ArticoloPresunto = value
            End Set
        End Property

    End Class
#End Region

#Region "Servizio"

    ''' <summary>
    ''' Service record. Prices start at 0 and IVA at 20.0; nothing here derives one price from
    ''' another.
    ''' </summary>
    <Serializable()>
    Public Class Servizio
        Private _codice As String = String.Empty
        Private _Descrizione As String = String.Empty
        ''' <summary>
        ''' ListinoNoIVA and PubblicoNoIVA have no IVA-inclusive twins on Servizio. Any price with
        ''' IVA has to be computed by the caller from IVA.
        ''' </summary>
        Private _listinoNOIVA As Decimal = 0
        Private _pubblicoNOIVA As Decimal = 0
        Private _iva As Single = 20.0F
        Private _note As String = String.Empty
        Private _id As Integer = 0
        ''' <summary>
        ''' Each Servizio builds one Utente. A MetaArticoloSelezionato or ExtraPunto therefore pays
        ''' for it even when the row is not about a service.
        ''' </summary>
        Private _utenteAssociato As New Utente

        Public Property Codice() As String
            Get
                Return _codice
            End Get
            Set(ByVal value As String)
                _codice = value
            End Set
        End Property
        Public Property Descrizione() As String
            Get
                Return _Descrizione
            End Get
            Set(ByVal value As String)
                _Descrizione = value
            End Set
        End Property
        Public Property ListinoNoIVA() As Decimal
            Get
                Return _listinoNOIVA
            End Get
            Set(ByVal value As Decimal)
                _listinoNOIVA = value
            End Set
        End Property
        Public Property PubblicoNoIVA() As Decimal
            Get
                Return _pubblicoNOIVA
            End Get
            Set(ByVal value As Decimal)
                _pubblicoNOIVA = value
            End Set
        End Property
        ''' <summary>
        ''' IVA is a Single in percent points, starting at 20. It is not read from any Articolo.
        ''' </summary>
        Public Property IVA() As Single
            Get
                Return _iva
            End Get
            Set(ByVal value As Single)
                _iva = value
            End Set
        End Property
        Public Property Note() As String
            Get
                Return _note
            End Get
            Set(ByVal value As String)
                _note = value
            End Set
        End Property
        Public Property ID() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        Public Property UtenteAssociato() As Utente
            Get
                Return _utenteAssociato
            End Get
            Set(ByVal value As Utente)
                _utenteAssociato = value
            End Set
        End Property

    End Class

#End Region

#Region "Scadenza"

    ''' <summary>
    ''' Holds three dates that are not kept in step: DataScadenza here, Documento.DataScadenza
    ''' and PagamentoFrazionato.Scadenza. In the same way, Importo is separate from
    ''' PagamentoFrazionato.Importo.
    ''' </summary>
    <Serializable()>
    Public Class Scadenza
        ''' <summary>
        ''' The default Documento builds three Utente, with six Now reads. A list of many Scadenza
        ''' entries carries one full Documento graph each.
        ''' </summary>
        Private _Documento As New Documento
        ''' <summary>
        ''' The default instalment starts as Saldata, so a fresh Scadenza already holds a paid
        ''' instalment even though its Importo is 0.
        ''' </summary>
        Private _PagamentoFrazionato As Documento.DocumentoPagamento = New Documento.DocumentoPagamento
        ''' <summary>
        ''' Proprieta starts at value 0, the incoming direction. It is not read from
        ''' Documento.Flusso.
        ''' </summary>
        Private _Proprieta As Enums.DocumentoFlusso = Enums.DocumentoFlusso.Ingresso
        ''' <summary>
        ''' Starts at 0, unlike Articolo.GiorniMancantiScadenza, which starts at -12345.
        ''' </summary>
        Private _gg_Mancanti As Integer = 0
        Private _dataScadenza As Date = Costanti.Defaults.generic_Date
        ''' <summary>
        ''' Importo here is a true Decimal, while PagamentoFrazionato.Importo passes through a
        ''' Double. The same amount read through the two can therefore differ in scale, for example
        ''' 10.50 here against 10.5 there.
        ''' </summary>
        Private _Importo As Decimal = 0
        Public Property Documento() As Documento
            Get
                Return _Documento
            End Get
            Set(ByVal value As Documento)
                _Documento = value
            End Set
        End Property
        Public Property PagamentoFrazionato() As Documento.DocumentoPagamento
            Get
                Return _PagamentoFrazionato
            End Get
            Set(ByVal value As Documento.DocumentoPagamento)
                _PagamentoFrazionato = value
            End Set
        End Property
        Public Property Proprieta() As Enums.DocumentoFlusso
            Get
                Return _Proprieta
            End Get
            Set(ByVal value As Enums.DocumentoFlusso)
                _Proprieta = value
            End Set
        End Property
        ''' <summary>
        ''' gg_Mancanti is stored, not computed from DataScadenza. Setting the date leaves the day
        ''' count at whatever it was.
        ''' </summary>
        Public Property gg_Mancanti() As Integer
            Get
                Return _gg_Mancanti
            End Get
            Set(ByVal value As Integer)
                _gg_Mancanti = value
            End Set
        End Property
        Public Property DataScadenza() As Date
            Get
                Return _dataScadenza
            End Get
            Set(ByVal value As Date)
                _dataScadenza = value
            End Set
        End Property
        Public Property Importo() As Decimal
            Get
                Return _Importo
            End Get
            Set(ByVal value As Decimal)
                _Importo = value
            End Set
        End Property


    End Class

#End Region

#Region "Banco"

    ''' <summary>
    ''' One counter-sale row. Each instance builds a ContattoBanco, Colore, Taglia, Utente, an
    ''' Articolo and a Documento up front, so creating many rows allocates a full Articolo and
    ''' Documento graph for each.
    ''' </summary>
    <Serializable()>
    Public Class ArticoloBanco
        Private _codice As String = String.Empty
        ''' <summary>
        ''' This is label text kept only on the sale row. It is not taken from
        ''' ArticoloPresunto.Descrizione.
        ''' </summary>
        Private _DescrizionesuEtichetta As String = String.Empty
        Private _CodiceSeriale As String = String.Empty
        ''' <summary>
        ''' IVA starts at 20 on its own. It is not read from ArticoloPresunto.IVA.
        ''' </summary>
        Private _iva As Single = 20.0F
        ''' <summary>
        ''' A new row starts with a ContattoBanco named "Generico" and Causale "Vendita". Both
        ''' are free text, so comparisons have to match that spelling.
        ''' </summary>
        Private _Cliente As New ContattoBanco("Generico")
        ''' <summary>
        ''' Causale starts as "Vendita", which is also the name of one DocumentoFlusso value. This
        ''' is plain text, though, and no enum conversion takes place here.
        ''' </summary>
        Private _Causale As String = "Vendita"
        ''' <summary>
        ''' AccontoRIF and SchedaRIF are text references. They are not tied to Acconto.ID or
        ''' Scheda.Numero here.
        ''' </summary>
        Private _AccontoRIF As String = String.Empty
        Private _SchedaRIF As String = String.Empty
        ''' <summary>
        ''' RealeRIF is a Decimal stored apart from PrezzoFinaleVenditaIvato and Ricavo. None of the
        ''' three is computed from another.
        ''' </summary>
        Private _RealeRIF As Decimal = 0
        Private _marcaProduttrice As String = String.Empty
        Private _quantita As Integer = 0
        ''' <summary>
        ''' For example, Quantita 2 and PrezzoFinaleVenditaIvato 50 do not give a total of 100
        ''' anywhere in this class; any such product is the caller's.
        ''' </summary>
        Private _PrezzoFinaleVenditaIvato As Decimal = 0
        ''' <summary>
        ''' Taken from Now when the object is built, not when the sale is saved.
        ''' </summary>
        Private _DataVendita As Date = Now
        ''' <summary>
        ''' The discount is a Single. It is not applied to PrezzoFinaleVenditaIvato or ListinoIVATO
        ''' here.
        ''' </summary>
        Private _sconto As Single = 0.0F
        Private _note As String = String.Empty
        Private _id As Integer = 0
        ''' <summary>
        ''' Ricavo is a stored Decimal. It is not derived from the prices or from the discount.
        ''' </summary>
        Private _Ricavo As Decimal = 0
        Private _TipoPagamento As String = String.Empty
        Private _IsMetaArticolo As Boolean = False
        Private _colore As New Articolo.Dettagli.Colore
        Private _taglia As New Articolo.Dettagli.Taglia
        Private _IsIdentita As Boolean = False
        ''' <summary>
        ''' Bloccato is a stored flag. No setter in this class checks it, so a blocked row can still
        ''' be changed.
        ''' </summary>
        Private _Bloccato As Boolean = False
        Private _FidelityAssegnati As Boolean = False

        ''' <summary>
        ''' Reso and ResoData are set independently. ResoData stays at
        ''' Costanti.Defaults.generic_Date until a caller sets it.
        ''' </summary>
        Private _Reso As Boolean = False
        Private _ResoData As Date = Costanti.Defaults.generic_Date
        Private _Sessione As Integer = 0
        ''' <summary>
        ''' SessioneCounter is independent of Sessione. Neither is incremented by this class.
        ''' </summary>
        Private _SessioneCounter As Integer = 0
        ''' <summary>
        ''' The default line kind is Articolo. Costanti.Defaults.TipoRiga gives the text "Articolo"
        ''' for it.
        ''' </summary>
        Private _TipoRiga As Enums.TipoRiga = Enums.TipoRiga.Articolo
        ''' <summary>
        ''' ListinoIVATO is stored apart from ArticoloPresunto.ListinoIVA. Neither is copied to the
        ''' other.
        ''' </summary>
        Private _ListinoIVATO As Decimal = 0
        ''' <summary>
        ''' The flag and the ID are set independently; a non-zero ProvenienteIDFattura does not
        ''' set ProvenienteDaDocumento here.
        ''' </summary>
        Private _ProvenienteDaDocumento As Boolean = False
        Private _ProvenienteIDFattura As Integer = 0


        ''' <summary>
        ''' A new sale row builds seven Utente: this one, one in the Cliente's ContattoPresunto, two
        ''' in ArticoloPresunto and three in Documento. With DataVendita, that makes fifteen Now
        ''' reads per row.
        ''' </summary>
        Private _utenteAssociato As New Utente
        ''' <summary>
        ''' ArticoloPresunto is a full new Articolo. Its Codice is not set from this row's Codice.
        ''' </summary>
        Private _ArticoloPresunto As New Articolo
        ''' <summary>
        ''' The default Documento is a complete empty document graph. It is not linked to
        ''' ProvenienteIDFattura.
        ''' </summary>
        Private _Documento As New Documento

        Public Property Codice() As String
            Get
                Return _codice
            End Get
            Set(ByVal value As String)
                _codice = value
            End Set
        End Property
        Public Property DescrizionesuEtichetta() As String
            Get
                Return _DescrizionesuEtichetta
            End Get
            Set(ByVal value As String)
                _DescrizionesuEtichetta = value
            End Set
        End Property
        Public Property CodiceSeriale() As String
            Get
                Return _CodiceSeriale
            End Get
            Set(ByVal value As String)
                _CodiceSeriale = value
            End Set
        End Property
        Public Property IVA() As Single
            Get
                Return _iva
            End Get
            Set(ByVal value As Single)
                _iva = value
            End Set
        End Property
        ''' <summary>
        ''' "Generico" is only the default. A caller that assigns Nothing here makes
        ''' Cliente.RagioneSociale fail with a NullReferenceException.
        ''' </summary>
        Public Property Cliente() As ContattoBanco
            Get
                Return _Cliente
            End Get
            Set(ByVal value As ContattoBanco)
                _Cliente = value
            End Set
        End Property
        Public Property Causale() As String
            Get
                Return _Causale
            End Get
            Set(ByVal value As String)
                _Causale = value
            End Set
        End Property
        Public Property AccontoRIF() As String
            Get
                Return _AccontoRIF
            End Get
            Set(ByVal value As String)
                _AccontoRIF = value
            End Set
        End Property
        Public Property SchedaRIF() As String
            Get
                Return _SchedaRIF
            End Get
            Set(ByVal value As String)
                _SchedaRIF = value
            End Set
        End Property
        Public Property RealeRIF() As Decimal
            Get
                Return _RealeRIF
            End Get
            Set(ByVal value As Decimal)
                _RealeRIF = value
            End Set
        End Property
        Public Property MarcaProduttrice() As String
            Get
                Return _marcaProduttrice
            End Get
            Set(ByVal value As String)
                _marcaProduttrice = value
            End Set
        End Property
        Public Property Quantita() As Integer
            Get
                Return _quantita
            End Get
            Set(ByVal value As Integer)
                _quantita = value
            End Set
        End Property
        Public Property PrezzoFinaleVenditaIvato() As Decimal
            Get
                Return _PrezzoFinaleVenditaIvato
            End Get
            Set(ByVal value As Decimal)
                _PrezzoFinaleVenditaIvato = value
            End Set
        End Property
        ''' <summary>
        ''' A row built early but saved later still carries the time it was constructed unless
        ''' DataVendita is reassigned.
        ''' </summary>
        Public Property DataVendita() As Date
            Get
                Return _DataVendita
            End Get
            Set(ByVal value As Date)
                _DataVendita = value
            End Set
        End Property
        Public Property Sconto() As Single
            Get
                Return _sconto
            End Get
            Set(ByVal value As Single)
                _sconto = value
            End Set
        End Property
        Public Property Note() As String
            Get
                Return _note
            End Get
            Set(ByVal value As String)
                _note = value
            End Set
        End Property
        Public Property ID() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        Public Property Ricavo() As Decimal
            Get
                Return _Ricavo
            End Get
            Set(ByVal value As Decimal)
                _Ricavo = value
            End Set
        End Property

        Public Property TipoPagamento() As String
            Get
                Return _TipoPagamento
            End Get
            Set(ByVal value As String)
                _TipoPagamento = value
            End Set
        End Property

        Public Property IsMetaArticolo() As Boolean
            Get
                Return _IsMetaArticolo
            End Get
            Set(ByVal value As Boolean)
                _IsMetaArticolo = value
            End Set
        End Property
        Public Property Colore() As Articolo.Dettagli.Colore
            Get
                Return _colore
            End Get
            Set(ByVal value As Articolo.Dettagli.Colore)
                _colore = value
            End Set
        End Property
        Public Property Taglia() As Articolo.Dettagli.Taglia
            Get
                Return _taglia
            End Get
            Set(ByVal value As Articolo.Dettagli.Taglia)
                _taglia = value
            End Set
        End Property
        Public Property IsIdentita() As Boolean
            Get
                Return _IsIdentita
            End Get
            Set(ByVal value As Boolean)
                _IsIdentita = value
            End Set
        End Property
        Public Property Bloccato() As Boolean
            Get
                Return _Bloccato
            End Get
            Set(ByVal value As Boolean)
                _Bloccato = value
            End Set
        End Property
        Public Property FidelityAssegnati() As Boolean
            Get
                Return _FidelityAssegnati
            End Get
            Set(ByVal value As Boolean)
                _FidelityAssegnati = value
            End Set
        End Property
        ''' <summary>
        ''' Setting Reso does not stamp ResoData. A returned row keeps the 1 January 1900 default
        ''' until a caller writes the date.
        ''' </summary>
        Public Property Reso() As Boolean
            Get
                Return _Reso
            End Get
            Set(ByVal value As Boolean)
                _Reso = value
            End Set
        End Property
        Public Property ResoData() As Date
            Get
                Return _ResoData
            End Get
            Set(ByVal value As Date)
                _ResoData = value
            End Set
        End Property
        Public Property Sessione() As Integer
            Get
                Return _Sessione
            End Get
            Set(ByVal value As Integer)
                _Sessione = value
            End Set
        End Property
        Public Property SessioneCounter() As Integer
            Get
                Return _SessioneCounter
            End Get
            Set(ByVal value As Integer)
                _SessioneCounter = value
            End Set
        End Property
        Public Property TipoRiga() As Enums.TipoRiga
            Get
                Return _TipoRiga
            End Get
            Set(ByVal value As Enums.TipoRiga)
                _TipoRiga = value
            End Set
        End Property
        Public Property ListinoIVATO() As Decimal
            Get
                Return _ListinoIVATO
            End Get
            Set(ByVal value As Decimal)
                _ListinoIVATO = value
            End Set
        End Property

        Public Property ProvenienteDaDocumento() As Boolean
            Get
                Return _ProvenienteDaDocumento
            End Get
            Set(ByVal value As Boolean)
                _ProvenienteDaDocumento = value
            End Set
        End Property
        Public Property ProvenienteIDFattura() As Integer
            Get
                Return _ProvenienteIDFattura
            End Get
            Set(ByVal value As Integer)
                _ProvenienteIDFattura = value
            End Set
        End Property


        Public Property UtenteAssociato() As Utente
            Get
                Return _utenteAssociato
            End Get
            Set(ByVal value As Utente)
                _utenteAssociato = value
            End Set
        End Property
        ''' <summary>
        ''' The getter returns the live Articolo. Changes made through it do not update this row's
        ''' Codice, Colore or Taglia.
        ''' </summary>
        Public Property ArticoloPresunto() As Articolo
            Get
                Return _ArticoloPresunto
            End Get
            Set(ByVal value As Articolo)
                _ArticoloPresunto = value
            End Set
        End Property

        ''' <summary>
        ''' Replacing Documento swaps the reference only. ProvenienteDaDocumento and
        ''' ProvenienteIDFattura keep their earlier values.
        ''' </summary>
        Public Property Documento() As Documento
            Get
                Return _Documento
            End Get
            Set(ByVal value As Documento)
                _Documento = value
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Light contact for counter sales. RagioneSociale and PartitaIVA are held here as text
    ''' apart from ContattoPresunto, and nothing copies them in either direction.
    ''' </summary>
    <Serializable()>
    Public Class ContattoBanco
        ''' <summary>
        ''' RagioneSociale and PartitaIVA start empty, unless the one-argument constructor supplies
        ''' the name.
        ''' </summary>
        Private _ragioneSociale As String = String.Empty
        Private _partitaIVA As String = String.Empty

        ''' <summary>
        ''' ContattoPresunto is a full new Contatto, with its own Utente and Sconti. It reads
        ''' TipoContatto "Cliente" until set.
        ''' </summary>
        Private _ContattoPresunto As New Contatto

        Public Property RagioneSociale() As String
            Get
                Return _ragioneSociale
            End Get
            Set(ByVal value As String)
                _ragioneSociale = value
            End Set
        End Property
        Public Property PartitaIVA() As String
            Get
                Return _partitaIVA
            End Get
            Set(ByVal value As String)
                _partitaIVA = value
            End Set
        End Property
        Public Property ContattoPresunto() As Contatto
            Get
                Return _ContattoPresunto
            End Get
            Set(ByVal value As Contatto)
                _ContattoPresunto = value
            End Set
        End Property

        ''' <summary>
        ''' Keeps a parameterless New available, which declaring the one-argument constructor
        ''' would otherwise remove.
        ''' </summary>
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Sets only RagioneSociale. PartitaIVA stays empty, and ContattoPresunto is a fresh
        ''' Contatto.
        ''' </summary>
        Public Sub New(RagioneSociale As String)
            ' For example, ContattoBanco("Generico") gives RagioneSociale "Generico", PartitaIVA
            ' "" and a ContattoPresunto whose RagioneSociale is still empty.
            _ragioneSociale = RagioneSociale
        End Sub
    End Class

    ''' <summary>
    ''' Customer file. Cliente is a whole Contatto, and Stato is free text with no fixed set of
    ''' values here.
    ''' </summary>
    <Serializable()>
    Public Class Scheda
        Private _numero As String = String.Empty
        ''' <summary>
        ''' Cliente is a full Contatto, with its own Utente. It is not shared with
        ''' ContattoBanco.ContattoPresunto.
        ''' </summary>
        Private _Cliente As New Contatto
        Private _DataApertura As Date = Costanti.Defaults.generic_Date
        ''' <summary>
        ''' DataChiusura is not required to follow DataApertura. Both start at
        ''' Costanti.Defaults.generic_Date, so an unset close date is not later than the open date.
        ''' </summary>
        Private _DataChiusura As Date = Costanti.Defaults.generic_Date
        Private _Stato As String = String.Empty
        Private _id As Integer = 0
        Private _utenteAssociato As New Utente
        Public Property Numero() As String
            Get
                Return _numero
            End Get
            Set(ByVal value As String)
                _numero = value
            End Set
        End Property
        Public Property Cliente() As Contatto
            Get
                Return _Cliente
            End Get
            Set(ByVal value As Contatto)
                _Cliente = value
            End Set
        End Property
        Public Property DataApertura() As Date
            Get
                Return _DataApertura
            End Get
            Set(ByVal value As Date)
                _DataApertura = value
            End Set
        End Property
        Public Property DataChiusura() As Date
            Get
                Return _DataChiusura
            End Get
            Set(ByVal value As Date)
                _DataChiusura = value
            End Set
        End Property
        Public Property Stato() As String
            Get
                Return _Stato
            End Get
            Set(ByVal value As String)
                _Stato = value
            End Set
        End Property
        Public Property ID() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        Public Property UtenteAssociato() As Utente
            Get
                Return _utenteAssociato
            End Get
            Set(ByVal value As Utente)
                _utenteAssociato = value
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Links a counter row to a file by the plain number idScheda. PrezzoReale is stored apart
    ''' from the prices in ArticoloBanco.
    ''' </summary>
    <Serializable()>
    Public Class ArticoloScheda

        ''' <summary>
        ''' A row built here costs eight Utente in all: its own plus the seven of the embedded
        ''' ArticoloBanco.
        ''' </summary>
        Private _id As Integer = 0
        Private _IDScheda As Integer = 0
        ''' <summary>
        ''' Data and Ora are two separate Date values. Neither is combined with the other, so a full
        ''' timestamp has to be assembled by the caller.
        ''' </summary>
        Private _Data As Date = Costanti.Defaults.generic_Date
        Private _ora As Date = Costanti.Defaults.generic_Date
        ''' <summary>
        ''' PrezzoReale is a true Decimal. It keeps scale such as 10.50, and no member here compares
        ''' it with ArticoloBanco.PrezzoFinaleVenditaIvato.
        ''' </summary>
        Private _PrezzoReale As Decimal = 0
        Private _utenteAssociato As New Utente
        Private _articoloBanco As New ArticoloBanco
        Public Property ID() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        ''' <summary>
        ''' Spelt idScheda, unlike Acconto.IDScheda. VB callers ignore case, but reflection or
        ''' case-sensitive callers looking it up by name need this exact spelling.
        ''' </summary>
        Public Property idScheda() As Integer
            Get
                Return _IDScheda
            End Get
            Set(ByVal value As Integer)
                _IDScheda = value
            End Set
        End Property
        Public Property Data() As Date
            Get
                Return _Data
            End Get
            Set(ByVal value As Date)
                _Data = value
            End Set
        End Property
        Public Property Ora() As Date
            Get
                Return _ora
            End Get
            Set(ByVal value As Date)
                _ora = value
            End Set
        End Property
        Public Property PrezzoReale() As Decimal
            Get
                Return _PrezzoReale
            End Get
            Set(ByVal value As Decimal)
                _PrezzoReale = value
            End Set
        End Property
        Public Property UtenteAssociato() As Utente
            Get
                Return _utenteAssociato
            End Get
            Set(ByVal value As Utente)
                _utenteAssociato = value
            End Set
        End Property
        Public Property ArticoloBanco() As ArticoloBanco
            Get
                Return _articoloBanco
            End Get
            Set(ByVal value As ArticoloBanco)
                _articoloBanco = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A deposit linked to its file only by the plain number IDScheda; no Scheda object is
    ''' held.
    ''' </summary>
    <Serializable()>
    Public Class Acconto
        Private _utenteAssociato As New Utente

        Private _id As Integer = 0
        Private _data As Date = Costanti.Defaults.generic_Date
        ''' <summary>
        ''' The amount is a Decimal with no sign check, so a negative deposit is stored as given.
        ''' </summary>
        Private _Acconto As Decimal = 0
        ''' <summary>
        ''' IDScheda is a plain number. It is not checked against any Scheda.ID.
        ''' </summary>
        Private _IDScheda As Integer = 0
        Private _note As String = String.Empty
        Public Property UtenteAssociato() As Utente
            Get
                Return _utenteAssociato
            End Get
            Set(ByVal value As Utente)
                _utenteAssociato = value
            End Set
        End Property
        Public Property ID() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        Public Property Data() As Date
            Get
                Return _data
            End Get
            Set(ByVal value As Date)
                _data = value
            End Set
        End Property
        Public Property Acconto() As Decimal
            Get
                Return _Acconto
            End Get
            Set(ByVal value As Decimal)
                _Acconto = value
            End Set
        End Property
        Public Property IDScheda() As Integer
            Get
                Return _IDScheda
            End Get
            Set(ByVal value As Integer)
                _IDScheda = value
            End Set
        End Property
        Public Property Note() As String
            Get
                Return _note
            End Get
            Set(ByVal value As String)
                _note = value
            End Set
        End Property
    End Class

#End Region

#Region "Istanza"

    ''' <summary>
    ''' Istanza records a text identity with the time it was created. Only the one-argument
    ''' constructor sets that time.
    ''' </summary>
    <Serializable()>
    Public Class Istanza
        Private _id As Integer = 0
        Private _Identita As String = String.Empty
        ''' <summary>
        ''' The default Costanti.Defaults.generic_Date marks an Istanza built with the parameterless
        ''' New, or one not yet loaded.
        ''' </summary>
        Private _dataCreazione As Date = Costanti.Defaults.generic_Date

        Public Property ID() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        Public Property Identita() As String
            Get
                Return _Identita
            End Get
            Set(ByVal value As String)
                _Identita = value
            End Set
        End Property
        Public Property DataCreazione() As Date
            Get
                Return _dataCreazione
            End Get
            Set(ByVal value As Date)
                _dataCreazione = value
            End Set
        End Property

        ''' <summary>
        ''' Keeps a parameterless New available alongside New(identita). This one leaves
        ''' DataCreazione at Costanti.Defaults.generic_Date.
        ''' </summary>
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Only this constructor stamps DataCreazione, and it uses local time from Now.
        ''' </summary>
        Public Sub New(identita As String)
            ' The identity text is stored as given. It is not trimmed or checked for being empty.
            _Identita = identita
            _dataCreazione = Now
        End Sub
    End Class

#End Region

#Region "Notifiche"

    ''' <summary>
    ''' LogServerAddress pairs a parsed IPAddress with a port. The parameterless form leaves both
    ''' unset.
    ''' </summary>
    <Serializable()>
    Public Class LogServerAddress
        ''' <summary>
        ''' The port starts at 0. No range check is made, so values above 65535, the largest TCP or
        ''' UDP port, are also accepted.
        ''' </summary>
        Private _port As Single = 0.0F
        ''' <summary>
        ''' The parameterless constructor leaves this as Nothing. Most reference members in
        ''' Strutture start as new objects instead, so check this one before use.
        ''' </summary>
        Private _IPAddress As IPAddress = Nothing

        ''' <summary>
        ''' Held as a Single. A fraction survives here and is lost only when converted to an
        ''' integer port number.
        ''' </summary>
        Public Property Port() As Single
            Get
                Return _port
            End Get
            Set(ByVal value As Single)
                _port = value
            End Set
        End Property
        Public Property IPAddress() As IPAddress
            Get
                Return _IPAddress
            End Get
            Set(ByVal value As IPAddress)
                _IPAddress = value
            End Set
        End Property
        ''' <summary>
        ''' Keeps a parameterless New available; it leaves IPAddress as Nothing and Port at 0.
        ''' </summary>
        Public Sub New()

        End Sub
        Public Sub New(IPAddress As String, Port As Single)
            ' IPAddress.Parse throws a FormatException for text that is not a valid IPv4 or IPv6
            ' address, and an ArgumentNullException for Nothing. Either one ends the constructor
            ' before Port is stored.
            _IPAddress = System.Net.IPAddress.Parse(IPAddress)
            _port = Port
        End Sub
    End Class


#End Region

#Region "Fidelity"

    ''' <summary>
    ''' Fidelity only groups the loyalty types and holds no data of its own. Its Serializable
    ''' attribute does not extend to nested classes, and none of the classes below is marked.
    ''' Binary serialization therefore rejects a Punto, Promozione, Premio or any other of them,
    ''' even though the Contatto and Utente they hold are marked.
    ''' </summary>
    <Serializable()>
    Public Class Fidelity
        ''' <summary>
        ''' One points movement for a Contatto. Punti is a signed Integer, and the setter
        ''' accepts negatives.
        ''' </summary>
        Public Class Punto
            Private _id As Integer = 0
            ''' <summary>
            ''' Strutture.Contatto is written out in full because, inside Fidelity, the bare name
            ''' Contatto means Fidelity.Contatto. Each Punto builds two Utente: this contact's and
            ''' its own.
            ''' </summary>
            Private _Contatto As New Strutture.Contatto
            ''' <summary>
            ''' Punti is signed, so a withdrawal can be stored as a negative movement. No running
            ''' balance is kept here.
            ''' </summary>
            Private _Punti As Integer = 0
            Private _data As Date = Costanti.Defaults.generic_Date
            ''' <summary>
            ''' Provenienza is free text, not an enum value. Any spelling is accepted.
            ''' </summary>
            Private _Provenienza As String = String.Empty
            Private _note As String = String.Empty
            Private _dataCreazione As Date = Costanti.Defaults.generic_Date

            Private _utenteAssociato As New Utente


            Public Property ID() As Integer
                Get
                    Return _id
                End Get
                Set(ByVal value As Integer)
                    _id = value
                End Set
            End Property
            Public Property Contatto() As Strutture.Contatto
                Get
                    Return _Contatto
                End Get
                Set(ByVal value As Strutture.Contatto)
                    _Contatto = value
                End Set
            End Property
            Public Property Punti() As Integer
                Get
                    Return _Punti
                End Get
                Set(ByVal value As Integer)
                    _Punti = value
                End Set
            End Property
            Public Property Data() As Date
                Get
                    Return _data
                End Get
                Set(ByVal value As Date)
                    _data = value
                End Set
            End Property
            Public Property Provenienza() As String
                Get
                    Return _Provenienza
                End Get
                Set(ByVal value As String)
                    _Provenienza = value
                End Set
            End Property
            Public Property Note() As String
                Get
                    Return _note
                End Get
                Set(ByVal value As String)
                    _note = value
                End Set
            End Property
            Public Property DataCreazione() As Date
                Get
                    Return _dataCreazione
                End Get
                Set(ByVal value As Date)
                    _dataCreazione = value
                End Set
            End Property

            Public Property UtenteAssociato() As Utente
                Get
                    Return _utenteAssociato
                End Get
                Set(ByVal value As Utente)
                    _utenteAssociato = value
                End Set
            End Property
        End Class
        ''' <summary>
        ''' A new promotion is Attiva, while DataInizio and DataFine are still at
        ''' Costanti.Defaults.generic_Date.
        ''' </summary>
        Public Class Promozione
            Private _id As Integer = 0
            Private _Nome As String = String.Empty
            Private _Descrizione As String = String.Empty
            ''' <summary>
            ''' DataFine is not required to follow DataInizio. Attiva is stored apart from both
            ''' dates and is not worked out from them.
            ''' </summary>
            Private _DataInizio As Date = Costanti.Defaults.generic_Date
            Private _DataFine As Date = Costanti.Defaults.generic_Date
            ''' <summary>
            ''' Attiva starts True while both dates are at the 1900 default. A check that looks only
            ''' at Attiva treats a new promotion as running.
            ''' </summary>
            Private _Attiva As Boolean = True
            Private _dataCreazione As Date = Costanti.Defaults.generic_Date
            Private _note As String = String.Empty

            Private _utenteAssociato As New Utente


            Public Property ID() As Integer
                Get
                    Return _id
                End Get
                Set(ByVal value As Integer)
                    _id = value
                End Set
            End Property
            Public Property Nome() As String
                Get
                    Return _Nome
                End Get
                Set(ByVal value As String)
                    _Nome = value
                End Set
            End Property
            Public Property Descrizione() As String
                Get
                    Return _Descrizione
                End Get
                Set(ByVal value As String)
                    _Descrizione = value
                End Set
            End Property
            Public Property DataInizio() As Date
                Get
                    Return _DataInizio
                End Get
                Set(ByVal value As Date)
                    _DataInizio = value
                End Set
            End Property
            Public Property DataFine() As Date
                Get
                    Return _DataFine
                End Get
                Set(ByVal value As Date)
                    _DataFine = value
                End Set
            End Property
            Public Property Attiva() As Boolean
                Get
                    Return _Attiva
                End Get
                Set(ByVal value As Boolean)
                    _Attiva = value
                End Set
            End Property
            Public Property DataCreazione() As Date
                Get
                    Return _dataCreazione
                End Get
                Set(ByVal value As Date)
                    _dataCreazione = value
                End Set
            End Property
            Public Property Note() As String
                Get
                    Return _note
                End Get
                Set(ByVal value As String)
                    _note = value
                End Set
            End Property

            Public Property UtenteAssociato() As Utente
                Get
                    Return _utenteAssociato
                End Get
                Set(ByVal value As Utente)
                    _utenteAssociato = value
                End Set
            End Property

        End Class
        ''' <summary>
        ''' Da, A and PuntiPerUnita are whole numbers, and the setters accept any values,
        ''' including Da above A.
        ''' </summary>
        Public Class PromozioniFormula
            Private _id As Integer = 0

            ''' <summary>
            ''' Each formula builds its own Promozione. Formulas made for the same promotion share
            ''' it only if a caller assigns the same object to each.
            ''' </summary>
            Private _Promozione As New Fidelity.Promozione

            ''' <summary>
            ''' Whether the band from Da to A includes A is not decided here. Two adjacent formulas
            ''' that share an end value are both accepted.
            ''' </summary>
            Private _Da As Integer = 0
            Private _a As Integer = 0
            Private _PuntiPerUnita As Integer = 0
            Private _dataCreazione As Date = Costanti.Defaults.generic_Date

            Public Property ID() As Integer
                Get
                    Return _id
                End Get
                Set(ByVal value As Integer)
                    _id = value
                End Set
            End Property
            Public Property Promozione() As Fidelity.Promozione
                Get
                    Return _Promozione
                End Get
                Set(ByVal value As Fidelity.Promozione)
                    _Promozione = value
                End Set
            End Property
            Public Property Da() As Integer
                Get
                    Return _Da
                End Get
                Set(ByVal value As Integer)
                    _Da = value
                End Set
            End Property
            Public Property A() As Integer
                Get
                    Return _a
                End Get
                Set(ByVal value As Integer)
                    _a = value
                End Set
            End Property
            Public Property PuntiPerUnita() As Integer
                Get
                    Return _PuntiPerUnita
                End Get
                Set(ByVal value As Integer)
                    _PuntiPerUnita = value
                End Set
            End Property
            Public Property DataCreazione() As Date
                Get
                    Return _dataCreazione
                End Get
                Set(ByVal value As Date)
                    _dataCreazione = value
                End Set
            End Property
        End Class
        ''' <summary>
        ''' Each prize builds its own Promozione on construction.
        ''' </summary>
        Public Class Premio
            Private _id As Integer = 0
            Private _Promozione As New Fidelity.Promozione
            Private _Nome As String = String.Empty
            Private _Descrizione As String = String.Empty
            ''' <summary>
            ''' PuntiRichiesti is a signed Integer. It is not compared with any Punto balance in
            ''' this class.
            ''' </summary>
            Private _PuntiRichiesti As Integer = 0
            Private _dataCreazione As Date = Costanti.Defaults.generic_Date
            Private _note As String = String.Empty
            Public Property ID() As Integer
                Get
                    Return _id
                End Get
                Set(ByVal value As Integer)
                    _id = value
                End Set
            End Property
            Public Property Promozione() As Fidelity.Promozione
                Get
                    Return _Promozione
                End Get
                Set(ByVal value As Fidelity.Promozione)
                    _Promozione = value
                End Set
            End Property
            Public Property Nome() As String
                Get
                    Return _Nome
                End Get
                Set(ByVal value As String)
                    _Nome = value
                End Set
            End Property
            Public Property Descrizione() As String
                Get
                    Return _Descrizione
                End Get
                Set(ByVal value As String)
                    _Descrizione = value
                End Set
            End Property
            Public Property PuntiRichiesti() As Integer
                Get
                    Return _PuntiRichiesti
                End Get
                Set(ByVal value As Integer)
                    _PuntiRichiesti = value
                End Set
            End Property
            Public Property DataCreazione() As Date
                Get
                    Return _dataCreazione
                End Get
                Set(ByVal value As Date)
                    _dataCreazione = value
                End Set
            End Property
            Public Property Note() As String
                Get
                    Return _note
                End Get
                Set(ByVal value As String)
                    _note = value
                End Set
            End Property
        End Class
        ''' <summary>
        ''' Building a delivered prize builds a Premio, which in turn builds a Promozione, plus
        ''' a Contatto with its Utente.
        ''' </summary>
        Public Class PremioConsegnato
            Private _id As Integer = 0
            Private _Contatto As New Strutture.Contatto
            Private _Premio As New Fidelity.Premio
            ''' <summary>
            ''' Consegna starts at Costanti.Defaults.generic_Date. An unset delivery date must be
            ''' told apart from a real one by comparing with that constant.
            ''' </summary>
            Private _Consegna As Date = Costanti.Defaults.generic_Date
            Private _note As String = String.Empty
            Private _dataCreazione As Date = Costanti.Defaults.generic_Date
            Public Property ID() As Integer
                Get
                    Return _id
                End Get
                Set(ByVal value As Integer)
                    _id = value
                End Set
            End Property
            Public Property Contatto() As Strutture.Contatto
                Get
                    Return _Contatto
                End Get
                Set(ByVal value As Strutture.Contatto)
                    _Contatto = value
                End Set
            End Property
            Public Property Premio() As Fidelity.Premio
                Get
                    Return _Premio
                End Get
                Set(ByVal value As Fidelity.Premio)
                    _Premio = value
                End Set
            End Property
            Public Property Consegna() As Date
                Get
                    Return _Consegna
                End Get
                Set(ByVal value As Date)
                    _Consegna = value
                End Set
            End Property
            Public Property Note() As String
                Get
                    Return _note
                End Get
                Set(ByVal value As String)
                    _note = value
                End Set
            End Property
            Public Property DataCreazione() As Date
                Get
                    Return _dataCreazione
                End Get
                Set(ByVal value As Date)
                    _dataCreazione = value
                End Set
            End Property
        End Class
        ''' <summary>
        ''' ExtraPunto adds points for one target under a promotion. Building one builds seven
        ''' Utente: one in the Promozione, two in the Articolo, three in the Identita and one in the
        ''' Servizio.
        ''' </summary>
        Public Class ExtraPunto
            Private _id As Integer = 0
            Private _Promozione As New Fidelity.Promozione
            ''' <summary>
            ''' As in MetaArticoloSelezionato, all three targets start as new empty objects. A
            ''' Nothing check cannot tell which one the extra points apply to.
            ''' </summary>
            Private _ArticoloMagazzino As New Articolo
            Private _IdentitaVariante As New Identita
            Private _Servizio As New Servizio
            ''' <summary>
            ''' The extra points are a signed Integer. They are not added to any
            ''' Fidelity.Contatto.Punti total here.
            ''' </summary>
            Private _Punti As Integer = 0
            Private _dataCreazione As Date = Costanti.Defaults.generic_Date

            Public Property ID() As Integer
                Get
                    Return _id
                End Get
                Set(ByVal value As Integer)
                    _id = value
                End Set
            End Property
            Public Property Promozione() As Fidelity.Promozione
                Get
                    Return _Promozione
                End Get
                Set(ByVal value As Fidelity.Promozione)
                    _Promozione = value
                End Set
            End Property
            Public Property ArticoloMagazzino() As Articolo
                Get
                    Return _ArticoloMagazzino
                End Get
                Set(ByVal value As Articolo)
                    _ArticoloMagazzino = value
                End Set
            End Property
            Public Property IdentitaVariante() As Strutture.Identita
                Get
                    Return _IdentitaVariante
                End Get
                Set(ByVal value As Identita)
                    _IdentitaVariante = value
                End Set
            End Property
            Public Property Servizio() As Strutture.Servizio
                Get
                    Return _Servizio
                End Get
                Set(ByVal value As Strutture.Servizio)
                    _Servizio = value
                End Set
            End Property
            Public Property Punti() As Integer
                Get
                    Return _Punti
                End Get
                Set(ByVal value As Integer)
                    _Punti = value
                End Set
            End Property
            Public Property DataCreazione() As Date
                Get
                    Return _dataCreazione
                End Get
                Set(ByVal value As Date)
                    _dataCreazione = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Inside Fidelity this class hides Strutture.Contatto, so an unqualified Contatto
        ''' anywhere in Fidelity means this type. That is why the sibling classes write
        ''' Strutture.Contatto; dropping that qualifier would change the type of their members.
        ''' </summary>
        Public Class Contatto
            ''' <summary>
            ''' This wraps a Strutture.Contatto together with a points total. The points are not
            ''' computed from Punto movements in this class.
            ''' </summary>
            Private _Contatto As New Strutture.Contatto
            Private _Punti As Integer = 0
            Public Property Contatto() As Strutture.Contatto
                Get
                    Return _Contatto
                End Get
                Set(ByVal value As Strutture.Contatto)
                    _Contatto = value
                End Set
            End Property
            Public Property Punti() As Integer
                Get
                    Return _Punti
                End Get
                Set(ByVal value As Integer)
                    _Punti = value
                End Set
            End Property
            ''' <summary>
            ''' There is no other constructor, so this empty New behaves like the one the compiler
            ''' would supply.
            ''' </summary>
            Public Sub New()

            End Sub

        End Class
    End Class


#End Region


End Class
