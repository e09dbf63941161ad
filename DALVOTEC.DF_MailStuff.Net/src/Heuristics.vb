' Tests strings with independent heuristics that each return a Boolean and, on a hit, store the
' matching fragment in a read-only property of the class that ran the test. H1 first drops
' characters outside its Alphabet. It then looks for repeated blocks, runs of one character, two
' doubled characters side by side, and ascending runs of alphabet neighbours. H2 flags input that
' is only vowels, only consonants or only digits, and H3 flags a block that is a rearrangement of
' the block right after it. H4 matches a domain against a loaded list and, failing that, fetches
' its home page and searches it for fixed marker strings. Overloads in each class fill in defaults
' and funnel into one worker, so a stored fragment should be read right after a call that returned
' True.
Option Explicit On

Imports DALVOTEC.DF_DBWrapper.Net.Helper

Partial Friend Class Heuristics


    ''' <summary>
    ''' Holds the Alphabet used both for cleaning input and for the order sequenceTest treats as
    ''' consecutive, plus the BlockRepeated and BlockSequenced results filled by its tests.
    ''' </summary>
    Friend Class H1


        'Ibrido

        Private _alphabet As String = "0123456789 ABCDEFGHIJKLMNOPQRSTUVWXYZ abcdefghijklmnopqrstuvwxyz"

        '-------------------------------------------------------
        'Properties 
        '-------------------------------------------------------

        Friend Property Alphabet() As String
            Get
                Return _alphabet
            End Get
            Set(ByVal value As String)
                ' Replacing the alphabet changes both which characters cleanWord keeps and which
                ' index steps sequenceTest counts as a run.
                _alphabet = value
            End Set
        End Property

        ''' <summary>
        ''' Shared by repetitionTest, repetitionSingleCharTest and repetitionDoublePairCharTest;
        ''' only the recursive worker clears it, the other two write it only on a hit, so after a
        ''' False from them it may still hold an earlier result.
        ''' </summary>
        Friend ReadOnly Property BlockRepeated() As String
            Get
                Return _blockRepeated
            End Get
        End Property

        '-------------------------------------------------------

        '-------------------------------------------------------
        'Methods 
        '-------------------------------------------------------

        Private _blockRepeated As String

        ''' <summary>
        ''' Keeps, in their original order, only characters found in Alphabet, matched
        ''' case-sensitively; with the default alphabet letters, digits and spaces survive, so
        ''' "a-b.c" becomes "abc".
        ''' </summary>
        Private Function cleanWord(ByVal word As String) As String
            Dim clean As String = String.Empty
            Try
                Dim buffer As String = String.Empty
                For i As Integer = 0 To word.Length - 1
                    If Alphabet.IndexOf(word(i)) <> -1 Then
                        buffer = buffer + word(i)
                    End If
                Next
                clean = buffer
            Catch ex As Exception
                Throw ex
            End Try
            Return clean
        End Function

        ''' <summary>
        ''' Recursive search where aTestSq is the candidate block and RemainString is everything
        ''' after it. A hit needs the candidate length within minimalLenght..MaxLng and a copy of it
        ''' in the rest (anywhere when CharsInBetween, immediately next when not). Failing that it
        ''' retries the candidate's shorter suffixes, then grows the candidate by the first
        ''' character of the rest. Example: "abab", min 2, adjacent: "a"/"bab" fails, grows to
        ''' "ab"/"ab", StartsWith succeeds and the block is "ab".
        ''' </summary>
        Private Function repetitionTestInternal(ByVal aTestSq As String, ByVal RemainString As String, ByRef minimalLenght As Integer, ByRef MaxLng As Integer, ByRef CharsInBetween As Boolean) As Boolean
            Dim result As Boolean = False
            Try
                '-----------------------
                ' Pulisco la var per 
                ' evitare che rimangano 
                ' valori stantii
                _blockRepeated = String.Empty
                '-----------------------
                If CharsInBetween Then
                    ' Containment anywhere lets other characters sit between the copies: "abxab"
                    ' hits once the candidate grows to "ab" and "xab" contains it.
                    If RemainString.Contains(aTestSq) AndAlso minimalLenght <= aTestSq.Length AndAlso MaxLng >= aTestSq.Length Then
                        _blockRepeated = aTestSq
                        result = True
                        Exit Try
                    End If
                Else
                    ' Here the copy must follow at once, so "abxab" fails because no candidate is
                    ' directly followed by itself.
                    If RemainString.StartsWith(aTestSq) AndAlso minimalLenght <= aTestSq.Length AndAlso MaxLng >= aTestSq.Length Then
                        _blockRepeated = aTestSq
                        result = True
                        Exit Try
                    End If
                End If

                ' Dropping the first character tests blocks that begin later in the string;
                ' suffixes are tried only while the candidate is longer than minimalLenght, so the
                ' shortest tested is exactly minimalLenght characters.
                If aTestSq.Length > 1 AndAlso minimalLenght < aTestSq.Length Then
                    If repetitionTestInternal(aTestSq.Substring(1), RemainString, minimalLenght, MaxLng, CharsInBetween) Then
                        result = True
                        Exit Try
                    End If
                End If

                ' Growth stops once the candidate is as long as the rest, since no longer block
                ' could appear again in it; this last recursive call decides the result.
                If aTestSq.Length < RemainString.Length Then
                    result = repetitionTestInternal(aTestSq + RemainString(0), _
                                                    RemainString.Substring(1), _
                                                    minimalLenght, MaxLng, CharsInBetween)
                End If
            Catch ex As Exception
                Throw ex
            End Try

            Return result
        End Function

        Friend Function repetitionTest(ByVal word As String) As Boolean
            Dim result As Boolean = False
            Try
                ' Default: copies may have other characters between them.
                result = repetitionTest(word, True)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        Friend Function repetitionTest(ByVal word As String, ByVal charsInBeetween As Boolean) As Boolean
            Dim result As Boolean = False
            Try
                ' Default minimum block length is 2.
                result = repetitionTest(word, 2, charsInBeetween)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        Friend Function repetitionTest(ByVal word As String, ByVal minimalLenght As Integer, ByVal charsInBeetween As Boolean) As Boolean
            Dim result As Boolean = False
            Try
                ' Reduce the dim of the string
                Dim maxLenght As Integer = 22
                ' Cuts the word to its first 22 characters before cleaning and passes that cut
                ' length as the maximum, which the worker caps at 20; a 30-character word is cut
                ' to 22, and max 22 becomes 20, keeping the recursive search short.
                If (word.Length < maxLenght) Then maxLenght = word.Length
                word = word.Substring(0, maxLenght)

                result = repetitionTest(word, minimalLenght, word.Length, charsInBeetween)

            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        Friend Function repetitionTest(ByVal word As String, ByVal minimalLenght As Integer, ByVal maximumLenght As Integer, ByVal charsInBeetween As Boolean) As Boolean
            Dim result As Boolean = False
            Try
                word = cleanWord(word)

                ' A maximum below the minimum is raised to it, so min 5, max 3 searches only
                ' 5-character blocks; if minimalLenght exceeds 20 the cap leaves an empty range
                ' and nothing can match.
                If maximumLenght < minimalLenght Then maximumLenght = minimalLenght
                If maximumLenght > 20 Then maximumLenght = 20

                ' Fewer than two characters left after cleaning cannot hold a repeat.
                If word.Length < 2 Then
                    result = False
                    Exit Try
                End If

                ' Starts with the first character as candidate and the remaining characters as the
                ' search space.
                result = repetitionTestInternal(word(0), word.Substring(1), _
                                                minimalLenght, maximumLenght, charsInBeetween)

            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Looks for minimalLenght copies of one character in a row, ignoring case. Characters are
        ''' tried in Alphabet order, so the block reported belongs to the earliest character in that
        ''' order, not the leftmost run. Example: "xAAAy", min 3: uppercase entries never match
        ''' because the word side is lowercased, but lowercase 'a' matches at j=1 and the block is
        ''' "AAA" in its original case.
        ''' </summary>
        Friend Function repetitionSingleCharTest(ByVal word As String, ByVal minimalLenght As Integer) As Boolean

            Dim result As Boolean = False
            Try
                Dim flagFound As Boolean = False
                Dim c As String
                Dim j As Integer

                word = cleanWord(word)

                ' The cleaned word must be at least as long as the run asked for.
                If minimalLenght > word.Length Then Exit Try

                For i As Integer = 0 To Alphabet.Length - 1
                    c = Alphabet(i)
                    For j = 0 To word.Length - 1
                        ' The middle condition keeps Substring(j, minimalLenght) inside the word;
                        ' PadRight builds c repeated minimalLenght times for the comparison.
                        If word.Substring(j, 1).ToLower() = c AndAlso j + 1 + minimalLenght - 1 <= word.Length AndAlso word.Substring(j, minimalLenght).ToLower() = c.PadRight(minimalLenght, c).ToLower() Then
                            flagFound = True
                            _blockRepeated = word.Substring(j, minimalLenght)
                            Exit For
                        End If
                    Next

                    If flagFound Then Exit For

                Next
                result = flagFound

            Catch ex As Exception

                Throw ex

            End Try

            Return result

        End Function


        ''' <summary>
        ''' Flags two doubled characters back to back, such as "aabb" reported as "aa+bb", or "aaaa"
        ''' as "aa+aa". It first records every position where a character equals the next one,
        ''' ignoring case, then looks for a record starting exactly two positions after another;
        ''' reported pairs are lowercase.
        ''' </summary>
        Friend Function repetitionDoublePairCharTest(ByVal word As String) As Boolean

            Dim result As Boolean = False
            Try
                Dim flagFound As Boolean = False

                word = cleanWord(word)

                If 2 > word.Length Then Exit Try
                Dim output As New List(Of DoublePairCharInfo)
                Dim i As Integer = 0
                Dim c As String
                Dim j As Integer
                For curPos As Integer = 0 To Alphabet.Length - 1
                    c = Alphabet(curPos)

                    For j = 0 To word.Length - 1
                        ' Records may overlap: "aaa" yields positions 0 and 1, which are too close
                        ' to pair. The default alphabet contains the space twice, so each double
                        ' space is recorded twice at the same position, and those twins cannot
                        ' pair with each other either.
                        If word.Substring(j, 1).ToLower() = c AndAlso j + 1 + 2 - 1 <= word.Length AndAlso word.Substring(j, 2).ToLower() = c.PadRight(2, c).ToLower() Then
                            i += 1
                            ' IDs count up from 1 across all records, so each record has a
                            ' distinct ID even when positions repeat.
                            output.Add(New DoublePairCharInfo(i, j, c.PadRight(2, c).ToLower()))
                        End If
                    Next
                Next

                ' Fewer than two records cannot form a pair.
                If output.Count < 2 Then
                    flagFound = False
                Else
                    For Each DOUBLE1 As DoublePairCharInfo In output
                        ' IDs start at 1 and positions at 0, so every record built above passes
                        ' these checks.
                        If DOUBLE1.ID > 0 AndAlso DOUBLE1.Posizione > -1 Then
                            For Each DOUBLE2 As DoublePairCharInfo In output
                                If DOUBLE2.ID > 0 AndAlso DOUBLE2.Posizione > -1 Then
                                    ' DOUBLE1 is the left double and DOUBLE2 must start where
                                    ' DOUBLE1 ends; output is ordered by alphabet, not position,
                                    ' which is why every ordered pair of records is tried.
                                    If DOUBLE2.ID <> DOUBLE1.ID AndAlso DOUBLE2.Posizione = DOUBLE1.Posizione + DOUBLE1.Lunghezza Then
                                        _blockRepeated = DOUBLE1.Doppia + "+" + DOUBLE2.Doppia
                                        flagFound = True
                                        ' Leaves only the inner loop; the flag check below ends
                                        ' the outer one.
                                        Exit For
                                    End If
                                End If
                            Next
                            If flagFound Then Exit For
                        End If
                    Next
                End If
                result = flagFound

            Catch ex As Exception

                Throw ex

            End Try

            Return result

        End Function

        ''' <summary>
        ''' One doubled-character hit: its sequence number, start position, lowercased pair, and a
        ''' length that stays at its default of 2 because the constructor does not set it.
        ''' </summary>
        Private Class DoublePairCharInfo
            ' RC ok
            Private _doppia As String = String.Empty
            Private _posizione As Integer = -1
            Private _lunghezza As Integer = 2
            Private _id As Integer = -1

            Public Property Doppia() As String
                Get
                    Return _doppia
                End Get
                Set(ByVal value As String)
                    _doppia = value
                End Set
            End Property

            Public Property Posizione() As Integer
                Get
                    Return _posizione
                End Get
                Set(ByVal value As Integer)
                    _posizione = value
                End Set
            End Property

            Public Property Lunghezza() As Integer
                Get
                    Return _lunghezza
                End Get
                Set(ByVal value As Integer)
                    _lunghezza = value
                End Set
            End Property

            Public Property ID() As Integer
                Get
                    Return _id
                End Get
                Set(ByVal value As Integer)
                    _id = value
                End Set
            End Property

            Public Sub New(ByVal id As Integer, ByVal posizione As Integer, ByVal doppia As String)
                'RC ok
                Me.ID = id
                Me.Posizione = posizione
                Me.Doppia = doppia
            End Sub

        End Class

        Dim _blockSequenced As String

        Friend ReadOnly Property BlockSequenced() As String
            Get
                Return _blockSequenced
            End Get
        End Property

        Friend Function sequenceTest(ByVal word As String) As Boolean
            Dim result As Boolean = False

            Try
                ' Default run length is 3.
                result = sequenceTest(word, 3)
            Catch ex As Exception
                Throw ex
            End Try

            Return result
        End Function

        ''' <summary>
        ''' Finds minimalLenght characters in a row whose Alphabet indexes rise by exactly one each.
        ''' Example with the default alphabet: "xabcz" has a, b, c at 38, 39, 40 and returns "abc".
        ''' Descending "cba" and mixed-case "aBc" do not count, but because a space sits at index 10
        ''' between '9' and 'A', "9 A" does.
        ''' </summary>
        Friend Function sequenceTest(ByVal word As String, ByVal minimalLenght As Integer) As Boolean

            Dim result As Boolean = False

            Dim lenght As Integer
            Dim lastint As Integer = 0
            Dim actint As Integer = 0
            Dim curString As String

            Try
                '-----------------------
                ' Pulisco la var per 
                ' evitare che rimangano 
                ' valori stantii
                _blockSequenced = String.Empty

                lenght = 1

                word = cleanWord(word)
                ' A run of one would match any character, so at least two are required.
                If minimalLenght < 2 Then minimalLenght = 2

                If word.Length < 2 Then
                    result = False
                    Exit Try
                End If

                curString = word(0)
                ' IndexOf returns the first occurrence, so every space maps to index 10 in the
                ' default alphabet.
                actint = Alphabet.IndexOf(word(0))

                For i As Integer = 1 To word.Length - 1

                    lastint = actint
                    actint = Alphabet.IndexOf(word(i))

                    ' Se sono in sequenza
                    If lastint = actint - 1 Then
                        lenght += 1 ' aumenta il contatore
                        curString += word(i)
                        ' Tested right after each increment, so the first run to reach the length
                        ' ends the search and a longer run reports only its first minimalLenght
                        ' characters.
                        If lenght = minimalLenght Then
                            _blockSequenced = curString
                            result = True
                            Exit Try
                        End If
                    Else
                        ' azzera il contatore 
                        ' per contare le sequenze 
                        ' contigue
                        lenght = 1
                        curString = word(i)
                    End If

                Next

                result = False

            Catch ex As Exception

                Throw ex

            End Try

            Return result
        End Function

    End Class

    ''' <summary>
    ''' Classifies input by character class through Functions.contieneSolo with the
    ''' Enums.ContieneSolo values; it keeps no state.
    ''' </summary>
    Friend Class H2

        'Ibrido

        ' RC ok
        Public Function syntax(ByVal user As String) As Boolean
            Dim result As Boolean = False

            Try
                ' True when any of the vowel-only, consonant-only or digit-only checks matches.
                If check_SYNTAX_ERR_SYNTAX_MAYBE(user) Then result = True
            Catch ex As Exception
                Throw ex
            End Try

            Return result
        End Function

        Private Function check_SYNTAX_ERR_SYNTAX_MAYBE(ByVal user As String) As Boolean
            ' RC ok
            Dim result As Boolean = False

            Try
                ' OrElse stops at the first check that matches, so later checks run only when
                ' earlier ones fail.
                If check_SYNTAX_ERR_SYNTAX_UserOnlyVocali(user) OrElse _
                    check_SYNTAX_ERR_SYNTAX_UserOnlyConsonanti(user) OrElse _
                    check_SYNTAX_ERR_SYNTAX_UserOnlyVocali(user) OrElse _
                    check_SYNTAX_ERR_SYNTAX_UserOnlyNumeri(user) Then
                    result = True
                End If
            Catch ex As Exception

                Throw ex

            End Try

            Return result
        End Function

        Private Function check_SYNTAX_ERR_SYNTAX_UserOnlyVocali(ByVal user As String) As Boolean
            ' RC ok
            Dim result As Boolean = False

            Try
                ' The consonant test must also fail, so input for which contieneSolo reports both
                ' classes is not counted as vowel-only; the consonant check mirrors this rule.
                If Functions.contieneSolo(user, Enums.ContieneSolo.vocali) AndAlso _
                    Not Functions.contieneSolo(user, Enums.ContieneSolo.consonanti) Then
                    result = True
                End If
            Catch ex As Exception
                Throw ex
            End Try

            Return result
        End Function

        Private Function check_SYNTAX_ERR_SYNTAX_UserOnlyConsonanti(ByVal user As String) As Boolean
            ' RC ok
            Dim result As Boolean = False

            Try
                If Not Functions.contieneSolo(user, Enums.ContieneSolo.vocali) AndAlso _
                        Functions.contieneSolo(user, Enums.ContieneSolo.consonanti) Then
                    result = True
                End If
            Catch ex As Exception
                Throw ex
            End Try

            Return result
        End Function

        Private Function check_SYNTAX_ERR_SYNTAX_UserOnlyNumeri(ByVal user As String) As Boolean
            ' RC ok
            Dim result As Boolean = False

            Try
                ' Unlike the other two checks, this one has no opposing test.
                If Functions.contieneSolo(user, Enums.ContieneSolo.numeri) Then
                    result = True
                End If
            Catch ex As Exception
                Throw ex
            End Try

            Return result
        End Function

    End Class

    Friend Class H3

        'Ibrido

        Private _blockPermuted As String

        Friend ReadOnly Property BlockPermuted() As String
            Get
                Return _blockPermuted
            End Get
        End Property

        Friend Function permutationTest(ByVal user As String) As Boolean
            Dim result As Boolean = False
            Try
                ' Default block length is 3.
                result = permutationTest(user, 3)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        Friend Function permutationTest(ByVal user As String, ByVal lenght As Integer) As Boolean
            Dim result As Boolean = False
            Try

                ' Splits into whole blocks and drops the remainder: 8 characters with length 3
                ' give 2 blocks and ignore the last 2; at least two blocks are needed to compare
                ' neighbours.
                Dim blocks As Integer = Convert.ToInt16(Fix(user.Length / lenght))

                If blocks <= 1 Then Exit Try

                Dim a As String
                Dim coll As New ArrayList
                ' Lowercasing makes block comparison ignore case.
                user = user.ToLower
                For i As Integer = 0 To blocks - 1
                    coll.Add(user.Substring(i * lenght, lenght))
                Next

                For i As Integer = 0 To blocks - 1

                    ' The last block has no successor to compare with.
                    If i >= blocks - 1 Then Exit For
                    Dim origin As String = coll(i).ToString
                    Dim curr As String = coll(i + 1).ToString

                    ' Tries each arrangement of the next block's characters that the Permutations
                    ' enumerator yields; a hit is one that differs from that block yet equals the
                    ' previous one, so "abcbca" flags "abc", while identical blocks such as
                    ' "abcabc" never do.
                    Dim p As New DALVOTEC.Math.DF_Combinatorics.Permutations(Of Char)(curr.ToCharArray)
                    For Each item As IList(Of Char) In p
                        Dim builder As New System.Text.StringBuilder
                        For Each c As Char In item
                            builder.Append(c)
                        Next
                        a = builder.ToString
                        If a <> curr AndAlso a = origin Then
                            ' Only set here, so after False it keeps whatever an earlier call
                            ' left.
                            _blockPermuted = a
                            result = True
                            Exit Try
                        End If
                    Next
                Next

            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

    End Class

    Partial Friend Class H4

        ''' <summary>
        ''' Holds either the matched list entry from isInDomainTypoSquatting or the marker found in
        ''' a fetched page.
        ''' </summary>
        Private _typoSquatter As String = String.Empty
        Friend ReadOnly Property TypoSquatter() As String
            Get
                Return _typoSquatter
            End Get
        End Property

        ''' <summary>
        ''' Compares the lowercased, trimmed domain for exact equality with each entry from
        ''' loadTypoSquattingDomains. For entries containing '#', only the trimmed text before the
        ''' first '#' is compared, while the whole entry is stored in TypoSquatter. Entry text is
        ''' never lowercased, so an entry with capitals cannot match.
        ''' </summary>
        Private Function isInDomainTypoSquatting(ByVal domain As String) As Boolean

            Dim result As Boolean = False
            Dim c As String

            Try

                Dim domainColl As New ArrayList
                domainColl = loadTypoSquattingDomains()

                domain = domain.ToLower.Trim

                For Each curDomain As String In domainColl
                    c = curDomain
                    '---------------------------------------------
                    ' creata la variabile c per poter effettuare il
                    ' seguente controllo invece che con una semplice 
                    ' equal
                    If curDomain.Contains("#") Then c = curDomain.Split("#"c)(0).Trim()

                    If domain = c Then
                        _typoSquatter = curDomain
                        result = True
                        Exit Try
                    End If
                Next
                '---------------------------------------------

            Catch ex As Exception

                Throw ex

            End Try

            Return result

        End Function

        ''' <summary>
        ''' Scans page text for a fixed set of marker substrings in list order and records the first
        ''' found; the caller lowercases the page and all markers are lowercase, so the match
        ''' ignores case.
        ''' </summary>
        Private Function typoSquatterTest_internal(ByVal pageGrabbed As String) As Boolean

            Dim result As Boolean = False

            Try

                Dim list As New ArrayList
                list.Add("goadv.com")
                list.Add("fookinmail")
                list.Add("sedoparking")
                list.Add("domainsponsor")
                list.Add("acquirethisname")
                list.Add("sitoconsigliato")
                list.Add("/images/parked_layouts")
                list.Add("godaddy")
                list.Add("hitfarm")
                list.Add("domainmonster")
                list.Add("domainparking")
                list.Add("buydomains")
                list.Add("park4money")
                list.Add("ndparking")
                list.Add("parkowner@mail.example")
                list.Add("revenuedirect.com")
                For Each p As String In list
                    If pageGrabbed.Contains(p) Then
                        _typoSquatter = p
                        result = True
                        Exit Try
                    End If
                Next

            Catch ex As Exception

                Throw ex

            End Try

            Return result

        End Function

        Friend Function typoSquatterTest(ByVal domain As String) As Boolean

            Dim result As Boolean = False

            Try
                If Not isInDomainTypoSquatting(domain) Then

                    Dim httpCode As String

                    ' Prova a leggere il messaggio nudo e puro
                    httpCode = Functions.grabPage("http://" + domain + "/").ToLower()
                    If typoSquatterTest_internal(httpCode) Then
                        result = True
                        Exit Try
                    End If

                    httpCode = Functions.grabPage("http://www." + domain + "/").ToLower()
                    If typoSquatterTest_internal(httpCode) Then
                        result = True
                        Exit Try
                    End If

                Else
                    result = True
                    Exit Try
                End If

            Catch ex As Exception

                Throw ex

            End Try

            Return result

        End Function

    End Class

End Class
