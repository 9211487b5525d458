' Stand-in for the SOAP services the program calls.
Imports System.Net

Public Module Soap
    Public Function Handle(ByVal request As HttpListenerRequest, ByVal body As String, ByRef status As Integer) As String
        status = 404
        Return ""
    End Function
End Module
