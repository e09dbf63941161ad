''' <summary>
''' Names that the SDK's files reach inside its own classes: DataBase.Utilities.Formatter (the
''' DataBase utilities of 005 seen through the SDK's Database class) and the dialect under its
''' several names, Helper.IN, Math.Round (System.Math seen through the SDK's Math class),
''' Impostazioni as a value in SmartInspect (the local settings object), Convert in Anagrafica
''' (the Formatter's Convert of its dialect), the local classes in Documenti.
''' </summary>
Partial Public Class Database
    Friend Class Utilities
        Friend Class Formatter
            Inherits Business.DataBase.Utilities.Formatter
        End Class
    End Class

    ''' <summary>
    ''' A binary value for the ? of a statement, as the client of this dialect takes it.
    ''' </summary>
    Friend Function BinaryParameter(ByVal name As String, ByVal value As Byte()) As IDataParameter
        If DatabaseType = Business.DataBase.Objects.Enums.SqlSyntax.MySql Then
            Return New MySql.Data.MySqlClient.MySqlParameter(name, MySql.Data.MySqlClient.MySqlDbType.LongBlob) With {.Value = value}
        End If
        Return New OleDb.OleDbParameter(name, OleDb.OleDbType.LongVarBinary, value.Length, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Current, value)
    End Function

    Friend ReadOnly Property SqlSyntax() As Business.DataBase.Objects.Enums.SqlSyntax
        Get
            Return DatabaseType
        End Get
    End Property

    Friend ReadOnly Property Syntax() As Business.DataBase.Objects.Enums.SqlSyntax
        Get
            Return DatabaseType
        End Get
    End Property

    Friend ReadOnly Property mDBType() As Business.DataBase.Objects.Enums.SqlSyntax
        Get
            Return DatabaseType
        End Get
    End Property

    Friend ReadOnly Property DBMS() As Business.DataBase.Objects.Enums.SqlSyntax
        Get
            Return DatabaseType
        End Get
    End Property
End Class

Partial Public Class Helper
    Friend Shared Function [IN](ByVal ids As IEnumerable(Of Integer)) As String
        Return Business.DataBase.Utilities.Helper.IN(ids)
    End Function
End Class

Partial Public Class Math
    Friend Shared Function Round(ByVal value As Decimal, ByVal decimals As Integer) As Decimal
        Return System.Math.Round(value, decimals)
    End Function

    Friend Shared Function Round(ByVal value As Double, ByVal decimals As Integer) As Double
        Return System.Math.Round(value, decimals)
    End Function
End Class

Partial Public Class SmartInspect
    Private Shared ReadOnly Property Impostazioni() As Impostazioni
        Get
            Return Classi.Impostazioni
        End Get
    End Property
End Class

Partial Public Class Anagrafica
    Private ReadOnly Property Convert() As Business.DataBase.Utilities.Formatter.Convert
        Get
            Return Me.Formatter.Convert
        End Get
    End Property
End Class

Partial Public Class Documenti
    Private ReadOnly Property Magazzino() As Magazzino
        Get
            Return Classi.Magazzino
        End Get
    End Property

    Private ReadOnly Property Identita() As Identita
        Get
            Return Classi.Identita
        End Get
    End Property

    Private ReadOnly Property MetaArticoli() As MetaArticoli
        Get
            Return Classi.MetaArticoli
        End Get
    End Property

    Private ReadOnly Property Banco() As Banco
        Get
            Return Classi.Banco
        End Get
    End Property

    Public Function Get_Clienti() As List(Of Objects.Strutture.Contatto)
        Return Get_Clienti(New Collection)
    End Function
End Class
