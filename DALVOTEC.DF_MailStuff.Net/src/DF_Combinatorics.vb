Namespace Global.DALVOTEC.Math.DF_Combinatorics

    ''' <summary>
    ''' Every ordering of the given items (n! of them, repeated items giving repeated orderings),
    ''' each as a list, the first being the items in their given order.
    ''' </summary>
    Friend Class Permutations(Of T)
        Implements IEnumerable(Of IList(Of T))

        Private ReadOnly _values As IList(Of T)

        Friend Sub New(ByVal values As IList(Of T))
            _values = values
        End Sub

        Private Iterator Function permute(ByVal chosen As List(Of T), ByVal rest As List(Of T)) As IEnumerator(Of IList(Of T))
            If rest.Count = 0 Then Yield New List(Of T)(chosen)
            For i As Integer = 0 To rest.Count - 1
                Dim others As New List(Of T)(rest)
                others.RemoveAt(i)
                chosen.Add(rest(i))
                Dim e As IEnumerator(Of IList(Of T)) = permute(chosen, others)
                While e.MoveNext()
                    Yield e.Current
                End While
                chosen.RemoveAt(chosen.Count - 1)
            Next
        End Function

        Public Function GetEnumerator() As IEnumerator(Of IList(Of T)) Implements IEnumerable(Of IList(Of T)).GetEnumerator
            Return permute(New List(Of T), New List(Of T)(_values))
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

    End Class

End Namespace
