' Warehouse article queries and deletion for the Magazzino class. Lookup lists (genres, brands,
' units of measure) are built as SQL strings and read through Database. Every Delete overload ends
' in the ID overload, which deletes the article's history and warehouse rows in one transaction
' held on the shared Database object, then invalidates the cache. Articles nearing expiry are
' found with a cheap first query, then loaded in full by ID. A placeholder article whose Codice is
' a tab character is created on demand and kept under key -10 in the shared cache and under
' "-10_local" in the local cache.
Imports DALVOTEC.DF_Caching
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Exceptions
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Logic
Imports System.Linq

Partial Public Class Magazzino
    Inherits Base

    Public Function Get_Generi(ByRef COM_Results As Collection) As List(Of String)
        ' The method name is read from the current stack frame, and LeaveMethod in the Finally
        ' block logs every exit, including thrown ones, so each Enter has a matching Leave.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        'SEQUENZE DI CONTROLLO INIZIALE FUNZIONE
        Dim L_Results As New List(Of String)
        ' COM_Results is replaced before the Try, so the caller gets a new collection even if the
        ' query fails.
        COM_Results = New Collection
        Try
            Dim Q_sql As String = "SELECT DISTINCT [Genere] FROM [Magazzino] order by Genere"
            L_Results = Database.Get_Collection_Strings(Q_sql, COM_Results)
        Catch ex As Exception
            ' Any failure is rethrown wrapped by surroundEX with the class and method name as
            ' context, so callers never see a partial list.
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        'SEQUENZE DI CONTROLLO FINALE FUNZIONE
        Return L_Results
    End Function

    ''' <summary>
    ''' Marca is optional. With the default empty string the query has no WHERE clause and returns
    ''' every brand.
    ''' </summary>
    Public Function Get_MarcheProduttrici(ByRef COM_Results As Collection, Optional ByVal Marca As String = "") As List(Of String)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        'SEQUENZE DI CONTROLLO INIZIALE FUNZIONE
        Dim L_Results As New List(Of String)
        COM_Results = New Collection
        Try
            Dim Q_sql As String = "SELECT DISTINCT [MarcaProduttrice] FROM [Magazzino]"
            ' Marca is wrapped in % on both sides, so "abc" matches any brand containing abc. The
            ' pattern goes through Formatter.Convert.String before it is joined into the SQL.
            If Formatter.Contains.Text(Marca) Then Q_sql &= " WHERE [MarcaProduttrice] LIKE " & Formatter.Convert.String("%" & Marca & "%")
            ' ORDER BY is added after the optional WHERE so the clauses stay in valid SQL order.
            Q_sql &= " ORDER BY MarcaProduttrice"
            L_Results = Database.Get_Collection_Strings(Q_sql, COM_Results)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        'SEQUENZE DI CONTROLLO FINALE FUNZIONE
        Return L_Results
    End Function

    Public Function Get_UnitaMisura(ByRef COM_Results As Collection) As List(Of String)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        'SEQUENZE DI CONTROLLO INIZIALE FUNZIONE
        Dim L_Results As New List(Of String)
        COM_Results = New Collection
        Try
            ' UNION merges four columns from two tables into one list without duplicates, so a
            ' unit found in both Magazzino and the invoice lines appears once.
            Dim Q_sql As String = "SELECT DISTINCT Magazzino.UnitaMisura FROM Magazzino"
            Q_sql &= " Union"
            Q_sql &= " SELECT DISTINCT Magazzino.UnitaMisuraConfezione FROM Magazzino"
            Q_sql &= " Union"
            Q_sql &= " SELECT DISTINCT [Fatture Prodotti ingresso].UnitaMisura1 FROM [Fatture Prodotti ingresso]"
            Q_sql &= " Union"
            Q_sql &= " SELECT DISTINCT [Fatture Prodotti ingresso].UnitaMisura2 FROM [Fatture Prodotti ingresso]"
            L_Results = Database.Get_Collection_Strings(Q_sql, COM_Results)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        'SEQUENZE DI CONTROLLO FINALE FUNZIONE
        Return L_Results
    End Function

    ''' <summary>
    ''' Returns True only when a row exists for Codice and both quantities hold data with Quantità
    ''' below Qminima. No row or a null value gives False.
    ''' </summary>
    Public Function Is_SottoScorta(ByVal Codice As String) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        'SEQUENZE DI CONTROLLO INIZIALE FUNZIONE
        Dim L_Results As Boolean = False
        Try
            Dim Q_sql As String = "SELECT Quantità , Qminima FROM Magazzino WHERE Codice = " & Formatter.Convert.String(Codice)
            Dim dr As DataRow = Database.Wrapper.Get_DataRow(Q_sql)
            If Not IsNothing(dr) Then
                If Formatter.Contains.Data(dr.Item("Quantità")) AndAlso Formatter.Contains.Data(dr.Item("Qminima")) Then
                    ' The values are compared as Objects through late binding. With Quantità 3 and
                    ' Qminima 5 the result is True; with 5 and 5 it is False.
                    If dr.Item("Quantità") < dr.Item("Qminima") Then
                        L_Results = True
                    Else
                        L_Results = False
                    End If
                End If
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        'SEQUENZE DI CONTROLLO FINALE FUNZIONE
        Return L_Results
    End Function

    Public Function Delete(ByVal Codice As String) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        'SEQUENZE DI CONTROLLO INIZIALE FUNZIONE
        Dim L_Results As Boolean = False
        Try
            ' Only the first ID returned by lookup is deleted. If lookup returns nothing, the
            ' method returns False without touching the database.
            Dim lArticoli As List(Of Integer) = Me.lookup(Codice, "", "", "", 1)
            If lArticoli.Count > 0 Then
                L_Results = Delete(lArticoli(0))
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        'SEQUENZE DI CONTROLLO FINALE FUNZIONE
        Return L_Results
    End Function

    ''' <summary>
    ''' Returns True only when no exception occurs. Any failure is rethrown rather than turned into
    ''' False.
    ''' </summary>
    Public Function Delete(ByVal ID As Integer) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        'SEQUENZE DI CONTROLLO INIZIALE FUNZIONE
        Dim L_Results As Boolean = False
        ' The article is read by ID before anything is deleted, because the history rows are keyed
        ' by Codice and the Magazzino row is gone after the commit.
        Try
            'OTTENGO CODICE ARTICOLO
            Dim CodiceArticolo As String = [Get](ID).Codice

            'INSTANZIO OGGETTO IDENTITA
            Dim objIdentita As New DALVOTEC.DORSAZA.SDK.Net.Identita(Database.Wrapper.ConnectionString)
            'Invalido la cache
            Classi.Identita.Delete(CodiceArticolo, String.Empty, False)
            'inizializzo transazione
            Database.MegaTransactionHolder = New Business.DataBase.OleDB.Structures.MegaTransactionHolder(Database.Wrapper)
            ' The transaction holder is stored on the shared Database object. The Finally below
            ' disposes its connection and clears it, so later calls never reuse a finished
            ' transaction.
            Database.MegaTransactionHolder.BeginTransaction()

            ' Copies the wrapper's statement-logging setting, so commands run inside the
            ' transaction are logged the same way as normal calls.
            Database.MegaTransactionHolder.MegaTransaction.LogStatements = Database.Wrapper.LogStatements

            Try
                ' Both DELETE statements run in the same transaction, so either the history and
                ' the warehouse row are removed together or neither is.
                Dim cmds As New List(Of String)

                '' eseguo la rimozione dell'articolo dalla tabella storia degli articoli
                cmds.Add("DELETE FROM [Storia degli articoli] WHERE Codice = " & Formatter.Convert.String(CodiceArticolo))
                '' eseguo la rimozione dell'articolo dalla tabella magazzino
                cmds.Add("DELETE FROM [Magazzino] WHERE IDCodice = " & ID)

                'eseguo comandi
                Database.MegaTransactionHolder.MegaTransaction.Execute(Database.MegaTransactionHolder.Transaction, cmds)

                'esguo commit delle operazioni
                Database.MegaTransactionHolder.Transaction.Commit()
            Catch ex As Exception
                'eseguo rollback delle operazioni
                Database.MegaTransactionHolder.Transaction.Rollback()
                Throw ex
            Finally
                'chiudo transazione SQL'
                Database.MegaTransactionHolder.Connection.Dispose()
                'Svuoto l'oggetto
                Database.MegaTransactionHolder = Nothing
            End Try

            'Invalido la cache
            If Me.Cache Then DF_cache.delete(cacheIDs.Magazzino.ToString, ID)

            ' Reached only after a successful commit and cache invalidation. A rolled-back delete
            ' leaves the result unset and propagates the exception.
            L_Results = True

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        'SEQUENZE DI CONTROLLO FINALE FUNZIONE
        Return L_Results
    End Function

    ''' <summary>
    ''' Prefers the numeric ID when it is positive. Otherwise it falls back to Codice, and returns
    ''' False if both are missing.
    ''' </summary>
    Public Function Delete(ByVal Articolo As Objects.Strutture.Articolo) As Boolean

        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        'SEQUENZE DI CONTROLLO INIZIALE FUNZIONE
        Dim L_Results As Boolean = False
        Try
            If Articolo.ID > 0 Then
                L_Results = Delete(Articolo.ID)
            Else
                If Formatter.Contains.Text(Articolo.Codice) Then L_Results = Delete(Articolo.Codice)
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        'SEQUENZE DI CONTROLLO FINALE FUNZIONE
        Return L_Results
    End Function

    ''' <summary>
    ''' Works in two passes. The first query reads only IDs and dates for articles whose notice
    ''' period has started, and the second loads the full articles for those IDs.
    ''' </summary>
    Public Overloads Function Get_ArticoliInScadenza(ByRef COM_Results As Collection) As List(Of Objects.Strutture.Articolo)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        'SEQUENZE DI CONTROLLO INIZIALE FUNZIONE
        Dim L_Results As New List(Of Objects.Strutture.Articolo)
        COM_Results = New Collection
        Try
            ' Keeps rows with a positive GiorniPreavvisoScadenza where the day difference from the
            ' Formatter date to DataScadenza is at most that number. A difference of 7 with a
            ' notice of 10 keeps the row. Sql.PerDialetto then adapts the DateDiff syntax to
            ' Database.SqlSyntax.
            Dim Q_sql As String = "SELECT IDCodice , DataScadenza FROM Magazzino WHERE (((Magazzino.GiorniPreavvisoScadenza)>0) AND ((DateDiff(" & Formatter.Constants.Day & "," & Formatter.Constants.Date & ",Magazzino.DataScadenza))<=[Magazzino].[GiorniPreavvisoScadenza]))"
            Dim ArticoliInScadenza As New List(Of String)
            For Each dr As DataRow In Database.Wrapper.Get_DataRows(Sql.PerDialetto(Q_sql, Database.SqlSyntax))
                If Formatter.Contains.Data(dr.Item("DataScadenza")) AndAlso Formatter.Contains.Date(dr.Item("DataScadenza")) Then
                    ' Dates up to and including today are dropped, so articles that have already
                    ' expired are not returned.
                    If CDate(dr.Item("DataScadenza")) > Date.Today Then
                        ArticoliInScadenza.Add(dr.Item("IDCodice").ToString)
                    End If
                End If
            Next
            ' The empty case is skipped because an IN list with no values is invalid SQL.
            If ArticoliInScadenza.Count > 0 Then
                ' IDs are joined with commas. IDs 4 and 9 give IN (4,9).
                Q_sql = " SELECT * FROM MAGAZZINO WHERE IDCodice IN (" & String.Join(",", ArticoliInScadenza.ToArray) & ")"
                Dim lA As List(Of Objects.Strutture.Articolo) = Get_Articoli_sql(Q_sql, Nothing)
                For Each Articolo As Objects.Strutture.Articolo In lA
                    ' Articles whose DataScadenza is not after Costanti.Defaults.generic_Date are
                    ' excluded even if the first pass matched them.
                    If Articolo.DataScadenza > Costanti.Defaults.generic_Date Then
                        L_Results.Add(Articolo)
                        COM_Results.Add(Articolo)
                    End If
                Next
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        'SEQUENZE DI CONTROLLO FINALE FUNZIONE
        Return L_Results
    End Function

    ''' <summary>
    ''' Looks for the placeholder article in the local cache, then (when Cache is on) in the shared
    ''' cache, then in the database, creating its row if missing. Each level that is read fills the
    ''' levels above it.
    ''' </summary>
    Public Function Get_ArticoloVuoto() As Objects.Strutture.Articolo

        'SEQUENZE DI CONTROLLO INIZIALE FUNZIONE
        Dim l_Results As Objects.Strutture.Articolo = Nothing

        ' -10 & "_local" yields the string key "-10_local", which keeps the local entry separate
        ' from the shared-cache key -10.
        If CacheLocal.DF_cache.exists(cacheIDs.Magazzino.ToString, -10 & "_local") Then
            l_Results = CacheLocal.DF_cache.get(cacheIDs.Magazzino.ToString, -10 & "_local")
        Else

            Try
                If Not Cache Then
                    Dim nuovoArticolo As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Articolo
                    ' With caching off, the row's existence is checked by Codice first, and the
                    ' row is created before it is read.
                    If Not Exists(vbTab) Then Me.set_ArticoloVuoto()
                    l_Results = [Get](Database.Wrapper.Get_DataRow("SELECT * FROM Magazzino WHERE Codice = '" & vbTab & "'"), False)
                Else
                    If DF_cache.exists(cacheIDs.Magazzino.ToString, -10) Then
                        l_Results = DF_cache.get(cacheIDs.Magazzino.ToString, -10)
                        ' A hit in the shared cache is also copied into the local cache, so the
                        ' next call stops at the first check.
                        CacheLocal.DF_cache.set(cacheIDs.Magazzino.ToString, -10 & "_local", l_Results)
                    Else
                        l_Results = [Get](Database.Wrapper.Get_DataRow("SELECT * FROM Magazzino WHERE Codice = '" & vbTab & "'"), False)
                        ' An ID of 0 means no row matched the tab Codice. The placeholder is then
                        ' saved and read again, so the cached copy carries its database ID.
                        If l_Results.ID = 0 Then Me.set_ArticoloVuoto()
                        l_Results = [Get](Database.Wrapper.Get_DataRow("SELECT * FROM Magazzino WHERE Codice = '" & vbTab & "'"), False)
                        ' Both caches are filled with the reread article, so the key -10 and
                        ' "-10_local" always hold the same placeholder.
                        DF_cache.set(cacheIDs.Magazzino.ToString, -10, l_Results)
                        CacheLocal.DF_cache.set(cacheIDs.Magazzino.ToString, -10 & "_local", l_Results)
                    End If
                End If
            Catch ex As Exception
                Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
            Finally
            End Try

            If l_Results.ID = 0 Then
            End If

        End If

        'SEQUENZE DI CONTROLLO FINALE FUNZIONE
        Return l_Results
    End Function

    ''' <summary>
    ''' Saves a new Articolo whose only value set here is the tab Codice. Get_ArticoloVuoto calls it
    ''' only when no such row exists.
    ''' </summary>
    Private Sub set_ArticoloVuoto()
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Try
            Dim nuovoArticolo As New Objects.Strutture.Articolo
            nuovoArticolo.Codice = vbTab
            Me.Set(nuovoArticolo)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
    End Sub

    Public Function [Set](ByVal ArticoloDaSalvare As Objects.Strutture.Articolo) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        'SEQUENZE DI CONTROLLO INIZIALE FUNZIONE
        Dim L_Results As Boolean = False
        Try
            ' Delegates to the five-argument Set overload with fixed values and a new, empty
            ' ArticoloInDocumentoIngresso. The result is whatever that overload returns.
            L_Results = [Set](ArticoloDaSalvare, False, New ArticoloInDocumentoIngresso, True, False)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.DALVOTEC.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        'SEQUENZE DI CONTROLLO FINALE FUNZIONE
        Return L_Results
    End Function

End Class
