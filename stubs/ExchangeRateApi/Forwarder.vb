' Stand-in for the route to the ExchangeRate-API host: registered for "https://v6.exchangerate-api.com/"
' (WebRequest.RegisterPrefix, or <webRequestModules> in a program's config file), it sends each request
' to the RateServer on this machine instead.
Imports System.Net

Public Class Forwarder
    Implements IWebRequestCreate

    ''' <summary>Where requests go: the RateServer's base address.</summary>
    Public Shared Target As String = "http://localhost:8081/"

    Public Function Create(uri As Uri) As WebRequest Implements IWebRequestCreate.Create
        Return WebRequest.Create(Target & uri.PathAndQuery.TrimStart("/"c))
    End Function
End Class
