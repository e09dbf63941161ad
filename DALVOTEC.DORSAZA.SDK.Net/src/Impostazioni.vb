' Stores per-instance application settings as serialized blobs in the Impostazioni table, keyed by
' instance ID and setting name, with a local cache in front of every read. Reads go from the enum
' or name overloads to the local instance ID, which checkIstanze prepares first. The (ID, Setting)
' Get then serves the cached value, or loads the row, deserializes it with Memory.UnDo, falls back
' to defaults, passes it through businessValidation and caches the result. Writes compare with the
' current value, replace the row with a freshly serialized blob and drop the cache entry so the
' next Get reloads it. A machine-wide force-log flag lives in the registry, and the nested
' LogServer class stores a log server address through a fresh Impostazioni.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports DALVOTEC.Business.Utilities.Security.Encryption.Serialization
Imports TypesConverter
Imports DALVOTEC.Business.DF_ECR_Net
Imports DALVOTEC.Web.Caching

''' <summary>
''' Settings store built on Base, which supplies the Database wrapper used by every read and write;
''' the cache it reads lives outside the instance, in CacheLocal.DF_cache.
''' </summary>
Public Class Impostazioni
    Inherits Base

#Region " Eventi "
    Public Event Message(ByVal Message As String)
#End Region

#Region " Constructor "
    Public Sub New(ByVal connectionString As String)
        MyBase.New(connectionString)
    End Sub
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

    ''' <summary>
    ''' Only switches the cache repository when set to True; Get and set go through
    ''' CacheLocal.DF_cache either way.
    ''' </summary>
    Private _cache As Boolean = True

    Public Property Cache() As Boolean
        Get
            Return _cache
        End Get
        Set(ByVal value As Boolean)
            ' Setting False only records the flag and leaves DF_cache.Repository as it was; True
            ' forces the in-memory store.
            _cache = value
            If _cache Then
                DF_cache.Repository = DFCache.Store.Memory
            End If
        End Set
    End Property




#Region " Get "

    ''' <summary>
    ''' The enum member's name is used as the setting name, so renaming a member changes which row
    ''' and which default it maps to.
    ''' </summary>
    Public Function [Get](ByVal Setting As Enums.Impostazioni) As Object
        Dim Impostazione As Object = Nothing

        Try
            Impostazione = [Get](Setting.ToString)
        Catch ex As Exception
            Throw ex
        End Try

        Return Impostazione
    End Function

    Public Function [Get](ByVal Setting As String) As Object
        Dim Impostazione As Object = Nothing

        Try
            ' Must run before Classi.Istanze is read on the next line, because it builds
            ' Classi.Istanze from this instance's connection string when that is still Nothing.
            checkIstanze()

            Impostazione = [Get](Classi.Istanze.Get_IstanzaLocaleID, Setting)
        Catch ex As Exception
            Throw ex
        End Try

        Return Impostazione
    End Function

    ''' <summary>
    ''' The cache key is the instance ID and the setting name as passed, for example ID 3 and "IVA"
    ''' give "3.IVA". The lookup in defaults ignores case, but the key keeps it, so "iva" and "IVA"
    ''' are cached as separate entries.
    ''' </summary>
    Public Function [Get](ByVal IDIstanza As Integer, ByVal Setting As String) As Object
        Dim Impostazione As Object = Nothing

        Try




            If Not CacheLocal.DF_cache.exists(Enums.cacheIDs.impostazioni.ToString, compose_cacheID(IDIstanza, Setting)) Then


#Region " Load from DB "

                ' Statement logging is switched off only around this single read, so frequent
                ' setting lookups do not fill the statement log.
                Me.Database.Wrapper.LogStatements = False
                Dim row As DataRow = Me.Database.Wrapper.Get_DataRow("SELECT [value] FROM [Impostazioni] WHERE [IDIstanza] = " & IDIstanza & " AND [Setting] = " & Formatter.Convert.[String](Setting))
                Me.Database.Wrapper.LogStatements = True

                ' The stored value wins only when a row exists and its value column holds data
                ' according to Formatter.Contains.Data; otherwise the built-in default is used.
                ' Nothing is written back to the table in that case.
                If row IsNot Nothing AndAlso Formatter.Contains.Data(row("value")) Then

                    Impostazione = Memory.UnDo(row("value"))

                Else

                    Impostazione = defaults(Setting)

                    ' Names unknown to defaults end here, and nothing is cached, so every later
                    ' Get for that name queries the table again and throws again.
                    If Impostazione Is Nothing Then Throw New NoNullAllowedException("Valore di default non trovato per il setting: " & Setting)

                End If

                ' Both stored values and defaults pass through validation before caching, so the
                ' cache always holds the validated form and cache hits skip validation.
                Impostazione = businessValidation(Setting, Impostazione)

                CacheLocal.DF_cache.[set](Enums.cacheIDs.impostazioni.ToString, compose_cacheID(IDIstanza, Setting), Impostazione)

#End Region


            Else


                Impostazione = CacheLocal.DF_cache.get(Enums.cacheIDs.impostazioni.ToString, compose_cacheID(IDIstanza, Setting))

            End If

        Catch ex As Exception

            Throw ex

        End Try

        Return Impostazione

    End Function

    ''' <summary>
    ''' Validazione del dato prima di restituirlo
    ''' </summary>
    ''' <remarks>Possibile specializzazione dei risultati ottenuti</remarks>
    Private Function check_PLU_Rules(ByVal value As String) As String

        ' Stays empty when Formatter.Contains.Text rejects the input, so empty input yields an
        ' empty string rather than a padded code.
        Dim Result As String = String.Empty

        If Formatter.Contains.Text(value) Then

            value = value.Trim

            Result = value

            ' Codes are normalized to five characters before non-digits are removed. For example
            ' "1234567" becomes "12345", while " 12a " trims to "12a", pads to "0012a" and ends as
            ' "0012", so the result can be shorter than five.
            Dim requiredLen As Integer = 5

            If value.Length > requiredLen Then

                Result = value.Substring(0, requiredLen)

            End If

            If value.Length < requiredLen Then

                Result = value.PadLeft(requiredLen, "0"c)

            End If

            Result = Text.RegularExpressions.Regex.Replace(Result, "[^\d]", String.Empty)

        End If

        Return Result

    End Function

    ''' <summary>
    ''' Adjusts a few settings by name after loading. The result replaces the value that Get returns
    ''' and caches, and it may change the value's type.
    ''' </summary>
    Private Function businessValidation(ByVal Setting As String, ByVal value As Object) As Object

        businessValidation = value

        ' An empty startEAN13 is turned into -1, the same value defaults gives for that setting.
        If Setting.ToLower = "startEAN13".ToLower AndAlso Not Formatter.Contains.Data(businessValidation) Then

            businessValidation = -1

        End If

        ' Matches every name containing BilanceElettroniche_Codice except the _Descrizione
        ' variants. Their values are turned into PLU code strings, so the default 20 comes back as
        ' the string "00020", not as an Integer.
        If Setting.ToLower.Contains("BilanceElettroniche_Codice".ToLower) Then

            If Not Setting.ToLower.Contains("_Descrizione".ToLower) Then

                If Formatter.Contains.Data(businessValidation) Then

                    businessValidation = check_PLU_Rules(businessValidation)

                End If


            End If

        End If

        ' The Cache setting reads as True whatever is stored, so writing False to it has no
        ' visible effect through Get.
        If Setting.ToLower = "cache".ToLower Then

            businessValidation = True

        End If

    End Function

    ''' <summary>
    ''' Forms the per-entry key inside the impostazioni cache region; set and Delete rebuild the
    ''' same key to drop entries.
    ''' </summary>
    Private Function compose_cacheID(ByVal IDIstanza As Integer, ByVal Setting As String) As String

        Return IDIstanza & "." & Setting

    End Function

    ''' <summary>
    ''' Settings default-value
    ''' </summary>
    Private Function defaults(ByVal Setting As String) As Object

        ' Returning Nothing marks the setting as unknown; Get turns that into a
        ' NoNullAllowedException.
        defaults = Nothing

        ' Matching is on the trimmed, lower-cased name. VB Select Case takes the first matching
        ' Case, so a name listed twice gets its first value.
        Select Case Setting.Trim.ToLower

            Case "AggiornaGiacenzeAutomaticamente".Trim.ToLower

                defaults = True

            Case "AssegnazionePuntiFidelityAutomatica".Trim.ToLower

                defaults = True

            Case "AssegnazionePuntiFidelityAutomatica".Trim.ToLower

                defaults = True

            Case "BloccaVenditaConVarianti".Trim.ToLower

                defaults = False

            Case "BloccaVenditaQuantitaZero".Trim.ToLower

                defaults = True

            Case "CercaEquivalentiBanco".Trim.ToLower

                defaults = False

            Case "creaAnagraficaAutomaticamente".Trim.ToLower

                defaults = True

            Case "DocumentiFiltraSoloAnnoCorrente".Trim.ToLower

                defaults = True

            Case "InerziaIntellisense".Trim.ToLower

                defaults = 300

            Case "IntelliSense".Trim.ToLower

                defaults = True

            Case "IVA".Trim.ToLower

                defaults = 20

            Case "ZoomBanco".Trim.ToLower

                defaults = True

            Case "MantieniScontoBanco".Trim.ToLower

                defaults = False

            Case "LastBackupWarning".Trim.ToLower

                ' Date defaults such as Today and Now are taken at the first load and then held in
                ' the cache, not recomputed on each Get.
                defaults = Today

            Case "LastCausale".Trim.ToLower

                defaults = "Vendita"

            Case "LastCompressWarning".Trim.ToLower

                defaults = Today

            Case "LastPagamento".Trim.ToLower

                defaults = "Contanti".Trim.ToLower

            Case "LastTypeDocument".Trim.ToLower

                defaults = Enums.DocumentoFlusso.Vendita

            Case "LastUpgradeWarning".Trim.ToLower

                defaults = Today

            Case "ScontoQuantita".Trim.ToLower

                defaults = False

            Case "ScontoAutomaticoPerCliente".Trim.ToLower

                defaults = False

            Case "ShowSerialeVarianteBanco".Trim.ToLower

                defaults = True

            Case "ShowTotaleBanco".Trim.ToLower

                defaults = True

            Case "UltimaApertura".Trim.ToLower

                defaults = Now

            Case "GiacenzeAGO".Trim.ToLower

                defaults = -1

            Case "VisualizzaDisallineamentoQuantitaVarianti".Trim.ToLower

                defaults = True

            Case "UltimaScadenzagg".Trim.ToLower

                defaults = 15

            Case "Log".Trim.ToLower

                defaults = False

            Case "BoxRicerca_OpzioniArticoli_DoveCercare_Codice".Trim.ToLower
                defaults = True

            Case "BoxRicerca_OpzioniArticoli_DoveCercare_EAN13".Trim.ToLower
                defaults = True

            Case "BoxRicerca_OpzioniArticoli_DoveCercare_CodiceOriginale".Trim.ToLower
                defaults = False

            Case "BoxRicerca_OpzioniArticoli_DoveCercare_Descrizione".Trim.ToLower
                defaults = False

            Case "BoxRicerca_OpzioniGlobali_SeInizianoPer".Trim.ToLower
                defaults = False

            Case "BoxRicerca_OpzioniGlobali_Intellisense".Trim.ToLower
                defaults = True

            Case "BoxRicerca_OpzioniGlobali_SuggerisciPrimi".Trim.ToLower
                defaults = 10

            Case "BoxRicerca_OpzioniVarianti_MostraTaglieArticolo".Trim.ToLower
                defaults = False

            Case "Cache".Trim.ToLower
                defaults = True

            Case "MultiUtenza".Trim.ToLower
                defaults = False

            Case "startEAN13".Trim.ToLower
                defaults = -1

            Case "StampaScontrinoNonFiscale".Trim.ToLower
                defaults = False

            Case Enums.Impostazioni.AbilitaGeneraCodici.ToString.Trim.ToLower
                defaults = False

            Case Enums.Impostazioni.ModalitaDebug.ToString.Trim.ToLower
                defaults = False

            Case Enums.Impostazioni.Sounds.ToString.Trim.ToLower
                defaults = True

            Case Enums.Impostazioni.LogFolder.ToString.Trim.ToLower
                defaults = String.Empty

            Case "Last_Update_Checked_Version".Trim.ToLower

                defaults = Now

            Case "ld_old_wrn".Trim.ToLower

                defaults = Now

            Case "NascondiPrezziBanco".Trim.ToLower

                defaults = False

            Case "StampaScontrino".Trim.ToLower

                defaults = False

            Case "BarcodeCOMM".Trim.ToLower

                defaults = -1

            Case "BarcodeVelocita".Trim.ToLower

                defaults = -1

            Case "BarcodeParita".Trim.ToLower

                defaults = -1

            Case "BarcodeDati".Trim.ToLower

                defaults = -1

            Case "BarcodeType".Trim.ToLower

                defaults = -1

            Case "AttivaBarcodeBanco".Trim.ToLower

                defaults = False

            Case "ProductHistory_1".Trim.ToLower

                defaults = String.Empty

            Case "ProductHistory_2".Trim.ToLower

                defaults = String.Empty

            Case "ProductHistory_3".Trim.ToLower

                defaults = String.Empty

            Case "ProductHistory_4".Trim.ToLower

                defaults = String.Empty

            Case "ProductHistory_5".Trim.ToLower

                defaults = String.Empty

            Case "ProductHistory_6".Trim.ToLower

                defaults = String.Empty

            Case "ProductHistory_7".Trim.ToLower

                defaults = String.Empty

            Case "ProductHistory_8".Trim.ToLower

                defaults = String.Empty

            Case "ProductHistory_9".Trim.ToLower

                defaults = String.Empty

            Case "ProductHistory_10".Trim.ToLower

                defaults = String.Empty

            Case "VolteApertura".Trim.ToLower
                defaults = 0

            Case "ReportName".Trim.ToLower
                defaults = String.Empty

            Case Enums.Impostazioni.ReportDirectory.ToString.Trim.ToLower

                defaults = String.Empty

            Case "DocumentoDefault".Trim.ToLower

                defaults = String.Empty

            Case "Documento1".Trim.ToLower

                defaults = String.Empty

            Case "PosizionaBancoBoxRicerca".Trim.ToLower

                defaults = True

            Case "SottoScorta".Trim.ToLower

                defaults = True

            Case "VenditaAutomaticaBanco".Trim.ToLower

                defaults = False

            Case "VisualizzaPuntiFidelityDopoVendita".Trim.ToLower

                defaults = False

            Case "VisualizzaFatturatoBanco".Trim.ToLower

                defaults = False

            Case "BancoTopVendite".Trim.ToLower

                defaults = 0

            Case "TopDocumenti".Trim.ToLower

                defaults = 0

            Case "PrefissoEAN13BilanceElettroniche".Trim.ToLower

                defaults = 0

            Case "BancoPriceTop".Trim.ToLower

                defaults = 0

            Case "BancoPriceLeft".Trim.ToLower

                defaults = 0

            Case "BancoPriceHeight".Trim.ToLower

                defaults = 0

            Case "BancoPriceWidth".Trim.ToLower

                defaults = 0

            Case "ld_wrn".Trim.ToLower

                defaults = Today

            Case "AttivaBarcodeMagazzino".Trim.ToLower

                defaults = False

            Case "BarcodeAggiungiMagazzino".Trim.ToLower

                defaults = False

            Case "BarcodeSovrascriviMagazzino".Trim.ToLower

                defaults = False

            Case "BarcodeSottraiMagazzino".Trim.ToLower

                defaults = False

            Case "ListiniMagazzinoTop".Trim.ToLower

                defaults = 0

            Case "ListiniMagazzinoLeft".Trim.ToLower

                defaults = 0

            Case "LastTypeDocument".Trim.ToLower

                defaults = 0

            Case "UnitaMisura1".Trim.ToLower

                defaults = String.Empty

            Case "UnitaMisura2".Trim.ToLower

                defaults = String.Empty

            Case "UnitaMisuraConversione1".Trim.ToLower

                defaults = 0

            Case "UnitaMisuraConversione2".Trim.ToLower

                defaults = 0

            Case "ConversioneTop".Trim.ToLower

                defaults = 0

            Case "ConversioneLeft".Trim.ToLower

                defaults = 0

            Case "MarginiStampa.Sinistro".Trim.ToLower

                defaults = 0

            Case "MarginiStampa.Inferiore".Trim.ToLower

                defaults = 0

            Case "MarginiStampa.Superiore".Trim.ToLower

                defaults = 0

            Case "MarginiStampa.Destro".Trim.ToLower

                defaults = 0

            Case "ExplorerStatus".Trim.ToLower

                defaults = String.Empty

            Case "FL".Trim.ToLower

                defaults = False

            Case Enums.Impostazioni.FL_Station_Host.ToString.Trim.ToLower

                defaults = True

            Case "GenericXonXoffReparto1".Trim.ToLower,
                 "GenericXonXoffReparto2".Trim.ToLower,
                 "GenericXonXoffReparto3".Trim.ToLower,
                 "GenericXonXoffReparto4".Trim.ToLower,
                 "".Trim.ToLower,
                 "GenericXonXoffReparto5".Trim.ToLower,
                 "GenericXonXoffReparto6".Trim.ToLower,
                 "GenericXonXoffReparto7".Trim.ToLower,
                 "GenericXonXoffReparto8".Trim.ToLower,
                 "GenericXonXoffReparto9".Trim.ToLower,
                 "GenericXonXoffReparto10".Trim.ToLower, _
                 "OndaXondaReparto1".Trim.ToLower,
                 "OndaXondaReparto2".Trim.ToLower,
                 "OndaXondaReparto3".Trim.ToLower,
                 "OndaXondaReparto4".Trim.ToLower,
                 "OndaXondaReparto5".Trim.ToLower,
                 "OndaXondaReparto6".Trim.ToLower,
                 "OndaXondaReparto7".Trim.ToLower,
                 "OndaXondaReparto8".Trim.ToLower,
                 "OndaXondaReparto9".Trim.ToLower,
                 "OndaXondaReparto10".Trim.ToLower, _
                 "DataProcessReparto1".Trim.ToLower,
                 "DataProcessReparto2".Trim.ToLower,
                 "DataProcessReparto3".Trim.ToLower,
                 "DataProcessReparto4".Trim.ToLower,
                 "DataProcessReparto5".Trim.ToLower,
                 "DataProcessReparto6".Trim.ToLower,
                 "DataProcessReparto7".Trim.ToLower,
                 "DataProcessReparto8".Trim.ToLower,
                 "DataProcessReparto9".Trim.ToLower,
                 "DataProcessReparto10".Trim.ToLower


                ' Every department code of the three cash-register families listed above defaults
                ' to 20.
                defaults = 20

            Case "OndaXondaTender1".Trim.ToLower

                defaults = "Contanti"

            Case "OndaXondaTender2".Trim.ToLower

                defaults = "Crediti"

            Case "OndaXondaTender3".Trim.ToLower

                defaults = "Altro"

            Case "ECRCOMM".Trim.ToLower

                defaults = 1

            Case "ECRVelocita".Trim.ToLower

                defaults = 9600

            Case "ECRParita".Trim.ToLower

                defaults = "Nessuna"

            Case "ECRDati".Trim.ToLower

                defaults = 8

            Case "ECRStop".Trim.ToLower

                defaults = 1

            Case "ECRType".Trim.ToLower

                defaults = ECRModel.MP100

            Case "BilanceElettroniche_Codice1".Trim.ToLower, _
                 "BilanceElettroniche_Codice2".Trim.ToLower, _
                 "BilanceElettroniche_Codice3".Trim.ToLower, _
                 "BilanceElettroniche_Codice4".Trim.ToLower

                defaults = 20

            Case "BilanceElettroniche_Codice1_Descrizione".Trim.ToLower, _
                 "BilanceElettroniche_Codice2_Descrizione".Trim.ToLower, _
                 "BilanceElettroniche_Codice3_Descrizione".Trim.ToLower, _
                 "BilanceElettroniche_Codice4_Descrizione".Trim.ToLower

                defaults = String.Empty

            Case Enums.Impostazioni.CartellaBilanceElettroniche.ToString.Trim.ToLower

                defaults = String.Empty

            Case Enums.Impostazioni.LogServerAddress.ToString.Trim.ToLower

                ' A new LogServerAddress is the one non-primitive default; LogServer.Get relies on
                ' it so a missing row never yields Nothing.
                defaults = New LogServerAddress


        End Select

    End Function

#End Region

#Region " Set "

    ''' <summary>
    ''' Entry point for VB6-style callers. The value is converted using its own runtime type, so
    ''' Value must not be Nothing, since Value.GetType would throw before anything is stored.
    ''' </summary>
    Public Sub set_COM(ByVal IDIstanza As Integer, ByVal Setting As String, ByVal Value As Object)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.ALCASDK_v4.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

        Try

            ' After conversion this takes the same path as set with an explicit instance ID,
            ' including the skip when the value is unchanged.
            [set](IDIstanza, Setting, TypesConverter.convertVB6toVBNet(Value, Value.GetType))

        Catch ex As Exception

            Throw ex

        End Try

        If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.ALCASDK_v4.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
    End Sub

    ''' <summary>
    ''' Resolves to the local instance through the string overload, which first prepares
    ''' Classi.Istanze.
    ''' </summary>
    Public Sub [set](ByVal Setting As Enums.Impostazioni, ByVal Value As Object)

        Try

            [set](Setting.ToString, Value)

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Sub [set](ByVal Setting As String, ByVal Value As Object)

        Try

            checkIstanze()

            [set](Classi.Istanze.Get_IstanzaLocaleID, Setting, Value)

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Builds Classi.Istanze lazily from this instance's connection string on first use. A missing
    ''' or empty connection string stops both reads and writes here, before any query runs.
    ''' </summary>
    Private Sub checkIstanze()

        Try

            If Classi.Istanze Is Nothing Then

                If Formatter.Contains.Text(Me.Database.Wrapper.ConnectionString) Then

                    Classi.set_local_calls(Me.Database.Wrapper.ConnectionString)

                Else

                    Throw New Exception("Connection string non valida")

                End If

            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Writes one setting for one instance by replacing the row, then drops its cache entry.
    ''' Unchanged values are skipped so repeated writes cost only a read.
    ''' </summary>
    Public Sub [set](ByVal IDIstanza As Integer, ByVal Setting As String, ByVal Value As Object)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.ALCASDK_v4.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

        Try

            If SmartInspect.LogEnabled Then

                SmartInspect.Logger.LogString("Setting", Setting)

                SmartInspect.Logger.LogObject("Value", Value)

                ' ToString is guarded so that a Nothing value, or one whose ToString throws,
                ' cannot abort the write during logging.
                Try

                    SmartInspect.Logger.LogString("Value.ToString:", Value.ToString)

                Catch ex As Exception

                End Try

            End If

            Dim settingExists As Boolean = False

            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogMessage("Verifica esistenza Setting")
            settingExists = [exists](IDIstanza, Setting)
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogBool("exists", settingExists)

            If settingExists Then

                ' Compares against the value Get returns, which is validated and possibly cached.
                ' Object.Equals on boxed values also compares types, so an Integer 5 stored and a
                ' Long 5 passed count as different and cause a rewrite.
                If Object.Equals(Me.[Get](IDIstanza, Setting), Value) Then

                    ' Returning inside the Try still runs the Finally block, so the method-leave
                    ' log entry is written on this path too.
                    Return

                Else

#Region " Delete "

                    ' The old row is removed first because the write is a plain INSERT. Delete
                    ' also drops the cache entry; the delete and the insert are two separate
                    ' executions.
                    Me.Delete(IDIstanza, Setting)

#End Region

                End If

            End If


#Region " Insert "

            Dim itemBytes() As Byte = Nothing
            ' The bytes produced here are what Get later passes back through Memory.UnDo, so both
            ' must stay the two halves of the same format.
            Memory.Do(Value, itemBytes)

            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogArray("itemBytes", itemBytes)

            Dim queryParameter As IDataParameter = Me.Database.BinaryParameter("@Data", itemBytes)

            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogMessage("queryParameter preparato")

            ' Only the blob goes through a parameter, bound to the single ? placeholder. The
            ' instance ID is concatenated, and the setting name is written into the text through
            ' Formatter.Convert.String.
            Dim query As String = "INSERT INTO [Impostazioni] ([IDIstanza] , [Setting] , [value]) VALUES (" & IDIstanza & "," & Formatter.Convert.String(Setting) & ",?)"

            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogMessage("Database.Wrapper.Execute.Prepare")
            Me.Database.Wrapper.Execute(query, queryParameter)
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogMessage("Database.Wrapper.Execute.Done")

#End Region


#Region " Clear Cache "

            ' Without this, a cached earlier value would keep being served after the insert;
            ' clearing it makes the next Get read the new row.
            CacheLocal.DF_cache.delete(Enums.cacheIDs.impostazioni.ToString, compose_cacheID(IDIstanza, Setting))

#End Region

        Catch ex As Exception

            ' Failures are rethrown wrapped by surroundEX with the class and method name attached.
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

        Finally


            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.ALCASDK_v4.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

    End Sub

    ''' <summary>
    ''' Checks only for the presence of a row for this instance and name; it does not look at the
    ''' cache or at defaults.
    ''' </summary>
    Private Function exists(ByVal IDIstanza As Integer, ByVal Setting As String) As Boolean

        Exists = False

        Try

            Me.Database.Wrapper.LogStatements = False
            Exists = Me.Database.Wrapper.Exists("SELECT ID FROM [Impostazioni] WHERE [idIstanza] = " & IDIstanza & " and [Setting] = " & Formatter.Convert.[String](Setting))
            Me.Database.Wrapper.LogStatements = True

        Catch ex As Exception

            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Removes the row and the cache entry together. After this, Get falls back to defaults for
    ''' that setting until a new value is written.
    ''' </summary>
    Public Sub Delete(ByVal IDIstanza As Integer, ByVal Setting As String)

        Try

            Me.Database.Wrapper.LogStatements = False
            Me.Database.Wrapper.Execute("DELETE FROM [Impostazioni] WHERE [idIstanza] = " & IDIstanza & " and [Setting] = " & Formatter.Convert.[String](Setting))
            Me.Database.Wrapper.LogStatements = True

            CacheLocal.DF_cache.delete(Enums.cacheIDs.impostazioni.ToString, compose_cacheID(IDIstanza, Setting))

        Catch ex As Exception

            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Keeps a ten-slot most-recent list of product IDs in ProductHistory_1 to ProductHistory_10.
    ''' IDs of zero or less are ignored.
    ''' </summary>
    Public Sub set_UltimoProdottoCercato(ByVal ID As Integer)

        Try


            If ID > 0 Then

                ' Only slot 1 is compared, so an ID already in a later slot is pushed to the front
                ' and also stays where it was. Val turns the empty-string defaults into 0.
                If Val(Me.Get("ProductHistory_1")) <> ID Then
                    'se l'ultimo prodotto cercato è diverso da quello selezionato lo modifico

                    Dim ProductHistory_1 As Integer = ID
                    ' All ten slots are read before any is written, because writing first would
                    ' overwrite values still to be shifted. For example, a list of 7, 3, 9 and ID
                    ' 5 becomes 5, 7, 3, 9, and the old tenth entry drops off.
                    Dim ProductHistory_2 As Integer = Val(Me.Get("ProductHistory_1"))
                    Dim ProductHistory_3 As Integer = Val(Me.Get("ProductHistory_2"))
                    Dim ProductHistory_4 As Integer = Val(Me.Get("ProductHistory_3"))
                    Dim ProductHistory_5 As Integer = Val(Me.Get("ProductHistory_4"))
                    Dim ProductHistory_6 As Integer = Val(Me.Get("ProductHistory_5"))
                    Dim ProductHistory_7 As Integer = Val(Me.Get("ProductHistory_6"))
                    Dim ProductHistory_8 As Integer = Val(Me.Get("ProductHistory_7"))
                    Dim ProductHistory_9 As Integer = Val(Me.Get("ProductHistory_8"))
                    Dim ProductHistory_10 As Integer = Val(Me.Get("ProductHistory_9"))

                    ' Each write goes through set, so slots whose value did not change are skipped
                    ' by its equality check.
                    Me.[set]("ProductHistory_1", ProductHistory_1)
                    Me.[set]("ProductHistory_2", ProductHistory_2)
                    Me.[set]("ProductHistory_3", ProductHistory_3)
                    Me.[set]("ProductHistory_4", ProductHistory_4)
                    Me.[set]("ProductHistory_5", ProductHistory_5)
                    Me.[set]("ProductHistory_6", ProductHistory_6)
                    Me.[set]("ProductHistory_7", ProductHistory_7)
                    Me.[set]("ProductHistory_8", ProductHistory_8)
                    Me.[set]("ProductHistory_9", ProductHistory_9)
                    Me.[set]("ProductHistory_10", ProductHistory_10)

                End If

            End If

        Catch ex As Exception

            Throw ex

        Finally

        End Try

    End Sub

#Region " System Settings "

    ''' <summary>
    ''' The machine-wide ForceLog flag wins. Otherwise the value comes from the ModalitaDebug
    ''' setting.
    ''' </summary>
    Public ReadOnly Property ModalitaDebug() As Boolean
        Get

            ModalitaDebug = False

            If Impostazioni.ForceLog Then

                Return True

            End If

            ' CBool converts whatever the setting holds; with no stored row the default False
            ' applies.
            ModalitaDebug = CBool(Me.[Get](Enums.Impostazioni.ModalitaDebug))

        End Get
    End Property

    ''' <summary>
    ''' Shared and uncached: every read and write goes straight to the registry, so the flag applies
    ''' to all instances and processes on the machine.
    ''' </summary>
    Public Shared Property ForceLog() As Boolean
        Get

            ForceLog = Impostazioni.Registry.read

        End Get
        Set(ByVal Value As Boolean)

            Impostazioni.Registry.write(Value)

        End Set
    End Property

#End Region

#End Region

    ''' <summary>
    ''' Holds the forceLog value under a subkey chain of HKEY_LOCAL_MACHINE\Software; every registry
    ''' failure is swallowed.
    ''' </summary>
    Private Class Registry

        ''' <summary>
        ''' Each step catches its own exception, so if Software cannot be opened for writing, for
        ''' example without rights to HKEY_LOCAL_MACHINE, the later steps fail on Nothing and the
        ''' flag is silently left unchanged.
        ''' </summary>
        Friend Shared Sub write(ByVal value As Boolean)


            Dim SoftwareKey As Microsoft.Win32.RegistryKey = Nothing
            Dim DalvotecKey As Microsoft.Win32.RegistryKey = Nothing
            Dim DORSAZAKey As Microsoft.Win32.RegistryKey = Nothing

            Try

                SoftwareKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software", True)

            Catch ex As Exception

            End Try

            Try

                DalvotecKey = SoftwareKey.CreateSubKey("Dalvotec")

            Catch ex As Exception

            End Try

            Try

                DORSAZAKey = DalvotecKey.CreateSubKey("DORSAZA")

            Catch ex As Exception

            End Try

            Try

                ' RegistryKey.SetValue stores a Boolean as its string form, "True" or "False",
                ' which is what read parses back.
                DORSAZAKey.SetValue("forceLog", value)

            Catch ex As Exception

            End Try

            ' Keys are closed innermost first; each may be Nothing when an earlier step failed.
            If DORSAZAKey IsNot Nothing Then DORSAZAKey.Close()
            If DalvotecKey IsNot Nothing Then DalvotecKey.Close()
            If SoftwareKey IsNot Nothing Then SoftwareKey.Close()

        End Sub
        ''' <summary>
        ''' Returns False whenever the key or value is missing or unreadable, because the resulting
        ''' exception is caught and the initial False stands.
        ''' </summary>
        Friend Shared Function read() As Boolean

            Read = False

            Try

                Dim forceLog_bln? As Boolean = False

                Using DORSAZAKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\\Dalvotec\\DORSAZA", False)

                    ' TryParse accepts the "True" or "False" string that write stores; any other
                    ' content leaves the result False.
                    Boolean.TryParse(DORSAZAKey.GetValue("forceLog"), forceLog_bln)

                End Using

                If forceLog_bln Is Nothing Then

                    Read = False

                Else

                    Read = forceLog_bln

                End If

            Catch ex As Exception

            End Try

        End Function
    End Class


    ''' <summary>
    ''' Shared helpers that read and write the LogServerAddress setting of the local instance. Each
    ''' call builds its own Impostazioni with the parameterless constructor.
    ''' </summary>
    Public Class LogServer

        Public Shared Sub [set](ByVal address As LogServerAddress)

            Try

                Dim Settings As New Impostazioni

                ' Goes through the enum overload, so the address is serialized and stored like any
                ' other setting, replacing the previous row.
                Settings.set(Enums.Impostazioni.LogServerAddress, address)

            Catch ex As Exception

                Throw ex

            End Try

        End Sub
        Public Shared Sub [set](ByVal IPAddress As String, ByVal Port As Single)

            Try

                ' The Port argument is passed to the LogServerAddress constructor as a Single.
                Dim address As LogServerAddress = New LogServerAddress(IPAddress, Port)

                Dim Settings As New Impostazioni

                Settings.set(Enums.Impostazioni.LogServerAddress, address)

            Catch ex As Exception

                Throw ex

            End Try

        End Sub
        ''' <summary>
        ''' When nothing is stored, defaults gives a new LogServerAddress, with no IPAddress and
        ''' Port 0.
        ''' </summary>
        Public Shared Function [Get]() As LogServerAddress

            Dim address As New LogServerAddress

            Try

                Dim Settings As New Impostazioni

                Dim o As Object = Settings.Get(Enums.Impostazioni.LogServerAddress)

                ' Get normally never returns Nothing here because of the default. A stored value
                ' of another type makes CType throw, and the exception is rethrown to the caller.
                If o IsNot Nothing Then
                    address = CType(o, LogServerAddress)
                End If

            Catch ex As Exception

                Throw ex

            End Try

            Return address

        End Function

    End Class

End Class
