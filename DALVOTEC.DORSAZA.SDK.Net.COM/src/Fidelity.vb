' Exposes the fidelity-programme services of the .NET SDK to COM clients through one wrapper that
' holds a single inner SDK Fidelity instance and forwards every call to it. Each public member
' calls the inner method inside a Try, and on failure reports the error through the Exception
' event instead of throwing, then returns a default value. Most defaults are False, 0, an empty
' Collection or a freshly constructed object. The inner instance is created with no arguments and
' replaced whenever ConnectionString is assigned an accepted value. Its Message events are
' re-raised unchanged, and the wrapper's only logic beyond forwarding is the points debit in
' set_PremioConsegnato.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Costanti.Valori
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Eccezioni
Imports DALVOTEC.DORSAZA.SDK.Net
Imports IWSL = DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture

''' <summary>
''' ComClass registers the class, its default interface and its event interface under these three
''' identifiers, so COM clients bound to them stop resolving the class if any of them is changed.
''' </summary>
<ComClass(Fidelity.ClassId, Fidelity.InterfaceId, Fidelity.EventsId)> _
Public Class Fidelity
    'unique and persistent GUIDs describing this type in this assembly
    Public Const ClassId As String = "9ce02d71-63c3-45b6-a1eb-c09ecceeeef1"
    Public Const InterfaceId As String = "373342d9-7990-488e-811b-ebb688a6559d"
    Public Const EventsId As String = "69c23f76-8cc7-4e25-ae21-5a04f8138b9d"

    ''' <summary>
    ''' COM creation goes through this public parameterless constructor, so the wrapper starts on an
    ''' inner instance built with the SDK's default constructor. A different database is reached
    ''' only by assigning ConnectionString afterwards.
    ''' </summary>
    Public Sub New()

        MyBase.New()
        dorsaza_Fidelity = New DALVOTEC.DORSAZA.SDK.Net.Fidelity

    End Sub

    ''' <summary>
    ''' COM clients receive every caught failure through this event rather than as a thrown error,
    ''' so a client that does not handle it cannot tell a failed call from one that really returned
    ''' False, 0 or an empty result.
    ''' </summary>
    Public Event Exception(ByVal Message As String, _
                    ByVal StackTrace As String, _
                    ByVal OccuredOn As Date, _
                    ByVal Source As String, _
                    ByVal [Class] As String, _
                    ByVal Routine As String, _
                    ByVal AdditionalInformation As String, _
                    ByVal ConnectionString As String, _
                    ByVal LastSql As String)
    ''' <summary>
    ''' OccuredOn is stamped with the local time when the event is raised, not when the error was
    ''' thrown. AdditionalInformation is always empty. Routine, ConnectionString and LastSql are
    ''' read from ex.Data, so they carry values only if the code that threw stored them under those
    ''' keys.
    ''' </summary>
    Private Sub sendException2COM(ByVal ex As Exception, ByVal class_ As Object)

        RaiseEvent Exception(ex.Message, ex.StackTrace, Now, ex.Source, Funzioni.Get_ClassName(class_), ex.Data("ex_Routine"), String.Empty, ex.Data("ex_ConnectionString"), ex.Data("ex_LastSql"))

    End Sub

    Public Event Message(ByVal Message As String)
    ''' <summary>
    ''' WithEvents lets dorsaza_Fidelity_Message follow this field, so when the ConnectionString
    ''' setter assigns a new instance, the handler is moved to it automatically.
    ''' </summary>
    Private WithEvents dorsaza_Fidelity As DALVOTEC.DORSAZA.SDK.Net.Fidelity

#Region "Property"

    ''' <summary>
    ''' Any failure in the getter, including one while walking the Database and Wrapper chain, is
    ''' swallowed and yields an empty string, and no Exception event is raised.
    ''' </summary>
    Public Property ConnectionString() As String
        Get

            Dim strReturn As String = String.Empty
            Try
                strReturn = dorsaza_Fidelity.Database.Wrapper.ConnectionString
            Catch ex As Exception
            End Try
            Return strReturn
        End Get
        Set(ByVal value As String)

            ' The setter builds a whole new inner instance only when the current instance's
            ' Contains.Text check accepts the value. Otherwise the assignment is silently ignored.
            ' Nothing is copied to the new instance, so a Cache value set earlier through this
            ' wrapper is not carried over, and Cache should be set after ConnectionString.
            If dorsaza_Fidelity.Formatter.Contains.Text(value) Then _
                dorsaza_Fidelity = New DALVOTEC.DORSAZA.SDK.Net.Fidelity(value)

        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the setting directly on the current inner instance with no Try, so an error
    ''' here reaches the COM caller as a normal error instead of through the Exception event.
    ''' </summary>
    Public Property Cache() As Boolean

        Get

            Return dorsaza_Fidelity.Cache

        End Get
        Set(ByVal value As Boolean)

            dorsaza_Fidelity.Cache = value

        End Set
    End Property

#End Region
#Region "Cache"

    ''' <summary>
    ''' Unlike the other members, a failure while clearing the cache is dropped silently with no
    ''' Exception event.
    ''' </summary>
    Public Sub Cache_Clear()
        Try

            dorsaza_Fidelity.Cache_Clear()

        Catch ex As Exception
        End Try
    End Sub

#End Region
#Region "Delete"

    ''' <summary>
    ''' Each delete below forwards only the id. What is removed, and what happens for an id that
    ''' does not exist, is decided by the inner instance.
    ''' </summary>
    Public Sub Delete_ALL()

        Try
            dorsaza_Fidelity.Delete_ALL()
        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try

    End Sub

    Public Sub DeletePremio(ByVal id As Integer)

        Try
            dorsaza_Fidelity.DeletePremio(id)
        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try

    End Sub
    Public Sub DeletePunti(ByVal id As Integer)

        Try
            dorsaza_Fidelity.DeletePunti(id)
        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try

    End Sub
    ''' <summary>
    ''' Both flags are passed straight to the inner call, which itself decides whether to create a
    ''' contact record or to credit the points back. The result is False if that call fails.
    ''' </summary>
    Public Function deletePremioConsegnato(ByVal id As Integer, _
                                           ByVal creaAnagraficaAutomaticamente As Boolean, _
                                           Optional ByVal AccreditaPunti As Boolean = False) As Boolean

        Dim ret As Boolean = False
        Try

            ret = dorsaza_Fidelity.DeletePremioConsegnato(id, creaAnagraficaAutomaticamente, AccreditaPunti)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Sub deletePuntiExtra(ByVal id As Integer)

        Try
            dorsaza_Fidelity.DeletePuntiExtra(id)
        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try

    End Sub
    Public Sub deleteFormula(ByVal id As Integer)

        Try
            dorsaza_Fidelity.DeleteFormula(id)
        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try

    End Sub
    Public Function deletePromozione(ByVal id As Integer) As Boolean

        Dim ret As Boolean = False
        Try

            ret = dorsaza_Fidelity.DeletePromozione(id)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function

#End Region
#Region "Exists"

    ''' <summary>
    ''' The inner call fills a typed list. Its items are then appended, in order, to the caller's
    ''' Collection, and existing entries in that Collection are kept. ret is assigned before the
    ''' copy, so if FormuleSovrapposte is Nothing the copy fails and is reported, yet the overlap
    ''' result already obtained is still returned.
    ''' </summary>
    Public Function exists_SovrapposizioneIntervalliFormule(ByVal ValoreInizio As Double, _
                                                    ByVal ValoreFine As Double, _
                                                    ByVal IgnoraPromozione As IWSL.Fidelity.Promozione, _
                                                    ByRef FormuleSovrapposte As Collection, _
                                                    Optional ByVal IgnoraFormulaID As Integer = 0) As Boolean

        Dim ret As Boolean = False
        Try
            ' A typed List is used for the inner call, and its contents are moved into the
            ' late-bound Collection that COM callers receive.
            Dim formule As New List(Of IWSL.Fidelity.PromozioniFormula)
            ret = dorsaza_Fidelity.Exists_SovrapposizioneIntervalliFormule(ValoreInizio, _
                                                    ValoreFine, _
                                                    IgnoraPromozione, _
                                                    formule, _
                                                    IgnoraFormulaID)
            For Each item As IWSL.Fidelity.PromozioniFormula In formule
                FormuleSovrapposte.Add(item)
            Next

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    ''' <summary>
    ''' Uses the same copy-out pattern as the formula check: the overlapping promotions are appended
    ''' to the caller's Collection. IgnoraPromozione is ByRef here, so any change the inner call
    ''' makes to it is seen by the caller.
    ''' </summary>
    Public Function exists_SovrapposizioneIntervalliPromozione(ByVal DataInizio As Date, _
                                                    ByVal DataFine As Date, _
                                                    ByRef IgnoraPromozione As IWSL.Fidelity.Promozione, _
                                                    ByRef PromozioniSovrapposte As Collection, _
                                                    Optional ByVal StatoPromozione As Boolean = True) As Boolean

        Dim ret As Boolean = False
        Try
            Dim promozioni As New List(Of IWSL.Fidelity.Promozione)
            ret = dorsaza_Fidelity.Exists_SovrapposizioneIntervalliPromozione(DataInizio, _
                                                    DataFine, _
                                                    IgnoraPromozione, _
                                                    promozioni, _
                                                    StatoPromozione)
            For Each item As IWSL.Fidelity.Promozione In promozioni
                PromozioniSovrapposte.Add(item)
            Next

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    ''' <summary>
    ''' ret starts as a new empty Promozione, so a failed lookup returns that blank object rather
    ''' than Nothing. Whatever the inner call returns, including Nothing, replaces it on success.
    ''' </summary>
    Public Function get_PromozioneAttiva(ByVal DataRicerca As Date) As IWSL.Fidelity.Promozione

        Dim ret As New IWSL.Fidelity.Promozione
        Try

            ret = dorsaza_Fidelity.Get_PromozioneAttiva(DataRicerca)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function exists_Promozione(Optional ByVal Nome As String = "", Optional ByVal id As Integer = 0) As Boolean

        Dim ret As Boolean = False
        Try
            ' A positive id wins over the name. For example, id 5 with Nome "X" checks id 5 only,
            ' while id 0 or a negative id checks by Nome, even when Nome is left as the empty
            ' default.
            If id > 0 Then
                ret = dorsaza_Fidelity.Exists_Promozione(id)
            Else
                ret = dorsaza_Fidelity.Exists_Promozione(Nome)
            End If

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function exists_Formula(ByVal id As Integer) As Boolean

        Dim ret As Boolean = False
        Try

            ret = dorsaza_Fidelity.Exists_Formula(id)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function exists_PuntiExtra(ByVal id As Integer) As Boolean

        Dim ret As Boolean = False
        Try

            ret = dorsaza_Fidelity.Exists_PuntiExtra(id)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    ''' <summary>
    ''' All three optional filters are passed unchanged, so how the name, promotion and id are
    ''' combined is decided entirely by the inner Exists_Premio.
    ''' </summary>
    Public Function exists_Premio(Optional ByVal Nome As String = "", Optional IDPromozione As Integer = 0, Optional ByVal id As Integer = 0) As Boolean

        Dim ret As Boolean = False
        Try

            ret = dorsaza_Fidelity.Exists_Premio(Nome, IDPromozione, id)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function exists_Punto(ByVal id As Integer) As Boolean

        Dim ret As Boolean = False
        Try

            ret = dorsaza_Fidelity.Exists_Punto(id)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function exists_PremioConsegnato(ByVal id As Integer) As Boolean

        Dim ret As Boolean = False
        Try

            ret = dorsaza_Fidelity.Exists_PremioConsegnato(id)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function

#End Region
#Region "Set"

    ''' <summary>
    ''' The set_ methods pass the object through unchanged and return the inner result, or False
    ''' when the call throws.
    ''' </summary>
    Public Function set_Promozione(ByVal Promozione As IWSL.Fidelity.Promozione) As Boolean

        Dim ret As Boolean = False
        Try

            ret = dorsaza_Fidelity.Set_Promozione(Promozione)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function set_Formula(ByVal Formula As IWSL.Fidelity.PromozioniFormula) As Boolean

        Dim ret As Boolean = False
        Try

            ret = dorsaza_Fidelity.Set_Formula(Formula)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function set_PuntiExtra(ByVal PuntiExtra As IWSL.Fidelity.ExtraPunto) As Boolean

        Dim ret As Boolean = False
        Try

            ret = dorsaza_Fidelity.Set_PuntiExtra(PuntiExtra)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function set_Premio(ByVal Premio As IWSL.Fidelity.Premio) As Boolean

        Dim ret As Boolean = False
        Try

            ret = dorsaza_Fidelity.Set_Premio(Premio)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    ''' <summary>
    ''' The delivery is saved without passing ScaricaPunti. Only the wrapper acts on that flag, by
    ''' recording a separate negative points entry afterwards.
    ''' </summary>
    Public Function set_PremioConsegnato(ByVal PremioConsegnato As IWSL.Fidelity.PremioConsegnato, _
                                         ByVal creaAnagraficaAutomaticamente As Boolean, _
                                         Optional ByVal ScaricaPunti As Boolean = False) As Boolean

        Dim ret As Boolean = False
        Try

            ret = dorsaza_Fidelity.Set_PremioConsegnato(PremioConsegnato, creaAnagraficaAutomaticamente)

            ' The debit runs even when the save returned False, because only an exception skips
            ' it. If the debit throws, the error is reported, but ret still reflects the earlier
            ' save.
            If ScaricaPunti Then
                Dim Punti As New IWSL.Fidelity.Punto
                Punti.Contatto = PremioConsegnato.Contatto
                Punti.Data = Now()
                Punti.Provenienza = "Consegna premio"
                Punti.Note = PremioConsegnato.Premio.Nome
                ' The debit is the prize cost negated. For example, PuntiRichiesti 150 gives Punti
                ' -150. The entry is dated with the current local time and notes the prize name.
                Punti.Punti = PremioConsegnato.Premio.PuntiRichiesti * -1

                ' This call uses the inner Set_Punti overload without the
                ' creaAnagraficaAutomaticamente argument, so the flag given to this method is not
                ' applied to the debit.
                dorsaza_Fidelity.Set_Punti(Punti)
            End If

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    ''' <summary>
    ''' Unlike the debit in set_PremioConsegnato, this passes creaAnagraficaAutomaticamente through
    ''' to the inner call.
    ''' </summary>
    Public Function set_Punti(ByVal Punti As IWSL.Fidelity.Punto, ByVal creaAnagraficaAutomaticamente As Boolean) As Boolean

        Dim ret As Boolean = False
        Try

            ret = dorsaza_Fidelity.Set_Punti(Punti, creaAnagraficaAutomaticamente)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function

#End Region
#Region "Get"

    ''' <summary>
    ''' The collection getters create the Collection here and let the inner method fill it, so a
    ''' failure partway through returns whatever was added before the error. Items are read with the
    ''' Collection's one-based indexing.
    ''' </summary>
    Public Function get_Promozioni() As Collection

        Dim ret As New Collection
        Try

            dorsaza_Fidelity.Get_Promozioni(ret)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    ''' <summary>
    ''' Returns 0 on failure, which a caller cannot tell apart from having no promotions unless it
    ''' handles the Exception event.
    ''' </summary>
    Public Function get_CountOfPromozioni() As Integer

        Dim ret As Integer = 0
        Try

            ret = dorsaza_Fidelity.Get_CountOfPromozioni()

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function get_CountOfPromozioniAttive() As Integer

        Dim ret As Integer = 0
        Try

            ret = dorsaza_Fidelity.Get_CountOfPromozioniAttive()

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function get_Formule(ByVal IDPromozione As Integer) As Collection

        Dim ret As New Collection
        Try

            dorsaza_Fidelity.Get_Formule(IDPromozione, ret)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function get_Premi(ByVal IDPromozione As Integer) As Collection

        Dim ret As New Collection
        Try

            dorsaza_Fidelity.Get_Premi(IDPromozione, ret)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function get_PremiConsegnati() As Collection

        Dim ret As New Collection
        Try

            dorsaza_Fidelity.Get_PremiConsegnati(ret)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function get_Punti() As Collection

        Dim ret As New Collection
        Try

            dorsaza_Fidelity.Get_Punti(ret)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function get_PuntiExtra(ByVal IDPromozione As Integer) As Collection

        Dim ret As New Collection
        Try

            dorsaza_Fidelity.Get_PuntiExtra(IDPromozione, ret)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    ''' <summary>
    ''' The single-item getters all return a new blank object when the lookup throws, and return the
    ''' inner result, which may be Nothing, when it does not.
    ''' </summary>
    Public Function get_Promozione(ByVal ID As Integer) As IWSL.Fidelity.Promozione

        Dim ret As New IWSL.Fidelity.Promozione
        Try

            ret = dorsaza_Fidelity.Get_Promozione(ID)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function get_Formula(ByVal ID As Integer) As IWSL.Fidelity.PromozioniFormula

        Dim ret As New IWSL.Fidelity.PromozioniFormula
        Try

            ret = dorsaza_Fidelity.Get_Formula(ID)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function get_Premio(ByVal ID As Integer) As IWSL.Fidelity.Premio

        Dim ret As New IWSL.Fidelity.Premio
        Try

            ret = dorsaza_Fidelity.Get_Premio(ID)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function get_Punto(ByVal ID As Integer) As IWSL.Fidelity.Punto

        Dim ret As New IWSL.Fidelity.Punto
        Try

            ret = dorsaza_Fidelity.Get_Punto(ID)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function get_PremioConsegnato(ByVal ID As Integer) As IWSL.Fidelity.PremioConsegnato

        Dim ret As New IWSL.Fidelity.PremioConsegnato
        Try

            ret = dorsaza_Fidelity.Get_PremioConsegnato(ID)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    Public Function get_PuntoExtra(ByVal ID As Integer) As IWSL.Fidelity.ExtraPunto

        Dim ret As New IWSL.Fidelity.ExtraPunto
        Try

            ret = dorsaza_Fidelity.Get_PuntoExtra(ID)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    ''' <summary>
    ''' Every argument is forwarded unchanged. A DataCalcolo that is omitted arrives as the default
    ''' Date value, so the inner method decides whether that means no date. The result is 0 on
    ''' failure, the same as a calculation yielding no points.
    ''' </summary>
    Public Function get_PuntiCalcolati( _
                            ByVal IDPromozione As Integer, _
                            Optional ByVal Importo As Double = 0, _
                            Optional ByVal DataCalcolo As Date = Nothing, _
                            Optional ByVal SoloPromozioniAttive As Boolean = True, _
                            Optional ByVal IncludiPuntiPromozioni As Boolean = True, _
                            Optional ByVal IncludiPuntiExtra As Boolean = True, _
                            Optional ByVal CodiceArticoloMagazzino As String = "", _
                            Optional ByVal CodiceSerialeIdentità As String = "", _
                            Optional ByVal CodiceServizio As String = "") As Integer

        Dim ret As Integer = 0
        Try

            ret = dorsaza_Fidelity.Get_PuntiCalcolati(IDPromozione, Importo, DataCalcolo, SoloPromozioniAttive, IncludiPuntiPromozioni, IncludiPuntiExtra, CodiceArticoloMagazzino, CodiceSerialeIdentità, CodiceServizio)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    ''' <summary>
    ''' Passes the name, VAT number and contact type to the inner lookup and returns its integer
    ''' result, or 0 on failure.
    ''' </summary>
    Public Function get_ContattoPunti(ByVal RagioneSociale As String, _
                                         Optional ByVal PartitaIVA As String = "", _
                                         Optional ByVal TipoContatto As String = "") As Integer

        Dim ret As Integer = 0
        Try

            ret = dorsaza_Fidelity.Get_ContattoPunti(RagioneSociale, PartitaIVA, TipoContatto)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function
    ''' <summary>
    ''' IDContatto defaults to 0 and is forwarded as is. The inner method fills the returned
    ''' Collection.
    ''' </summary>
    Public Function get_ContattiPunti(Optional ByVal IDContatto As Integer = 0) As Collection

        Dim ret As New Collection
        Try

            dorsaza_Fidelity.Get_ContattiPunti(ret, IDContatto)

        Catch ex As Exception

            sendException2COM(ex, Me)

        End Try
        Return ret

    End Function

#End Region
#Region "EventsMiddle"

    ''' <summary>
    ''' Re-raises each message from whichever inner instance is current, so COM clients subscribe
    ''' once to this wrapper's Message event even if the inner instance is replaced.
    ''' </summary>
    Private Sub dorsaza_Fidelity_Message(ByVal Message1 As String) Handles dorsaza_Fidelity.Message
        RaiseEvent Message(Message1)
    End Sub

#End Region
End Class
