Partial Class Heuristics

    Partial Friend Class H4

        ''' <summary>
        ''' The known typo-squatting domains: the lines of TypoSquattingDomains.txt beside this
        ''' assembly, one domain a line, optionally followed by "# note"; blank lines skipped.
        ''' No file gives an empty list.
        ''' </summary>
        Private Function loadTypoSquattingDomains() As ArrayList
            Dim out As New ArrayList
            Dim file As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(H4).Assembly.Location), "TypoSquattingDomains.txt")
            If IO.File.Exists(file) Then
                For Each line As String In IO.File.ReadAllLines(file)
                    If line.Trim <> String.Empty Then out.Add(line.Trim.ToLower)
                Next
            End If
            Return out
        End Function

    End Class

End Class
