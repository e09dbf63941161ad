Imports DALVOTEC.Business.DataBase.Objects

''' <summary>
''' Connection-string helpers.
''' </summary>
Public Class Helper

    ''' <summary>
    ''' Picks the SQL dialect from a connection string: the OLE DB provider when one is named,
    ''' otherwise the keywords of the SQL Server client (Initial Catalog, Integrated Security,
    ''' Trusted_Connection) or of the MySQL client (Server/Host with Uid/User, Port or Database).
    ''' Anything else is nd.
    ''' </summary>
    Public Shared Function Database(ByVal ConnectionString As String) As Enums.SqlSyntax
        Dim cs As String = If(ConnectionString, String.Empty).ToLower.Replace(" ", "")
        If cs.Contains("provider=") Then
            If cs.Contains("microsoft.jet.oledb") Then Return Enums.SqlSyntax.Access_JET_OLEDB
            If cs.Contains("microsoft.ace.oledb") Then Return Enums.SqlSyntax.Access_ACE_OLEDB
            If cs.Contains("sqlserver.ce") OrElse cs.Contains("sqlserverce") Then Return Enums.SqlSyntax.SqlServerCE_OLEDB
            If cs.Contains("sqloledb") OrElse cs.Contains("sqlncli") OrElse cs.Contains("msoledbsql") Then Return Enums.SqlSyntax.SqlServer_OLEDB
            If cs.Contains("mysql") Then Return Enums.SqlSyntax.MySql_OLEDB
            Return Enums.SqlSyntax.nd
        End If
        If cs.Contains(".sdf") Then Return Enums.SqlSyntax.SqlServerCE_SqlCeConnection
        If cs.Contains("initialcatalog=") OrElse cs.Contains("integratedsecurity=") OrElse cs.Contains("trusted_connection=") Then Return Enums.SqlSyntax.SqlServer_Native
        If (cs.Contains("server=") OrElse cs.Contains("host=")) AndAlso
           (cs.Contains("uid=") OrElse cs.Contains("user=") OrElse cs.Contains("userid=") OrElse cs.Contains("port=") OrElse cs.Contains("database=")) Then
            Return Enums.SqlSyntax.MySql
        End If
        Return Enums.SqlSyntax.nd
    End Function

    ''' <summary>
    ''' The SQL "IN (1,2,3)" test for a list of ids; an empty list gives "IN (NULL)", which matches
    ''' no row.
    ''' </summary>
    Public Shared Function [IN](ByVal ids As IEnumerable(Of Integer)) As String
        Dim list As String = String.Join(",", ids)
        Return "IN (" & If(list.Length > 0, list, "NULL") & ")"
    End Function

End Class
