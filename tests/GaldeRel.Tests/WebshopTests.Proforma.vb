' Builds a delivered webshop order and saves a Setup whose printer is the Proforma queue. It then
' points that queue at a local listener and clicks through the delivered-orders form so its
' printing reaches the listener. A worker task accepts one connection and returns all received
' bytes as text. The test passes when that text is PostScript within a minute.
Imports PELLANOR
Imports PCKBO

''' <summary>
''' Proforma for en levert nettordre går til skriveren i oppsettet: CUPS-køen "Proforma" (.ci/run lager den
''' før testene, da Mono leser kølisten én gang) settes mot en port testen lytter på, ikke standardskriveren.
''' </summary>
Public Class WebshopProformaTests

    <Fact>
    Public Sub WebshopDeliveredOrdersForm_prints_the_proforma_on_Setups_printer()
        TestDatabase.NewDatabase()
        Dim a As New Article With {.ArticleNo = "100", .Name = "Vare 100", .NetPrice = 100}
        a.Save()
        Dim c As New Customer With {.Name = "Kunde AS"}
        c.Save()
        Dim o As New Order
        o.SetOrderType(OrderType.Webshop)
        o.Customer.ID = c.ID
        o.AddOrderLine("100", 2)
        o.Save()
        OrderShipment.Deliver(o, 0, String.Empty, String.Empty, 0)
        Dim s As New Setup With {.Printer = "Proforma"}
        s.Save()
        ' Resets the shared setup after saving, so later reads pick up Printer = "Proforma".
        Setup.ResetShared()
        Dim port = FreePort()
        Dim printer As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, port)
        printer.Start()
        ' Redirects the Proforma queue to a raw socket on the listener's port, using the Fil
        ' queue's PPD; -E enables the queue.
        Process.Start("lpadmin", "-p Proforma -E -v socket://127.0.0.1:" & port & " -P /etc/cups/ppd/Fil.ppd").WaitForExit()
        Try
            ' Accepting on a worker task leaves the UI thread free to pump. CopyTo reads until
            ' CUPS closes the socket, so the whole job is returned.
            Dim job = Threading.Tasks.Task.Run(Function()
                                                    Using cl = printer.AcceptTcpClient(), st = cl.GetStream(), ms As New IO.MemoryStream
                                                        st.CopyTo(ms)
                                                        Return Text.Encoding.UTF8.GetString(ms.ToArray)
                                                    End Using
                                                End Function)
            Using f As New GaldeRel.WebshopDeliveredOrdersForm
                f.Show()
                Pump()
                ' Registered before the Button3 click, because that click may block until the grid
                ' form is answered and closed.
                WhenShown(Of GARSATOR.GenericDataGridForm)(Sub(g)
                                                               Find(Of Button)(g, "Button2").PerformClick()
                                                               g.Close()
                                                           End Sub)
                Find(Of Button)(f, "Button3").PerformClick()
            End Using
            ' Caps the wait at 60 seconds. The Finally block stops the listener either way.
            Assert.True(job.Wait(60000), "Setup's printer got no job")
            Assert.StartsWith("%!PS", job.Result)
        Finally
            printer.Stop()
        End Try
    End Sub
End Class
