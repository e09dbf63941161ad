' Runs lists of SQL statements inside transactions, sending each list to MySQL when its wrapper's
' Database is SqlSyntax.MySql and to OLE DB otherwise. execute walks Entities in order, begins one
' ReadCommitted transaction per entity and runs its statements, then commits every begun
' transaction, or rolls all of them back if any statement or commit failed, and finally closes
' every entity's connection. execute_Driven runs statements in a connection and transaction the
' caller already owns, and never commits, rolls back or closes them. Both paths record each
' statement in LastSqlStatementExecuted and, when LogStatements is set, raise Log before running
' it. MegaTransactionHolder carries the pieces execute_Driven needs.
Imports DALVOTEC.Business.DataBase.Utilities.Finder
Imports DALVOTEC.Business.DataBase.Utilities.Formatter
Imports DALVOTEC.Business.DataBase.Utilities.Build
Imports DALVOTEC.Business.DataBase.Utilities.BaseHelper
Imports DALVOTEC.Business.DataBase.Utilities.GenericValidator


Namespace OleDB

    Public Class MegaTransaction
        ''' <summary>
        ''' Pairs a Wrapper, whose Database chooses the provider and whose Connection runs the
        ''' statements, with the statements to run on it, in order.
        ''' </summary>
        Public Class Entity
            Public Property Wrapper As Wrapper = Nothing
            Public Property Slots As List(Of String) = New List(Of String)()
            ''' <summary>
            ''' Keeps a reference to the caller's list, so changes made to that list before execute
            ''' still change what runs.
            ''' </summary>
            Public Sub New(ByVal slots As List(Of String), ByVal wrapper As Wrapper)
                Me.Wrapper = wrapper
                Me.Slots = slots
            End Sub
            Public Sub New()
            End Sub
        End Class
        ''' <summary>
        ''' Receives the statement text just before it runs, and only while LogStatements is True.
        ''' </summary>
        Public Delegate Sub LogEventHandler(ByVal sqlStatement As String)
        Public Event Log As LogEventHandler
        Private _entities As New List(Of MegaTransaction.Entity)
        Public Property Entities() As List(Of MegaTransaction.Entity)
            Get
                Return _entities
            End Get
            Set(ByVal value As List(Of MegaTransaction.Entity))
                _entities = value
            End Set
        End Property
        ''' <summary>
        ''' Set before each non-blank statement runs, so after a failure it holds the failing
        ''' statement; execute and execute_Driven both write it.
        ''' </summary>
        Private _lastSqlStatementExecuted As String = String.Empty
        Public ReadOnly Property LastSqlStatementExecuted As String
            Get
                Return _lastSqlStatementExecuted
            End Get
        End Property
        ''' <summary>
        ''' Runs every entity's statements first. The Finally block then commits or rolls back
        ''' all begun transactions and closes every entity's connection. A failed commit makes
        ''' the remaining transactions roll back and is rethrown after the connections are
        ''' closed; errors raised while rolling back or closing are caught and dropped there.
        ''' </summary>
        Public Sub execute()
            ' Transactions are gathered per provider so that Finally can settle all of them
            ' together; OLE DB ones are settled first, then MySQL ones.
            Dim commits_Maria As New List(Of MySql.Data.MySqlClient.MySqlTransaction)
            Dim commits_Jet As New List(Of System.Data.OleDb.OleDbTransaction)
            ' Cleared by the first failing statement, or in Finally by the first failing commit.
            ' A failing statement is rethrown, so later
            ' entities never begin a transaction and only those already begun are rolled back.
            Dim isCommittable As Boolean = True
            Try
                For Each ent As Entity In Entities
                    ' Any Database value other than SqlSyntax.MySql takes the OLE DB branch below.
                    Select Case ent.Wrapper.Database
                        Case SqlSyntax.MySql
                            Dim lastSqlStatement As String = String.Empty
                            Try
                                ' A failure here or in BeginTransaction, for example on a
                                ' connection that isn't open, is handled like a failing statement.
                                Dim cnx As MySql.Data.MySqlClient.MySqlConnection = ent.Wrapper.Connection
                                Dim trx As MySql.Data.MySqlClient.MySqlTransaction = cnx.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                                ' Recorded before any statement runs, so a failure inside this
                                ' entity still rolls its own transaction back in Finally.
                                commits_Maria.Add(trx)
                                For Each stmt As String In ent.Slots
                                    ' Blank or empty slots are skipped and never reach a command.
                                    If Contains.AnyText(stmt) Then
                                        lastSqlStatement = stmt
                                        _lastSqlStatementExecuted = lastSqlStatement
                                        doLog(lastSqlStatement)
                                        Dim c As New MySql.Data.MySqlClient.MySqlCommand(stmt, cnx)
                                        c.Transaction = trx
                                        c.ExecuteNonQuery()
                                        c.Dispose()
                                        c = Nothing
                                    End If
                                Next
                            Catch ex As Exception
                                isCommittable = False
                                Throw ex
                            End Try
                        Case Else
                            Dim lastSqlStatement As String = String.Empty
                            Try
                                Dim cnx As System.Data.OleDb.OleDbConnection = ent.Wrapper.Connection
                                Dim trx As System.Data.OleDb.OleDbTransaction = cnx.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                                commits_Jet.Add(trx)
                                For Each stmt As String In ent.Slots
                                    If Contains.AnyText(stmt) Then
                                        lastSqlStatement = stmt
                                        _lastSqlStatementExecuted = lastSqlStatement
                                        doLog(lastSqlStatement)
                                        Dim c As New System.Data.OleDb.OleDbCommand(stmt, cnx)
                                        c.Transaction = trx
                                        c.ExecuteNonQuery()
                                        c.Dispose()
                                        c = Nothing
                                    End If
                                Next
                            Catch ex As Exception
                                isCommittable = False
                                Throw ex
                            End Try
                    End Select
                Next
            Catch ex As Exception
                Throw ex
            Finally
                ' Holds only the first commit failure; later commit and rollback errors are
                ' dropped.
                Dim commitError As Exception = Nothing
                '=========================commit all sql statement or rollback everything==============================
                For Each cmt As System.Data.Common.DbTransaction In commits_Jet.Cast(Of System.Data.Common.DbTransaction).Concat(commits_Maria)
                    Try
                        If isCommittable Then
                            cmt.Commit()
                        Else
                            cmt.Rollback()
                        End If
                    Catch ex As Exception
                        If isCommittable Then
                            commitError = ex
                            isCommittable = False
                        End If
                    End Try
                Next
                '========================clean up connection============================
                For Each ent As Entity In Entities
                    closeConnection(ent)
                Next
                If commitError IsNot Nothing Then
                    Throw commitError
                End If
            End Try
        End Sub
        ''' <summary>
        ''' Connection and transaction arrive as Object and are converted to the provider types
        ''' chosen by database; all statements join the given transaction, and committing and
        ''' closing stay with the caller.
        ''' </summary>
        Public Sub execute_Driven(ByVal connection As Object, ByVal transaction As Object, ByVal database As SqlSyntax, ByVal slots As List(Of String))
            Try
                Select Case database
                    Case SqlSyntax.MySql
                        Dim lastSqlStatement As String = String.Empty
                        Try
                            Dim cnx As MySql.Data.MySqlClient.MySqlConnection = connection
                            Dim trx As MySql.Data.MySqlClient.MySqlTransaction = transaction
                            For Each stmt As String In slots
                                If Contains.AnyText(stmt) Then
                                    lastSqlStatement = stmt
                                    _lastSqlStatementExecuted = lastSqlStatement
                                    doLog(lastSqlStatement)
                                    Dim c As New MySql.Data.MySqlClient.MySqlCommand(stmt, cnx)
                                    c.Transaction = trx
                                    c.ExecuteNonQuery()
                                    c.Dispose()
                                    c = Nothing
                                End If
                            Next
                        Catch ex As Exception
                            Throw ex
                        End Try
                    Case Else
                        Dim lastSqlStatement As String = String.Empty
                        Try
                            Dim cnx As System.Data.OleDb.OleDbConnection = connection
                            Dim trx As System.Data.OleDb.OleDbTransaction = transaction
                            For Each stmt As String In slots
                                If Contains.AnyText(stmt) Then
                                    lastSqlStatement = stmt
                                    _lastSqlStatementExecuted = lastSqlStatement
                                    doLog(lastSqlStatement)
                                    Dim c As New System.Data.OleDb.OleDbCommand(stmt, cnx)
                                    c.Transaction = trx
                                    c.ExecuteNonQuery()
                                    c.Dispose()
                                    c = Nothing
                                End If
                            Next
                        Catch ex As Exception
                            Throw ex
                        End Try
                End Select
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Wraps the one statement in a single-item list so it follows the same path as the list
        ''' overload.
        ''' </summary>
        Public Sub execute_Driven(ByVal connection As Object, ByVal transaction As Object, ByVal database As SqlSyntax, ByVal sqlStatement As String)
            Try
                Dim slots As New List(Of String)
                slots.Add(sqlStatement)
                execute_Driven(connection, transaction, database, slots)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Errors from Close are swallowed so that one failing connection doesn't stop the rest
        ''' from being closed.
        ''' </summary>
        Private Sub closeConnection(ByVal entity As MegaTransaction.Entity)
            Try
                entity.Wrapper.Connection.close()
            Catch ex As Exception
            End Try
        End Sub
        Private _LogStatements As Boolean = False
        Public Property LogStatements() As Boolean
            Get
                Return _LogStatements
            End Get
            Set(ByVal value As Boolean)
                _LogStatements = value
            End Set
        End Property
        ''' <summary>
        ''' Called once per non-blank statement, just before its command runs.
        ''' </summary>
        Private Sub doLog(ByVal lastSqlStatement As String)
            If LogStatements Then
                RaiseEvent Log(lastSqlStatement)
            End If
        End Sub
    End Class

    Public Class Structures
        ''' <summary>
        ''' Bundles a MegaTransaction with a connection and transaction (OLE DB or MySQL), the shape
        ''' that execute_Driven takes.
        ''' </summary>
        Public Class MegaTransactionHolder
            Public Property MegaTransaction As MegaTransaction
            ''' <summary>
            ''' OleDbConnection and MySqlConnection both derive from DbConnection, so this one
            ''' property can hold either provider's connection.
            ''' </summary>
            Public Property Connection As System.Data.Common.DbConnection
            Public Property Transaction As System.Data.Common.DbTransaction
        End Class
    End Class

End Namespace
