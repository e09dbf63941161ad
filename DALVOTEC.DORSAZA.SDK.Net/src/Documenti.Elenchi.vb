' Reads lists out of the document tables: filtered document lists, the set of document type names,
' outgoing documents that have product rows not yet marked Aggiornato, a due-date schedule, and a
' single outgoing product row. Each list method builds a SQL string and runs it through
' Me.Database.Wrapper. For every ID that comes back it loads the full object with Me.Get (and
' Get_Pagamento for the schedule), so a query returning N rows costs N further loads. Results go
' both into the returned List and into the ByRef Collection, which each list method replaces with
' a new one at the start of the call. Every method logs entry and exit through SmartInspect when
' logging is enabled, and rethrows failures wrapped by surroundEX with the class and method name.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports System.Drawing
Imports System.Drawing.Printing
Imports DALVOTEC.DF_ECR.Net.Objects

Partial Public Class Documenti
    Inherits Base

#Region " Read "

    ''' <summary>
    ''' Returns the documents of one Proprietà, narrowed by the Preventivo and Contratto flags and
    ''' by any optional filters that are set, newest first. Each optional parameter left at its
    ''' default adds no condition to the query.
    ''' </summary>
    Public Function Get_Documenti(ByVal Proprieta As DocumentoFlusso,
                                  ByRef COM_Results As Collection,
                                  Optional ByVal WildCard As String = "",
                                  Optional ByVal Preventivo As Boolean = False,
                                  Optional ByVal Contratto As Boolean = False,
                                  Optional ByVal Posizione As PosizionePagamento = Nothing,
                                  Optional ByVal AnnoDiCompetenza As Integer = -1,
                                  Optional ByVal TopDocumenti As Integer = 0) As List(Of Objects.Strutture.Documento)

        ' Frame 0 of a new StackTrace is this method itself, so the logged name is built at run
        ' time as application class, type name and method name.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.eClaSSe.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

        Dim Lista As New List(Of Documento)
        ' The caller's Collection is replaced before the Try, so a failed call leaves the caller
        ' holding a new, empty Collection rather than its old contents.
        COM_Results = New Collection

        Try

            Dim strSQL As String = "SELECT"
            ' Only a positive count adds TOP. For example, TopDocumenti = 20 gives "SELECT TOP 20
            ' IDFattura ...", while 0 or a negative value returns every match.
            If TopDocumenti > 0 Then strSQL = strSQL & " TOP " & TopDocumenti.ToString
            strSQL = strSQL & " IDFattura FROM [Fatture Dati] WHERE [Proprietà] = " & Formatter.Convert.String(Proprieta.ToString) & " AND Preventivo = " & Formatter.Convert.Boolean(Preventivo) & " AND Contratto = " & Formatter.Convert.Boolean(Contratto)

            ' The default of -1, and also 0, skip the year filter. For example, 2023 keeps only
            ' rows whose data falls in that calendar year.
            If AnnoDiCompetenza > 0 Then strSQL = strSQL & " AND Year(data) = " & AnnoDiCompetenza.ToString

            ' When Posizione equals its default value no position filter is applied. Otherwise the
            ' value is turned into its stored text by lookupPosizione_String before comparison.
            If Posizione <> Nothing Then strSQL = strSQL & " AND Posizione = " & Formatter.Convert.String(lookupPosizione_String(Posizione))

            If Formatter.Contains.Text(WildCard) Then
                ' The wildcard is wrapped in % on both sides and matched against number, company
                ' name and city. For example, "ross" matches any of the three that contains "ross"
                ' anywhere.
                strSQL = strSQL & " AND ( Numero LIKE  " & Formatter.Convert.String("%" & WildCard & "%") & " OR RagioneSociale LIKE " & Formatter.Convert.String("%" & WildCard & "%") & " OR Città LIKE " & Formatter.Convert.String("%" & WildCard & "%") & " )"
            End If
            ' Sorting by date and then time, both descending, puts the newest document first, so
            ' TOP keeps the most recent ones.
            strSQL = strSQL & " ORDER BY data desc , ora desc"

            ' The statement is passed through Sql.PerDialetto with the connection's SqlSyntax
            ' before it is executed.
            Dim dti As DataTable = Me.Database.Wrapper.Get_DataTable(Sql.PerDialetto(strSQL, Database.SqlSyntax))
            Dim dri As DataRow
            Dim doc1 As Documento

            For Each dri In dti.Rows
                ' Each ID is loaded in full through Me.Get, and the same object is added to both
                ' the list and the Collection.
                doc1 = Me.Get(Convert.ToInt32(dri("IDFattura")))
                Lista.Add(doc1)
                COM_Results.Add(doc1)
            Next

        Catch ex As Exception
            ' The original exception is wrapped by surroundEX with the type and method name and
            ' rethrown, so callers never receive a partial list.
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.eClaSSe.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

        Return Lista

    End Function

    Public Function Get_ElencoTipiDocumento(ByRef COM_Results As Collection) As List(Of String)

        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.eClaSSe.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

        Dim Lista As New List(Of String)
        COM_Results = New Collection

        Try
            Dim TipiDocumentoTutti As New List(Of String)
            ' Starts from the distinct TipoDocumento values stored in the table, dropping those
            ' that Formatter.Contains.Text rejects.
            For Each doc1 As String In Me.Database.Wrapper.Get_Rows("SELECT DISTINCT TipoDocumento FROM [Fatture Dati] ORDER BY TipoDocumento")
                If Formatter.Contains.Text(doc1) Then TipiDocumentoTutti.Add(doc1)
            Next
            ' The descriptions of the eight built-in types are appended, so they appear in the
            ' result even when no stored document uses them yet.
            TipiDocumentoTutti.Add(Costanti.Defaults.TipoDocumentoDescrizione(TipiDocumento.eFattura))
            TipiDocumentoTutti.Add(Costanti.Defaults.TipoDocumentoDescrizione(TipiDocumento.eNotaDiCredito))
            TipiDocumentoTutti.Add(Costanti.Defaults.TipoDocumentoDescrizione(TipiDocumento.eOrdine))
            TipiDocumentoTutti.Add(Costanti.Defaults.TipoDocumentoDescrizione(TipiDocumento.eCorrispettivo))
            TipiDocumentoTutti.Add(Costanti.Defaults.TipoDocumentoDescrizione(TipiDocumento.eDDT))
            TipiDocumentoTutti.Add(Costanti.Defaults.TipoDocumentoDescrizione(TipiDocumento.eQuestionario))
            TipiDocumentoTutti.Add(Costanti.Defaults.TipoDocumentoDescrizione(TipiDocumento.eAllegato))
            TipiDocumentoTutti.Add(Costanti.Defaults.TipoDocumentoDescrizione(TipiDocumento.eAllegato_2))

            ' Distinct uses the default string comparison, which is case-sensitive. A stored value
            ' that equals a built-in description exactly appears once, but one that differs only
            ' in case stays as a separate entry.
            For Each doc1 As String In (From x In TipiDocumentoTutti Distinct)
                Lista.Add(doc1)
                COM_Results.Add(doc1)
            Next

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.eClaSSe.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

        Return Lista

    End Function

    ''' <summary>
    ''' Same filters as Get_Documenti, but Proprietà is fixed to eUscita and only documents with
    ''' outgoing product rows whose Aggiornato is false are returned.
    ''' </summary>
    Public Function Get_DocumentiUscitaNonScaricati(ByRef COM_Results As Collection,
                                                    Optional ByVal WildCard As String = "",
                                                    Optional ByVal Preventivo As Boolean = False,
                                                    Optional ByVal Contratto As Boolean = False,
                                                    Optional ByVal Posizione As PosizionePagamento = Nothing,
                                                    Optional ByVal AnnoDiCompetenza As Integer = -1,
                                                    Optional ByVal TopDocumenti As Integer = 0) As List(Of Objects.Strutture.Documento)

        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.eClaSSe.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

        Dim Lista As New List(Of Documento)
        COM_Results = New Collection

        Try
            Dim strSQL As String = "SELECT"
            If TopDocumenti > 0 Then strSQL = strSQL & " TOP " & TopDocumenti.ToString

            ' The two tables are joined in the WHERE clause on IDFattura. The ID is aliased as
            ' IDDocumento, and that alias is the column read back below.
            strSQL = strSQL & " [Fatture Dati].IDFattura as IDDocumento FROM [Fatture Dati] , [Fatture Prodotti uscita] WHERE [Proprietà] = " & Formatter.Convert.String(DocumentoFlusso.eUscita.ToString)
            strSQL = strSQL & " AND Preventivo = " & Formatter.Convert.Boolean(Preventivo) & " AND Contratto = " & Formatter.Convert.Boolean(Contratto)

            ' Aggiornato is compared with the formatted False value, so only product rows not yet
            ' flagged as updated qualify.
            strSQL = strSQL & " AND [Fatture Prodotti uscita].Aggiornato = " & Formatter.Convert.Boolean(False) & " AND [Fatture Dati].IDFattura = [Fatture Prodotti uscita].IDFattura"
            If AnnoDiCompetenza > 0 Then strSQL = strSQL & " AND Year(data) = " & AnnoDiCompetenza.ToString

            If Posizione <> Nothing Then strSQL = strSQL & " AND Posizione = " & Formatter.Convert.String(lookupPosizione_String(Posizione))

            ' Any non-empty WildCard adds the three-column LIKE filter.
            If WildCard <> "" Then strSQL = strSQL & " AND ( Numero LIKE  " & Formatter.Convert.String("%" & WildCard & "%") & " OR RagioneSociale LIKE " & Formatter.Convert.String("%" & WildCard & "%") & " OR Città LIKE " & Formatter.Convert.String("%" & WildCard & "%") & " )"
            strSQL = strSQL & " ORDER BY data desc , ora desc"

            Dim dti As DataTable = Me.Database.Wrapper.Get_DataTable(Sql.PerDialetto(strSQL, Database.SqlSyntax))
            Dim dri As DataRow
            Dim doc1 As Documento

            For Each dri In dti.Rows
                doc1 = Me.Get(Convert.ToInt32(dri("IDDocumento")))
                Lista.Add(doc1)
                COM_Results.Add(doc1)
            Next

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.eClaSSe.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

        Return Lista

    End Function

    ''' <summary>
    ''' Builds a due-date schedule from installment due dates and document due dates. Each entry
    ''' carries the number of days left, its amount and the loaded document and payment.
    ''' </summary>
    Public Function Get_Scadenzario(ByRef COM_Results As Collection, ByVal Proprieta As DocumentoFlusso, Optional ByVal Tutti As Boolean = True, Optional ByVal GiorniPreavviso As Integer = 0, Optional ByVal Scaduti As Boolean = False) As List(Of Scadenza)

        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.eClaSSe.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim Lista As New List(Of Scadenza)
        COM_Results = New Collection

        Try
            Dim TypeDB As String = String.Empty
            Select Case Me.Database.SqlSyntax
                Case Business.DataBase.Objects.Enums.SqlSyntax.Access
                    ' The derived table unions two sources: one row per installment in [Fatture
                    ' Pagamenti], and one row per document using its own Scadenza, with -1 in
                    ' place of a payment ID. [GG mancanti] is the number of days from now to the
                    ' due date, positive when the date lies in the future.
                    TypeDB = "select * from (SELECT [Fatture Pagamenti].Posizione , [Fatture Dati].Proprietà,[Fatture Dati].IDFattura,[Fatture Pagamenti].IDFatturaPagamento, DATEDIFF('d',Now(),[Fatture Pagamenti].ScadenzaPagamentoFrazionato)       AS [GG mancanti] , [Fatture Pagamenti].ScadenzaPagamentoFrazionato as DataScadenza  FROM [Fatture Dati] , [Fatture Pagamenti] WHERE [Fatture Dati].IDFattura = [Fatture Pagamenti].IDFattura union SELECT [Fatture Dati].Posizione , [Fatture Dati].Proprietà, [Fatture Dati].IDFattura, -1 ,CInt(DateDiff('d',Now(),[Fatture Dati].Scadenza)) AS [GG mancanti], [Fatture Dati].Scadenza as DataScadenza FROM [Fatture Dati]) AS Scadenzario "
                Case Business.DataBase.Objects.Enums.SqlSyntax.Sql
                    TypeDB = "select * from (SELECT [Fatture Pagamenti].Posizione , [Fatture Dati].Proprietà,[Fatture Dati].IDFattura,[Fatture Pagamenti].IDFatturaPagamento, DATEDIFF(day, GETDATE(), [Fatture Pagamenti].ScadenzaPagamentoFrazionato) AS [GG mancanti] , [Fatture Pagamenti].ScadenzaPagamentoFrazionato as DataScadenza  FROM [Fatture Dati] , [Fatture Pagamenti] WHERE [Fatture Dati].IDFattura = [Fatture Pagamenti].IDFattura union SELECT [Fatture Dati].Posizione , [Fatture Dati].Proprietà, [Fatture Dati].IDFattura , -1 , DATEDIFF(day, GETDATE(), [Fatture Dati].Scadenza) AS [GG mancanti] , [Fatture Dati].Scadenza as DataScadenza FROM [Fatture Dati]) AS Scadenzario "
                Case Business.DataBase.Objects.Enums.SqlSyntax.MySql
                    ' MySQL DATEDIFF returns the first date minus the second, so the due date
                    ' comes first. This keeps the same sign as the Access and SQL Server branches,
                    ' for example +10 for a date ten days ahead.
                    TypeDB = "select * from (SELECT [Fatture Pagamenti].Posizione , [Fatture Dati].Proprietà,[Fatture Dati].IDFattura,[Fatture Pagamenti].IDFatturaPagamento, DATEDIFF([Fatture Pagamenti].ScadenzaPagamentoFrazionato, NOW()) AS [GG mancanti] , [Fatture Pagamenti].ScadenzaPagamentoFrazionato as DataScadenza  FROM [Fatture Dati] , [Fatture Pagamenti] WHERE [Fatture Dati].IDFattura = [Fatture Pagamenti].IDFattura union SELECT [Fatture Dati].Posizione , [Fatture Dati].Proprietà, [Fatture Dati].IDFattura , -1 , DATEDIFF([Fatture Dati].Scadenza, NOW()) AS [GG mancanti] , [Fatture Dati].Scadenza as DataScadenza FROM [Fatture Dati]) AS Scadenzario "
                ' Only Access, SQL Server and MySql syntax are handled; any other database fails here
                ' before a query is run.
                Case Else
                    Throw New Exception("Tipo dato non definito")
            End Select

            Dim strSQL As String = String.Empty
            ' With Tutti set, every unpaid entry of this Proprietà is kept, whatever its due date.
            ' Otherwise only entries due within GiorniPreavviso days are kept: with 7, an entry 5
            ' days away stays and one 10 days away is dropped.
            If Tutti Then
                strSQL = TypeDB & " WHERE [Proprietà] = " & Formatter.Convert.String(Proprieta.ToString) & " AND Posizione <> " & Formatter.Convert.String(lookupPosizione_String(PosizionePagamento.ePagato)) & ""
            Else
                strSQL = TypeDB & " WHERE [GG mancanti] <= " & (GiorniPreavviso) & " AND [Proprietà] = " & Formatter.Convert.String(Proprieta.ToString) & " AND Posizione <> " & Formatter.Convert.String(lookupPosizione_String(PosizionePagamento.ePagato))
            End If

            ' Unless Scaduti is set, entries due today (0) or already overdue (negative) are
            ' removed. With Tutti False and GiorniPreavviso 7, that leaves 1 to 7 days.
            If Not Scaduti Then strSQL &= " AND [GG mancanti] > 0"
            ' Sorting by Proprietà and then [GG mancanti] descending lists the furthest due date
            ' first within each flow.
            strSQL &= " order by Proprietà , [GG mancanti] DESC"

            ' This statement does not go through Sql.PerDialetto; each Select Case branch above
            ' already supplies its own dialect.
            Dim dti As DataTable = Me.Database.Wrapper.Get_DataTable(strSQL)
            For Each dri As DataRow In dti.Rows
                Dim scad1 As New Scadenza
                scad1.Documento = Me.Get(Convert.ToInt32(dri("IDFattura")))

                ' The stored Proprietà text is parsed back by enum name, the same form the filter
                ' built with Proprieta.ToString. A value that is not a DocumentoFlusso name makes
                ' Enum.Parse throw, and the whole call fails.
                If Formatter.Contains.Text(dri("Proprietà")) Then scad1.Proprieta = DirectCast([Enum].Parse(GetType(DocumentoFlusso), Convert.ToString(dri("Proprietà"))), DocumentoFlusso)

                If Formatter.Contains.Text(dri("GG mancanti")) Then scad1.gg_Mancanti = CInt(dri("GG mancanti"))

                ' Document-level rows carry -1 here, so Get_Pagamento is also called with -1 for
                ' them.
                If Formatter.Contains.Text(dri("IDFatturaPagamento")) Then scad1.PagamentoFrazionato = Me.Get_Pagamento(Convert.ToInt32(dri("IDFatturaPagamento")))

                If Formatter.Contains.Text(dri("DataScadenza")) Then scad1.DataScadenza = Convert.ToDateTime(dri("DataScadenza"))

                ' An installment amount is used when the loaded payment has a positive ID;
                ' otherwise the document's TotaleDocumentoManuale is used. If neither ID is
                ' positive, Importo keeps its default.
                If scad1.PagamentoFrazionato.ID > 0 Then
                    scad1.Importo = scad1.PagamentoFrazionato.Importo
                ElseIf scad1.Documento.ID > 0 Then
                    scad1.Importo = scad1.Documento.TotaleDocumentoManuale
                End If

                Lista.Add(scad1)
                COM_Results.Add(scad1)
            Next

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.eClaSSe.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

        Return Lista
    End Function

    ''' <summary>
    ''' Loads a single outgoing product row by its IDProdottuUscita key.
    ''' </summary>
    Public Function Get_ArticoloInUscita(ByVal IDArticolo As Integer) As Objects.Strutture.Documento.ArticoloInDocumentoUscita

        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.eClaSSe.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

        Dim art As New Documento.ArticoloInDocumentoUscita

        Try
            Dim strSQL As String = "SELECT * FROM [Fatture Prodotti uscita] WHERE IDProdottuUscita = " & IDArticolo

            ' Fetching the row and mapping it are separate steps. The mapping into the structure
            ' is left to the overload of Get_ArticoloInUscita that takes a DataRow.
            art = Me.Get_ArticoloInUscita(Me.Database.Wrapper.Get_DataRow(strSQL))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.eClaSSe.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

        Return art
    End Function


#End Region

End Class
