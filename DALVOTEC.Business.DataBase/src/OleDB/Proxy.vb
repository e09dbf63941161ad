' Gives callers one OLE DB connection on which writes and reads share a single open transaction.
' execute and execute_get_Identity pass their SQL through FunctionsShared.get_SqlSlots and run
' each non-blank slot under the current transaction. get_DataSet, get_DataRow and get_SingleData
' read through that same transaction, so they see its uncommitted changes. commit or rollback
' settles the work, and CloseConnection ends it. Every path that uses the connection locks on it,
' so calls from several threads run one at a time.
Imports System.Data.OleDb
Imports DALVOTEC.Business.DataBase.Utilities.Formatter
Imports DALVOTEC.Business.DataBase.Utilities.Build
Imports DALVOTEC.Business.DataBase.Utilities.BaseHelper
Imports DALVOTEC.Business.DataBase.Utilities.GenericValidator

Namespace OleDB
    ''' <summary>
    ''' Holds one OLE DB connection, opened in the constructor and closed by CloseConnection, and
    ''' one transaction begun on the first statement. Every later statement and query shares that
    ''' transaction until commit or rollback, and the next statement then begins a new one.
    ''' </summary>
    Public Class Proxy
        Inherits WrapperBaseClass
        ''' <summary>
        ''' Replaced in the constructor by an opened connection; CloseConnection sets it to Nothing
        ''' only when Close throws.
        ''' </summary>
        Private LocalConnection As New OleDbConnection
        Private LocalTransaction As OleDbTransaction = Nothing
        ''' <summary>
        ''' This flag, not whether LocalTransaction is Nothing, decides when a new transaction
        ''' begins, because LocalTransaction keeps the settled transaction after commit or rollback.
        ''' </summary>
        Private LocalTransactionStarted As Boolean = False
        ''' <summary>
        ''' Read only when a new transaction begins, so changing it affects the next transaction,
        ''' not the current one.
        ''' </summary>
        Public Property IsolationLevel() As System.Data.IsolationLevel = System.Data.IsolationLevel.ReadCommitted
        Public Sub New(ByVal ConnectionString As String)
            Me.New(ConnectionString, System.Data.IsolationLevel.ReadCommitted)
        End Sub
        Public Sub New(ByVal ConnectionString As String, ByVal IsolationLevel As System.Data.IsolationLevel)
            ' Only a string with text goes through create_ConnectionString; any other value
            ' reaches the connection unchanged.
            If Contains.AnyText(ConnectionString) Then
                ConnectionString = create_ConnectionString(ConnectionString)
            End If
            Me.IsolationLevel = IsolationLevel
            ' Opening here makes a bad connection string fail in the constructor rather than on
            ' the first statement.
            LocalConnection = get_NewConnection(ConnectionString)
        End Sub
        Public ReadOnly Property Transaction() As OleDbTransaction
            Get
                Return LocalTransaction
            End Get
        End Property
        ''' <summary>
        ''' Returns True once every slot has run; returns False with nothing run when there are no
        ''' slots or the connection isn't open, because executeStatements then reaches its end
        ''' without a Return.
        ''' </summary>
        Public Function execute(ByVal SqlString As String) As Boolean
            Try
                Return executeStatement(SqlString)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Private Overloads Function executeStatement(ByVal SqlString As String) As Boolean
            Try
                ' The literal 0 is passed ByRef, so the row count lands in a temporary and is
                ' discarded.
                Return executeStatements(FunctionsShared.get_SqlSlots(SqlString), 0)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Private Function get_NewConnection(ByVal ConnectionString As String) As OleDbConnection
            Try
                Dim rBuffer As New OleDbConnection(ConnectionString)
                Try : rBuffer.Open() : Catch ex As Exception : Throw ex : End Try
                Return rBuffer
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Private Overloads Function executeStatements(ByVal SqlSlots As List(Of String), ByRef RowsAffected As Integer) As Boolean
            Return executeStatements(SqlSlots, RowsAffected, False, String.Empty)
        End Function
        ''' <summary>
        ''' RowsAffected is added to, not reset, for each slot: starting at 0, slots that change 3
        ''' rows and then 2 rows leave it at 5. Identity holds the scalar of the last slot run.
        ''' </summary>
        Private Overloads Function executeStatements(ByVal SqlSlots As List(Of String), ByRef RowsAffected As Integer, ByVal ReturnsIdentity As Boolean, ByRef Identity As String) As Boolean
            '======================================================================================================================
            Const MethodName As String = "executeStatements"
            '======================================================================================================================
            If SqlSlots IsNot Nothing AndAlso SqlSlots.Count > 0 Then
                '========================================================================================================================================================
                Try
                    If LocalConnection IsNot Nothing AndAlso LocalConnection.State = ConnectionState.Open Then
                        ' Serializes concurrent callers so that two threads never use the
                        ' connection or start a transaction at the same time.
                        SyncLock LocalConnection
                            Dim affectedRows As Integer = 0
                            Dim lastSqlStatement As String = String.Empty
                            Try
                                ' Begun on first use and after a commit or rollback; every
                                ' later call joins the same transaction.
                                If Not LocalTransactionStarted Then
                                    LocalTransaction = LocalConnection.BeginTransaction(Me.IsolationLevel)
                                    LocalTransactionStarted = True
                                End If
                                For Each sqlSlot As String In SqlSlots
                                    If Contains.AnyText(sqlSlot) Then
                                        lastSqlStatement = sqlSlot
                                        Dim command As New OleDbCommand(sqlSlot, LocalConnection)
                                        ' OLE DB rejects a command on a connection with a pending
                                        ' transaction unless the command is given that
                                        ' transaction.
                                        command.Transaction = LocalTransaction
                                        If Not ReturnsIdentity Then
                                            affectedRows = command.ExecuteNonQuery()
                                            RowsAffected += affectedRows
                                        Else
                                            ' ExecuteScalar returns Nothing when the result has
                                            ' no rows, as for an insert, and Identity is then
                                            ' set to an empty string.
                                            Identity = System.Convert.ToString(command.ExecuteScalar())
                                        End If
                                        command = Nothing
                                    End If
                                Next
                                Return True
                            Catch ex As Exception
                                ' Rolls back the whole transaction, including uncommitted work
                                ' from earlier calls, and clears the flag so the next call begins
                                ' a new one.
                                LocalTransaction.Rollback()
                                LocalTransactionStarted = False
                                Throw ex
                            End Try
                        End SyncLock
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
                ' ========================================================================================================================================================
            End If
        End Function
        Public Sub CloseConnection()
            Try
                LocalConnection.Close()
            Catch ex As Exception
                LocalConnection = Nothing
            End Try
        End Sub
        ''' <summary>
        ''' When the connection isn't open, nothing is committed and the flag stays set; a failed
        ''' commit is followed by a rollback attempt and then rethrown.
        ''' </summary>
        Public Sub commit()
            Try
                If LocalConnection.State = ConnectionState.Open Then
                    LocalTransaction.Commit()
                    LocalTransactionStarted = False
                End If
            Catch ex As Exception
                LocalTransaction.Rollback()
                LocalTransactionStarted = False
                Throw ex
            End Try
        End Sub
        Public Sub rollback()
            rollback(False)
        End Sub
        ''' <summary>
        ''' With suppressError True, a failing rollback is silent; the public overload always passes
        ''' False, so its callers see the error.
        ''' </summary>
        Private Sub rollback(ByVal suppressError As Boolean)
            Try
                If LocalConnection.State = ConnectionState.Open Then
                    LocalTransaction.Rollback()
                    LocalTransactionStarted = False
                End If
            Catch ex As Exception
                If Not suppressError Then
                    Throw ex
                End If
            End Try
        End Sub
        Public Function get_DataRow(ByVal SqlString As String) As DataRow
            Try
                ' Takes the first row of the first result set; an empty result throws instead of
                ' returning Nothing.
                Return get_DataTable(SqlString).Rows(0)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Private Function get_DataTable(ByVal SqlString As String) As DataTable
            Try
                If LocalConnection Is Nothing Then
                    Return Nothing
                Else
                    SyncLock LocalConnection
                        Try
                            ' Called while this thread already holds the lock; get_DataSet takes
                            ' the same lock again, which works because SyncLock is re-entrant for
                            ' the owning thread.
                            Return get_DataSet(SqlString).Tables(0)
                        Catch ex As Exception
                            Throw ex
                        End Try
                    End SyncLock
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Function get_DataSet(ByVal SqlString As String) As DataSet
            Try
                If LocalConnection Is Nothing Then
                    Return Nothing
                Else
                    SyncLock LocalConnection
                        Try
                            Dim rBuffer As New DataSet
                            Dim Adapter As New OleDbDataAdapter(SqlString, LocalConnection)
                            ' Before the first statement LocalTransaction is Nothing, so the query
                            ' runs outside any transaction; after that it joins the open one and
                            ' sees its uncommitted changes.
                            Adapter.SelectCommand.Transaction = LocalTransaction
                            Adapter.Fill(rBuffer)
                            Adapter.Dispose()
                            Return rBuffer
                        Catch ex As Exception
                            Throw ex
                        End Try
                    End SyncLock
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Function get_SingleData(ByVal SqlString As String) As Object
            Try
                ' Unlike get_DataSet, this also returns Nothing when the connection exists but
                ' isn't open.
                If LocalConnection Is Nothing OrElse LocalConnection.State <> ConnectionState.Open Then
                    Return Nothing
                End If
                SyncLock LocalConnection
                    Try
                        Dim Command_Scalar As New OleDbCommand(SqlString, LocalConnection)
                        Command_Scalar.Transaction = LocalTransaction
                        Return Command_Scalar.ExecuteScalar
                    Catch ex As Exception
                        Throw ex
                    End Try
                End SyncLock
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Function execute_get_Identity(ByVal SqlString As String, ByRef SqlServer_Identity As String) As Boolean
            Try
                ' @@IDENTITY is SQL Server's last identity of the session, which this slot, a
                ' batch of its own, still sees (SCOPE_IDENTITY is NULL outside the insert's
                ' batch). Identity keeps the value of the last slot run, so this query must
                ' remain the final slot. The literal -1 lets the ByRef row count be discarded.
                SqlString += "; " & "SELECT @@IDENTITY AS LastID"
                Return executeStatements(FunctionsShared.get_SqlSlots(SqlString), -1, True, SqlServer_Identity)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
    End Class
End Namespace
