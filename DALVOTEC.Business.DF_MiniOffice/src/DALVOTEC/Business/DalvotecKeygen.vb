Imports DALVOTEC.Business.DF_MiniOffice
Imports System.Reflection

#Region "Dalvotec Key Generator"
Namespace Global.DALVOTEC.Business
    ''' <summary>
    ''' Builds licence keys from user, company, software name and four pad numbers. It also
    ''' validates a stored serial through register and ControlIsDemo, which read the module-level
    ''' ThisSoftware.
    ''' </summary>
    Friend Module DalvotecKeyGen
        Private Structure DalvotecProtection
            Public Serial As String
            Public Company As String
            Public UserName As String
            Public SoftwareName As String
        End Structure
        Private Structure SoftwareInfo
            Public Serial As String
            Public SoftwareName As String
            Public CurrentVersion As String
        End Structure
        ''' <summary>
        ''' Fifth key group, used when no version is given. That makes a seven-group key, which
        ''' ThisControlIsDemo rejects because it requires eight groups.
        ''' </summary>
        Private Const DummyHexCode As String = "A0C9D5"
        ''' <summary>
        ''' Eight dash-separated groups of X. ThisControlIsDemo cannot match its groups against the
        ''' hex hashes, so it is treated as demo.
        ''' </summary>
        Private Const LocalDummyCode As String = "XXXXX-XXXXX-XXXXX-XXXXX-XXXXXXXXXXXX-XXXX-XXX-XXXX"
        ''' <summary>
        ''' v1-v4 hold character-code sums taken from the input string; p1-p4 hold the four
        ''' five-character hex groups built from them.
        ''' </summary>
        Private Structure Pads
            Dim v1 As Integer
            Dim v2 As Integer
            Dim v3 As Integer
            Dim v4 As Integer
            Dim p1 As String
            Dim p2 As String
            Dim p3 As String
            Dim p4 As String
        End Structure
        Friend Structure EncryptionPad
            Public Key1 As Integer
            Public Key2 As Integer
            Public Key3 As Integer
            Public Key4 As Integer
        End Structure

        ''' <summary>
        ''' Filled by register and read by ControlIsDemo, so register has to run first. Before that,
        ''' the empty SoftwareName makes ThisControlIsDemo return True.
        ''' </summary>
        Private ThisSoftware As New SoftwareInfo
        ''' <summary>
        ''' Output layout is p1-p2-p3-p4-versionHex-hash-nameHash-hash when a version is given, and
        ''' ends after the name hash otherwise. On any exception the message text is returned
        ''' instead of a key.
        ''' </summary>
        Friend ReadOnly Property KeyCode(ByVal Company As String, ByVal UserName As String, _
                           ByVal SoftwareName As String, ByVal EncryptionPad As EncryptionPad, _
                           Optional ByVal SoftwareVersionAllowed As String = "", _
                           Optional ByVal GenerateDummyCode As Boolean = False) As String
            Get
                Try
                    If GenerateDummyCode Then Return LocalDummyCode
                    Dim ValoreTotale As Integer
                    SoftwareName = SoftwareName.ToUpper
                    ' The input is "UserName/Company/SOFTWARENAME", so changing the order in
                    ' assemblyInfo changes every key.
                    Dim ValoreStringa As String = assemblyInfo(Company, UserName, SoftwareName)
                    If ValoreStringa.Trim.Length = 0 Then Return Nothing
                    If EncryptionPad.Key1 = 0 And EncryptionPad.Key2 = 0 And EncryptionPad.Key3 = 0 And EncryptionPad.Key4 = 0 Then Return Nothing
                    ' The divisor grows with the input length: up to 500 characters it is 1, and
                    ' over 2000 it is 480. It must stay identical between generation and
                    ' verification.
                    If ValoreStringa.Length > 600000 Then ValoreStringa = Left(ValoreStringa, 600000)
                    ValoreStringa = ValoreStringa.Trim.PadRight(2, "@")
                    ValoreTotale = 1
                    If ValoreStringa.Length > 500 Then ValoreTotale = 5
                    If ValoreStringa.Length > 1000 Then ValoreTotale = 10
                    If ValoreStringa.Length > 2000 Then ValoreTotale = 480
                    If ValoreStringa.Length > 4000 Then ValoreTotale = 750
                    If ValoreStringa.Length > 8000 Then ValoreTotale = 1000
                    If ValoreStringa.Length > 100000 Then ValoreTotale = 10000

REM controllo che gli Ekey non siano > di 20,40 ,60 e 80 e rischino di sballare una verifica
                    If EncryptionPad.Key1 > 20 Then EncryptionPad.Key1 = Reduce(EncryptionPad.Key1, 20)
                    ' Keys above 20, 40, 60 and 80 are shrunk by Reduce; Key1 is handled the same
                    ' way on the preceding line.
                    If EncryptionPad.Key2 > 40 Then EncryptionPad.Key2 = Reduce(EncryptionPad.Key2, 40)
                    If EncryptionPad.Key3 > 60 Then EncryptionPad.Key3 = Reduce(EncryptionPad.Key3, 60)
                    If EncryptionPad.Key4 > 80 Then EncryptionPad.Key4 = Reduce(EncryptionPad.Key4, 80)

                    Dim TmpStringa As New Pads
                    ' v1 is the first character's code and v2 the last's. v3 and v4 sum the first
                    ' and last Fix(Length/2) characters, so for odd lengths the middle character
                    ' is in neither.
                    TmpStringa.v1 = get_ASC(ValoreStringa.Substring(0, 1))
                    TmpStringa.v2 = get_ASC(ValoreStringa.Substring(ValoreStringa.Length - 1, 1))
                    TmpStringa.v3 = get_ASC(ValoreStringa.Substring(0, Fix(ValoreStringa.Length / 2)))
                    TmpStringa.v4 = get_ASC(ValoreStringa.Substring(ValoreStringa.Length - Fix(ValoreStringa.Length / 2)))

                    Dim Stringa As String = Nothing
                    ' Each group uses the same formula with key multipliers 2, 4, 6 and 8 and
                    ' padding characters 0, 3, 8 and 7. Groups one and three keep the last five
                    ' hex digits, and groups two and four keep the first five.
                    Stringa = Hex(Fix((TmpStringa.v1 * TmpStringa.v3) / ValoreTotale + (TmpStringa.v2 / ValoreTotale) * TmpStringa.v4 * EncryptionPad.Key1 * 2)).PadRight(5, "0").ToUpper
                    TmpStringa.p1 = Stringa.Substring(Stringa.Length - 5, 5)

                    Stringa = Hex(Fix((TmpStringa.v1 * TmpStringa.v3) / ValoreTotale + (TmpStringa.v2 / ValoreTotale) * TmpStringa.v4 * EncryptionPad.Key2 * 4)).PadRight(5, "3").ToUpper
                    TmpStringa.p2 = Stringa.Substring(0, 5)

                    Stringa = Hex(Fix((TmpStringa.v1 * TmpStringa.v3) / ValoreTotale + (TmpStringa.v2 / ValoreTotale) * TmpStringa.v4 * EncryptionPad.Key3 * 6)).PadRight(5, "8").ToUpper
                    TmpStringa.p3 = Stringa.Substring(Stringa.Length - 5, 5)

                    Stringa = Hex(Fix((TmpStringa.v1 * TmpStringa.v3) / ValoreTotale + (TmpStringa.v2 / ValoreTotale) * TmpStringa.v4 * EncryptionPad.Key4 * 8)).PadRight(5, "7").ToUpper
                    TmpStringa.p4 = Stringa.Substring(0, 5)

                    Dim SerialCode As String = TmpStringa.p1 & "-" & TmpStringa.p2 & "-" & TmpStringa.p3 & "-" & TmpStringa.p4
                    ' The version is normalised to three parts: "2" becomes "2.x.x", "2.1" becomes
                    ' "2.1.x", and more than three parts are kept. It is then hex-encoded and
                    ' followed by a hash of everything so far, which ThisControlIsDemo checks as
                    ' Cod(5).
                    If SoftwareVersionAllowed.Trim.Length > 0 Then

                        If Not (SoftwareVersionAllowed.Contains(".")) Then
                            SoftwareVersionAllowed = SoftwareVersionAllowed & ".x.x"
                        ElseIf Split(SoftwareVersionAllowed, ".").Length = 2 Then
                            SoftwareVersionAllowed = SoftwareVersionAllowed & ".x"
                        ElseIf Split(SoftwareVersionAllowed, ".").Length > 3 Then
                        End If

                        SerialCode = SerialCode & "-" & get_Hex(SoftwareVersionAllowed)
                        SerialCode = SerialCode & "-" & get_Hash(SerialCode)
                    Else
                        SerialCode = SerialCode & "-" & DummyHexCode
                    End If
                    ' The name is upper-cased and hex-encoded before hashing, matching what
                    ' ThisControlIsDemo recomputes for Cod(6).
                    SerialCode = SerialCode & "-" & get_Hash(get_Hex(SoftwareName.ToUpper))
                    ' The final group hashes all the previous groups and dashes, and is checked as
                    ' Cod(7).
                    SerialCode = SerialCode & "-" & get_Hash(SerialCode)
                    Return SerialCode.Trim.ToUpper
                Catch ex As Exception

                    Return ex.Message
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Sums code*position + 18 + position over the characters and returns the total in hex. For
        ''' "AB": 65*1+18+1 = 84, plus 66*2+18+2 = 152, gives 236, which is "EC".
        ''' </summary>
        Private Function get_Hash(ByVal Stringa As String) As String
            On Error GoTo ERR_Handler
            Dim Conta As Long
            Dim Valore As Long
            Dim Pos As Integer

            For Pos = 1 To Len(Stringa)
                Conta = Conta + 1
                Valore = Valore + _
                         (Asc(Mid(Stringa, Pos, 1)) * Conta + _
                         18) + Conta
            Next Pos
            Return Hex(Valore)
ERR_Handler:
            Return Hex(0)
        End Function
        ''' <summary>
        ''' Concatenates each character's code in hex without zero padding. "1.x" gives "312E78".
        ''' get_StringHexed reads back pairs, so the round trip holds only for codes of two hex
        ''' digits.
        ''' </summary>
        Private Function get_Hex(ByVal Stringa As String) As String
            Try
                Dim CurrentPos As Integer
                Dim StringToReturn As String = String.Empty
                For CurrentPos = 1 To Len(Stringa)
                    StringToReturn = StringToReturn & Hex(Asc(Mid(Stringa, CurrentPos, 1)))
                Next CurrentPos
                Return StringToReturn
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function
        ''' <summary>
        ''' Reads the string two hex digits at a time and turns each pair back into a character. A
        ''' bad pair throws, and the Catch then returns String.Empty.
        ''' </summary>
        Private Function get_StringHexed(ByVal HexStringa As String) As String
            Try
                Dim Res As String
                Dim I As Integer
                Res = String.Empty
                For I = 1 To Len(HexStringa) Step 2
                    Res = Res & Chr("&H" & Mid(HexStringa, I, 2))
                Next I
                Return Res
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function
        ''' <summary>
        ''' Doubles the value, then divides by four, rounding into the Integer, until it falls below
        ''' Max. Reduce(50, 20) goes 100, then 25, then 6, giving 6. A zero result or an overflow
        ''' gives 10.
        ''' </summary>
        Private Function Reduce(ByVal ToReduce As Integer, ByVal Max As Integer) As Integer
            Try
                Dim R As Integer = ToReduce * 2
                Do
                    R = R / 4
                    If R < Max Then
                        If R > 0 Then
                            Return Fix(R)
                        Else
                            Return 10
                        End If
                    End If
                Loop
            Catch ex As Exception
                Return 10
            End Try
        End Function

        ''' <summary>
        ''' Sums Asc over every character, so any string of any length maps to one integer.
        ''' </summary>
        Private Function get_ASC(ByVal StringToConvert As String) As Integer
            Try
                Dim ValoreASC As Integer, t As String
                For Each t In StringToConvert
                    ValoreASC = ValoreASC + Asc(t)
                Next t
                Return ValoreASC
            Catch ex As Exception
                Return 0
            End Try
        End Function
        ''' <summary>
        ''' Regenerates the key from the same inputs and compares the whole string; nothing is
        ''' parsed out of CodeToVerify.
        ''' </summary>
        Friend Function isCodeValid(ByVal CodeToVerify As String, ByVal Company As String, ByVal UserName As String, ByVal SoftwareName As String, ByVal EncryptionPad As EncryptionPad, Optional ByVal SoftwareVersionAllowed As String = "") As Boolean
            Return KeyCode(Company, UserName, SoftwareName, EncryptionPad, SoftwareVersionAllowed) = CodeToVerify
        End Function
        ''' <summary>
        ''' Each value is below its Reduce threshold (20, 40, 60, 80), so KeyCode uses them
        ''' unchanged.
        ''' </summary>
        Private ReadOnly Property Pad() As EncryptionPad
            Get
                Pad.Key1 = 12
                Pad.Key2 = 19
                Pad.Key3 = 25
                Pad.Key4 = 29
            End Get
        End Property
        Private Function assemblyInfo(ByVal Company As String, ByVal UserName As String, ByVal SoftwareName As String) As String
            Return UserName & "/" & Company & "/" & SoftwareName
        End Function
        Friend Function version() As String
            Return version(False)
        End Function
        Friend Function version(ByVal SmallVersion As Boolean) As String
            If Not (SmallVersion) Then
                Return Assembly.GetExecutingAssembly.GetName.Version.ToString
            Else
                Return Assembly.GetExecutingAssembly.GetName.Version.ToString.Split(CChar("."))(0) & "." & _
                        Assembly.GetExecutingAssembly.GetName.Version.ToString.Split(CChar("."))(1) & "." & _
                        Assembly.GetExecutingAssembly.GetName.Version.ToString.Split(CChar("."))(2)
            End If
        End Function
        Friend Function register(ByVal Serial As String) As Boolean
            Return register(Serial, String.Empty)
        End Function

        ''' <summary>
        ''' With no name given, the executing assembly's name is used. That name must match, after
        ''' upper-casing, the name the key was generated for.
        ''' </summary>
        Friend Function register(ByVal Serial As String, ByVal SoftwareName As String) As Boolean
            Dim OkToRun As Boolean = False
            Try

                ' Serials on the block list are compared trimmed and case-insensitively, and are
                ' refused before any state is stored.
                If serialiDaDisabilitare(Serial) Then Return False
                ThisSoftware.Serial = Serial
                If SoftwareName <> String.Empty AndAlso SoftwareName.Trim.Length > 0 Then
                    ThisSoftware.SoftwareName = SoftwareName.Trim
                Else
                    ThisSoftware.SoftwareName = Assembly.GetExecutingAssembly.GetName.Name.ToString
                End If
                ThisSoftware.CurrentVersion = version(True)

                ' Running is allowed only when ControlIsDemo reports False for the values just
                ' stored.
                OkToRun = Not (ControlIsDemo())
            Catch ex As Exception
                Throw ex
            End Try
            Return OkToRun
        End Function
        ''' <summary>
        ''' Returns True on a match. With no match it falls out of the loop and returns the Boolean
        ''' default, False.
        ''' </summary>
        Private Function serialiDaDisabilitare(ByVal Serial As String) As Boolean
            Try
                Dim SerialiNonValidi As New List(Of String)
                SerialiNonValidi.Add("4DF23-3239D-00015-74FF8-332E782E78-84DD-4E98-DEFC")
                For Each s In SerialiNonValidi
                    If Serial.Trim.ToLower = s.Trim.ToLower Then
                        Return True
                    End If
                Next
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Friend Function ControlIsDemo() As Boolean
            Return ThisControlIsDemo(ThisSoftware.Serial, ThisSoftware.SoftwareName, ThisSoftware.CurrentVersion)
        End Function
        ''' <summary>
        ''' Any failed step or exception returns True (demo); False is reached only when every check
        ''' passes.
        ''' </summary>
        Private Function ThisControlIsDemo(ByVal SerialCode As String, ByVal SoftwareName As String, ByVal VersionToCheck As String) As Boolean
            Try
                ThisControlIsDemo = True
                If Trim(VersionToCheck) = "" Then VersionToCheck = "x.x.x"
                If Trim(SoftwareName) = "" Then Return True
                SoftwareName = SoftwareName.ToUpper
                Dim Cod() As String = Split(SerialCode, "-")
                ' Only eight-group keys can pass, so keys generated without a version are always
                ' demo.
                If Cod.Length <> 8 Then Return True

                If Not (verifyHash(Cod(0) & "-" & Cod(1) & "-" & Cod(2) & "-" & Cod(3) & "-" & Cod(4) & "-" & _
                                Cod(5) & "-" & Cod(6), Cod(7))) Then Return True
                ' Cod(5) must hash the first five groups, and Cod(7) the first seven. Altering any
                ' group breaks one of these.
                If Not (verifyHash(Cod(0) & "-" & Cod(1) & "-" & Cod(2) & "-" & Cod(3) & "-" & Cod(4), Cod(5))) Then Return True

                ' Cod(4) is the hex-encoded licensed version written by KeyCode.
                Dim LicensedVersion As String = get_StringHexed(Cod(4))
                If LicensedVersion = "" Then Return True

                If check_VersionIncompatibility(LicensedVersion, VersionToCheck) Then Return True

                ' Not demo only when Cod(6) equals the hash of the hex-encoded upper-cased
                ' software name.
                Return Not (get_Hash(get_Hex(SoftwareName)) = Cod(6))
            Catch ex As Exception
                Return True
            End Try
        End Function
        Private Function verifyHash(ByVal Value As String, ByVal HashToVeriify As String) As Boolean
            Dim Hash As String = get_Hash(Value)
            Return Hash = HashToVeriify
        End Function
        ''' <summary>
        ''' Rnd*10 truncated plus one gives 1 to 10. Values 8, 9 and 10 return True, so roughly
        ''' three reads in ten say demo, and each read reseeds from the timer.
        ''' </summary>
        Friend ReadOnly Property forceDemo() As Boolean
            Get
                Try
                    Dim Numero As Integer = 10
                    Randomize()
                    Numero = Int(Rnd() * 10) + 1
                    If Numero > 7 Then
                        Return True
                    Else
                        Return False
                    End If
                Catch ex As Exception
                    Return True
                End Try
            End Get
        End Property

    End Module
End Namespace 'DALVOTEC.Business
#End Region
