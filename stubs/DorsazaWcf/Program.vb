' Start of the stand-in of the DORSAZA WCF service (see ALCA.vb).
'   mono DorsazaWcf.exe [url]        default http://127.0.0.1:8084/DORSAZA.svc
' The database is the one of dorsaza.config (DORSAZA_CONFIG, beside the SDK or in the current folder).
Module Program
    Sub Main(ByVal args As String())
        Dim url As String = If(args.Length > 0, args(0), "http://127.0.0.1:8084/DORSAZA.svc")
        Call New ALCA(New DALVOTEC.DORSAZA.SDK.Net.Magazzino() With {.Cache = False}).Avvia(url)
        Console.WriteLine("DORSAZA WCF (IALCA): " & url)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
