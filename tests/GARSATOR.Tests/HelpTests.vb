Imports HelpProviderService

Public Class HelpTests

    Private Shared Function FreePort() As Integer
        ' Port 0 lets the system pick a free loopback port. The listener is stopped again at once,
        ' so only the number is kept.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim p = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Return p
    End Function

    <Fact>
    Public Sub SNTPClient_TellsHowFarTheClockIsOff()
        ' a time server on 127.0.0.1 whose clock is 20 minutes ahead
        Using server As New Net.Sockets.UdpClient(New Net.IPEndPoint(Net.IPAddress.Loopback, 0))
            Dim port = CType(server.Client.LocalEndPoint, Net.IPEndPoint).Port
            ' The thread answers exactly one request, from whichever endpoint sent it, with a
            ' 48-byte reply.
            Dim t As New Threading.Thread(Sub()
                                              Dim remote As Net.IPEndPoint = Nothing
                                              Dim req = server.Receive(remote)
                                              Dim ans(47) As Byte
                                              ans(0) = &H1C ' version 3, mode 4 (server)
                                              ' The time is counted in whole seconds since
                                              ' 1900-based UTC and shifted 20 minutes ahead. The
                                              ' fraction bytes stay zero.
                                              Dim secs = CULng((Date.UtcNow.AddMinutes(20) - New Date(1900, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds)
                                              ' The same seconds go into both the receive
                                              ' timestamp at byte 32 and the transmit timestamp at
                                              ' byte 40.
                                              For Each offset In {32, 40}
                                                  For i = 0 To 3
                                                      ' Each byte of the low 32 bits of secs is written
                                                      ' most significant first: i = 0 shifts by 24, and i
                                                      ' = 3 shifts by 0.
                                                      ans(offset + i) = CByte((secs >> (8 * (3 - i))) And &HFF)
                                                  Next
                                              Next
                                              server.Send(ans, ans.Length, remote)
                                          End Sub) With {.IsBackground = True}
            t.Start()
            Dim c As New PELLANOR.SNTPClient("127.0.0.1") With {.Port = port}
            Assert.True(c.Connect())
            ' 20 minutes is 1,200,000 ms, and the offset must fall within 2000 ms of that, which
            ' allows for truncation to whole seconds and for the round trip.
            Assert.InRange(c.LocalClockOffset, 20 * 60 * 1000 - 2000, 20 * 60 * 1000 + 2000)
        End Using
    End Sub

    <Fact>
    Public Sub SNTPClient_NoAnswerIsNoConnection()
        Using silent As New Net.Sockets.UdpClient(New Net.IPEndPoint(Net.IPAddress.Loopback, 0))
            ' The socket is bound but never answers, so with a 300 ms timeout Connect must return
            ' False instead of hanging.
            Dim c As New PELLANOR.SNTPClient("127.0.0.1") With {.Port = CType(silent.Client.LocalEndPoint, Net.IPEndPoint).Port, .TimeoutMs = 300}
            Assert.False(c.Connect())
        End Using
    End Sub

    Private Shared Sub LeftClick(c As Control)
        ' A left-button-down message with the left-button flag set is built for the control's
        ' handle and fed straight to its protected WndProc, so the click does not depend on real
        ' mouse input.
        Dim m = Message.Create(c.Handle, &H201, New IntPtr(1), IntPtr.Zero)
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, New Object() {m})
        UI.Pump()
    End Sub

    <Fact>
    Public Sub HelperButton_ShowsTheHelpOfTheClickedControl()
        UI.Prepare()
        Using s As New HelpProviderServer(FreePort())
            ' the service address is GARSATOR's setting, pointed at the stand-in
            GARSATOR.My.MySettings.Default("GARSATOR_no_galderel_webservices_helpprovider_HelpProvider") = s.Url
            ' Texts are keyed by form name and control name joined with a slash, which is why the
            ' form and the box are named to match.
            s.Texts("KundeForm/NavnBox") = New HelpText With {.Text = "Kundens fulle navn"}
            s.Start()
            Using f As New Form With {.Name = "KundeForm", .Size = New Size(500, 300)}
                Dim box As New TextBox With {.Name = "NavnBox", .Location = New Point(20, 60), .Width = 200}
                Dim help As New HelperButton With {.Location = New Point(440, 10), .Size = New Size(24, 24)}
                f.Controls.AddRange(New Control() {box, help})
                f.Show()
                UI.Pump()
                LeftClick(help) ' help mode
                ' The first click puts the button into help mode, and it captures the mouse so
                ' that the next click also reaches it.
                Assert.True(help.Capture)
                Cursor.Position = box.PointToScreen(New Point(10, 5))
                UI.Pump()
                ' The second click also reaches the help button because of the capture. The cursor
                ' now lies over NavnBox, so the help text for NavnBox is requested.
                LeftClick(help) ' the click on the field, captured by the help button
                Dim popup = f.Controls.OfType(Of InfoPopup).Single
                Assert.True(popup.Visible)
                Assert.Equal("Kundens fulle navn", popup.InfoLabel.Text)
                ' The server log shows that exactly one text was requested, and that it was for
                ' this form and field.
                Assert.Equal({"KundeForm/NavnBox"}, s.Log.ToArray)
            End Using
        End Using
        Assert.Null(UI.LastError)
    End Sub
End Class
