Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.Business.DataBase.Utilities

Module Variabili
       Friend DF_Errors As New Errors
       Friend DF_Messages As New Messages
       Friend Costanti_Database As New DALVOTEC.DORSAZA.SDK.Net.Objects.Costanti.Database
       'Utente corrente inizializzata all'accesso
       Friend UtenteCorrente As New Objects.Strutture.Utente

End Module
''' <summary>
''' Classi disponibili a livello di DLL nel BusinessFramework, è sufficiente il set di connection string
''' </summary>
''' <remarks></remarks>
Friend Class Classi
	Private Shared DF_Sicurezza As Sicurezza = Nothing
	Private Shared DF_Sicurezza_UnderContruction As Boolean = False

	Private Shared DF_Anagrafica As Anagrafica = Nothing
	Private Shared DF_Anagrafica_UnderContruction As Boolean = False


	Private Shared DF_Banco As Banco = Nothing
	Private Shared DF_Banco_UnderContruction As Boolean = False

	Private Shared DF_Magazzino As Magazzino = Nothing
	Private Shared DF_Magazzino_UnderContruction As Boolean = False

	Private Shared DF_Identita As Identita = Nothing
	Private Shared DF_Identita_UnderContruction As Boolean = False

	Private Shared DF_MetaArticoli As MetaArticoli = Nothing
	Private Shared DF_MetaArticoli_UnderContruction As Boolean = False

	Private Shared DF_Documenti As Documenti = Nothing
	Private Shared DF_Documenti_UnderContruction As Boolean = False

	Private Shared DF_Servizi As Servizi = Nothing
	Private Shared DF_Servizi_UnderContruction As Boolean = False

       Private Shared DF_Schede As Schede = Nothing
       Private Shared DF_Schede_UnderContruction As Boolean = False

       Private Shared DF_Istanze As Istanza = Nothing
       Private Shared DF_Istanze_UnderContruction As Boolean = False

	Private Shared DF_Impostazioni As Impostazioni = Nothing
	Private Shared DF_Impostazioni_UnderContruction As Boolean = False

       Private Shared DF_Lavorativi As Lavorativi = Nothing
       Private Shared DF_Lavorativi_UnderContruction As Boolean = False

	Private Shared DF_Fidelity As Fidelity = Nothing
	Private Shared DF_Fidelity_UnderContruction As Boolean = False

       Private Shared DF_Etichette As Etichette = Nothing
       Private Shared DF_Etichette_UnderContruction As Boolean = False

	''' <summary>
	''' Costruttore
	''' </summary>
	''' <remarks></remarks>
	Public Sub New()
		MyBase.new()
	End Sub
       ''' <summary>
       ''' setta le variabili delle classi locali
       ''' </summary>
       ''' <param name="connectionString">[in] connection string del DB</param>
       ''' <remarks></remarks>
       Friend Shared Sub set_local_calls(ByVal connectionString As String)
           Try
               Dim Formatter As New Formatter.Contains
               If Not Formatter.Text(connectionString) Then
                   Throw New Exception("Connection string non valida")
               End If

               If DF_Sicurezza Is Nothing AndAlso Not DF_Sicurezza_UnderContruction Then
                   DF_Sicurezza_UnderContruction = True
                   DF_Sicurezza = New Sicurezza(connectionString)
               End If
               If DF_Anagrafica Is Nothing AndAlso Not DF_Anagrafica_UnderContruction Then
                   DF_Anagrafica_UnderContruction = True
                   DF_Anagrafica = New Anagrafica(connectionString)
               End If
               If DF_Banco Is Nothing AndAlso Not DF_Banco_UnderContruction Then
                   DF_Banco_UnderContruction = True
                   DF_Banco = New Banco(connectionString)
               End If
               If DF_Magazzino Is Nothing AndAlso Not DF_Magazzino_UnderContruction Then
                   DF_Magazzino_UnderContruction = True
                   DF_Magazzino = New Magazzino(connectionString)
               End If
               If DF_Identita Is Nothing AndAlso Not DF_Identita_UnderContruction Then
                   DF_Identita_UnderContruction = True
                   DF_Identita = New Identita(connectionString)
               End If
               If DF_MetaArticoli Is Nothing AndAlso Not DF_MetaArticoli_UnderContruction Then
                   DF_MetaArticoli_UnderContruction = True
                   DF_MetaArticoli = New MetaArticoli(connectionString)
               End If
               If DF_Documenti Is Nothing AndAlso Not DF_Documenti_UnderContruction Then
                   DF_Documenti_UnderContruction = True
                   DF_Documenti = New Documenti(connectionString)
               End If
               If DF_Servizi Is Nothing AndAlso Not DF_Servizi_UnderContruction Then
                   DF_Servizi_UnderContruction = True
                   DF_Servizi = New Servizi(connectionString)
               End If
               If DF_Schede Is Nothing AndAlso Not DF_Schede_UnderContruction Then
                   DF_Schede_UnderContruction = True
                   DF_Schede = New Schede(connectionString)
               End If
               If DF_Istanze Is Nothing AndAlso Not DF_Istanze_UnderContruction Then
                   DF_Istanze_UnderContruction = True
                   DF_Istanze = New Istanza(connectionString)
               End If
               If DF_Impostazioni Is Nothing AndAlso Not DF_Impostazioni_UnderContruction Then
                   DF_Impostazioni_UnderContruction = True
                   DF_Impostazioni = New Impostazioni(connectionString)
               End If
               If DF_Lavorativi Is Nothing AndAlso Not DF_Lavorativi_UnderContruction Then
                   DF_Lavorativi_UnderContruction = True
                   DF_Lavorativi = New Lavorativi(connectionString)
               End If
               If DF_Fidelity Is Nothing AndAlso Not DF_Fidelity_UnderContruction Then
                   DF_Fidelity_UnderContruction = True
                   DF_Fidelity = New Fidelity(connectionString)
               End If
               If DF_Etichette Is Nothing AndAlso Not DF_Etichette_UnderContruction Then
                   DF_Etichette_UnderContruction = True
                   DF_Etichette = New Etichette(connectionString)
               End If
           Catch ex As Exception
               DF_Sicurezza_UnderContruction = DF_Sicurezza IsNot Nothing
               DF_Anagrafica_UnderContruction = DF_Anagrafica IsNot Nothing
               DF_Banco_UnderContruction = DF_Banco IsNot Nothing
               DF_Magazzino_UnderContruction = DF_Magazzino IsNot Nothing
               DF_Identita_UnderContruction = DF_Identita IsNot Nothing
               DF_MetaArticoli_UnderContruction = DF_MetaArticoli IsNot Nothing
               DF_Documenti_UnderContruction = DF_Documenti IsNot Nothing
               DF_Servizi_UnderContruction = DF_Servizi IsNot Nothing
               DF_Schede_UnderContruction = DF_Schede IsNot Nothing
               DF_Istanze_UnderContruction = DF_Istanze IsNot Nothing
               DF_Impostazioni_UnderContruction = DF_Impostazioni IsNot Nothing
               DF_Lavorativi_UnderContruction = DF_Lavorativi IsNot Nothing
               DF_Fidelity_UnderContruction = DF_Fidelity IsNot Nothing
               DF_Etichette_UnderContruction = DF_Etichette IsNot Nothing
               Throw ex
           End Try

       End Sub
	''' <summary>
	''' <para>Classe Di gestione dei dati per la tabella Sicurezza</para>
	''' Reference: Class Sicurezza (Class/Database/Classi/Sicurezza.vb)
	''' </summary>
	''' <value>Object Of Type Class Sicurezza</value>
	''' <returns>Object Of Type Class Sicurezza</returns>
	''' 
	''' <remarks></remarks>
	Friend Shared ReadOnly Property Sicurezza() As Sicurezza
		Get
			Return DF_Sicurezza
		End Get
	End Property

	''' <summary>
	''' <para>Classe Di gestione dei dati per la tabella Anagrafica</para>
	''' Reference: Class Anagrafica (Class/Database/Classi/Anagrafica.vb)
	''' </summary>
	''' <value>Object Of Type Class Anagrafica</value>
	''' <returns>Object Of Type Class Anagrafica</returns>
	''' 
	''' <remarks></remarks>
	Friend Shared ReadOnly Property Anagrafica() As Anagrafica
		Get
			Return DF_Anagrafica
		End Get
	End Property

	''' <summary>
	''' <para>Classe Di gestione dei dati per la tabella Banco</para>
	''' Reference: Class Banco (Class/Database/Classi/Banco.vb)
	''' </summary>
	''' <value>Object Of Type Class Banco</value>
	''' <returns>Object Of Type Class Banco</returns>
	''' 
	''' <remarks></remarks>
	Friend Shared ReadOnly Property Banco() As Banco
		Get
			Return DF_Banco
		End Get
	End Property

	''' <summary>
	''' <para>Classe Di gestione dei dati per la tabella Magazzino</para>
	''' Reference: Class Magazzino (Class/Database/Classi/Magazzino.vb)
	''' </summary>
	''' <value>Object Of Type Class Magazzino</value>
	''' <returns>Object Of Type Class Magazzino</returns>
	''' 
	''' <remarks></remarks>
	Friend Shared ReadOnly Property Magazzino() As Magazzino
		Get
			Return DF_Magazzino
		End Get
	End Property

	''' <summary>
	''' <para>Classe Di gestione dei dati per la tabella Identita</para>
	''' Reference: Class Identita (Class/Database/Classi/Identita.vb)
	''' </summary>
	''' <value>Object Of Type Class Identita</value>
	''' <returns>Object Of Type Class Identita</returns>
	''' 
	''' <remarks></remarks>
	Friend Shared ReadOnly Property Identita() As Identita
		Get
			Return DF_Identita
		End Get
	End Property
	''' <summary>
	''' <para>Classe Di gestione dei dati per la tabella MetaArticoli</para>
	''' Reference: Class MetaArticoli (Class/Database/Classi/MetaArticoli.vb)
	''' </summary>
	''' <value>Object Of Type Class MetaArticoli</value>
	''' <returns>Object Of Type Class MetaArticoli</returns>
	''' 
	''' <remarks></remarks>
	Friend Shared ReadOnly Property MetaArticoli() As MetaArticoli
		Get
			Return DF_MetaArticoli
		End Get
	End Property

	''' <summary>
	''' <para>Classe Di gestione dei dati per la tabella Documenti</para>
	''' Reference: Class Documenti (Class/Database/Classi/Documenti.vb)
	''' </summary>
	''' <value>Object Of Type Class Documenti</value>
	''' <returns>Object Of Type Class Documenti</returns>
	''' 
	''' <remarks></remarks>
	Friend Shared ReadOnly Property Documenti() As Documenti
		Get
			Return DF_Documenti
		End Get
	End Property

	''' <summary>
	''' <para>Classe Di gestione dei dati per la tabella Servizi</para>
	''' Reference: Class Servizi (Class/Database/Classi/Servizi.vb)
	''' </summary>
	''' <value>Object Of Type Class Servizi</value>
	''' <returns>Object Of Type Class Servizi</returns>
	''' 
	''' <remarks></remarks>
	Friend Shared ReadOnly Property Servizi() As Servizi
		Get
			Return DF_Servizi
		End Get
	End Property

	''' <summary>
       ''' <para>Classe Di gestione dei dati per la tabella Schede</para>
       ''' Reference: Class Schede (Class/Database/Classi/Schede.vb)
       ''' </summary>
       ''' <value>Object Of Type Class Schede</value>
       ''' <returns>Object Of Type Class Schede</returns>
       ''' 
       ''' <remarks></remarks>
       Friend Shared ReadOnly Property Schede() As Schede
           Get
               Return DF_Schede
           End Get
       End Property

	''' <summary>
       ''' <para>Classe Di gestione dei dati per la tabella Istanze</para>
       ''' Reference: Class Istanze (Class/Database/Classi/Istanze.vb)
       ''' </summary>
       ''' <value>Object Of Type Class Istanze</value>
       ''' <returns>Object Of Type Class Istanze</returns>
       ''' 
       ''' <remarks></remarks>
	Friend Shared ReadOnly Property Istanze() As Istanza
		Get
			Return DF_Istanze
		End Get
	End Property

	''' <summary>
	''' <para>Classe Di gestione dei dati per la tabella Impostazioni</para>
	''' Reference: Class Impostazioni (Class/Database/Classi/Impostazioni.vb)
	''' </summary>
	''' <value>Object Of Type Class Impostazioni</value>
	''' <returns>Object Of Type Class Impostazioni</returns>
	''' 
	''' <remarks></remarks>
	Friend Shared ReadOnly Property Impostazioni() As Impostazioni
		Get
			Return DF_Impostazioni
		End Get
	End Property

       ''' <summary>
       ''' <para>Classe Di gestione dei dati per la tabella Lavorativi</para>
       ''' Reference: Class Lavorativi (Class/Database/Classi/Lavorativi.vb)
       ''' </summary>
       ''' <value>Object Of Type Class Lavorativi</value>
       ''' <returns>Object Of Type Class Lavorativi</returns>
       ''' 
       ''' <remarks></remarks>
       Friend Shared ReadOnly Property Lavorativi() As Lavorativi
           Get
               Return DF_Lavorativi
           End Get
       End Property

	''' <summary>
	''' <para>Classe Di gestione dei dati per la tabella Fidelity</para>
	''' Reference: Class Fidelity (Class/Database/Classi/Fidelity.vb)
	''' </summary>
	''' <value>Object Of Type Class Fidelity</value>
	''' <returns>Object Of Type Class Fidelity</returns>
	''' 
	''' <remarks></remarks>
	Friend Shared ReadOnly Property Fidelity() As Fidelity
		Get
			Return DF_Fidelity
		End Get
	End Property


       ''' <summary>
       ''' <para>Classe Di gestione dei dati per la gestione delle etichette</para>
       ''' reference: Class Etichette (Class/Database/Classi/Etichette.vb)
       ''' </summary>
       ''' <value>Object of Type Class Etichette</value>
       ''' <returns>Object Of Type Class Etichette</returns>
       ''' 
       ''' <remarks></remarks>
       Friend Shared ReadOnly Property Etichette() As Etichette
           Get
               Return DF_Etichette
           End Get
       End Property

End Class
