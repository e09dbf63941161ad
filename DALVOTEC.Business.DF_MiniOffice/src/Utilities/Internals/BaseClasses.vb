Namespace Utilities.Internals.BaseClasses

    ''' <summary>Shared settings of the search classes.</summary>
    Public Class BaseObject

        ''' <summary>Thread priority the searches run at.</summary>
        Public Shared Priority As System.Threading.ThreadPriority = System.Threading.ThreadPriority.Normal

        ''' <summary>Build date and time of this library.</summary>
        Public Shared ReadOnly Property ReleaseDateFull() As String
            Get
                Return Format(IO.File.GetLastWriteTime(GetType(BaseObject).Assembly.Location), "yyyy-MM-dd HH:mm:ss")
            End Get
        End Property

        ''' <summary>Latest update date of the data sets held, or a notice when none is held.</summary>
        Public Shared Function DataAggiornamentoDati() As String
            Dim Data As String = String.Empty
            For Each k As Integer In [Enum].GetValues(GetType(Types.Kind))
                Dim DataKind As String = FunctionsShared.AggiornamentoDati(k)
                If DataKind > Data Then Data = DataKind
            Next
            If Data.Length = 0 Then Return "Dati non presenti"
            Return Data
        End Function

    End Class

End Namespace
