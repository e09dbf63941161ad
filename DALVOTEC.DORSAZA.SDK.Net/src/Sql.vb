Imports DALVOTEC.Business.DataBase.Objects.Enums
Imports DALVOTEC.Business.DataBase.Utilities
Imports System.Text.RegularExpressions

''' <summary>
''' gestisce la costruzione dinamica di stringhe di interrogazione sql al db
''' </summary>
''' <remarks></remarks>
Friend Class Sql
	Inherits Base
	''' <summary>
	''' evento che raccoglie eventuali messaggi che possono essere inviati dall'oggetto
	''' </summary>
	''' <param name="Message">[oUt] stringa contenente il messaggio emesso</param>
	''' <remarks></remarks>
	Public Event Message(ByVal Message As String)
	''' <summary>
	''' costruttore
	''' </summary>
	''' <param name="connectionString">[in] stringa di connessione</param>
	''' <remarks></remarks>
	Public Sub New(ByVal connectionString As String)
		MyBase.New(connectionString)
	End Sub
	''' <summary>
	''' costruttore
	''' </summary>
	''' <remarks></remarks>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Restituisce la lista dei campi utilizzati per la select sulla tabella Banco
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function BancoFields() As String
		Dim strVar As String = String.Empty

		Dim aSqlSyntax As SqlSyntax = Database.SqlSyntax
		Select Case aSqlSyntax
			Case SqlSyntax.Access
				strVar = " Banco.Codice, Descrizione, Banco.Quantità, PrezzofinalevenditaconIVA, Sconto, Banco.IVA, Seriale_codice, Causale, Banco.Data, format(Banco.Data,'dd/mm/yyyy') as DataSemplice, Banco.[Note], Banco.Taglia, Banco.Colore, Bloccato, Tipo_riga, ID, RagioneSociale, PartitaIVA, (ListinoIVATO*Banco.Quantità) AS Costo, (PrezzofinalevenditaconIVA-(ListinoIVATO*Banco.Quantità)) AS Ricavo, TipoPagamento , ListinoIVATO , FidelityAssegnati , Reso , ResoData , format(Banco.ResoData,'dd/mm/yyyy') as ResoDataSemplice, ProvenienteDaDocumento , ProvenienteIDFattura , MetaArticolo , Banco.MarcaProduttrice , Banco.Sessione, Banco.IDUser"
			Case SqlSyntax.SqlServer
				strVar = " Banco.Codice, Descrizione, Banco.Quantità, PrezzofinalevenditaconIVA, Sconto, Banco.IVA, Seriale_codice, Causale, Banco.Data, cast(day(Banco.Data) as nvarchar) + '/' + cast(month(Banco.Data) as nvarchar) + '/' + cast(year(Banco.Data) as nvarchar) as DataSemplice, Banco.[Note], Banco.Taglia, Banco.Colore, Bloccato, Tipo_riga, ID, RagioneSociale, PartitaIVA, (ListinoIVATO*Banco.Quantità) AS Costo, (PrezzofinalevenditaconIVA-(ListinoIVATO*Banco.Quantità)) AS Ricavo, TipoPagamento , ListinoIVATO , FidelityAssegnati , Reso , ResoData , cast(day(ResoData) as nvarchar) + '/' + cast(month(ResoData) as nvarchar) + '/' + cast(year(Banco.ResoData) as nvarchar) as ResoDataSemplice, ProvenienteDaDocumento , ProvenienteIDFattura , MetaArticolo , Banco.MarcaProduttrice , Banco.Sessione , Banco.IDUser"
			Case SqlSyntax.MySql
				strVar = " Banco.Codice, Descrizione, Banco.Quantità, PrezzofinalevenditaconIVA, Sconto, Banco.IVA, Seriale_codice, Causale, Banco.Data, DATE_FORMAT(Banco.Data,'%d/%m/%Y') as DataSemplice, Banco.[Note], Banco.Taglia, Banco.Colore, Bloccato, Tipo_riga, ID, RagioneSociale, PartitaIVA, (ListinoIVATO*Banco.Quantità) AS Costo, (PrezzofinalevenditaconIVA-(ListinoIVATO*Banco.Quantità)) AS Ricavo, TipoPagamento , ListinoIVATO , FidelityAssegnati , Reso , ResoData , DATE_FORMAT(Banco.ResoData,'%d/%m/%Y') as ResoDataSemplice, ProvenienteDaDocumento , ProvenienteIDFattura , MetaArticolo , Banco.MarcaProduttrice , Banco.Sessione , Banco.IDUser"
			Case Else
				Throw New Exception("Tipo dato non definito")
		End Select

		Return strVar
	End Function

	''' <summary>
	''' Prepara una stringa di istruzioni SQL in formato standard Jet Server per effettuare una Select o un Update
	''' Sulla tabella Banco. Al Select viene aggiunta la lista dei campi se questa non è specificata
	''' </summary>
	''' <param name="Tokens">[in] elenco dei token da sostituire nella select</param>
	''' <returns>la stringa da utilizzare nella select</returns>
	''' <remarks></remarks>
	Public Function Banco(ByVal Tokens As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Database.SqlTokens) As String
		Dim strReturn As String

		Dim Costanti As New DALVOTEC.DORSAZA.SDK.Net.Objects.Costanti.Database

		strReturn = "SELECT " & Costanti.SqlTokens_TOP

		'Fields
		If Formatter.Contains.Text(Tokens.Common.Fields) AndAlso
		 Tokens.Common.Fields <> "*" Then
			strReturn += " " & Tokens.Common.Fields
		Else
			strReturn += BancoFields()
		End If

		strReturn += " FROM Banco"

		strReturn += " " & Costanti.SqlTokens_WHERE

		If Formatter.Contains.Text(Tokens.Common.OrderBy) Then
			strReturn += " " & Costanti.SqlTokens_ORDERBY
		Else
			strReturn += " ORDER BY Data DESC , data_creazione DESC"
		End If

		Return ReplaceTokens(strReturn, Tokens)
	End Function

	''' <summary>
	''' Prepara una stringa di istruzioni SQL in formato standard Jet Server per effettuare una Select
	''' Sulle taglie delle tabelle Magazzino e Identita. Al Select viene aggiunta la lista dei campi se questa non è specificata
	''' </summary>
	''' <param name="Tokens">[in] elenco dei token da sostituire nella select</param>
	''' <returns>la stringa da utilizzare nella select</returns>
	''' <remarks></remarks>
	Public Function Taglie(ByVal Tokens As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Database.SqlTokens) As String
		Dim strReturn As String

		Dim Costanti As New DALVOTEC.DORSAZA.SDK.Net.Objects.Costanti.Database

		strReturn = "SELECT distinct " & Costanti.SqlTokens_TOP

		'Fields
		If Formatter.Contains.Text(Tokens.Common.Fields) Then
			strReturn += " " & Tokens.Common.Fields
		Else
			strReturn += " *"
		End If

		strReturn += " FROM (SELECT distinct Magazzino.Taglia, Magazzino.DescrizioneTaglia FROM Magazzino WHERE (((Magazzino.Taglia)<>'')) UNION  SELECT distinct Identita.Taglia, Identita.DescrizioneTaglia FROM Identita WHERE (((Identita.Taglia)<>'')))"


		strReturn += " AS TAGLIE "

		strReturn += " " & Costanti.SqlTokens_WHERE

		strReturn += " " & Costanti.SqlTokens_ORDERBY

		Return ReplaceTokens(strReturn, Tokens)
	End Function
	''' <summary>
	''' Prepara una stringa di istruzioni SQL in formato standard Jet Server per effettuare una Select
	''' Sui colori delle tabelle Magazzino, Identita e MetaArticoli. Al Select viene aggiunta la lista dei campi se questa non è specificata
	''' </summary>
	''' <param name="Tokens">[in] elenco dei token da sostituire nella select</param>
	''' <returns>la stringa da utilizzare nella select</returns>
	''' <remarks></remarks>
	Public Function Colori(ByVal Tokens As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Database.SqlTokens) As String
		Dim strReturn As String

		Dim Costanti As New DALVOTEC.DORSAZA.SDK.Net.Objects.Costanti.Database

		strReturn = "SELECT distinct " & Costanti.SqlTokens_TOP

		'Fields
		If Formatter.Contains.Text(Tokens.Common.Fields) Then
			strReturn += " " & Tokens.Common.Fields
		Else
			strReturn += " *"
		End If

		strReturn += " FROM (SELECT distinct Colore, olecolor FROM Magazzino WHERE Colore <> '' UNION SELECT distinct Colore, olecolor FROM [Identita] WHERE Colore <> '' UNION SELECT distinct Colore, olecolor FROM MetaArticoli WHERE Colore <> '')"


		strReturn += " AS COLORI "

		strReturn += " " & Costanti.SqlTokens_WHERE

		strReturn += " " & Costanti.SqlTokens_ORDERBY

		Return ReplaceTokens(strReturn, Tokens)
	End Function
	''' <summary>
	''' Costruisce un token dei parametri
	''' </summary>
	''' <param name="Fields">Lista dei campi</param>
	''' <param name="WhereClause">Elenco delle clausole di restrizione</param>
	''' <param name="OrderBy">Specifica gli ordinamenti</param>
	''' <param name="Top"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function makeToken(ByVal Fields As String, ByVal WhereClause As String, ByVal OrderBy As String, ByVal Top As Integer) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Database.SqlTokens
		Dim strReturn As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Database.SqlTokens

		'Fields
		If Formatter.Contains.Text(Fields) Then
			strReturn.Common.Fields = Fields
		Else
			strReturn.Common.Fields = "*"
		End If
		'WhereClause
		If Formatter.Contains.Text(WhereClause) Then strReturn.Common.Where = WhereClause
		'OrderBy
		If Formatter.Contains.Text(OrderBy) Then strReturn.Common.OrderBy = OrderBy
		'Top
		If Top > 0 Then strReturn.Common.Top = Top

		strReturn.Common.SqlSyntax = SqlSyntax.Access

		Return strReturn
	End Function

	''' <summary>
	''' rimpiazza i vari segnaposto inseriti nell'istruzione SQL con il valore scelto
	''' </summary>
	''' <param name="SourceSqlString">[in] La stringa originale di Select o Update da modificare</param>
	''' <param name="Tokens">[in] l'insieme dei segnaposto</param>
	''' <returns>la mascherina sostituita</returns>
	''' <remarks></remarks>
	Private Function ReplaceTokens(ByVal SourceSqlString As String, ByVal Tokens As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Database.SqlTokens) As String
		Dim FinalString As String

		Dim Costanti As New DALVOTEC.DORSAZA.SDK.Net.Objects.Costanti.Database

		FinalString = SourceSqlString

		'Top
		If Tokens.Common.Top > 0 Then
			FinalString = Replace(FinalString, Costanti.SqlTokens_TOP, "TOP " & Tokens.Common.Top)
		Else
			FinalString = Replace(FinalString, Costanti.SqlTokens_TOP, String.Empty)
		End If
		'Where
		Tokens.Common.Where = Replace(Tokens.Common.Where, "WHERE ", String.Empty, Compare:=CompareMethod.Text)
		If Formatter.Contains.Text(Tokens.Common.Where) Then
			FinalString = Replace(FinalString, Costanti.SqlTokens_WHERE, "WHERE " & Tokens.Common.Where)
		Else
			FinalString = Replace(FinalString, Costanti.SqlTokens_WHERE, String.Empty)
		End If
		'OrderBy
		Tokens.Common.OrderBy = Replace(Tokens.Common.OrderBy, "ORDER BY ", String.Empty, Compare:=CompareMethod.Text)
		If Formatter.Contains.Text(Tokens.Common.OrderBy) Then
			FinalString = Replace(FinalString, Costanti.SqlTokens_ORDERBY, "ORDER BY " & Tokens.Common.OrderBy)
		Else
			FinalString = Replace(FinalString, Costanti.SqlTokens_ORDERBY, String.Empty)
		End If
		'Doppio spazio compare
		FinalString = Trim(Replace(FinalString, "  ", " "))
		FinalString = PerDialetto(FinalString, Database.SqlSyntax)


		Return FinalString
	End Function

	''' <summary>
	''' The T-SQL that MariaDB lacks, rewritten for the MySql dialect (other dialects get the text as
	''' it is): DateDiff(DAY, a, b) becomes DATEDIFF(b, a) (day boundaries, as in SQL Server), another
	''' interval TIMESTAMPDIFF(interval, a, b), and SELECT [DISTINCT] TOP n a final LIMIT n (inside
	''' parentheses, e.g. IN (SELECT TOP n ...), a derived table, since MariaDB takes no LIMIT there).
	''' </summary>
	Friend Shared Function PerDialetto(ByVal sqlString As String, ByVal syntax As SqlSyntax) As String
		If syntax <> SqlSyntax.MySql Then Return sqlString
		Const arg As String = "\s*((?:[^,()]|\([^()]*\))+?)\s*"
		sqlString = Regex.Replace(sqlString, "DateDiff\(\s*'?DAY'?\s*," & arg & "," & arg & "\)", "DATEDIFF($2, $1)", RegexOptions.IgnoreCase)
		sqlString = Regex.Replace(sqlString, "DateDiff\(\s*'?(\w+)'?\s*," & arg & "," & arg & "\)", "TIMESTAMPDIFF($1, $2, $3)", RegexOptions.IgnoreCase)
		Const topPattern As String = "(^\s*|\(\s*)SELECT\s+(DISTINCT\s+)?TOP\s+(\d+)\s"
		Dim top As Match = Regex.Match(sqlString, topPattern, RegexOptions.IgnoreCase)
		While top.Success
			Dim annidata As Boolean = top.Groups(1).Value.Trim = "("
			Dim inizio As Integer = top.Index + top.Length, fine As Integer = sqlString.Length, livello As Integer = 0
			If annidata Then
				For fine = inizio To sqlString.Length - 1
					If sqlString(fine) = "("c Then livello += 1
					If sqlString(fine) = ")"c Then livello -= 1 : If livello < 0 Then Exit For
				Next
			End If
			Dim corpo As String = "SELECT " & top.Groups(2).Value & sqlString.Substring(inizio, fine - inizio).TrimEnd & " LIMIT " & top.Groups(3).Value
			If annidata Then corpo = "SELECT * FROM (" & corpo & ") AS T_TOP" & top.Index
			sqlString = sqlString.Substring(0, top.Index) & top.Groups(1).Value & corpo & sqlString.Substring(fine)
			top = Regex.Match(sqlString, topPattern, RegexOptions.IgnoreCase)
		End While
		Return sqlString
	End Function

	''' <summary>
	''' Prepara una stringa di istruzioni SQL in formato standard Jet Server per effettuare una Select o un Update
	''' Sulla tabella Magazzino. Al Select viene aggiunta la lista dei campi se questa non è specificata
	''' </summary>
	''' <param name="Tokens">[in] elenco dei token da sostituire nella select</param>
	''' <returns>la stringa da utilizzare nella select</returns>
	''' <remarks></remarks>
	Public Function Magazzino(ByVal Tokens As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Database.SqlTokens) As String
		Dim strReturn As String

		Dim Costanti As New DALVOTEC.DORSAZA.SDK.Net.Objects.Costanti.Database

		strReturn = "SELECT " & Costanti.SqlTokens_TOP

		'Fields
		If Tokens.Common.Fields <> "" And Tokens.Common.Fields <> "*" Then
			strReturn += " " & Tokens.Common.Fields
		Else
			strReturn += " IDCodice, Codice, Quantità, Verificato, DescrizionesuEtichetta, DescrizioneSecondaria, MarcaProduttrice, Fornitore,"
			strReturn += " Genere, ListinosenzaIVA, ListinosenzaIVA+(ListinosenzaIVA*IVA/100) AS ListinoIVA, UltimoListinosenzaIVA, PubblicosenzaIVA, IVA,"
			'le prossime righe hanno variabile magazzino PubblicosenzaIVA+(PubblicosenzaIVA*IVA/100) come formula del Pubblico_IVA_qta 
			' così se fosse cambiato qua bisogna cambiarlo anche lì 
			strReturn += " " & Magazzino_PubblicoIVA() & " AS PubblicoIVA, EAN13, CodiceOriginale, CategoriaMerceologica, Data, [Note], Ultimavariazione, Qminima,"
			strReturn += " Foto, Colore, Deposito, Taglia, DescrizioneTaglia, Quantita_confezione, Costo_confezione, TipoCodiceBArre, UnitaMisuraConfezione, UnitaMisura,"
			strReturn += " ListinosenzaIVA*Quantità AS Listino_no_iva_qta, PubblicosenzaIVA*Quantità AS Pubblico_no_iva_qta,"
			strReturn += " ListinosenzaIVA*Quantità+(ListinosenzaIVA*Quantità*IVA/100) AS Listino_iva_qta,"
			strReturn += " (PubblicosenzaIVA+(PubblicosenzaIVA*IVA/100))*Quantità AS PubblicoIVA_qta, FotoBin, Visibile,"
			strReturn += " QuantitaFissa , olecolor, PubblicosenzaIVA2, PubblicosenzaIVA3, PubblicosenzaIVA4, PubblicosenzaIVA5, DataScadenza, GiorniPreavvisoScadenza"
		End If

		strReturn += " FROM Magazzino"

		strReturn += " " & Costanti.SqlTokens_WHERE

		If Tokens.Common.OrderBy <> "" Then
			strReturn += " " & Costanti.SqlTokens_ORDERBY
		Else
			strReturn += " ORDER BY Codice"
		End If

		Return ReplaceTokens(strReturn, Tokens)
	End Function
	''' <summary>
	''' Restituisce la variabile a livello di database del prezzo pubblico IVA compresa
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function Magazzino_PubblicoIVA() As String
		Magazzino_PubblicoIVA = "PubblicosenzaIVA+(PubblicosenzaIVA*IVA/100)"
	End Function

	''' <summary>
	''' Prepara una stringa di istruzioni SQL in formato standard Jet Server per effettuare una Select o un Update
	''' Sulla tabella Prenotazioni. Al Select viene aggiunta la lista dei campi se questa non è specificata
	''' </summary>
	''' <param name="Tokens">[in] elenco dei token da sostituire nella select</param>
	''' <returns>la stringa da utilizzare nella select</returns>
	''' <remarks></remarks>
	Public Function Prenotazioni(ByVal Tokens As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Database.SqlTokens) As String
		Dim strReturn As String

		Dim Costanti As New DALVOTEC.DORSAZA.SDK.Net.Objects.Costanti.Database

		strReturn = "SELECT " & Costanti.SqlTokens_TOP

		'Fields
		If Tokens.Common.Fields <> "" And Tokens.Common.Fields <> "*" Then
			strReturn += " " & Tokens.Common.Fields
		Else
			strReturn += " *"
		End If

		strReturn += " FROM Prenotazioni"

		strReturn += " " & Costanti.SqlTokens_WHERE

		If Tokens.Common.OrderBy <> "" Then
			strReturn += " " & Costanti.SqlTokens_ORDERBY
		Else
			strReturn += " ORDER BY IDPrenotazione DESC"
		End If

		Return ReplaceTokens(strReturn, Tokens)
	End Function

End Class
