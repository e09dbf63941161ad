' Turns rows from the Magazzino table into Strutture.Articolo objects, optionally reusing copies
' held in DF_CACHE, and checks whether an article exists by code or by numeric ID. The public
' Get(dr) passes fixed options to the private Get, which copies columns, derives prices with IVA
' and days to expiry, then loads related data: quantity discounts through Get_ScontiQuantita,
' history through Get_Storia, the associated user and the variants. The Me.Cache flag and DF_CACHE
' are the shared state; the article is cached under the Articolo cache ID and its IDCodice. Every
' method logs entry and exit through SmartInspect when logging is enabled, and rethrows failures
' wrapped by surroundEX with the class and method name.
Imports DALVOTEC.DF_Encryption.Net
Imports DALVOTEC.DF_DBWrapper.Net
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.Web.DF_Caching


Partial Public Class Magazzino
    Inherits Base

#Region "Get"

#Region "Private"

    ''' <summary>
    ''' Builds one article from a row; ignoreArticoloVuoto makes a row matching Get_ArticoloVuoto
    ''' return a blank Articolo, and CaricaVarianti controls both the variant lookup and the cache
    ''' write.
    ''' </summary>
    Private Function [Get](ByVal dr As DataRow, ByVal ignoreArticoloVuoto As Boolean, ByVal CaricaVarianti As Boolean) As Strutture.Articolo

        ' The logged name joins the application layer, the class name and the current method taken
        ' from stack frame 0; the Finally block builds the same name so entry and exit pair up.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.BusinessLayer.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)

        ' Temp starts as a new Articolo, so a Nothing row returns an empty object rather than
        ' Nothing, and the log call after the Try can read Temp.Codice.
        Dim Temp As Strutture.Articolo = New Strutture.Articolo

        Try

            'se richiede dati
            If dr Is Nothing = False Then

                'recupero le informazioni nel datareader
                If Contains.Data(dr("IDCodice")) Then Temp.ID = Convert.ToInt32(dr("IDCodice"))
                ' ID is taken before the cache check; if IDCodice fails Contains.Data, the
                ' Articolo default ID becomes the cache key.
                Dim ID As Integer = Temp.ID

                'se non devo recuperare l'oggetto dalla cache ...
                If Me.Cache = False OrElse (Me.Cache = True AndAlso DF_CACHE.exists(Enums.cacheIDs.Articolo.ToString, ID) = False) Then

                    'se il risultato inserito è solo un articolo vuoto ...
                    If ignoreArticoloVuoto = True AndAlso Temp.ID = Me.Get_ArticoloVuoto.ID Then Return New Strutture.Articolo

                    'recupero le informazioni nel datareader
                    If Contains.Data(dr("Codice")) Then Temp.Codice = Convert.ToString(dr("Codice"))

                    'controllo se il codice non è presente e non sia tabulazione ...
                    If Contains.Data(Temp.Codice) = False Then
                        ' When Codice fails Contains.Data, a code made of a single tab is restored
                        ' by hand; any error while reading the column is swallowed, so Codice
                        ' keeps its previous value.
                        Try
                            If dr("Codice") IsNot Nothing AndAlso dr("Codice").ToString = vbTab Then
                                Temp.Codice = vbTab
                            End If
                        Catch ex As Exception
                        End Try
                    End If


                    'recupero le informazioni nel datareader
                    Dim calcolo As New Math()
                    ' Each column is copied only when Contains.Data accepts it, otherwise the
                    ' field keeps its Articolo default; a value that cannot be converted throws
                    ' and is wrapped at the Catch.
                    If Contains.Data(dr("Quantità")) Then Temp.Quantita = Convert.ToInt32(dr("Quantità"))
                    If Contains.Data(dr("Verificato")) Then Temp.Verificato = Convert.ToString(dr("Verificato"))
                    If Contains.Data(dr("DescrizionesuEtichetta")) Then Temp.Descrizione = Convert.ToString(dr("DescrizionesuEtichetta"))
                    If Contains.Data(dr("DescrizioneSecondaria")) Then Temp.DescrizioneSecondaria = Convert.ToString(dr("DescrizioneSecondaria"))
                    If Contains.Data(dr("MarcaProduttrice")) Then Temp.MarcaProduttrice = Convert.ToString(dr("MarcaProduttrice"))
                    If Contains.Data(dr("Genere")) Then Temp.Genere = Convert.ToString(dr("Genere"))
                    If Contains.Data(dr("IVA")) Then Temp.IVA = Convert.ToDecimal(dr("IVA"))
                    If Contains.Data(dr("ListinosenzaIVA")) Then Temp.ListinoNoIVA = Convert.ToDecimal(dr("ListinosenzaIVA"))
                    ' ListinoIVA uses IVA and ListinoNoIVA, read just above; moving this line
                    ' before them would compute it from defaults.
                    Temp.ListinoIVA = calcolo.Percentuale_Aggiungi(Temp.ListinoNoIVA, Temp.IVA)
                    If Contains.Data(dr("EAN13")) Then Temp.EAN13 = Convert.ToString(dr("EAN13"))
                    If Contains.Data(dr("CodiceOriginale")) Then Temp.CodiceOriginale = Convert.ToString(dr("CodiceOriginale"))
                    If Contains.Data(dr("UnitaMisura")) Then Temp.UnitaDiMisura = Convert.ToString(dr("UnitaMisura"))
                    If Contains.Data(dr("CategoriaMerceologica")) Then Temp.CategoriaMerceologica = Convert.ToString(dr("CategoriaMerceologica"))
                    ' Fornitore, Colore and Taglia are written into as sub-objects, so this relies
                    ' on a new Articolo already holding instances of them.
                    If Contains.Data(dr("Fornitore")) Then Temp.Fornitore.RagioneSociale = Convert.ToString(dr("Fornitore"))
                    If Contains.Data(dr("Data")) Then Temp.Data = Convert.ToDateTime(dr("Data"))
                    If Contains.Data(dr("Note")) Then Temp.Note = Convert.ToString(dr("Note"))
                    If Contains.Data(dr("UltimaVariazione")) Then Temp.UltimaVariazione = Convert.ToDateTime(dr("UltimaVariazione"))
                    If Contains.Data(dr("Qminima")) Then Temp.QuantitaMinima = Convert.ToInt32(dr("Qminima"))
                    If Contains.Data(dr("Deposito")) Then Temp.Deposito = Convert.ToString(dr("Deposito"))
                    If Contains.Data(dr("Foto")) Then Temp.Foto = Convert.ToString(dr("Foto"))
                    If Contains.Data(dr("Colore")) Then Temp.Colore.Colore = Convert.ToString(dr("Colore"))
                    If Contains.Data(dr("olecolor")) Then Temp.Colore.OLEcolor = Convert.ToInt32(dr("olecolor"))
                    If Contains.Data(dr("Taglia")) Then Temp.Taglia.Taglia = Convert.ToString(dr("Taglia"))
                    If Contains.Data(dr("DescrizioneTaglia")) Then Temp.Taglia.Descrizione = Convert.ToString(dr("DescrizioneTaglia"))
                    If Contains.Data(dr("Quantita_confezione")) Then Temp.QuantitaConfezione = Convert.ToInt32(dr("Quantita_confezione"))
                    If Contains.Data(dr("Costo_confezione")) Then Temp.CostoConfezione = Convert.ToDecimal(dr("Costo_confezione"))
                    If Contains.Data(dr("UnitaMisuraConfezione")) Then Temp.UnitaDiMisuraConfezione = Convert.ToString(dr("UnitaMisuraConfezione"))
                    If Contains.Data(dr("TipoCodiceBArre")) Then Temp.CodiceOriginaleTipoCodiceBarre = Convert.ToString(dr("TipoCodiceBArre"))
                    If Contains.Data(dr("QuantitaFissa")) Then Temp.QuantitaFissa = Convert.ToBoolean(dr("QuantitaFissa"))
                    If Contains.Data(dr("UltimoListinosenzaIVA")) Then Temp.UltimoListinoNoIVA = Convert.ToDecimal(dr("UltimoListinosenzaIVA"))
                    If Contains.Data(dr("PubblicosenzaIVA")) Then Temp.PubblicoNoIVA = Convert.ToDecimal(dr("PubblicosenzaIVA"))
                    If Contains.Data(dr("PubblicosenzaIVA2")) Then Temp.PubblicoNoIVA2 = Convert.ToDecimal(dr("PubblicosenzaIVA2"))
                    If Contains.Data(dr("PubblicosenzaIVA3")) Then Temp.PubblicoNoIVA3 = Convert.ToDecimal(dr("PubblicosenzaIVA3"))
                    If Contains.Data(dr("PubblicosenzaIVA4")) Then Temp.PubblicoNoIVA4 = Convert.ToDecimal(dr("PubblicosenzaIVA4"))
                    If Contains.Data(dr("PubblicosenzaIVA5")) Then Temp.PubblicoNoIVA5 = Convert.ToDecimal(dr("PubblicosenzaIVA5"))
                    If Contains.Data(dr("DataScadenza")) Then Temp.DataScadenza = Convert.ToDateTime(dr("DataScadenza"))
                    If Contains.Data(dr("GiorniPreavvisoScadenza")) Then Temp.PreavvisoDataScadenza = Convert.ToInt32(dr("GiorniPreavvisoScadenza"))
                    If Contains.Data(dr("Visibile")) Then Temp.Visibile = Convert.ToBoolean(dr("Visibile"))
                    If Contains.Data(dr("Barcode2D")) Then Temp.Barcode2D = Convert.ToString(dr("Barcode2D"))

                    ' DateDiff counts Today minus the expiry date: an expiry 10 days ahead gives
                    ' -10, one passed 3 days ago gives 3; this only runs when DataScadenza is
                    ' later than Costanti.Defaults.generic_Date.
                    If Temp.DataScadenza > Costanti.Defaults.generic_Date Then Temp.GiorniMancantiScadenza = DateDiff(DateInterval.Day, Temp.DataScadenza, Today)

                    ' The five public prices with IVA are recomputed from the net prices read
                    ' above instead of being read from the row.
                    Temp.PubblicoIVA = calcolo.Percentuale_Aggiungi(Temp.PubblicoNoIVA, Temp.IVA)
                    Temp.PubblicoIVA2 = calcolo.Percentuale_Aggiungi(Temp.PubblicoNoIVA2, Temp.IVA)
                    Temp.PubblicoIVA3 = calcolo.Percentuale_Aggiungi(Temp.PubblicoNoIVA3, Temp.IVA)
                    Temp.PubblicoIVA4 = calcolo.Percentuale_Aggiungi(Temp.PubblicoNoIVA4, Temp.IVA)
                    Temp.PubblicoIVA5 = calcolo.Percentuale_Aggiungi(Temp.PubblicoNoIVA5, Temp.IVA)

                    '... Recupera INFO correlate
                    Dim ShowResult As New Collection
                    ' Get_ScontiQuantita fills ShowResult ByRef with the same entries it returns,
                    ' so the article carries both a generic list and a Collection of its
                    ' discounts.
                    Temp.ScontiQuantita = Me.Get_ScontiQuantita(Temp.ID, ShowResult)
                    Temp.ScontiQuantita_Collection = ShowResult

                    Dim sh As New Collection
                    ' History is looked up by article code, not by ID, so an article whose Codice
                    ' is empty or a tab gets whatever Get_Storia returns for that value.
                    Temp.Storia = Get_Storia(Temp.Codice, sh)
                    Temp.Storia_Collection = sh

                    ' The associated user is loaded only when the row's iduser column passes
                    ' Contains.Data.
                    If Contains.Data(dr("iduser")) Then Temp.UtenteAssociato = Classi.Sicurezza.Get_Utente(dr("iduser"))

                    If CaricaVarianti Then
                        ' Variants are fetched by code through Get_IdentitaALL only when Codice
                        ' passes Contains.Text.
                        If Contains.Text(Temp.Codice) Then Temp.Varianti = Classi.Identita.Get_IdentitaALL(Nothing, "", "", Temp.Codice, "", "", False, -1, False, True)

                        'se ho valori lo scrivo in cache
                        If Temp Is Nothing = False Then
                            ' The cache write sits inside the CaricaVarianti branch, so an article
                            ' loaded without variants is never stored in DF_CACHE.
                            If Me.Cache Then DF_CACHE.[set](Enums.cacheIDs.Articolo.ToString, ID, Temp)
                        End If

                    End If
                Else

                    'ritorno il dato in cache
                    Temp = CType(DF_CACHE.get(Enums.cacheIDs.Articolo.ToString, ID), Strutture.Articolo)

                End If

            End If

        Catch ex As Exception
            ' Any failure, including conversion errors from the column copies, is rethrown wrapped
            ' with the class and method name; Finally still logs the exit.
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.BusinessLayer.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        'log dell'oggetto
        If SmartInspect.LogEnabled AndAlso Temp.Codice <> vbTab Then SmartInspect.LogObjects.Articolo(Temp, "")

        ' Gives back the mapped, cached or blank article.
        Return Temp

    End Function

    ''' <summary>
    ''' Public entry point: it fixes ignoreArticoloVuoto and CaricaVarianti to True, so an
    ''' empty-article row yields a blank Articolo, and the other articles have their variants loaded
    ''' and are cached when Cache is on.
    ''' </summary>
    Public Function [Get](ByVal dr As DataRow) As Strutture.Articolo

        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.BusinessLayer.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)

        Dim Temp As New Strutture.Articolo

        Try

            ' The placeholder created above is replaced by the private overload's result.
            Temp = Me.Get(dr, True, True)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.BusinessLayer.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return Temp

    End Function

#End Region

#Region "Dettaglio"


    ''' <summary>
    ''' Loads the quantity discounts for one article; COM_Results is reset ByRef before the query,
    ''' so the caller gets an empty Collection when no rows match.
    ''' </summary>
    Private Function Get_ScontiQuantita(ByVal IDCodice As Integer, ByRef COM_Results As Collection) As Collections.Generic.List(Of Strutture.Articolo.Dettagli.ScontoQuantita)

        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.BusinessLayer.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)

        Dim Results As New Collections.Generic.List(Of Strutture.Articolo.Dettagli.ScontoQuantita)
        COM_Results = New Collection

        Try

            ' The integer ID is joined straight into the SQL text; every row returned belongs to
            ' that one article.
            Dim dt As DataTable = Me.Database.Wrapper.Get_DataTable("SELECT * FROM ScontiQuantita WHERE IDCodice = " & IDCodice.ToString & " order by IDCodice desc")
            For Each dr As DataRow In dt.Rows

                'creo un nuovo oggetto sconto
                Dim Temp As New Strutture.Articolo.Dettagli.ScontoQuantita

                ' IDCodice comes from the parameter rather than the row, so each discount is tied
                ' to the article asked for.
                Temp.IDCodice = IDCodice
                If Contains.Data(dr("IDScontiQuantita")) Then Temp.ID = Convert.ToInt32(dr("IDScontiQuantita"))
                If Contains.Data(dr("QuantitaMinima")) Then Temp.QuantitaMinima = Convert.ToInt32(dr("QuantitaMinima"))
                If Contains.Data(dr("QuantitaMassima")) Then Temp.QuantitaMassima = Convert.ToInt32(dr("QuantitaMassima"))
                If Contains.Data(dr("PubblicosenzaIVA")) Then Temp.PubblicoNoIVA = Convert.ToDecimal(dr("PubblicosenzaIVA"))
                If Contains.Data(dr("ScontoPercentuale")) Then Temp.ScontoPercentuale = Convert.ToInt32(dr("ScontoPercentuale"))

                ' A positive net public price selects price mode: 12.50 sets ApplicaPubblico True
                ' and ApplicaPercentuale False, while 0, a negative value or a missing column
                ' selects percentage mode; the two flags are always opposite.
                If Temp.PubblicoNoIVA > 0 Then
                    Temp.ApplicaPubblico = True
                    Temp.ApplicaPercentuale = False
                Else
                    Temp.ApplicaPubblico = False
                    Temp.ApplicaPercentuale = True
                End If

                Results.Add(Temp)

                ' Each discount goes into both the generic list and the Collection, so the two
                ' views hold the same count in the same order.
                COM_Results.Add(Temp)

            Next

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.BusinessLayer.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return Results

    End Function

#End Region

#End Region

#Region "Exists"

    ''' <summary>
    ''' True when some Magazzino row has exactly this Codice; Database.Wrapper.exists runs the
    ''' SELECT.
    ''' </summary>
    Public Function Exists(ByVal codice As String) As Boolean

        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.BusinessLayer.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("codice", codice)

        Dim Result As Boolean = False

        Try

            Dim sqlCommand As String = "SELECT IDCodice FROM [Magazzino] WHERE [Codice] = "

            ' A code made of a single tab is wrapped in quotes here, while any other code goes
            ' through Formatter.Convert.String before being appended.
            If codice = vbTab Then

                Result = Database.Wrapper.exists(sqlCommand & "'" & codice & "'")

            Else

                Result = Database.Wrapper.exists(sqlCommand & Formatter.Convert.String(codice))

            End If

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            ' The result is logged in Finally, so a failed query logs False before the wrapped
            ' exception propagates.
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogBool("exists", Result)
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.BusinessLayer.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return Result

    End Function

    ''' <summary>
    ''' True when a Magazzino row has this numeric IDCodice.
    ''' </summary>
    Public Function Exists(ByVal id As Integer) As Boolean

        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.BusinessLayer.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("id", id)

        Dim Result As Boolean = False

        Try

            ' The integer is joined into the SQL text as is, so no string formatting is needed.
            Result = Database.Wrapper.exists("SELECT IDCodice FROM [Magazzino] WHERE [IDCodice] = " & id.ToString)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogBool("exists", Result)
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.BusinessLayer.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return Result

    End Function

#End Region

End Class
