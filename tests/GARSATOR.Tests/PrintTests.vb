Imports PELLANOR

''' <summary>
''' Printing needs a printer. .ci/run sets up a CUPS queue "Fil" as the default printer, sending
''' jobs to socket://127.0.0.1:9100 (testprinter.ppd, PostScript passed through); the test plays the
''' network printer on that port and reads the job it gets.
''' </summary>
Public Class PrintTests

    <Fact>
    Public Sub Print_SendsTheGridToThePrinter()
        UI.Prepare()
        TestVare.ResetStore()
        ' 120 articles with ids 1 to 120, Varenr 1001 to 1120 and a price equal to the number.
        For i = 1 To 120
            TestVare.Store.Add(i, New TestVare(CStr(1000 + i), "Vare " & i, i))
        Next
        Dim list As New SmartList(Of TestVare)(String.Empty)
        ' The listener starts before the print, so the queue finds it waiting when it connects.
        Dim printer As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 9100)
        printer.Start()
        Try
            ' jobs other tests left in the queue would come first
            Process.Start("cancel", "-a").WaitForExit()
            ' The job is read on a pool thread because AcceptTcpClient and CopyTo block while the
            ' UI thread prints. CopyTo ends only when the sender closes the connection, so the
            ' whole job is read.
            Dim job = Threading.Tasks.Task.Run(Function()
                                                    Using c = printer.AcceptTcpClient(), s = c.GetStream(), ms As New IO.MemoryStream
                                                        s.CopyTo(ms)
                                                        ' ASCII is enough to check the PostScript header and
                                                        ' the page markers.
                                                        Return Text.Encoding.ASCII.GetString(ms.ToArray)
                                                    End Using
                                                End Function)
            Using f As New Form With {.Size = New Size(600, 400)}, dgv As New DataGridViewRemap With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False}
                f.Controls.Add(dgv)
                dgv.DataSource = list
                DataGridViewMaker.GenerateColumns(String.Empty, dgv)
                f.Show()
                UI.Pump()
                Dim p As New PrintDataGridView With {.DataGridView = dgv, .FirmName = "Butikken AS"}
                p.PrintDocument.DocumentName = "Vareliste"
                p.Print()
            End Using
            ' Waits up to 30 seconds for the sender to finish the job.
            Assert.True(job.Wait(30000), "the printer got no job")
            Assert.StartsWith("%!PS", job.Result)
            ' 120 rows take more than one A4 page
            Assert.True(Text.RegularExpressions.Regex.Matches(job.Result, "^%%Page:", Text.RegularExpressions.RegexOptions.Multiline).Count >= 2)
        Finally
            ' Stopping the listener frees the port even when an assertion fails.
            printer.Stop()
        End Try
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub Mail_SendsTheGridAsAPdf()
        UI.Prepare()
        TestVare.ResetStore(New TestVare("1001", "Skjorte", 199D), New TestVare("1002", "Bukse", 499D))
        Dim list As New SmartList(Of TestVare)(String.Empty)
        Dim sent As SimpleMapi.SendEmailEventArgs = Nothing
        Dim pdf As String = Nothing
        ' the mail program: takes the message and reads the attachment while it is there
        Dim handler As EventHandler(Of SimpleMapi.SendEmailEventArgs) = Sub(s, e)
                                                                            ' The event args are kept for the checks made after
                                                                            ' the handler is removed.
                                                                            sent = e
                                                                            ' The attachment must be read inside the handler,
                                                                            ' because the temporary file is gone by the end of
                                                                            ' the test.
                                                                            pdf = IO.File.ReadAllText(e.Files(0).PathName, Text.Encoding.ASCII)
                                                                            ' Handled marks the send as done by this handler,
                                                                            ' and SendOK reports success.
                                                                            e.Handled = True
                                                                            e.SendOK = True
                                                                        End Sub
        AddHandler SimpleMapi.SendEmail, handler
        Try
            Using f As New Form With {.Size = New Size(600, 400)}, dgv As New DataGridViewRemap With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False}
                f.Controls.Add(dgv)
                dgv.DataSource = list
                DataGridViewMaker.GenerateColumns(String.Empty, dgv)
                f.Show()
                UI.Pump()
                Dim p As New PrintDataGridView With {.DataGridView = dgv}
                ' The slash cannot be part of a file name; the attachment is expected as "Varer 1
                ' 2.pdf", so it becomes a space.
                p.PrintDocument.DocumentName = "Varer 1/2"
                p.Mail("innkjop@butikken.no")
            End Using
        Finally
            ' SendEmail is a shared event, so the handler is removed in Finally to keep it from
            ' catching later tests' mail.
            RemoveHandler SimpleMapi.SendEmail, handler
        End Try
        Assert.NotNull(sent)
        Assert.Equal("innkjop@butikken.no", sent.To)
        Assert.Equal("Varer 1 2.pdf", sent.Files(0).FileName)
        Assert.StartsWith("%PDF", pdf)
        Assert.False(IO.File.Exists(sent.Files(0).PathName), "the temporary file is removed")
        Assert.Null(UI.LastError)
    End Sub
End Class
