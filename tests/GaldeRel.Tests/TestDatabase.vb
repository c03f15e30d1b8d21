Imports PELLANOR

''' <summary>
''' Det testene deler: en ny, tom database på SQL Server-stand-in med programmets tabeller, en ledig
''' port for stand-in-tjenestene, og meldingspumpen. Tilkoblingen kan overstyres med
''' GALDEREL_TEST_SERVER ("Server=...;User=...;Password=...").
''' </summary>
Friend Module TestDatabase

    Friend Sub NewDatabase()
        ' Forrige tests tilkoblinger lukkes, ellers holder hver testdatabase sine åpne til prosessen slutter.
        Data.SqlClient.SqlConnection.ClearAllPools()
        Dim s = Environment.GetEnvironmentVariable("GALDEREL_TEST_SERVER")
        Dim cs = If(String.IsNullOrEmpty(s), "Server=127.0.0.1;User=sa;Password=Galderel1!", s) & ";Database=T" & Guid.NewGuid.ToString("N").Substring(0, 12)
        Database.CurrentDatabase = Database.CreateDataBase(Database.ServerName(cs), Database.DataBaseName(cs), Database.UserName(cs), Database.Password(cs))
        PCKBO.Setup.ResetShared()
        PCKBO.Convert.CheckDatabase()
    End Sub

    Friend Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    Friend Sub Pump()
        For i = 1 To 5
            Application.DoEvents()
        Next
    End Sub
End Module
