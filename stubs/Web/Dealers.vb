' Stand-in for the dealers' ping and post endpoints.
Imports System.Net

Public Module Dealers
    Public Function Handle(ByVal request As HttpListenerRequest, ByVal body As String, ByRef status As Integer, ByRef contentType As String) As String
        status = 404
        Return ""
    End Function
End Module
