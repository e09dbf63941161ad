' Start of the stand-in of the maker's Software.asmx web service (see SoftwareService.vb).
'   mono SoftwareService.exe [webServiceRoot [data file]]
' defaults: http://localhost:4433/dalvotec.biz/ and data/Software.xml beside the program.
Module Program
    Sub Main(ByVal args As String())
        Dim root = If(args.Length > 0, args(0), "http://localhost:4433/dalvotec.biz/")
        Dim data = If(args.Length > 1, args(1), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "Software.xml"))
        Dim service As New SoftwareService(root, data)
        service.Start()
        Console.WriteLine("Software.asmx: " & root & "Software.asmx (" & data & ")")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
