' Keeps a daily snapshot table of warehouse stock: Update copies each article's current quantity
' and minimum quantity from Magazzino into Giacenze under today's date, pruning old rows and
' refreshing today's rows that no longer match. The read methods look up rows by code and date or
' by ID, and every public lookup ends in the private DataRow overload of Get, which builds the
' Giacenza structure. Each method uses the same wrapper: it logs entry when SmartInspect logging
' is on, rethrows any failure through surroundEX tagged with the class and method name, and logs
' exit in Finally.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.DF_DBWrapper
Public Class Giacenze
    Inherits DALVOTEC.DORSAZA.SDK.Net.Base

    Public Sub New(ByVal connectionString As String)
        MyBase.New(connectionString)
    End Sub
    Public Sub New()
        MyBase.New()
    End Sub

    Public Event Message(ByVal Message As String)
    Public Sub Update()
        ' The method name is read from the current stack frame, so the log entry matches whichever
        ' method runs; the matching LeaveMethod in Finally is logged even when an exception is
        ' rethrown.
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Try
            ' Passes -1 as the day threshold, so the first delete in the overload removes every
            ' row whose day difference is -1 or more rather than keeping a history window.
            Update(-1)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds today's snapshot with three statements passed together to Wrapper.Execute. Their
    ''' order matters: the second delete must clear stale rows for today before the insert decides
    ''' which articles still lack a row.
    ''' </summary>
    Public Sub Update(ByVal DeleteGiacenzeDaysAgo As Integer)
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Try
            Dim sql As New List(Of String)
            ' Removes rows whose day difference from Formatter.Constants.Date reaches
            ' DeleteGiacenzeDaysAgo, and PerDialetto rewrites the DateDiff form for the database
            ' syntax in use. For example, with 30 a row whose difference is 30 or more is removed,
            ' while a row at 29 stays.
            sql.Add(Global.DALVOTEC.DORSAZA.SDK.Net.Sql.PerDialetto("DELETE FROM Giacenze WHERE DateDiff(" & Formatter.Constants.Day & ",[data]," & Formatter.Constants.Date & ") >=" & DeleteGiacenzeDaysAgo, Database.SqlSyntax))
            ' Drops today's row for any article whose Magazzino quantity or minimum quantity has
            ' changed since the snapshot was taken. For example, a row saved with Quantità 8 when
            ' Magazzino now holds 10 is deleted, so the next statement writes it again with 10.
            sql.Add("DELETE FROM giacenze where idgiacenza in (select idgiacenza FROM giacenze , magazzino where giacenze.Data = " & Formatter.Convert.Date(Date.Now.Date) & " AND magazzino.Codice = giacenze.Codice AND (magazzino.Quantità <> giacenze.Quantità or magazzino.qminima <> giacenze.qminima))")
            ' Inserts a row, joined on Codice, for each Magazzino article that has no row dated
            ' today. Data gets today's date with no time part, so later runs on the same day find
            ' it, and data_creazione gets the full current timestamp. Articles that did not change
            ' keep their existing row and are not duplicated.
            sql.Add("INSERT INTO Giacenze ( Codice, Quantità, Qminima, Data, data_creazione ) SELECT Codice, Quantità, Qminima , " & Formatter.Convert.Date(Date.Now.Date) & ", " & Formatter.Convert.Date(Date.Now) & " FROM Magazzino where idcodice in ( SELECT idCodice FROM Magazzino where idcodice not in (select magazzino.idcodice from giacenze,magazzino where giacenze.Data = " & Formatter.Convert.Date(Date.Now.Date) & " AND giacenze.codice = magazzino.codice))")
            Me.Database.Wrapper.Execute(sql)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Sub
    Public Sub Delete_ALL()
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Try
            ' Clears the whole table with no filter.
            Me.Database.Wrapper.Execute("DELETE FROM Giacenze", False)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Sub
    Public Function Exists(ByVal Codice As String, ByVal Data As DateTime) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim valore As Boolean = False
        Try
            ' Matches on the exact Data value rendered by Formatter.Convert.Date. Update stores
            ' dates without a time part, so pass a date-only value to find those rows.
            valore = Me.Database.Wrapper.Exists("SELECT IDGiacenza FROM [Giacenze] WHERE Codice = " & Formatter.Convert.String(Codice) & " AND Data = " & Formatter.Convert.Date(Data))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

        Return valore
    End Function
    Public Function [Get](ByVal Codice As String, ByVal Data As DateTime) As Objects.Strutture.Giacenza
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim valore As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Giacenza

        Try

            ' Reads only the ID here, with PerDialetto adapting the TOP 1 syntax; the integer
            ' overload then loads the full row.
            Dim id As Object = Me.Database.Wrapper.Get_SingleData(Global.DALVOTEC.DORSAZA.SDK.Net.Sql.PerDialetto("SELECT TOP 1 IDGiacenza FROM [Giacenze] WHERE Codice = " & Formatter.Convert.String(Codice) & " AND Data = " & Formatter.Convert.Date(Data), Database.SqlSyntax))
            ' When no row matches, the method returns the new, empty Giacenza created above rather
            ' than Nothing.
            If id IsNot Nothing Then
                valore = [Get](CType(id, Integer))
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

        Return valore
    End Function
    Public Function [Get](ByVal id As Integer) As Objects.Strutture.Giacenza
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim valore As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Giacenza

        Try
            ' If the row is Nothing, the private overload turns it into an empty Giacenza.
            valore = [Get](Me.Database.Wrapper.Get_DataRow("SELECT * FROM [Giacenze] WHERE  IDGiacenza = " & id.ToString))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

        Return valore
    End Function
    ''' <summary>
    ''' Maps one Giacenze row to the structure. Each field is set only when Formatter.Contains.Data
    ''' accepts the column value; otherwise it keeps the default from New.
    ''' </summary>
    Private Function [Get](ByVal dr As Data.DataRow) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Giacenza
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim valore As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Giacenza

        Try
            If dr IsNot Nothing Then
                If Formatter.Contains.Data(dr.Item("IDGiacenza")) Then valore.ID = Convert.ToInt32(dr.Item("IDGiacenza"))
                If Formatter.Contains.Data(dr.Item("Codice")) Then valore.Codice = Convert.ToString(dr.Item("Codice"))
                If Formatter.Contains.Data(dr.Item("Quantità")) Then valore.Quantita = Convert.ToInt32(dr.Item("Quantità"))
                If Formatter.Contains.Data(dr.Item("Qminima")) Then valore.QuantitaMinima = Convert.ToInt32(dr.Item("Qminima"))
                If Formatter.Contains.Data(dr.Item("Data")) Then valore.Data = Convert.ToDateTime(dr.Item("Data"))
                ' A row linked to a historical article carries IDStorico. That article is loaded
                ' through Classi.Magazzino.Get and attached as ArticoloStorico.
                If Formatter.Contains.Data(dr.Item("IDStorico")) Then
                    Dim g As New Magazzino(Me.Database.Wrapper.ConnectionString)
                    valore.ArticoloStorico = Classi.Magazzino.Get(Convert.ToInt32(dr.Item("IDStorico")))
                End If

            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

        Return valore
    End Function
    ''' <summary>
    ''' Returns every row for one date in three forms: the list result, the same objects added to
    ''' COM_Results, and the executed query text through SqlString.
    ''' </summary>
    Public Function Get_Giacenze(ByVal Data As DateTime, ByRef SqlString As String, ByRef COM_Results As Microsoft.VisualBasic.Collection) As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Giacenza)
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim val As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Giacenza)
        ' COM_Results is replaced with a new collection before the query runs, so the caller's
        ' previous collection is never added to.
        COM_Results = New Microsoft.VisualBasic.Collection

        Try
            ' Every row returned has the same Data, so the ordering works out to ordering by
            ' Codice.
            SqlString = "SELECT * FROM [Giacenze] WHERE Data = " & Formatter.Convert.Date(Data) & " ORDER BY Data Desc , Codice"
            For Each dr As Data.DataRow In Me.Database.Wrapper.Get_DataRows(SqlString)
                Dim giacenza As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Giacenza = [Get](dr)
                val.Add(giacenza)
                COM_Results.Add(giacenza)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType.Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

        Return val
    End Function

End Class
