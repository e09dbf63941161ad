' Reads the article lines of outgoing documents and writes document copies, payment positions and
' instalment rows in the [Fatture ...] tables. Every method logs entry and exit when logging is
' on, and rewraps any exception with surroundEX and its class and method name. After a write, each
' method drops the affected document's entry from the Documenti cache so later reads rebuild it.
' Three write methods first check that a current user exists; if none does, they raise Message and
' return False rather than throwing. Get_ArticoliUscita calls itself once per document when every
' document is requested.
Imports DALVOTEC.Business.DataBase.OleDB
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.Web.Caching
Imports DALVOTEC.Business.Formatters

Partial Public Class Documenti
    Inherits Base

    ''' <summary>
    ''' Handler shape that takes one message string, such as the missing-user warning raised below.
    ''' </summary>
    Public Delegate Sub MessageEventHandler(ByVal Message As String)

    ''' <summary>
    ''' Returns a document's outgoing article lines and fills COM_Results with the same objects in
    ''' the same order, giving the caller both a typed list and a Collection. A positive idDocumento
    ''' selects the document directly; otherwise NumeroDocumento is looked up. With Tutti True, both
    ''' are ignored and the lines of every outgoing document are gathered.
    ''' </summary>
    Public Function Get_ArticoliUscita(ByRef COM_Results As Collection, Optional ByVal NumeroDocumento As String = "", Optional ByVal idDocumento As Integer = -1, Optional ByVal Tutti As Boolean = False) As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento.ArticoloInDocumentoUscita)
        ' The logged name is built from frame 0 of a new stack trace, prefixed by the application
        ' and class name; the Finally block builds the same string so entry and exit pair up.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.Contabilità.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim lista As New List(Of Objects.Strutture.Documento.ArticoloInDocumentoUscita)
        ' COM_Results is replaced, not appended to, so whatever the caller passed is discarded; if
        ' an exception follows, the caller keeps this new, possibly partly filled Collection.
        COM_Results = New Collection
        Try
            If Tutti = False Then
                Dim dt As DataTable
                Dim query As String = "SELECT IDProdottuUscita FROM [Fatture Prodotti uscita] "
                ' With the default -1 or with 0, no ID was given, so the number is resolved on the
                ' outgoing flow with empty extra keys.
                If idDocumento <= 0 Then
                    idDocumento = lookup(NumeroDocumento, Objects.Enums.DocumentoFlusso.Uscita, "", "")
                End If
                query = query & " WHERE [IDFattura] = " & idDocumento
                ' An ID that matches no document gives an empty table, so both the list and
                ' COM_Results come back empty.
                dt = Database.Wrapper.Get_DataTable(query)
                For Each dr As DataRow In dt.Rows
                    Dim articoloInUscita As New Objects.Strutture.Documento.ArticoloInDocumentoUscita
                    ' Each line is loaded in full by its key through Get_ArticoloInUscita, one
                    ' call per row.
                    articoloInUscita = Get_ArticoloInUscita(Convert.ToInt32(dr("IDProdottuUscita")))
                    lista.Add(articoloInUscita)
                    ' The same object reference goes into both containers, so a change made
                    ' through one is seen through the other.
                    COM_Results.Add(articoloInUscita)
                Next
            Else
                ' Asks Get_Documenti for outgoing documents in any payment position.
                For Each d As Objects.Strutture.Documento In Me.Get_Documenti(Objects.Enums.DocumentoFlusso.Uscita, Nothing, "", False, False, Objects.Enums.PosizionePagamento.Tutti, -1, 0)
                    ' Recursive call with Tutti False and the document's ID; passing Nothing for
                    ' COM_Results works because that call creates its own Collection, and this
                    ' loop fills the outer one.
                    For Each a As Objects.Strutture.Documento.ArticoloInDocumentoUscita In Me.Get_ArticoliUscita(Nothing, "", d.ID, False)
                        lista.Add(a)
                        COM_Results.Add(a)
                    Next
                Next
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.Contabilità.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        ' Reached only without an exception; on failure the wrapped exception propagates after the
        ' exit log.
        Return lista

    End Function

    ''' <summary>
    ''' Appends every article line of one document to another in a single INSERT ... SELECT. Lines
    ''' already on the destination stay, so copying twice doubles them. Returns the Execute result.
    ''' </summary>
    Public Function Copia_Documento(ByVal IDDocumentoCorrente As Integer, ByVal IDDocumentoDestinazione As Integer) As Boolean

        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.Contabilità.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        ' False until the insert runs, so the early exit below returns False.
        Copia_Documento = False
        Try
            ' Without a known current user, nothing is written. The caller gets False and a
            ' Message event instead of an exception.
            If Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) = False Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("Nessun utente definito")
                RaiseEvent Message("Nessun utente definito") : Return False
            End If

            Dim query As String = String.Empty

            ' The INSERT and SELECT lists match by position, 22 columns each. IDFattura takes the
            ' destination ID and data_creazione takes the current date; the other 20 columns come
            ' from the source row. A new column must go into both lists at the same position.
            query = "INSERT INTO [Fatture Prodotti uscita] ( IDFattura, Codice, Seriale_codice, Descrizione, Quantità, PubblicosenzaIVA, IVA, [Note], Listinosenzaiva, Sconto, Prezzofinaleivato, PrezzoUnitario, Aggiornato, Prezzofinalenoiva, IVA_calcolata, Tipo_riga, IsMetaArticolo, data_creazione , FidelityAssegnati ,Taglia , Colore , MarcaProduttrice)"
            query = query & " SELECT " & IDDocumentoDestinazione & ", [Fatture Prodotti uscita].Codice, [Fatture Prodotti uscita].Seriale_codice, [Fatture Prodotti uscita].Descrizione, [Fatture Prodotti uscita].Quantità, [Fatture Prodotti uscita].PubblicosenzaIVA, [Fatture Prodotti uscita].IVA, "
            query = query & " [Fatture Prodotti uscita].[Note], [Fatture Prodotti uscita].ListinosenzaIVA, [Fatture Prodotti uscita].Sconto, [Fatture Prodotti uscita].Prezzofinaleivato, [Fatture Prodotti uscita].PrezzoUnitario, [Fatture Prodotti uscita].Aggiornato, [Fatture Prodotti uscita].Prezzofinalenoiva, "
            ' The copies get the current date as creation date, not the source's.
            query = query & " [Fatture Prodotti uscita].IVA_calcolata, [Fatture Prodotti uscita].Tipo_riga, [Fatture Prodotti uscita].IsMetaArticolo, " & Formatter.Constants.Date()
            query = query & "  , [Fatture Prodotti uscita].FidelityAssegnati , [Fatture Prodotti uscita].Taglia , [Fatture Prodotti uscita].Colore , [Fatture Prodotti uscita].MarcaProduttrice "
            query = query & " FROM [Fatture Prodotti uscita]"
            ' If the source document has no lines, the SELECT returns nothing and no row is
            ' inserted.
            query = query & " WHERE ((([Fatture Prodotti uscita].IDFattura)=" & IDDocumentoCorrente & "));"

            Copia_Documento = Database.Wrapper.Execute(query)
            ' Only the destination's cache entry is dropped, since the source is only read.
            DF_cache.delete(Objects.Enums.cacheIDs.Documenti.ToString, IDDocumentoDestinazione)


        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.Contabilità.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

    End Function

    ''' <summary>
    ''' Sets the payment position of a whole document in [Fatture Dati] and, in the same statement,
    ''' records the current user's ID in IDUser.
    ''' </summary>
    Public Function Set_Posizione_Documento(ByVal IDFattura As Integer, ByVal NuovaPosizione As Objects.Enums.PosizionePagamento) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.Contabilità.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Set_Posizione_Documento = False

        Try
            ' The user must exist before the update, because the same user's ID is written into
            ' IDUser below.
            If Not Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) Then
                If SmartInspect.LogEnabled Then
                    SmartInspect.Logger.LogWarning("Nessun utente definito")
                End If
                RaiseEvent Message("Nessun utente definito")
                Return False
            End If
            ' The enum goes through lookupPosizione_String and is quoted as text, the same form
            ' Set_Pagamento and the instalment setter store.
            Set_Posizione_Documento = Database.Wrapper.Execute("UPDATE [Fatture Dati] SET Posizione = " & Formatter.Convert.[String](lookupPosizione_String(NuovaPosizione)) & ", IDUser = " & Classi.Sicurezza.Get_UtenteCorrente.ID & " WHERE IDFattura = " & IDFattura)
            DF_cache.delete(Objects.Enums.cacheIDs.Documenti.ToString, IDFattura)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.Contabilità.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

    ''' <summary>
    ''' Changes the position of one instalment row. Unlike the document setter, it does not record
    ''' the user. The owning document is found after the update by reading the instalment's
    ''' IDFattura.
    ''' </summary>
    Public Function Set_Posizione_Pagamento_Frazionato(ByVal IDFatturaPagamento As Integer, ByVal NuovaPosizione As Objects.Enums.PosizionePagamento) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.Contabilità.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Set_Posizione_Pagamento_Frazionato = False
        Try
            If Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) = False Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("Nessun utente definito")
                RaiseEvent Message("Nessun utente definito") : Return False
            End If

            Set_Posizione_Pagamento_Frazionato = Database.Wrapper.Execute("UPDATE [Fatture Pagamenti] SET Posizione = " & Formatter.Convert.[String](lookupPosizione_String(NuovaPosizione)) & " WHERE IDFatturaPagamento = " & IDFatturaPagamento)
            ' Read after the update; the update leaves IDFattura unchanged, so the order does not
            ' matter here, unlike in delete_Pagamento.
            Dim idFattura As Object = Database.Wrapper.Get_SingleData("select IDFattura FROM [Fatture Pagamenti] WHERE IDFatturaPagamento = " & IDFatturaPagamento)
            ' The cache is touched only when the read returned data, so an unknown instalment ID
            ' evicts nothing.
            If Formatter.Contains.Data(idFattura) Then DF_cache.delete(Objects.Enums.cacheIDs.Documenti.ToString, idFattura)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.Contabilità.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

    ''' <summary>
    ''' Adds one instalment row to a document chosen by number and flow, with no current-user check.
    ''' To split a total of 300 into two instalments of 150, call it twice; nothing here compares
    ''' the instalments with the document total.
    ''' </summary>
    Public Function Set_Pagamento(ByVal Numero As String, ByVal Proprieta As Objects.Enums.DocumentoFlusso, ByVal Fornitore As String, ByVal ImportoFrazionato As Decimal, ByVal ScadenzaPagamentoFrazionato As Date, ByVal Note As String, ByVal Posizione As Objects.Enums.PosizionePagamento) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.Contabilità.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Set_Pagamento = False
        Try

            Dim documentoID As Integer = 0
            Select Case Proprieta
                Case Objects.Enums.DocumentoFlusso.Entrata
                    ' Incoming documents are found by number plus supplier; for outgoing ones
                    ' Fornitore is ignored.
                    documentoID = Me.Get(Numero, Proprieta, Fornitore, "").ID
                Case Objects.Enums.DocumentoFlusso.Uscita
                    documentoID = Me.Get(Numero, Proprieta, "", "").ID
                Case Else
                    ' Any other flow value stops before the insert, and this exception is then
                    ' wrapped by surroundEX like any other failure.
                    Throw New Exception("Tipo dato non definito")
            End Select

            ' Amount, due date and note are turned into SQL literals by Formatter.Convert. The
            ' position is stored in the same text form as the position setters use, and
            ' data_creazione gets the current date.
            Dim query As String = "INSERT INTO [Fatture Pagamenti] (IDFattura,ImportoFrazionato,ScadenzaPagamentoFrazionato,[Note],Posizione,data_creazione) VALUES (" & documentoID & "," & Formatter.Convert.Number(ImportoFrazionato) & "," & Formatter.Convert.Date(ScadenzaPagamentoFrazionato) & "," & Formatter.Convert.String(Note) & "," & Formatter.Convert.String(lookupPosizione_String(Posizione)) & "," & Formatter.Constants.Date() & ")"
            Set_Pagamento = Database.Wrapper.Execute(query)
            DF_cache.delete(Objects.Enums.cacheIDs.Documenti.ToString, documentoID)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.Contabilità.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

    ''' <summary>
    ''' Removes one instalment row and drops its owning document's cache entry.
    ''' </summary>
    Public Function delete_Pagamento(ByVal IDFatturaPagamento As Integer) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.Contabilità.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        delete_Pagamento = False
        Try
            ' The owning document's ID must be read before the DELETE, because the row and its
            ' IDFattura are gone afterwards. The cache entry is therefore dropped even if the
            ' DELETE then fails.
            Dim idFattura As Object = Database.Wrapper.Get_SingleData("select IDFattura FROM [Fatture Pagamenti] WHERE IDFatturaPagamento = " & IDFatturaPagamento)
            If Formatter.Contains.Data(idFattura) Then DF_cache.delete(Objects.Enums.cacheIDs.Documenti.ToString, Convert.ToInt32(idFattura))

            delete_Pagamento = Database.Wrapper.Execute("DELETE FROM [Fatture Pagamenti] where IDFatturaPagamento = " & IDFatturaPagamento)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.Contabilità.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

End Class
