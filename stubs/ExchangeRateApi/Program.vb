' Stand-in for the ExchangeRate-API web service (v6.exchangerate-api.com) on this machine: the console host of RateServer.
' Usage: ExchangeRateApi.exe [rates file] [port]   (data/rates.csv and port 8081 by default)
Module Program
    Sub Main(args As String())
        Dim server = RateServer.Start(If(args.Length > 0, args(0), "data/rates.csv"), If(args.Length > 1, CInt(args(1)), 8081))
        Console.WriteLine("ExchangeRate-API stand-in listening on " & server.BaseUri)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
