' Gives WebClient requests a settable timeout in milliseconds.
Imports System.Net

Public Class TimedWebClient : Inherits WebClient
    ' Timeout in milliseconds, 10 minutes by default
    Public Timeout As Integer = 600000
    Protected Overrides Function GetWebRequest(ByVal address As Uri) As WebRequest
        Dim objWebRequest As WebRequest = MyBase.GetWebRequest(address)
        ' Read on each request, so a new Timeout applies to later requests.
        objWebRequest.Timeout = Timeout
        Return objWebRequest
    End Function
End Class
