' Defines the XML-serializable shapes that a System.Web.Services SOAP client reads and writes: a
' contact record, an article record with a colour detail, and two enumerations. Each class holds
' only private backing fields behind pass-through properties. XmlSerializer creates instances with
' the implicit parameterless constructor, fills them by calling the setters while reading XML, and
' calls the getters when writing XML. StruttureArticolo nests a StruttureArticoloDettagliColore
' and a whole StruttureContatto, so one article document carries its colour and a full contact
' inline. No property validates, converts or derives anything, and the XmlType attributes fix the
' wire type names and namespace. EnumsSecurityAction and EnumsSecurityObject are serialized as
' their member names, so the exact spelling and case of each member, such as mastering, vendita or
' Form_Magazzino, is the wire value, while member order only sets the underlying numbers.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DORSAZA_WCF
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Strutture.Contatto", [Namespace]:="http://schemas.datacontract.org/2004/07/DALVOTEC.DORSAZA.SDK.Net.Objects")>  _
    Partial Public Class StruttureContatto
        
        ''' <summary>
        ''' StruttureContatto has no state beyond these backing fields. String and object fields
        ''' start as Nothing, _id starts at 0 and _data_creazione starts at the Date default. An
        ''' element missing from incoming XML leaves that starting value in place, because the
        ''' serializer only calls setters for elements it finds.
        ''' </summary>
        Private _CAPField As String
        
        Private _EmailField As String
        
        Private _agenteField As String
        
        Private _cittaField As String
        
        Private _codiceFiscaleField As String
        
        Private _codiceJollyField As String
        
        Private _commentiField As String
        
        ''' <summary>
        ''' A Date is a value type and can never be Nothing. For that reason its property carries no
        ''' IsNullable setting and is always written out, and reading code cannot tell an absent
        ''' creation date from the Date default.
        ''' </summary>
        Private _data_creazioneField As Date
        
        Private _faxField As String
        
        ''' <summary>
        ''' An Integer id that defaults to 0. If the element is missing, _id stays 0, and this class
        ''' alone cannot separate that from a real id of 0.
        ''' </summary>
        Private _idField As Integer
        
        Private _indirizzoField As String
        
        Private _indirizzoCompletoField As String
        
        Private _indirizzoWEBField As String
        
        Private _modalitaPagamentoField As String
        
        Private _nazioneField As String
        
        Private _partitaIVAField As String
        
        Private _provinciaField As String
        
        Private _ragioneSocialeField As String
        
        ''' <summary>
        ''' Holds the StruttureContattoSconti reference exactly as assigned, with no copy. Changes
        ''' made through the object returned by _sconto are seen by every holder of this same
        ''' contact instance.
        ''' </summary>
        Private _scontoField As StruttureContattoSconti
        
        Private _sedeLegaleField As String
        
        Private _telefonoField As String
        
        Private _tipoContattoField As String
        
        ''' <summary>
        ''' A nested StruttureUtente reference, stored as given. It is serialized inline as a child
        ''' element of the contact, so its own fields travel inside this contact's XML.
        ''' </summary>
        Private _utenteAssociatoField As StruttureUtente
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _CAP() As String
            Get
                ' Every string property here marked IsNullable:=true works the same way. When the
                ' value is Nothing, the serializer writes an empty element flagged xsi:nil rather
                ' than leaving it out. On reading, a nil element sets the property back to
                ' Nothing, while an element with no text gives an empty string.
                Return Me._CAPField
            End Get
            Set
                ' The value is stored as given, with no trimming or format check. Any length or
                ' pattern rule for _CAP has to be kept by the calling code.
                Me._CAPField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _Email() As String
            Get
                ' The element name is the property name exactly as written, including the leading
                ' underscore and the capital letter. Renaming _Email or any other property
                ' therefore changes the XML the serializer writes and expects.
                Return Me._EmailField
            End Get
            Set
                Me._EmailField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _agente() As String
            Get
                Return Me._agenteField
            End Get
            Set
                Me._agenteField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _citta() As String
            Get
                Return Me._cittaField
            End Get
            Set
                Me._cittaField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _codiceFiscale() As String
            Get
                Return Me._codiceFiscaleField
            End Get
            Set
                Me._codiceFiscaleField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _codiceJolly() As String
            Get
                Return Me._codiceJollyField
            End Get
            Set
                Me._codiceJollyField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _commenti() As String
            Get
                Return Me._commentiField
            End Get
            Set
                Me._commentiField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _data_creazione() As Date
            Get
                ' There is no XmlElement attribute, so default settings apply: the element is
                ' named _data_creazione and is written as xs:dateTime. Whether a time-zone offset
                ' appears follows the Kind of the stored Date.
                Return Me._data_creazioneField
            End Get
            Set
                Me._data_creazioneField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _fax() As String
            Get
                Return Me._faxField
            End Get
            Set
                Me._faxField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _id() As Integer
            Get
                ' Nothing in this class assigns ids. A new instance reports 0 until the caller or
                ' the deserializer sets a value.
                Return Me._idField
            End Get
            Set
                Me._idField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _indirizzo() As String
            Get
                Return Me._indirizzoField
            End Get
            Set
                Me._indirizzoField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _indirizzoCompleto() As String
            Get
                ' _indirizzoCompleto is its own stored string and is not built from _indirizzo,
                ' _citta, _CAP, _provincia or _nazione. Setting those parts leaves it unchanged,
                ' so code that edits the parts must also update this value if it relies on it.
                Return Me._indirizzoCompletoField
            End Get
            Set
                Me._indirizzoCompletoField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _indirizzoWEB() As String
            Get
                Return Me._indirizzoWEBField
            End Get
            Set
                Me._indirizzoWEBField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _modalitaPagamento() As String
            Get
                Return Me._modalitaPagamentoField
            End Get
            Set
                Me._modalitaPagamentoField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _nazione() As String
            Get
                Return Me._nazioneField
            End Get
            Set
                Me._nazioneField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _partitaIVA() As String
            Get
                Return Me._partitaIVAField
            End Get
            Set
                Me._partitaIVAField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _provincia() As String
            Get
                Return Me._provinciaField
            End Get
            Set
                Me._provinciaField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _ragioneSociale() As String
            Get
                Return Me._ragioneSocialeField
            End Get
            Set
                Me._ragioneSocialeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _sconto() As StruttureContattoSconti
            Get
                ' Returns the stored reference itself. When it is Nothing, the IsNullable
                ' attribute makes the serializer write a nil _sconto element instead of a nested
                ' object.
                Return Me._scontoField
            End Get
            Set
                Me._scontoField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _sedeLegale() As String
            Get
                Return Me._sedeLegaleField
            End Get
            Set
                Me._sedeLegaleField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _telefono() As String
            Get
                Return Me._telefonoField
            End Get
            Set
                Me._telefonoField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _tipoContatto() As String
            Get
                Return Me._tipoContattoField
            End Get
            Set
                Me._tipoContattoField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _utenteAssociato() As StruttureUtente
            Get
                ' Returns the same StruttureUtente instance that was assigned or deserialized, not
                ' a copy. If one user object is assigned to two contacts, serializing each contact
                ' writes that user out in full twice.
                Return Me._utenteAssociatoField
            End Get
            Set
                Me._utenteAssociatoField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute(TypeName:="Strutture.Articolo.Dettagli.Colore", [Namespace]:="http://schemas.datacontract.org/2004/07/DALVOTEC.DORSAZA.SDK.Net.Objects"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class StruttureArticoloDettagliColore
        
        ''' <summary>
        ''' StruttureArticoloDettagliColore pairs a text _colore with an Integer _olecolor. The two
        ''' are stored independently, and nothing here keeps one consistent with the other.
        ''' </summary>
        Private _coloreField As String
        
        ''' <summary>
        ''' An Integer that defaults to 0. Being a value type, it is always serialized, even when
        ''' _colore is Nothing. For example, an object with only _colore set still writes _olecolor
        ''' as 0.
        ''' </summary>
        Private _olecolorField As Integer
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _colore() As String
            Get
                Return Me._coloreField
            End Get
            Set
                Me._coloreField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _olecolor() As Integer
            Get
                ' With no attribute on this property, the element is named _olecolor and is
                ' written as xs:int. An incoming value outside the Integer range fails
                ' deserialization.
                Return Me._olecolorField
            End Get
            Set
                Me._olecolorField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute(TypeName:="Strutture.Articolo", [Namespace]:="http://schemas.datacontract.org/2004/07/DALVOTEC.DORSAZA.SDK.Net.Objects"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class StruttureArticolo
        
        ''' <summary>
        ''' StruttureArticolo keeps codes, descriptions, prices, quantities and dates as independent
        ''' fields, and none is computed from another. For example, _pubblicoIVA is not derived from
        ''' _pubblicoNOIVA and _iva, so each one must be set explicitly before sending.
        ''' </summary>
        Private _categoriaMerceologicaField As String
        
        Private _codiceField As String
        
        Private _codiceOriginaleField As String
        
        Private _codiceOriginaleTipoCodiceBarreField As String
        
        ''' <summary>
        ''' A nested colour object. When it is Nothing, a nil _colore element is written, and the
        ''' two colour values are simply absent from the article.
        ''' </summary>
        Private _coloreField As StruttureArticoloDettagliColore
        
        ''' <summary>
        ''' This value is a Double, while the list and public prices are Decimal. Combining them
        ''' needs an explicit conversion, and a Double cannot hold every decimal fraction exactly,
        ''' so mixed arithmetic can differ slightly from pure Decimal results.
        ''' </summary>
        Private _costoConfezioneField As Double
        
        ''' <summary>
        ''' Value-type Date fields such as this one and _dataScadenza are always serialized. An
        ''' article that never had one set sends the Date default instead of leaving the element
        ''' out.
        ''' </summary>
        Private _dataField As Date
        
        Private _dataScadenzaField As Date
        
        Private _depositoField As String
        
        Private _descrizioneField As String
        
        Private _descrizioneSecondariaField As String
        
        Private _ean13Field As String
        
        ''' <summary>
        ''' Holds a whole StruttureContatto, so serializing an article writes the full contact
        ''' inline under _fornitore, including that contact's own nested objects. If the same
        ''' contact is shared by several articles, it is written once per article rather than
        ''' referenced.
        ''' </summary>
        Private _fornitoreField As StruttureContatto
        
        Private _fotoField As String
        
        Private _genereField As String
        
        ''' <summary>
        ''' A plain Integer stored next to the date fields. No code here computes it or
        ''' _preavvisoDataScadenza from _dataScadenza, so both keep whatever the service or the
        ''' caller last set.
        ''' </summary>
        Private _ggMancantiField As Integer
        
        Private _idField As Integer
        
        ''' <summary>
        ''' A Single, serialized as xs:float, unlike the Decimal price fields. Multiplying it with a
        ''' Decimal price requires converting one side first.
        ''' </summary>
        Private _ivaField As Single
        
        Private _listinoIVAField As Decimal
        
        Private _listinoNOIVAField As Decimal
        
        Private _marcaProduttriceField As String
        
        Private _noteField As String
        
        Private _preavvisoDataScadenzaField As Integer
        
        ''' <summary>
        ''' There are five numbered pairs of Decimal fields, _pubblicoIVA/_pubblicoNOIVA through
        ''' _pubblicoIVA5/_pubblicoNOIVA5, and each is serialized as its own xs:decimal element. The
        ''' first pair has no digit suffix, so code that picks a pair by index must map index 1 to
        ''' the bare names and 2 to 5 to the suffixed ones.
        ''' </summary>
        Private _pubblicoIVAField As Decimal
        
        Private _pubblicoIVA2Field As Decimal
        
        Private _pubblicoIVA3Field As Decimal
        
        Private _pubblicoIVA4Field As Decimal
        
        Private _pubblicoIVA5Field As Decimal
        
        Private _pubblicoNOIVAField As Decimal
        
        Private _pubblicoNOIVA2Field As Decimal
        
        Private _pubblicoNOIVA3Field As Decimal
        
        Private _pubblicoNOIVA4Field As Decimal
        
        Private _pubblicoNOIVA5Field As Decimal
        
        ''' <summary>
        ''' _quantita, _quantitaConfezione, _quantitaMinima and the _quantitaFissa flag are stored
        ''' separately. No relation between them is checked here, and any Integer, negatives
        ''' included, is accepted as given.
        ''' </summary>
        Private _quantitaField As Integer
        
        Private _quantitaConfezioneField As Integer
        
        Private _quantitaFissaField As Boolean
        
        Private _quantitaMinimaField As Integer
        
        ''' <summary>
        ''' A typed array of StruttureArticoloDettagliScontoQuantita. The setter keeps the caller's
        ''' array instance, so later changes to its elements show through this article.
        ''' </summary>
        Private _scontiQuantitaField() As StruttureArticoloDettagliScontoQuantita
        
        ''' <summary>
        ''' An Object array, so the serializer writes each item with its runtime type. Every item
        ''' must be a type the XmlSerializer built for this class already knows; any other type
        ''' makes serialization throw InvalidOperationException.
        ''' </summary>
        Private _scontiQuantita_CollectionField() As Object
        
        Private _tagliaField As StruttureArticoloDettagliTaglia
        
        ''' <summary>
        ''' This Date is not touched by any setter in the class. Changing prices or quantities does
        ''' not refresh it, so callers that depend on it must set it themselves.
        ''' </summary>
        Private _ultimaVariazioneField As Date
        
        ''' <summary>
        ''' Kept apart from _listinoNOIVA. Assigning a new _listinoNOIVA does not copy the earlier
        ''' value here, so both must be maintained by the caller.
        ''' </summary>
        Private _ultimoListinoNOIVAField As Decimal
        
        Private _unitaDiMisuraField As String
        
        Private _unitaDiMisuraConfezioneField As String
        
        Private _verificatoField As String
        
        ''' <summary>
        ''' A Boolean that defaults to False. An incoming document with no _visibile element
        ''' therefore produces an article that reports False.
        ''' </summary>
        Private _visibileField As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _categoriaMerceologica() As String
            Get
                ' The same nil rule as in the contact class applies to each IsNullable string in
                ' this class. Nothing is written as a nil element, and an empty element reads back
                ' as an empty string.
                Return Me._categoriaMerceologicaField
            End Get
            Set
                Me._categoriaMerceologicaField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _codice() As String
            Get
                Return Me._codiceField
            End Get
            Set
                Me._codiceField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _codiceOriginale() As String
            Get
                Return Me._codiceOriginaleField
            End Get
            Set
                Me._codiceOriginaleField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _codiceOriginaleTipoCodiceBarre() As String
            Get
                Return Me._codiceOriginaleTipoCodiceBarreField
            End Get
            Set
                Me._codiceOriginaleTipoCodiceBarreField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _colore() As StruttureArticoloDettagliColore
            Get
                ' Returns the stored colour object without copying it. Editing _colore or
                ' _olecolor on the result changes this article directly.
                Return Me._coloreField
            End Get
            Set
                Me._coloreField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _costoConfezione() As Double
            Get
                ' No attribute is set here, so the value goes out as xs:double under the element
                ' name _costoConfezione.
                Return Me._costoConfezioneField
            End Get
            Set
                Me._costoConfezioneField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _data() As Date
            Get
                Return Me._dataField
            End Get
            Set
                Me._dataField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _dataScadenza() As Date
            Get
                Return Me._dataScadenzaField
            End Get
            Set
                Me._dataScadenzaField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _deposito() As String
            Get
                Return Me._depositoField
            End Get
            Set
                Me._depositoField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _descrizione() As String
            Get
                Return Me._descrizioneField
            End Get
            Set
                Me._descrizioneField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _descrizioneSecondaria() As String
            Get
                Return Me._descrizioneSecondariaField
            End Get
            Set
                Me._descrizioneSecondariaField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _ean13() As String
            Get
                ' No length or digit check is made. Any string, including Nothing or text of the
                ' wrong length, is stored and sent unchanged.
                Return Me._ean13Field
            End Get
            Set
                Me._ean13Field = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _fornitore() As StruttureContatto
            Get
                ' Returns the shared contact reference. Editing it alters every article that holds
                ' the same StruttureContatto instance.
                Return Me._fornitoreField
            End Get
            Set
                Me._fornitoreField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _foto() As String
            Get
                Return Me._fotoField
            End Get
            Set
                Me._fotoField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _genere() As String
            Get
                Return Me._genereField
            End Get
            Set
                Me._genereField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _ggMancanti() As Integer
            Get
                Return Me._ggMancantiField
            End Get
            Set
                Me._ggMancantiField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _id() As Integer
            Get
                Return Me._idField
            End Get
            Set
                Me._idField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _iva() As Single
            Get
                ' Serialized as xs:float. A value read back may not equal a Decimal built from the
                ' same text, because Single rounds to binary precision.
                Return Me._ivaField
            End Get
            Set
                Me._ivaField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _listinoIVA() As Decimal
            Get
                Return Me._listinoIVAField
            End Get
            Set
                Me._listinoIVAField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _listinoNOIVA() As Decimal
            Get
                Return Me._listinoNOIVAField
            End Get
            Set
                Me._listinoNOIVAField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _marcaProduttrice() As String
            Get
                Return Me._marcaProduttriceField
            End Get
            Set
                Me._marcaProduttriceField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _note() As String
            Get
                Return Me._noteField
            End Get
            Set
                Me._noteField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _preavvisoDataScadenza() As Integer
            Get
                Return Me._preavvisoDataScadenzaField
            End Get
            Set
                Me._preavvisoDataScadenzaField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _pubblicoIVA() As Decimal
            Get
                ' The first public-price pair has no digit suffix; _pubblicoIVA2 to _pubblicoIVA5
                ' follow with the same Decimal type and the same pass-through behaviour.
                Return Me._pubblicoIVAField
            End Get
            Set
                Me._pubblicoIVAField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _pubblicoIVA2() As Decimal
            Get
                Return Me._pubblicoIVA2Field
            End Get
            Set
                Me._pubblicoIVA2Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _pubblicoIVA3() As Decimal
            Get
                Return Me._pubblicoIVA3Field
            End Get
            Set
                Me._pubblicoIVA3Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _pubblicoIVA4() As Decimal
            Get
                Return Me._pubblicoIVA4Field
            End Get
            Set
                Me._pubblicoIVA4Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _pubblicoIVA5() As Decimal
            Get
                Return Me._pubblicoIVA5Field
            End Get
            Set
                Me._pubblicoIVA5Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _pubblicoNOIVA() As Decimal
            Get
                Return Me._pubblicoNOIVAField
            End Get
            Set
                Me._pubblicoNOIVAField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _pubblicoNOIVA2() As Decimal
            Get
                Return Me._pubblicoNOIVA2Field
            End Get
            Set
                Me._pubblicoNOIVA2Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _pubblicoNOIVA3() As Decimal
            Get
                Return Me._pubblicoNOIVA3Field
            End Get
            Set
                Me._pubblicoNOIVA3Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _pubblicoNOIVA4() As Decimal
            Get
                Return Me._pubblicoNOIVA4Field
            End Get
            Set
                Me._pubblicoNOIVA4Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _pubblicoNOIVA5() As Decimal
            Get
                Return Me._pubblicoNOIVA5Field
            End Get
            Set
                Me._pubblicoNOIVA5Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _quantita() As Integer
            Get
                Return Me._quantitaField
            End Get
            Set
                Me._quantitaField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _quantitaConfezione() As Integer
            Get
                Return Me._quantitaConfezioneField
            End Get
            Set
                Me._quantitaConfezioneField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _quantitaFissa() As Boolean
            Get
                Return Me._quantitaFissaField
            End Get
            Set
                Me._quantitaFissaField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _quantitaMinima() As Integer
            Get
                Return Me._quantitaMinimaField
            End Get
            Set
                Me._quantitaMinimaField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true)>  _
        Public Property _scontiQuantita() As StruttureArticoloDettagliScontoQuantita()
            Get
                ' XmlArray with IsNullable maps this property to one wrapper element named
                ' _scontiQuantita, with one child per item. Nothing is written as a nil wrapper
                ' and an empty array as an empty wrapper, so the two cases stay distinct when the
                ' XML is read back.
                Return Me._scontiQuantitaField
            End Get
            Set
                Me._scontiQuantitaField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true),  _
         System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/2003/10/Serialization/Arrays")>  _
        Public Property _scontiQuantita_Collection() As Object()
            Get
                ' XmlArrayItem places each item element in the array namespace named in the
                ' attribute rather than the data-contract namespace used by the rest of this
                ' class. Changing that namespace breaks matching with documents that use it.
                Return Me._scontiQuantita_CollectionField
            End Get
            Set
                Me._scontiQuantita_CollectionField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _taglia() As StruttureArticoloDettagliTaglia
            Get
                ' A nested StruttureArticoloDettagliTaglia reference, stored as given. It is
                ' written as a nil element when Nothing.
                Return Me._tagliaField
            End Get
            Set
                Me._tagliaField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _ultimaVariazione() As Date
            Get
                ' Returns only what was last assigned. No other property updates this timestamp.
                Return Me._ultimaVariazioneField
            End Get
            Set
                Me._ultimaVariazioneField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _ultimoListinoNOIVA() As Decimal
            Get
                Return Me._ultimoListinoNOIVAField
            End Get
            Set
                Me._ultimoListinoNOIVAField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _unitaDiMisura() As String
            Get
                Return Me._unitaDiMisuraField
            End Get
            Set
                Me._unitaDiMisuraField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _unitaDiMisuraConfezione() As String
            Get
                Return Me._unitaDiMisuraConfezioneField
            End Get
            Set
                Me._unitaDiMisuraConfezioneField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property _verificato() As String
            Get
                Return Me._verificatoField
            End Get
            Set
                Me._verificatoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property _visibile() As Boolean
            Get
                ' Because this is a value type, it is always serialized. A new article sends False
                ' unless _visibile is set to True.
                Return Me._visibileField
            End Get
            Set
                Me._visibileField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute(TypeName:="Enums.SecurityAction", [Namespace]:="http://schemas.datacontract.org/2004/07/DALVOTEC.DORSAZA.SDK.Net.Objects")>  _
    Public Enum EnumsSecurityAction
        
        '''<remarks/>
        mastering
        
        '''<remarks/>
        Accesso
        
        '''<remarks/>
        vendita
        
        '''<remarks/>
        Creazione
        
        '''<remarks/>
        Modifica
        
        '''<remarks/>
        Cancellazione
        
        '''<remarks/>
        reso
    End Enum
    
    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute(TypeName:="Enums.SecurityObject", [Namespace]:="http://schemas.datacontract.org/2004/07/DALVOTEC.DORSAZA.SDK.Net.Objects")>  _
    Public Enum EnumsSecurityObject
        
        '''<remarks/>
        master
        
        '''<remarks/>
        Form_Magazzino
        
        '''<remarks/>
        Form_Documenti
        
        '''<remarks/>
        Form_Anagrafica
        
        '''<remarks/>
        Form_Equivalenti
        
        '''<remarks/>
        Form_Fidelity
        
        '''<remarks/>
        Form_Garanzie
        
        '''<remarks/>
        Form_Schede
        
        '''<remarks/>
        Form_Servizi
        
        '''<remarks/>
        Form_Stampa
        
        '''<remarks/>
        Form_SubMagazzino
        
        '''<remarks/>
        Form_Valorizzazione
        
        '''<remarks/>
        Form_Sicurezza
        
        '''<remarks/>
        Form_Banco
        
        '''<remarks/>
        Form_PannelloDiControllo
        
        '''<remarks/>
        Form_Noleggio
        
        '''<remarks/>
        Form_Prenotazioni
    End Enum
    
End Namespace
