' Keeps the line items, article history and numbering of documents. It deletes rows across the
' invoice tables, adds or removes article-history entries, unloads an outgoing document's articles
' from the warehouse, and builds the next number for a document type. Each database change is
' paired with removing the affected document's entry from DF_cache, or the whole cache, so the
' next read reloads from the tables. Public members log entry and exit through SmartInspect when
' it is enabled, and rethrow failures wrapped by surroundEX with the class and method name.
' Numbering runs from Get_NuovoDocumento through Get_NuovoNumeroDocumento, which finds the highest
' number for the year, to assemblaNumeroDocumento, which adds one and formats it.
Imports System.Text.RegularExpressions
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports DataBaseEnums = DALVOTEC.Business.DataBase.Objects.Enums
Imports DALVOTEC.DF_Caching
Imports DALVOTEC.DF_ECR.Net
Imports DALVOTEC.Business.DataBase.OleDB

Partial Public Class Documenti
Inherits Base

       Public Sub Delete_ALL()
           ' The method name comes from frame 0 of a new stack trace, which is this method. The
           ' same string is rebuilt in the Catch and the Finally, so entry, error and exit all
           ' carry one name.
           If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.WindowsClient.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           Try

               ' The two product tables and the payments table are emptied before [Fatture Dati].
               ' The cache is cleared only when all four statements succeed, because an exception
               ' jumps past DF_cache.deleteALL.
               Me.Database.Wrapper.Execute("DELETE FROM [Fatture Prodotti ingresso]", False)
               Me.Database.Wrapper.Execute("DELETE FROM [Fatture Prodotti uscita]", False)
               Me.Database.Wrapper.Execute("DELETE FROM [Fatture Pagamenti]", False)
               Me.Database.Wrapper.Execute("DELETE FROM [Fatture Dati]", False)
               DF_cache.deleteALL()

           Catch ex As Exception
               Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           Finally
               If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.WindowsClient.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           End Try
       End Sub

       ''' <summary>
       ''' Write-only indexed property. Assigning a code to StoriaArticolo(id) inserts one row into
       ''' [Storia degli articoli] that links the code to that incoming document, stamped with
       ''' Formatter.Constants.Date. It then drops the document's cache entry so the next load sees
       ''' the new row.
       ''' </summary>
       Public WriteOnly Property StoriaArticolo(ByVal IDDocumentoIngresso As Integer) As String
           Set(ByVal Codice As String)
               If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.WindowsClient.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
               Try
                   Me.Database.Wrapper.Execute("INSERT INTO [Storia degli articoli] " & _
                   "(IDFattura,Codice,data_creazione) VALUES (" & IDDocumentoIngresso & "," & _
                    Formatter.Convert.String(Codice) & "," & _
                       Formatter.Constants.Date & ")")
                   DF_cache.delete(Objects.Enums.cacheIDs.Documenti.ToString, IDDocumentoIngresso)
               Catch ex As Exception
                   Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
               Finally
                   If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.WindowsClient.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
               End Try
           End Set
       End Property

       ''' <summary>
       ''' Removes one code's history row for an incoming document. The document is identified by
       ''' number, supplier and VAT number rather than by ID, and [Get] with the Ingresso flow turns
       ''' these into the ID.
       ''' </summary>
       Public Sub Delete_StoriaArticolo(ByVal NumeroDocumentoIngresso As String, ByVal Fornitore As String, ByVal PartitaIVA As String, ByVal Codice As String)
           If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.WindowsClient.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           Try
               Dim IDDocumentoIngresso As Integer = [Get](NumeroDocumentoIngresso, Enums.DocumentoFlusso.Ingresso, Fornitore, PartitaIVA).ID
               ' The cache entry is dropped before the DELETE. If the DELETE throws, the entry is
               ' already gone and the next read reloads from the database.
               DF_cache.delete(Objects.Enums.cacheIDs.Documenti.ToString, IDDocumentoIngresso)

               Me.Database.Wrapper.Execute("DELETE FROM [Storia degli articoli] WHERE Codice = " & Formatter.Convert.String(Codice) & " AND IDFattura = " & IDDocumentoIngresso, False)
           Catch ex As Exception
               Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           Finally
               If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.WindowsClient.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           End Try
       End Sub

       ''' <summary>
       ''' Deletes one row of [Fatture Prodotti uscita], selected by its own key column.
       ''' </summary>
       Public Sub Delete_ArticoloInUscita(ByVal IDProdottoUscita As Integer)
           If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.WindowsClient.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           Try
               ' The owning document's IDFattura has to be read before the DELETE. Once the row is
               ' gone, nothing is left to tell which cached document to invalidate.
               Dim IDDocumento As Object = Me.Database.Wrapper.Get_SingleData("select IDFattura FROM [Fatture Prodotti uscita] WHERE IDProdottuUscita = " & IDProdottoUscita)
               ' When the lookup returns nothing that Formatter.Contains.Data accepts, no cache
               ' entry is removed, but the DELETE below still runs.
               If Formatter.Contains.Data(IDDocumento) Then DF_cache.delete(Objects.Enums.cacheIDs.Documenti.ToString, Convert.ToInt32(IDDocumento))

               Me.Database.Wrapper.Execute("DELETE FROM [Fatture Prodotti uscita] WHERE [IDProdottuUscita] = " & IDProdottoUscita, False)
           Catch ex As Exception
               Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           Finally
               If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.WindowsClient.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           End Try
       End Sub
       ''' <summary>
       ''' Same two steps as Delete_ArticoloInUscita, applied to [Fatture Prodotti ingresso]: read
       ''' IDFattura, invalidate that document's cache entry, then delete the row.
       ''' </summary>
       Public Sub Delete_ArticoloInIngresso(ByVal IDProdottoingresso As Integer)
           If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.WindowsClient.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           Try
               Dim IDDocumento As Object = Me.Database.Wrapper.Get_SingleData("select IDFattura FROM [Fatture Prodotti ingresso] WHERE IDProdottoingresso = " & IDProdottoingresso)
               If Formatter.Contains.Data(IDDocumento) Then DF_cache.delete(Objects.Enums.cacheIDs.Documenti.ToString, Convert.ToInt32(IDDocumento))

               Me.Database.Wrapper.Execute("DELETE FROM [Fatture Prodotti ingresso] WHERE IDProdottoingresso = " & IDProdottoingresso, False)
           Catch ex As Exception
               Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           Finally
               If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.WindowsClient.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           End Try
       End Sub

       ''' <summary>
       ''' Removes every line of one document, and the flow picks the table: Ingresso uses [Fatture
       ''' Prodotti ingresso], Uscita uses [Fatture Prodotti uscita]. Any other flow throws before
       ''' the document is looked up. The document row, its payments and its history rows are left
       ''' untouched.
       ''' </summary>
       Public Sub Delete_articoli(ByVal Numero As String, ByVal Proprieta As Enums.DocumentoFlusso, ByVal RagioneSociale As String, ByVal PartitaIVA As String)
           If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.WindowsClient.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           Try
               Dim Tabella As String = String.Empty
               Select Case Proprieta
                   Case Enums.DocumentoFlusso.Ingresso : Tabella = "[Fatture Prodotti ingresso]"
                   Case Enums.DocumentoFlusso.Uscita : Tabella = "[Fatture Prodotti uscita]"
                   Case Else
                       Throw New Exception("Tipo dato non definito")
               End Select
               ' The document is found by number, flow, company name and VAT number. A single
               ' DELETE then removes every line whose IDFattura equals its ID.
               Dim IDDocumento As Integer = [Get](Numero, Proprieta, RagioneSociale, PartitaIVA).ID
               DF_cache.delete(Objects.Enums.cacheIDs.Documenti.ToString, IDDocumento)

               Me.Database.Wrapper.Execute("DELETE FROM " & Tabella & " WHERE IDFattura = " & IDDocumento, False)
           Catch ex As Exception
               Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           Finally
               If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.WindowsClient.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           End Try
       End Sub

       ''' <summary>
       ''' Turns the highest number used so far into the next one, padded to four digits and
       ''' followed by '/' and the current year. For example, 41 becomes 42, gets '00' in front and
       ''' gives '0042/' plus the year. The value 0, used when no document exists yet, gives
       ''' '0001/'. A result of 10000 or more, or below 0, gets no padding.
       ''' </summary>
       Private Function assemblaNumeroDocumento(ByVal Ultimo_Documento As Integer) As String
           Dim Valore As String = String.Empty

           Ultimo_Documento = Ultimo_Documento + 1
           If Ultimo_Documento >= 0 And Ultimo_Documento <= 9 Then Valore = "000"
           If Ultimo_Documento >= 10 And Ultimo_Documento <= 99 Then Valore = "00"
           If Ultimo_Documento >= 100 And Ultimo_Documento <= 999 Then Valore = "0"
           If Ultimo_Documento >= 1000 And Ultimo_Documento <= 9999 Then Valore = ""
           ' Now.Year is read here, separately from the year searched in Get_NuovoNumeroDocumento.
           ' The two agree when Anno is left at 0, as Get_NuovoDocumento does.
           Valore = Valore & Ultimo_Documento & "/" & Now.Year.ToString

           Return Valore
       End Function

       ''' <summary>
       ''' Unloads the articles of an outgoing document from the warehouse. The document is found by
       ''' number alone, with an empty name and VAT number. Returns the running total of the
       ''' quantities written to Banco, or 0 when the document does not exist or its type is
       ''' refused.
       ''' </summary>
       Public Function ScaricaArticoli(ByVal NumeroDocumentoUscita As String) As Integer
           If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.WindowsClient.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           Dim NumeroArticoli As Integer = 0
           Try
               If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("NumeroDocumentoUscita", NumeroDocumentoUscita)

               Dim Documento As Strutture.Documento = [Get](NumeroDocumentoUscita, Enums.DocumentoFlusso.Uscita, "", "")
               If Exists(Documento.ID) Then
                   ' Only NDC, DTR, DDT and DTRT documents can be unloaded. Any other type raises
                   ' Message and leaves through Exit Function, which returns 0 because nothing was
                   ' assigned to the result.
                   If Documento.Avanzate.Tipo <> Enums.TipiDocumento.NDC AndAlso _
                   Documento.Avanzate.Tipo <> Enums.TipiDocumento.DTR AndAlso _
                   Documento.Avanzate.Tipo <> Enums.TipiDocumento.DDT AndAlso _
                   Documento.Avanzate.Tipo <> Enums.TipiDocumento.DTRT Then
                       RaiseEvent Message("Non è possibile scaricare gli articoli da un preventivo o contratto")
                       Exit Function
                   Else
                       Dim ProdottiDaAggiornare As New List(Of Integer)
                       Dim NumeroArticoliAggiornati As Integer = 0
                       ' Only article rows still marked Aggiornato = False are read, so rows
                       ' flagged by an earlier call are skipped. Fixed-quantity rows,
                       ' meta-articles and rows for which AggiornaQuantita returned False are
                       ' never flagged, so they are read again on every call.
                       For Each row As DataRow In Me.Database.Wrapper.Get_DataRows("SELECT * FROM [Fatture Prodotti uscita] WHERE IDFattura = " & Documento.ID & " AND Aggiornato = " & Formatter.Convert.Boolean(False) & " AND Tipo_riga = " & Formatter.Convert.String(Costanti.Defaults.TipoRiga(Enums.TipoRiga.Articolo)))
                           Dim Codice As String = String.Empty
                           If Formatter.Contains.Text(row("Codice")) Then Codice = row("Codice").ToString
                           Dim ProdottoNonAggiornato As Boolean = False
                           Dim ProdottoInfo As Strutture.Articolo = Magazzino.Get(Codice, "", "", "")
                           ' The customer ID depends only on the document, so every row gets the
                           ' same value.
                           Dim IDCliente As Integer = Get_Contatto(Documento.ID).ID
                           ' Meta-articles skip the warehouse check and are unloaded through
                           ' MetaArticoli. ProdottoNonAggiornato stays False for them, so they get
                           ' no serial update, no Banco entry and no Aggiornato flag.
                           If IIf(Convert.ToBoolean(row("IsMetaArticolo")) = True, True, False) = False Then
                               If Magazzino.Exists(Codice) Then
                                   ' Fixed-quantity articles only raise a warning. The flag stays
                                   ' False, so nothing else is written for them.
                                   If ProdottoInfo.QuantitaFissa Then
                                       RaiseEvent Message("Attenzione articolo a quantità fissa")
                                   Else
                                       Dim MarcaProduttrice As String = ProdottoInfo.MarcaProduttrice
                                       ' This repeats the query's Aggiornato = False filter.
                                       If IIf(Convert.ToBoolean(row("Aggiornato")) = True, True, False) = False Then
                                           ' The Boolean returned by AggiornaQuantita decides the
                                           ' rest of the row's handling. True queues the row for
                                           ' flagging, and below it marks the serial and writes
                                           ' the row to Banco.
                                           ProdottoNonAggiornato = Magazzino.AggiornaQuantita(Codice, Convert.ToSingle(row("Quantità")), Enums.AzioneMagazzino.Scarico)
                                           If ProdottoNonAggiornato Then ProdottiDaAggiornare.Add(Convert.ToInt32(row("IDProdottuUscita")))
                                       End If
                                   End If
                               Else
                                   ' A code missing from the warehouse still gets its serial and
                                   ' counter entry, and its row is flagged like an unloaded one.
                                   ProdottoNonAggiornato = True
                                   ProdottiDaAggiornare.Add(Convert.ToInt32(row("IDProdottuUscita")))
                               End If

                               If ProdottoNonAggiornato Then
                                   ' The serial is set to 'Non disponibile' with the row quantity
                                   ' converted by CInt, which rounds half to even, so 2.5 becomes
                                   ' 2.
                                   If Formatter.Contains.Text(row("Seriale_codice")) Then Identita.Set_Stato_Seriale(row("Seriale_codice").ToString, "Non disponibile", False, CInt(Convert.ToSingle(row("Quantità"))))
                               End If
                           Else
                               MetaArticoli.set_ScaricaMetaArticolo(Codice, CSng(row("Quantità")))
                           End If

                           If ProdottoNonAggiornato Then
                               ' Each unloaded row goes to Banco with the current time, its
                               ' Quantità, PrezzoFinaleIvato, Sconto, IVA and Seriale_codice
                               ' columns, the customer and the document ID.
                               Banco.scriviNelBanco(Codice, CSng(row("Quantità")), String.Empty, CDbl(row("PrezzoFinaleIvato")), Now(), CDbl(row("Sconto")), String.Empty, IDCliente, Convert.ToString(row("Seriale_codice")), True, CSng(row("IVA")), True, Documento.ID, ProdottoInfo.MarcaProduttrice)
                               ' The raw Quantità value is added into an Integer, so the sum is
                               ' rounded after each row. For example, 1.5 then 2 gives 2, then 4.
                               NumeroArticoliAggiornati = NumeroArticoliAggiornati + row("Quantità")
                           End If
                       Next
                       ' All flags are written in one Execute call after the loop. An exception
                       ' inside the loop skips this step, so none of the rows handled in that call
                       ' gets flagged.
                       If ProdottiDaAggiornare.Count > 0 Then
                           Dim Comandi As New List(Of String)
                           For Each ProdottoAggiornare As Integer In ProdottiDaAggiornare
                               Comandi.Add("UPDATE [Fatture Prodotti uscita] SET Aggiornato = " & Formatter.Convert.Boolean(True) & " WHERE IDProdottuUscita = " & ProdottoAggiornare)
                           Next
                           Me.Database.Wrapper.Execute(Comandi)
                       End If
                       ' The document's cache entry is dropped even when no row was flagged, since
                       ' meta-articles and Banco writes may still have changed data.
                       DF_cache.delete(Objects.Enums.cacheIDs.Documenti.ToString, Documento.ID)

                       NumeroArticoli = NumeroArticoliAggiornati
                   End If
               End If
           Catch ex As Exception
               Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           Finally
               If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.WindowsClient.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           End Try

           Return NumeroArticoli
       End Function

       ''' <summary>
       ''' Builds the next number for a document type: the type's prefix followed by the padded
       ''' number and year from assemblaNumeroDocumento. Only Unica numbering is handled, and any
       ''' other value throws. The number is only computed from existing rows, so two calls made
       ''' before a document is saved return the same value.
       ''' </summary>
       Public Function Get_NuovoDocumento(ByVal TipoDocumento As Enums.TipiDocumento, Optional ByVal Numerazione As Enums.TipoNumerazioneDocumenti = Enums.TipoNumerazioneDocumenti.Unica) As String
           Dim Valore As String = String.Empty
           Select Case Numerazione
               ' Passing Anno 0 makes Get_NuovoNumeroDocumento search the current year.
               Case Enums.TipoNumerazioneDocumenti.Unica : Valore = Costanti.Defaults.TipoDocumentoPrefisso(TipoDocumento) & assemblaNumeroDocumento(Get_NuovoNumeroDocumento(TipoDocumento, 0))
               Case Else
                   Throw New Exception("Tipo dato non definito")
           End Select
           Return Valore
       End Function

       ''' <summary>
       ''' Returns the highest sequence number already used by outgoing documents of the given type
       ''' in year Anno, or 0 if there is none. Each query groups by the year in the last four
       ''' characters, giving one row per year with its maximum. The loop then keeps the row whose
       ''' year matches.
       ''' </summary>
       Private Function Get_NuovoNumeroDocumento(ByVal TipoDocumento As Enums.TipiDocumento, Optional ByVal Anno As Integer = 0) As Integer
           If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.WindowsClient.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           Dim Valore_Documento As Integer = 0
           Try

               ' Any year up to 2000, including the default 0, is replaced by the current year.
               If Anno <= 2000 Then Anno = Now.Year

               Dim Query As String = String.Empty
               Select Case TipoDocumento
                   ' NDC numbers are read as four digits at the start and four at the end, so
                   ' '0042/' followed by the year gives Ultimo 42. Quotes, contracts, incoming
                   ' documents and numbers starting with DT, PR or C are excluded.
                   Case Enums.TipiDocumento.NDC
                       Select Case Me.Database.SqlSyntax
                           Case DataBaseEnums.SqlSyntax.Access : Query = "SELECT Max(Val((Left(Numero,4)))) AS Ultimo, Val(Right(Numero,4)) AS Anno"
                           Case DataBaseEnums.SqlSyntax.MSSQL : Query = "SELECT Max(convert(int ,(Left(Numero,4)))) AS Ultimo, convert(int ,Right(Numero,4)) AS Anno"
                           Case DataBaseEnums.SqlSyntax.MySql : Query = "SELECT Max(CAST(Left(Numero,4) AS SIGNED)) AS Ultimo, CAST(Right(Numero,4) AS SIGNED) AS Anno"
                           Case Else
                               Throw New Exception("Tipo dato non definito")
                       End Select
                       Query = Query & " FROM [Fatture Dati]"
                       Query = Query & " WHERE Preventivo=" & Formatter.Convert.Boolean(False) & " AND Contratto=" & Formatter.Convert.Boolean(False) & " AND Proprietà=" & Formatter.Convert.String(Objects.Enums.DocumentoFlusso.Uscita.ToString)
                       Query = Query & " AND Left(Numero,2) <> 'DT' AND Left(Numero,2) <> 'PR' AND Left(Numero,1) <> 'C'"
                       Select Case Me.Database.SqlSyntax
                           Case DataBaseEnums.SqlSyntax.Access
                               Query = Query & " GROUP BY Val(Right(Numero,4)), Proprietà"
                               Query = Query & " ORDER BY Val(Right(Numero,4)) DESC"
                           Case DataBaseEnums.SqlSyntax.MSSQL
                               ' On MSSQL and MySql a number only qualifies if its fifth character
                               ' is '/', which keeps prefixed numbers out of the integer cast.
                               ' Access has no such filter.
                               Query = Query & " and substring ( Numero  , 5 ,1) = '/'"
                               Query = Query & " GROUP BY convert(int ,(Right(Numero,4))), Proprietà"
                               Query = Query & " ORDER BY convert(int ,Right(Numero,4)) DESC"
                           Case DataBaseEnums.SqlSyntax.MySql
                               Query = Query & " and substring ( Numero  , 5 ,1) = '/'"
                               Query = Query & " GROUP BY CAST(Right(Numero,4) AS SIGNED), Proprietà"
                               Query = Query & " ORDER BY CAST(Right(Numero,4) AS SIGNED) DESC"
                           Case Else
                               Throw New Exception("Tipo dato non definito")
                       End Select
                   Case Else
                       ' For other types the number is a two-character prefix, four digits
                       ' starting at position 3, then the year. PRT selects contracts, PR selects
                       ' quotes, and every other type selects rows that are neither.
                       Dim Contratto, Preventivo As Boolean
                       Preventivo = False
                       Contratto = False
                       If TipoDocumento = Enums.TipiDocumento.PRT Then
                           Preventivo = False
                           Contratto = True
                       End If
                       If TipoDocumento = Enums.TipiDocumento.PR Then
                           Preventivo = True
                           Contratto = False
                       End If
                       Select Case Me.Database.SqlSyntax
                           Case DataBaseEnums.SqlSyntax.Access : Query = "SELECT Max(Val((Mid(Numero,3,4)))) AS Ultimo, Val(Right(Numero,4)) AS Anno FROM [Fatture Dati]"
                           Case DataBaseEnums.SqlSyntax.MSSQL : Query = "SELECT Max(convert(int ,(SubString(Numero,3,4)))) AS Ultimo, convert(int ,Right(Numero,4)) AS Anno FROM [Fatture Dati]"
                           Case DataBaseEnums.SqlSyntax.MySql : Query = "SELECT Max(CAST(SubString(Numero,3,4) AS SIGNED)) AS Ultimo, CAST(Right(Numero,4) AS SIGNED) AS Anno FROM [Fatture Dati]"
                           Case Else
                               Throw New Exception("Tipo dato non definito")
                       End Select
                       ' The first two characters of Numero must equal the type's prefix. A type
                       ' is therefore matched by its number text as well as by the Preventivo and
                       ' Contratto flags, and a prefix of any other length matches nothing.
                       Query = Query & " WHERE Preventivo=" & Formatter.Convert.Boolean(Preventivo) & " AND Contratto=" & Formatter.Convert.Boolean(Contratto) & " AND Left([Numero],2)=" & Formatter.Convert.String(Costanti.Defaults.TipoDocumentoPrefisso(TipoDocumento)) & " AND Proprietà=" & Formatter.Convert.String(Objects.Enums.DocumentoFlusso.Uscita.ToString)
                       Select Case Me.Database.SqlSyntax
                           Case DataBaseEnums.SqlSyntax.Access
                               Query = Query & " GROUP BY Val(Right(Numero,4)), Proprietà"
                               Query = Query & " ORDER BY Val(Right(Numero,4)) DESC"
                           Case DataBaseEnums.SqlSyntax.MSSQL
                               ' Here '/' must be at position 7, directly after the two-character
                               ' prefix and the four digits.
                               Query = Query & " and substring ( Numero  , 7 ,1) = '/'"
                               Query = Query & " GROUP BY convert(int ,Right(Numero,4)), Proprietà"
                               Query = Query & " ORDER BY convert(int ,Right(Numero,4)) DESC"
                           Case DataBaseEnums.SqlSyntax.MySql
                               Query = Query & " and substring ( Numero  , 7 ,1) = '/'"
                               Query = Query & " GROUP BY CAST(Right(Numero,4) AS SIGNED), Proprietà"
                               Query = Query & " ORDER BY CAST(Right(Numero,4) AS SIGNED) DESC"
                           Case Else
                               Throw New Exception("Tipo dato non definito")
                       End Select
               End Select
               ' Anno and Ultimo are read with Convert.ToInt16, and rows with empty values are
               ' skipped. If no row carries the requested year, the result stays 0 and the next
               ' number becomes 1.
               For Each row As DataRow In Me.Database.Wrapper.Get_DataRows(Query)
                   If Formatter.Contains.Text(row("Anno")) Then
                       If Convert.ToInt16(row("Anno")) = Anno Then
                           If Formatter.Contains.Text(row("Ultimo")) Then
                               If Convert.ToInt16(row("Ultimo")) > Valore_Documento Then Valore_Documento = Convert.ToInt16(row("Ultimo"))
                           End If
                       End If
                   End If
               Next
           Catch ex As Exception
               Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           Finally
               If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.WindowsClient.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
           End Try

           Return Valore_Documento
       End Function

   End Class
