' Returns the first character of a trimmed string as a digit, so " 7123" gives 7; input that
' Contains.Text rejects gives 0.
Imports DALVOTEC.Business
Public Class Legacy

    Public Shared Function startEAN13(ByVal value As String) As Integer
        Dim ris As Integer = 0
        Dim contains As New DataBase.Utilities.Formatter.Contains

        If contains.Text(value) Then
            value = value.Trim
            If value.Length > 0 Then
				Dim F As String
				F = Left(Trim(value), 1)
                If Len(F) > 0 Then
                    ' ASCII codes 48 to 57 are '0' to '9'; any other first character exits early,
                    ' returning 0.
                    If Asc(F) < 48 Or Asc(F) > 57 Then Exit Function
                    ris = Int(Val(F))
                End If
            End If
        End If

        startEAN13 = ris
    End Function


End Class
