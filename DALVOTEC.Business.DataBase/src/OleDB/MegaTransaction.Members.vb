Imports DALVOTEC.Business.DataBase.Utilities

Namespace OleDB

    Partial Public Class MegaTransaction

        ''' <summary>
        ''' Runs the statements inside a transaction the caller began and still owns (commit,
        ''' rollback and close stay with the caller). The client follows the transaction's type.
        ''' </summary>
        Public Sub execute(ByVal transaction As System.Data.Common.DbTransaction, ByVal slots As List(Of String))
            Dim database As Formatter.SqlSyntax = Formatter.SqlSyntax.Access
            If TypeOf transaction Is MySql.Data.MySqlClient.MySqlTransaction Then database = Formatter.SqlSyntax.MySql
            execute_Driven(transaction.Connection, transaction, database, slots)
        End Sub

    End Class

    Partial Public Class Structures

        Partial Public Class MegaTransactionHolder

            Public Event Log(ByVal sqlStatement As String)
            Public Event Exception(ByVal ex As System.Exception)

            Private ReadOnly _wrapper As Wrapper = Nothing

            Public Sub New()
                MegaTransaction = New MegaTransaction
                AddHandler MegaTransaction.Log, Sub(sqlStatement) RaiseEvent Log(sqlStatement)
            End Sub

            ''' <summary>
            ''' A holder whose connection comes from the wrapper (same connection string and
            ''' client) when BeginTransaction is called.
            ''' </summary>
            Public Sub New(ByVal wrapper As Wrapper)
                Me.New()
                _wrapper = wrapper
            End Sub

            ''' <summary>
            ''' Opens a new connection through the wrapper and begins a ReadCommitted transaction
            ''' on it. A failure is raised through the Exception event and thrown.
            ''' </summary>
            Public Sub BeginTransaction()
                Try
                    Connection = CType(_wrapper.get_Connection(), System.Data.Common.DbConnection)
                    Transaction = Connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                Catch ex As System.Exception
                    RaiseEvent Exception(ex)
                    Throw
                End Try
            End Sub

        End Class

    End Class

End Namespace
