Imports licencing

Public Class LicencingTests
    ' points the client at a fresh port on 127.0.0.1, where the licence-server stand-in listens
    Private Shared Function PointAtLocalPort() As Net.HttpListener
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Environment.SetEnvironmentVariable("PNW_LICENCE_SERVER", "http://127.0.0.1:" & port & "/response2.php")
        Return LicenceServer.Listen(port)
    End Function

    <Fact>
    Public Sub TheServerRefusesEveryRequestAndTheClientGrantsNothing()
        Dim server = PointAtLocalPort()
        Try
            Dim lic As New clsLicence With {.NumberLicences = 3, .ThisID = "PC7", .host = "Acme"}
            Assert.False(lic.ValidLicence("1234-ABCD"))
            Assert.False(lic.ClientAllowed.Result)
            Assert.False(lic.KeepAlive)
            lic.DeleteThisInstance()
            Dim lines = File.ReadAllText(lic.DownloadCurrentFile(True)).Split(CChar(vbCr)).Where(Function(s) s.Contains(";"))
            Assert.Empty(lines)
            ' start and stop post their stream and return True whatever the server answers
            Assert.True(lic.start.Result)
            Assert.True(lic.stop.Result)
        Finally
            server.Close()
        End Try
    End Sub
End Class
