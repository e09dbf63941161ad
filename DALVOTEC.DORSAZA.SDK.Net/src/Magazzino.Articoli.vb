Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports DALVOTEC.DORSAZA.SDK.Net.Objects


Partial Public Class Magazzino
    Inherits Base
#Region "Articoli"

    ''' <summary>
    ''' Delegates to the three-argument overload with top set to -1, so no row limit applies. Only
    ''' the article list reaches the caller here, because the Collection result is not returned.
    ''' </summary>
    Function Get_Articoli(ByVal wildCards As String) As List(Of Articolo)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)

        Dim lst_art As New List(Of Articolo)

        Try
            Return Get_Articoli(wildCards, -1, Nothing)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        End Try

    End Function
    ''' <summary>
    ''' Same search as the overload above, also unlimited. The caller's COM_Results is replaced, not
    ''' appended to, so any items it held before are no longer referenced by the caller.
    ''' </summary>
    Function Get_Articoli(ByVal wildCards As String, ByRef COM_Results As Collection) As List(Of Articolo)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)

        Dim lst_art As New List(Of Articolo)

        Try
            Return Get_Articoli(wildCards, -1, COM_Results)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        End Try

    End Function
    Function Get_Articoli(ByVal wildCards As String, ByVal top As Integer, ByRef COM_Results As Collection) As List(Of Articolo)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)

        Dim lst_art As New List(Of Articolo)
        ' COM_Results is assigned before the try, so the caller holds a new Collection even if
        ' building the query fails. Get_Articoli_sql assigns another new one on success.
        COM_Results = New Collection

        Try

            ' With no usable filter, every article is read, sorted by code.
            Dim sqlString As String = "SELECT * FROM [magazzino] order by codice"

            ' The filter is applied only when Formatter.Contains.Text accepts wildCards. Otherwise
            ' the unfiltered query above stays.
            If Formatter.Contains.Text(wildCards) Then
                ' All percent signs the caller typed are removed and one is appended, so the
                ' search is always a prefix match. For example "AB%C" becomes "ABC%", which
                ' matches codes, EAN13 values or original codes that start with ABC.
                Dim strfilter As String = Formatter.Convert.String(wildCards.Replace("%", String.Empty) + "%")
                sqlString = "SELECT * FROM [magazzino] WHERE Codice LIKE " + strfilter + " or ean13 LIKE " + strfilter + " or codiceoriginale LIKE " + strfilter + " order by codice"
            End If

            ' Zero or a negative top means no limit. With top 10, "SELECT *" at the start is
            ' swapped for "SELECT TOP 10 *", giving "SELECT TOP 10 * FROM [magazzino] order by
            ' codice". This works only because both query forms above begin with exactly "SELECT
            ' *".
            If top > 0 Then
                sqlString = "SELECT TOP " + top.ToString + " *" + sqlString.Substring("SELECT *".Length)
            End If

            ' The finished query still goes through Sql.PerDialetto inside Get_Articoli_sql before
            ' it runs.
            Return Get_Articoli_sql(sqlString, COM_Results)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        End Try
    End Function
    Function Get_Articoli_Bloccati() As List(Of Articolo)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)

        Dim lst_art As New List(Of Articolo)

        Try

            ' Selects the IDs of articles whose QuantitaFissa is true, sorted by code. The boolean
            ' literal comes from Formatter.Convert.Boolean.
            Dim lst_IDs As List(Of Integer) = Me.Database.Wrapper.Get_RowsID("select IDCodice from magazzino where QuantitaFissa = " + Formatter.Convert.Boolean(True) + " order by codice")
            ' Nothing is passed for the Collection, so only the returned list carries the
            ' articles.
            Return Get_Articoli(lst_IDs, Nothing)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        End Try

    End Function
    Function Get_Articoli(ByVal IDs As List(Of Integer), ByRef COM_Results As Collection) As List(Of Articolo)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)

        Dim lst_art As New List(Of Articolo)
        COM_Results = New Collection

        Try

            ' With an empty ID list no query runs, and the result is an empty list plus the empty
            ' Collection set above. A list that is Nothing fails on Count, and surroundEX wraps
            ' that failure.
            If IDs.Count > 0 Then

                ' The IDs become a comma-separated IN list. The output follows the query's order
                ' by code, not the order of IDs. A duplicated ID still matches its row only once.
                Dim prodotti_IDs As String = Formatter.Converter.JoinNumbers(IDs, ",")

                Dim sqlstring As String = " SELECT * FROM MAGAZZINO WHERE IDCodice IN (" + prodotti_IDs + ") order by codice"
                lst_art = Get_Articoli_sql(sqlstring, COM_Results)

            End If

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        End Try

        Return lst_art
    End Function
    Private Function Get_Articoli_sql(ByVal sqlString As String, ByRef COM_Results As Collection) As List(Of Articolo)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)

        Dim lst_art As New List(Of Articolo)
        COM_Results = New Collection

        Try

            ' The query is adapted to the database's SQL syntax before execution. Rows are
            ' processed in the order the query returns them.
            For Each dr As System.Data.DataRow In Me.Database.Wrapper.Get_DataRows(Sql.PerDialetto(sqlString, Database.SqlSyntax))

                Dim article As Articolo = [Get](dr)

                ' Articles with no code text, or whose code is a tab or "*", are dropped from both
                ' results. Every other article is added to both the list and COM_Results, so the
                ' two stay in step.
                If Not Formatter.Contains.Text(article.Codice) OrElse article.Codice = vbTab OrElse article.Codice = "*" Then
                Else

                    lst_art.Add(article)
                    COM_Results.Add(article)

                End If
            Next

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        End Try

        Return lst_art
    End Function

    ''' <summary>
    ''' Loads the article together with its variants.
    ''' </summary>
    Function [Get](ByVal id As Integer) As Articolo
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)

        Dim article As New Articolo

        Try
            Return [Get](id, True)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        End Try

    End Function
    Public Function [Get](ByVal id As Integer, ByVal CaricaVarianti As Boolean) As Articolo
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)

        Dim article As New Articolo

        Try

            ' An id of 0 skips all lookups and returns a new, empty Articolo.
            If id <> 0 Then

                Dim lIgnoreArticoloVuoto As Boolean = True
                ' Get_ArticoloVuoto is called on every nonzero lookup, before the cache check.
                ' Only when id is the empty article's ID is the ignore flag false, so that record
                ' is still mapped. Every other id is read with the flag true.
                If id = Me.Get_ArticoloVuoto.ID Then lIgnoreArticoloVuoto = False

                ' When caching is on and the id is cached, the cached article is returned without
                ' reading the database. CaricaVarianti has no effect on this path.
                If Me.Cache AndAlso DF_Caching.DF_cache.exists(cacheIDs.articoli.ToString, id) Then

                    article = DF_Caching.DF_cache.get(cacheIDs.articoli.ToString, id)

                Else

                    ' Reads the single Magazzino row with this IDCodice and maps it, using the
                    ' ignore flag and the variants choice.
                    article = [Get](Me.Database.Wrapper.Get_DataRow("SELECT * FROM Magazzino WHERE IDCodice = " + id.ToString), lIgnoreArticoloVuoto, CaricaVarianti)

                End If

            End If

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        Finally
            ' This sits in the finally block, so the article is logged even when an exception is
            ' on its way out. In that case the logged value is whatever article held at that
            ' point.
            If SmartInspect.LogEnabled Then SmartInspect.LogObjects.Articolo(article, "")
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        End Try

        Return article
    End Function
    ''' <summary>
    ''' Maps a row with variants always loaded, by passing True to the three-argument overload.
    ''' </summary>
    Private Function [Get](ByVal dr As System.Data.DataRow, ByVal ignoreArticoloVuoto As Boolean) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Articolo
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)

        Dim article As New Articolo

        Try

            article = [Get](dr, ignoreArticoloVuoto, True)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC.ToString + "." + Me.GetType.Name + "." + (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod.Name)
        End Try

        ' Runs after the finally block, so it runs only when no exception was thrown.
        SmartInspect.LogObjects.Articolo(article, "")

        Return article
    End Function

#End Region

End Class
