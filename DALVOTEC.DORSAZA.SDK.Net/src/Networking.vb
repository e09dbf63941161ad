Imports DALVOTEC.Business

Public Class Networking

    ''' <summary>
    ''' Identifica i mac address delle schede di rete presenti nel pc
    ''' ritornando la prima scheda attiva, se trovata. In caso contrario 
    ''' ritorna il primo mac address trovato
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Get_MacAddress() As String
        Dim mac As String = String.Empty
        ' Any exception is swallowed before the fallback is applied, so the caller gets
        ' String.Empty.
        Try
            Dim backupMAC As String = String.Empty 'Riporta il valore del primo mac address trovato
            Dim ni As System.Net.NetworkInformation.NetworkInterface = Nothing
            Dim currentMAC As String = String.Empty
            Dim f As System.Net.NetworkInformation.NetworkInterface
            For Each f In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
                ni = f
                currentMAC = ni.GetPhysicalAddress.ToString
                Dim contained As New DataBase.Utilities.Formatter.Contains
                Dim isValid As Boolean = contained.Text(currentMAC)
                If isValid Then
                    ' The fallback is set only while Contains.Text rejects it, so the earliest
                    ' accepted address is kept.
                    If Not contained.Text(backupMAC) Then backupMAC = currentMAC
                    If ni.OperationalStatus = System.Net.NetworkInformation.OperationalStatus.Up Then
                        mac = currentMAC
                        ' The first accepted card that is Up wins, and cards listed after it are
                        ' not examined.
                        Exit For
                    End If
                End If
            Next
            ni = Nothing
            ' With no accepted card Up, the fallback is returned. If no card passed the check, the
            ' result stays String.Empty.
            If String.IsNullOrEmpty(mac) Then mac = backupMAC
        Catch ex As Exception

        End Try
        Return mac
    End Function

End Class
