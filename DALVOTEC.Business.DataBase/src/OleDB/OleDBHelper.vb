Namespace OleDBHelper2

    ''' <summary>
    ''' Runs a command on an open OLE DB connection and returns its result sets.
    ''' </summary>
    Public NotInheritable Class OleDBHelper
        ''' <summary>
        ''' Builds a command of the given type on the caller's connection, adds the parameters in
        ''' array order unless the array is Nothing, and lets an OleDbDataAdapter fill a new DataSet
        ''' with one table per result set; the command and adapter are disposed, the connection is
        ''' not.
        ''' </summary>
        Public Shared Function ExecuteDataset(ByVal connection As System.Data.OleDb.OleDbConnection, ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray parameters As System.Data.OleDb.OleDbParameter()) As DataSet
            Using command As New System.Data.OleDb.OleDbCommand(commandText, connection)
                command.CommandType = commandType
                If parameters IsNot Nothing Then command.Parameters.AddRange(parameters)
                Dim ds As New DataSet
                Using adapter As New System.Data.OleDb.OleDbDataAdapter(command)
                    adapter.Fill(ds)
                End Using
                Return ds
            End Using
        End Function
    End Class

End Namespace
