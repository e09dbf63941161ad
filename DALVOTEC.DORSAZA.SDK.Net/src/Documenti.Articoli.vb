' Writes invoice line items to [Fatture Prodotti ingresso] and [Fatture Prodotti uscita], copies
' all lines of one document to another, and lists the main recipients of incoming or outgoing
' documents. Each save method asks a private exists helper whether the item's ID is already
' stored, then builds one INSERT or UPDATE string from the item's fields and runs it through
' Database.Wrapper.Execute. After a write, the DF_cache entry under Enums.cacheIDs.Documento for
' each affected document ID is deleted, so later reads of that document are not served from the
' cache. Every method shares one shape: optional SmartInspect enter and leave logging, with
' exceptions passed to surroundEX and the result thrown.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.DF_Caching.Net
Partial Public Class Documenti
    Inherits Base


    ''' <summary>
    ''' Saves one incoming line item as an upsert keyed on articolo.ID and returns the Boolean from
    ''' Database.Wrapper.Execute. The caller's object is changed, because Tipo_riga is overwritten
    ''' before logging and writing.
    ''' </summary>
    Public Function Set_ArticoloIngresso(articolo As Objects.Strutture.Documento.ArticoloInDocumentoIngresso) As Boolean

        ' Entry and exit are logged only when SmartInspect logging is on; the name is built as
        ' application.class.method, where frame 0 of a new StackTrace gives the enclosing method's
        ' name. The same pattern opens and closes every method below.
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.MagicBookSystem.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End If

        Dim result As Boolean = False
        Try

            ' Any Tipo_riga the caller set is replaced, so incoming lines are stored with the
            ' Normale row type on both insert and update.
            articolo.Tipo_riga = Enums.TipoRiga.Normale
            If SmartInspect.LogEnabled Then
                SmartInspect.LogObjects.ArticoloInDocumentoIngresso(articolo, "")
            End If
            Dim sql As String = String.Empty
            ' An ID with no stored row takes the INSERT branch; an ID that matches an existing
            ' IDProdottoingresso takes the UPDATE branch.
            If Me.existArticoliDocumentiIngresso(articolo.ID) = False Then

                ' IDProdottoingresso is not in the column list, so the new row's key does not come
                ' from articolo.ID.
                sql = "INSERT INTO [Fatture Prodotti ingresso] ( IDFattura, Codice, Quantità, CN1, CN2, ListinosenzaIVA, IVA, Aggiornato, Tipo_riga, UnitaMisura1, UnitaMisura2 , data_creazione)"

                sql &= " VALUES "
                sql &= " ("
                sql &= articolo.IDFattura & ","
                sql &= DF_DBWrapper.Formatter.Convert.[String](articolo.Codice) & ","
                sql &= articolo.Quantita & ","
                sql &= DF_DBWrapper.Formatter.Convert.Number(articolo.CN1) & ","
                sql &= DF_DBWrapper.Formatter.Convert.Number(articolo.CN2) & ","
                sql &= DF_DBWrapper.Formatter.Convert.Number(articolo.ListinoNoIVA) & ","
                sql &= DF_DBWrapper.Formatter.Convert.Number(articolo.IVA) & ","
                sql &= DF_DBWrapper.Formatter.Convert.Boolean(articolo.Aggiornato) & ","
                ' Tipo_riga is stored as the value Costanti.Defaults.TipoRiga returns for the
                ' enum, passed through Convert.String, not as the enum's number.
                sql &= DF_DBWrapper.Formatter.Convert.[String](Costanti.Defaults.TipoRiga(articolo.Tipo_riga)) & ","
                sql &= DF_DBWrapper.Formatter.Convert.[String](articolo.UnitaDiMisura1) & ","
                sql &= DF_DBWrapper.Formatter.Convert.[String](articolo.UnitaDiMisura2) & ","
                ' data_creazione is set only here; the UPDATE branch leaves it alone, so it keeps
                ' the value from the first save.
                sql &= DF_DBWrapper.Formatter.Constants.Date
                sql &= " )"
            Else
                sql = "UPDATE [Fatture Prodotti ingresso] SET IDFattura = " & articolo.IDFattura & ", Codice = " & DF_DBWrapper.Formatter.Convert.[String](articolo.Codice) & ", Quantità = " & articolo.Quantita & ","
                sql &= "CN1 = " & DF_DBWrapper.Formatter.Convert.Number(articolo.CN1) & ", CN2 = " & DF_DBWrapper.Formatter.Convert.Number(articolo.CN2) & ", ListinosenzaIVA = " & DF_DBWrapper.Formatter.Convert.Number(articolo.ListinoNoIVA) & ", IVA = " & DF_DBWrapper.Formatter.Convert.Number(articolo.IVA) & ","
                sql &= "Aggiornato = " & DF_DBWrapper.Formatter.Convert.Boolean(articolo.Aggiornato) & ", Tipo_riga = " & DF_DBWrapper.Formatter.Convert.[String](Costanti.Defaults.TipoRiga(articolo.Tipo_riga)) & ", UnitaMisura1 = " & DF_DBWrapper.Formatter.Convert.[String](articolo.UnitaDiMisura1) & ", UnitaMisura2 = " & DF_DBWrapper.Formatter.Convert.[String](articolo.UnitaDiMisura2)
                ' The WHERE uses the same key the exists check looked up, so the update targets
                ' the row that check found.
                sql &= " WHERE IDProdottoingresso=" & articolo.ID
            End If

            result = Database.Wrapper.Execute(sql)
            ' The owning document's cache entry is dropped after Execute, whatever Execute
            ' returned.
            DF_cache.delete(Enums.cacheIDs.Documento.ToString, articolo.IDFattura)
        Catch ex As Exception
            ' surroundEX is given the exception plus the class.method text, and its result is
            ' thrown; the Finally block still logs the exit.
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.MagicBookSystem.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Returns what Database.Wrapper.Exists reports for a query on IDProdottoingresso = id;
    ''' Set_ArticoloIngresso uses the answer to choose INSERT or UPDATE.
    ''' </summary>
    Private Function existArticoliDocumentiIngresso(id As Integer) As Boolean
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.MagicBookSystem.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End If
        Dim result As Boolean = False
        Try
            result = Database.Wrapper.Exists("select IDProdottoingresso from [Fatture Prodotti ingresso] where IDProdottoingresso = " & id)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.MagicBookSystem.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The same check against [Fatture Prodotti uscita], whose key column is IDProdottuUscita;
    ''' Set_ArticoloUscita uses it.
    ''' </summary>
    Private Function existArticoliDocumentiUscita(id As Integer) As Boolean
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.MagicBookSystem.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End If
        Dim result As Boolean = False
        Try
            result = Database.Wrapper.Exists("select IDProdottuUscita from [Fatture Prodotti uscita] where IDProdottuUscita = " & id)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.MagicBookSystem.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Saves one outgoing line item as an upsert keyed on NewArticolo.ID and returns Execute's
    ''' Boolean. Unlike the incoming version, Tipo_riga is written as the caller set it.
    ''' </summary>
    Public Function Set_ArticoloUscita(NewArticolo As Strutture.Documento.ArticoloInDocumentoUscita) As Boolean

        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.MagicBookSystem.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End If

        Dim result As Boolean = False
        Try
            ' When the item has no document ID but carries a document number, the ID is looked up
            ' through Get with the outgoing flow and written back into NewArticolo. This must
            ' happen before the SQL is built, because the IDFattura column and the cache key below
            ' both use it. Example: IDFattura 0 with text in NumeroDocumento attaches the line to
            ' the ID that Get returns for that number, while IDFattura 0 with no text leaves 0 in
            ' place.
            If NewArticolo.IDFattura = 0 AndAlso Formatter.Contains.Text(NewArticolo.NumeroDocumento) = True Then
                NewArticolo.IDFattura = [Get](NewArticolo.NumeroDocumento, Enums.DocumentoFlusso.InUscita, "", "").ID
            End If
            Dim sql As String = String.Empty

            If Me.existArticoliDocumentiUscita(NewArticolo.ID) = False Then

                ' As with incoming items, the key column is left out of the list.
                sql = "INSERT INTO [Fatture Prodotti uscita] ( IDFattura, Codice, Seriale_codice, Descrizione, Quantità, PubblicosenzaIVA, IVA, [Note], Listinosenzaiva, Sconto, Prezzofinaleivato, PrezzoUnitario, Aggiornato, IVA_calcolata, Prezzofinalenoiva, Tipo_riga, IsMetaArticolo , FidelityAssegnati , Taglia , Colore, MarcaProduttrice , DocumentoRiferimento , data_creazione)"

                sql &= " VALUES "
                sql &= "("
                sql &= NewArticolo.IDFattura & ","
                sql &= DF_DBWrapper.Formatter.Convert.[String](NewArticolo.Codice) & ","
                sql &= DF_DBWrapper.Formatter.Convert.[String](NewArticolo.CodiceSeriale) & ","
                sql &= DF_DBWrapper.Formatter.Convert.[String](NewArticolo.Descrizione) & ","
                sql &= NewArticolo.Quantita & ","
                sql &= DF_DBWrapper.Formatter.Convert.Number(NewArticolo.PubblicoNOIVA) & ","
                sql &= DF_DBWrapper.Formatter.Convert.Number(NewArticolo.IVA) & ","
                ' Note is written as an empty string here and in the UPDATE alike.
                sql &= "'',"
                sql &= DF_DBWrapper.Formatter.Convert.Number(NewArticolo.ListinoNoIVA) & ","
                sql &= DF_DBWrapper.Formatter.Convert.Number(NewArticolo.Sconto) & ","
                sql &= DF_DBWrapper.Formatter.Convert.Number(NewArticolo.PrezzoFinaleIvato) & ","
                sql &= DF_DBWrapper.Formatter.Convert.Number(NewArticolo.PrezzoUnitario) & ","
                sql &= DF_DBWrapper.Formatter.Convert.[Boolean](NewArticolo.Aggiornato) & ","
                sql &= DF_DBWrapper.Formatter.Convert.Number(NewArticolo.IVA_calcolata) & ","
                sql &= DF_DBWrapper.Formatter.Convert.Number(NewArticolo.PrezzoFinaleNoIva) & ","
                sql &= DF_DBWrapper.Formatter.Convert.String(Costanti.Defaults.TipoRiga(NewArticolo.Tipo_riga)) & ","
                sql &= DF_DBWrapper.Formatter.Convert.[Boolean](NewArticolo.IsMetaArticolo) & ","
                sql &= DF_DBWrapper.Formatter.Convert.Boolean(NewArticolo.FidelityAssegnati) & ","
                ' Taglia and Colore are read through their objects, so both must be non-null when
                ' inserting; a NullReferenceException raised here goes to surroundEX like any
                ' other failure.
                sql &= DF_DBWrapper.Formatter.Convert.String(NewArticolo.Taglia.Taglia) & ","
                sql &= DF_DBWrapper.Formatter.Convert.String(NewArticolo.Colore.Colore) & ","
                sql &= DF_DBWrapper.Formatter.Convert.String(NewArticolo.MarcaProduttrice) & ","
                sql &= DF_DBWrapper.Formatter.Convert.String(NewArticolo.DocumentoRiferimento) & ","
                sql &= DF_DBWrapper.Formatter.Constants.Date
                sql &= ")"
            Else
                ' The UPDATE sets the same fields as the INSERT except Taglia, Colore,
                ' MarcaProduttrice and data_creazione, which keep the values stored when the row
                ' was inserted.
                sql = "UPDATE [Fatture Prodotti uscita] SET IDFattura = " & NewArticolo.IDFattura & ", Codice = " & DF_DBWrapper.Formatter.Convert.[String](NewArticolo.Codice) & ", Seriale_codice = " & DF_DBWrapper.Formatter.Convert.[String](NewArticolo.CodiceSeriale) & ", Descrizione = " & DF_DBWrapper.Formatter.Convert.[String](NewArticolo.Descrizione) & ", "
                sql &= "Quantità = " & NewArticolo.Quantita & ", PubblicosenzaIVA = " & DF_DBWrapper.Formatter.Convert.Number(NewArticolo.PubblicoNOIVA) & ", IVA = " & DF_DBWrapper.Formatter.Convert.Number(NewArticolo.IVA) & ", [Note] = '', Listinosenzaiva = " & DF_DBWrapper.Formatter.Convert.Number(NewArticolo.ListinoNoIVA) & ", "
                sql &= "Sconto = " & DF_DBWrapper.Formatter.Convert.Number(NewArticolo.Sconto) & ", Prezzofinaleivato = " & DF_DBWrapper.Formatter.Convert.Number(NewArticolo.PrezzoFinaleIvato) & ", PrezzoUnitario = " & DF_DBWrapper.Formatter.Convert.Number(NewArticolo.PrezzoUnitario) & ", Aggiornato = " & DF_DBWrapper.Formatter.Convert.Boolean(NewArticolo.Aggiornato) & ", IVA_calcolata = " & DF_DBWrapper.Formatter.Convert.Number(NewArticolo.IVA_calcolata) & ", "
                sql &= "Prezzofinalenoiva = " & DF_DBWrapper.Formatter.Convert.Number(NewArticolo.PrezzoFinaleNoIva) & ", Tipo_riga = " & DF_DBWrapper.Formatter.Convert.String(Costanti.Defaults.TipoRiga(NewArticolo.Tipo_riga)) & ", IsMetaArticolo = " & DF_DBWrapper.Formatter.Convert.Boolean(NewArticolo.IsMetaArticolo) & " , FidelityAssegnati = " & DF_DBWrapper.Formatter.Convert.Boolean(NewArticolo.FidelityAssegnati) & ", "
                sql &= "DocumentoRiferimento = " & DF_DBWrapper.Formatter.Convert.String(NewArticolo.DocumentoRiferimento) & ""
                sql &= " WHERE IDProdottuUscita = " & NewArticolo.ID
            End If

            result = Database.Wrapper.Execute(sql)
            ' The cache is cleared for the IDFattura that may have been resolved from the document
            ' number above.
            DF_cache.delete(Enums.cacheIDs.Documento.ToString, NewArticolo.IDFattura)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.MagicBookSystem.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Copies every line of document IDDocumentoSource into IDDocumentoTarget with a single INSERT
    ''' ... SELECT, so the rows never pass through .NET objects. Proprieta chooses the table:
    ''' InEntrata uses the incoming table and any other value uses the outgoing table. CopiaStoria
    ''' is read only in the incoming branch.
    ''' </summary>
    Public Sub set_CopiaArticoli(IDDocumentoSource As Integer, IDDocumentoTarget As Integer, Proprieta As Enums.DocumentoFlusso, CopiaStoria As Boolean)

        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.MagicBookSystem.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End If

        Try
            Dim sql As String = String.Empty
            If Proprieta = Enums.DocumentoFlusso.InEntrata Then
                sql = "INSERT INTO [Fatture Prodotti ingresso] ( IDFattura, Codice, Quantità, CN1, CN2, ListinosenzaIVA, IVA, Aggiornato, Tipo_riga, UnitaMisura1, UnitaMisura2 ) "

                ' The target ID is inserted as a constant, so each selected row is re-parented.
                ' For example, source 10 with three lines and target 25 produce three new rows
                ' with IDFattura 25, while the rows of 10 stay as they are. Equal source and
                ' target duplicate the document's lines within it. This branch neither copies nor
                ' sets data_creazione.
                sql &= " SELECT " & IDDocumentoTarget & ", [Fatture Prodotti ingresso].Codice, [Fatture Prodotti ingresso].Quantità, [Fatture Prodotti ingresso].CN1, [Fatture Prodotti ingresso].CN2, [Fatture Prodotti ingresso].ListinosenzaIVA, "
                sql &= "[Fatture Prodotti ingresso].IVA, [Fatture Prodotti ingresso].Aggiornato, [Fatture Prodotti ingresso].Tipo_riga, [Fatture Prodotti ingresso].UnitaMisura1, [Fatture Prodotti ingresso].UnitaMisura2 "

                sql &= " FROM [Fatture Prodotti ingresso] WHERE IDFattura = " & IDDocumentoSource
                ' History rows are copied only when the line copy's Execute returns True and
                ' CopiaStoria is set; each copied history row keeps its Codice and takes the
                ' target document ID.
                If Database.Wrapper.Execute(sql) Then
                    If CopiaStoria Then
                        Database.Wrapper.Execute("INSERT INTO [Storia degli articoli] ( Codice,  IDFattura ) SELECT [Storia degli articoli].Codice, " & IDDocumentoTarget & " FROM [Storia degli articoli] WHERE idfattura = " & IDDocumentoSource)
                    End If
                End If
            Else
                ' This column list must match the SELECT list below position by position, because
                ' INSERT ... SELECT maps values by position, not by name.
                sql = "INSERT INTO [Fatture Prodotti uscita] ( IDFattura, Codice , FidelityAssegnati , Seriale_codice, Descrizione, Quantità, PubblicosenzaIVA, IVA, [Note] , Aggiornato , Tipo_riga , IsMetaArticolo , data_creazione,"

                sql &= "Listinosenzaiva,"
                sql &= "Sconto,"
                sql &= "Prezzofinaleivato,"
                sql &= "PrezzoUnitario,"
                sql &= "IVA_calcolata,"
                sql &= "Prezzofinalenoiva,"
                sql &= "Taglia,"
                sql &= "Colore,"
                sql &= "MarcaProduttrice,"
                sql &= "DocumentoRiferimento"
                sql &= ")"

                sql &= " SELECT " & IDDocumentoTarget & ", [Fatture Prodotti uscita].Codice, [Fatture Prodotti uscita].FidelityAssegnati , [Fatture Prodotti uscita].Seriale_codice, [Fatture Prodotti uscita].Descrizione, "
                ' data_creazione takes Formatter.Constants.Date instead of being copied from the
                ' source row.
                sql &= "[Fatture Prodotti uscita].Quantità, [Fatture Prodotti uscita].PubblicosenzaIVA, [Fatture Prodotti uscita].IVA, [Fatture Prodotti uscita].Note , [Fatture Prodotti uscita].Aggiornato, [Fatture Prodotti uscita].Tipo_riga, [Fatture Prodotti uscita].IsMetaArticolo, " & Formatter.Constants.Date & ","

                sql &= "[Fatture Prodotti uscita].Listinosenzaiva,"
                sql &= "[Fatture Prodotti uscita].Sconto,"
                sql &= "[Fatture Prodotti uscita].Prezzofinaleivato,"
                sql &= "[Fatture Prodotti uscita].PrezzoUnitario,"
                sql &= "[Fatture Prodotti uscita].IVA_calcolata,"
                sql &= "[Fatture Prodotti uscita].Prezzofinalenoiva,"
                sql &= "[Fatture Prodotti uscita].Taglia,"
                sql &= "[Fatture Prodotti uscita].Colore,"
                sql &= "[Fatture Prodotti uscita].MarcaProduttrice,"
                ' DocumentoRiferimento is not copied. Every new row gets the source document's
                ' Numero as a string literal, loaded through Get before the statement runs, so
                ' each copied line records the number of the document it came from.
                sql &= Formatter.Convert.String([Get](IDDocumentoSource).Numero)
                sql &= " FROM [Fatture Prodotti uscita] WHERE IDFattura = " & IDDocumentoSource
                ' Unlike the incoming branch, Execute's result is not checked here and no history
                ' is copied.
                Database.Wrapper.Execute(sql)
            End If
            ' The cache entries of both documents are removed, the target's and the source's.
            DF_cache.delete(Enums.cacheIDs.Documento.ToString, IDDocumentoTarget)
            DF_cache.delete(Enums.cacheIDs.Documento.ToString, IDDocumentoSource)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.MagicBookSystem.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Gathers the main recipient of every outgoing document that Get_Documenti returns, one entry
    ''' per document. A contact found on several documents therefore appears several times, in
    ''' Get_Documenti's order. The same objects are added to both the returned list and COM_Results.
    ''' </summary>
    Public Function Get_Clienti(ByRef COM_Results As Microsoft.VisualBasic.Collection) As System.Collections.Generic.List(Of Objects.Strutture.Contatto)

        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.MagicBookSystem.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End If


        Dim result As New System.Collections.Generic.List(Of Objects.Strutture.Contatto)
        ' COM_Results is replaced with a new Collection before the Try, so whatever the caller
        ' passed in is discarded even if the loop later throws.
        COM_Results = New Microsoft.VisualBasic.Collection
        Try


            For Each item In Get_Documenti(Enums.DocumentoFlusso.InUscita, Nothing, "", False, False, Enums.PosizionePagamento.Tutti, -1, 0)
                result.Add(item.DestinatarioPrincipale)
                COM_Results.Add(item.DestinatarioPrincipale)
            Next


        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.MagicBookSystem.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Overload for callers that need no COM collection: it passes Nothing to the ByRef overload,
    ''' and the Collection that overload builds is not returned.
    ''' </summary>
    Public Function Get_Fornitori() As System.Collections.Generic.List(Of Objects.Strutture.Contatto)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.MagicBookSystem.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End If


        Dim result As New System.Collections.Generic.List(Of Objects.Strutture.Contatto)
        Try


            ' The list created above is replaced by the overload's result.
            result = Get_Fornitori(Nothing)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.MagicBookSystem.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Works like Get_Clienti, but over incoming documents (DocumentoFlusso.InEntrata), yielding
    ''' the main recipient of each incoming document with duplicates kept.
    ''' </summary>
    Public Function Get_Fornitori(ByRef COM_Results As Microsoft.VisualBasic.Collection) As System.Collections.Generic.List(Of Objects.Strutture.Contatto)

        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.MagicBookSystem.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End If

        Dim result As New System.Collections.Generic.List(Of Objects.Strutture.Contatto)

        ' As in Get_Clienti, the caller's collection is replaced before any query runs.
        COM_Results = New Microsoft.VisualBasic.Collection
        Try


            For Each item In Get_Documenti(Enums.DocumentoFlusso.InEntrata, Nothing, "", False, False, Enums.PosizionePagamento.Tutti, -1, 0)
                result.Add(item.DestinatarioPrincipale)
                COM_Results.Add(item.DestinatarioPrincipale)
            Next

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.MagicBookSystem.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try


        Return result
    End Function

End Class
