' Manages sales-counter lines in the Banco table: writing sales, reading them back as
' ArticoloBanco objects, listing them by day, article, customer, supplier, brand or session, and
' deleting or returning them. Reads end in the private get(DataRow) mapper, and get(id) first
' checks the shared DF_cache under the Banco key; set, Delete, Reso and Delete_DaDocumento evict
' that key so later reads reload from the database. Vendita is the sale entry point: it calls set,
' which inserts or updates the row and, for inserts, moves stock, and then links new lines to a
' customer card and checks the reorder level. When SmartInspect logging is on, each method logs
' its entry and exit, and each one rewraps any exception with surroundEX, tagged with the class
' and method name. Conditions the caller should show but that are not errors go out through the
' Message event.
Imports DALVOTEC.Business.DataBase.OleDB.Wrapper
Imports DALVOTEC.Business.DataBase.Objects.Enums
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Public Class Banco
    Inherits Base
    ''' <summary>
    ''' Raised with Italian user-facing text for conditions that are not exceptions: no current
    ''' user, a missing customer card, a locked or already-returned line, or an article under its
    ''' reorder level. Some methods stop and return False after raising it. Others, such as Vendita
    ''' and scriviNelBanco when no user is found, carry on.
    ''' </summary>
    Public Event Message(ByVal Message As String)

#Region "Constructors"

    ''' <summary>
    ''' Hands the connection string to Base, which supplies the Me.Database wrapper used by every
    ''' query in this class.
    ''' </summary>
    Public Sub New(ByVal connectionString As String)
        MyBase.New(connectionString)
    End Sub
    ''' <summary>
    ''' Connection setup is left entirely to Base's parameterless constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "internal functions"

    ''' <summary>
    ''' Removes every counter line generated from document idDocumento. Documents whose Flusso is
    ''' Entrata are skipped, so nothing is deleted for them.
    ''' </summary>
    Friend Sub Delete_DaDocumento(ByVal idDocumento As Integer)
        ' Entry and exit are logged only when SmartInspect logging is on. The name is built from
        ' the application enum, the runtime class name and the method of the current stack frame.
        ' The same block opens and closes every method below.
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Try
            ' The document is loaded only to read its Flusso.
            Dim d = Classi.Documenti.Get(idDocumento)
            If d.Flusso <> Enums.DocumentoFlusso.Entrata Then


                ' The SELECT of IDs and the DELETE share this FROM/WHERE tail, so both hit exactly
                ' the same rows. Those are the lines flagged ProvenienteDaDocumento whose
                ' ProvenienteIDFattura equals idDocumento.
                Dim FromWhere As String = " FROM [Banco] WHERE ProvenienteDaDocumento = " & Formatter.Convert.Boolean(True) & " AND ProvenienteIDFattura = " & idDocumento
                For Each i As Integer In Me.Database.Wrapper.Get_Rows("SELECT ID " & FromWhere)
                    ' Cache entries are evicted before the DELETE because the IDs can no longer be
                    ' listed once the rows are gone, and get(id) would keep serving the cached
                    ' objects.
                    DF_cache.delete(Enums.cacheIDs.Banco.ToString, i)
                Next
                ' Runs even when no IDs were found; a DELETE that matches nothing leaves the table
                ' unchanged.
                Me.Database.Wrapper.Execute("DELETE " & FromWhere)

            End If
        Catch ex As Exception
            ' surroundEX adds the class and method name to the exception before it propagates, and
            ' the Finally block still logs the exit.
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Inserts one counter line directly from loose values. Unlike the Vendita/set path it moves no
    ''' stock and updates no serial, variant or customer card. The customer's name and VAT number
    ''' are copied from Anagrafica record IDContattoCliente into the row, so the line keeps them as
    ''' they were at that moment. Returns what the wrapper's Execute reports; the new ID is not read
    ''' back.
    ''' </summary>
    Public Function scriviNelBanco(ByVal Codice As String, ByVal Quantità As Single, ByVal Causale As String, ByVal PrezzoFinaleVenditaConIVA As Double, ByVal Data As DateTime, ByVal Sconto As Double, ByVal Note As String, ByVal IDContattoCliente As Integer, ByVal Seriale_codice As String, ByVal Bloccato As Boolean, ByVal IVAVendita As Single, ByVal ProvenienteDaDocumento As Boolean, ByVal ProvenienteIDFattura As Integer, ByVal marcaProduttrice As String) As Boolean
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        ' Setting the function name gives the default result, so any path that does not reach the
        ' Execute below yields False.
        scriviNelBanco = False

        Try

            ' A missing current user here only logs a warning and raises Message. Execution
            ' continues and the row is still written with Get_UtenteCorrente's ID, whereas set and
            ' Delete return False at this point.
            If Not Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) Then
                If SmartInspect.LogEnabled Then
                    SmartInspect.Logger.LogWarning("Nessun utente definito")
                End If
                RaiseEvent Message("Nessun utente definito")
            End If
            ' An empty serial is stored as the literal "Nessuno", the same placeholder set writes.
            ' Reso skips Identita updates for that value.
            If Not Formatter.Contains.Text(Seriale_codice) Then
                Seriale_codice = "Nessuno"
            End If


            ' The contact is loaded only for its RagioneSociale and PartitaIVA, which are copied
            ' into the Banco row.
            Dim nuovoContattoCliente = Classi.Anagrafica.Get(IDContattoCliente)

            Dim RagSoc As String = nuovoContattoCliente.RagioneSociale
            Dim ParIVA As String = nuovoContattoCliente.PartitaIVA


            Dim SqlString As String = String.Empty
            SqlString = "INSERT INTO Banco"
            SqlString += " ("
            ' Lists 21 columns, from Codice to IDUser. The VALUES built below follow the same
            ' order one for one, so a column added here needs its value at the matching position.
            SqlString += "Codice,Quantità,Causale,PrezzoFinaleVenditaConIVA,Data,[Note],RagioneSociale,PartitaIVA,Seriale_codice,Bloccato,IVA,Sconto,Tipo_riga,data_creazione,ProvenienteDaDocumento,ProvenienteIDFattura,FidelityAssegnati,Reso,MetaArticolo,MarcaProduttrice,IDUser"
            SqlString += ")"
            SqlString += " VALUES"
            SqlString += "("
            SqlString += Formatter.Convert.String(Codice) & ","
            ' Quantità is a Single, and the Single VAT rate is treated the same way: both are
            ' converted with CDec or CDbl before formatting because Formatter.Convert.Number is
            ' called with Decimal and Double here.
            SqlString += Formatter.Convert.Number(CDec(Quantità)) & ", "
            SqlString += Formatter.Convert.String(Causale) & ","
            SqlString += Formatter.Convert.Number(PrezzoFinaleVenditaConIVA) & ","
            ' Data is the sale date supplied by the caller, distinct from the data_creazione
            ' timestamp below.
            SqlString += Formatter.Convert.Date(Data) & ","
            SqlString += Formatter.Convert.String(Note) & ","
            SqlString += Formatter.Convert.String(RagSoc) & ","
            SqlString += Formatter.Convert.String(ParIVA) & ","
            SqlString += Formatter.Convert.String(Seriale_codice) & ","
            SqlString += Formatter.Convert.Boolean(Bloccato) & ","
            SqlString += Formatter.Convert.Number(CDbl(IVAVendita)) & ","
            SqlString += Formatter.Convert.Number(Sconto) & ","
            ' Rows written here are always normal lines. The type is stored as the text
            ' Costanti.Defaults.TipoRiga gives for Normale, and get maps that text back to the
            ' enum on read.
            SqlString += Formatter.Convert.String(Costanti.Defaults.TipoRiga(Enums.TipoRiga.Normale)) & ","
            ' data_creazione takes Formatter.Constants.Date rather than the Data argument, so the
            ' two columns can differ.
            SqlString += Formatter.Constants.Date & ","
            SqlString += Formatter.Convert.Boolean(ProvenienteDaDocumento) & ","
            ' Appended as a bare integer; Delete_DaDocumento later selects rows by this value
            ' together with ProvenienteDaDocumento.
            SqlString += ProvenienteIDFattura & ","
            ' FidelityAssegnati, Reso and MetaArticolo all start as False for lines written this
            ' way.
            SqlString += Formatter.Convert.Boolean(False) & ","
            SqlString += Formatter.Convert.Boolean(False) & ","
            SqlString += Formatter.Convert.Boolean(False) & ","
            SqlString += Formatter.Convert.String(marcaProduttrice) & ","
            ' The current user's ID is appended unformatted as the last value, matching IDUser.
            SqlString &= Classi.Sicurezza.Get_UtenteCorrente.ID
            SqlString += ")"

            ' Execute's Boolean becomes the method's result.
            scriviNelBanco = Me.Database.Wrapper.Execute(SqlString)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Maps a Banco DataRow to an ArticoloBanco. When caching is on and the row's ID is already
    ''' cached, it returns the cached object and ignores the rest of the row. Several fields trigger
    ''' extra lookups: the presumed contact (Anagrafica), the presumed article (Magazzino), the
    ''' source document (Documenti) and the user (Sicurezza). A Nothing row yields an empty
    ''' ArticoloBanco.
    ''' </summary>
    Private Function [get](ByVal dr As DataRow) As Objects.Strutture.ArticoloBanco
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toReturn As New Objects.Strutture.ArticoloBanco
        Try
            If Not dr Is Nothing Then
                ' The ID is read first because the cache test below is keyed on it. A row without
                ' an id leaves ID at its default value, and that value is what the cache is tested
                ' for.
                If Formatter.Contains.Data(dr.Item("id")) Then toReturn.ID = Convert.ToInt32(dr.Item("id"))


                ' The condition reduces to "caching off, or this ID not yet cached". In either
                ' case the object is built from the row.
                If Not Me.Cache OrElse (Me.Cache AndAlso Not DF_cache.exists(Enums.cacheIDs.Banco.ToString, toReturn.ID)) Then


                    If Formatter.Contains.Data(dr.Item("Causale")) Then toReturn.Causale = Convert.ToString(dr.Item("Causale"))
                    ' Customer name and VAT number come from the row's denormalised columns, not
                    ' from a contact ID.
                    If Formatter.Contains.Data(dr.Item("RagioneSociale")) Then toReturn.Cliente.RagioneSociale = Convert.ToString(dr.Item("RagioneSociale"))
                    If Formatter.Contains.Data(dr.Item("PartitaIVA")) Then toReturn.Cliente.PartitaIVA = Convert.ToString(dr.Item("PartitaIVA"))

                    ' A Cliente contact is looked up by name and VAT number even when both are
                    ' empty. ContattoPresunto holds whatever that lookup returns.
                    toReturn.Cliente.ContattoPresunto = Classi.Anagrafica.Get(toReturn.Cliente.RagioneSociale, toReturn.Cliente.PartitaIVA, "Cliente", "", 0)

                    ' Codice has to be read before Descrizione because the description fallback
                    ' below uses the ArticoloPresunto loaded here.
                    If Formatter.Contains.Data(dr.Item("Codice")) Then
                        toReturn.Codice = Convert.ToString(dr.Item("Codice"))
                        toReturn.ArticoloPresunto = Classi.Magazzino.Get(Convert.ToString(dr.Item("codice")), "", "", "")
                    End If
                    If Formatter.Contains.Data(dr.Item("Descrizione")) Then
                        toReturn.DescrizionesuEtichetta = Convert.ToString(dr.Item("Descrizione"))
                    Else
                        ' When the line has no stored description, the label text comes from the
                        ' warehouse article found by code.
                        toReturn.DescrizionesuEtichetta = toReturn.ArticoloPresunto.Descrizione
                    End If
                    If Formatter.Contains.Data(dr.Item("Data")) Then toReturn.DataVendita = Convert.ToDateTime(dr.Item("Data"))
                    If Formatter.Contains.Data(dr.Item("IVA")) Then toReturn.IVA = Convert.ToDecimal(dr.Item("IVA"))
                    If Formatter.Contains.Data(dr.Item("Note")) Then toReturn.Note = Convert.ToString(dr.Item("Note"))
                    ' Prices, VAT, discount and revenue are all read as Decimal, whatever numeric
                    ' type the column has.
                    If Formatter.Contains.Data(dr.Item("PrezzoFinaleVenditaConIVA")) Then toReturn.PrezzoFinaleVenditaIvato = Convert.ToDecimal(dr.Item("PrezzoFinaleVenditaConIVA"))
                    ' Quantità is read as Int32 through Convert.ToInt32, which rounds to even. A
                    ' stored 2.5 comes back as 2 and 3.5 as 4.
                    If Formatter.Contains.Data(dr.Item("Quantità")) Then toReturn.Quantita = Convert.ToInt32(dr.Item("Quantità"))
                    If Formatter.Contains.Data(dr.Item("Ricavo")) Then toReturn.Ricavo = Convert.ToDecimal(dr.Item("Ricavo"))
                    If Formatter.Contains.Data(dr.Item("Sconto")) Then toReturn.Sconto = Convert.ToDecimal(dr.Item("Sconto"))
                    If Formatter.Contains.Data(dr.Item("Seriale_codice")) Then toReturn.CodiceSeriale = Convert.ToString(dr.Item("Seriale_codice"))
                    If Formatter.Contains.Data(dr.Item("TipoPagamento")) Then toReturn.TipoPagamento = Convert.ToString(dr.Item("TipoPagamento"))
                    If Formatter.Contains.Data(dr.Item("Bloccato")) Then toReturn.Bloccato = Convert.ToBoolean(dr.Item("Bloccato"))
                    If Formatter.Contains.Data(dr.Item("Colore")) Then toReturn.Colore.Colore = Convert.ToString(dr.Item("Colore"))
                    If Formatter.Contains.Data(dr.Item("Taglia")) Then toReturn.Taglia.Taglia = Convert.ToString(dr.Item("Taglia"))
                    ' Tipo_riga is stored as text; the string overload of
                    ' Costanti.Defaults.TipoRiga turns it back into the enum.
                    If Formatter.Contains.Data(dr.Item("Tipo_riga")) Then toReturn.TipoRiga = Costanti.Defaults.TipoRiga(Convert.ToString(dr.Item("Tipo_riga")))
                    If Formatter.Contains.Data(dr.Item("ListinoIVATO")) Then toReturn.ListinoIVATO = Convert.ToDecimal(dr.Item("ListinoIVATO"))
                    If Formatter.Contains.Data(dr.Item("FidelityAssegnati")) Then toReturn.FidelityAssegnati = Convert.ToBoolean(dr.Item("FidelityAssegnati"))


                    ' Reso marks a returned line and ResoData the day of the return; Delete sets
                    ' both when it flags a return.
                    If Formatter.Contains.Data(dr.Item("reso")) Then toReturn.Reso = Convert.ToBoolean(dr.Item("reso"))
                    If Formatter.Contains.Data(dr.Item("ResoData")) Then toReturn.ResoData = Convert.ToDateTime(dr.Item("ResoData"))
                    If Formatter.Contains.Data(dr.Item("ProvenienteDaDocumento")) Then toReturn.ProvenienteDaDocumento = Convert.ToBoolean(dr.Item("ProvenienteDaDocumento"))
                    ' A source document ID also loads the whole document into Documento, which
                    ' costs one more query per mapped row.
                    If Formatter.Contains.Data(dr.Item("ProvenienteIDFattura")) Then
                        toReturn.ProvenienteIDFattura = Convert.ToInt32(dr.Item("ProvenienteIDFattura"))
                        toReturn.Documento = Classi.Documenti.Get(Convert.ToInt32(dr.Item("ProvenienteIDFattura")))
                    End If
                    ' IsMetaArticolo decides later, in Vendita and Reso, whether stock moves
                    ' through Magazzino or MetaArticoli.
                    If Formatter.Contains.Data(dr.Item("metaArticolo")) Then toReturn.IsMetaArticolo = Convert.ToBoolean(dr.Item("metaArticolo"))
                    If Formatter.Contains.Data(dr.Item("Sessione")) Then toReturn.Sessione = Convert.ToInt32(dr.Item("Sessione"))
                    If Formatter.Contains.Data(dr.Item("marcaProduttrice")) Then toReturn.MarcaProduttrice = Convert.ToString(dr.Item("marcaProduttrice"))
                    ' The raw iduser column value is passed to Get_Utente as is.
                    If Formatter.Contains.Data(dr.Item("iduser")) Then toReturn.UtenteAssociato = Classi.Sicurezza.Get_Utente(dr.Item("iduser"))

                    ' Stores the freshly built object so later get(id) and get(dr) calls for this
                    ' ID skip the mapping and all its lookups. toReturn is never Nothing here, so
                    ' only Me.Cache decides.
                    If Not toReturn Is Nothing AndAlso Me.Cache Then DF_cache.set(Enums.cacheIDs.Banco.ToString, toReturn.ID, toReturn)
                Else
                    ' The cached object wins over the row's columns. Every write path must
                    ' therefore evict the ID, as set, Delete and Reso do, or readers see the old
                    ' values.
                    toReturn = DF_cache.get(Enums.cacheIDs.Banco.ToString, toReturn.ID)
                End If


            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Loads one line by ID. An ID of zero or less returns an empty ArticoloBanco without any
    ''' query. With caching on and the ID cached, the cached object is returned; otherwise the Sql
    ''' builder's Banco query, filtered by ID, is run and mapped by get(dr), which also caches the
    ''' result.
    ''' </summary>
    Public Function [get](ByVal id As Integer) As Objects.Strutture.ArticoloBanco
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New Objects.Strutture.ArticoloBanco


        Try
            If id > 0 Then
                ' Same test as in get(dr): caching off, or the ID not yet cached, leads to a
                ' database read.
                If Not Me.Cache OrElse (Me.Cache AndAlso Not DF_cache.exists(Enums.cacheIDs.Banco.ToString, id)) Then

                    Dim s As New Sql(Me.Database.Wrapper.ConnectionString)
                    ' What a missing ID returns depends on Get_DataRow; get(dr) turns a Nothing
                    ' row into an empty ArticoloBanco.
                    toreturn = Me.get(Me.Database.Wrapper.Get_DataRow(s.Banco(s.makeToken(String.Empty, "WHERE ID = " & id, String.Empty, 0))))


                Else
                    ' A cache hit costs no query and returns the stored object.
                    toreturn = DF_cache.get(Enums.cacheIDs.Banco.ToString, id)
                End If
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    ''' <summary>
    ''' Today's lines. Today is midnight of the current date, and Get_Banco compares by calendar
    ''' day, so every line dated today matches whatever its time.
    ''' </summary>
    Public Function Get_VenditeOdierne() As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New List(Of Objects.Strutture.ArticoloBanco)
        Try
            ' The generated SQL and Collection go to throwaway arguments, so only the List is
            ' returned.
            toreturn = Me.Get_Banco(String.Empty, Nothing, Today)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    ''' <summary>
    ''' Central query for list reads. A usable DataBanco restricts the rows to that calendar day. A
    ''' non-empty ArticoloDaCercare restricts them to rows whose Codice or seriale_codice equals it.
    ''' Primi is forwarded to makeToken. The SQL text is returned through SqlString, and the results
    ''' come back both as a List and in COM_Results, a VB Collection.
    ''' </summary>
    Public Function Get_Banco(ByRef SqlString As String, ByRef COM_Results As Microsoft.VisualBasic.Collection, Optional ByVal DataBanco As DateTime = Nothing, Optional ByVal ArticoloDaCercare As String = "", Optional ByVal Primi As Integer = 0) As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If


        Dim toreturn As New List(Of Objects.Strutture.ArticoloBanco)
        ' COM_Results is replaced with a new Collection before anything else, so callers may pass
        ' Nothing and whatever it held before is dropped.
        COM_Results = New Microsoft.VisualBasic.Collection
        Try
            Dim s As New Sql(Me.Database.Wrapper.ConnectionString)
            ' Four shapes of WHERE follow: date and article, date only, article only, or none.
            If Formatter.Contains.Date(DataBanco) Then
                If Formatter.Contains.Text(ArticoloDaCercare) Then
                    ' With both a date and an article, an extra MIN(Data) query runs on every
                    ' call. The comparison uses full DateTime values, so only a DataBanco
                    ' identical to the earliest stored Data, time included, reaches the else
                    ' branch.
                    If DataBanco <> Get_DataPrimaVendita() Then
                        SqlString = s.Banco(s.makeToken("", "WHERE DateDiff(" & Formatter.Constants.Day & ", BANCO.DATA , " & Formatter.Convert.Date(DataBanco) & ") = 0 AND (Codice = " & Formatter.Convert.String(ArticoloDaCercare) & " OR seriale_codice = " & Formatter.Convert.String(ArticoloDaCercare) & ")", "", Primi))
                    Else
                        ' DateDiff(day, Data, DataBanco) < 0 keeps lines dated after DataBanco's
                        ' day. A DataBanco on the 1st and a line on the 3rd give -2, so that line
                        ' is kept, as long as its code or serial matches.
                        SqlString = s.Banco(s.makeToken("", "WHERE DateDiff(" & Formatter.Constants.Day & ", BANCO.DATA , " & Formatter.Convert.Date(DataBanco) & ") < 0 AND (Codice = " & Formatter.Convert.String(ArticoloDaCercare) & " OR seriale_codice = " & Formatter.Convert.String(ArticoloDaCercare) & ")", "", Primi))
                    End If
                Else
                    ' A day difference of 0 means the same calendar day regardless of time. A line
                    ' at 18:30 on the 4th matches a DataBanco of 00:00 on the 4th.
                    SqlString = s.Banco(s.makeToken("", "WHERE DateDiff(" & Formatter.Constants.Day & ", BANCO.DATA , " & Formatter.Convert.Date(DataBanco) & ") = 0", "", Primi))
                End If
            Else
                If Formatter.Contains.Text(ArticoloDaCercare) Then
                    ' Without a date, the code or serial match applies across all days.
                    SqlString = s.Banco(s.makeToken("", "WHERE Codice = " & Formatter.Convert.String(ArticoloDaCercare) & " OR seriale_codice = " & Formatter.Convert.String(ArticoloDaCercare), "", Primi))
                Else
                    ' With neither filter, every line is returned, limited only by whatever
                    ' makeToken does with Primi.
                    SqlString = s.Banco(s.makeToken("", "", "", Primi))
                End If
            End If

            ' Each row goes through get(dr), so lines already in DF_cache come back as their
            ' cached objects.
            For Each dr As DataRow In Me.Database.Wrapper.Get_DataRows(SqlString)
                Dim AInVendi As Objects.Strutture.ArticoloBanco = Me.get(dr)
                toreturn.Add(AInVendi)
                COM_Results.Add(AInVendi)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    ''' <summary>
    ''' Loads the lines whose IDs are in ids, with a single IN query. JoinNumbers turns {3, 7, 12}
    ''' into "3,7,12". The result order is the query's, not that of ids, and IDs without a row are
    ''' simply absent.
    ''' </summary>
    Public Function Get_Banco(ByVal ids As List(Of Integer)) As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New List(Of Objects.Strutture.ArticoloBanco)

        Try
            Dim idString As String = Formatter.Converter.JoinNumbers(ids, ",")
            Dim s As New Sql(Me.Database.Wrapper.ConnectionString)
            ' The WHERE fragment is the only part of the token given here; the other makeToken
            ' arguments are empty and Primi is 0.
            Dim Sqlstring As String = s.Banco(s.makeToken("", "WHERE ID IN (" & idString & ")", "", 0))
            For Each dr As DataRow In Me.Database.Wrapper.Get_DataRows(Sqlstring)
                Dim AInVendi As Objects.Strutture.ArticoloBanco = Me.get(dr)
                toreturn.Add(AInVendi)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function

    ''' <summary>
    ''' One calendar day of lines, with no article filter.
    ''' </summary>
    Public Function Get_Banco(ByVal DataBanco As DateTime) As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New List(Of Objects.Strutture.ArticoloBanco)
        Try
            ' String.Empty and Nothing go to ByRef parameters, so the generated SQL and Collection
            ' are discarded.
            toreturn = Me.Get_Banco(String.Empty, Nothing, DataBanco)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    ''' <summary>
    ''' Collects lines day by day from DataBancoInizio to DataBancoFine, with one query per day. An
    ''' end earlier than the start returns an empty list without any query.
    ''' </summary>
    Public Function Get_Banco(ByVal DataBancoInizio As DateTime, ByVal DataBancoFine As DateTime) As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New List(Of Objects.Strutture.ArticoloBanco)
        Try
            If DataBancoFine >= DataBancoInizio Then
                Dim intervallo As TimeSpan = DataBancoFine.Subtract(DataBancoInizio)
                ' TimeSpan.Days counts whole days only. With a start of 1st 00:00 and an end of
                ' 3rd 00:00, Days is 2 and the loop runs for i = 0, 1 and 2, covering the 1st, 2nd
                ' and 3rd. A partial last day is not counted, so the times of the bounds affect
                ' how many days are read.
                Dim giorni As Integer = intervallo.Days
                For i = 0 To giorni
                    ' Each step keeps the start's time of day, which does not change the result
                    ' because Get_Banco compares by calendar day.
                    Dim StepData As DateTime = DataBancoInizio.AddDays(i)
                    ' Results are appended in day order: all lines of the first day, then the next
                    ' day, and so on.
                    toreturn.AddRange(Me.Get_Banco(StepData))
                Next
            End If

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    ''' <summary>
    ''' Passes Formatter.Constants.NullDate(True) as the date. Which branch of the main overload
    ''' runs depends on whether Formatter.Contains.Date accepts that value.
    ''' </summary>
    Public Function Get_Banco() As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New List(Of Objects.Strutture.ArticoloBanco)
        Try
            toreturn = Me.Get_Banco(String.Empty, Nothing, Formatter.Constants.NullDate(True))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    ''' <summary>
    ''' Like Get_Banco() with no article filter, but forwards primi to makeToken.
    ''' </summary>
    Public Function Get_Banco(ByVal primi As Integer) As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New List(Of Objects.Strutture.ArticoloBanco)
        Try
            toreturn = Me.Get_Banco(String.Empty, Nothing, Formatter.Constants.NullDate(True), String.Empty, primi)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function

    ''' <summary>
    ''' The earliest Data in Banco, or Formatter.Constants.NullDate(True) when the table is empty
    ''' and MIN returns NULL. Get_Banco compares against it to pick its date branch.
    ''' </summary>
    Public Function Get_DataPrimaVendita() As Date
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As Date = Formatter.Constants.NullDate(True)
        Try

            Dim o As Object = Me.Database.Wrapper.Get_SingleData("SELECT Min(Banco.Data) AS PrimaVendita FROM Banco")
            ' Only a value that Formatter.Contains.Data accepts is converted with CDate; otherwise
            ' the null date from the declaration is returned.
            If Formatter.Contains.Data(o) Then toreturn = CDate(o)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function

    ''' <summary>
    ''' The latest Data in Banco, with the same null-date fallback when the table is empty.
    ''' </summary>
    Public Function Get_DataUltimaVendita() As Date
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As Date = Formatter.Constants.NullDate(True)
        Try

            Dim o As Object = Me.Database.Wrapper.Get_SingleData("SELECT Max(Banco.Data) AS UltimaVendita FROM Banco")
            If Formatter.Contains.Data(o) Then toreturn = CDate(o)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function

    ''' <summary>
    ''' Empties the counter. It first removes the [Elenco Articoli in schede] rows joined to Banco
    ''' lines through Banco.ID = [Elenco Articoli in schede].ID, then deletes all Banco rows, then
    ''' clears every cache entry. The order matters: after the Banco delete the join would find
    ''' nothing, and the card entries would remain.
    ''' </summary>
    Public Sub Delete_ALL()
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Try
            Dim o As Object = Me.Database.Wrapper.Get_SingleData("SELECT Max(Banco.Data) AS UltimaVendita FROM Banco")
            ' Both deletes pass False as Execute's second argument.
            Me.Database.Wrapper.Execute("DELETE FROM [Elenco Articoli in schede] where IDArticoloScheda in (SELECT [Elenco Articoli in schede].IDArticoloScheda FROM Banco INNER JOIN [Elenco Articoli in schede] ON Banco.ID = [Elenco Articoli in schede].ID)", False)
            Me.Database.Wrapper.Execute("DELETE FROM [Banco]", False)
            ' deleteALL clears every cached key, not only the Banco one, so Identita and other
            ' cached objects are reloaded afterwards too.
            DF_cache.deleteALL()
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' ID of the most recent line (highest ID) whose Causale equals the argument exactly, or 0 when
    ''' there is none. The TOP 1 query is passed through Sql.PerDialetto with the connection's
    ''' SqlSyntax before it runs.
    ''' </summary>
    Public Function Get_IDBYCausale(ByVal Causale As String) As Integer
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As Integer = 0
        Try

            Dim o As Object = Me.Database.Wrapper.Get_SingleData(Sql.PerDialetto("SELECT TOP 1 ID FROM Banco WHERE Causale = " & Formatter.Convert.String(Causale) & " Order By ID DESC", Database.SqlSyntax))
            ' A NULL or empty result leaves 0, the same value returned for "no match".
            If Formatter.Contains.Data(o) Then toreturn = CInt(o)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    ''' <summary>
    ''' Distinct Causale values that start with WildCard, sorted. WildCard &amp; "%" builds a prefix
    ''' pattern, so "Ven" becomes 'Ven%' and matches "Vendita" and "Venduto". An empty WildCard
    ''' gives '%', which matches every non-null Causale.
    ''' </summary>
    Public Function Get_Causali(ByRef COM_Results As Collection, ByVal WildCard As String) As List(Of String)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toReturn As New List(Of String)
        COM_Results = New Collection
        Try
            Dim SqlString As String = "SELECT Distinct Causale FROM Banco WHERE Causale LIKE " & Formatter.Convert.String(WildCard & "%") & " Order By Causale"
            ' Get_Collection_Strings fills COM_Results and returns the same strings as a List.
            toReturn = Me.Database.Get_Collection_Strings(SqlString, COM_Results)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' All causals. COM_Results is created here and then handed on, and the called overload
    ''' replaces it again with its own new Collection.
    ''' </summary>
    Public Function Get_Causali(ByRef COM_Results As Collection) As List(Of String)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New List(Of String)
        COM_Results = New Collection
        Try
            toreturn = Me.Get_Causali(COM_Results, String.Empty)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try

        Return toreturn
    End Function
    ''' <summary>
    ''' All causals, for callers that need no Collection; Nothing goes to the ByRef parameter and
    ''' the Collection built inside is discarded.
    ''' </summary>
    Public Function Get_Causali() As List(Of String)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New List(Of String)
        Try
            toreturn = Me.Get_Causali(Nothing, String.Empty)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try

        Return toreturn
    End Function

    'Usata per Prendere le Vendite di un Articolo
    Public Function Get_VenditeArticolo(ByRef COM_Results As Collection, ByVal CodiceArticolo As String, Optional ByVal DataVenditaInizio As DateTime = Nothing, Optional ByVal DataVenditaFine As DateTime = Nothing) As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New List(Of Objects.Strutture.ArticoloBanco)
        COM_Results = New Collection
        Try

            Dim SqlString As String = String.Empty
            ' Non-returned lines of one article code, newest first. Customer, supplier and brand
            ' queries use the same date rule. With both bounds, DateDiff(day, Data, Inizio) <= 0
            ' and DateDiff(day, Data, Fine) >= 0 keep days from Inizio to Fine inclusive: Inizio
            ' on the 1st, Fine on the 5th and a line on the 3rd give -2 and 2. With only Inizio
            ' the filter is that single day; with only Fine there is no date filter.
            SqlString = "select Banco.id FROM Banco WHERE [Codice] = " & Formatter.Convert.String(CodiceArticolo)
            SqlString += " AND Banco.Reso = " & Formatter.Convert.Boolean(False)
            If Formatter.Contains.Date(DataVenditaInizio) Then
                If Formatter.Contains.Date(DataVenditaFine) Then
                    SqlString += " AND DateDiff(" & Formatter.Constants.Day & ", BANCO.DATA , " & Formatter.Convert.Date(DataVenditaInizio) & ") <= 0"
                    SqlString += " AND DateDiff(" & Formatter.Constants.Day & ", BANCO.DATA , " & Formatter.Convert.Date(DataVenditaFine) & ") >= 0"
                Else
                    SqlString += " AND DateDiff(" & Formatter.Constants.Day & ", BANCO.DATA , " & Formatter.Convert.Date(DataVenditaInizio) & ") = 0"
                End If
            End If
            SqlString += " ORDER BY Codice ASC , Banco.Data DESC"

            ' Only IDs are selected; each line is then loaded through get(id), so cached lines
            ' cost no query and uncached ones cost one each.
            For Each IDArticolo As Integer In Me.Database.Wrapper.Get_RowsID(Sql.PerDialetto(SqlString, Database.SqlSyntax))
                Dim nuovoArticoloVenduto As Objects.Strutture.ArticoloBanco = Me.get(IDArticolo)
                toreturn.Add(nuovoArticoloVenduto)
                COM_Results.Add(nuovoArticoloVenduto)
            Next

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    ''' <summary>
    ''' Overload without the Collection; Nothing is passed for COM_Results and the called overload
    ''' replaces it.
    ''' </summary>
    Public Function Get_VenditeArticolo(ByVal CodiceArticolo As String, Optional ByVal DataVenditaInizio As DateTime = Nothing, Optional ByVal DataVenditaFine As DateTime = Nothing) As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If


        Dim toreturn As New List(Of Objects.Strutture.ArticoloBanco)
        Try
            toreturn = Me.Get_VenditeArticolo(Nothing, CodiceArticolo, DataVenditaInizio, DataVenditaFine)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    'Usata per Prendere le Vendite dei Clienti
    Public Function Get_VenditeCliente(ByRef COM_Results As Collection, ByVal RagioneSociale As String, Optional ByVal PartitaIVA As String = "", Optional ByVal DataVenditaInizio As DateTime = Nothing, Optional ByVal DataVenditaFine As DateTime = Nothing) As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New List(Of Objects.Strutture.ArticoloBanco)
        COM_Results = New Collection
        Try

            Dim SqlString As String = String.Empty
            ' Customer sales, excluding returns. RagioneSociale and PartitaIVA each apply only
            ' when non-empty, so two empty arguments list every non-returned line. Matching is
            ' exact, with no wildcard, on the name and VAT number copied into each line at sale
            ' time.
            SqlString = "select Banco.id FROM Banco WHERE Reso = " & Formatter.Convert.Boolean(False)

            If Formatter.Contains.Text(RagioneSociale) Then SqlString += " AND RagioneSociale = " & Formatter.Convert.String(RagioneSociale)
            If Formatter.Contains.Text(PartitaIVA) Then SqlString += " AND [PartitaIVA] = " & Formatter.Convert.String(PartitaIVA)
            If Formatter.Contains.Date(DataVenditaInizio) Then
                If Formatter.Contains.Date(DataVenditaFine) Then
                    SqlString += " AND DateDiff(" & Formatter.Constants.Day & ", BANCO.DATA , " & Formatter.Convert.Date(DataVenditaInizio) & ") <= 0"
                    SqlString += " AND DateDiff(" & Formatter.Constants.Day & ", BANCO.DATA , " & Formatter.Convert.Date(DataVenditaFine) & ") >= 0"
                Else
                    SqlString += " AND DateDiff(" & Formatter.Constants.Day & ", BANCO.DATA , " & Formatter.Convert.Date(DataVenditaInizio) & ") = 0"
                End If
            End If
            ' Sorted by customer, then newest first within each customer.
            SqlString += " ORDER BY Banco.RagioneSociale ASC , Banco.Data DESC"

            For Each IDArticolo As Integer In Me.Database.Wrapper.Get_RowsID(Sql.PerDialetto(SqlString, Database.SqlSyntax))
                Dim nuovoArticoloVenduto As Objects.Strutture.ArticoloBanco = Me.get(IDArticolo)
                toreturn.Add(nuovoArticoloVenduto)
                COM_Results.Add(nuovoArticoloVenduto)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    ''' <summary>
    ''' Overload without the Collection, forwarding all filters unchanged.
    ''' </summary>
    Public Function Get_VenditeCliente(ByVal RagioneSociale As String, Optional ByVal PartitaIVA As String = "", Optional ByVal DataVenditaInizio As DateTime = Nothing, Optional ByVal DataVenditaFine As DateTime = Nothing) As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New List(Of Objects.Strutture.ArticoloBanco)
        Try
            toreturn = Me.Get_VenditeCliente(Nothing, RagioneSociale, PartitaIVA, DataVenditaInizio, DataVenditaFine)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    'Usata per Prendere le Vendite dei Fornitori
    Public Function Get_VenditeFornitore(ByRef COM_Results As Collection, ByVal Fornitore As String, Optional ByVal DataVenditaInizio As DateTime = Nothing, Optional ByVal DataVenditaFine As DateTime = Nothing) As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toReturn As New List(Of Objects.Strutture.ArticoloBanco)
        COM_Results = New Microsoft.VisualBasic.Collection
        Try
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogString("Fornitore", Fornitore)
                SmartInspect.Logger.LogDateTime("DataVenditaInizio", DataVenditaInizio)
                SmartInspect.Logger.LogDateTime("DataVenditaFine", DataVenditaFine)
            End If


            Dim SqlString As String = String.Empty
            ' The LEFT JOIN brings in Magazzino.Fornitore by matching Codice. "WHERE 1=1" lets
            ' every optional filter below start with AND. When Fornitore is set, lines whose code
            ' has no warehouse row drop out because their Fornitore is NULL.
            SqlString = "select Banco.id FROM Banco left join Magazzino on Banco.Codice = Magazzino.Codice WHERE 1=1 "
            SqlString += " AND Banco.Reso = " & Formatter.Convert.Boolean(False)
            If Formatter.Contains.Text(Fornitore) Then SqlString += " AND Magazzino.Fornitore = " & Formatter.Convert.String(Fornitore)
            ' The date test uses Formatter.Is.Date, while the sibling queries use
            ' Formatter.Contains.Date; the day bounds are built the same way.
            If Formatter.Is.Date(DataVenditaInizio) Then
                If Formatter.Is.Date(DataVenditaFine) Then
                    SqlString += " AND DateDiff(" & Formatter.Constants.Day & ", BANCO.DATA , " & Formatter.Convert.Date(DataVenditaInizio) & ") <= 0"
                    SqlString += " AND DateDiff(" & Formatter.Constants.Day & ", BANCO.DATA , " & Formatter.Convert.Date(DataVenditaFine) & ") >= 0"
                Else
                    SqlString += " AND DateDiff(" & Formatter.Constants.Day & ", BANCO.DATA , " & Formatter.Convert.Date(DataVenditaInizio) & ") = 0"
                End If
            End If
            ' Lines are grouped by supplier and newest first within each supplier.
            SqlString += " ORDER BY Magazzino.Fornitore ASC , Banco.Data DESC"


            For Each IDArticolo As Integer In Me.Database.Wrapper.Get_RowsID(Sql.PerDialetto(SqlString, Database.SqlSyntax))
                Dim nuovoArticoloVenduto As Objects.Strutture.ArticoloBanco = Me.get(IDArticolo)
                toReturn.Add(nuovoArticoloVenduto)
                COM_Results.Add(nuovoArticoloVenduto)
            Next

            ' The number of lines found is logged after the loop when logging is on.
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogInt("toReturn.Count", toReturn.Count)
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Overload without the Collection.
    ''' </summary>
    Public Function Get_VenditeFornitore(ByVal Fornitore As String, Optional ByVal DataVenditaInizio As DateTime = Nothing, Optional ByVal DataVenditaFine As DateTime = Nothing) As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New List(Of Objects.Strutture.ArticoloBanco)
        Try
            toreturn = Me.Get_VenditeFornitore(Nothing, Fornitore, DataVenditaInizio, DataVenditaFine)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    'Usata per Prendere le Vendite per Marca
    Public Function Get_VenditeMarca(ByRef COM_Results As Collection, ByVal Marca As String, Optional ByVal DataVenditaInizio As DateTime = Nothing, Optional ByVal DataVenditaFine As DateTime = Nothing) As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New List(Of Objects.Strutture.ArticoloBanco)
        COM_Results = New Collection
        Try

            Dim SqlString As String = String.Empty
            ' Brand sales filter on Banco.MarcaProduttrice, the brand stored in the line when it
            ' was written, not on the warehouse article's current brand. An empty Marca drops the
            ' brand filter.
            SqlString = "select Banco.id FROM Banco WHERE Reso = " & Formatter.Convert.Boolean(False)
            If Formatter.Contains.Text(Marca) Then SqlString += " AND Banco.MarcaProduttrice = " & Formatter.Convert.String(Marca)
            If Formatter.Contains.Date(DataVenditaInizio) Then
                If Formatter.Contains.Date(DataVenditaFine) Then
                    SqlString += " AND DateDiff(" & Formatter.Constants.Day & ", BANCO.DATA , " & Formatter.Convert.Date(DataVenditaInizio) & ") <= 0"
                    SqlString += " AND DateDiff(" & Formatter.Constants.Day & ", BANCO.DATA , " & Formatter.Convert.Date(DataVenditaFine) & ") >= 0"
                Else
                    SqlString += " AND DateDiff(" & Formatter.Constants.Day & ", BANCO.DATA , " & Formatter.Convert.Date(DataVenditaInizio) & ") = 0"
                End If
            End If

            ' Sorted by brand, then newest first.
            SqlString += " ORDER BY Banco.MarcaProduttrice ASC , Banco.Data DESC"

            For Each IDArticolo As Integer In Me.Database.Wrapper.Get_RowsID(Sql.PerDialetto(SqlString, Database.SqlSyntax))
                Dim nuovoArticoloVenduto As Objects.Strutture.ArticoloBanco = Me.get(IDArticolo)
                toreturn.Add(nuovoArticoloVenduto)
                COM_Results.Add(nuovoArticoloVenduto)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    ''' <summary>
    ''' Overload without the Collection.
    ''' </summary>
    Public Function Get_VenditeMarca(ByVal Marca As String, Optional ByVal DataVenditaInizio As DateTime = Nothing, Optional ByVal DataVenditaFine As DateTime = Nothing) As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New List(Of Objects.Strutture.ArticoloBanco)
        Try
            toreturn = Me.Get_VenditeMarca(Nothing, Marca, DataVenditaInizio, DataVenditaFine)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function

    'Usata per Prendere gli Articoli Venduti in questa Sessione
    Public Function Get_VenditeSessione(ByRef COM_Results As Collection, ByVal SessionID As Integer) As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New List(Of Objects.Strutture.ArticoloBanco)
        COM_Results = New Collection
        Try
            ' Every line of one session, newest first. Unlike the other listings there is no Reso
            ' filter, so returned lines are included. SessionID is appended as a bare integer.
            For Each IDArticolo As Integer In Me.Database.Wrapper.Get_RowsID("select Banco.id FROM Banco WHERE Sessione = " & SessionID & " ORDER BY Banco.Data DESC")
                Dim nuovoArticoloVenduto As Objects.Strutture.ArticoloBanco = Me.get(IDArticolo)
                toreturn.Add(nuovoArticoloVenduto)
                COM_Results.Add(nuovoArticoloVenduto)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    ''' <summary>
    ''' Overload without the Collection.
    ''' </summary>
    Public Function Get_VenditeSessione(ByVal SessionID As Integer) As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New List(Of Objects.Strutture.ArticoloBanco)
        Try
            toreturn = Me.Get_VenditeSessione(Nothing, SessionID)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    'Per creare anagrafica al volo
    Public Function Get_Clienti(ByRef COM_Results As Microsoft.VisualBasic.Collection) As List(Of Objects.Strutture.ContattoBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toReturn As New List(Of Objects.Strutture.ContattoBanco)
        COM_Results = New Microsoft.VisualBasic.Collection
        Try
            ' Builds one ContattoBanco per distinct (RagioneSociale, PartitaIVA) pair found on
            ' lines, sorted by name. The same name with two VAT numbers gives two entries, and
            ' rows with an empty name are skipped by the test below.
            For Each dr As DataRow In Me.Database.Wrapper.Get_DataRows("SELECT Distinct RagioneSociale , PartitaIVA FROM Banco order by RagioneSociale")
                Dim nuovoC As New Objects.Strutture.ContattoBanco
                If Formatter.Contains.Text(dr.Item("RagioneSociale")) Then nuovoC.RagioneSociale = Convert.ToString(dr.Item("RagioneSociale"))
                ' The name is checked after assignment, so a NULL or blank RagioneSociale leaves
                ' the property empty and the row is not added.
                If Formatter.Contains.Text(nuovoC.RagioneSociale) Then
                    If Formatter.Contains.Text(dr.Item("PartitaIVA")) Then nuovoC.PartitaIVA = Convert.ToString(dr.Item("PartitaIVA"))
                    ' Each entry gets the Cliente contact that Anagrafica finds for the pair, one
                    ' lookup per distinct pair.
                    nuovoC.ContattoPresunto = Classi.Anagrafica.Get(nuovoC.RagioneSociale, nuovoC.PartitaIVA, "Cliente", "", 0)
                    toReturn.Add(nuovoC)
                    COM_Results.Add(nuovoC)
                End If
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Next session number: the highest stored Sessione plus one, so 41 gives 42. An empty table,
    ''' or one where Sessione is NULL on every row, gives 1.
    ''' </summary>
    Public Function Get_NuovaSessione() As Integer
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As Integer = 0
        Try
            Dim o As Object = Me.Database.Wrapper.Get_SingleData("SELECT max(sessione) as NuovaSessione From Banco")
            If Formatter.Contains.Data(o) Then
                ' o + 1 is evaluated on the Object under late binding before CInt converts it.
                toreturn = CInt(o + 1)
            Else
                toreturn = 1
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function

    ''' <summary>
    ''' IDs of zero or less return False with no query and no logging. Otherwise the Banco table is
    ''' queried directly, bypassing DF_cache, so a cached object for a deleted row does not count.
    ''' </summary>
    Public Function Exists(ByVal id As Integer) As Boolean
        Exists = False
        If id > 0 Then
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If

            Try
                Return Me.Database.Wrapper.Exists("SELECT ID FROM [Banco] WHERE [ID] = " & id)
            Catch ex As Exception
                Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            Finally
                If SmartInspect.LogEnabled Then
                    SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
                End If
            End Try

        End If
    End Function
    ''' <summary>
    ''' Finds the ID of a just-inserted line by matching Codice and a Data in the same second, since
    ''' DateDiff in seconds equal to 0 ignores fractions within that second. If two lines with this
    ''' code share the second, the highest ID is returned. Returns 0 when nothing matches.
    ''' </summary>
    Private Function Get_ID(ByVal Codice As String, ByVal DataBanco As DateTime) As Integer
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As Integer = 0
        Try


            Dim o As Object = Me.Database.Wrapper.Get_SingleData(Sql.PerDialetto("select max (ID) as UltimoID FROM [Banco] WHERE Codice = " & Formatter.Convert.String(Codice) & " AND DateDiff(" & Formatter.Constants.Second & ",[Data]," & Formatter.Convert.Date(DataBanco) & ") = 0", Database.SqlSyntax))

            If Formatter.Contains.Data(o) Then
                toreturn = CInt(o)
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    ''' <summary>
    ''' Sale with defaults: a missing customer card is handled with creaAnagraficaAutomaticamente
    ''' True, and the reorder level is checked afterwards.
    ''' </summary>
    Public Function Vendita(ByVal articoloInVendita As Objects.Strutture.ArticoloBanco) As Boolean
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Vendita = False
        Try
            Vendita = Me.Vendita(articoloInVendita, True, True)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Records a sale. Whether the line is new is decided before set runs; set then inserts or
    ''' updates the row. Only a new line that set wrote successfully goes on to the customer-card
    ''' link (SchedaRIF) and the reorder check.
    ''' </summary>
    Public Function Vendita(ByVal articoloInVendita As Objects.Strutture.ArticoloBanco, ByVal creaAnagraficaAutomaticamente As Boolean, Optional ByVal CheckSottoScorta As Boolean = False) As Boolean
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Vendita = False
        Try

            ' Here a missing user only warns; set repeats the check and returns False, so no row
            ' is written in that case.
            If Not Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) Then
                If SmartInspect.LogEnabled Then
                    SmartInspect.Logger.LogWarning("Nessun utente definito")
                End If
                RaiseEvent Message("Nessun utente definito")
            End If
            ' Decided before set runs because set writes the row; checked afterwards, an insert
            ' could no longer be told from an update.
            Dim Flag_Nuova_Vendita As Boolean = Not Me.Exists(articoloInVendita.ID)
            ' set returns False without writing when the user or the customer check fails, and
            ' then nothing below runs.
            Vendita = Me.set(articoloInVendita, creaAnagraficaAutomaticamente)
            If Vendita = True Then

                If Flag_Nuova_Vendita Then
                    ' An empty SchedaRIF means the sale is not tied to any customer card.
                    If Formatter.Contains.Text(articoloInVendita.SchedaRIF) Then

                        If Not Classi.Schede.Exists_Codice(articoloInVendita.SchedaRIF) Then
                            ' A missing card only raises Message; the sale is already written and
                            ' stays recorded.
                            RaiseEvent Message("La scheda non è esistente, l'articolo non verrà inserito in nessuna scheda cliente!")
                        Else
                            Dim IDScheda As Integer = Classi.Schede.Get(articoloInVendita.SchedaRIF).ID
                            ' Adds the line to the card with RealeRIF as its amount. AccontoRIF is
                            ' then recorded as a deposit on the same card, dated at the sale date
                            ' and attributed to the current user.
                            Classi.Schede.set_ArticoloScheda(IDScheda, articoloInVendita.ID, CDbl(articoloInVendita.RealeRIF))
                            Dim acconto As New Objects.Strutture.Acconto
                            acconto.IDScheda = IDScheda
                            acconto.Data = articoloInVendita.DataVendita
                            acconto.Acconto = CDec(articoloInVendita.AccontoRIF)
                            acconto.Note = "Movimentazione dal banco"
                            acconto.UtenteAssociato = Classi.Sicurezza.Get_UtenteCorrente()
                            Classi.Schede.Set_Acconto(acconto)
                        End If

                    End If
                    ' Meta-articles are unloaded through MetaArticoli rather than Magazzino, so
                    ' the Magazzino reorder check runs only for normal articles, and only when
                    ' CheckSottoScorta is True.
                    If Not articoloInVendita.IsMetaArticolo Then
                        If CheckSottoScorta Then
                            Me.check_quantita(articoloInVendita.Codice)
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Writes one line. An ID not present in Banco leads to an INSERT followed by stock, serial or
    ''' variant movements, and the new ID is read back by code and date. An existing ID is updated
    ''' in place with no stock movement, and its cache entry is evicted. Returns False without
    ''' writing when there is no current user or ControllaAnagrafica rejects the customer.
    ''' </summary>
    Private Function [set](ByVal ArticoloInVendita As Objects.Strutture.ArticoloBanco, ByVal creaAnagraficaAutomaticamente As Boolean) As Boolean
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        [set] = False
        Try

            ' Every field of the incoming line is logged, but only when logging is on.
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogString("ArticoloInVendita.Codice", ArticoloInVendita.Codice)
                SmartInspect.Logger.LogInt("ArticoloInVendita.Quantita", ArticoloInVendita.Quantita)
                SmartInspect.Logger.LogDecimal("ArticoloInVendita.PrezzoFinaleVenditaIvato", ArticoloInVendita.PrezzoFinaleVenditaIvato)
                SmartInspect.Logger.LogInt("ArticoloInVendita.ID", ArticoloInVendita.ID)
                SmartInspect.Logger.LogString("ArticoloInVendita.AccontoRIF", ArticoloInVendita.AccontoRIF)
                SmartInspect.Logger.LogInt("ArticoloInVendita.ArticoloPresunto.ID", ArticoloInVendita.ArticoloPresunto.ID)
                SmartInspect.Logger.LogBool("ArticoloInVendita.Bloccato", ArticoloInVendita.Bloccato)
                SmartInspect.Logger.LogString("ArticoloInVendita.Causale", ArticoloInVendita.Causale)
                SmartInspect.Logger.LogString("ArticoloInVendita.Cliente.RagioneSociale", ArticoloInVendita.Cliente.RagioneSociale)
                SmartInspect.Logger.LogString("ArticoloInVendita.Cliente.PartitaIVA", ArticoloInVendita.Cliente.PartitaIVA)
                SmartInspect.Logger.LogInt("ArticoloInVendita.Cliente.ContattoPresunto.ID", ArticoloInVendita.Cliente.ContattoPresunto.ID)
                SmartInspect.Logger.LogString("ArticoloInVendita.CodiceSeriale", ArticoloInVendita.CodiceSeriale)
                SmartInspect.Logger.LogDateTime("ArticoloInVendita.DataVendita", ArticoloInVendita.DataVendita)
                SmartInspect.Logger.LogString("ArticoloInVendita.DescrizionesuEtichetta", ArticoloInVendita.DescrizionesuEtichetta)
                SmartInspect.Logger.LogInt("ArticoloInVendita.Documento.ID", ArticoloInVendita.Documento.ID)
                SmartInspect.Logger.LogBool("ArticoloInVendita.ProvenienteDaDocumento", ArticoloInVendita.ProvenienteDaDocumento)
                SmartInspect.Logger.LogBool("ArticoloInVendita.FidelityAssegnati", ArticoloInVendita.FidelityAssegnati)
                SmartInspect.Logger.LogInt("ArticoloInVendita.ProvenienteIDFattura", ArticoloInVendita.ProvenienteIDFattura)
                SmartInspect.Logger.LogBool("ArticoloInVendita.IsIdentita", ArticoloInVendita.IsIdentita)
                SmartInspect.Logger.LogBool("ArticoloInVendita.IsMetaArticolo", ArticoloInVendita.IsMetaArticolo)
                SmartInspect.Logger.LogDecimal("ArticoloInVendita.IVA", CDec(ArticoloInVendita.IVA))
                SmartInspect.Logger.LogDecimal("ArticoloInVendita.ListinoIVATO", ArticoloInVendita.ListinoIVATO)
                SmartInspect.Logger.LogString("ArticoloInVendita.MarcaProduttrice", ArticoloInVendita.MarcaProduttrice)
                SmartInspect.Logger.LogString("ArticoloInVendita.Note", ArticoloInVendita.Note)
                SmartInspect.Logger.LogBool("ArticoloInVendita.Reso", ArticoloInVendita.Reso)
                SmartInspect.Logger.LogDateTime("ArticoloInVendita.ResoData", ArticoloInVendita.ResoData)
                SmartInspect.Logger.LogDecimal("ArticoloInVendita.CodiceRicavo", ArticoloInVendita.Ricavo)
                SmartInspect.Logger.LogString("ArticoloInVendita.SchedaRIF", ArticoloInVendita.SchedaRIF)
                SmartInspect.Logger.LogDecimal("ArticoloInVendita.Sconto", CDec(ArticoloInVendita.Sconto))
                SmartInspect.Logger.LogInt("ArticoloInVendita.Sessione", ArticoloInVendita.Sessione)
                SmartInspect.Logger.LogInt("ArticoloInVendita.SessioneCounter", ArticoloInVendita.SessioneCounter)
                SmartInspect.Logger.LogString("ArticoloInVendita.TipoPagamento", ArticoloInVendita.TipoPagamento)
                SmartInspect.Logger.LogString("ArticoloInVendita.TipoRiga", ArticoloInVendita.TipoRiga.ToString)
                SmartInspect.Logger.LogString("ArticoloInVendita.Colore.Colore", ArticoloInVendita.Colore.Colore)
                SmartInspect.Logger.LogInt("ArticoloInVendita.Colore.OLEcolor", ArticoloInVendita.Colore.OLEcolor)
                SmartInspect.Logger.LogString("ArticoloInVendita.Taglia.Taglia", ArticoloInVendita.Taglia.Taglia)
                SmartInspect.Logger.LogString("ArticoloInVendita.Taglia.Descrizione", ArticoloInVendita.Taglia.Descrizione)
            End If

            ' Unlike in Vendita, a missing user stops the write here.
            If Not Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) Then
                If SmartInspect.LogEnabled Then
                    SmartInspect.Logger.LogWarning("Nessun utente definito")
                End If
                RaiseEvent Message("Nessun utente definito")
                Return False
            End If

            ' The creaAnagraficaAutomaticamente flag is passed to ControllaAnagrafica, together
            ' with the customer's name and VAT number as a Cliente. A False answer stops the write
            ' before any SQL is built.
            If Not Classi.Anagrafica.ControllaAnagrafica(creaAnagraficaAutomaticamente, True, ArticoloInVendita.Cliente.RagioneSociale, "Cliente", ArticoloInVendita.Cliente.PartitaIVA, "", -1, "", "", "", "") Then
                Return False
            End If
            ' Same "Nessuno" placeholder as scriviNelBanco; Reso later skips Identita for it.
            If Not Formatter.Contains.Text(ArticoloInVendita.CodiceSeriale) Then
                ArticoloInVendita.CodiceSeriale = "Nessuno"
            End If

            Dim SqlString As String = String.Empty
            ' Exists queries the database, so a line whose ID is 0 or not in Banco takes the
            ' insert path.
            If Not Me.Exists(ArticoloInVendita.ID) Then

                ' Lists 28 columns, from Codice to IDUser. The VALUES below follow this order,
                ' including the comma that the serial branches add before Seriale_codice.
                SqlString = "INSERT INTO Banco "
                SqlString += "("
                SqlString += "Codice,"
                SqlString += "Descrizione,"
                SqlString += "Quantità,"
                SqlString += "IVA,"
                SqlString += "Causale,"
                SqlString += "PrezzoFinaleVenditaConIVA,"
                SqlString += "Data,"
                SqlString += "Sconto,"
                SqlString += "RagioneSociale,"
                SqlString += "PartitaIVA,"
                SqlString += "TipoPagamento,"
                SqlString += "ListinoIVATO,"
                SqlString += "Bloccato,"
                SqlString += "Taglia,"
                SqlString += "Colore,"
                SqlString += "[Note],"
                SqlString += "Seriale_codice,"
                SqlString += "Tipo_riga,"
                SqlString += "FidelityAssegnati,"
                SqlString += "Reso,"
                SqlString += "ResoData,"
                SqlString += "Sessione,"
                SqlString += "ProvenienteDaDocumento,"
                SqlString += "ProvenienteIDFattura,"
                SqlString += "MetaArticolo,"
                SqlString += "MarcaProduttrice,"
                SqlString += "data_creazione,"
                SqlString += "IDUser"
                SqlString += ")"
                SqlString += " VALUES "
                SqlString += "("
                SqlString += Formatter.Convert.String(ArticoloInVendita.Codice) & ","
                SqlString += Formatter.Convert.String(ArticoloInVendita.DescrizionesuEtichetta) & ","
                ' Quantita is an integer and is appended without the formatter.
                SqlString += ArticoloInVendita.Quantita & ","
                SqlString += Formatter.Convert.Number(CDbl(ArticoloInVendita.IVA)) & ","
                SqlString += Formatter.Convert.String(ArticoloInVendita.Causale) & ","
                SqlString += Formatter.Convert.Number(ArticoloInVendita.PrezzoFinaleVenditaIvato) & ","

                ' The sale date is what Get_ID later matches, to the second, to recover the new
                ' ID.
                SqlString += Formatter.Convert.Date(ArticoloInVendita.DataVendita) & ","
                SqlString += Formatter.Convert.Number(CDbl(ArticoloInVendita.Sconto)) & ","
                SqlString += Formatter.Convert.String(ArticoloInVendita.Cliente.RagioneSociale) & ","
                SqlString += Formatter.Convert.String(ArticoloInVendita.Cliente.PartitaIVA) & ","
                SqlString += Formatter.Convert.String(ArticoloInVendita.TipoPagamento) & ","
                ' ListinoIVATO is not taken from the incoming object. It is the current list price
                ' with VAT of the warehouse article or, for meta-articles, of the MetaArticoli
                ' entry.
                If Not ArticoloInVendita.IsMetaArticolo Then
                    SqlString += Formatter.Convert.Number(Classi.Magazzino.Get(ArticoloInVendita.Codice, "", "", "").ListinoIVA) & ","
                Else
                    SqlString += Formatter.Convert.Number(Classi.MetaArticoli.Get(ArticoloInVendita.Codice).ListinoIVAInclusa) & ","
                End If
                ' New lines are always stored with Bloccato False; only the UPDATE path writes the
                ' object's Bloccato value.
                SqlString += Formatter.Convert.Boolean(False) & ","
                SqlString += Formatter.Convert.String(ArticoloInVendita.Taglia.Taglia) & ","
                SqlString += Formatter.Convert.String(ArticoloInVendita.Colore.Colore) & ","
                ' Note is appended without a trailing comma; both branches below open with the
                ' comma before the serial.
                SqlString += Formatter.Convert.String(ArticoloInVendita.Note)

                ' Stock side effects run here, while the SQL is still being built and before the
                ' INSERT executes. Non-identity lines unload the size/colour variant; identity
                ' lines mark their serial "Non disponibile" for the sold quantity.
                If Not ArticoloInVendita.IsIdentita Then
                    SqlString += "," & Formatter.Convert.String(ArticoloInVendita.CodiceSeriale) & ","

                    Classi.Identita.set_Scarica_Varianti(ArticoloInVendita.Codice, ArticoloInVendita.Quantita, Enums.AzioneMagazzino.Scarica, ArticoloInVendita.Taglia.Taglia, ArticoloInVendita.Colore.Colore, ArticoloInVendita.CodiceSeriale, True)
                Else
                    SqlString += "," & Formatter.Convert.String(ArticoloInVendita.CodiceSeriale) & ","
                    Classi.Identita.Set_Stato_Seriale(ArticoloInVendita.CodiceSeriale, "Non disponibile", False, ArticoloInVendita.Quantita)
                End If

                ' Tipo_riga is stored as the text Costanti.Defaults.TipoRiga gives for the
                ' object's enum value.
                SqlString += Formatter.Convert.String(Costanti.Defaults.TipoRiga(ArticoloInVendita.TipoRiga)) & ","
                SqlString += Formatter.Convert.Boolean(ArticoloInVendita.FidelityAssegnati) & ","
                SqlString += Formatter.Convert.Boolean(ArticoloInVendita.Reso) & ","
                ' ResoData is written on insert too, as whatever date the object holds.
                SqlString += Formatter.Convert.Date(ArticoloInVendita.ResoData) & ","
                SqlString += ArticoloInVendita.Sessione & ","
                SqlString += Formatter.Convert.Boolean(ArticoloInVendita.ProvenienteDaDocumento) & ","
                SqlString += ArticoloInVendita.ProvenienteIDFattura & ","
                SqlString += Formatter.Convert.Boolean(ArticoloInVendita.IsMetaArticolo) & ","
                SqlString += Formatter.Convert.String(ArticoloInVendita.MarcaProduttrice) & ","
                ' data_creazione comes from Formatter.Constants.Date, independent of DataVendita.
                SqlString += Formatter.Constants.Date & ","
                SqlString &= Classi.Sicurezza.Get_UtenteCorrente.ID
                SqlString += ")"

                [set] = Me.Database.Wrapper.Execute(SqlString)
                ' A failed INSERT ends the method with False before the ID lookup and the
                ' warehouse unload.
                If Not [set] Then Exit Function
                ' The INSERT does not return the new key, so it is recovered from the code and
                ' sale date.
                ArticoloInVendita.ID = Me.Get_ID(ArticoloInVendita.Codice, ArticoloInVendita.DataVendita)

                ' The sold quantity is unloaded from Magazzino for normal articles or from
                ' MetaArticoli for meta-articles, and only after a successful INSERT.
                If Not ArticoloInVendita.IsMetaArticolo Then
                    Classi.Magazzino.AggiornaQuantita(ArticoloInVendita.Codice, ArticoloInVendita.Quantita, Enums.AzioneMagazzino.Scarica)
                Else
                    Classi.MetaArticoli.set_ScaricaMetaArticolo(ArticoloInVendita.Codice, ArticoloInVendita.Quantita)
                End If

            Else
                ' The UPDATE rewrites the editable columns but leaves MetaArticolo,
                ' MarcaProduttrice and data_creazione as stored, and moves no stock. Unlike the
                ' insert, it writes Bloccato and takes ListinoIVATO from the object.
                SqlString = "UPDATE Banco SET "
                SqlString += "Codice = " & Formatter.Convert.String(ArticoloInVendita.Codice) & ","
                SqlString += "Descrizione = " & Formatter.Convert.String(ArticoloInVendita.DescrizionesuEtichetta) & ","
                SqlString += "Quantità = " & ArticoloInVendita.Quantita & ","
                SqlString += "IVA = " & Formatter.Convert.Number(CDbl(ArticoloInVendita.IVA)) & ","
                SqlString += "PrezzofinalevenditaconIVA = " & Formatter.Convert.Number(ArticoloInVendita.PrezzoFinaleVenditaIvato) & ","

                SqlString += "Data = " & Formatter.Convert.Date(ArticoloInVendita.DataVendita) & ","
                SqlString += "Sconto = " & Formatter.Convert.Number(CDbl(ArticoloInVendita.Sconto)) & ","
                SqlString += "[Note] = " & Formatter.Convert.String(ArticoloInVendita.Note) & ","
                SqlString += "Seriale_codice = " & Formatter.Convert.String(ArticoloInVendita.CodiceSeriale) & ","
                SqlString += "Bloccato = " & Formatter.Convert.Boolean(ArticoloInVendita.Bloccato) & ","
                SqlString += "Tipo_riga = " & Formatter.Convert.String(Costanti.Defaults.TipoRiga(ArticoloInVendita.TipoRiga)) & ","
                SqlString += "ListinoIVATO = " & Formatter.Convert.Number(ArticoloInVendita.ListinoIVATO) & ","
                SqlString += "Causale = " & Formatter.Convert.String(ArticoloInVendita.Causale) & ","
                SqlString += "RagioneSociale = " & Formatter.Convert.String(ArticoloInVendita.Cliente.RagioneSociale) & ","
                SqlString += "PartitaIVA = " & Formatter.Convert.String(ArticoloInVendita.Cliente.PartitaIVA) & ","
                SqlString += "TipoPagamento = " & Formatter.Convert.String(ArticoloInVendita.TipoPagamento) & ","
                SqlString += "Taglia  = " & Formatter.Convert.String(ArticoloInVendita.Taglia.Taglia) & ","
                SqlString += "Colore = " & Formatter.Convert.String(ArticoloInVendita.Colore.Colore) & ","
                SqlString += "FidelityAssegnati = " & Formatter.Convert.Boolean(ArticoloInVendita.FidelityAssegnati) & ","
                SqlString += "Reso = " & Formatter.Convert.Boolean(ArticoloInVendita.Reso) & ","
                SqlString += "ResoData = " & Formatter.Convert.Date(ArticoloInVendita.ResoData) & ","
                SqlString += "Sessione = " & ArticoloInVendita.Sessione & ","
                SqlString += "ProvenienteDaDocumento = " & Formatter.Convert.Boolean(ArticoloInVendita.ProvenienteDaDocumento) & ","
                SqlString += "ProvenienteIDFattura = " & ArticoloInVendita.ProvenienteIDFattura & ","
                ' The current user becomes IDUser on every update, replacing whoever wrote the
                ' line before.
                SqlString += "IDUser = " & Classi.Sicurezza.Get_UtenteCorrente.ID
                SqlString += " WHERE ID = " & ArticoloInVendita.ID
                [set] = Me.Database.Wrapper.Execute(SqlString)
                ' The entry is evicted after the UPDATE, so the next get(id) reloads from the
                ' database.
                If Me.Cache AndAlso ArticoloInVendita.ID > 0 Then DF_cache.delete(Enums.cacheIDs.Banco.ToString, ArticoloInVendita.ID)
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Raises Message "Articolo sottoscorta!" when Magazzino reports the code under its reorder
    ''' level; nothing else changes.
    ''' </summary>
    Private Sub check_quantita(ByVal Codice As String)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If
        Try
            If Classi.Magazzino.Is_SottoScorta(Codice) Then RaiseEvent Message("Articolo sottoscorta!")
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' This sums PrezzoFinaleVenditaConIVA as stored for one day, excluding returns. Quantità and
    ''' Sconto are not applied, and the result is 0 when nothing matches. Only Access, MSSQL and
    ''' MySql syntax are built; any other syntax throws.
    ''' </summary>
    Public Function Get_VendutoGiornaliero(ByVal DataInterrogazioneBanco As DateTime) As Decimal
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As Decimal = 0
        Try

            Dim SqlString As String = String.Empty
            ' Only the MySql branch adds a parameter; the other dialects inline the date and pass
            ' an empty array.
            Dim parametri As New List(Of IDataParameter)
            Select Case Database.Syntax
                Case SqlSyntax.Access
                    SqlString = "SELECT Sum(PrezzofinalevenditaconIVA) AS Fatturato FROM Banco WHERE"
                    ' Access matches the Data column formatted as dd/mm/yyyy text against the
                    ' literal Formatter.Convert.Date builds.
                    SqlString += " Format(Data, 'dd/mm/yyyy') = " & Formatter.Convert.Date(DataInterrogazioneBanco)
                    SqlString += " AND Reso = " & Formatter.Convert.Boolean(False)
                    ' The WHERE already fixes one day, so grouping by the day string gives at most
                    ' one row, and the sum is its first selected column.
                    SqlString += " GROUP BY Format(Data, 'dd/mm/yyyy')"
                Case SqlSyntax.MSSQL
                    ' In MSSQL, datediff(d, ...) = 0 selects the calendar day, and convert style
                    ' 103 gives the dd/mm/yyyy string used for grouping.
                    SqlString = "SELECT Sum(PrezzofinalevenditaconIVA) AS Fatturato , " & _
                                "convert (char(10) ,  Banco.Data , 103) FROM Banco " & _
                                "WHERE Reso = " & Formatter.Convert.Boolean(False) & _
                                " AND datediff(d, BANCO.DATA , " & Formatter.Convert.Date(DataInterrogazioneBanco) & ") = 0 " & _
                                "GROUP BY convert (char(10) ,  Banco.Data , 103)"
                Case SqlSyntax.MySql
                    SqlString = "SELECT Sum(PrezzofinalevenditaconIVA) AS Fatturato , " & _
                                "DATE_FORMAT(Banco.Data, '%d/%m/%Y') FROM Banco " & _
                                "WHERE Reso = " & Formatter.Convert.Boolean(False) & _
                                " AND DATEDIFF(?, Banco.Data) = 0 " & _
                                "GROUP BY DATE_FORMAT(Banco.Data, '%d/%m/%Y')"
                    parametri.Add(Me.Database.Wrapper.Parameter("@Data", DataInterrogazioneBanco))
                Case Else
                    Throw New Exception("Tipo dato non definito")
            End Select

            Dim o As Object = Me.Database.Wrapper.Get_SingleData(SqlString, parametri.ToArray)
            If Formatter.Contains.Data(o) Then toreturn = CDec(o)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function

    ''' <summary>
    ''' Lines flagged Reso, optionally only those returned on the given day. The day filter uses
    ''' ResoData, not the sale date. The generated SQL is returned through SqlString and the lines
    ''' through both the List and COM_Results.
    ''' </summary>
    Public Function Get_Resi(ByRef SqlString As String, ByRef COM_Results As Microsoft.VisualBasic.Collection, Optional ByVal DataInterrogazioneBanco As DateTime = Nothing) As List(Of Objects.Strutture.ArticoloBanco)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New List(Of Objects.Strutture.ArticoloBanco)
        COM_Results = New Microsoft.VisualBasic.Collection
        Try

            Dim Where As String = "WHERE Reso = " & Formatter.Convert.Boolean(True)
            Dim s As New Sql(Me.Database.Wrapper.ConnectionString)
            ' The day test is the same calendar-day DateDiff used elsewhere, applied to ResoData.
            If Formatter.Contains.Date(DataInterrogazioneBanco) Then Where += " AND  DateDiff(" & Formatter.Constants.Day & ", BANCO.ResoData , " & Formatter.Convert.Date(DataInterrogazioneBanco) & ") = 0"
            SqlString = s.Banco(s.makeToken("", Where, "", 0))

            ' Rows go through get(dr), so cached objects may stand in for row data.
            For Each dr As DataRow In Me.Database.Wrapper.Get_DataRows(SqlString)
                Dim nuovoArticoloVenduto As Objects.Strutture.ArticoloBanco = Me.get(dr)
                toreturn.Add(nuovoArticoloVenduto)
                COM_Results.Add(nuovoArticoloVenduto)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    ''' <summary>
    ''' Removes or flags one line according to azione. Rientre and Cancella delete the row; Reso
    ''' sets the flag, stamps ResoData and records the user. No stock moves here; Reso moves stock
    ''' before calling in. On success the cache entry is evicted and True returned.
    ''' </summary>
    Public Function Delete(ByVal IDVendita As Integer, ByVal azione As Enums.AzioneBanco) As Boolean
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Delete = False
        Try
            If Not Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) Then
                If SmartInspect.LogEnabled Then
                    SmartInspect.Logger.LogWarning("Nessun utente definito")
                End If
                RaiseEvent Message("Nessun utente definito")
                Return False
            End If
            ' Exists bypasses the cache, so only a row actually in Banco can be deleted or
            ' flagged.
            If Not Me.Exists(IDVendita) Then Return False

            ' get(id) may return a cached object, so Bloccato and Reso come from the cache if the
            ' line is cached.
            Dim ArticoloToDelete As Objects.Strutture.ArticoloBanco = Me.get(IDVendita)

            ' A locked (Bloccato) line accepts only Cancella; Rientre or Reso on it raise Message
            ' and return False.
            If ArticoloToDelete.Bloccato AndAlso azione <> Enums.AzioneBanco.Cancella Then
                RaiseEvent Message("Non è possibile modificare questo articolo nel banco!")
                Return False
            End If

            ' A line already returned accepts no action at all, Cancella included.
            If ArticoloToDelete.Reso Then
                RaiseEvent Message("Articolo già reso: non è possibile eliminarlo, renderlo o rientrarlo nuovamente!")
                Return False
            End If

            ' An azione other than Rientre, Cancella or Reso runs no SQL but still evicts the
            ' cache entry and returns True.
            If azione = Enums.AzioneBanco.Rientre OrElse azione = Enums.AzioneBanco.Cancella Then
                If Not Me.Database.Wrapper.Execute("DELETE FROM [Banco] WHERE [ID] = " & IDVendita) Then
                    Return False
                End If
            ElseIf azione = Enums.AzioneBanco.Reso Then
                ' ResoData takes Formatter.Constants.Date, and IDUser is overwritten with the
                ' current user.
                If Not Me.Database.Wrapper.Execute("UPDATE Banco SET Reso = " & Formatter.Convert.Boolean(True) & " , ResoData = " & Formatter.Constants.Date & " , IDUser = " & Classi.Sicurezza.Get_UtenteCorrente.ID & " WHERE ID = " & IDVendita) Then Return False
            End If
            ' The entry is evicted after the write, so get(id) cannot return the object as it was
            ' before the delete or flag.
            DF_cache.delete(Enums.cacheIDs.Banco.ToString, IDVendita)
            Delete = True
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Delete with Cancella, the only action a locked line accepts.
    ''' </summary>
    Public Function Delete(ByVal IDVendita As Integer) As Boolean
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Delete = False
        Try
            Delete = Me.Delete(IDVendita, Enums.AzioneBanco.Cancella)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns a line using its own stored code, serial, quantity, size, colour and meta flag.
    ''' RendiSoloArticoliConStatoNonDisponibile is passed as False.
    ''' </summary>
    Public Function Reso(ByVal IDVendita As Integer) As Boolean
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Reso = False
        Try
            ' Loaded through get(id), so with caching on these values may come from the cache; the
            ' main overload evicts the entry before reading the flags.
            Dim ArticoloToDelete As Objects.Strutture.ArticoloBanco = Me.get(IDVendita)
            Reso = Me.Reso(ArticoloToDelete.Codice, ArticoloToDelete.CodiceSeriale, ArticoloToDelete.Quantita, ArticoloToDelete.Taglia.Taglia, ArticoloToDelete.Colore.Colore, False, ArticoloToDelete.IsMetaArticolo, ArticoloToDelete.ID)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Shorter return: no serial, size or colour, and the line is treated as a normal article, so
    ''' only the warehouse quantity is reloaded before the line is flagged.
    ''' </summary>
    Public Function Reso(ByVal Codice As String, ByVal Quantità As Single, ByVal IDVendita As Integer) As Boolean
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Reso = False
        Try
            Reso = Me.Reso(Codice, String.Empty, Quantità, String.Empty, String.Empty, False, False, IDVendita)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Full return. It puts the goods back (warehouse quantity, serial status and variants, or the
    ''' meta-article) and then flags the line through Delete with AzioneBanco.Reso.
    ''' </summary>
    Public Function Reso(ByVal Codice As String, ByVal Seriale As String, ByVal Quantità As Single, ByVal Taglia As String, ByVal Colore As String, ByVal RendiSoloArticoliConStatoNonDisponibile As Boolean, ByVal IsMetaArticolo As Boolean, ByVal IDVendita As Integer) As Boolean
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Reso = False
        Try

            ' A missing user stops the return before any cache or stock change.
            If Not Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) Then
                If SmartInspect.LogEnabled Then
                    SmartInspect.Logger.LogWarning("Nessun utente definito")
                End If
                RaiseEvent Message("Nessun utente definito")
                Return False
            End If

            ' The entry is evicted first, so the get below reads the current Bloccato and Reso
            ' values from the database.
            DF_cache.delete(Enums.cacheIDs.Banco.ToString, IDVendita)
            ' A blocked or already returned line is refused by Delete before any stock moves.
            Dim daRendere As Objects.Strutture.ArticoloBanco = Me.get(IDVendita)
            If daRendere.Bloccato OrElse daRendere.Reso Then Return Me.Delete(IDVendita, Enums.AzioneBanco.Reso)

            If Not IsMetaArticolo Then
                ' Stock, serial and variant movements happen before Delete flags the line.
                Classi.Magazzino.AggiornaQuantita(Codice, Quantità, Enums.AzioneMagazzino.Carica)
                ' "Nessuno" is the placeholder stored for lines without a serial, so it is never
                ' looked up in Identita.
                If Formatter.Contains.Text(Seriale) AndAlso Seriale <> "Nessuno" Then
                    Dim q As String = String.Empty
                    q = "UPDATE Identita SET "
                    q += " Stato = " & Formatter.Convert.String("Disponibile") & ","
                    q += " IDUser = " & Classi.Sicurezza.Get_UtenteCorrente.ID
                    q += " WHERE Codice = " & Formatter.Convert.String(Codice) & " AND Seriale_codice = " & Formatter.Convert.String(Seriale)
                    ' With the flag set, only a serial currently "Non disponibile" becomes
                    ' "Disponibile"; otherwise any matching Identita row is reset.
                    If RendiSoloArticoliConStatoNonDisponibile Then q += " AND Stato = " & Formatter.Convert.String("Non disponibile")
                    ' A failed Identita update returns False, after the warehouse quantity has
                    ' already been reloaded and before the variants are handled.
                    If Not Me.Database.Wrapper.Execute(q) Then
                        Return False
                    End If
                    ' Each Identita row for this code and serial is evicted from DF_cache under
                    ' the Identita key. The lookup uses positional ? parameters in the order
                    ' Codice, Seriale.
                    For Each i As Integer In Me.Database.Wrapper.Get_Rows("SELECT IDidentità FROM Identita WHERE Codice = ? AND Seriale_codice = ?", Me.Database.Wrapper.Parameter("@Codice", Codice), Me.Database.Wrapper.Parameter("@Seriale", Seriale))
                        DF_cache.delete(Enums.cacheIDs.Identita.ToString, i)
                    Next
                End If
                ' Runs only when a size or colour is given. CInt rounds the Single quantity to
                ' even first: 2.5 becomes 2 and 3.5 becomes 4.
                If Formatter.Contains.Text(Taglia) OrElse Formatter.Contains.Text(Colore) Then Classi.Identita.set_Scarica_Varianti(Codice, CInt(Quantità), Enums.AzioneMagazzino.Carica, Taglia, Colore, Seriale, False)
            Else
                ' Meta-articles are reloaded through MetaArticoli, with no serial or variant
                ' handling.
                Classi.MetaArticoli.set_CaricaMetaArticolo(Codice, Quantità)
            End If

            ' The result is Delete's, so Reso is True only if flagging the line succeeds.
            Reso = Me.Delete(IDVendita, Enums.AzioneBanco.Reso)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
    End Function

    ''' <summary>
    ''' True when Get_Resi finds at least one returned line, limited to that ResoData day when a
    ''' date is given. Every such line is loaded and mapped just to be counted.
    ''' </summary>
    Public Function Exists_Resi(Optional ByVal DataInterrogazioneBanco As DateTime = Nothing) As Boolean
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Exists_Resi = False
        Try
            If Me.Get_Resi(String.Empty, Nothing, DataInterrogazioneBanco).Count > 0 Then
                Exists_Resi = True
            Else
                Exists_Resi = False
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Counts all lines, returned ones included.
    ''' </summary>
    Public Function Get_CountOfVendite() As Integer
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Get_CountOfVendite = 0
        Try
            ' The Object from Get_SingleData is converted implicitly to Integer.
            Get_CountOfVendite = Me.Database.Wrapper.Get_SingleData("SELECT Count (ID) AS Tot FROM [Banco]")
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds a pre-filled counter line from a warehouse article ID. An ID that Magazzino reports
    ''' as missing yields an empty ArticoloBanco.
    ''' </summary>
    Public Function RiempieDaMagazzino(ByVal idArticoloMagazzino As Integer) As Objects.Strutture.ArticoloBanco
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New Objects.Strutture.ArticoloBanco
        Try
            If Classi.Magazzino.Exists(idArticoloMagazzino) Then
                toreturn = Me.RiempieDaMagazzino(Classi.Magazzino.Get(idArticoloMagazzino))
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    ''' <summary>
    ''' Resolves the code to an article ID and goes through the ID overload, so the existence check
    ''' there decides whether anything is copied.
    ''' </summary>
    Public Function RiempieDaMagazzino(ByVal CodiceArticoloMagazzino As String) As Objects.Strutture.ArticoloBanco
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New Objects.Strutture.ArticoloBanco
        Try
            toreturn = Me.RiempieDaMagazzino(Classi.Magazzino.Get(CodiceArticoloMagazzino, "", "", "").ID)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    ''' <summary>
    ''' Copies code, colour, description, VAT, list price, brand and size from the warehouse
    ''' article, and marks the line as normal, non-identity and non-meta. Quantity, sale price,
    ''' discount, customer and date keep the defaults of a new ArticoloBanco.
    ''' </summary>
    Public Function RiempieDaMagazzino(ByVal ArticoloMagazzino As Objects.Strutture.Articolo) As Objects.Strutture.ArticoloBanco
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New Objects.Strutture.ArticoloBanco
        Try
            toreturn.Codice = ArticoloMagazzino.Codice
            toreturn.Colore = ArticoloMagazzino.Colore
            toreturn.DescrizionesuEtichetta = ArticoloMagazzino.Descrizione
            toreturn.IsIdentita = False
            toreturn.IsMetaArticolo = False
            toreturn.IVA = ArticoloMagazzino.IVA
            ' The warehouse list price goes to ListinoIVATO only; PrezzoFinaleVenditaIvato is not
            ' set here.
            toreturn.ListinoIVATO = ArticoloMagazzino.ListinoIVA
            toreturn.MarcaProduttrice = ArticoloMagazzino.MarcaProduttrice
            toreturn.Taglia = ArticoloMagazzino.Taglia
            ' TipoRiga is set to Normale here, and IsIdentita False means set will unload variants
            ' rather than mark a serial.
            toreturn.TipoRiga = Enums.TipoRiga.Normale

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
    ''' <summary>
    ''' The line with the highest ID, loaded through get(id), so it may come from the cache. An
    ''' empty table returns an empty ArticoloBanco.
    ''' </summary>
    Public Function Get_UltimaVendita() As Objects.Strutture.ArticoloBanco
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End If

        Dim toreturn As New Objects.Strutture.ArticoloBanco
        Try
            Dim o As Object = Me.Database.Wrapper.Get_SingleData("SELECT Max(ID) FROM Banco")
            If Formatter.Contains.Data(o) Then toreturn = Me.get(Convert.ToInt32(o))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DORSAZAWebFront.ToString & "." & Me.GetType.Name.ToString & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            End If
        End Try
        Return toreturn
    End Function
#End Region
End Class
