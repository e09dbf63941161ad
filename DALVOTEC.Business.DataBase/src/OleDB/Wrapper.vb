#Region "Imports"

Imports DALVOTEC.Business.DataBase.Utilities
Imports DALVOTEC.Business.DataBase.Utilities.Formatter

#End Region

Namespace OleDB

#Region "class: Wrapper"

''' <summary>
''' Wawt wrapper functions around Sql statements
''' </summary>
''' <remarks></remarks>
Public Class Wrapper
    Inherits WrapperBaseClass

#Region "Fields"
    Public Event Log(ByVal sqlStatement As String)
    ''' <summary>
    ''' Only MySql selects the MySQL client, and every other value uses OLE DB. SqlServer or MySql
    ''' is required by execute_get_Identity, and Access changes how identity calls with parameters run.
    ''' </summary>
    Private _database As Formatter.SqlSyntax = Formatter.SqlSyntax.SqlServer
    Private _PoolAutoIncrease As Boolean = False
    Private _LogStatements As Boolean = False
    Private _lastSqlStatementExecuted As String = String.Empty

#End Region

#Region "Properties"

    ''' <summary>
    ''' This is the SQL syntax that will be used whenever Common functionality uses the database like
    ''' Identity fetching
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Database As Formatter.SqlSyntax
        Get
            Return _database
        End Get
        Set(value As Formatter.SqlSyntax)
            _database = value
        End Set
    End Property
    ''' <summary>
    ''' The internal PoolManager will increase with 1 if all connections in the pool are allready out
    ''' of the pool
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PoolAutoIncrease As Boolean
        Get
            Return _PoolAutoIncrease
        End Get
        Set(value As Boolean)
            _PoolAutoIncrease = value
        End Set
    End Property

    ''' <summary>
    ''' When True, every statement is raised through the Log event before it is sent.
    ''' </summary>
    Public Property LogStatements As Boolean
        Get
            Return MyBase.LogStatements
        End Get
        Set(value As Boolean)
            MyBase.LogStatements = value
        End Set
    End Property

    ''' <summary>
    ''' Read when the internal pool is set up in create_df_ConnectionPooler_instance.
    ''' </summary>
    Public Property PoolMaxPools As Integer
        Get
            Return _PoolMaxPools
        End Get
        Set(value As Integer)
            _PoolMaxPools = value
        End Set
    End Property

    Public Property PoolMinPools As Integer
        Get
            Return _PoolMinPools
        End Get
        Set(value As Integer)
            _PoolMinPools = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the last executed Sql statement 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LastSqlStatementExecuted() As String
        Get
            ' Holds the last statement attempted, including one that failed. Calls on a
            ' caller-supplied connection and the no-transaction loop don't update it.
            Return _lastSqlStatementExecuted
        End Get
    End Property
#End Region

#Region "Get rows"

    ''' <summary>
    ''' Get rows of the first column
    ''' </summary>
    ''' <param name="sqlString">Sql string</param>
    ''' <returns>Datarows of selected column</returns>
    ''' <remarks></remarks>
    Public Function get_Rows(ByVal sqlString As String) As ArrayList
        Dim ArrayListRows As New ArrayList
        Try
            ArrayListRows = get_Rows(sqlString, ConnectionString)
        Catch ex As Exception
            Throw ex
        End Try
        Return ArrayListRows
    End Function
    ''' <summary>
    ''' Get rows of the first column
    ''' </summary>
    ''' <param name="sqlString">Sql string</param>
    ''' <returns>Datarows of one single column</returns>
    ''' <remarks></remarks>
    Public Function get_RowsID(ByVal sqlString As String) As Generic.List(Of Integer)
        Dim ListOfInt As New Generic.List(Of Integer)
        Try
            ' Each value is converted to Int32 as it is read. One that can't be converted throws,
            ' and no list is returned.
            For Each inte As Int32 In get_Rows(sqlString, ConnectionString)
                ListOfInt.Add(inte)
            Next
        Catch ex As Exception
            Throw ex
        End Try
        Return ListOfInt
    End Function
    ''' <summary>
    '''  Get rows of the first column
    ''' </summary>
    ''' <param name="sqlString">Sql string</param>
    ''' <param name="ConnectionString">Connection string</param>
    ''' <returns>Arraylist of rows data</returns>
    ''' <remarks></remarks>
    Public Function get_Rows(ByVal sqlString As String, ByVal ConnectionString As String) As ArrayList
        Dim ArrayListRows As New ArrayList
        Try
            Dim Table As DataTable = get_DataTable(sqlString, ConnectionString)
            For Each Rij As DataRow In Table.Rows
                ' Rows whose first column fails Contains.AnyData are skipped. The list can
                ' therefore be shorter than the table, and its indexes don't match row numbers.
                If Contains.AnyData(Rij.Item(0)) Then ArrayListRows.Add(Rij.Item(0))
            Next
        Catch ex As Exception
            Throw ex
        End Try
        Return ArrayListRows
    End Function
#End Region

#Region "data table"

    ''' <summary>
    ''' Get datatable
    ''' </summary>
    ''' <param name="SqlString">Sql string</param>
    ''' <returns>Filled datatable</returns>
    ''' <remarks></remarks>
    Public Function get_DataTable(ByVal SqlString As String) As DataTable
        Try
            Return get_DataTable(SqlString, ConnectionString)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Get datatable
    ''' </summary>
    ''' <param name="SqlString">Sql statement</param>
    ''' <param name="ConnectionString">Connection string</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function get_DataTable(ByVal SqlString As String, ByVal ConnectionString As String) As DataTable
        Dim dt As New DataTable
        Dim conn As Object
        Dim ds As DataSet
        Try
            ' Overwrites the instance connection string for every later call, not just this one.
            ' get_DataSet below builds its own connection from Me.ConnectionString, so this
            ' assignment has to come first.
            Me.ConnectionString = create_ConnectionString(ConnectionString)
            conn = get_NewConnection(PoolAutoIncrease)
            ' Returns Nothing, not an empty table, when no connection was obtained. exists_Row,
            ' get_DataRow and get_Rows then throw NullReferenceException on .Rows.
            If conn Is Nothing Then Return Nothing
            ' The lock only excludes other callers holding the same connection object.
            SyncLock conn
                Try
                    ds = get_DataSet(SqlString)
                    ' A result with no table leaves dt as the empty table created above.
                    If ds.Tables.Count > 0 Then dt = ds.Tables(0)
                Catch ex As Exception
                    Throw ex
                Finally
                    closeConnection(conn)
                End Try
            End SyncLock
        Catch ex As Exception
            Throw ex
        End Try
        Return dt
    End Function

#End Region

#Region "Data rows"

    ''' <summary>
    ''' Get datarows
    ''' </summary>
    ''' <param name="SqlString">Sql string</param>
    ''' <returns>Datarows</returns>
    ''' <remarks></remarks>
    Public Function get_DataRows(ByVal SqlString As String) As DataRowCollection
        Try
            Return get_DataTable(SqlString, ConnectionString).Rows
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Get datarows
    ''' </summary>
    ''' <param name="SqlString">Sql string</param>
    ''' <param name="ConnectionString">Connection string</param>
    ''' <returns>Datarows</returns>
    ''' <remarks></remarks>
    Public Function get_DataRows(ByVal SqlString As String, ByVal ConnectionString As String) As DataRowCollection
        Dim rows As DataRowCollection = Nothing
        Dim conn As Object
        Dim ds As DataSet
        Try
            Me.ConnectionString = create_ConnectionString(ConnectionString)
            conn = get_NewConnection(PoolAutoIncrease)
            If conn Is Nothing Then Return Nothing
            SyncLock conn
                Try
                    ds = get_DataSet(SqlString)
                    ' rows stays Nothing when the result has no table.
                    If ds.Tables.Count > 0 Then rows = ds.Tables(0).Rows
                Catch ex As Exception
                    Throw ex
                Finally
                    closeConnection(conn)
                End Try
            End SyncLock
        Catch ex As Exception
            Throw ex
        End Try
        Return rows
    End Function

#End Region

#Region "get_Connection"
    ''' <summary>
    ''' MySQL connections are always closed. OLE DB connections are left open while the internal
    ''' pool manager is in use. A failing Close is swallowed and, through ByRef, clears the caller's
    ''' reference.
    ''' </summary>
    Private Sub closeConnection(ByRef ConnectionToClose As Object)
        If Database = Formatter.SqlSyntax.MySql Then
            ConnectionToClose.Close()
        Else
            If Not PoolUseDFPoolManager Then Try : ConnectionToClose.Close() : Catch ex As Exception : ConnectionToClose = Nothing : End Try
        End If
    End Sub
    ''' <summary>
    ''' Get a new or existing connection 
    ''' </summary>
    ''' <returns>Returns a new or existing connection</returns>
    ''' <remarks>Possibility to get either a new or existing pooled connection</remarks>
    ''' <example>Here are examples of how you could get a connection
    ''' In the first one you can get a direct connection without pooling
    ''' <code>
    ''' Dim dbWrapper as new DALVOTEC.Business.DataBase.OleDB.Wrapper("your connection string")
    ''' Dim connection as Odbc.OdbcConnection = dbWrapper.get_Connection
    ''' </code>
    ''' You can create you own connection pool manager instance
    ''' <code>
    ''' Dim connectionPooler as new DALVOTEC.Business.DataBase.OleDB.ConnectionPooler("your connection string", 10)
    ''' PoolUseDFPoolManager=false
    ''' Dim connection as Sql.SqlConnection = dbWrapper.get_Connection
    ''' </code>
    ''' Or you could use the embeded internal pool manager instance, when you set PoolUseDFPoolManager you can use that
    ''' <code>
    ''' dbWrapper.PoolUseDFPoolManager=true
    ''' dim connection as sql.SqlConnection=dbWrapper.get_Connection
    ''' </code>
    ''' or the pooling can also be incoorporated into your wrapper class. Like so:
    ''' <code>
    ''' Public Function get_Connection() As Object
    '''     Try
    '''         Return MyBase.get_NewConnection(True) ' This line ensures that the pool is constantly increased with 5 when fetching connections bigger than current pool
    '''     Catch ex As Exception
    '''         Throw ex
    '''     End Try
    ''' End Function
    ''' </code>
    ''' </example>
    Public Function get_Connection() As Object
        Try
            Return get_NewConnection(PoolAutoIncrease)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function get_NewConnection(ByVal AutoIncreasePool As Boolean) As Object
        Try
            Return get_NewConnection(AutoIncreasePool, Database)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The Database argument shadows the property of the same name and picks the client type for
    ''' this call only.
    ''' </summary>
    Private Function get_NewConnection(ByVal Database As Formatter.SqlSyntax) As Object
        Try
            Return get_NewConnection(PoolAutoIncrease, Database)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function get_NewConnection(ByVal AutoIncreasePool As Boolean, ByVal Database As Formatter.SqlSyntax) As Object
        Try
            ' MySql syntax always opens a new connection. The internal pool manager applies only
            ' to OLE DB.
            If Database = Formatter.SqlSyntax.MySql Then
                Dim SQLLC As New MySql.Data.MySqlClient.MySqlConnection
                SQLLC.ConnectionString = ConnectionString
                Try
                    SQLLC.Open()
                Catch ex As Exception
                    Throw ex
                End Try
                Return SQLLC
            Else
                If Not PoolUseDFPoolManager Then
                    Dim SQLLC As New System.Data.OleDb.OleDbConnection
                    SQLLC.ConnectionString = ConnectionString
                    Try
                        SQLLC.Open()
                    Catch ex As Exception
                        Throw ex
                    End Try
                    Return SQLLC
                Else
                    Try
                        ' The pool is set up with the current ConnectionString and PoolMaxPools
                        ' each time a pooled connection is requested. It holds no connections,
                        ' so one is opened on its connection string.
                        create_df_ConnectionPooler_instance()
                        Dim SQLLC As New System.Data.OleDb.OleDbConnection(df_ConnectionPooler.ConnectionString)
                        SQLLC.Open()
                        Return SQLLC
                    Catch ex As Exception
                        Throw ex
                    End Try
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Dataset"

    ''' <summary>
    ''' Get data set
    ''' </summary>
    ''' <param name="SqlString">Data set</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function get_DataSet(ByVal SqlString As String) As DataSet
        Try
            Return get_DataSet(SqlString, ConnectionString)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Get data set
    ''' </summary>
    ''' <param name="sqlString">SQL statement</param>
    ''' <param name="ConnectionString">Connection string</param>
    ''' <returns>Dataset</returns>
    ''' <remarks>To get a DataSets you call this function with a string which is the SQL statement you want
    ''' to execute on the database. You can pass a complete SELECT statement or a stored procedure
    ''' The stored procedure have to return a result set.
    ''' <code>
    '''     Dim dt As DataSet
    '''     dt = dbWrapper.get_DataSet("your SELECT statement or the name of the stored procedure")
    ''' </code></remarks>
    Public Function get_DataSet(ByVal sqlString As String, ByVal ConnectionString As String) As DataSet
        Dim ds As DataSet = Nothing
        ' The MySQL branch always returns or throws inside, so the OLE DB code below runs only for
        ' other syntaxes.
        If Database = Formatter.SqlSyntax.MySql Then
            Try

                Me.ConnectionString = create_ConnectionString(ConnectionString)
                Dim SQLconn As MySql.Data.MySqlClient.MySqlConnection = get_NewConnection(PoolAutoIncrease)
                If SQLconn Is Nothing Then Return Nothing
                ' Recorded and logged before the query runs, so a failing statement is still the
                ' last one reported.
                _lastSqlStatementExecuted = sqlString
                doLog(sqlString)
                SyncLock SQLconn
                    Try
                        Dim DA As New MySql.Data.MySqlClient.MySqlDataAdapter(sqlString, SQLconn)
                        Dim DS2 As DataSet = New DataSet
                        ' Fill adds one table per result set returned.
                        DA.Fill(DS2)
                        DA.Dispose()
                        ds = DS2
                        Return ds
                    Catch ex As Exception
                        Throw ex
                    Finally
                        closeConnection(SQLconn)
                    End Try
                End SyncLock
            Catch ex As Exception
                Throw ex
            End Try
        End If
        Try
            Me.ConnectionString = create_ConnectionString(ConnectionString)
            Dim SQLconn As System.Data.OleDb.OleDbConnection = get_NewConnection(PoolAutoIncrease)
            If SQLconn Is Nothing Then Return Nothing
            _lastSqlStatementExecuted = sqlString
            doLog(sqlString)
            SyncLock SQLconn
                Try

                    Dim SQLcmd As New System.Data.OleDb.OleDbCommand(sqlString, SQLconn)
                    Dim dr As System.Data.OleDb.OleDbDataReader = SQLcmd.ExecuteReader
                    ' Only the first result set is loaded, so the OLE DB path returns a DataSet
                    ' with exactly one table.
                    ds = convertDateReadertoTableUsingLoad(dr)
                Catch ex As Exception
                    Throw ex
                Finally
                    closeConnection(SQLconn)
                End Try
            End SyncLock
        Catch ex As Exception
            Throw ex
        End Try
        Return ds
    End Function
    Private Function convertDateReadertoTableUsingLoad(ByVal dr As System.Data.OleDb.OleDbDataReader) As DataSet
        Dim dSet As New DataSet
        Dim sch As New DataTable
        sch.Load(dr)
        dSet.Tables.Add(sch)
        Return dSet
    End Function
#End Region

#Region "Stored procedure"

    ''' <summary>
    ''' Execute a stored procedure
    ''' </summary>
    ''' <param name="StoredProcedureName">Name of stored procedure</param>
    ''' <returns>
    ''' If a stored procedure returns a result set you can collect it in this method
    ''' This method returns a DataSet
    ''' </returns>
    ''' <remarks></remarks>
    Public Function get_DataSetStoredProcedure(ByVal StoredProcedureName As String) As DataSet
        Return get_DataSetStoredProcedureLOCAL(StoredProcedureName)
    End Function
    ''' <summary>
    ''' Execute a stored procedure
    ''' </summary>
    ''' <param name="StoredProcedureName">Name of stored procedure</param>
    ''' <param name="Parameters">Parameters of stored procedure</param>
    ''' <param name="ParametersNames">Parameters names of stored procedure</param>
    ''' <returns>
    ''' If a stored procedure returns a result set you can collect it in this method
    ''' This method returns a DataSet
    ''' </returns>
    ''' <remarks></remarks>
    Public Function get_DataSetStoredProcedure(ByVal StoredProcedureName As String, ByVal Parameters As String(), ByVal ParametersNames As String()) As DataSet
        Try
            ' A Nothing or empty array on either side runs the procedure without parameters.
            If Parameters Is Nothing OrElse ParametersNames Is Nothing OrElse Parameters.Length = 0 OrElse ParametersNames.Length = 0 Then Return get_DataSetStoredProcedureLOCAL(StoredProcedureName)
            Return get_DataSetStoredProcedureLOCAL(StoredProcedureName, Parameters, ParametersNames)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Execute a stored procedure
    ''' </summary>
    ''' <param name="StoredProcedureName">Name of stored procedure</param>
    ''' <param name="Parameters">Parameters of stored procedure</param>
    ''' <param name="ParametersNames">Parameter names of stored procedure</param>
    ''' <returns>
    ''' If a stored procedure returns a result set you can collect it in this method
    ''' This method returns a DataSet.
    ''' </returns>
    ''' <remarks></remarks>
    Private Function get_DataSetStoredProcedureLOCAL(ByVal StoredProcedureName As String, Optional ByVal Parameters As String() = Nothing, Optional ByVal ParametersNames As String() = Nothing) As DataSet
        ' Always uses the current instance ConnectionString and OLE DB types. Under MySql syntax
        ' the MySqlConnection returned can't be assigned to this variable, and the call throws
        ' InvalidCastException.
        Dim LocalConnection As System.Data.OleDb.OleDbConnection = get_NewConnection(PoolAutoIncrease)
        If LocalConnection Is Nothing Then Return Nothing
        SyncLock LocalConnection
            Try
                If Parameters Is Nothing OrElse ParametersNames Is Nothing Then
                    Return OleDBHelper2.OleDBHelper.ExecuteDataset(LocalConnection, CommandType.StoredProcedure, StoredProcedureName)
                End If
                ' Names and values pair by index. A names array shorter than Parameters throws
                ' IndexOutOfRangeException, and extra names are ignored. Each value is passed as a
                ' String object.
                Dim myOleDBParameters(Parameters.Length - 1) As System.Data.OleDb.OleDbParameter
                Dim i As Integer = 0
                For i = 0 To Parameters.Length - 1
                    myOleDBParameters(i) = New System.Data.OleDb.OleDbParameter(ParametersNames(i), CType(Parameters(i), Object))
                Next
                Return OleDBHelper2.OleDBHelper.ExecuteDataset(LocalConnection, CommandType.StoredProcedure, StoredProcedureName, myOleDBParameters)
            Catch ex As Exception
                Throw ex
            Finally
                closeConnection(LocalConnection)
            End Try
        End SyncLock
    End Function
#End Region

#Region "execute"


    ''' <summary>
    ''' Execute SQL statement
    ''' </summary>
    ''' <param name="sqlSlots">Sql statement to execute</param>
    ''' <returns>Returns True or False</returns>
    ''' <remarks></remarks>
    Public Function execute(ByVal sqlSlots As Generic.List(Of String)) As Boolean
        Try
            ' Without a flag, the statements run in a transaction.
            Return execute(sqlSlots, True)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Execute SQL statement 
    ''' </summary>
    ''' <param name="sqlSlots">Sql statement to execute</param>
    ''' <param name="UseTransaction">True or false. Default false</param>
    ''' <returns>Returns True or false</returns>
    ''' <remarks></remarks>
    Public Function execute(ByVal sqlSlots As Generic.List(Of String), ByVal UseTransaction As Boolean) As Boolean
        Try
            Return executeStatement(sqlSlots, UseTransaction)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Execute a SELECT statement while getting Identity back. Only works on SqlServer (UP, NON, CE) and MySQL
    ''' </summary>
    ''' <param name="sqlString">SQL statement</param>
    ''' <param name="SqlServer_Identity">String passed by reference which holds the fetched Identity</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function execute_get_Identity(ByVal sqlString As String, ByRef SqlServer_Identity As String) As Boolean
        Try
            Return execute_get_Identity(sqlString, SqlServer_Identity, True)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Execute a SELECT statement while getting Identity back. Only works on SqlServer (UP, NON, CE) and MySQL
    ''' </summary>
    ''' <param name="sqlString">SQL statement</param>
    ''' <param name="SqlServer_Identity">String passed by reference which holds the fetched Identity</param>
    ''' <param name="useTransaction">Boolean use Transactions</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function execute_get_Identity(ByVal sqlString As String, ByRef SqlServer_Identity As String, ByVal useTransaction As Boolean) As Boolean
        Try
            ' Only SqlServer and MySql syntax are accepted here. Every other Database value throws
            ' before anything runs.
            If Database <> Formatter.SqlSyntax.SqlServer AndAlso Database <> Formatter.SqlSyntax.MySql Then Throw New Exception("execute_get_Identity not supported belong " & Database.ToString)
            ' RowsAffected gets a throwaway -1, so no row count reaches the caller. With
            ' useTransaction False, the no-transaction loop ignores the identity flag and
            ' SqlServer_Identity keeps its incoming value. Each slot runs as a batch of its own,
            ' so SQL Server's identity is read with @@IDENTITY: SCOPE_IDENTITY is NULL outside
            ' the insert's batch.
            If Database = Formatter.SqlSyntax.MySql Then Return executeStatements(FunctionsShared.get_SqlSlots(sqlString & "; SELECT LAST_INSERT_ID() AS LastID"), -1, useTransaction, True, SqlServer_Identity, New Generic.List(Of System.Data.OleDb.OleDbParameter))
            Return executeStatements(FunctionsShared.get_SqlSlots(sqlString & "; SELECT @@IDENTITY AS LastID"), -1, useTransaction, True, SqlServer_Identity, New Generic.List(Of System.Data.OleDb.OleDbParameter))
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Execute a SQL statement
    ''' </summary>
    ''' <param name="sqlString">Sql statement</param>
    ''' <returns>True or false</returns>
    ''' <remarks></remarks>
    Public Function execute(ByVal sqlString As String) As Boolean
        Try
            Return executeStatement(sqlString)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Execute a SQL statement
    ''' </summary>
    ''' <param name="SqlString">Sql statement</param>
    ''' <param name="Identity">Identity</param>
    ''' <param name="parameters">Parameters</param>
    ''' <returns>True or false</returns>
    ''' <remarks></remarks>
    Public Function execute(ByVal SqlString As String, ByRef Identity As String, ByVal parameters As Generic.List(Of System.Data.OleDb.OleDbParameter)) As Boolean
        Try
            ' No identity query is appended and Database is not checked. Identity gets the first
            ' column of the first row returned by the statement itself, inside a transaction.
            Return executeStatements(FunctionsShared.get_SqlSlots(SqlString), 0, True, True, Identity, parameters)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Execute a SQL statement
    ''' </summary>
    ''' <param name="sqlString">Sql statement</param>
    ''' <param name="ConnectionString">Connection string</param>
    ''' <returns>True or false</returns>
    ''' <remarks></remarks>
    Public Function execute(ByVal sqlString As String, ByVal ConnectionString As String) As Boolean
        Try
            ' Overwrites the instance connection string for every later call too.
            Me.ConnectionString = create_ConnectionString(ConnectionString)
            Return executeStatement(sqlString)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Execute as SQL statement
    ''' </summary>
    ''' <param name="sqlString">Sql string</param>
    ''' <param name="UseTransaction">Default true</param>
    ''' <returns>True or false</returns>
    ''' <remarks></remarks>
    Public Function execute(ByVal sqlString As String, ByVal UseTransaction As Boolean) As Boolean
        Try
            Return executeStatement(sqlString, UseTransaction)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Execute SQL statement returning the amount of rows affected
    ''' </summary>
    ''' <param name="sqlString">Sql string</param>
    ''' <param name="RowsAffected">Int32 holding amount of rows affected</param>
    ''' <returns>True or false</returns>
    ''' <remarks></remarks>
    Public Function execute(ByVal sqlString As String, ByRef RowsAffected As Int32) As Boolean
        Try
            ' RowsAffected is added to, not reset; pass 0 to get the count for this call alone.
            Return executeStatement(FunctionsShared.get_SqlSlots(sqlString), RowsAffected, True)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Execute SQL statement returning the amount of rows affected
    ''' </summary>
    ''' <param name="sqlString">Sql string</param>
    ''' <param name="RowsAffected">Int32 holding amount of rows affected</param>
    ''' <param name="UseTransaction">True or false. If true the transaction will start and return true or false based on result of transaction</param>
    ''' <returns>True or false</returns>
    ''' <remarks></remarks>
    Public Function execute(ByVal sqlString As String, ByRef RowsAffected As Int32, ByVal UseTransaction As Boolean) As Boolean
        Try
            Return executeStatement(FunctionsShared.get_SqlSlots(sqlString), RowsAffected, UseTransaction)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Execute SQL statement(s)
    ''' </summary>
    ''' <param name="sqlSlots">Sql statement(s)</param>
    ''' <param name="UseTransaction">True or false</param>
    ''' <returns>True or false</returns>
    ''' <remarks></remarks>
    Private Function executeStatement(ByVal sqlSlots As Generic.List(Of String), ByVal UseTransaction As Boolean) As Boolean
        Try
            Dim rowsAffected As Int32 = 0
            Return executeStatements(sqlSlots, rowsAffected, UseTransaction)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Execute SQL statement
    ''' </summary>
    ''' <param name="sqlString">Sql statement</param>
    ''' <returns>True or false</returns>
    ''' <remarks></remarks>
    Private Function executeStatement(ByVal sqlString As String) As Boolean
        Try
            Return executeStatement(sqlString, True)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Execute SQL Statement(s)
    ''' </summary>
    ''' <param name="sqlString">A string containing a single Sql statement, or many statements splitted by Semyicolons.</param>
    ''' <param name="UseTransaction">If True the Statement(s) is executed in a safe Transaction</param>
    ''' <returns>True or false</returns>
    ''' <remarks></remarks>
    Private Function executeStatement(ByVal sqlString As String, ByVal UseTransaction As Boolean) As Boolean
        Try
            Dim rowsAffected As Int32 = 0
            Return executeStatement(FunctionsShared.get_SqlSlots(sqlString), rowsAffected, UseTransaction)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function executeStatement(ByVal sqlSlots As Generic.List(Of String), ByRef RowsAffected As Int32, ByVal UseTransaction As Boolean) As Boolean
        Try
            Return executeStatements(sqlSlots, RowsAffected, UseTransaction)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function executeStatements(ByVal sqlSlots As Generic.List(Of String), ByRef RowsAffected As Int32, ByVal UseTransaction As Boolean) As Boolean
        Try
            Return executeStatements(sqlSlots, RowsAffected, UseTransaction, False, String.Empty, New Generic.List(Of System.Data.OleDb.OleDbParameter))
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function executeStatements(ByVal sqlSlots As Generic.List(Of String), ByRef RowsAffected As Int32, ByVal UseTransaction As Boolean, ByVal ReturnsIdentity As Boolean, ByRef Identity As String, ByVal parameters As Generic.List(Of System.Data.OleDb.OleDbParameter)) As Boolean
        Try
            Select Case Database
                Case Formatter.SqlSyntax.MySql
                    Return executeStatements_MySql(sqlSlots, RowsAffected, UseTransaction, ReturnsIdentity, Identity, parameters)
                Case Else
                    Return executeStatements_MS(sqlSlots, RowsAffected, UseTransaction, ReturnsIdentity, Identity, parameters)
            End Select

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function executeStatements_MySql(ByVal sqlSlots As Generic.List(Of String), ByRef RowsAffected As Int32, ByVal UseTransaction As Boolean, ByVal ReturnsIdentity As Boolean, ByRef Identity As String, ByVal parameters As Generic.IEnumerable(Of System.Data.IDataParameter)) As Boolean
        _lastSqlStatementExecuted = String.Empty
        Const DBMS_sqlString = "executeStatements"
        If sqlSlots IsNot Nothing AndAlso sqlSlots.Count > 0 Then
            ' Same single-slot rule as the OLE DB path when parameters are passed.
            If parameters IsNot Nothing AndAlso parameters.Count > 0 AndAlso sqlSlots.Count > 1 Then Throw New Exception("SqlSlots must contain only one item if parameters are also passed")
            Dim LocalConnection As New MySql.Data.MySqlClient.MySqlConnection
            Try
                LocalConnection = get_NewConnection(PoolAutoIncrease)
                ' Returns False when no connection was obtained; nothing is run.
                If LocalConnection Is Nothing Then Return False
                SyncLock LocalConnection
                    Dim internalRowsAffected As Int32 = 0
                    If UseTransaction Then

                        Dim localtransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                        Dim sqlstat As String = String.Empty
                        Try
                            ' Same transaction scheme as executeStatements_MS, without the Access
                            ' identity rule.
                            localtransaction = LocalConnection.BeginTransaction(IsolationLevel.ReadCommitted)
                            For Each sqlSlot As String In sqlSlots
                                If Contains.AnyText(sqlSlot) Then
                                    sqlstat = sqlSlot
                                    _lastSqlStatementExecuted = sqlstat
                                    doLog(sqlstat)
                                    Dim Sqlcmd As New MySql.Data.MySqlClient.MySqlCommand(sqlSlot, LocalConnection)
                                    Sqlcmd.Transaction = localtransaction
                                    For Each parm As System.Data.IDataParameter In parameters
                                        Sqlcmd.Parameters.AddWithValue(parm.ParameterName, parm.Value)
                                    Next
                                    If Not ReturnsIdentity Then
                                        internalRowsAffected = Sqlcmd.ExecuteNonQuery
                                        RowsAffected += internalRowsAffected
                                    Else
                                        Identity = System.Convert.ToString(Sqlcmd.ExecuteScalar)
                                    End If
                                    Sqlcmd.Dispose()
                                    Sqlcmd = Nothing
                                End If
                            Next
                            localtransaction.Commit()
                            Return True
                        Catch ex As Exception
                            localtransaction.Rollback()
                            Throw ex
                        End Try
                    End If
                    'If a general connection wil collapse your code then,
                    ' AVOID the idea of not just set FALSE to UseTransaction. 
                    ' You are DEFINITELY creating a BUG with no connection control. 
                    ' If you need NO connection control, DON'T use the wrapper, use the functional tool otherwise
                    'you are risking your programm crash
                    Debug.WriteLine("Use Transaction = FALSE because NO transaction needed", DBMS_sqlString)
                    Dim allisdone As Boolean = True
                    For Each sqlstat As String In sqlSlots
                        If Contains.AnyText(sqlstat) Then
                            ' Closes the connection after each statement; see
                            ' executeStatementsNoTransactions_MySql.
                            allisdone = executeStatementsNoTransactions_MySql(sqlstat, internalRowsAffected, LocalConnection)
                            RowsAffected += internalRowsAffected
                            If allisdone = False Then Return False
                        End If
                    Next
                    Return True
                End SyncLock
            Catch ex As Exception
                Throw ex
            Finally
                closeConnection(LocalConnection)
            End Try
        End If
    End Function
    Private Function executeStatements_MS(ByVal sqlSlots As Generic.List(Of String), ByRef RowsAffected As Int32, ByVal UseTransaction As Boolean, ByVal ReturnsIdentity As Boolean, ByRef Identity As String, ByVal parameters As Generic.List(Of System.Data.OleDb.OleDbParameter)) As Boolean
        ' Cleared first so LastSqlStatementExecuted never shows a statement from an earlier call.
        ' The no-transaction loop doesn't set it, so after that loop it stays empty.
        _lastSqlStatementExecuted = String.Empty
        Const DBMS_sqlString = "executeStatements"
        ' A Nothing or empty slot list runs nothing, and the function falls through to its default
        ' return of False.
        If sqlSlots IsNot Nothing AndAlso sqlSlots.Count > 0 Then
            ' The one-slot rule keeps these OleDbParameter objects from going into a second
            ' command. An OleDbParameter that already belongs to one OleDbParameterCollection
            ' can't be added to another.
            If parameters IsNot Nothing AndAlso parameters.Count > 0 AndAlso sqlSlots.Count > 1 Then Throw New Exception("SqlSlots must contain only one item if parameters are also passed")
            Dim LocalConnection As New System.Data.OleDb.OleDbConnection
            Try
                LocalConnection = get_NewConnection(PoolAutoIncrease)
                If LocalConnection Is Nothing Then Return False
                SyncLock LocalConnection
                    Dim internalRowsAffected As Int32 = 0
                    If UseTransaction Then

                        Dim localtransaction As System.Data.OleDb.OleDbTransaction = Nothing
                        Dim sqlstat As String = String.Empty
                        Try
                            ' All slots run on this one connection inside a single ReadCommitted
                            ' transaction, which is committed only after the last slot.
                            localtransaction = LocalConnection.BeginTransaction(IsolationLevel.ReadCommitted)
                            For Each sqlSlot As String In sqlSlots
                                ' Slots without text are skipped, so they are not logged, counted
                                ' or sent.
                                If Contains.AnyText(sqlSlot) Then
                                    sqlstat = sqlSlot
                                    ' The slot is recorded and logged before it runs, so after a
                                    ' failure LastSqlStatementExecuted names the slot that failed.
                                    _lastSqlStatementExecuted = sqlstat
                                    doLog(sqlstat)
                                    Dim Sqlcmd As New System.Data.OleDb.OleDbCommand(sqlSlot, LocalConnection)
                                    Sqlcmd.Transaction = localtransaction
                                    For Each parm As System.Data.OleDb.OleDbParameter In parameters
                                        Sqlcmd.Parameters.Add(parm)
                                    Next
                                    If parameters.Count > 0 Then
                                        ' With parameters under Access syntax the statement runs
                                        ' as a non-query: rows are counted and Identity is left
                                        ' unchanged. The flag is a ByVal copy, so the caller's
                                        ' value is not altered.
                                        If ReturnsIdentity AndAlso Database = Formatter.SqlSyntax.Access Then ReturnsIdentity = False
                                    End If
                                    If Not ReturnsIdentity Then
                                        internalRowsAffected = Sqlcmd.ExecuteNonQuery
                                        ' RowsAffected is added to, not reset, so the caller's
                                        ' starting value stays in the total. Passing in 5 and
                                        ' running two slots that affect 2 and 3 rows leaves 10.
                                        RowsAffected += internalRowsAffected
                                    Else
                                        ' ExecuteScalar gives the first column of the first row.
                                        ' Each non-blank slot overwrites Identity, so the last
                                        ' slot's value is kept. If a slot returns no row, as an
                                        ' insert does, ExecuteScalar returns Nothing and Identity
                                        ' is set to an empty string.
                                        Identity = System.Convert.ToString(Sqlcmd.ExecuteScalar)
                                    End If
                                    Sqlcmd.Dispose()
                                    Sqlcmd = Nothing
                                End If
                            Next
                            localtransaction.Commit()
                            Return True
                        Catch ex As Exception
                            ' Rolling back before rethrowing means no slot of the batch stays
                            ' applied when any one of them fails.
                            localtransaction.Rollback()
                            Throw ex
                        End Try
                    End If
                    'If a general connection wil collapse your code then,
                    ' AVOID the idea of not just set FALSE to UseTransaction. 
                    ' You are DEFINITELY creating a BUG with no connection control. 
                    ' If you need NO connection control, DON'T use the wrapper, use the functional tool otherwise
                    'you are risking your programm crash
                    Debug.WriteLine("Use Transaction = FALSE because NO transaction needed", DBMS_sqlString)
                    ' Without a transaction, ReturnsIdentity and the parameters are not used. Each
                    ' slot runs as a plain non-query, and Identity keeps its incoming value.
                    Dim allisdone As Boolean = True
                    For Each sqlstat As String In sqlSlots
                        If Contains.AnyText(sqlstat) Then
                            ' executeStatementsNoTransactions returns True or throws, so a failing
                            ' statement surfaces as an exception. Statements that ran before it
                            ' are not rolled back.
                            allisdone = executeStatementsNoTransactions(sqlstat, internalRowsAffected, LocalConnection)
                            RowsAffected += internalRowsAffected
                            If allisdone = False Then Return False
                        End If
                    Next
                    Return True
                End SyncLock
            Catch ex As Exception
                Throw ex
            Finally
                closeConnection(LocalConnection)
            End Try
        End If
    End Function

    Private Function executeStatementsNoTransactions_MySql(ByVal sqlString As String, ByRef RowsAffected As Int32, ByRef LocalConnection As MySql.Data.MySqlClient.MySqlConnection) As Boolean
        Const dbms = "executeStatementsNoTransactions"
        Try
            Dim sqlCommand As New MySql.Data.MySqlClient.MySqlCommand(sqlString, LocalConnection)
            If sqlCommand.Connection.State <> ConnectionState.Open Then sqlCommand.Connection.Open()
            RowsAffected = sqlCommand.ExecuteNonQuery
            sqlCommand.Connection.Close()
            sqlCommand.Dispose()
            sqlCommand = Nothing
        Catch ex1 As Exception
            Throw ex1
        End Try
        Return True
    End Function
    Private Function executeStatementsNoTransactions(ByVal sqlString As String, ByRef RowsAffected As Int32, ByRef LocalConnection As System.Data.OleDb.OleDbConnection) As Boolean
        Const dbms = "executeStatementsNoTransactions"
        Try
            Dim sqlCommand As New System.Data.OleDb.OleDbCommand(sqlString, LocalConnection)
            ' Reopens the connection when the previous statement closed it.
            If sqlCommand.Connection.State <> ConnectionState.Open Then sqlCommand.Connection.Open()
            RowsAffected = sqlCommand.ExecuteNonQuery
            ' The connection is closed after every statement, so the caller's connection ends up
            ' closed.
            sqlCommand.Connection.Close()
            sqlCommand.Dispose()
            sqlCommand = Nothing
        Catch ex1 As Exception
            Throw ex1
        End Try
        Return True
    End Function

#End Region

#Region "Get data row"

    ''' <summary>
    ''' Get data row
    ''' </summary>
    ''' <param name="sqlString">Sql string</param>
    ''' <returns>Datarow</returns>
    ''' <remarks></remarks>
    Public Function get_DataRow(ByVal sqlString As String) As DataRow
        Dim row As DataRow = Nothing
        Try
            row = get_DataRow(sqlString, ConnectionString)
        Catch ex As Exception
            Throw ex
        End Try
        Return row
    End Function
    ''' <summary>
    ''' Get data row
    ''' </summary>
    ''' <param name="sqlString">Sql string</param>
    ''' <param name="ConnectionString">Connection string</param>
    ''' <returns>Datarow</returns>
    ''' <remarks></remarks>
    Public Function get_DataRow(ByVal sqlString As String, ByVal ConnectionString As String) As DataRow
        Dim row As DataRow = Nothing
        Try
            Dim dt As DataTable = get_DataTable(sqlString, ConnectionString)
            ' Only the first row is returned; further rows are dropped, and an empty result gives
            ' Nothing.
            If dt.Rows.Count > 0 Then row = dt.Rows(0)
        Catch ex As Exception
            Throw ex
        End Try
        Return row
    End Function

#End Region

#Region "constructors"

    Public Sub New()
        Me.New(String.Empty)
    End Sub
    ''' <summary>
    ''' This constructor can give a ConnectionString if wished. Otherwise the connectionstring must be filled via set_ConnectionString
    ''' </summary>
    ''' <param name="ConnectionString">The ConnectionString to send to the SQL server</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal ConnectionString As String)
        Me.New(ConnectionString, False)
    End Sub

    ''' <summary>
    ''' This constructor can give a ConnectionString if wished. Otherwise the connectionstring must be filled via set_ConnectionString
    ''' also a Pooled connection can be set to 
    ''' </summary>
    ''' <param name="ConnectionString">The ConnectionString to send to the SQL server</param>
    ''' <param name="UseInternalPoolManager">Use internal PoolManager</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal ConnectionString As String, ByVal UseInternalPoolManager As Boolean)
        ' The internal pool manager is used only for OLE DB; MySQL connections never go through
        ' it.
        PoolUseDFPoolManager = UseInternalPoolManager
        If PoolUseDFPoolManager Then create_df_ConnectionPooler_instance()
        ' A blank connection string leaves the inherited ConnectionString as it is, and it must
        ' then be set before the first query.
        If Contains.AnyText(ConnectionString) Then Me.ConnectionString = create_ConnectionString(ConnectionString)
    End Sub
    Private Sub create_df_ConnectionPooler_instance()
        df_ConnectionPooler.setUp(ConnectionString, PoolMaxPools, Me)
    End Sub
#End Region

#Region "get single record"

    ''' <summary>
    ''' Get a single record
    ''' </summary>
    ''' <param name="sqlString">Sql string</param>
    ''' <returns>The value of the first column of the first row</returns>
    ''' <remarks></remarks>
    Public Function get_SingleData(ByVal sqlString As String) As Object
        Try
            Return get_SingleData(sqlString, ConnectionString)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Get a single record. Pass a connection to be used
    ''' </summary>
    ''' <param name="sqlString">Sql string</param>
    ''' <param name="connection">The Connection to use for fetching the result</param>
    ''' <returns>The value of the first column of the first row</returns>
    ''' <remarks></remarks>
    Public Function get_SingleData(ByVal sqlString As String, ByVal connection As Object) As Object
        Dim result As Object = Nothing
        Try
            ' A String passed as the second argument binds to the connection string overload, so
            ' only non-String objects reach this path.
            result = get_SingleData(sqlString, String.Empty, connection, Nothing)
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Get a single record. Pass a connection and a transaction to be used
    ''' </summary>
    ''' <param name="sqlString">Sql string</param>
    ''' <param name="connection">Connection to be used</param>
    ''' <param name="transaction">Transaction to be used</param>
    ''' <returns>The value of the first column of the first row</returns>
    ''' <remarks></remarks>
    Public Function get_SingleData(ByVal sqlString As String, ByVal connection As Object, ByVal transaction As Object) As Object
        Dim result As Object = Nothing
        Try
            result = get_SingleData(sqlString, String.Empty, connection, transaction)
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Get a single record
    ''' </summary>
    ''' <param name="sqlString">Sql string</param>
    ''' <param name="ConnectionString">Connection string</param>
    ''' <returns>The value of the first column of the first row</returns>
    ''' <remarks></remarks>
    Public Function get_SingleData(ByVal sqlString As String, ByVal ConnectionString As String) As Object
        Dim result As Object = Nothing
        Try
            ' An empty ConnectionString with no connection returns Nothing without querying. So
            ' get_SingleData(sqlString) returns Nothing while the instance string is blank.
            result = get_SingleData(sqlString, ConnectionString, Nothing, Nothing)
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function

    Public Function get_SingleData(ByVal sqlString As String, ByVal megaTransactionHolder_Microsoft As Structures.MegaTransactionHolder) As Object
        Dim result As Object = Nothing
        Try
            result = get_SingleData(sqlString, String.Empty, megaTransactionHolder_Microsoft.Connection, megaTransactionHolder_Microsoft.Transaction)
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function
    Private Function get_SingleData(ByVal sqlString As String, ByVal ConnectionString As String, ByVal connection As Object, ByVal transaction As Object) As Object
        Dim result As Object = Nothing
        Try

            ' A non-blank connection string means this method opens, uses and closes its own
            ' connection. A blank one means it uses the caller's connection and transaction, which
            ' are never closed here and stay the caller's to manage.
            If Contains.AnyText(ConnectionString) Then
                If Database = Formatter.SqlSyntax.MySql Then
                    Me.ConnectionString = create_ConnectionString(ConnectionString)
                    Dim SQLconn As MySql.Data.MySqlClient.MySqlConnection = get_NewConnection(PoolAutoIncrease)
                    ' Also returns Nothing when the new connection did not open.
                    If SQLconn Is Nothing OrElse SQLconn.State <> ConnectionState.Open Then Return Nothing
                    _lastSqlStatementExecuted = sqlString
                    doLog(sqlString)
                    SyncLock SQLconn
                        Try
                            Dim Sqlcmd As New MySql.Data.MySqlClient.MySqlCommand(sqlString, SQLconn)
                            result = Sqlcmd.ExecuteScalar
                        Catch ex As Exception
                            Throw ex
                        Finally
                            closeConnection(SQLconn)
                        End Try
                    End SyncLock
                Else
                    Me.ConnectionString = create_ConnectionString(ConnectionString)
                    Dim SQLconn As System.Data.OleDb.OleDbConnection = get_NewConnection(PoolAutoIncrease)
                    If SQLconn Is Nothing OrElse SQLconn.State <> ConnectionState.Open Then Return Nothing
                    _lastSqlStatementExecuted = sqlString
                    doLog(sqlString)
                    SyncLock SQLconn
                        Try
                            Dim Sqlcmd As New System.Data.OleDb.OleDbCommand(sqlString, SQLconn)
                            Dim Resultaat As System.Data.OleDb.OleDbDataReader
                            Resultaat = Sqlcmd.ExecuteReader
                            While Resultaat.Read
                                ' Only the first column of the first row is read. No row gives
                                ' Nothing and a NULL column gives DBNull.Value, the same as
                                ' ExecuteScalar on the MySQL side.
                                result = Resultaat(0)
                                Exit While
                            End While
                        Catch ex As Exception
                            Throw ex
                        Finally
                            closeConnection(SQLconn)
                        End Try
                    End SyncLock
                End If
            Else
                If Database = Formatter.SqlSyntax.MySql Then
                    ' Returns Nothing when the caller's connection is missing or not open. On this
                    ' path nothing is logged and LastSqlStatementExecuted is not updated.
                    If connection Is Nothing OrElse CType(connection, MySql.Data.MySqlClient.MySqlConnection).State <> ConnectionState.Open Then Return Nothing
                    SyncLock connection
                        Try
                            Dim Sqlcmd As Object = Nothing
                            If transaction Is Nothing Then
                                Sqlcmd = New MySql.Data.MySqlClient.MySqlCommand(sqlString, connection)
                            Else
                                Sqlcmd = New MySql.Data.MySqlClient.MySqlCommand(sqlString, connection, transaction)
                            End If
                            result = Sqlcmd.ExecuteScalar
                        Catch ex As Exception
                            Throw ex
                        Finally
                        End Try
                    End SyncLock
                Else
                    If connection Is Nothing OrElse CType(connection, System.Data.OleDb.OleDbConnection).State <> ConnectionState.Open Then Return Nothing
                    SyncLock connection
                        Try
                            Dim Sqlcmd As Object = Nothing
                            If transaction Is Nothing Then
                                Sqlcmd = New System.Data.OleDb.OleDbCommand(sqlString, connection)
                            Else
                                Sqlcmd = New System.Data.OleDb.OleDbCommand(sqlString, connection, transaction)
                            End If
                            Dim Resultaat As System.Data.OleDb.OleDbDataReader
                            Resultaat = Sqlcmd.ExecuteReader
                            While Resultaat.Read
                                result = Resultaat(0)
                                Exit While
                            End While
                            Resultaat.Close()
                        Catch ex As Exception
                            Throw ex
                        Finally
                        End Try
                    End SyncLock
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function

#End Region

#Region "exists rows"

    ''' <summary>
    ''' Look if rows exists
    ''' </summary>
    ''' <param name="sqlString">Sql string</param>
    ''' <returns>True or false</returns>
    ''' <remarks></remarks>
    Public Function exists_Row(ByVal sqlString As String) As Boolean
        Try
            Return exists_Row(sqlString, ConnectionString)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Look if rows exists
    ''' </summary>
    ''' <param name="sqlString">Sql string</param>
    ''' <param name="ConnectionString">Connection string</param>
    ''' <returns>True or false</returns>
    ''' <remarks></remarks>
    Public Function exists_Row(ByVal sqlString As String, ByVal ConnectionString As String) As Boolean
        Try
            Dim dt As DataTable = get_DataTable(sqlString, ConnectionString)
            ' Any row counts, whatever its values.
            If dt.Rows.Count = 0 Then Return False
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Private methods"

    Private Sub doLog(ByVal lastSqlStatement As String)
        If LogStatements Then
            ' Handlers run synchronously before the statement is sent. An exception thrown by a
            ' handler stops the statement from running.
            RaiseEvent Log(lastSqlStatement)
        End If
    End Sub

#End Region

End Class

#End Region

End Namespace
