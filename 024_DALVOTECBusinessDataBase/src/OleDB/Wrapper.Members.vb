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
        ''' Runs one statement with one parameter in a transaction, the shape used for binary
        ''' values: "INSERT ... VALUES (..., ?)". Under MySql the parameter's name and value go to
        ''' the MySQL client, which binds ? by position as OLE DB does; otherwise the parameter
        ''' must be an OleDbParameter.
        ''' </summary>
        Public Function execute(ByVal sqlString As String, ByVal parameter As System.Data.IDataParameter) As Boolean
            If Database = Formatter.SqlSyntax.MySql Then
                Me.ConnectionString = create_ConnectionString(ConnectionString)
                Dim connection As MySql.Data.MySqlClient.MySqlConnection = get_NewConnection(PoolAutoIncrease)
                If connection Is Nothing Then Return False
                Dim transaction As MySql.Data.MySqlClient.MySqlTransaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)
                Try
                    _lastSqlStatementExecuted = sqlString
                    doLog(sqlString)
                    Using command As New MySql.Data.MySqlClient.MySqlCommand(sqlString, connection, transaction)
                        command.Parameters.AddWithValue(parameter.ParameterName, parameter.Value)
                        command.ExecuteNonQuery()
                    End Using
                    transaction.Commit()
                    Return True
                Catch ex As Exception
                    transaction.Rollback()
                    Throw
                Finally
                    closeConnection(connection)
                End Try
            End If
            Dim parameters As New Generic.List(Of System.Data.OleDb.OleDbParameter)
            parameters.Add(CType(parameter, System.Data.OleDb.OleDbParameter))
            Return executeStatements(FunctionsShared.get_SqlSlots(sqlString), 0, True, False, String.Empty, parameters)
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
