#Region "Imports directives"
Imports System.XML
#End Region
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Internals

Namespace Utilities.Prot.Dec

#Region " Dec "

	Friend Class Dec

        ''' <summary>
        ''' Passes the byte array and both strings unchanged to Rij.Dec and removes every null
        ''' character from what it returns. The remaining text is returned through
        ''' convert_ToStringEmpty, and any exception raised by Rij.Dec reaches the caller.
        ''' </summary>
        Friend Shared Function b(ByVal value As Byte(), ByVal s1 As String, ByVal s2 As String) As String

            Dim Str As String = String.Empty

            Try
                Str = Rij.Dec(value, s1, s2).Replace(vbNullChar, String.Empty)
            Catch ex As Exception
                Throw ex
            End Try

            Return FunctionsShared.convert_ToStringEmpty(Str)

        End Function

	End Class

#End Region

End Namespace
