' Keeps an in-memory list of exceptions in the order they are recorded and reads them back either
' as the latest entry or as a numbered text listing.
Imports DALVOTEC.Business.DataBase.Objects

Public Class Errors

    Private allErrors As New List(Of Exception)

    ''' <summary>
    ''' On an empty list, Item(-1) throws and the empty Catch swallows it, so a new blank Exception
    ''' is returned rather than Nothing.
    ''' </summary>
    Public Function Get_LastError() As Exception
        Dim res As New Exception
        Try
            res = allErrors.Item(allErrors.Count - 1)
        Catch ex As Exception
        End Try
        Return res
    End Function

    Public Function Get_Stack(Optional ByVal Last As Integer = 10) As String
        ' Any runtime error jumps to quit and returns the text built so far.
        On Error GoTo quit

        Dim res As String = String.Empty
        Dim Index As Integer
        Dim i As Integer
        Dim Initial As Integer

        If allErrors.Count <= 0 Then
            Return res
        End If

        ' Initial is the smaller of Last and the count. With 3 entries and Last 10 it is 3, which
        ' gives (1) for allErrors(2), (2) for allErrors(1) and (3) for allErrors(0), each written
        ' as "Source - Message".
        If allErrors.Count >= Last Then
            Initial = Last
        Else
            Initial = allErrors.Count
        End If

        For i = Initial To 1 Step -1
            Index = Index + 1
            If Len(Trim(res)) > 0 Then
                res = res & vbNewLine
            End If
            res = res & "(" & Index & ") " & allErrors(i - 1).Source & " - " & allErrors(i - 1).Message
        Next

quit:
        Return res
    End Function

    Public Function Set_CurrentError(ByVal ex As Exception) As Exception
        allErrors.Add(ex)

        Return ex
    End Function

    ''' <summary>
    ''' Records CustomError in the same list as Set_CurrentError and returns it, so a caller can
    ''' throw the result directly.
    ''' </summary>
    Public Function Set_CustomError(ByVal CustomError As Exception, ByVal db As Enums.SqlSyntax) As Exception
        allErrors.Add(CustomError)

        Return CustomError
    End Function

End Class
