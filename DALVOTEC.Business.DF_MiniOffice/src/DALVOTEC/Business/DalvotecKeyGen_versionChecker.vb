Imports DALVOTEC.Business.DF_MiniOffice
Namespace Global.DALVOTEC.Business
    Friend Module DalvotecKeyGen_versionChecker
        ''' <summary>
        ''' Returns True when the running version is not covered by the licence, and also on any
        ''' malformed input. For example, licensed "2.x.x" against running "2.5.3" gives major 2 =
        ''' 2, then medium 9999 &gt; 5, so the result is False (compatible).
        ''' </summary>
        Friend Function check_VersionIncompatibility(ByVal LicensedVersion As String, ByVal RunningVersion As String) As Boolean
            Dim myReturn As Boolean = True
            Try
                Dim Notsure As Boolean = True
                ' Lower-casing lets "X" act as the wildcard "x".
                LicensedVersion = LicensedVersion.ToLower : RunningVersion = RunningVersion.ToLower
                ' Both strings must have exactly three dot-separated parts. Otherwise the result
                ' is incompatible.
                If Not (UBound(Split(LicensedVersion, ".")) = 2 And UBound(Split(RunningVersion, ".")) = 2) Then
                    Return True
                End If

                Dim arrLic As String() = Split(LicensedVersion, ".")
                Dim VLicMaj As Integer
                If arrLic(0) = "x" Then
                    ' A major "x" becomes 999, while the medium and minor wildcards become 9999.
                    VLicMaj = 999
                Else
                    VLicMaj = CInt(arrLic(0))
                End If
                Dim VLicMed As Integer
                If UBound(arrLic) >= 1 Then
                    If arrLic(1) = "x" Then
                        VLicMed = 9999
                    Else
                        VLicMed = CInt(arrLic(1))
                    End If
                Else
                    VLicMed = 0
                End If
                Dim VLicMin As Integer
                If UBound(arrLic) >= 2 Then
                    If arrLic(2) = "x" Then
                        VLicMin = 9999
                    Else
                        VLicMin = CInt(arrLic(2))
                    End If
                Else
                    VLicMin = 0
                End If

                Dim arrRun As String() = Split(RunningVersion, ".")
                ' The running version has no wildcard handling. A non-numeric part makes CInt
                ' throw, and the Catch then reports incompatible.
                Dim VRunMaj As Integer = CInt(arrRun(0))
                Dim VRunMed As Integer = CInt(arrRun(1))
                Dim VRunMin As Integer = CInt(arrRun(2))

                ' Compares major, then medium, then minor. Equal versions end at VLicMin >=
                ' VRunMin and count as compatible.
                If VLicMaj < VRunMaj Then Notsure = True
                If VLicMaj > VRunMaj Then Notsure = False
                If VLicMaj = VRunMaj Then
                    If VLicMed < VRunMed Then Notsure = True
                    If VLicMed > VRunMed Then Notsure = False
                    If VLicMed = VRunMed Then
                        If VLicMin >= VRunMin Then Notsure = False Else Notsure = True
                    End If
                End If
                myReturn = Notsure
            Catch ex As Exception
                Return True
            End Try
            Return myReturn
        End Function
    End Module
End Namespace
