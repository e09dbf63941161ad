' Checks, counts, deletes and loads warehouse items and related lists through Database.Wrapper, on
' the Magazzino table and its companion tables. Each method writes SmartInspect enter and leave
' entries only when logging is enabled, and rethrows any failure wrapped by surroundEX with the
' class and method name. The Get_Magazzino overloads all end in the one that takes a query and a
' Collection: it requires the query to contain '*', turns each row into an Articolo through Get,
' and puts the same objects into both a typed list and a COM-style Collection. The overload with
' forcedSqlString either builds a database-specific default query that skips item codes containing
' a carriage return, or runs the forced query as given.
Imports System.Data.OleDb
Imports System.Text
Imports DALVOTEC.DF_Encryption.Net
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports DALVOTEC.Business.DataBase.Objects.Enums
Partial Public Class Magazzino
    Inherits Base

#Region " classe bilancia elettronica "
#End Region

#Region "Metodi Esistenza"
    ''' <summary>
    ''' Tells whether any item has the given original code, optionally leaving out one item code,
    ''' for example the item being edited, so that it does not match itself.
    ''' </summary>
    Public Function Exists_CodiceOriginale(ByVal codiceOriginale As String, _
                                           Optional ByVal EccettoCodiceArticolo As String = "") As Boolean
        If SmartInspect.LogEnabled Then
            ' The logged method name is built from DataFilter, the runtime type name and the
            ' current method taken from frame 0 of a new StackTrace, so every method in this class
            ' logs the same way.
            SmartInspect.Logger.EnterMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End If
        Dim Sql_string As String
        ' Starts as False so that the Finally block logs a defined value even when building or
        ' running the query throws.
        Exists_CodiceOriginale = False
        Try
            Sql_string = "SELECT IDCodice FROM [Magazzino] WHERE [CodiceOriginale] = " & Formatter.Convert.String(codiceOriginale)
            ' The exclusion is appended only when EccettoCodiceArticolo has text, so the default
            ' empty string checks every item.
            If Formatter.Contains.Text(EccettoCodiceArticolo) Then
                Sql_string &= " AND Codice <> " & Formatter.Convert.String(EccettoCodiceArticolo)
            End If
            ' The result is whatever Database.Wrapper.Exists reports for the finished query; both
            ' values go through Formatter.Convert.String before being concatenated.
            Exists_CodiceOriginale = Database.Wrapper.Exists(Sql_string)
        Catch ex As Exception
            ' The exception is rethrown wrapped and not swallowed, and the Finally block still
            ' logs the result before the caller sees the error.
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogBool("exists_CodiceOriginale", Exists_CodiceOriginale)
                SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Substring search over two description columns, with no exclusion parameter, unlike the code
    ''' and barcode checks.
    ''' </summary>
    Public Function Exists_Descrizione(ByVal descrizione As String) As Boolean
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End If
        Exists_Descrizione = False
        Try
            ' The text is wrapped in % on both sides, so "vite" also matches "viteria"; with an
            ' empty descrizione the pattern becomes "%%".
            Exists_Descrizione = Database.Wrapper.Exists("SELECT IDCodice FROM [Magazzino] WHERE [DescrizionesuEtichetta] LIKE " & Formatter.Convert.String("%" & descrizione & "%"))
            ' The secondary description is queried only when the label description found nothing,
            ' so at most two queries run and a match on the first skips the second.
            If Not Exists_Descrizione Then
                Exists_Descrizione = Database.Wrapper.Exists("SELECT IDCodice FROM [Magazzino] WHERE [DescrizioneSecondaria] LIKE " & Formatter.Convert.String("%" & descrizione & "%"))
            End If

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogBool("exists_Descrizione", Exists_Descrizione)
                SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Public entry point that always includes the automatic barcode check by passing True to the
    ''' private overload below.
    ''' </summary>
    Public Function Exists_EAN13(ByVal EAN13 As String, Optional ByVal EccettoCodiceArticolo As String = "") As Boolean
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End If
        Exists_EAN13 = False
        Try
            ' Assigning to the function name with arguments calls the private overload rather than
            ' recursing, because the argument list matches that signature.
            Exists_EAN13 = Exists_EAN13(EAN13, True, EccettoCodiceArticolo)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then

                SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
    End Function
    ''' <summary>
    ''' cxontrolla esistenza barcode
    ''' </summary>
    ''' <param name="EAN13">barcode</param>
    ''' <param name="includeArticoloTecnico">Compreso il barcode automatico</param>
    Private Function Exists_EAN13(ByVal EAN13 As String, ByVal includeArticoloTecnico As Boolean, _
                                  Optional ByVal EccettoCodiceArticolo As String = "") As Boolean
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End If
        Dim Sql_string As String
        Exists_EAN13 = False
        Try
            ' An empty or missing barcode leaves the result False and runs no query.
            If Formatter.Contains.Text(EAN13) Then
                ' Passing "*" as the exclusion turns off the bl.is_EAN13 shortcut, so only real
                ' table rows are checked.
                If includeArticoloTecnico AndAlso EccettoCodiceArticolo <> "*" Then
                    ' When bl.is_EAN13 accepts the code, the method returns True at once without
                    ' querying; Exit Function inside Try still runs Finally, which logs True.
                    If bl.is_EAN13(EAN13) Then Exists_EAN13 = True : Exit Function
                End If

                ' Matches the barcode exactly, unlike the LIKE search used for descriptions.
                Sql_string = "SELECT IDCodice FROM [Magazzino] WHERE [EAN13] = " & Formatter.Convert.String(EAN13)
                If Formatter.Contains.Text(EccettoCodiceArticolo) Then
                    Sql_string &= " AND Codice <> " & Formatter.Convert.String(EccettoCodiceArticolo)
                End If
                Exists_EAN13 = Database.Wrapper.Exists(Sql_string)
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogBool("exists_EAN13", Exists_EAN13)
                SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Checks for a quantity discount row by its numeric ID.
    ''' </summary>
    Public Function Exists_ScontiQuantita(ByVal IDScontoQuantita As Integer) As Boolean
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End If
        Dim Sql_string As String
        Exists_ScontiQuantita = False
        Try
            ' The integer is appended with ToString and needs no string conversion; an ID of 12
            ' gives "... WHERE [IDScontiQuantita] = 12".
            Sql_string = "SELECT IDScontiQuantita FROM [ScontiQuantita] WHERE [IDScontiQuantita] = " & IDScontoQuantita.ToString
            Exists_ScontiQuantita = Database.Wrapper.Exists(Sql_string)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogBool("exists_ScontiQuantita", Exists_ScontiQuantita)
                SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
    End Function
#End Region

#Region "Metodi Di get"
    Public Function Count() As Integer
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End If
        ' Preset to 0 so the logged count is defined if the query fails.
        Count = 0
        Try
            ' COUNT returns 0 on an empty table, and CType turns the single value into an Integer;
            ' every row is counted, including rows that Get_Magazzino would skip.
            Count = CType(Database.Wrapper.Get_SingleData("SELECT Count (IDCodice) AS Tot FROM [magazzino]"), Integer)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogInt("Count", Count)
                SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
    End Function
#End Region

#Region "Metodi Di Delete"
    Public Sub Delete_CategorieMerceologiche()
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End If
        Try
            ' Empties the whole category list table with no filter; the categories that
            ' Get_CategorieMerceologiche returns come from Magazzino and are not touched by this
            ' delete.
            Database.Wrapper.Execute("DELETE FROM [Elenco Categorie Merceologiche]", False)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
    End Sub
    Public Sub Delete_ScontiQuantita(ByVal IDScontiQuantita As Integer)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End If
        Try
            ' An ID that matches no row deletes nothing and raises no error from the SQL itself.
            Database.Wrapper.Execute("DELETE FROM [ScontiQuantita] where IDScontiQuantita = " & IDScontiQuantita, False)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
    End Sub
    Public Sub Delete_ALL()
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End If
        Try
            ' The statements run in list order: discounts and item history first, then the items
            ' themselves, then suppliers.
            Dim sqlstring As New List(Of String)
            sqlstring.Add("DELETE FROM [ScontiQuantita]")
            sqlstring.Add("DELETE FROM [Storia degli articoli]")
            sqlstring.Add("DELETE FROM [Magazzino]")
            sqlstring.Add("DELETE FROM [Fornitori]")
            ' All four deletes go to Wrapper.Execute as one list with True passed as the second
            ' argument.
            Database.Wrapper.Execute(sqlstring, True)  'eliminata roba
            ' The cache is cleared only after the deletes succeed, so cached items cannot outlive
            ' the emptied tables; if Execute throws, the cache is left as it was.
            DF_cache.deleteALL()
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
    End Sub
    
#End Region

#Region "Metodi di Get"

    Public Function Get_Magazzino() As List(Of Articolo)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End If
        ' Preset to an empty list so that Get_Magazzino.Count in the Finally block never reads
        ' Nothing, even when the inner call throws.
        Get_Magazzino = New List(Of Articolo)
        Try
            ' Nothing and String.Empty resolve to the overload with the ByRef Collection first, so
            ' the default filtered query is built and run; the Collection it fills is thrown away.
            Get_Magazzino = Me.Get_Magazzino(Nothing, String.Empty)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogInt("Get_Magazzino.Count", Get_Magazzino.Count)
                SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
    End Function

    Public Function Get_Magazzino(ByVal SqlString As String) As List(Of Articolo)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End If
        Get_Magazzino = New List(Of Articolo)
        Try
            ' A String followed by Nothing resolves to the (SqlString, COM_Results) overload, so
            ' the caller's query runs unchanged and must contain '*'.
            Get_Magazzino = Me.Get_Magazzino(SqlString, Nothing)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogInt("Get_Magazzino.Count", Get_Magazzino.Count)
                SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Carico magazzino
    ''' </summary>
    ''' <param name="COM_Results">ref vuoto</param>
    ''' <param name="SqlString">puoi metterci tutto quello che vuoi entra lo asssegna e ritorn al chiamante
    ''' quindi il chiamante puo vedere che query è stata assegnata </param>
    Public Function Get_Magazzino(ByRef COM_Results As Microsoft.VisualBasic.Collection, _
                                   ByRef SqlString As String, _
                                        Optional ByVal forcedSqlString As String = "") As List(Of Articolo)

        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End If
        Get_Magazzino = New List(Of Articolo)
        ' Gives the caller a fresh Collection even if building the query throws; on success the
        ' inner call replaces it again.
        COM_Results = New Microsoft.VisualBasic.Collection
        Try
            Dim _mainQuery As String = String.Empty
            Dim _conditionQuery As String = String.Empty
            ' With no forced query, a default is built for the current database type; otherwise
            ' the forced text is used as is.
            If Not Formatter.Contains.Text(forcedSqlString) Then
                'Elimianto i nascosti nella query da chiamare
                _mainQuery = "select * FROM [Magazzino]"
                ' sqlMaker only produces the text handed back through SqlString; the query
                ' actually run is _mainQuery.
                Dim sqlMaker As New Sql(Database.Wrapper.ConnectionString)
                ' Only Access, SQL Server and MySQL are handled; any other database type throws.
                Select Case Database.mDBType
                    Case SqlSyntax.Access
                        ' Access uses InStr and Chr to leave out item codes that contain a
                        ' carriage return, sorted by code ascending.
                        _mainQuery &= " where inStr(codice,chr(13)) = 0 order by codice asc"
                        _conditionQuery = sqlMaker.Magazzino( _
                                                              sqlMaker.makeToken(String.Empty, _
                                                                    "where inStr(codice,chr(13)) = 0", _
                                                                    "codice asc", 0))
                    Case SqlSyntax.SqlServer
                        ' Same filter and order written with the SQL Server functions CHARINDEX
                        ' and CHAR.
                        _mainQuery &= " where CHARINDEX(CHAR(13),codice) = 0 order by codice asc"
                        _conditionQuery = sqlMaker.Magazzino( _
                                                              sqlMaker.makeToken(String.Empty, _
                                                                    "where CHARINDEX(CHAR(13),codice) = 0", _
                                                                    "codice asc", 0))
                    Case SqlSyntax.MySql
                        ' Same filter and order written with the MySQL functions LOCATE and CHAR.
                        _mainQuery &= " where LOCATE(CHAR(13),codice) = 0 order by codice asc"
                        _conditionQuery = sqlMaker.Magazzino( _
                                                              sqlMaker.makeToken(String.Empty, _
                                                                    "where LOCATE(CHAR(13),codice) = 0", _
                                                                    "codice asc", 0))
                    Case Else
                        Throw New Exception("Database non consentito")
                End Select
                ' The caller receives the sqlMaker version of the query through the ByRef
                ' SqlString, not the _mainQuery that gets executed.
                SqlString = _conditionQuery
            Else
                ' A forced query is both returned to the caller and executed, unchanged, with no
                ' carriage-return filter added.
                SqlString = forcedSqlString
                _mainQuery = forcedSqlString
            End If
            ' Hands the query to the row-loading overload, which throws if the text has no '*', so
            ' a forced query without '*' fails there.
            Get_Magazzino = Me.Get_Magazzino(_mainQuery, COM_Results)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogInt("Get_Magazzino.Count", Get_Magazzino.Count)
                SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Runs the given query and builds items row by row; every other Get_Magazzino overload ends up
    ''' here.
    ''' </summary>
    Public Function Get_Magazzino(ByVal SqlString As String, ByRef COM_Results As Microsoft.VisualBasic.Collection) As List(Of Articolo)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End If
        Dim myRow As DataRow
        Dim myArticolo As Articolo
        Get_Magazzino = New List(Of Articolo)
        ' The ByRef Collection is always replaced, so whatever the caller passed in is discarded.
        COM_Results = New Microsoft.VisualBasic.Collection
        Try
            ' Only the presence of '*' anywhere in the text is checked, so "SELECT * FROM
            ' [Magazzino]" passes and "SELECT Codice FROM [Magazzino]" throws before any query
            ' runs.
            If Not SqlString.Contains("*") Then
                Throw New Exception("La chiamata deve contenere '*'")
            End If
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogString("SqlString", SqlString)
            End If
            ' Each returned DataRow is turned into an Articolo by Get, one row at a time.
            For Each myRow In Database.Wrapper.Get_DataRows(SqlString)
                myArticolo = Me.[Get](myRow)
                ' The blank placeholder row (code TAB) is no item: Get gives it empty, or cached.
                If myArticolo.ID = 0 OrElse myArticolo.Codice = vbTab Then Continue For
                ' Kept items go into both the list and the Collection as the same objects; rows
                ' with IDs 5, 0 and 7 give two entries in each.
                Get_Magazzino.Add(myArticolo)
                COM_Results.Add(myArticolo)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogInt("Get_Magazzino.Count", Get_Magazzino.Count)
                SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
    End Function
    
    Public Function Get_Depositi(ByRef COM_Results As Microsoft.VisualBasic.Collection) As List(Of String)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End If
        Dim Sql_string As String
        Get_Depositi = New List(Of String)
        COM_Results = New Microsoft.VisualBasic.Collection
        Try
            ' DISTINCT gives each deposit name once, sorted by name.
            Sql_string = "SELECT DISTINCT [Deposito] FROM [Magazzino] order by Deposito"
            ' Database.Get_Collection_Strings fills the returned list and also the Collection
            ' passed to it.
            Get_Depositi = Database.Get_Collection_Strings(Sql_string, COM_Results)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
    End Function

    Public Function Get_CategorieMerceologiche(ByRef COM_Results As Microsoft.VisualBasic.Collection) As List(Of String)
        If SmartInspect.LogEnabled Then
            SmartInspect.Logger.EnterMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End If
        Dim Sql_string As String
        Get_CategorieMerceologiche = New List(Of String)
        COM_Results = New Microsoft.VisualBasic.Collection
        Try
            ' Categories are read from the values stored on items, one per distinct value, sorted
            ' by name, and not from the category list table.
            Sql_string = "SELECT DISTINCT [CategoriaMerceologica] FROM [Magazzino] order by CategoriaMerceologica"
            ' Fills both the returned list and COM_Results in one call, as Get_Depositi does.
            Get_CategorieMerceologiche = Database.Get_Collection_Strings(Sql_string, COM_Results)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DataFilter.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
            End If
        End Try
    End Function
#End Region

End Class
