Namespace Global.DALVOTEC.Business.DataBase.Objects

    ''' <summary>
    ''' Holds the enums shared by the data-access libraries. It is a class, not a namespace, so that
    ''' Formatter can inherit it and callers reach one and the same SqlSyntax both as
    ''' Objects.Enums.SqlSyntax and as Formatter.SqlSyntax.
    ''' </summary>
    <Serializable()>
    Public MustInherit Class Enums

        ''' <summary>
        ''' The SQL dialect. Names that mean the same dialect share a value: 0 Access/Jet, 10 SQL
        ''' Server, 20 MySQL/MariaDB, 30 SQL Server CE, 9999 none (the values stored by the
        ''' control panel's settings).
        ''' </summary>
        Public Enum SqlSyntax As Integer
            Access = 0
            Access_JET_OLEDB = 0
            Access_ACE_OLEDB = 0
            MS_Access = 0
            DBMS_Jet = 0
            Jet4X = 0
            SqlServer = 10
            SqlServer_OLEDB = 10
            SqlServer_Native = 10
            MSSQL = 10
            Sql = 10
            MS_SQL = 10
            DBMS_SqlClient = 10
            SQL2000 = 10
            MySql = 20
            MySql_OLEDB = 20
            SqlServerCE = 30
            SqlServerCE_OLEDB = 30
            SqlServerCE_SqlCeConnection = 30
            nd = 9999
            Undefined = 9999
        End Enum

        ''' <summary>
        ''' Order of the date parts in a date literal.
        ''' </summary>
        Public Enum DateFormat As Integer
            ddmmyyyyHHMMSS = 0
            mmddyyyyHHMMSS = 10
        End Enum

    End Class

End Namespace

Namespace Global.DALVOTEC.Business.DataBase.Objects.Structures

    ''' <summary>
    ''' The system types that Converter.Number tells apart. GetType hands back the same instance for
    ''' the same type name, so callers compare with Is.
    ''' </summary>
    <Serializable()>
    Public NotInheritable Class SysType
        Public Shared ReadOnly [String] As New SysType(GetType(System.String))
        Public Shared ReadOnly [Byte] As New SysType(GetType(System.Byte))
        Public Shared ReadOnly [Decimal] As New SysType(GetType(System.Decimal))
        Public Shared ReadOnly [Double] As New SysType(GetType(System.Double))
        Public Shared ReadOnly [Single] As New SysType(GetType(System.Single))
        Public Shared ReadOnly Int16 As New SysType(GetType(System.Int16))
        Public Shared ReadOnly Int32 As New SysType(GetType(System.Int32))
        Public Shared ReadOnly Int64 As New SysType(GetType(System.Int64))

        Public ReadOnly Type As System.Type

        Private Sub New(ByVal type As System.Type)
            Me.Type = type
        End Sub

        Public Overloads Shared Function [GetType](ByVal typeName As System.String) As SysType
            For Each known As SysType In New SysType() {[String], [Byte], [Decimal], [Double], [Single], Int16, Int32, Int64}
                If known.Type.FullName = typeName Then Return known
            Next
            Return New SysType(System.Type.GetType(typeName))
        End Function
    End Class

End Namespace
