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

    End Class

End Namespace
