Imports System.IO
Imports Gurock.SmartInspect

' The COM facade (023) names its classes in its Exception events through Funzioni.Get_ClassName.
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("DALVOTEC.DORSAZA.SDK.Net.COM")>

''' <summary>
''' Base of the SDK's data classes: one Database (Wrapper) per object, the Formatter helpers of its
''' SQL dialect, the cache switch and the error wrapping. The constructors set the connection string
''' and the shared local classes (Classi), whose *_UnderContruction flags stop the recursion.
''' </summary>
Public Class Base

    Private ReadOnly _database As New Database
    Private ReadOnly _formatter As FormatterShortcuts
    Private _cache As Boolean = True

    ''' <summary>
    ''' Reads the connection string from dorsaza.config (ConfigurationFile.DORSAZAConfigDefaultPath).
    ''' </summary>
    Public Sub New()
        Me.New(ConfigurationFile.Read(ConfigurationFile.DORSAZAConfigDefaultPath))
    End Sub

    ''' <summary>
    ''' Reads the connection string from the given configuration file.
    ''' </summary>
    Public Sub New(ByVal configFile As FileInfo)
        Me.New(ConfigurationFile.Read(configFile.FullName))
    End Sub

    Public Sub New(ByVal connectionString As String)
        _database.set_ConnectionString(connectionString)
        _formatter = New FormatterShortcuts(_database.DatabaseType)
        Classi.set_local_calls(connectionString)
    End Sub

    Public ReadOnly Property Database() As Database
        Get
            Return _database
        End Get
    End Property

    ''' <summary>
    ''' The Formatter helpers (Contains, Convert, Converter, Constants, Is, Nothing) for this
    ''' object's SQL dialect.
    ''' </summary>
    Public ReadOnly Property Formatter() As FormatterShortcuts
        Get
            Return _formatter
        End Get
    End Property

    ''' <summary>
    ''' The same helpers under the names some classes reach them by (DF.Formatter,
    ''' DF_DBWrapper.Formatter).
    ''' </summary>
    Friend ReadOnly Property DF() As Base
        Get
            Return Me
        End Get
    End Property

    Friend ReadOnly Property DF_DBWrapper() As Base
        Get
            Return Me
        End Get
    End Property

    Protected ReadOnly Property Contains() As Business.DataBase.Utilities.Formatter.Contains
        Get
            Return _formatter.Contains
        End Get
    End Property

    ''' <summary>
    ''' True: read results are kept in DF_cache.
    ''' </summary>
    Public Property Cache() As Boolean
        Get
            Return _cache
        End Get
        Set(ByVal value As Boolean)
            _cache = value
        End Set
    End Property

    Public Sub Cache_Clear()
        CacheLocal.DF_cache.deleteALL()
    End Sub

    Protected Shared ReadOnly Property LogEnabled() As Boolean
        Get
            Return SmartInspect.LogEnabled
        End Get
    End Property

    Protected Shared Function Logger() As Session
        Return SmartInspect.Logger
    End Function

    ''' <summary>
    ''' Wraps an error with the routine it passed through ("Class.Method" as Source), records it
    ''' in the error stack (Errors) and logs it. The caller throws the result. Data keys ex_Routine,
    ''' ex_ConnectionString and ex_LastSql give 023's Exception events their details.
    ''' </summary>
    Friend Function surroundEX(ByVal ex As Exception, ByVal routine As String) As Exception
        Dim result As New Exception(ex.Message, ex)
        result.Source = routine
        result.Data("ex_Routine") = routine
        result.Data("ex_ConnectionString") = Database.Wrapper.ConnectionString
        result.Data("ex_LastSql") = Database.Wrapper.LastSqlStatementExecuted
        DF_Errors.Set_CurrentError(result)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.LogException(result)
        Return result
    End Function

End Class

''' <summary>
''' The Formatter helpers of one SQL dialect (the one Database picked from the connection string).
''' </summary>
Public Class FormatterShortcuts
    Public ReadOnly Contains As Business.DataBase.Utilities.Formatter.Contains
    Public ReadOnly Convert As Business.DataBase.Utilities.Formatter.Convert
    Public ReadOnly Converter As Business.DataBase.Utilities.Formatter.Converter
    Public ReadOnly Constants As Business.DataBase.Utilities.Formatter.Constants
    Public ReadOnly [Is] As Business.DataBase.Utilities.Formatter.Is
    Public ReadOnly [Nothing] As Business.DataBase.Utilities.Formatter.Nothing

    Public Sub New(ByVal dialect As Business.DataBase.Objects.Enums.SqlSyntax)
        Contains = New Business.DataBase.Utilities.Formatter.Contains
        Convert = New Business.DataBase.Utilities.Formatter.Convert(dialect)
        Converter = New Business.DataBase.Utilities.Formatter.Converter(dialect)
        Constants = New Business.DataBase.Utilities.Formatter.Constants(dialect)
        [Is] = New Business.DataBase.Utilities.Formatter.Is
        [Nothing] = New Business.DataBase.Utilities.Formatter.Nothing(dialect)
    End Sub
End Class
