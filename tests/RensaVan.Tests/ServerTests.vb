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

Public Class ServerTests
    Implements IClassFixture(Of StandInFixture)

    Private ReadOnly _Server As StandInFixture

    Public Sub New(server As StandInFixture)
        _Server = server
    End Sub

    <Fact>
    Public Sub LicenceServerRefusesEveryCall()
        Dim ws As New net.azurewebsites.beltaro.BeltaRo With {.Url = _Server.Url("BeltaRo")}
        Dim asRequest() As String = Utilities.EncryptWord({"BLN9", "3", "ABCDE12345"})
        For Each sAnswer As String In {ws.EeWK0xc4(asRequest), ws.gR7qnPL6(asRequest), ws.a5SnxrK5(asRequest), ws.T0D7wJ0n(asRequest)}
            Assert.Equal("Failure", Utilities.DecryptWord(sAnswer).Split("|"c)(0))
        Next
    End Sub

    <Fact>
    Public Sub ErrorReportArrivesInTheFolder()
        Dim ws As New com.calvelio.savethecat3webservice.SaveTheCat3WebService With {.Url = _Server.Url("SaveTheCat3WebService")}
        Dim Info(9) As String
        Info(5) = "Object reference not set " & Guid.NewGuid().ToString
        Info(6) = "C:\Stories\My Story.stcsf"
        Assert.Equal("SUCCESS", ws.SendErrorInformation(Info))
        Dim sReports() As String = Directory.GetFiles(Path.Combine(_Server.Folder, "ErrorReports"))
        Assert.Contains(sReports, Function(f) File.ReadAllText(f).Contains(Info(5)))
    End Sub

    <Fact>
    Public Sub UnknownPhoneSerialIsRefused()
        Dim ws As New com.calvelio.savethecatactivation.SaveTheCatActivation With {.Url = _Server.Url("SaveTheCatActivation")}
        Assert.Contains("INVALIDSERIALNUMBER", ws.DownloadToDesktop({"ZZZZZ11111ZZZZZ11111ZZZZZ", Nothing}))
    End Sub

End Class
