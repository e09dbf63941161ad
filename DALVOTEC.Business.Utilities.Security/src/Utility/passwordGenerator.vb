' Generates random strings by drawing characters one at a time from an instance charset, using a
' fresh cryptographic random byte for each character. The nested charSets class supplies
' ready-made alphabets built from an uppercase letter constant, digits and symbol strings.
' generate_SoftwareSerials switches the instance to uppercase letters and digits and builds
' dash-separated 7-18-7 keys through generate. It rejects any key that repeats, or that matches an
' accepted or excluded key too closely position by position. The original charset is put back when
' that call ends, even when an exception is thrown.
Imports System

Namespace Utility
    Public Class passwordGenerator
        Public NotInheritable Class charSets
            ''' <summary>
            ''' Uppercase letters only; the properties below derive the lowercase and mixed forms
            ''' from it with ToUpper and ToLower.
            ''' </summary>
            Private Const _alpha As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
            Private Const _digits As String = "0123456789"

            Public Sub New()

            End Sub

            Public Shared ReadOnly Property symbol14 As String
                Get
                    Return "!@#$%^&*()-_+="
                End Get
            End Property

            Public Shared ReadOnly Property digits As String
                Get
                    Return charSets._digits
                End Get
            End Property

            Public Shared ReadOnly Property alpha As String
                Get
                    ' Yields 52 letters, uppercase first and then lowercase.
                    Return charSets._alpha.ToUpper() & charSets._alpha.ToLower()
                End Get
            End Property

            Public Shared ReadOnly Property alphaNumeric As String
                Get
                    Return charSets.alpha & charSets.digits
                End Get
            End Property

            Public Shared ReadOnly Property alphaUpperCaseNumeric As String
                Get
                    Return charSets._alpha.ToUpper() & charSets.digits
                End Get
            End Property

            Public Shared ReadOnly Property alphaLowerCaseNumeric As String
                Get
                    Return charSets._alpha.ToLower() & charSets.digits
                End Get
            End Property

            Public Shared ReadOnly Property alphaNumericSymbol14 As String
                Get
                    Return charSets.alphaNumeric & charSets.symbol14
                End Get
            End Property

            Public Shared ReadOnly Property all As String
                Get
                    ' Adds further punctuation, a space and a double quote (written as two quotes)
                    ' to the 76 characters of alphaNumericSymbol14.
                    Return charSets.alphaNumericSymbol14 & "~`[]{}|\:;"" '<>,.?/"
                End Get
            End Property
        End Class

        Private _Charset As String
        Public Property charSet() As String
            Get
                Return _Charset
            End Get
            Set(ByVal value As String)
                ' A value that fails checkCharset is ignored without error, so the previous
                ' charset stays in place.
                If checkCharset(value) Then
                    _Charset = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Returns a number from 1 to NumSides by taking one random byte (0 to 255) modulo
        ''' NumSides. For example, byte 200 with NumSides 62 gives 200 mod 62 = 14, so the result is
        ''' 15. NumSides must be positive.
        ''' </summary>
        Private Function generaCasuale(NumSides As Integer) As Integer
            Dim rng As New System.Security.Cryptography.RNGCryptoServiceProvider
            Dim randomBit(0) As Byte
            rng.GetBytes(randomBit)
            Dim curByte = Convert.ToInt32(randomBit(0))
            Return (curByte Mod NumSides) + 1
        End Function

        ''' <summary>
        ''' crea una parola casuale
        ''' </summary>
        Public Function generate(passwordLength As Integer) As String
            Dim sb As New System.Text.StringBuilder
            Try
                ' Reads the charset once through the property, so every character in one call
                ' comes from the same alphabet.
                Dim charSet As String = Me.charSet

                While sb.Length < passwordLength
                    ' The 1-based random value is shifted to a 0-based index for Substring. One
                    ' character is appended per pass, so a length of zero or less returns an empty
                    ' string.
                    sb.Append(charSet.Substring(generaCasuale(charSet.Length) - 1, 1))
                End While
            Catch ex As Exception

                Throw ex
            End Try
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' crea una parola casuale di 10 caratteri
        ''' </summary>
        Public Function generate() As String
            Try
                Return generate(10)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' genera una collezione di chiavi di produzione alfanumeriche maiuscole
        ''' </summary>
        Public Function generate_SoftwareSerials(quantity As Integer) As ArrayList
            Try
                ' Delegates with an empty exclusion list.
                Return generate_SoftwareSerials(quantity, New ArrayList)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' genera una collezione di chiavi di produzione alfanumeriche maiuscole rispetta i <paramref name="keysToExclude"/>!!!
        ''' </summary>
        Public Function generate_SoftwareSerials(quantity As Integer, keysToExclude As ArrayList) As ArrayList
            Dim result As New ArrayList
            Dim previousCharset As String = _Charset
            Try
                ' Copies the exclusions in uppercase so that comparisons with the uppercase
                ' generated keys ignore case; the caller's list is not modified.
                Dim tmpExcl As New ArrayList
                For Each key As String In keysToExclude
                    tmpExcl.Add(key.ToUpper)
                Next
                keysToExclude = tmpExcl

                ' This replaces the instance's charset until the call returns.
                Me.charSet = charSets.alphaUpperCaseNumeric
                While True
                    Dim NK As New Text.StringBuilder
                    ' Each segment comes from the uppercase-and-digit alphabet set above, so a key
                    ' is 7 + 1 + 18 + 1 + 7 = 34 characters.
                    NK.Append(generate(7))
                    NK.Append("-")
                    NK.Append(generate(18))
                    NK.Append("-")
                    NK.Append(generate(7))

                    ' A key is kept only if it is new and not similar to any accepted or excluded
                    ' key; a rejected key is simply regenerated on the next pass.
                    If NK.ToString.Length = 34 AndAlso _
                        Not result.Contains(NK.ToString.ToUpper) AndAlso _
                        Not keysToExclude.Contains(NK.ToString.ToUpper) AndAlso _
                        Not similar(NK.ToString, result) AndAlso _
                        Not similar(NK.ToString, keysToExclude) Then
                        result.Add(NK.ToString.ToUpper)
                    End If
                    ' The count is checked after each attempt, so with a quantity of zero or less
                    ' one pass still runs and one key can be returned.
                    If result.Count >= quantity Then
                        Exit While
                    End If
                End While

            Catch ex As Exception
                Throw ex
            Finally
                ' Writes the field directly to restore the charset that was in place before the
                ' call.
                _Charset = previousCharset
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Counts the positions where newKey matches each key and subtracts 2 for the two dashes
        ''' that line up in same-format keys. It reports similar at 20 percent of newKey's length or
        ''' more. For 34-character keys, 9 matches give 7/34 ≈ 20.6 percent (similar), and 8 give
        ''' 17.6 percent (not). A key longer than newKey makes Substring throw.
        ''' </summary>
        Private Function similar(newKey As String, keys As ArrayList) As Boolean
            Try
                Dim tmp As Integer = 0
                For Each key As String In keys
                    tmp = 0
                    For i As Integer = 0 To key.Length - 1
                        If key.Substring(i, 1) = newKey.Substring(i, 1) Then
                            tmp += 1
                        End If
                    Next
                    tmp = tmp - 2
                    If (tmp / newKey.Length * 100) >= 20 Then
                        Return True
                    End If
                Next
                Return False
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Public Sub New()
            ' Defaults to the widest alphabet.
            _Charset = charSets.all
        End Sub
        Public Sub New(charSet As String)
            ' Falls back to charSets.all when the argument fails checkCharset.
            _Charset = charSets.all
            If checkCharset(charSet) Then
                _Charset = charSet
            End If
        End Sub

        Private Function checkCharset(value As String) As Boolean
            Try
                ' Accepts only strings of two or more characters.
                If value IsNot Nothing AndAlso value <> String.Empty AndAlso value.Length > 1 Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Function
    End Class
End Namespace
