' Decides whether the user part of an address matches one of a fixed list of banned words, after
' its digits are removed and it is lowercased. notAllowedTest calls cleanWord and then records any
' matched word in a field that BlockNotAllowed exposes, so a caller reads the property after a
' True result.
#Region "Imports Directives"
Imports System
Imports System.Security
Imports Microsoft.VisualBasic
Imports System.Security.Permissions
#End Region

Partial Class Heuristics
    Friend Class H5
        '=================
        'h5.Not allowed words
        '================
        Private _numeri As String = "0123456789"
        Private _blockNotAllowed As String

        ''' <summary>
        ''' Holds the last matched word. It is written only on a match and never cleared, so after a
        ''' False result it still shows the previous hit, or Nothing if there was none.
        ''' </summary>
        Friend ReadOnly Property BlockNotAllowed() As String
            Get
                Return _blockNotAllowed
            End Get
        End Property

        'Pulisce un indirizzo poco valido
        Private Function cleanWord(ByVal word As String) As String
            Dim _tmp As String = String.Empty

            Try
                Dim s As String
                Dim c As Integer

                s = String.Empty
                For c = 0 To word.Length - 1
                    If _numeri.IndexOf(word(c)) = -1 Then
                        s &= word(c)
                    End If
                Next
                _tmp = s

            Catch ex As Exception
                Throw ex
            End Try


            Return _tmp
        End Function

        'Verifica se la parola contiene until di ban.
        Friend Function notAllowedTest(ByVal emailAddress As String) As Boolean
            Dim _result As Boolean = False
            Try
                Dim disallowedWord As New ArrayList()

                'Disallowed word
                Dim myWord As String = cleanWord(Functions.get_User(emailAddress)).ToLower()
                disallowedWord.Add("fuck")
                disallowedWord.Add("aaa")
                disallowedWord.Add("bbb")
                disallowedWord.Add("suck")
                disallowedWord.Add("culo")
                disallowedWord.Add("stronzo")
                disallowedWord.Add("stronzi")
                disallowedWord.Add("bitch")
                disallowedWord.Add("puttana")
                disallowedWord.Add("troia")
                disallowedWord.Add("bastard")
                disallowedWord.Add("shit")
                disallowedWord.Add("http")
                disallowedWord.Add("pingone")
                disallowedWord.Add("pussy")
                disallowedWord.Add("cazzo")
                disallowedWord.Add("cazzi")
                disallowedWord.Add("cacca")
                disallowedWord.Add("merda")
                disallowedWord.Add("piscia")
                disallowedWord.Add("piripicchio")

                ' The test is exact equality, not containment: "cazzo" matches but "cazzone" does
                ' not, and the first match ends the scan.
                For Each o As String In disallowedWord
                    If myWord = o Then
                        _blockNotAllowed = o
                        _result = True
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Throw ex
            End Try
            Return _result
        End Function
    End Class
End Class
