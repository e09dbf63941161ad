' Groups the SDK's database settings and SQL execution. The nested ConnectionString class builds
' connection strings from resource templates, and the SqlServer and Access classes hold settings
' for each engine. The outer class owns a Wrapper that runs SQL, and set_ConnectionString must run
' before any query because it derives DatabaseType from the string and replaces the Wrapper with
' one built on it. Exceptions from the Wrapper and from an optional MegaTransactionHolder are
' re-raised through the Exception event and logged to SmartInspect when logging is enabled.
' Statements they log are appended to SqlStatements.
Imports System.IO
Imports DALVOTEC.Business.DataBase.Objects
Imports DALVOTEC.Business.DataBase.OleDB.Structures
Imports DALVOTEC.Business.DataBase.Utilities
Imports DALVOTEC.Business.DataBase.OleDB
Imports Gurock.SmartInspect

Public Class Database

    ''' <summary>
    ''' Raised by the Wrapper and MegaTransactionHolder exception handlers before SmartInspect
    ''' logging, so subscribers see errors from either source.
    ''' </summary>
    Public Event Exception(ByVal ex As System.Exception)

    Public Class ConnectionString
        Enum cns
            Access
            Sql_Server_Sicurezza_Integrata
            Sql_Server_Sicurezza_SqlServer
        End Enum

        ''' <summary>
        ''' Returns the raw resource template for Which with its placeholders still unfilled; a
        ''' value outside the enum matches no case and gives an empty string.
        ''' </summary>
        Friend Shared Function [Get](ByVal Which As cns) As String
            Dim res As String = String.Empty
            Try
                Select Case Which
                    Case cns.Access
                        res = My.Resources.ConnectionString_Access
                    Case cns.Sql_Server_Sicurezza_Integrata
                        res = My.Resources.ConnectionString_Sql_Server_Sicurezza_Integrata
                    Case cns.Sql_Server_Sicurezza_SqlServer
                        res = My.Resources.ConnectionString_Sql_Server_Sicurezza_SqlServer
                End Select
            Catch ex As System.Exception
                Throw ex
            End Try
            Return res
        End Function

        ''' <summary>
        ''' String.Replace is case-sensitive and replaces every occurrence, so a template lacking a
        ''' placeholder passes through unchanged.
        ''' </summary>
        Public Shared Function build_Access(ByVal mdbPath As String) As String
            Dim res As String = String.Empty
            Try
                res = My.Resources.ConnectionString_Access
                res = res.Replace("[password]", "ACCESS_PASSWORD_PLACEHOLDER")
                res = res.Replace("[dbFullPath]", mdbPath)
            Catch ex As System.Exception
                Throw ex
            End Try
            Return res
        End Function

        ''' <summary>
        ''' Uses the integrated-security template, so no user or password is inserted; only
        ''' "[catalog]" and "[dbAddress]" are filled.
        ''' </summary>
        Public Shared Function build_SqlServer(ByVal dataSource As String) As String
            Dim res As String = String.Empty
            Try
                res = My.Resources.ConnectionString_Sql_Server_Sicurezza_Integrata
                ' The catalog is always "DORSAZA" here, whatever SqlServer.Catalog holds.
                res = res.Replace("[catalog]", "DORSAZA")
                res = res.Replace("[dbAddress]", dataSource)
            Catch ex As System.Exception
                Throw ex
            End Try
            Return res
        End Function

        Public Shared Function build_SqlServer(ByVal dataSource As String, _
                                               ByVal usedID As String, _
                                               ByVal password As String) As String

            Dim res As String = String.Empty
            Try
                Dim contains As New Formatter.Contains

                ' When usedID fails contains.Text, the integrated overload is used and password is
                ' ignored; Exit Try skips the SQL Server login steps and goes straight to Return.
                If Not contains.Text(usedID) Then
                    res = build_SqlServer(dataSource)
                    Exit Try
                End If

                res = My.Resources.ConnectionString_Sql_Server_Sicurezza_SqlServer
                res = res.Replace("[catalog]", "DORSAZA")
                res = res.Replace("[dbAddress]", dataSource)
                res = res.Replace("[user]", usedID)
                res = res.Replace("[password]", password)
            Catch ex As System.Exception
                Throw ex
            End Try
            Return res
        End Function

    End Class

    ''' <summary>
    ''' A new instance with these defaults is created each time DatabaseType is set to SqlServer, so
    ''' earlier edits to the previous instance are dropped.
    ''' </summary>
    Public Class SqlServer
        Enum DatabaseSecurity
            Integrated
            SqlServer
        End Enum

        Public Property Security() As DatabaseSecurity = DatabaseSecurity.Integrated
        Public Property Login() As String = "DORSAZA"
        Public Property Password() As String = "SQL_PASSWORD_PLACEHOLDER"
        Public Property Server() As String = "(local)\SQLEXPRESS"
        Public Property Catalog() As String = "DORSAZA"

    End Class

    ''' <summary>
    ''' The constructor points mdbFullPath at a fixed file name beside the executing assembly.
    ''' </summary>
    Public Class Access

        Public Sub New()
            mdbFullPath = Get_CurrentPath_Mdb()
        End Sub

        Private Function Get_CurrentPath_Mdb() As String
            Dim sAssemblyLocation As FileInfo = _
                  New FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
            ' For example, an assembly in C:\App\bin gives C:\App\bin\Base Dati DorsaZa.mdb.
            Return sAssemblyLocation.DirectoryName & "\Base Dati DorsaZa.mdb"
        End Function

        Property User() As String = String.Empty
        Property Password() As String = "ACCESS_PASSWORD_PLACEHOLDER"
        Property mdbFullPath() As String

    End Class

    Public Property DB_SqlServer() As SqlServer = Nothing
    Public Property DB_Access() As Access = Nothing

    ''' <summary>
    ''' Declared WithEvents so its Exception and Log events reach the handlers below; assigning a
    ''' new Wrapper moves those handlers to the new instance. Until set_ConnectionString runs, it is
    ''' a Wrapper built without a connection string.
    ''' </summary>
    Private WithEvents _wrapper As New Wrapper

    Public ReadOnly Property Wrapper() As Wrapper
        Get
            Return _wrapper
        End Get
    End Property

    ''' <summary>
    ''' Also WithEvents: assigning through the property attaches the handlers to the new holder and
    ''' detaches them from the old one. The field stays Nothing until it is set.
    ''' </summary>
    Private WithEvents _megaTransactionHolder As MegaTransactionHolder
    Property MegaTransactionHolder() As MegaTransactionHolder
        Get
            Return _megaTransactionHolder
        End Get
        Set(ByVal value As MegaTransactionHolder)
            _megaTransactionHolder = value
        End Set
    End Property

    Private _database As Enums.SqlSyntax
    Private databaseUsed As Enums.SqlSyntax
    Property DatabaseType() As Enums.SqlSyntax
        Get
            Return _database
        End Get

        Set(ByVal value As Enums.SqlSyntax)
            ' Only Access, SqlServer and MySql are accepted. Any other value throws and leaves
            ' the current type and settings objects as they were.
            Select Case value
                ' Access and SqlServer also get a fresh settings object that replaces any previous
                ' one; MySql only changes the type and leaves both settings properties as they
                ' were.
                Case Enums.SqlSyntax.Access, Enums.SqlSyntax.SqlServer, Enums.SqlSyntax.MySql
                    _database = value

                    Select Case value
                        Case Enums.SqlSyntax.Access
                            DB_Access = New Access
                        Case Enums.SqlSyntax.SqlServer
                            DB_SqlServer = New SqlServer
                    End Select

                Case Else
                    Throw New System.Exception("Database non consentito")
            End Select
        End Set
    End Property

    Friend Sub set_ConnectionString(ByVal value As String)
        Try
            ' Setting DatabaseType first means an unsupported syntax throws before the current
            ' Wrapper is replaced.
            Me.DatabaseType = Business.DataBase.Utilities.Helper.Database(value)
            ' Replacing the field rebinds the WithEvents handlers, and Database is then copied so
            ' the Wrapper uses the same syntax as this class.
            _wrapper = New Wrapper(value)
            _wrapper.Database = Me.DatabaseType
            ' With statement logging on, the Wrapper raises Log, which fills SqlStatements through
            ' _wrapper_Log.
            _wrapper.LogStatements = True
            If SmartInspect.LogEnabled = True Then
                _wrapper.LogToFile = True
                _wrapper.LogFolder = SmartInspect.LogFolder
            End If
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    Public Function Test_Connection(ByRef reason As String) As Boolean
        Dim res As Boolean = False
        Try
            ' The WHERE 1=2 filter returns no rows, but the query still fails unless the
            ' connection opens and table Anagrafica with column IDcontatto exists, so both
            ' connectivity and schema are checked.
            Wrapper.Execute("SELECT IDcontatto FROM Anagrafica where 1=2")
            res = True
        Catch ex As System.Exception
            reason = ex.Message
            Throw ex
        End Try
        Return res
    End Function

    Private logSql As Boolean = False
    Private Function Get_LogSql() As Boolean
        Return logSql
    End Function
    Private Path_Log As String = String.Empty

    Public Sub set_LogSql(ByVal Value As Boolean, ByVal PathToLog As String)
        logSql = Value
        Path_Log = PathToLog
    End Sub

    Public Function Get_DBPredefinito() As Enums.SqlSyntax
        Return Me.DatabaseType
    End Function

    Private AvoidDebug As New List(Of String)
    Private ClassName As String = "DORSAZA.SDK.Net"
    Private id As Integer = 0

    ''' <summary>
    ''' Per-instance counter: the first call returns 1, the next returns 2, and so on.
    ''' </summary>
    Private Function Get_NewID() As Integer
        id = id + 1
        Return id
    End Function

    Private Sub _wrapper_Exception(ByVal ex As System.Exception) Handles _wrapper.Exception

        RaiseEvent Exception(ex)

        If SmartInspect.LogEnabled = True Then
            SmartInspect.Logger.LogException(ex)
        End If

    End Sub

    Private Sub _wrapper_Log(ByVal sqlStatement As String) Handles _wrapper.Log
        ' Every logged statement is appended here, and nothing in this class trims the list.
        SqlStatements.Add(sqlStatement)
        If SmartInspect.LogEnabled = True Then
            SmartInspect.Logger.LogSource("_wrapper_Log", sqlStatement, SourceId.Sql)
            ' The connection string is watched only after Remove_Password strips credentials from
            ' it.
            SmartInspect.Logger.WatchString("Connection string", Remove_Password(Wrapper.ConnectionString))
        End If
    End Sub

    ''' <summary>
    ''' Parses value as key/value pairs and drops the password keys used by SQL Server and Jet; the
    ''' builder matches keys case-insensitively and skips absent ones. For "Data Source=x;Pwd=y",
    ''' only the Data Source pair remains.
    ''' </summary>
    Private Shared Function Remove_Password(ByVal value As String) As String
        Dim builder As New System.Data.Common.DbConnectionStringBuilder()
        builder.ConnectionString = value
        For Each key As String In New String() {"Password", "Pwd", "Jet OLEDB:Database Password"}
            builder.Remove(key)
        Next
        Return builder.ConnectionString
    End Function

    Private Sub _megaTransactionHolder_Exception(ByVal ex As System.Exception) Handles _megaTransactionHolder.Exception

        RaiseEvent Exception(ex)

        If SmartInspect.LogEnabled = True Then
            SmartInspect.Logger.LogException(ex)
        End If

    End Sub


    ''' <summary>
    ''' Same as _wrapper_Log, but without watching the connection string.
    ''' </summary>
    Private Sub _megaTransactionHolder_Log(ByVal sqlStatement As String) Handles _megaTransactionHolder.Log
        SqlStatements.Add(sqlStatement)
        If SmartInspect.LogEnabled = True Then
            SmartInspect.Logger.LogSource("_megaTransactionHolder_Log", sqlStatement, SourceId.Sql)
        End If
    End Sub

    Private _SqlStatements As New List(Of String)
    Public ReadOnly Property SqlStatements() As List(Of String)
        Get
            Return _SqlStatements
        End Get
    End Property


    ''' <summary>
    ''' Converts each returned value to String and removes duplicates, filling both the returned
    ''' list and COM_Results for COM callers. For values "a", "b", "a", both hold "a" and "b".
    ''' COM_Results is replaced with an empty Collection before the query runs, so after a failure
    ''' the caller's reference holds an empty collection.
    ''' </summary>
    Friend Function Get_Collection_Strings(ByVal sqlString As String, ByRef COM_Results As Collection) As List(Of String)
        Dim items As New List(Of String)
        COM_Results = New Collection

        Try
            Dim listTemp As New List(Of String)
            For Each oRow In Get_Collection_Objects(sqlString)
                Dim value As String = oRow
                listTemp.Add(value)
            Next

            For Each value As String In listTemp.Distinct
                items.Add(value)
                COM_Results.Add(value)
            Next
        Catch ex As System.Exception
            Throw ex
        End Try

        Return items
    End Function

    ''' <summary>
    ''' Copies each item from Wrapper.Get_Rows into a list so the caller can enumerate the results
    ''' more than once.
    ''' </summary>
    Private Function Get_Collection_Objects(ByVal sqlString As String) As List(Of Object)
        Dim items As New List(Of Object)
        Try
            For Each oRow In Wrapper.Get_Rows(sqlString)
                items.Add(oRow)
            Next
        Catch ex As System.Exception
            Throw ex
        End Try

        Return items
    End Function

    ''' <summary>
    ''' Returns the Wrapper's Boolean result for SqlString, running it inside a transaction unless
    ''' UseTransaction is False; exceptions propagate to the caller.
    ''' </summary>
    Public Function Execute_Sql(ByVal SqlString As String, _
                                ByVal RoutineCaller As String, _
                                Optional ByVal UseTransaction As Boolean = True, _
                                Optional ByVal CommandTimeout As Integer = 60) As Boolean

        Execute_Sql = False
        Try
            Execute_Sql = Wrapper.Execute(SqlString, UseTransaction)
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

End Class
