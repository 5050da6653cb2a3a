' Stand-in for the MYOB AccountRight API service on this machine: the console host of ApiServer.
' Usage: AccountRightApi.exe <data folder> [port]   (port 8080 by default)
Module Program
    Sub Main(args As String())
        Dim server = ApiServer.Start(If(args.Length > 0, args(0), "data"), If(args.Length > 1, CInt(args(1)), 8080))
        Console.WriteLine("AccountRight API stand-in listening on " & server.BaseUri)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
