Imports PELLANOR

Public Class LicenceTests

    ''' <summary>
    ''' Binding to port 0 lets the system choose a free port. The listener is stopped at once so the
    ''' port can be given to a server or left unanswered.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    Private Shared Sub PointAt(ByVal port As Integer)
        ' Points the licence client at the local port; the setting is shared by everything that
        ' runs afterwards.
        Settings.Default("LicenceServerUrl") = "http://127.0.0.1:" & port & "/licence/"
    End Sub

    <Fact>
    Public Sub The_licence_server_refuses_the_licence_and_the_login()
        Dim port = FreePort()
        PointAt(port)
        ' The test server keeps the request paths it receives in Requests, which the asserts below
        ' search.
        Dim server As New LicenceServer.Server(port)
        server.Start()
        Try
            CreateCurrentDatabase()
            Convert.CheckDatabase()
            Dim s As New Setup With {.LicenceNo = "1000", .LicenceCode = "ABC", .ExpireDate = Now.AddYears(1)}
            Assert.Equal(Licence.LicenceState.Invalid, (New Licence).CheckLicence(s))
            Assert.False((New Licence).Login(s))
            ' The check request must carry the licence number as a query parameter.
            Assert.Contains(server.Requests, Function(r) r.StartsWith("/licence/check?") AndAlso r.Contains("licenceNo=1000"))
            Assert.Contains(server.Requests, Function(r) r.StartsWith("/licence/login?"))
        Finally
            server.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub Without_an_answer_from_the_licence_server_the_licence_is_invalid()
        ' Nothing listens on the free port. With no answer, the client must call the licence
        ' invalid and refuse the login.
        PointAt(FreePort())
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        Dim s As New Setup With {.LicenceNo = "1000", .ExpireDate = Now.AddYears(1)}
        Assert.Equal(Licence.LicenceState.Invalid, (New Licence).CheckLicence(s))
        Assert.False((New Licence).Login(s))
    End Sub

    <Fact>
    Public Sub A_machine_that_never_logged_in_is_not_verified()
        CreateCurrentDatabase()
        Convert.CheckDatabase()
        ' A new database holds no login for this machine and user.
        Assert.False(Licence.VerifyLogin(Database.CurrentDatabase, Environment.MachineName, Environment.UserName))
    End Sub
End Class
