Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Starts the stand-in server once, on a free local port with its own folder.
''' </summary>
Public Class StandInFixture
    Public ReadOnly Port As Integer
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "StandIn" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim server As New StandInServer.StandIn(Port, Folder)
        server.Start()
    End Sub

    Public Function Url(service As String) As String
        Return "http://127.0.0.1:" & Port & "/" & service & ".asmx"
    End Function
End Class
