Imports BookingService
Imports ExternalData

Public Class PckBookingTests

    ''' <summary>
    ''' Appointments are set relative to now: 100 is under way (started 10 minutes ago), 101 starts
    ''' in 15 minutes and 102 starts in 3 hours. With GetOrder(30, 30) the form is expected to list
    ''' only the first two.
    ''' </summary>
    Private Shared Function Server() As BookingServer
        ' The user name and password given here are the ones a PckBooking must send; the second
        ' test passes a different password to be refused.
        Dim s As New BookingServer(UI.FreePort(), "kasse", "hemmelig")
        Dim now = Date.Now
        s.Data.customers.Add(New Customer With {.id = 7, .firstName = "Kari", .lastName = "Nordmann", .city = "Bergen"})
        s.Data.services.Add(New Service With {.id = 3, .name = "Herreklipp", .price = 450D})
        s.Data.services.Add(New Service With {.id = 4, .name = "Skjeggtrim", .price = 150D})
        s.Data.appointments.Add(New Appointment With {.id = 100, .start = now.AddMinutes(-10), .end = now.AddMinutes(20), .customerId = 7, .serviceId = 3})
        s.Data.appointments.Add(New Appointment With {.id = 101, .start = now.AddMinutes(15), .end = now.AddMinutes(30), .customerId = 7, .serviceId = 4})
        s.Data.appointments.Add(New Appointment With {.id = 102, .start = now.AddHours(3), .end = now.AddHours(4), .customerId = 7, .serviceId = 3})
        s.Start()
        Return s
    End Function

    <Fact>
    Public Sub GetOrder_BooksTheCheckedAppointmentsAsOneOrder()
        UI.Prepare()
        Using s = Server()
            Dim booking As New PckBooking(s.BaseUrl, "kasse", "hemmelig")
            ' The form actions are registered before GetOrder because the form is shown during
            ' that call. They tick both listed appointments and press Button2 to confirm.
            UI.WhenShown(Of PckBookingForm)(Sub(f)
                                                 Dim list = CType(f.Controls.Find("CheckedListBox1", True)(0), CheckedListBox)
                                                 Assert.Equal(2, list.Items.Count)
                                                 list.SetItemChecked(0, True)
                                                 list.SetItemChecked(1, True)
                                                 CType(f.Controls.Find("Button2", True)(0), Button).PerformClick()
                                             End Sub)
            Dim order As iOrder = booking.GetOrder(30, 30)
            Assert.NotNull(order)
            ' The order takes the Id of the first checked appointment (100). Its articles are the
            ' two services, so 450 + 150 = 600.
            Assert.Equal(100, order.Id)
            Assert.Equal("Kari Nordmann", order.Customer.Name)
            Assert.Equal({"Herreklipp", "Skjeggtrim"}, order.Articles.Select(Function(a) a.Name).ToArray)
            Assert.Equal(600D, order.Articles.Sum(Function(a) a.Price))
        End Using
        ' No error may have been reported through UI while the form ran.
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub BookingForm_WrongPasswordIsRefused()
        UI.Prepare()
        ' The password "feil" does not match the server's "hemmelig". DoEvents lets the form's
        ' start-up run after Show, and the refusal is expected as a WarningException carrying the
        ' Norwegian message.
        Using s = Server(), f As New PckBookingForm With {.PckBooking = New PckBooking(s.BaseUrl, "kasse", "feil")}
            f.Show()
            Application.DoEvents()
            Assert.IsType(Of ComponentModel.WarningException)(UI.LastError)
            Assert.Equal("Feil brukernavn / passord", UI.LastError.Message)
        End Using
    End Sub
End Class
