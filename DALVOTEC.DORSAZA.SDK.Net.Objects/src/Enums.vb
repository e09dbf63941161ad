''' <summary>
''' Container only, like Strutture: callers reach the enums as Enums.DocumentoFlusso and so on.
''' Where callers spell one meaning two ways, both names share one value. Enum.ToString on such
''' a value gives the name that a binary search over the values in declaration order meets, so
''' the names stay in value order and their order among equals is chosen to give the stored
''' name: Ingresso and Uscita go into [Proprietà], Sounds and ModalitaDebug name the setting
''' rows, Articolo and Documento the cache regions. Check ToString after adding a name.
''' </summary>
Public Class Enums

    ''' <summary>
    ''' Prefix of the log entries: the name, not the value, is written.
    ''' </summary>
    Public Enum DORSAZAApplication
        General = 0
        SDK
        SDK_Net
        Sdk_PLUS
        DORSAZA
        DORSAZA_SDK
        DORSAZA_SDK_net
        DORSAZA_COM_SDK
        DORSAZAWebFront
        DALVOTEC
        DALVOTEC_DORSAZA
        ALCASDK_v4
        BusinessLayer
        BusinessObject
        Framework
        System
        WindowsClient
        MagazzinoSDK
        MagicBookSystem
        Contabilità
        C100
        DataFilter
        FashionDMS
        eClaSSe
    End Enum

    ''' <summary>
    ''' Cache regions, used by name. Article, document and discount entries are keyed by the
    ''' article or document ID, so each meaning keeps one region under all its spellings and an
    ''' eviction reaches what a read stored.
    ''' </summary>
    Public Enum cacheIDs
        Magazzino = 0
        articoli = 0
        Articolo = 0
        lista_scontiQuantita = 0
        Documento_Testata = 1
        Documenti = 1
        Documento = 1
        Banco = 2
        Identita = 3
        Istanza = 4
        Get_IstanzaLocale = 5
        impostazioni = 6
        contatti = 7
        SERVIZIO = 8
    End Enum

    ''' <summary>
    ''' Setting names: Impostazioni stores and reads each row under Setting.ToString. The
    ''' control panel reads and writes the sound and debug switches under other spellings of the
    ''' same setting.
    ''' </summary>
    Public Enum Impostazioni
        AbilitaGeneraCodici = 0
        CartellaBilanceElettroniche = 1
        FL_Station_Host = 2
        LogFolder = 3
        LogServerAddress = 4
        ReportDirectory = 5
        SoundEnabled = 6
        SuoneEAvvisiSonori = 6
        Sounds = 6
        Debug = 7
        ModalitaDebug = 7
        DEBUG_CONSOLE = 7
    End Enum

    ''' <summary>
    ''' Direction of a document, stored by name in [Fatture Dati].[Proprietà]: Ingresso from a
    ''' supplier, Uscita to a customer.
    ''' </summary>
    Public Enum DocumentoFlusso
        Entrata = 0
        Ingresso = 0
        InEntrata = 0
        Uscita = 1
        InUscita = 1
        eUscita = 1
        Vendita = 1
        INTERNO = 2
    End Enum

    ''' <summary>
    ''' Tutti is 0, the value Get_Documenti takes as "no filter". Saldata, NonSaldata and
    ''' ParzialeSaldata are the positions stored as text; NonDefinito is any other text.
    ''' </summary>
    Public Enum PosizionePagamento
        Tutti = 0
        Saldata = 1
        ePagato = 1
        NonSaldata = 2
        ParzialeSaldata = 3
        NonDefinito = 4
        Indifferente = 4
    End Enum

    ''' <summary>
    ''' Document types. NDC is the series numbered without a prefix, the invoices; PR and PRT are
    ''' the numbering types of quotes and contracts.
    ''' </summary>
    Public Enum TipiDocumento
        NDC = 0
        eFattura = 0
        DDT = 1
        eDDT = 1
        DTR = 2
        DTRT = 3
        PR = 4
        PreventivoCliente = 4
        PRT = 5
        ContrattoCliente = 5
        eNotaDiCredito = 6
        eOrdine = 7
        eCorrispettivo = 8
        eQuestionario = 9
        eAllegato = 10
        eAllegato_2 = 11
    End Enum

    ''' <summary>
    ''' Numbering of new documents: one series per type that restarts every year, so both names
    ''' mean the same numbering.
    ''' </summary>
    Public Enum TipoNumerazioneDocumenti
        Unica = 0
        ANNUALE = 0
    End Enum

    ''' <summary>
    ''' Kind of a document or counter line; Costanti.Defaults.TipoRiga gives its column text.
    ''' </summary>
    Public Enum TipoRiga
        Articolo = 0
        Normale = 1
    End Enum

    ''' <summary>
    ''' Stock movement: Carico adds to stock, Scarico takes it off.
    ''' </summary>
    Public Enum AzioneMagazzino
        Carico = 0
        Carica = 0
        Scarico = 1
        Scarica = 1
    End Enum

    Public Enum AzioneBanco
        Cancella = 0
        Reso = 1
        Rientre = 2
    End Enum

    Public Enum CercaCampi
        Nessuno = 0
        Codice
        Descrizione
        Marca
        Genere
        Colore
        Fornitore
        Categoria
    End Enum

    Public Enum CercaQuantita
        Nessuna = 0
        Uguale
        Maggiore
        Minore
    End Enum

    ''' <summary>
    ''' Contact type, stored by name in Anagrafica.[TipoContatto].
    ''' </summary>
    Public Enum Contatti
        Fornitore = 0
        Cliente = 1
    End Enum

    ''' <summary>
    ''' 0 (no name) when not running inside a web server.
    ''' </summary>
    Public Enum Hosting
        Server = 1
    End Enum

    ''' <summary>
    ''' Photo slot of an object: the article photo is its front photo.
    ''' </summary>
    Public Enum OggettoFoto
        ARTICOLO_FotoFront = 0
        Articolo = 0
    End Enum

    Public Enum PosizioneEtichetta
        Avanti = 0
        Indietro = 1
    End Enum

    Public Enum SoundType
        ERROR_ = 0
        MESSAGE = 1
    End Enum

    Public Enum SecurityAction
        mastering
        Accesso
        vendita
        Creazione
        Modifica
        Cancellazione
        reso
    End Enum

    Public Enum SecurityObject
        master
        Form_Magazzino
        Form_Documenti
        Form_Anagrafica
        Form_Equivalenti
        Form_Fidelity
        Form_Garanzie
        Form_Schede
        Form_Servizi
        Form_Stampa
        Form_SubMagazzino
        Form_Valorizzazione
        Form_Sicurezza
        Form_Banco
        Form_PannelloDiControllo
        Form_Noleggio
        Form_Prenotazioni
    End Enum

End Class
