Imports DALVOTEC.Business.DataBase.Objects.Enums

''' <summary>
''' The shared forms that the Wrapper (024), DFCache (002) and the SDK call on this Formatter.
''' Inheriting Objects.Enums makes Formatter.SqlSyntax the same enum as Objects.Enums.SqlSyntax.
''' </summary>
Partial Public Class Formatter
    Inherits Objects.Enums

    Partial Public Class Contains
        Private Shared ReadOnly sharedHelper As New Contains

        ''' <summary>
        ''' True when the text is not Nothing and not blank once trimmed.
        ''' </summary>
        Public Overloads Shared Function AnyText(ByVal value As String) As Boolean
            Return sharedHelper.Text(value)
        End Function

        Public Overloads Shared Function AnyText(ByVal value As Object) As Boolean
            Return sharedHelper.Text(value)
        End Function

        Public Overloads Shared Function AnyText(ByVal value As String, ByVal TrimSpaces As Boolean) As Boolean
            Return sharedHelper.Text(value, TrimSpaces)
        End Function

        ''' <summary>
        ''' True when the value is not Nothing, not DBNull and its text is not blank.
        ''' </summary>
        Public Shared Function AnyData(ByVal value As Object) As Boolean
            Return sharedHelper.Data(value)
        End Function
    End Class

    Partial Public Class Constants
        ''' <summary>
        ''' The smallest date the given syntax stores (see the instance NullDate).
        ''' </summary>
        Public Shared Function NullDate(ByVal DatabaseKind As SqlSyntax, ByVal useMinimumValue As Boolean) As Date
            Return New Constants(DatabaseKind).NullDate(useMinimumValue)
        End Function
    End Class

End Class
