' Searches, updates and reports on warehouse articles. Each public method builds SQL text, runs it
' through Me.Database.Wrapper and returns its result, with article lists loaded by
' Get_Articoli_sql, which also receives the caller's COM_Results collection. search finds matching
' idcodice values first, then reloads the full rows with a computed PubblicoIVA price. The other
' methods filter by code fields, list items at or below their minimum stock, change a stored
' quantity, save quantity discounts and add variant rows. Each method wraps failures with
' surroundEX using the class and method name, and brackets its work with SmartInspect enter and
' leave calls when logging is on.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Utilities
Imports DALVOTEC.Business.DataBase.Utilities

Partial Public Class Magazzino
    Inherits Base

    ''' <summary>
    ''' Runs in two passes: it first collects matching idcodice values, then loads those rows in
    ''' full. The final statement goes back to the caller through the ByRef sql parameter. With
    ''' Campi = Fornitore, ids found by supplier name are merged with the article ids.
    ''' </summary>
    Public Function search(ByRef sql As String,
                           ByRef COM_Results As Collection,
                           Optional WildCard As String = "",
                           Optional ByVal CercaInTuttoIlMagazzino As Boolean = True,
                           Optional ByVal Campi As DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.CercaCampi = Objects.Enums.CercaCampi.Codice,
                           Optional ByVal CercaQuantità As Boolean = False,
                           Optional ByVal Modo As Objects.Enums.CercaQuantita = Objects.Enums.CercaQuantita.Uguale,
                           Optional ByVal Quantità As Single = -1) As List(Of Objects.Strutture.Articolo)

        ' GetFrame(0) of a new StackTrace is the current method, so the enter and leave entries
        ' carry the method's own name without a hard-coded string.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.MagazzinoSDK.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim ret As New List(Of Objects.Strutture.Articolo)
        Try
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogString("WildCard", WildCard)
                SmartInspect.Logger.LogBool("CercaInTuttoIlMagazzino", CercaInTuttoIlMagazzino)
                SmartInspect.Logger.LogString("Campi", Campi.ToString)
                SmartInspect.Logger.LogBool("CercaQuantità", CercaQuantità)
                SmartInspect.Logger.LogString("Modo", Modo.ToString)
                SmartInspect.Logger.LogInt("Quantità", Quantità)
            End If

            Dim IDArticoli As New List(Of Integer)
            Dim IDFornitori As New List(Of Integer)

            If Campi = Objects.Enums.CercaCampi.Fornitore Then
                ' This supplier lookup runs before WildCard is trimmed, so it matches the caller's
                ' text exactly as passed, including spaces.
                IDFornitori = Me.Database.Wrapper.Get_RowsID("select distinct idcodice from fornitori where [RagioneSociale] like " & Formatter.Convert.String("%" & WildCard & "%"))
            End If

            Dim Statement As String = String.Empty
            WildCard = WildCard.Trim
            ' Text that is empty after trimming is replaced by a single space, so every LIKE below
            ' becomes '% %' and matches only values that contain a space.
            If Not (Formatter.Contains.Text(WildCard)) Then WildCard = " "

            Statement = "SELECT distinct idcodice FROM Magazzino "
            ' In whole-warehouse mode the nine columns are joined by OR inside one parenthesised
            ' group, and Campi is ignored here. Otherwise only the one column chosen by Campi gets
            ' a WHERE clause.
            If CercaInTuttoIlMagazzino Then
                Statement += " WHERE ("
                Statement += " Codice like " & Formatter.Convert.String("%" & WildCard & "%")
                Statement += " or ean13 like " & Formatter.Convert.String("%" & WildCard & "%")
                Statement += " or codiceoriginale like " & Formatter.Convert.String("%" & WildCard & "%")
                Statement += " or descrizionesuetichetta like " & Formatter.Convert.String("%" & WildCard & "%")
                Statement += " or descrizionesecondaria like " & Formatter.Convert.String("%" & WildCard & "%")
                Statement += " or marcaproduttrice like " & Formatter.Convert.String("%" & WildCard & "%")
                Statement += " or genere like " & Formatter.Convert.String("%" & WildCard & "%")
                Statement += " or colore like " & Formatter.Convert.String("%" & WildCard & "%")
                Statement += " or CategoriaMerceologica like " & Formatter.Convert.String("%" & WildCard & "%")
                Statement += " )"
            Else
                'cerca nel campo specificato
                If Campi = Objects.Enums.CercaCampi.Codice Then Statement += " WHERE Codice like " & Formatter.Convert.String("%" & WildCard & "%")
                If Campi = Objects.Enums.CercaCampi.Descrizione Then Statement += " WHERE descrizionesuetichetta like " & Formatter.Convert.String("%" & WildCard & "%")
                If Campi = Objects.Enums.CercaCampi.Marca Then Statement += " WHERE marcaproduttrice like " & Formatter.Convert.String("%" & WildCard & "%")
                If Campi = Objects.Enums.CercaCampi.Genere Then Statement += " WHERE genere like " & Formatter.Convert.String("%" & WildCard & "%")
                If Campi = Objects.Enums.CercaCampi.Colore Then Statement += " WHERE Colore like " & Formatter.Convert.String("%" & WildCard & "%")
                If Campi = Objects.Enums.CercaCampi.Fornitore Then Statement += " WHERE Fornitore like " & Formatter.Convert.String("%" & WildCard & "%")
                If Campi = Objects.Enums.CercaCampi.Categoria Then Statement += " WHERE CategoriaMerceologica like " & Formatter.Convert.String("%" & WildCard & "%")
            End If

            Dim InizioQuantità As Integer = Statement.Length
            'cerca in base alla quantita
            If CercaQuantità Then
                If Modo = Objects.Enums.CercaQuantita.Maggiore Then
                    If WildCard <> "" Then Statement += " AND (Quantità > " & Quantità
                    If WildCard = "" Then Statement += " WHERE (Quantità > " & Quantità
                End If
                If Modo = Objects.Enums.CercaQuantita.Minore Then
                    If WildCard <> "" Then Statement += " AND (Quantità < " & Quantità
                    If WildCard = "" Then Statement += " WHERE (Quantità < " & Quantità
                End If
                If Modo = Objects.Enums.CercaQuantita.Uguale Then
                    If WildCard <> "" Then Statement += " AND (Quantità = " & Quantità
                    If WildCard = "" Then Statement += " WHERE (Quantità = " & Quantità
                End If
                Statement += ")"
            End If

            ' First pass: only the distinct ids of the rows that match the text filter and any
            ' quantity filter.
            IDArticoli = Me.Database.Wrapper.Get_RowsID(Statement)
            ' Empty when CercaQuantità is False, so the second query then has no quantity
            ' condition.
            Dim FiltroQuantità As String = Statement.Substring(InizioQuantità)

            Dim IDs As New List(Of Integer)
            ' Article ids come first, then supplier ids, in one list used for the IN condition.
            For Each ele As Integer In IDArticoli : IDs.Add(ele) : Next
            For Each ele As Integer In IDFornitori : IDs.Add(ele) : Next
            IDs.Distinct()

            ' PubblicoIVA is the net price plus VAT, rounded to two decimals. For example,
            ' PubblicosenzaIVA 100 with IVA 22 gives 100 + 100*22/100 = 122.00. Rows are sorted by
            ' codice in ascending order.
            Statement = "SELECT magazzino.* , Round(PubblicosenzaIVA+(PubblicosenzaIVA*IVA/100),2) AS PubblicoIVA  FROM Magazzino WHERE idcodice " & Helper.IN(IDs) & FiltroQuantità & " order by codice asc"

            sql = Statement
            ret = Me.Get_Articoli_sql(Statement, COM_Results)

        Catch ex As System.Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            ' Finally runs even when an exception is being rethrown, so in that case the count and
            ' logged articles come from whatever ret held.
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogInt("Articolo ritornati", ret.Count)
                If ret.Count > 0 Then
                    SmartInspect.Logger.LogMessage("Articolo ritornati (top 50):")
                    For Each ele As Objects.Strutture.Articolo In ret
                        SmartInspect.LogObjects.Articolo(ele, "")
                    Next
                End If
                SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.MagazzinoSDK.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Matches one text against a chosen set of code columns joined by OR. MatchIniziali switches
    ''' from a contains match to a starts-with match, and a Top value above zero limits the number
    ''' of rows.
    ''' </summary>
    Public Function search2(ByRef COM_Results As Collection,
                            Optional ByVal FiltraCodice As String = "",
                            Optional ByVal MatchIniziali As Boolean = False,
                            Optional ByVal MatchCodice As Boolean = True,
                            Optional ByVal MatchEAN13 As Boolean = True,
                            Optional ByVal MatchCodiceOriginale As Boolean = True,
                            Optional ByVal MatchDescrizione As Boolean = False,
                            Optional ByVal Top As Integer = -1) As List(Of Objects.Strutture.Articolo)

        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.MagazzinoSDK.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim ret As New List(Of Objects.Strutture.Articolo)
        Try
            Dim Statement As String = String.Empty
            Dim CampoCodice As String = String.Empty
            Dim Separatore As String = String.Empty
            Dim CampoDaFiltrare As String = String.Empty

            FiltraCodice = FiltraCodice.Trim
            ' The condition is written once with the placeholder FieldToken and then copied for
            ' each selected column by Replace. For example, "AB" with MatchIniziali gives
            ' "FieldToken like 'AB%'", and with MatchCodice and MatchEAN13 the clause becomes
            ' "Codice like 'AB%' or EAN13 like 'AB%'".
            If Formatter.Contains.Text(FiltraCodice) Then
                If Not (MatchIniziali) Then
                    CampoDaFiltrare = "FieldToken like " & Formatter.Convert.String("%" & FiltraCodice & "%")
                Else
                    CampoDaFiltrare = "FieldToken like " & Formatter.Convert.String(FiltraCodice & "%")
                End If
            Else
                ' With no filter text, the condition keeps only rows whose column is not blank
                ' after trimming.
                CampoDaFiltrare = "len(rtrim(ltrim(FieldToken))) > 0"
            End If

            Statement = "SELECT "
            ' The default of -1, or any value of zero or less, adds no TOP and returns every
            ' match.
            If Top > 0 Then Statement &= " TOP " & Top
            Statement &= " * FROM [magazzino] where "
            If MatchCodice Then
                Statement &= Replace(CampoDaFiltrare, "FieldToken", "Codice")
                ' Separatore stays empty until the first condition is written, so the clause
                ' never starts with "or".
                Separatore = " or "
            End If
            ' Columns are added in a fixed order: Codice, CodiceOriginale, EAN13,
            ' DescrizionesuEtichetta. This order follows the If blocks, not the order of the
            ' parameters.
            If MatchCodiceOriginale Then
                Statement &= Separatore & Replace(CampoDaFiltrare, "FieldToken", "CodiceOriginale")
                Separatore = " or "
            End If
            If MatchEAN13 Then
                Statement &= Separatore & Replace(CampoDaFiltrare, "FieldToken", "EAN13")
                Separatore = " or "
            End If
            If MatchDescrizione Then
                Statement &= Separatore & Replace(CampoDaFiltrare, "FieldToken", "DescrizionesuEtichetta")
                Separatore = " or "
            End If

            Statement &= " order by Codice"

            ret = Me.Get_Articoli_sql(Statement, COM_Results)

        Catch ex As System.Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.MagazzinoSDK.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Returns the history entries for one article code. The rows are joined to [Fatture Dati] only
    ''' to sort them by invoice date, newest first.
    ''' </summary>
    Private Function Get_Storia(ByVal Codice As String, ByRef COM_Results As Collection) As List(Of Objects.Strutture.Articolo.ArticoliStoria)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.MagazzinoSDK.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim ret As New List(Of Objects.Strutture.Articolo.ArticoliStoria)
        ' COM_Results is replaced, not added to, so the caller gets only this call's entries, in
        ' the same order as the returned list.
        COM_Results = New Collection
        Try

            Dim Statement As String = "SELECT [Storia degli articoli].* from [Storia degli articoli], [Fatture Dati] where [Storia degli articoli].idfattura = [Fatture Dati].idfattura"
            Statement &= " AND [Storia degli articoli].Codice = " & Formatter.Convert.String(Codice)
            Statement &= " ORDER BY [Fatture Dati].Data DESC"

            For Each dRow As System.Data.DataRow In Me.Database.Wrapper.Get_DataRows(Statement)
                Dim record As New Objects.Strutture.Articolo.ArticoliStoria
                ' A column that Formatter.Contains.Data rejects leaves that field of the record at
                ' its default, and the record is still added.
                If Formatter.Contains.Data(dRow("data_creazione")) Then record.DataCreazione = System.Convert.ToDateTime(dRow("data_creazione"))
                ' A separate Classi.Documenti.Get call is made for each row that has an IDFattura,
                ' so long histories mean one extra lookup per row.
                If Formatter.Contains.Data(dRow("IDFattura")) Then record.Documento = Classi.Documenti.Get(System.Convert.ToInt32(dRow("IDFattura")))
                ret.Add(record)
                COM_Results.Add(record)
            Next

        Catch ex As System.Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.MagazzinoSDK.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Adds to or subtracts from an article's stored quantity. Scarico subtracts, and any other
    ''' action adds. Returns the result of [Set], or False when nothing is changed.
    ''' </summary>
    Public Function AggiornaQuantita(ByVal Codice As String, ByVal Quantita As Single, ByVal azione As Objects.Enums.AzioneMagazzino) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.MagazzinoSDK.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim ret As Boolean = False
        Try

            'controllo se è quantità a fissa
            If Not (Me.Exists(Codice)) OrElse
               Me.Get(Codice, "", "", "").QuantitaFissa Then
                ' A missing article and a fixed-quantity article both take this path and raise the
                ' same message, and the method returns False without writing anything.
                RaiseEvent Message("Attenzione articolo a quantità fissa")
                Return False
            End If

            ' The article is read again here, after the two reads in the check above.
            Dim prod As Objects.Strutture.Articolo = Me.Get(Codice, "", "", "")
            Dim quanta As Integer = prod.Quantita
            Dim subV As Integer

            If azione = Objects.Enums.AzioneMagazzino.Scarico Then
                ' For example, with 10 in stock, a Scarico of 3 stores 7. A Scarico of 12 stores
                ' -2 and then raises the warning below.
                subV = quanta - Quantita
            Else
                subV = quanta + Quantita
            End If
            prod.Quantita = subV
            ' Square brackets are needed because Set is a Visual Basic keyword. A negative result
            ' is saved before the warning, so the warning does not stop the change.
            ret = [Set](prod)

            If subV < 0 Then
                RaiseEvent Message("Attenzione la quantità in magazzino per l'articolo: " & Codice & " è sotto zero!")
            End If

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.MagazzinoSDK.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return ret
    End Function

#Region " Sconto Quantità "
    ''' <summary>
    ''' Saves one quantity-discount band. It inserts when no row with Sconto.ID exists yet and
    ''' updates that row otherwise. The creation date is written only on insert.
    ''' </summary>
    Public Function Set_ScontoQuantita(ByVal Sconto As Objects.Strutture.Articolo.Dettagli.ScontoQuantita) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.MagazzinoSDK.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim ret As Boolean = False

        Try

            Dim sql As String = String.Empty
            If Not Exists_ScontiQuantita(Sconto.ID) Then
                sql = "INSERT INTO [ScontiQuantita] (IDCodice,QuantitaMinima,QuantitaMassima,PubblicosenzaIVA,ScontoPercentuale,data_creazione) VALUES (" & Sconto.IDCodice & "," & Sconto.QuantitaMinima & "," & Sconto.QuantitaMassima & "," & Formatter.Convert.Number(Sconto.PubblicoNoIVA) & "," & Formatter.Convert.Number(Sconto.ScontoPercentuale) & "," & Formatter.Constants.Date & ")"
            Else
                sql = "UPDATE [ScontiQuantita] SET IDCodice = " & Sconto.IDCodice & ", QuantitaMinima = " & Sconto.QuantitaMinima & " , QuantitaMassima = " & Sconto.QuantitaMassima & " , PubblicosenzaIVA = " & Formatter.Convert.Number(Sconto.PubblicoNoIVA) & " , ScontoPercentuale = " & Formatter.Convert.Number(Sconto.ScontoPercentuale) & " WHERE IDScontiQuantita = " & Sconto.ID
            End If

            ' The cached discount list for the article is deleted before the write, so the next
            ' read reloads from the database. Sconto.IDCodice values of zero or less skip this
            ' step.
            If Me.Cache AndAlso Sconto.IDCodice > 0 Then DF_cache.delete(Objects.Enums.cacheIDs.lista_scontiQuantita.ToString, Sconto.IDCodice)
            ret = Me.Database.Wrapper.Execute(sql)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.MagazzinoSDK.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return ret
    End Function
#End Region

#Region " Varianti "
    ''' <summary>
    ''' serve per aggiungere una variante al articolo
    ''' </summary>
    ''' <param name="Codice">codice dell'identita</param>
    ''' <param name="Colore">oggetti colore</param>
    ''' <param name="Taglia">oggetto taglia</param>
    ''' <param name="Note">note dell'identità (opzionale)</param>
    ''' <returns>true in caso di successo della operazione</returns>
    Public Function Set_Variante(ByVal Codice As String,
                                 ByVal Colore As Objects.Strutture.Articolo.Dettagli.Colore,
                                 ByVal Taglia As Objects.Strutture.Articolo.Dettagli.Taglia,
                                 ByVal Note As String,
                                 Optional ByVal NumeroDuplicatiSimili As Integer = 1,
                                 Optional ByVal UsaStessoEAN13 As Boolean = False,
                                 Optional ByVal ForceEAN13 As String = "",
                                 Optional ByVal firstDigitEAN13 As String = "") As Boolean
        ' A current user must exist and the parent article code must exist. Either failure raises
        ' a message and returns False before any insert.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.MagazzinoSDK.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim ret As Boolean = False

        Try
            'controllo utente
            If Not (Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID)) Then
                RaiseEvent Message("Nessun utente definito")
                Return False
            End If

            'controllo articolo genitore
            If Not (Me.Exists(Codice)) Then
                RaiseEvent Message("Articolo non esistente!")
                Return False
            End If

            ' jollyEAN13 records that the shared code has already been generated when
            ' UsaStessoEAN13 is set.
            Dim jollyEAN13 As Boolean = False
            Dim EAN13 As String = String.Empty
            Dim sqlStatement As String
            ' EAN13 is chosen in this order of priority. A non-empty ForceEAN13 is trimmed and
            ' used for every row. Otherwise UsaStessoEAN13 generates one code on the first pass
            ' and reuses it. Otherwise each row gets a new code from Get_NewIdentita. For example,
            ' NumeroDuplicatiSimili = 3 without either option inserts three rows with three
            ' different codes.
            For i As Integer = 1 To NumeroDuplicatiSimili
                If Not (Formatter.Contains.Text(ForceEAN13)) Then
                    If Not (UsaStessoEAN13) Then
                        EAN13 = Me.Get_NewIdentita(firstDigitEAN13)
                    Else
                        If Not jollyEAN13 Then
                            EAN13 = Me.Get_NewIdentita(firstDigitEAN13)
                            jollyEAN13 = True
                        End If
                    End If
                Else
                    EAN13 = ForceEAN13.Trim
                End If

                'qui aggiorno la variante
                Dim default_ As New Objects.Costanti.Defaults
                Dim sqlClause As String

                ' Each variant is written with IsIdentita False, stato "Disponibile", the current
                ' date and the current user's ID.
                sqlClause = "INSERT INTO Identita"
                sqlClause += " (Seriale_codice,Codice,[Note],Colore,olecolor,Taglia,DescrizioneTaglia,IsIdentita,stato,data_creazione,IDUser)"
                sqlStatement = sqlClause &
                               " VALUES  (" & Formatter.Convert.String(EAN13) & "," &
                               Formatter.Convert.String(Codice) & "," &
                               Formatter.Convert.String(Note) & "," &
                               Formatter.Convert.String(Colore.Colore) & "," &
                               Colore.OLEcolor & "," &
                               Formatter.Convert.String(Taglia.Taglia) & "," &
                               Formatter.Convert.String(Taglia.Descrizione) & "," &
                               Formatter.Convert.Boolean(False) & ", " &
                               Formatter.Convert.String("Disponibile") & ", " &
                               Formatter.Constants.Date & "," &
                               Classi.Sicurezza.Get_UtenteCorrente.ID & ")"

                ret = Me.Database.Wrapper.Execute(sqlStatement)
                ' The loop stops at the first failed insert and returns False, and rows inserted
                ' earlier stay in place. If NumeroDuplicatiSimili is below 1, the loop never runs
                ' and the method returns False.
                If Not (ret) Then Exit For
            Next

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.MagazzinoSDK.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return ret
    End Function
#End Region

#Region " sotto scorta "
    ''' <summary>
    ''' Lists articles whose quantity is at or below their minimum Qminima, sorted by Codice.
    ''' COM_Results is reset first and is then handed to Get_Articoli_sql.
    ''' </summary>
    Public Function Get_SottoScorta(ByRef sqlString As String, ByRef COM_Results As Collection) As List(Of Objects.Strutture.Articolo)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.MagazzinoSDK.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim ret As New List(Of Objects.Strutture.Articolo)
        COM_Results = New Collection
        Try

            Dim sqlUtils As New Sql(Me.Database.Wrapper.ConnectionString)
            Dim Statement As String = String.Empty
            Dim sql As String = String.Empty
            sql = "select * FROM Magazzino Where Quantità <= Qminima ORDER BY Codice"
            ' sqlString gives the caller a statement built by the Sql helper from the same where
            ' and order parts. The list itself is loaded from the literal statement above.
            sqlString = sqlUtils.Magazzino(sqlUtils.makeToken("", "where Quantità <= Qminima", "ORDER BY Codice", 0))
            ret = Me.Get_Articoli_sql(sql, COM_Results)

        Catch ex As System.Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.MagazzinoSDK.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return ret
    End Function
#End Region

End Class
