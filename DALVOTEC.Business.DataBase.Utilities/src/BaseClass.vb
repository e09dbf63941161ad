''' <summary>
''' Base classes of the Formatter helpers.
''' </summary>
<Serializable()>
Public MustInherit Class BaseClass

    ''' <summary>
    ''' Holds the SQL dialect a helper writes for. Without one it is nd (no dialect).
    ''' </summary>
    <Serializable()>
    Public MustInherit Class Formatter
        Protected _Database As Objects.Enums.SqlSyntax = Objects.Enums.SqlSyntax.nd

        Public Property Database() As Objects.Enums.SqlSyntax
            Get
                Return _Database
            End Get
            Set(ByVal value As Objects.Enums.SqlSyntax)
                _Database = value
            End Set
        End Property
    End Class

End Class
