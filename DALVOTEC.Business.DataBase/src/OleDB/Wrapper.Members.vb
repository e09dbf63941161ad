Imports DALVOTEC.Business.DataBase.Utilities

Namespace OleDB

    Partial Public Class Wrapper

        Private _connection As Object = Nothing

        ''' <summary>
        ''' The wrapper's own connection, opened on first use and again once it was closed.
        ''' MegaTransaction runs an entity's statements on it and closes it at the end. A function,
        ''' because a property named Connection would clash with get_Connection.
        ''' </summary>
        Public Function Connection() As Object
            If _connection Is Nothing OrElse _connection.State <> ConnectionState.Open Then
                _connection = get_Connection()
            End If
            Return _connection
        End Function

        ''' <summary>
        ''' Runs one statement whose ? marks take the parameters in order, in a transaction:
        ''' "INSERT ... VALUES (..., ?)". Under MySql the parameters' names and values go to the
        ''' MySQL client, which binds ? by position as OLE DB does; otherwise they must be
        ''' OleDbParameters (see Parameter).
        ''' </summary>
        Public Function execute(ByVal sqlString As String, ByVal ParamArray parameters() As System.Data.IDataParameter) As Boolean
            If Database = Formatter.SqlSyntax.MySql Then Return executeStatements_MySql(FunctionsShared.get_SqlSlots(sqlString), 0, True, False, String.Empty, parameters)
            Dim oleDbParameters As New Generic.List(Of System.Data.OleDb.OleDbParameter)
            For Each parameter As System.Data.IDataParameter In parameters
                oleDbParameters.Add(CType(parameter, System.Data.OleDb.OleDbParameter))
            Next
            Return executeStatements(FunctionsShared.get_SqlSlots(sqlString), 0, True, False, String.Empty, oleDbParameters)
        End Function

        ''' <summary>
        ''' A value for a ? of a statement, as the client of this Database takes it.
        ''' </summary>
        Public Function Parameter(ByVal name As String, ByVal value As Object) As System.Data.IDataParameter
            If Database = Formatter.SqlSyntax.MySql Then Return New MySql.Data.MySqlClient.MySqlParameter(name, If(value, DBNull.Value))
            Return New System.Data.OleDb.OleDbParameter(name, If(value, DBNull.Value))
        End Function

        ''' <summary>
        ''' The rows of a query whose ? marks take the parameters in order (see Parameter).
        ''' </summary>
        Public Function get_DataTable(ByVal sqlString As String, ByVal ParamArray parameters() As System.Data.IDataParameter) As DataTable
            Dim connection As System.Data.IDbConnection = get_NewConnection(PoolAutoIncrease)
            If connection Is Nothing Then Return Nothing
            _lastSqlStatementExecuted = sqlString
            doLog(sqlString)
            Try
                Using command As System.Data.IDbCommand = connection.CreateCommand()
                    command.CommandText = sqlString
                    For Each parameter As System.Data.IDataParameter In parameters
                        command.Parameters.Add(parameter)
                    Next
                    Dim table As New DataTable
                    table.Load(command.ExecuteReader())
                    Return table
                End Using
            Finally
                closeConnection(connection)
            End Try
        End Function

        ''' <summary>
        ''' The first column's values of a query with parameters, as get_Rows gives them.
        ''' </summary>
        Public Function get_Rows(ByVal sqlString As String, ByVal ParamArray parameters() As System.Data.IDataParameter) As ArrayList
            Dim rows As New ArrayList
            For Each row As DataRow In get_DataTable(sqlString, parameters).Rows
                If Formatter.Contains.AnyData(row.Item(0)) Then rows.Add(row.Item(0))
            Next
            Return rows
        End Function

        ''' <summary>
        ''' The first column of the first row of a query with parameters; Nothing without rows.
        ''' </summary>
        Public Function get_SingleData(ByVal sqlString As String, ByVal ParamArray parameters() As System.Data.IDataParameter) As Object
            Dim table As DataTable = get_DataTable(sqlString, parameters)
            If table.Rows.Count = 0 Then Return Nothing
            Return table.Rows(0).Item(0)
        End Function

#Region "Members the SDK (022) calls"

        ''' <summary>
        ''' Raised by the members below when a statement fails, before the error goes on.
        ''' </summary>
        Public Event Exception(ByVal ex As System.Exception)

        Private _logToFile As Boolean = False
        Private _logFolder As String = String.Empty

        ''' <summary>
        ''' True also appends each logged statement (see LogStatements) to the day's file
        ''' sql_yyyyMMdd.log in LogFolder.
        ''' </summary>
        Public Property LogToFile() As Boolean
            Get
                Return _logToFile
            End Get
            Set(ByVal value As Boolean)
                If value AndAlso Not _logToFile Then AddHandler Log, AddressOf writeLogFile
                If Not value AndAlso _logToFile Then RemoveHandler Log, AddressOf writeLogFile
                _logToFile = value
            End Set
        End Property

        Public Property LogFolder() As String
            Get
                Return _logFolder
            End Get
            Set(ByVal value As String)
                _logFolder = value
            End Set
        End Property

        Private Sub writeLogFile(ByVal sqlStatement As String)
            Dim folder As String = If(Formatter.Contains.AnyText(LogFolder), LogFolder, System.IO.Path.GetTempPath())
            System.IO.Directory.CreateDirectory(folder)
            SyncLock GetType(Wrapper)
                System.IO.File.AppendAllText(System.IO.Path.Combine(folder, "sql_" & Now.ToString("yyyyMMdd") & ".log"),
                                             Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & sqlStatement & Environment.NewLine)
            End SyncLock
        End Sub

        ''' <summary>
        ''' True when the query returns at least one row (exists_Row).
        ''' </summary>
        Public Function Exists(ByVal sqlString As String) As Boolean
            Return exists_Row(sqlString)
        End Function

        ''' <summary>
        ''' Runs the statement(s) like execute(sqlString, UseTransaction). With show_error False a
        ''' failure is only raised through the Exception event and the result is False.
        ''' </summary>
        Public Function execute(ByVal sqlString As String, ByVal show_error As Boolean, Optional ByVal UseTransaction As Boolean = True) As Boolean
            Try
                Return execute(sqlString, UseTransaction)
            Catch ex As System.Exception
                RaiseEvent Exception(ex)
                If show_error Then Throw
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The rows of a table already read.
        ''' </summary>
        Public Function get_DataRows(ByVal table As DataTable) As DataRowCollection
            Return table.Rows
        End Function

#End Region

    End Class

End Namespace
