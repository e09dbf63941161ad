Imports DALVOTEC.Business.DataBase.Objects
Imports DALVOTEC.Business.DataBase.Utilities

Public Class Database_Local

    ''' <summary>
    ''' DataBase default.
    ''' Access                         -> String.Empty
    ''' SqlServer                      -> DorsaZa
    ''' </summary>
    Public Function Get_defaultDBName(Optional ByVal DBType As Enums.SqlSyntax = Enums.SqlSyntax.nd) As String
        ' Stays empty unless SqlServer matches below, so Access, nd and any other value all return
        ' String.Empty.
        Dim default_Db_Name As String = String.Empty
        Dim Type As Enums.SqlSyntax = Enums.SqlSyntax.nd

        ' The parameter defaults to nd, so omitting it leaves Type at nd.
        If DBType <> Enums.SqlSyntax.nd Then
            Type = DBType
        End If

        If Type = Enums.SqlSyntax.Access Then default_Db_Name = String.Empty
        ' Passing Enums.SqlSyntax.SqlServer returns "DorsaZa".
        If Type = Enums.SqlSyntax.SqlServer Then default_Db_Name = "DorsaZa"

        Return default_Db_Name
    End Function

End Class
