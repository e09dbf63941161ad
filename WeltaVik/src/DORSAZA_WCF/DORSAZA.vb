' Client-side SOAP proxy for a remote HTTP service, plus the data classes its messages carry. Each
' operation has three entry points: a blocking method that sends the call through Invoke and casts
' element 0 of the returned array, and a Begin/End pair that does the same through BeginInvoke and
' EndInvoke. Parameters travel in an Object array whose order must match the declared parameters.
' The operation name string must match the proxy method that carries the SOAP attributes. The data
' classes are plain fields behind properties, and XmlSerializer maps each class to the schema type
' named in its XmlType attribute.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DORSAZA_WCF
''' <summary>
''' The binding attribute names the service binding and its XML namespace. XmlInclude registers
''' Object arrays with the serializer so that members typed Object(), such as _azioni_Collection in
''' the user structure, can be written and read.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="BasicHttpBinding_IALCA", [Namespace]:="http://tempuri.org/"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Object()))>  _
Public Class DORSAZA
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' All transport settings come from SoapHttpClientProtocol; only the endpoint address is set
    ''' here, and callers may replace Url afterwards, as the shared accessor in Variabili does.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.Url = "http://service.example:84/DORSAZA.svc"
    End Sub
    
    ''' <summary>
    ''' The SOAP action string routes the request on the server. With Wrapped style the request body
    ''' is one element named after the operation in the request namespace, with each parameter as a
    ''' child element, and the reply is unwrapped the same way.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IALCA/Ping", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function Ping() As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> [Boolean]
        ' A zero-length array tells Invoke that the operation takes no parameters. The name string
        ' must equal this method's name, because Invoke looks up the SOAP attributes on the method
        ' of that name.
        Dim results() As Object = Me.Invoke("Ping", New Object(-1) {})
        ' Element 0 of the result array is the return value. In this namespace [Boolean] is the
        ' wrapper class declared below, not System.Boolean, so the caller gets an object with
        ' Value and ValueSpecified. A nil reply element comes back as Nothing, because CType of
        ' Nothing to a class yields Nothing.
        Return CType(results(0),[Boolean])
    End Function
    
    ''' <summary>
    ''' Starts the same call without blocking. The returned IAsyncResult must later be passed to
    ''' EndPing, and the callback, if one is given, runs when the reply arrives.
    ''' </summary>
    Public Function BeginPing(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("Ping", New Object(-1) {}, callback, asyncState)
    End Function
    
    Public Function EndPing(ByVal asyncResult As System.IAsyncResult) As [Boolean]
        ' EndInvoke waits for the call started by BeginPing to finish and rethrows any SOAP fault
        ' or transport error raised during it; element 0 is then cast as in Ping.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),[Boolean])
    End Function
    
    ''' <summary>
    ''' codice may be sent as an explicit nil element. id is a value type, so whether it is sent at
    ''' all depends on idSpecified, which XmlIgnore keeps out of the XML itself.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IALCA/get_Articolo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function get_Articolo(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal codice As String, ByVal id As Integer, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal idSpecified As Boolean) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> StruttureArticolo
        ' The array order codice, id, idSpecified must match the parameter order. With id 0 and
        ' idSpecified False no id element is sent at all, while the same call with idSpecified
        ' True sends an id of 0.
        Dim results() As Object = Me.Invoke("get_Articolo", New Object() {codice, id, idSpecified})
        Return CType(results(0),StruttureArticolo)
    End Function
    
    ''' <summary>
    ''' Takes the same three values in the same order, followed by the callback and a caller state
    ''' object that comes back through the IAsyncResult.
    ''' </summary>
    Public Function Beginget_Articolo(ByVal codice As String, ByVal id As Integer, ByVal idSpecified As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("get_Articolo", New Object() {codice, id, idSpecified}, callback, asyncState)
    End Function
    
    Public Function Endget_Articolo(ByVal asyncResult As System.IAsyncResult) As StruttureArticolo
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),StruttureArticolo)
    End Function
    
    ''' <summary>
    ''' Only an id is sent, under the same idSpecified rule as get_Articolo. The answer arrives in
    ''' the [Boolean] wrapper, so a Nothing result is distinct from a wrapper whose Value is False.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IALCA/exists_Articolo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function exists_Articolo(ByVal id As Integer, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal idSpecified As Boolean) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> [Boolean]
        Dim results() As Object = Me.Invoke("exists_Articolo", New Object() {id, idSpecified})
        Return CType(results(0),[Boolean])
    End Function
    
    Public Function Beginexists_Articolo(ByVal id As Integer, ByVal idSpecified As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The id and idSpecified pair is passed in the same order as in the blocking form, so the
        ' id element is left out here too when idSpecified is False.
        Return Me.BeginInvoke("exists_Articolo", New Object() {id, idSpecified}, callback, asyncState)
    End Function
    
    Public Function Endexists_Articolo(ByVal asyncResult As System.IAsyncResult) As [Boolean]
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),[Boolean])
    End Function
    
    ''' <summary>
    ''' Sends one article structure. Passing Nothing serializes an explicit nil element, because
    ''' IsNullable is true on the parameter.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IALCA/set_Articolo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function set_Articolo(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal ArticoloDaSalvare As StruttureArticolo) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> [Boolean]
        Dim results() As Object = Me.Invoke("set_Articolo", New Object() {ArticoloDaSalvare})
        Return CType(results(0),[Boolean])
    End Function
    
    Public Function Beginset_Articolo(ByVal ArticoloDaSalvare As StruttureArticolo, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("set_Articolo", New Object() {ArticoloDaSalvare}, callback, asyncState)
    End Function
    
    Public Function Endset_Articolo(ByVal asyncResult As System.IAsyncResult) As [Boolean]
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),[Boolean])
    End Function
    
    ''' <summary>
    ''' The reply is an array of strings whose item elements use the serialization arrays namespace.
    ''' A nil array element deserializes to Nothing, which callers must tell apart from an empty
    ''' array.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IALCA/get_Codici", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function get_Codici() As <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true), System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/2003/10/Serialization/Arrays")> String()
        Dim results() As Object = Me.Invoke("get_Codici", New Object(-1) {})
        Return CType(results(0),String())
    End Function
    
    Public Function Beginget_Codici(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("get_Codici", New Object(-1) {}, callback, asyncState)
    End Function
    
    Public Function Endget_Codici(ByVal asyncResult As System.IAsyncResult) As String()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' The cast holds because the serializer builds a String() for this return type. A present
        ' but empty list element gives a zero-length array.
        Return CType(results(0),String())
    End Function
End Class

''' <summary>
''' Wraps a single Boolean in the service's data-contract namespace. The bracketed name makes this
''' class, not System.Boolean, the type that [Boolean] means in this namespace, while the
''' unbracketed keyword inside the class still means the built-in type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/")>  _
Public Class [Boolean]
    
    ''' <summary>
    ''' Holds the transported value. It stays False when a reply omits the element.
    ''' </summary>
    Private valueField As Boolean
    
    ''' <summary>
    ''' Backing flag for ValueSpecified, which records whether Value was present.
    ''' </summary>
    Private valueFieldSpecified As Boolean
    
    Public Property Value() As Boolean
        Get
            Return Me.valueField
        End Get
        Set
            Me.valueField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore keeps this flag out of the XML. It follows the XmlSerializer rule that pairs a
    ''' member named xSpecified with member x: the serializer sets it True when it reads the Value
    ''' element, and it writes Value only while the flag is True.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ValueSpecified() As Boolean
        Get
            Return Me.valueFieldSpecified
        End Get
        Set
            Me.valueFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Size entry of an article's details. Both strings may travel as explicit nil elements, and the
''' dotted TypeName ties the class to the schema type of that name in the objects namespace.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Strutture.Articolo.Dettagli.Taglia", [Namespace]:="http://schemas.datacontract.org/2004/07/DALVOTEC.DORSAZA.SDK.Net.Objects")>  _
Public Class StruttureArticoloDettagliTaglia
    
    Private _descrizioneField As String
    
    Private _tagliaField As String
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public Property _descrizione() As String
        Get
            Return Me._descrizioneField
        End Get
        Set
            Me._descrizioneField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public Property _taglia() As String
        Get
            Return Me._tagliaField
        End Get
        Set
            Me._tagliaField = value
        End Set
    End Property
End Class

''' <summary>
''' Quantity-discount entry of an article's details. Every member is a value type with no Specified
''' companion, so all eight are always written, and any element missing from a reply keeps its
''' default of False or 0.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Strutture.Articolo.Dettagli.ScontoQuantita", [Namespace]:="http://schemas.datacontract.org/2004/07/DALVOTEC.DORSAZA.SDK.Net.Objects")>  _
Public Class StruttureArticoloDettagliScontoQuantita
    
    Private _applicaPercentualeField As Boolean
    
    Private _applicaPubblicoField As Boolean
    
    Private _idField As Integer
    
    Private _idCodiceField As Integer
    
    ''' <summary>
    ''' Decimal holds base-10 amounts exactly, unlike the Single values in the contact discount
    ''' structure.
    ''' </summary>
    Private _pubblicoNoIVAField As Decimal
    
    Private _quantitaMassimaField As Integer
    
    Private _quantitaMinimaField As Integer
    
    ''' <summary>
    ''' Integer, so a fractional percentage such as 12.5 cannot be carried in this member.
    ''' </summary>
    Private _scontoPercentualeField As Integer
    
    Public Property _applicaPercentuale() As Boolean
        Get
            Return Me._applicaPercentualeField
        End Get
        Set
            Me._applicaPercentualeField = value
        End Set
    End Property
    
    Public Property _applicaPubblico() As Boolean
        Get
            Return Me._applicaPubblicoField
        End Get
        Set
            Me._applicaPubblicoField = value
        End Set
    End Property
    
    Public Property _id() As Integer
        Get
            Return Me._idField
        End Get
        Set
            Me._idField = value
        End Set
    End Property
    
    Public Property _idCodice() As Integer
        Get
            Return Me._idCodiceField
        End Get
        Set
            Me._idCodiceField = value
        End Set
    End Property
    
    Public Property _pubblicoNoIVA() As Decimal
        Get
            Return Me._pubblicoNoIVAField
        End Get
        Set
            Me._pubblicoNoIVAField = value
        End Set
    End Property
    
    Public Property _quantitaMassima() As Integer
        Get
            Return Me._quantitaMassimaField
        End Get
        Set
            Me._quantitaMassimaField = value
        End Set
    End Property
    
    Public Property _quantitaMinima() As Integer
        Get
            Return Me._quantitaMinimaField
        End Get
        Set
            Me._quantitaMinimaField = value
        End Set
    End Property
    
    Public Property _scontoPercentuale() As Integer
        Get
            Return Me._scontoPercentualeField
        End Get
        Set
            Me._scontoPercentualeField = value
        End Set
    End Property
End Class

''' <summary>
''' Pairs a security action with a security object for one user id, together with an enabled flag,
''' creation and expiry dates and notes. The enum members are written by their enum names, and _note
''' is the only member that may be nil.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Strutture.UtenteAzione", [Namespace]:="http://schemas.datacontract.org/2004/07/DALVOTEC.DORSAZA.SDK.Net.Objects")>  _
Public Class StruttureUtenteAzione
    
    Private _AzioneField As EnumsSecurityAction
    
    Private _OggettoField As EnumsSecurityObject
    
    Private _abilitatoField As Boolean
    
    ''' <summary>
    ''' Date members have no nil option, so an element absent from a reply leaves Date.MinValue here
    ''' and in _scadenza.
    ''' </summary>
    Private _dataCreazioneField As Date
    
    Private _idField As Integer
    
    Private _idUtenteField As Integer
    
    Private _noteField As String
    
    Private _scadenzaField As Date
    
    Public Property _Azione() As EnumsSecurityAction
        Get
            Return Me._AzioneField
        End Get
        Set
            Me._AzioneField = value
        End Set
    End Property
    
    Public Property _Oggetto() As EnumsSecurityObject
        Get
            Return Me._OggettoField
        End Get
        Set
            Me._OggettoField = value
        End Set
    End Property
    
    Public Property _abilitato() As Boolean
        Get
            Return Me._abilitatoField
        End Get
        Set
            Me._abilitatoField = value
        End Set
    End Property
    
    Public Property _dataCreazione() As Date
        Get
            Return Me._dataCreazioneField
        End Get
        Set
            Me._dataCreazioneField = value
        End Set
    End Property
    
    Public Property _id() As Integer
        Get
            Return Me._idField
        End Get
        Set
            Me._idField = value
        End Set
    End Property
    
    Public Property _idUtente() As Integer
        Get
            Return Me._idUtenteField
        End Get
        Set
            Me._idUtenteField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public Property _note() As String
        Get
            Return Me._noteField
        End Get
        Set
            Me._noteField = value
        End Set
    End Property
    
    Public Property _scadenza() As Date
        Get
            Return Me._scadenzaField
        End Get
        Set
            Me._scadenzaField = value
        End Set
    End Property
End Class

''' <summary>
''' User record with contact fields, credentials, dates and a list of action entries. Every string
''' member is nillable, while the Boolean, Integer and Date members are always written.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Strutture.Utente", [Namespace]:="http://schemas.datacontract.org/2004/07/DALVOTEC.DORSAZA.SDK.Net.Objects")>  _
Public Class StruttureUtente
    
    Private _abilitatoField As Boolean
    
    Private _azioniField() As StruttureUtenteAzione
    
    Private _azioni_CollectionField() As Object
    
    Private _codiceField As String
    
    Private _cognomeField As String
    
    Private _dataCreazioneField As Date
    
    Private _idField As Integer
    
    Private _indirizzoPostaElettronicaField As String
    
    Private _matricolaField As String
    
    Private _nomeField As String
    
    Private _noteField As String
    
    Private _numeroTelefonoField As String
    
    Private _passwordField As String
    
    Private _scadenzaField As Date
    
    Private _userField As String
    
    Public Property _abilitato() As Boolean
        Get
            Return Me._abilitatoField
        End Get
        Set
            Me._abilitatoField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Typed list of action entries. Nothing is sent as a nil array element rather than being left
    ''' out.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true)>  _
    Public Property _azioni() As StruttureUtenteAzione()
        Get
            Return Me._azioniField
        End Get
        Set
            Me._azioniField = value
        End Set
    End Property
    
    ''' <summary>
    ''' A second list, typed only as Object. Each item is written in the serialization arrays
    ''' namespace with its runtime type, which is why the class-level XmlInclude of Object arrays is
    ''' needed.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true),  _
     System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/2003/10/Serialization/Arrays")>  _
    Public Property _azioni_Collection() As Object()
        Get
            Return Me._azioni_CollectionField
        End Get
        Set
            Me._azioni_CollectionField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public Property _codice() As String
        Get
            Return Me._codiceField
        End Get
        Set
            Me._codiceField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public Property _cognome() As String
        Get
            Return Me._cognomeField
        End Get
        Set
            Me._cognomeField = value
        End Set
    End Property
    
    Public Property _dataCreazione() As Date
        Get
            Return Me._dataCreazioneField
        End Get
        Set
            Me._dataCreazioneField = value
        End Set
    End Property
    
    Public Property _id() As Integer
        Get
            Return Me._idField
        End Get
        Set
            Me._idField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public Property _indirizzoPostaElettronica() As String
        Get
            Return Me._indirizzoPostaElettronicaField
        End Get
        Set
            Me._indirizzoPostaElettronicaField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public Property _matricola() As String
        Get
            Return Me._matricolaField
        End Get
        Set
            Me._matricolaField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public Property _nome() As String
        Get
            Return Me._nomeField
        End Get
        Set
            Me._nomeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public Property _note() As String
        Get
            Return Me._noteField
        End Get
        Set
            Me._noteField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public Property _numeroTelefono() As String
        Get
            Return Me._numeroTelefonoField
        End Get
        Set
            Me._numeroTelefonoField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public Property _password() As String
        Get
            Return Me._passwordField
        End Get
        Set
            Me._passwordField = value
        End Set
    End Property
    
    Public Property _scadenza() As Date
        Get
            Return Me._scadenzaField
        End Get
        Set
            Me._scadenzaField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public Property _user() As String
        Get
            Return Me._userField
        End Get
        Set
            Me._userField = value
        End Set
    End Property
End Class

''' <summary>
''' Three discount values held as Single, so fractional percentages fit, but a value such as 0.1 is
''' stored as the nearest binary float. All three are always written.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Strutture.Contatto.Sconti", [Namespace]:="http://schemas.datacontract.org/2004/07/DALVOTEC.DORSAZA.SDK.Net.Objects")>  _
Public Class StruttureContattoSconti
    
    Private _sconto1Field As Single
    
    Private _sconto2Field As Single
    
    Private _sconto3Field As Single
    
    Public Property _sconto1() As Single
        Get
            Return Me._sconto1Field
        End Get
        Set
            Me._sconto1Field = value
        End Set
    End Property
    
    Public Property _sconto2() As Single
        Get
            Return Me._sconto2Field
        End Get
        Set
            Me._sconto2Field = value
        End Set
    End Property
    
    Public Property _sconto3() As Single
        Get
            Return Me._sconto3Field
        End Get
        Set
            Me._sconto3Field = value
        End Set
    End Property
End Class

End Namespace
