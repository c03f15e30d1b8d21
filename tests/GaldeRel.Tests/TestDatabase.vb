Imports PELLANOR

''' <summary>
''' Det testene deler: en ny, tom database på SQL Server-stand-in med programmets tabeller, en ledig
''' port for stand-in-tjenestene, meldingspumpen, svar på skjemaer og meldingsbokser som vises
''' modalt, og skriveren på 127.0.0.1:9100. Tilkoblingen kan overstyres med
''' GALDEREL_TEST_SERVER ("Server=...;User=...;Password=...").
''' </summary>
Friend Module TestDatabase

    Friend Sub NewDatabase()
        ' Monos WindowsFormsSynchronizationContext sender alle svar (BackgroundWorker, WebClient) til én kontroll, laget
        ' på tråden som først bruker klassen. Det skal være testenes tråd, som Navigations i programmet, ikke en
        ' STA-tråd som slutter: da kommer ingen senere tests svar fram.
        WindowsFormsSynchronizationContext.AutoInstall = True
        ' Forrige tests tilkoblinger lukkes, ellers holder hver testdatabase sine åpne til prosessen slutter.
        Data.SqlClient.SqlConnection.ClearAllPools()
        Dim s = Environment.GetEnvironmentVariable("GALDEREL_TEST_SERVER")
        Dim cs = If(String.IsNullOrEmpty(s), "Server=127.0.0.1;User=sa;Password=Galderel1!", s) & ";Database=T" & Guid.NewGuid.ToString("N").Substring(0, 12)
        Database.CurrentDatabase = Database.CreateDataBase(Database.ServerName(cs), Database.DataBaseName(cs), Database.UserName(cs), Database.Password(cs))
        PCKBO.Setup.ResetShared()
        PCKBO.Convert.CheckDatabase()
        ' Som programmets første start (Navigation.OpenDatabase): oppsettet får sin rad.
        Call New PCKBO.Setup With {.DbVersion = PCKBO.Convert.DatabaseVersion.ToString}.Save()
    End Sub

    Friend Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    ''' <summary>
    ''' Kjører action på en egen STA-tråd, som Navigation gjør med kassen. Lisensløkken der avslutter med
    ''' Application.Exit; under Mono ender da det neste modale vinduet på testenes tråd straks (Cancel), så
    ''' et tomt modalt vindu tar imot det før neste test.
    ''' </summary>
    Friend Sub OnStaThread(ByVal action As Action)
        Dim err As Exception = Nothing
        Dim th As New Threading.Thread(Sub()
                                           Try
                                               action()
                                           Catch ex As Exception
                                               err = ex
                                           End Try
                                       End Sub)
        th.SetApartmentState(Threading.ApartmentState.STA)
        th.Start()
        th.Join()
        Using f As New Form With {.ShowInTaskbar = False}, t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub() f.Close()
            t.Start()
            f.ShowDialog()
        End Using
        If err IsNot Nothing Then Throw New Exception(err.Message, err)
    End Sub

    ''' <summary>Velger teksten i cellens nedtrekksliste og avslutter redigeringen.</summary>
    Friend Sub Choose(ByVal dgv As DataGridView, ByVal row As Integer, ByVal column As String, ByVal text As String)
        dgv.CurrentCell = dgv.Rows(row).Cells(column)
        Assert.True(dgv.BeginEdit(True))
        Dim cb = CType(dgv.EditingControl, ComboBox)
        cb.SelectedIndex = cb.FindStringExact(text)
        Assert.NotEqual(-1, cb.SelectedIndex)
        dgv.NotifyCurrentCellDirty(True)
        Assert.True(dgv.EndEdit())
    End Sub

    Friend Sub Pump()
        For i = 1 To 5
            Application.DoEvents()
        Next
    End Sub

    Friend Sub PumpUntil(ByVal done As Func(Of Boolean))
        Dim until = Date.Now.AddSeconds(15)
        Do Until done() OrElse Date.Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' De åpne skjemaene. Et statusvindu (GARSATOR.Status) har sin egen tråd og kan åpnes eller lukkes
    ''' mens listen leses, også etter at testen som åpnet det er over; da kaster Monos liste "Collection
    ''' was modified", og listen leses på nytt. Ellers går unntaket fra en timer midt i en meldingsboks
    ''' som et Load-kall viste, til Monos Application.OnThreadException, som lukker alle vinduer.
    ''' </summary>
    Friend Function OpenForms() As Form()
        Do
            Try
                Return Application.OpenForms.Cast(Of Form).ToArray
            Catch ex As InvalidOperationException
            End Try
        Loop
    End Function

    ''' <summary>
    ''' Kjører action på neste synlige skjema av typen (som where godtar) når det vises (modalt). Timeren
    ''' gis tilbake, så den kan stoppes om skjemaet ikke kom.
    ''' </summary>
    Friend Function WhenShown(Of TForm As Form)(ByVal action As Action(Of TForm), Optional ByVal where As Func(Of TForm, Boolean) = Nothing) As Timer
        Dim t As New Timer With {.Interval = 50}
        Dim test = Database.CurrentDatabase
        AddHandler t.Tick, Sub()
                               If Ended(t, test) Then Return
                               Dim f = OpenForms().OfType(Of TForm).FirstOrDefault(Function(x) x.Visible AndAlso (where Is Nothing OrElse where(x)))
                               If f Is Nothing Then Return
                               t.Stop()
                               t.Dispose()
                               action(f)
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>Svarer på de neste MessageBox-ene (Monos MessageBoxForm) i rekkefølge, og legger titlene i shown.</summary>
    Friend Sub AnswerMessageBoxes(ByVal shown As List(Of String), ByVal ParamArray answers As DialogResult())
        Dim t As New Timer With {.Interval = 50}
        Dim answered As New List(Of Form)
        Dim test = Database.CurrentDatabase
        AddHandler t.Tick, Sub()
                               If Ended(t, test) Then Return
                               Dim f = OpenForms().FirstOrDefault(Function(x) x.Visible AndAlso x.GetType.Name = "MessageBoxForm" AndAlso Not answered.Contains(x))
                               If f Is Nothing Then Return
                               answered.Add(f)
                               shown.Add(f.Text)
                               f.DialogResult = answers(answered.Count - 1)
                               If answered.Count = answers.Length Then
                                   t.Stop()
                                   t.Dispose()
                               End If
                           End Sub
        t.Start()
    End Sub

    ''' <summary>
    ''' Sant (og timeren stoppes) når testen som satte den er over: en senere test har laget sin egen
    ''' database. Ellers svarer en test som sluttet før skjemaet kom, på neste tests skjemaer.
    ''' </summary>
    Private Function Ended(ByVal t As Timer, ByVal test As String) As Boolean
        If Database.CurrentDatabase = test Then Return False
        t.Stop()
        t.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Dobbeltklikker teksten i cellen slik Windows melder det: CellContentDoubleClick og så
    ''' CellDoubleClick (Mono melder bare det siste). Hvert skjema av typen som vises imens, gis til
    ''' seen (om den er satt) mens det er åpent, lukkes og gis tilbake.
    ''' </summary>
    Friend Function DoubleClickCellText(Of TForm As Form)(ByVal g As DataGridView, ByVal column As Integer, ByVal row As Integer, Optional ByVal seen As Action(Of TForm) = Nothing) As List(Of TForm)
        Dim shown As New List(Of TForm)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f In OpenForms().OfType(Of TForm).Where(Function(x) x.Visible AndAlso Not shown.Contains(x)).ToArray
                                       shown.Add(f)
                                       If seen IsNot Nothing Then seen(f)
                                       f.Close()
                                   Next
                               End Sub
            t.Start()
            For Each raise In {"OnCellContentDoubleClick", "OnCellDoubleClick"}
                GetType(DataGridView).GetMethod(raise, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(column, row)})
            Next
        End Using
        Return shown
    End Function

    ''' <summary>Svarer answer (OK) på neste MessageBox og legger tittelen i shown.</summary>
    Friend Sub AnswerMessageBox(ByVal shown As List(Of String), Optional ByVal answer As DialogResult = DialogResult.OK)
        AnswerMessageBoxes(shown, answer)
    End Sub

    ''' <summary>Alle kontrollene av typen under parent, i alle ledd.</summary>
    Friend Function Find(Of T As Control)(ByVal parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(CType(c, T))
            found.AddRange(Find(Of T)(c))
        Next
        Return found
    End Function

    ''' <summary>Første verdi spørringen gir i gjeldende database.</summary>
    Friend Function Scalar(ByVal Sql As String) As Object
        Using dbc As New Data.SqlClient.SqlConnection(Database.CurrentDatabase), cmd As New Data.SqlClient.SqlCommand(Sql, dbc)
            dbc.Open()
            Return cmd.ExecuteScalar
        End Using
    End Function

    ''' <summary>Kontrollen med navnet under parent, i alle ledd.</summary>
    Friend Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Tar imot utskriftsjobben action gir på 127.0.0.1:9100, der CUPS-køen "Fil" sender, og gir den som
    ''' tekst. Porten deles med andre tester, så det ventes til den er ledig; jobber som ligger igjen i
    ''' køen slettes først, og med contains hoppes jobber uten den teksten over.
    ''' </summary>
    Friend Function PrintJob(ByVal action As Action, Optional ByVal contains As String = Nothing) As String
        Dim printer As Net.Sockets.TcpListener
        Dim until = Date.Now.AddMinutes(3)
        Do
            printer = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 9100)
            Try
                printer.Start()
                Exit Do
            Catch ex As Net.Sockets.SocketException When Date.Now < until
                Threading.Thread.Sleep(500)
            End Try
        Loop
        Try
            ' Jobber andre tester har lagt i køen, kommer ellers først.
            Process.Start("cancel", "-a").WaitForExit()
            Dim job = Threading.Tasks.Task.Run(Function()
                                                    Do
                                                        Using c = printer.AcceptTcpClient(), s = c.GetStream(), ms As New IO.MemoryStream
                                                            s.CopyTo(ms)
                                                            Dim got = Text.Encoding.UTF8.GetString(ms.ToArray)
                                                            If contains Is Nothing OrElse got.Contains(contains) Then Return got
                                                        End Using
                                                    Loop
                                                End Function)
            action()
            Assert.True(job.Wait(60000), "the printer got no job")
            Return job.Result
        Finally
            printer.Stop()
        End Try
    End Function

    ''' <summary>Teksten på arket i en PostScript-jobb, lest av Ghostscript (som CUPS har med seg).</summary>
    Friend Function PageText(ByVal job As String) As String
        Dim ps = IO.Path.GetTempFileName
        IO.File.WriteAllText(ps, job)
        Dim gs = Process.Start(New ProcessStartInfo("gs", "-q -dNOPAUSE -dBATCH -sDEVICE=txtwrite -sOutputFile=- " & ps) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim text = gs.StandardOutput.ReadToEnd
        gs.WaitForExit()
        IO.File.Delete(ps)
        Return text
    End Function
End Module
