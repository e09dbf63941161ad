Imports Gurock.SmartInspect
Imports DALVOTEC.Business
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Articolo.Dettagli


''' <summary>
''' Objects used for logging to file of events occurred in the system. <br></br>It is based on Smart Inspect.
''' </summary>
Public Class SmartInspect
#Region "Configurazione iniziale"
    ''' <summary>
    ''' Delineates the default connections used by the logger.
    ''' </summary>
    Private Const baseConnections As String = "file(append=""true"", filename=""[DIR]\dorsaza.log.sil"", rotate=""daily"")"

    ''' <summary>
    ''' Represents the configurations used by Smartinspect. 
    ''' </summary>
    ''' <remarks>For detailed configurations please refer to the document SmartInspectConnectionsString.pdf</remarks>
    Private Shared _si As Gurock.SmartInspect.SmartInspect

    ''' <summary>
    ''' Represents a session in which an application can send loggers. 
    ''' </summary>
    Private Shared _session As Session

    ''' <summary>
    ''' Represents the application using the class.
    ''' </summary>
    ''' <remarks>Default: DORSAZAApplication.General.</remarks>
    Private Shared _application As Enums.DORSAZAApplication = Enums.DORSAZAApplication.General

    ''' <summary>
    ''' Defines the path of the logs generated.
    ''' </summary>
    Public Shared _LogFolder As String = String.Empty
#End Region

    ''' <summary>
    ''' Returns <see langword="True" /> whether the debug mode is enabled through dorsaza settings
    ''' </summary>
    Public Shared ReadOnly Property LogEnabled() As Boolean
        Get
            ' This is re-evaluated on every read, so debug mode takes effect without restarting
            ' the logger. When Impostazioni is set, only ModalitaDebug decides.
            Dim enable As Boolean = False

            If Impostazioni IsNot Nothing Then
                ' verifico il settaggio dell'interfaccia visuale di dorsaza
                If Impostazioni.ModalitaDebug Then enable = True
            Else
                enable = Impostazioni.ForceLog
            End If

            Return enable
        End Get
    End Property

    ''' <summary>
    ''' Return a new Logger Session in which can be write a messagge: for eg Logger.logmessagge("hello world")
    ''' </summary>
    Public Shared Function Logger() As Session
        Dim s As Session = Nothing

        Try
            ' The call uses the application stored by the first Logger(application) call, which is
            ' General until then.
            s = Logger(_application)
        Catch ex As Exception
            Throw ex
        End Try

        Return s
    End Function

    ''' <summary>
    ''' Return a new Logger Session in which can be write a messagge: for eg Logger.logmessagge("hello world")
    ''' </summary>
    Public Shared Function Logger(ByVal application As Enums.DORSAZAApplication) As Session
        Dim s As Session = Nothing

        Try
            ' se l'oggetto logger non è istanziato allora lo creo
            If _si Is Nothing Then
                ' The instance is created only on the first call. The application passed then
                ' names it and sets _application. Later calls with another application still get
                ' this same instance and session.
                _si = New Gurock.SmartInspect.SmartInspect(application.ToString)
                _application = application

                ' abilito il logging
                _si.Enabled = True

                ' imposto la risoluzione del log
                _si.Resolution = ClockResolution.Standard

                ' aggiorno la cartella di log
                updateFolderLog(LogFolder)
            End If

            ' One session is shared by every caller and created only once. Its name joins the
            ' local time text with the tick count.
            If _session Is Nothing Then _session = New Session(_si, Now.ToString & "." & Now.Ticks)
            s = _session
        Catch ex As Exception
            Throw ex
        End Try

        Return s
    End Function

    ''' <summary>
    ''' Gets or sets the path in which the logs are generated.
    ''' </summary>
    Public Shared Property LogFolder() As String
        Get
            ' The registry value takes priority over _LogFolder whenever it passes fmt.Text and
            ' points to an existing directory.
            Dim fmt As New DataBase.Utilities.Formatter.Contains

            ' verifica del path scritto nella chiave di registro
            If fmt.Text(Registry.read) AndAlso IO.Directory.Exists(Registry.read) Then
                ' aggiorno il path interno con il nuovo nel registro..
                _LogFolder = Registry.read
                ' Registry.read reopens the key on each call, so the value checked and the value
                ' used are separate reads.
                updateFolderLog(Registry.read)
            End If

            ' controllo che il path interno punti ad una directory esistente
            If fmt.Text(_LogFolder) = False OrElse IO.Directory.Exists(_LogFolder) = False Then
                ' se il path contenuto all'interno delle impostazioni non è gestibile allora setto 
                'il path standard come quello di esecuzione del programma.
                Dim dirAssembly As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase)
                ' CodeBase is a file URI. UriBuilder.Path returns it escaped, so it is unescaped
                ' here to turn a %20 back into a space.
                Dim uri As New UriBuilder(dirAssembly)
                ' The path gets a trailing "\" and then GetDirectoryName, which normalises the
                ' separators before "\Log" is appended. For an assembly in C:\App the result is
                ' C:\App\Log.
                _LogFolder = IO.Path.GetDirectoryName(System.Uri.UnescapeDataString(uri.Path) & "\") & "\Log"

                ' aggiorno la directory del file di log.
                updateFolderLog(_LogFolder)
            End If

            ' la directory non esiste..
            If IO.Directory.Exists(_LogFolder) = False Then
                ' A failure to create the folder is rethrown to whoever read LogFolder, including
                ' the first Logger call.
                Try
                    ' creo la directory
                    IO.Directory.CreateDirectory(_LogFolder)
                Catch ex As Exception
                    Throw ex
                End Try
            End If

            ' scivo il valore in chiave di registro
            Try
                ' The write happens only when the stored value is empty or differs, so the getter
                ' does not write to the registry on every read.
                If fmt.Text(Registry.read) = False OrElse Registry.read <> _LogFolder Then
                    Registry.write(_LogFolder)
                End If
            Catch ex As Exception
                ' ok
            End Try

            ' This getter has side effects. It may create the directory, write the registry and
            ' switch the SmartInspect connection.
            Return _LogFolder
        End Get
        Set(ByVal value As String)
            ' la directory non esiste..
            If IO.Directory.Exists(value) = False Then
                Try
                    ' creo la directory
                    IO.Directory.CreateDirectory(value)
                Catch ex As Exception
                    Throw ex
                End Try
            End If

            ' The setter does not write the registry. On the next read of LogFolder, an existing
            ' registry path replaces this value.
            _LogFolder = value
            updateFolderLog(value)
        End Set
    End Property

    ''' <summary>
    ''' Gets the connections string used for logging
    ''' </summary>
    Public Shared ReadOnly Property LogConnections() As String
        Get
            ' This stays empty until Logger has been called at least once.
            If _si IsNot Nothing Then
                Return _si.Connections
            Else
                Return String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' Aggiorno la directory dei file di LOG
    ''' </summary>
    Private Shared Sub updateFolderLog(ByVal logFolder As String)
        Try
            ' creo la nuova connessione di log
            If _si IsNot Nothing Then
                ' recupera la connessione di base e la completa con la directory
                Dim newConnections = baseConnections.Replace("[DIR]", logFolder).Replace("\\", "\")

                ' aggiorno la connessione solo se è cambiata.
                If _si.Connections.ToLower.Trim <> newConnections.ToLower.Trim Then
                    ' disabilito il logging
                    _si.Enabled = False

                    ' scrivo le connessioni..
                    _si.Connections = newConnections

                    ' abilito il logging
                    _si.Enabled = True
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#Region "Accesso diretto alle classi di SmartInspect"
    ''' <summary>
    ''' Gets read only access to the object <see  cref="Gurock.SmartInspect.SmartInspect">Smartinspect</see> reffered to DORSAZA.
    ''' </summary>
    Public Shared ReadOnly Property SmartInspectAccess() As Gurock.SmartInspect.SmartInspect
        Get
            ' This is Nothing until Logger has been called.
            Return _si
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Represents the access point to logging specific objects of dorsaza.
    ''' </summary>
    Friend Class LogObjects

        ''' <summary>
        ''' Aggiunge il "." al prefisso se contiene dati.
        ''' </summary>
        Private Shared Function FormatPrefix(ByVal value As String) As String
            ' oggetto di formattazione delle stringhe
            Dim fmt As New DataBase.Utilities.Formatter.Contains

            ' inizializzo il risultato
            Dim result As String = value

            ' verifico se il prefiso contiene dati.
            If fmt.Text(value) Then
                ' A non-empty prefix gets a dot separator, so "Doc" becomes "Doc." and an empty
                ' prefix stays empty.
                result = value & "."
            End If

            Return result
        End Function

#Region "Oggetti di DORSAZA"
        ''' <summary>
        ''' Logga le proprietà della classe <paramref name="articolo"></paramref>
        ''' </summary>
        ''' <param name="prefix">Prefisso del nome della proprietà</param>
        Friend Shared Sub Articolo(ByVal articolo As Articolo, Optional ByVal prefix As String = "")
            ' Each line checks LogEnabled before the call. When debug mode is off, the property is
            ' not read and nothing is sent. If debug mode is switched mid-call, only the later
            ' lines follow the new setting.
            If SmartInspect.LogEnabled Then Logger.LogInt(FormatPrefix(prefix) & "Articolo.ID", articolo.ID)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "Articolo.CategoriaMerceologica", articolo.CategoriaMerceologica)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "Articolo.Codice", articolo.Codice)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "Articolo.CodiceOriginale", articolo.CodiceOriginale)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "Articolo.CodiceOriginaleTipoCodiceBarre", articolo.CodiceOriginaleTipoCodiceBarre)
            ' The nested call always passes "Articolo" rather than this method's prefix. Its
            ' entries are therefore named like "Articolo.colore.Colore", and articolo.Colore is
            ' read even when logging is off.
            Colore(articolo.Colore, "Articolo")
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "Articolo.CostoConfezione", articolo.CostoConfezione)
            If SmartInspect.LogEnabled Then Logger.LogDateTime(FormatPrefix(prefix) & "Articolo.Data", articolo.Data)
            If SmartInspect.LogEnabled Then Logger.LogDateTime(FormatPrefix(prefix) & "Articolo.DataScadenza", articolo.DataScadenza)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "Articolo.Deposito", articolo.Deposito)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "Articolo.Descrizione", articolo.Descrizione)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "Articolo.DescrizioneSecondaria", articolo.DescrizioneSecondaria)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "Articolo.EAN13", articolo.EAN13)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "Articolo.Fornitore.RagioneSociale", articolo.Fornitore.RagioneSociale)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "Articolo.Foto", articolo.Foto)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "Articolo.Genere", articolo.Genere)
            If SmartInspect.LogEnabled Then Logger.LogInt(FormatPrefix(prefix) & "Articolo.GiorniMancantiScadenza", articolo.GiorniMancantiScadenza)
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "Articolo.IVA", articolo.IVA)
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "Articolo.ListinoIVA", articolo.ListinoIVA)
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "Articolo.ListinoNoIVA", articolo.ListinoNoIVA)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "Articolo.MarcaProduttrice", articolo.MarcaProduttrice)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "Articolo.Note", articolo.Note)
            If SmartInspect.LogEnabled Then Logger.LogInt(FormatPrefix(prefix) & "Articolo.PreavvisoDataScadenza", articolo.PreavvisoDataScadenza)
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "Articolo.PubblicoIVA", articolo.PubblicoIVA)
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "Articolo.PubblicoIVA2", articolo.PubblicoIVA2)
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "Articolo.PubblicoIVA3", articolo.PubblicoIVA3)
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "Articolo.PubblicoIVA4", articolo.PubblicoIVA4)
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "Articolo.PubblicoIVA5", articolo.PubblicoIVA5)
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "Articolo.PubblicoNoIVA", articolo.PubblicoNoIVA)
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "Articolo.PubblicoNoIVA2", articolo.PubblicoNoIVA2)
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "Articolo.PubblicoNoIVA3", articolo.PubblicoNoIVA3)
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "Articolo.PubblicoNoIVA4", articolo.PubblicoNoIVA4)
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "Articolo.PubblicoNoIVA5", articolo.PubblicoNoIVA5)
            If SmartInspect.LogEnabled Then Logger.LogInt(FormatPrefix(prefix) & "Articolo.Quantita", articolo.Quantita)
            If SmartInspect.LogEnabled Then Logger.LogInt(FormatPrefix(prefix) & "Articolo.QuantitaConfezione", articolo.QuantitaConfezione)
            If SmartInspect.LogEnabled Then Logger.LogBool(FormatPrefix(prefix) & "Articolo.QuantitaFissa", articolo.QuantitaFissa)
            If SmartInspect.LogEnabled Then Logger.LogInt(FormatPrefix(prefix) & "Articolo.QuantitaMinima", articolo.QuantitaMinima)
            ' Taglia and Utente below follow the same naming as Colore, and their arguments are
            ' read whether or not logging is enabled.
            Taglia(articolo.Taglia, "Articolo")
            If SmartInspect.LogEnabled Then Logger.LogDateTime(FormatPrefix(prefix) & "Articolo.UltimaVariazione", articolo.UltimaVariazione)
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "Articolo.UltimoListinoNoIVA", articolo.UltimoListinoNoIVA)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "Articolo.UnitaDiMisura", articolo.UnitaDiMisura)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "Articolo.UnitaDiMisuraConfezione", articolo.UnitaDiMisuraConfezione)
            Utente(articolo.UtenteAssociato, "Articolo")
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "Articolo.Verificato", articolo.Verificato)
            If SmartInspect.LogEnabled Then Logger.LogBool(FormatPrefix(prefix) & "Articolo.Visibile", articolo.Visibile)
        End Sub

        ''' <summary>
        ''' Logga le proprietà della classe <paramref name="etichetta"></paramref>
        ''' </summary>
        ''' <param name="prefix">Prefisso del nome della proprietà</param>
        Friend Shared Sub Etichetta(ByVal etichetta As Etichetta, Optional ByVal prefix As String = "")
            If SmartInspect.LogEnabled Then Logger.LogInt(FormatPrefix(prefix) & "etichetta.ID", etichetta.ID)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "etichetta.Codice", etichetta.Codice)
            ' Colore, Taglia and Utente get the fixed prefix "Etichetta". Their arguments are read
            ' before LogEnabled is checked.
            Colore(etichetta.Colore, "Etichetta")
            If SmartInspect.LogEnabled Then Logger.LogDateTime(FormatPrefix(prefix) & "etichetta.DataCreazione", etichetta.DataCreazione)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "etichetta.EAN13", etichetta.EAN13)
            If SmartInspect.LogEnabled Then Logger.LogInt(FormatPrefix(prefix) & "etichetta.Posizione", etichetta.Posizione)
            Taglia(etichetta.Taglia, "Etichetta")
            Utente(etichetta.UtenteAssociato, "Etichetta")
        End Sub

#End Region

#Region "Dettagli degli oggetti"

        ''' <summary>
        ''' Logga le proprietà della classe <paramref name="colore"></paramref>
        ''' </summary>
        ''' <param name="prefix">Prefisso del nome della proprietà</param>
        Friend Shared Sub Colore(ByVal colore As Articolo.Dettagli.Colore, Optional ByVal prefix As String = "")
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "colore.Colore", colore.Colore)
            If SmartInspect.LogEnabled Then Logger.LogInt(FormatPrefix(prefix) & "colore.OLEcolor", colore.OLEcolor)
        End Sub

        ''' <summary>
        ''' Logga le proprietà della classe <paramref name="taglia"></paramref>
        ''' </summary>
        ''' <param name="prefix">Prefisso del nome della proprietà</param>
        Friend Shared Sub Taglia(ByVal taglia As Articolo.Dettagli.Taglia, Optional ByVal prefix As String = "")
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "taglia.Taglia", taglia.Taglia)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "taglia.Descrizione", taglia.Descrizione)
        End Sub

#End Region

#Region "Oggetti di Supporto"
        ''' <summary>
        ''' Logga le proprietà della classe <paramref name="utente"></paramref>
        ''' </summary>
        ''' <param name="prefix">Prefisso del nome della proprietà</param>
        Friend Shared Sub Utente(ByVal utente As Utente, Optional ByVal prefix As String = "")
            If SmartInspect.LogEnabled Then Logger.LogInt(FormatPrefix(prefix) & "utente.ID", utente.ID)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "utente.User", utente.User)
            If SmartInspect.LogEnabled Then Logger.LogBool(FormatPrefix(prefix) & "utente.Abilitato", utente.Abilitato)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "utente.Codice", utente.Codice)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "utente.Cognome", utente.Cognome)
            If SmartInspect.LogEnabled Then Logger.LogDateTime(FormatPrefix(prefix) & "utente.DataCreazione", utente.DataCreazione)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "utente.IndirizzoPostaElettronica", utente.IndirizzoPostaElettronica)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "utente.Matricola", utente.Matricola)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "utente.Nome", utente.Nome)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "utente.Note", utente.Note)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "utente.NumeroTelefono", utente.NumeroTelefono)
            ' The password property is never read. A fixed mask is logged in its place.
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "utente.Password", "********")
            If SmartInspect.LogEnabled Then Logger.LogDateTime(FormatPrefix(prefix) & "utente.Scadenza", utente.Scadenza)
        End Sub

#End Region

#Region "Oggetti Caricamento Merce"

        ''' <summary>
        ''' Logga le proprietà della classe <paramref name="documento"></paramref>
        ''' </summary>
        ''' <param name="prefix">Prefisso del nome della proprietà</param>
        Friend Shared Sub Documento(ByVal documento As Documento, Optional ByVal prefix As String = "")
            If SmartInspect.LogEnabled Then Logger.LogInt(FormatPrefix(prefix) & "documento.ID", documento.ID)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "documento.Numero", documento.Numero)
            ' The ID is converted with CStr and logged as a string entry, unlike the integer IDs
            ' elsewhere.
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "documento.DestinatarioPrincipale.ID", CStr(documento.DestinatarioPrincipale.ID))
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "documento.DestinatarioPrincipale.RagioneSociale", documento.DestinatarioPrincipale.RagioneSociale)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "documento.AspettoEsteriore", documento.AspettoEsteriore)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "documento.Causale", documento.Causale)
            If SmartInspect.LogEnabled Then Logger.LogInt(FormatPrefix(prefix) & "documento.Colli", documento.Colli)
            If SmartInspect.LogEnabled Then Logger.LogBool(FormatPrefix(prefix) & "documento.Contratto", documento.Contratto)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "documento.Corriere", documento.Corriere)
            If SmartInspect.LogEnabled Then Logger.LogDateTime(FormatPrefix(prefix) & "documento.DataDocumento", documento.DataDocumento)
            If SmartInspect.LogEnabled Then Logger.LogDateTime(FormatPrefix(prefix) & "documento.DataScadenza", documento.DataScadenza)
            If SmartInspect.LogEnabled Then Logger.LogDateTime(FormatPrefix(prefix) & "documento.DataSpedizione", documento.DataSpedizione)
            If SmartInspect.LogEnabled Then Logger.LogBool(FormatPrefix(prefix) & "documento.DirezioneContabile", documento.DirezioneContabile)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "documento.Note1", documento.Note1)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "documento.Note2", documento.Note2)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "documento.Note3", documento.Note3)
            If SmartInspect.LogEnabled Then Logger.LogDateTime(FormatPrefix(prefix) & "documento.Ora", documento.Ora)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "documento.Pagamento", documento.Pagamento)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "documento.Porto", documento.Porto)
            If SmartInspect.LogEnabled Then Logger.LogBool(FormatPrefix(prefix) & "documento.Preventivo", documento.Preventivo)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "documento.Riferimento", documento.Riferimento)
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "documento.SpeseSpedizione", documento.SpeseSpedizione)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "documento.TipoDocumento", documento.TipoDocumento)
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "documento.TotaleDocumentoCalcolato", documento.TotaleDocumentoCalcolato)
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "documento.TotaleDocumentoManuale", documento.TotaleDocumentoManuale)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "documento.UtenteAssociato.User", documento.UtenteAssociato.User)
        End Sub

#End Region

#Region "Oggetti del Documento di Ingresso"
        ''' <summary>
        ''' Logga le proprietà della classe <paramref name="articoloInDocumentoIngresso"></paramref>
        ''' </summary>
        ''' <param name="prefix">Prefisso del nome della proprietà</param>
        Friend Shared Sub ArticoloInDocumentoIngresso(ByVal articoloInDocumentoIngresso As Documento.ArticoloInDocumentoIngresso, Optional ByVal prefix As String = "")
            If SmartInspect.LogEnabled Then Logger.LogInt(FormatPrefix(prefix) & "articoloInDocumentoIngresso.ID", articoloInDocumentoIngresso.ID)
            If SmartInspect.LogEnabled Then Logger.LogInt(FormatPrefix(prefix) & "articoloInDocumentoIngresso.IDFattura", articoloInDocumentoIngresso.IDFattura)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "articoloInDocumentoIngresso.Codice", articoloInDocumentoIngresso.Codice)
            If SmartInspect.LogEnabled Then Logger.LogInt(FormatPrefix(prefix) & "articoloInDocumentoIngresso.Quantita", articoloInDocumentoIngresso.Quantita)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "articoloInDocumentoIngresso.UnitaDiMisura1", articoloInDocumentoIngresso.UnitaDiMisura1)
            If SmartInspect.LogEnabled Then Logger.LogString(FormatPrefix(prefix) & "articoloInDocumentoIngresso.UnitaDiMisura2", articoloInDocumentoIngresso.UnitaDiMisura2)
            ' If CN1 and CN2 are fractional, CInt rounds half to even, so 2.5 logs as 2 and 3.5 as
            ' 4. A value outside the Integer range throws instead of logging.
            If SmartInspect.LogEnabled Then Logger.LogInt(FormatPrefix(prefix) & "articoloInDocumentoIngresso.CN1", CInt(articoloInDocumentoIngresso.CN1))
            If SmartInspect.LogEnabled Then Logger.LogInt(FormatPrefix(prefix) & "articoloInDocumentoIngresso.CN2", CInt(articoloInDocumentoIngresso.CN2))
            If SmartInspect.LogEnabled Then Logger.LogDecimal(FormatPrefix(prefix) & "articoloInDocumentoIngresso.ListinoNoIVA", articoloInDocumentoIngresso.ListinoNoIVA)
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' This class keeps the log folder in HKLM\Software\Dalvotec\DORSAZA under the value dorsazaLog.
    ''' </summary>
    Private Class Registry
        ''' <summary>
        ''' Scrive un valore 
        ''' </summary>
        ''' <param name="dorsazaLogPath">Percorso file di log.</param>
        Friend Shared Sub write(ByVal dorsazaLogPath As String)
            ' Each step below swallows its own error. If one step fails, the next works on
            ' Nothing, and its error is swallowed too. In that case the method returns without
            ' writing anything and without reporting it.
            Dim registryKey As Microsoft.Win32.RegistryKey = Nothing
            Dim dalvotecKey As Microsoft.Win32.RegistryKey = Nothing
            Dim dorsazaKey As Microsoft.Win32.RegistryKey = Nothing

            Try
                registryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software", True)
            Catch ex As Exception
                ' ok..
            End Try

            Try
                dalvotecKey = registryKey.CreateSubKey("Dalvotec")
            Catch ex As Exception
                ' ok..
            End Try

            Try
                dorsazaKey = dalvotecKey.CreateSubKey("DORSAZA")
            Catch ex As Exception
                ' ok..
            End Try

            Try
                ' The %20 escapes from the URI-derived default path are stored as spaces.
                dorsazaKey.SetValue("dorsazaLog", dorsazaLogPath.Replace("%20", " "))
            Catch ex As Exception
                ' ok...
            End Try

            If dorsazaKey IsNot Nothing Then dorsazaKey.Close()
            If dalvotecKey IsNot Nothing Then dalvotecKey.Close()
            If registryKey IsNot Nothing Then registryKey.Close()
        End Sub

        ''' <summary>
        ''' Legge il valore della chiave di registro DORSAZA Log
        ''' </summary>
        Friend Shared Function read() As String
            ' An empty string is returned when the key or the dorsazaLog value is missing or cannot
            ' be opened. Callers treat that the same as "no folder stored".
            Dim path As String = String.Empty

            Try
                Using dorsazaKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\\Dalvotec\\DORSAZA", False)
                    path = dorsazaKey.GetValue("dorsazaLog").ToString
                End Using
            Catch ex As Exception
                ' ok...
            End Try

            Return path
        End Function
    End Class

End Class
