-- DORSAZA schema for MariaDB (loaded by run.sh with sql_mode=MSSQL).

-- 002 DFCache, Database store: one row per cached item, id = "pipeline.cacheid.id", value = the
-- serialized item.
CREATE TABLE IF NOT EXISTS dalvotecCache (
  id VARCHAR(255) NOT NULL PRIMARY KEY,
  value LONGBLOB NULL
);

-- 022 SDK. Tables and columns as the SDK's SQL names them; new rows get their key from
-- AUTO_INCREMENT and are found again by natural keys or Max(ID).

-- Users (Sicurezza). run.sh seeds the row of the operating-system account that runs the
-- programs: the SDK's current user when no user was validated in the process.
CREATE TABLE IF NOT EXISTS Sicurezza (
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Utente VARCHAR(100) NOT NULL,
  Password VARCHAR(255) NOT NULL DEFAULT '',
  Codice VARCHAR(50) NULL,
  Matricola VARCHAR(50) NULL,
  Note TEXT NULL,
  Abilitato TINYINT(1) NOT NULL DEFAULT 1,
  Amministratore TINYINT(1) NOT NULL DEFAULT 0,
  NumeroTelefono VARCHAR(50) NULL,
  IndirizzoPostaElettronica VARCHAR(255) NULL,
  Cognome VARCHAR(100) NULL,
  Nome VARCHAR(100) NULL,
  Scadenza DATETIME NULL,
  data_creazione DATETIME NULL DEFAULT CURRENT_TIMESTAMP,
  UNIQUE KEY UQ_Sicurezza_Utente (Utente)
);

-- Workstations, identified by MAC address (Istanza).
CREATE TABLE IF NOT EXISTS Istanze (
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Identita VARCHAR(64) NOT NULL,
  data_creazione DATETIME NULL
);

-- Per-workstation settings; value holds the serialized object (Impostazioni).
CREATE TABLE IF NOT EXISTS Impostazioni (
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IDIstanza INT NOT NULL,
  Setting VARCHAR(255) NOT NULL,
  value LONGBLOB NULL,
  KEY IX_Impostazioni (IDIstanza, Setting)
);

-- Customers and suppliers (Anagrafica).
CREATE TABLE IF NOT EXISTS Anagrafica (
  IDContatto INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  RagioneSociale VARCHAR(255) NULL,
  PartitaIVA VARCHAR(50) NULL,
  CodiceFiscale VARCHAR(50) NULL,
  Indirizzo VARCHAR(255) NULL,
  Città VARCHAR(100) NULL,
  Provincia VARCHAR(50) NULL,
  CAP VARCHAR(20) NULL,
  Nazione VARCHAR(100) NULL,
  NumeroTelefono VARCHAR(50) NULL,
  NumeroFax VARCHAR(50) NULL,
  Nota TEXT NULL,
  Sconto1 DOUBLE NULL DEFAULT 0,
  Sconto2 DOUBLE NULL DEFAULT 0,
  Sconto3 DOUBLE NULL DEFAULT 0,
  TipoContatto VARCHAR(50) NULL,
  Codice_jolly VARCHAR(50) NULL,
  IndirizzoPostaElettronica VARCHAR(255) NULL,
  IndirizzoWeb VARCHAR(255) NULL,
  Agente VARCHAR(100) NULL,
  SedeLegale VARCHAR(255) NULL,
  ModalitaPagamento VARCHAR(100) NULL,
  data_creazione DATETIME NULL,
  IDUser INT NULL
);

-- Services (Servizi).
CREATE TABLE IF NOT EXISTS Servizi (
  IDServizio INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Codice_Servizio VARCHAR(50) NULL,
  Descrizione VARCHAR(255) NULL,
  ListinosenzaIVA DECIMAL(19,4) NULL DEFAULT 0,
  PubblicosenzaIVA DECIMAL(19,4) NULL DEFAULT 0,
  IVA DECIMAL(9,2) NULL DEFAULT 0,
  Note TEXT NULL,
  data_creazione DATETIME NULL,
  IDUser INT NULL
);

-- Worked days (Lavorativi).
CREATE TABLE IF NOT EXISTS GiorniLavorati (
  IDGiorno INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Data DATETIME NULL,
  Note TEXT NULL,
  data_creazione DATETIME NULL
);

-- The other tables of the SDK's SQL, with the columns it writes and reads (warehouse, counter,
-- documents, loyalty, job cards, labels).

CREATE TABLE IF NOT EXISTS Magazzino (
  IDCodice INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Codice VARCHAR(100) NULL,
  Quantità INT NULL DEFAULT 0,
  Verificato VARCHAR(50) NULL,
  DescrizionesuEtichetta VARCHAR(255) NULL,
  DescrizioneSecondaria VARCHAR(255) NULL,
  MarcaProduttrice VARCHAR(100) NULL,
  Genere VARCHAR(100) NULL,
  IVA DECIMAL(9,2) NULL DEFAULT 0,
  ListinosenzaIVA DECIMAL(19,4) NULL DEFAULT 0,
  UltimoListinosenzaIVA DECIMAL(19,4) NULL DEFAULT 0,
  PubblicosenzaIVA DECIMAL(19,4) NULL DEFAULT 0,
  PubblicosenzaIVA2 DECIMAL(19,4) NULL DEFAULT 0,
  PubblicosenzaIVA3 DECIMAL(19,4) NULL DEFAULT 0,
  PubblicosenzaIVA4 DECIMAL(19,4) NULL DEFAULT 0,
  PubblicosenzaIVA5 DECIMAL(19,4) NULL DEFAULT 0,
  EAN13 VARCHAR(50) NULL,
  CodiceOriginale VARCHAR(100) NULL,
  UnitaMisura VARCHAR(50) NULL,
  UnitaMisuraConfezione VARCHAR(50) NULL,
  CategoriaMerceologica VARCHAR(100) NULL,
  Fornitore VARCHAR(255) NULL,
  Data DATETIME NULL,
  Note TEXT NULL,
  UltimaVariazione DATETIME NULL,
  Qminima INT NULL DEFAULT 0,
  Deposito VARCHAR(100) NULL,
  Foto VARCHAR(255) NULL,
  FotoBin LONGBLOB NULL,
  Colore VARCHAR(100) NULL,
  olecolor INT NULL DEFAULT 0,
  Taglia VARCHAR(50) NULL,
  DescrizioneTaglia VARCHAR(255) NULL,
  Quantita_confezione DOUBLE NULL DEFAULT 0,
  Costo_confezione DECIMAL(19,4) NULL DEFAULT 0,
  TipoCodiceBarre VARCHAR(50) NULL,
  QuantitaFissa TINYINT(1) NULL DEFAULT 0,
  DataScadenza DATETIME NULL,
  GiorniPreavvisoScadenza INT NULL DEFAULT 0,
  Visibile TINYINT(1) NULL DEFAULT 1,
  Barcode2D VARCHAR(255) NULL,
  data_creazione DATETIME NULL,
  IDUser INT NULL,
  KEY IX_Magazzino_Codice (Codice)
);

-- LEN of SQL Server and Access, which the warehouse search sends as it is (Magazzino.search2).
CREATE FUNCTION IF NOT EXISTS LEN(s LONGTEXT) RETURNS INT DETERMINISTIC RETURN CHAR_LENGTH(s);

CREATE TABLE IF NOT EXISTS ScontiQuantita (
  IDScontiQuantita INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IDCodice INT NULL,
  QuantitaMinima INT NULL DEFAULT 0,
  QuantitaMassima INT NULL DEFAULT 0,
  PubblicosenzaIVA DECIMAL(19,4) NULL DEFAULT 0,
  ScontoPercentuale DECIMAL(9,2) NULL DEFAULT 0,
  data_creazione DATETIME NULL
);

CREATE TABLE IF NOT EXISTS Fornitori (
  IDFornitore INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IDCodice INT NULL,
  Codice VARCHAR(100) NULL,
  RagioneSociale VARCHAR(255) NULL,
  PartitaIVA VARCHAR(50) NULL,
  data_creazione DATETIME NULL
);

CREATE TABLE IF NOT EXISTS `Storia degli articoli` (
  IDStoria INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IDFattura INT NULL,
  Codice VARCHAR(100) NULL,
  data_creazione DATETIME NULL
);

CREATE TABLE IF NOT EXISTS `Elenco Categorie Merceologiche` (
  IDCategoria INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  CategoriaMerceologica VARCHAR(100) NULL,
  data_creazione DATETIME NULL
);

CREATE TABLE IF NOT EXISTS Identita (
  IDidentità INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Codice VARCHAR(100) NULL,
  Seriale_codice VARCHAR(100) NULL,
  Note TEXT NULL,
  Stato VARCHAR(50) NULL,
  Taglia VARCHAR(50) NULL,
  DescrizioneTaglia VARCHAR(255) NULL,
  Colore VARCHAR(100) NULL,
  olecolor INT NULL DEFAULT 0,
  IsIdentita TINYINT(1) NULL DEFAULT 1,
  data_creazione DATETIME NULL,
  IDUser INT NULL
);

CREATE TABLE IF NOT EXISTS MetaArticoli (
  IDMetaArticolo INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Codice VARCHAR(100) NULL,
  Descrizione VARCHAR(255) NULL,
  CategoriaMerceologica VARCHAR(100) NULL,
  Colore VARCHAR(100) NULL,
  olecolor INT NULL DEFAULT 0,
  Taglia VARCHAR(50) NULL,
  DescrizioneTaglia VARCHAR(255) NULL,
  Deposito VARCHAR(100) NULL,
  Fornitore VARCHAR(255) NULL,
  Genere VARCHAR(100) NULL,
  MarcaProduttrice VARCHAR(100) NULL,
  UnitaMisura VARCHAR(50) NULL,
  UnitaMisuraConfezione VARCHAR(50) NULL,
  data_creazione DATETIME NULL,
  IDUser INT NULL
);

CREATE TABLE IF NOT EXISTS MetaArticoliSelezionati (
  IDCodice INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IDMetaArticolo INT NULL,
  IDCodiceMagazzino INT NULL,
  IDidentità INT NULL,
  IDServizio INT NULL,
  data_creazione DATETIME NULL
);

CREATE TABLE IF NOT EXISTS Giacenze (
  IDGiacenza INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Codice VARCHAR(100) NULL,
  Quantità INT NULL DEFAULT 0,
  Qminima INT NULL DEFAULT 0,
  Data DATETIME NULL,
  IDStorico INT NULL,
  data_creazione DATETIME NULL
);

CREATE TABLE IF NOT EXISTS Banco (
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Codice VARCHAR(100) NULL,
  Descrizione VARCHAR(255) NULL,
  Quantità DOUBLE NULL DEFAULT 0,
  Causale VARCHAR(100) NULL,
  PrezzoFinaleVenditaConIVA DECIMAL(19,4) NULL DEFAULT 0,
  Data DATETIME NULL,
  Note TEXT NULL,
  RagioneSociale VARCHAR(255) NULL,
  PartitaIVA VARCHAR(50) NULL,
  Seriale_codice VARCHAR(100) NULL,
  Bloccato TINYINT(1) NULL DEFAULT 0,
  IVA DECIMAL(9,2) NULL DEFAULT 0,
  Sconto DECIMAL(9,2) NULL DEFAULT 0,
  Tipo_riga VARCHAR(50) NULL,
  TipoPagamento VARCHAR(100) NULL,
  ListinoIVATO DECIMAL(19,4) NULL DEFAULT 0,
  Taglia VARCHAR(50) NULL,
  Colore VARCHAR(100) NULL,
  FidelityAssegnati TINYINT(1) NULL DEFAULT 0,
  Reso TINYINT(1) NULL DEFAULT 0,
  ResoData DATETIME NULL,
  Sessione INT NULL DEFAULT 0,
  ProvenienteDaDocumento TINYINT(1) NULL DEFAULT 0,
  ProvenienteIDFattura INT NULL DEFAULT 0,
  MetaArticolo TINYINT(1) NULL DEFAULT 0,
  MarcaProduttrice VARCHAR(100) NULL,
  data_creazione DATETIME NULL,
  IDUser INT NULL
);

CREATE TABLE IF NOT EXISTS FidelityPunti (
  IDPunto INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IDContatto INT NULL,
  Data DATETIME NULL,
  Punti INT NULL DEFAULT 0,
  Provenienza VARCHAR(255) NULL,
  Note TEXT NULL,
  data_creazione DATETIME NULL,
  IDUser INT NULL
);

CREATE TABLE IF NOT EXISTS FidelityPromozioni (
  IDPromozione INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Nome VARCHAR(255) NULL,
  Descrizione VARCHAR(255) NULL,
  DataInizio DATETIME NULL,
  DataFine DATETIME NULL,
  Attiva TINYINT(1) NULL DEFAULT 0,
  Note TEXT NULL,
  data_creazione DATETIME NULL,
  IDUser INT NULL
);

CREATE TABLE IF NOT EXISTS FidelityPromozioniFormule (
  IDPuntiFormule INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IDPromozione INT NULL,
  Da DECIMAL(19,4) NULL DEFAULT 0,
  A DECIMAL(19,4) NULL DEFAULT 0,
  PuntiPerUnita DECIMAL(19,4) NULL DEFAULT 0,
  data_creazione DATETIME NULL
);

CREATE TABLE IF NOT EXISTS FidelityPromozioniPuntiExtra (
  IDPuntiExtra INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IDPromozione INT NULL,
  IDCodiceMagazzino INT NULL,
  IDidentità INT NULL,
  IDServizio INT NULL,
  Punti INT NULL DEFAULT 0,
  data_creazione DATETIME NULL
);

CREATE TABLE IF NOT EXISTS FidelityPremi (
  IDPremio INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IDPromozione INT NULL,
  Nome VARCHAR(255) NULL,
  Descrizione VARCHAR(255) NULL,
  PuntiRichiesti INT NULL DEFAULT 0,
  Note TEXT NULL,
  data_creazione DATETIME NULL
);

CREATE TABLE IF NOT EXISTS FidelityPremiConsegnati (
  IDPremioConsegnato INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IDPremio INT NULL,
  IDContatto INT NULL,
  Consegna DATETIME NULL,
  Note TEXT NULL,
  data_creazione DATETIME NULL
);

CREATE TABLE IF NOT EXISTS `Elenco Schede` (
  IDScheda INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  N_scheda VARCHAR(50) NULL,
  IDContatto INT NULL,
  Data_apertura DATETIME NULL,
  Data_chiusura DATETIME NULL,
  Stato VARCHAR(50) NULL,
  data_creazione DATETIME NULL,
  IDUser INT NULL
);

CREATE TABLE IF NOT EXISTS `Elenco Articoli in schede` (
  IDArticoloScheda INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IDScheda INT NULL,
  ID INT NULL,
  PrezzoReale DECIMAL(19,4) NULL DEFAULT 0,
  data_creazione DATETIME NULL,
  IDUser INT NULL
);

CREATE TABLE IF NOT EXISTS Acconti (
  IDAcconto INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IDScheda INT NULL,
  Data_acconto DATETIME NULL,
  Note TEXT NULL,
  Acconto DECIMAL(19,4) NULL DEFAULT 0,
  data_creazione DATETIME NULL,
  IDUser INT NULL
);

CREATE TABLE IF NOT EXISTS `Fatture Dati` (
  IDFattura INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Numero VARCHAR(50) NULL,
  IDcontatto INT NULL,
  Data DATETIME NULL,
  Ora DATETIME NULL,
  Scadenza DATETIME NULL,
  Proprietà VARCHAR(50) NULL,
  Preventivo TINYINT(1) NULL DEFAULT 0,
  Contratto TINYINT(1) NULL DEFAULT 0,
  Posizione VARCHAR(50) NULL,
  Stato VARCHAR(50) NULL,
  TotaleFattura DECIMAL(19,4) NULL DEFAULT 0,
  Pagamento VARCHAR(100) NULL,
  PartitaIVA VARCHAR(50) NULL,
  Indirizzo VARCHAR(255) NULL,
  Città VARCHAR(100) NULL,
  Provincia VARCHAR(50) NULL,
  CAP VARCHAR(20) NULL,
  Porto VARCHAR(100) NULL,
  Corriere VARCHAR(100) NULL,
  Colli INT NULL DEFAULT 0,
  Costospedizione DECIMAL(19,4) NULL DEFAULT 0,
  DataSpedizione DATETIME NULL,
  Riferimento VARCHAR(255) NULL,
  Causale VARCHAR(100) NULL,
  TipoDocumento VARCHAR(50) NULL,
  RagioneSociale VARCHAR(255) NULL,
  DestinazioneAggiuntiva_RagioneSociale VARCHAR(255) NULL,
  DestinazioneAggiuntiva_Indirizzo VARCHAR(255) NULL,
  DestinazioneAggiuntiva_Cittá VARCHAR(100) NULL,
  DestinazioneAggiuntiva_Provincia VARCHAR(50) NULL,
  DestinazioneAggiuntiva_CAP VARCHAR(20) NULL,
  Intestazione1 VARCHAR(255) NULL,
  Intestazione2 VARCHAR(255) NULL,
  Intestazione3 VARCHAR(255) NULL,
  Intestazione4 VARCHAR(255) NULL,
  Intestazione5 VARCHAR(255) NULL,
  Intestazione6 VARCHAR(255) NULL,
  Intestazione7 VARCHAR(255) NULL,
  Intestazione8 VARCHAR(255) NULL,
  Intestazione9 VARCHAR(255) NULL,
  Intestazione10 VARCHAR(255) NULL,
  Note1 TEXT NULL,
  Note2 TEXT NULL,
  Note3 TEXT NULL,
  DirezioneContabile TINYINT(1) NULL DEFAULT 0,
  data_creazione DATETIME NULL,
  IDUser INT NULL
);

CREATE TABLE IF NOT EXISTS `Fatture Pagamenti` (
  IDFatturaPagamento INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IDFattura INT NULL,
  ImportoFrazionato DECIMAL(19,4) NULL DEFAULT 0,
  ScadenzaPagamentoFrazionato DATETIME NULL,
  Note TEXT NULL,
  Posizione VARCHAR(50) NULL,
  data_creazione DATETIME NULL
);

CREATE OR REPLACE VIEW VistaSuFatturePagamenti AS
  SELECT p.IDFatturaPagamento, p.IDFattura, p.ImportoFrazionato, p.ScadenzaPagamentoFrazionato,
         p.Note, p.Posizione, p.data_creazione
  FROM `Fatture Pagamenti` p;

CREATE TABLE IF NOT EXISTS `Fatture Prodotti ingresso` (
  IDProdottoingresso INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IDFattura INT NULL,
  Codice VARCHAR(100) NULL,
  Quantità DOUBLE NULL DEFAULT 0,
  CN1 DECIMAL(19,4) NULL DEFAULT 0,
  CN2 DECIMAL(19,4) NULL DEFAULT 0,
  ListinosenzaIVA DECIMAL(19,4) NULL DEFAULT 0,
  IVA DECIMAL(9,2) NULL DEFAULT 0,
  Aggiornato TINYINT(1) NULL DEFAULT 0,
  Tipo_riga VARCHAR(50) NULL,
  UnitaMisura1 VARCHAR(50) NULL,
  UnitaMisura2 VARCHAR(50) NULL,
  data_creazione DATETIME NULL
);

CREATE TABLE IF NOT EXISTS `Fatture Prodotti uscita` (
  IDProdottuUscita INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IDFattura INT NULL,
  Codice VARCHAR(100) NULL,
  Seriale_codice VARCHAR(100) NULL,
  Descrizione VARCHAR(255) NULL,
  Quantità DOUBLE NULL DEFAULT 0,
  PubblicosenzaIVA DECIMAL(19,4) NULL DEFAULT 0,
  IVA DECIMAL(9,2) NULL DEFAULT 0,
  Note TEXT NULL,
  Listinosenzaiva DECIMAL(19,4) NULL DEFAULT 0,
  Sconto DECIMAL(9,2) NULL DEFAULT 0,
  Prezzofinaleivato DECIMAL(19,4) NULL DEFAULT 0,
  PrezzoUnitario DECIMAL(19,4) NULL DEFAULT 0,
  Aggiornato TINYINT(1) NULL DEFAULT 0,
  IVA_calcolata DECIMAL(19,4) NULL DEFAULT 0,
  Prezzofinalenoiva DECIMAL(19,4) NULL DEFAULT 0,
  Tipo_riga VARCHAR(50) NULL,
  IsMetaArticolo TINYINT(1) NULL DEFAULT 0,
  FidelityAssegnati TINYINT(1) NULL DEFAULT 0,
  Taglia VARCHAR(50) NULL,
  Colore VARCHAR(100) NULL,
  MarcaProduttrice VARCHAR(100) NULL,
  DocumentoRiferimento VARCHAR(100) NULL,
  data_creazione DATETIME NULL
);

-- Queue of labels to print (Etichette): Etichetta is the position, a Codice of one TAB a blank label.
CREATE TABLE IF NOT EXISTS `Stampa Interna` (
  IDEtichetta INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Codice VARCHAR(100) NULL,
  EAN13 VARCHAR(50) NULL,
  Barcode2D VARCHAR(255) NULL,
  Colore VARCHAR(100) NULL,
  Taglia VARCHAR(50) NULL,
  Etichetta INT NULL DEFAULT 0,
  data_creazione DATETIME NULL,
  IDUser INT NULL
);
