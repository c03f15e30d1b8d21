' Configures the payment-terminal fields and handles setup buttons that open dialogs or run bulk
' customer and database jobs. The ComboBox34 handler shows, hides, labels and moves a fixed group
' of shared controls for each terminal driver. The customer import reads a semicolon file, saves
' valid customers, and writes rejected lines and messages beside the source file. Two cleanup jobs
' load the whole customer register, fill in gender or birthdate, show the result in a grid, and
' commit with AcceptChanges. The new-database job briefly points PELLANOR.Database.CurrentDatabase
' at the new database and always restores the old value.
Imports System.Text.RegularExpressions

Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Label16/TextBox11 form the first connection field (captioned "Port" or "IP") and
    ''' Label17/TextBox12 a second field. They appear and disappear together except in VpaySIM,
    ''' where TextBox11 stays visible without its label.
    ''' </summary>
    Friend WithEvents TextBox12 As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents TextBox11 As TextBox
    Friend WithEvents Label16 As Label

    ''' <summary>
    ''' Every driver case sets Visible on the same eleven controls, so nothing from the previous
    ''' driver is left showing. Caption text and Label21/TextBox9 positions are set only where a
    ''' case uses them.
    ''' </summary>
    Private Sub ComboBox34_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox34.SelectedIndexChanged
        ' SelectedItem is compared with the enum members; an item matching no case leaves the
        ' layout unchanged.
        Select Case ComboBox34.SelectedItem
            ' Pluto is the only driver that shows Button12.
            Case PCKBO.ITUForm.ItuDriverEnun.IngenikoPluto
                Me.Label16.Visible = True
                Me.Label16.Text = "Port"
                Me.TextBox11.Visible = True
                Me.Label17.Visible = True
                Me.TextBox12.Visible = True
                Me.Label12.Visible = False
                Me.Label21.Visible = False
                Me.TextBox9.Visible = False
                Me.Label183.Visible = False
                Me.ComboBox35.Visible = False
                Me.Button12.Visible = True
                Me.Button40.Visible = False
            Case PCKBO.ITUForm.ItuDriverEnun.IngenikoTalk
                Me.Label16.Visible = True
                Me.Label16.Text = "Port"
                Me.TextBox11.Visible = True
                Me.Label17.Visible = True
                Me.TextBox12.Visible = True
                Me.Label12.Visible = False
                Me.Label21.Visible = False
                Me.TextBox9.Visible = False
                Me.Label183.Visible = False
                Me.ComboBox35.Visible = False
                Me.Button12.Visible = False
                Me.Button40.Visible = False
            ' PAX additionally shows Label183 with ComboBox35.
            Case PCKBO.ITUForm.ItuDriverEnun.PAX
                Me.Label16.Visible = True
                Me.Label16.Text = "Port"
                Me.TextBox11.Visible = True
                Me.Label17.Visible = True
                Me.TextBox12.Visible = True
                Me.Label12.Visible = False
                Me.Label21.Visible = False
                Me.TextBox9.Visible = False
                Me.Label183.Visible = True
                Me.ComboBox35.Visible = True
                Me.Button12.Visible = False
                Me.Button40.Visible = True
            ' Verifone places Label21/TextBox9 lower (y 173/170) than VpaySIM and BAXI (y 86/83).
            ' Because the controls are shared, each case that shows them must set their Location
            ' again.
            Case PCKBO.ITUForm.ItuDriverEnun.Verifone
                Me.Label16.Visible = True
                Me.Label16.Text = "Port"
                Me.TextBox11.Visible = True
                Me.Label17.Visible = True
                Me.TextBox12.Visible = True
                Me.Label12.Visible = False
                Me.Label21.Location = New System.Drawing.Point(19, 173)
                Me.Label21.Visible = True
                Me.Label21.Text = "Innst."
                Me.TextBox9.Location = New System.Drawing.Point(73, 170)
                Me.TextBox9.Visible = True
                Me.Label183.Visible = False
                Me.ComboBox35.Visible = False
                Me.Button12.Visible = False
                Me.Button40.Visible = False
            ' VpaySIM hides the "Port" caption but keeps TextBox11 visible and shows Label12
            ' instead; Label21 becomes "Passord".
            Case PCKBO.ITUForm.ItuDriverEnun.VpaySIM
                Me.Label16.Visible = False
                Me.TextBox11.Visible = True
                Me.Label17.Visible = False
                Me.TextBox12.Visible = False
                Me.Label12.Visible = True
                Me.Label21.Location = New System.Drawing.Point(19, 86)
                Me.Label21.Visible = True
                Me.Label21.Text = "Passord"
                Me.TextBox9.Location = New System.Drawing.Point(73, 83)
                Me.TextBox9.Visible = True
                Me.Label183.Visible = False
                Me.ComboBox35.Visible = False
                Me.Button12.Visible = False
                Me.Button40.Visible = False
            Case PCKBO.ITUForm.ItuDriverEnun.Winpos
                Me.Label16.Visible = True
                Me.Label16.Text = "Port"
                Me.TextBox11.Visible = True
                Me.Label17.Visible = True
                Me.TextBox12.Visible = True
                Me.Label12.Visible = False
                Me.Label21.Visible = False
                Me.TextBox9.Visible = False
                Me.Label183.Visible = False
                Me.ComboBox35.Visible = False
                Me.Button12.Visible = False
                ' Winpos and PAX (the Connect2T terminal's set-up) show Button40.
                Me.Button40.Visible = True
            ' BAXI reuses the first field as an IP address and Label21/TextBox9 as a "PoiId"
            ' field; the second field is hidden.
            Case PCKBO.ITUForm.ItuDriverEnun.BAXI
                Me.Label16.Visible = True
                Me.Label16.Text = "IP"
                Me.TextBox11.Visible = True
                Me.Label17.Visible = False
                Me.TextBox12.Visible = False
                Me.Label12.Visible = False
                Me.Label21.Location = New System.Drawing.Point(19, 86)
                Me.Label21.Visible = True
                Me.Label21.Text = "PoiId"
                Me.TextBox9.Location = New System.Drawing.Point(73, 83)
                Me.TextBox9.Visible = True
                Me.Label183.Visible = False
                Me.ComboBox35.Visible = False
                Me.Button12.Visible = False
                Me.Button40.Visible = False
            ' Simulator needs no connection data, so all eleven controls are hidden.
            Case PCKBO.ITUForm.ItuDriverEnun.Simulator
                Me.Label16.Visible = False
                Me.TextBox11.Visible = False
                Me.Label17.Visible = False
                Me.TextBox12.Visible = False
                Me.Label12.Visible = False
                Me.Label21.Visible = False
                Me.TextBox9.Visible = False
                Me.Label183.Visible = False
                Me.ComboBox35.Visible = False
                Me.Button12.Visible = False
                Me.Button40.Visible = False
            ' DNT hides the same controls as Simulator; its "IP" caption is set on a hidden label.
            Case PCKBO.ITUForm.ItuDriverEnun.DNT
                Me.Label16.Visible = False
                Me.Label16.Text = "IP"
                Me.TextBox11.Visible = False
                Me.Label17.Visible = False
                Me.TextBox12.Visible = False
                Me.Label12.Visible = False
                Me.Label21.Visible = False
                Me.TextBox9.Visible = False
                Me.Label183.Visible = False
                Me.ComboBox35.Visible = False
                Me.Button12.Visible = False
                Me.Button40.Visible = False
            ' Heatland shows only the first field, captioned "IP".
            Case PCKBO.ITUForm.ItuDriverEnun.Heatland
                Me.Label16.Visible = True
                Me.Label16.Text = "IP"
                Me.TextBox11.Visible = True
                Me.Label17.Visible = False
                Me.TextBox12.Visible = False
                Me.Label12.Visible = False
                Me.Label21.Visible = False
                Me.TextBox9.Visible = False
                Me.Label183.Visible = False
                Me.ComboBox35.Visible = False
                Me.Button12.Visible = False
                Me.Button40.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as the other dialog buttons: Using disposes the modal form once ShowDialog
    ''' returns.
    ''' </summary>
    Private Sub Button52_Click(sender As Object, e As EventArgs) Handles Button52.Click
        Using F As ResourcesForm = New ResourcesForm
            F.ShowDialog()
        End Using
    End Sub

    Private Sub Button62_Click(sender As Object, e As EventArgs) Handles Button62.Click
        Using F As ResourceAllocationStatus1Form = New ResourceAllocationStatus1Form
            F.ShowDialog()
        End Using
    End Sub

    Private Sub Button75_Click(sender As Object, e As EventArgs) Handles Button75.Click
        Using F As ResourceAllocationStatus2Form = New ResourceAllocationStatus2Form
            F.ShowDialog()
        End Using
    End Sub

    Private Sub Button76_Click(sender As Object, e As EventArgs) Handles Button76.Click
        Using F As ResourceAllocationGroup1sForm = New ResourceAllocationGroup1sForm
            F.ShowDialog()
        End Using
    End Sub

    Private Sub Button77_Click(sender As Object, e As EventArgs) Handles Button77.Click
        Using F As ResourceAllocationGroup2sForm = New ResourceAllocationGroup2sForm
            F.ShowDialog()
        End Using
    End Sub

    Private Sub Button78_Click(sender As Object, e As EventArgs) Handles Button78.Click
        ' The message box lists the expected column order, with bracketed columns optional. Only
        ' Cancel (or closing the box) stops the import.
        If MsgBox("Nr;Navn;Postadr;Postnr;Poststed;Besøksadresse;Besøkspostnr.;Besøkssted;Tlf;Faks;E-post;Bet.Bet.Id;Pliktig (0/1);Kontaktperson;Notater;Kundegruppe navn;[Samlefaktura (0/1)];[Fakturalayout (0/1/2)];[Skip blanke felter];[Nytt kundenr];[Post adr.2];[Org.nr];[Kundegruppe2 Navn];[EHF (true/false)];[Faktura e-post]", MsgBoxStyle.OkCancel) <> MsgBoxResult.Cancel Then
            Using F As OpenFileDialog = New OpenFileDialog
                If F.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    ' Encoding.Default is the system ANSI code page. The .ERR file receives
                    ' rejected lines unchanged in that encoding, so it can be corrected and
                    ' imported again. The .LOG writer uses the StreamWriter default encoding, and
                    ' both output files are overwritten on each run.
                    Dim Stream As System.IO.StreamReader = New System.IO.StreamReader(F.FileName, System.Text.Encoding.Default)
                    Dim EStream As System.IO.StreamWriter = New System.IO.StreamWriter(F.FileName & ".ERR", False, System.Text.Encoding.Default)
                    Dim LStream As System.IO.StreamWriter = New System.IO.StreamWriter(F.FileName & ".LOG")
                    Dim line As String
                    Dim SplitLine() As String
                    Dim SkipBlanks As Boolean
                    Dim tmpValue As Integer
                    While Not Stream.EndOfStream
                        line = Stream.ReadLine
                        ' Split does no quoting, so a semicolon inside a value shifts every later
                        ' column.
                        SplitLine = Split(line, ";")
                        'Ufullstendig linje
                        If SplitLine.Length > 15 Then
                            ' The skip-blanks flag comes from column 18 only when at least 19
                            ' columns exist; otherwise it is False.
                            If SplitLine.Length > 18 Then
                                Integer.TryParse(SplitLine(18), SkipBlanks)
                            Else
                                SkipBlanks = False
                            End If
                            Dim NewCustomer As PCKBO.Customer = New PCKBO.Customer
                            ' A non-numeric customer number makes TryParse store 0.
                            Integer.TryParse(SplitLine(0), NewCustomer.CustomerNo)
                            ' With SkipBlanks off, every present column is assigned even when
                            ' empty. With it on, an empty column leaves the new Customer's default
                            ' value, e.g. ";;" in column 3 keeps MailingZip untouched.
                            If Not SkipBlanks OrElse SplitLine(1) <> String.Empty Then NewCustomer.Name = SplitLine(1)
                            If Not SkipBlanks OrElse SplitLine(2) <> String.Empty Then NewCustomer.MailingAddress = SplitLine(2)
                            If Not SkipBlanks OrElse SplitLine(3) <> String.Empty Then NewCustomer.MailingZip = SplitLine(3)
                            If Not SkipBlanks OrElse SplitLine(4) <> String.Empty Then NewCustomer.MailingCity = SplitLine(4)
                            If Not SkipBlanks OrElse SplitLine(5) <> String.Empty Then NewCustomer.VisitingAddress = SplitLine(5)
                            If Not SkipBlanks OrElse SplitLine(6) <> String.Empty Then NewCustomer.VisitingZip = SplitLine(6)
                            If Not SkipBlanks OrElse SplitLine(7) <> String.Empty Then NewCustomer.VisitingCity = SplitLine(7)
                            If Not SkipBlanks OrElse SplitLine(8) <> String.Empty Then NewCustomer.Telephone = SplitLine(8)
                            If Not SkipBlanks OrElse SplitLine(9) <> String.Empty Then NewCustomer.Telefax = SplitLine(9)
                            If Not SkipBlanks OrElse SplitLine(10) <> String.Empty Then NewCustomer.Email = SplitLine(10)
                            ' Non-numeric payment-term or VAT values become 0 through TryParse.
                            If Not SkipBlanks OrElse SplitLine(11) <> String.Empty Then Integer.TryParse(SplitLine(11), NewCustomer.PaymentTerm.ID)
                            If Not SkipBlanks OrElse SplitLine(12) <> String.Empty Then Integer.TryParse(SplitLine(12), NewCustomer.VatTax)
                            If Not SkipBlanks OrElse SplitLine(13) <> String.Empty Then NewCustomer.Contact = SplitLine(13)
                            If Not SkipBlanks OrElse SplitLine(14) <> String.Empty Then NewCustomer.Notes = SplitLine(14)
                            If Not SkipBlanks OrElse SplitLine(15) <> String.Empty Then
                                ' The group is looked up by trimmed name, with single quotes
                                ' doubled inside the quoted filter text. If no match is found, the
                                ' group is cleared and, when the column is non-empty, a new group
                                ' with that name is saved. Later lines with the same name then
                                ' find it.
                                If Not NewCustomer.CustomerGroup.Fetch("Name='" & (SplitLine(15).Replace("'", "''")).Trim & "'") Then
                                    NewCustomer.CustomerGroup.Clear()
                                    If SplitLine(15) <> String.Empty Then
                                        NewCustomer.CustomerGroup.Name = SplitLine(15).Trim
                                        NewCustomer.CustomerGroup.Save()
                                    End If
                                End If
                            End If
                            ' Each optional column is read only when the line is long enough; a
                            ' 17-column line sets GroupInvoice but nothing beyond it.
                            If SplitLine.Length > 16 Then
                                If Not SkipBlanks OrElse SplitLine(16) <> String.Empty Then Integer.TryParse(SplitLine(16), NewCustomer.GroupInvoice)
                            End If
                            If SplitLine.Length > 17 Then
                                ' Both statements after the colon belong to the single-line If.
                                ' The value is parsed into the Integer local and then assigned, so
                                ' a failed parse assigns 0.
                                If Not SkipBlanks OrElse SplitLine(17) <> String.Empty Then Integer.TryParse(SplitLine(17), tmpValue) : NewCustomer.InvoiceLayout = tmpValue
                            End If
                            If SplitLine.Length > 19 Then
                                If Not SkipBlanks OrElse SplitLine(19) <> String.Empty Then Integer.TryParse(SplitLine(19), NewCustomer.NewCustomerNo)
                            End If
                            If SplitLine.Length > 20 Then
                                If Not SkipBlanks OrElse SplitLine(20) <> String.Empty Then NewCustomer.MailingAddress2 = SplitLine(20)
                            End If
                            If SplitLine.Length > 21 Then
                                If Not SkipBlanks OrElse SplitLine(21) <> String.Empty Then NewCustomer.CompanyNo = SplitLine(21)
                            End If
                            If SplitLine.Length > 22 Then
                                ' Column 22 is tested with IsNullOrWhiteSpace. With SkipBlanks
                                ' off, a blank value clears CustomerGroup2 rather than creating an
                                ' empty group; otherwise the group is fetched or created as in
                                ' column 15.
                                If Not SkipBlanks OrElse Not String.IsNullOrWhiteSpace(SplitLine(22)) Then
                                    If String.IsNullOrWhiteSpace(SplitLine(22)) Then
                                        NewCustomer.CustomerGroup2.Clear()
                                    ElseIf Not NewCustomer.CustomerGroup2.Fetch("Name='" & (SplitLine(22).Replace("'", "''")).Trim & "'") Then
                                        NewCustomer.CustomerGroup2.Clear()
                                        NewCustomer.CustomerGroup2.Name = SplitLine(22).Trim
                                        NewCustomer.CustomerGroup2.Save()
                                    End If
                                End If
                            End If
                            If SplitLine.Length > 23 Then
                                If Not SkipBlanks OrElse Not String.IsNullOrWhiteSpace(SplitLine(23)) Then
                                    ' Boolean.TryParse accepts only "true"/"false" in any letter
                                    ' case; "1" or "ja" yields False.
                                    Boolean.TryParse(SplitLine(23), NewCustomer.EHFInvoice)
                                End If
                            End If
                            If SplitLine.Length > 24 Then
                                If Not SkipBlanks OrElse Not String.IsNullOrWhiteSpace(SplitLine(24)) Then
                                    ' Unlike the other text columns, the invoice e-mail is trimmed
                                    ' before assignment.
                                    NewCustomer.InvoiceEmail = SplitLine(24).Trim
                                End If
                            End If
                            ' Only customers passing IsValid are saved. Invalid lines are copied
                            ' verbatim to .ERR and their customer number and Error text go to
                            ' .LOG.
                            If NewCustomer.IsValid Then
                                NewCustomer.Save()
                            Else
                                EStream.WriteLine(line)
                                LStream.WriteLine("Error på kundenr: " & CStr(NewCustomer.CustomerNo) & " - " & NewCustomer.Error)
                            End If
                            NewCustomer = Nothing
                        Else
                            ' Lines with too few columns are logged with the full line, since no
                            ' customer number was parsed.
                            EStream.WriteLine(line)
                            LStream.WriteLine("Ikke nok felter på linje: " & line)
                        End If
                    End While
                    ' The writers are flushed only when closed here, so .ERR and .LOG are complete
                    ' only after the loop finishes.
                    Stream.Close()
                    EStream.Close()
                    LStream.Close()
                    MsgBox("Ferdig med import. Sjekk logfil " & F.FileName & ".LOG")
                End If
            End Using
        End If
    End Sub

    Private Sub Button79_Click(sender As Object, e As EventArgs) Handles Button79.Click
        Using F As ImportOrderForm = New ImportOrderForm
            F.ShowDialog()
        End Using
    End Sub

    Private Sub Button80_Click(sender As Object, e As EventArgs) Handles Button80.Click
        Try
            ' Each downloaded name list becomes a lowercase set. Customers of unknown gender are
            ' then matched word by word against the two sets.
            Dim S As GARSATOR.Status = New GARSATOR.Status("Laster ned jentenavn fra SSB...")
            Dim WC As System.Net.WebClient = New System.Net.WebClient
            Dim JenteNavn As HashSet(Of String) = New HashSet(Of String)
            ' Lines are split on carriage return, and the text before the first ';' is kept. InStr
            ' is 1-based, so "Anna;12" gives P = 5 and Substring(0, 4) = "anna". P > 2 requires at
            ' least two characters before the semicolon.
            For Each L As String In WC.DownloadString(My.Settings.SsbTableUrl & "?key=215660").Split(Chr(13))
                Dim P As Integer = InStr(L, ";")
                If P > 2 Then JenteNavn.Add(L.Substring(0, P - 1).ToLower)
            Next
            ' The second download fills GuttNavn in the same way.
            S.DisplayText("Laster ned guttenavn fra SSB...")
            Dim GuttNavn As HashSet(Of String) = New HashSet(Of String)
            For Each L As String In WC.DownloadString(My.Settings.SsbTableUrl & "?key=215664").Split(Chr(13))
                Dim P As Integer = InStr(L, ";")
                If P > 2 Then GuttNavn.Add(L.Substring(0, P - 1).ToLower)
            Next
            S.DisplayText("Laster kunderegister...")
            Dim L1 As PELLANOR.SmartList(Of PCKBO.Customer) = New PELLANOR.SmartList(Of PCKBO.Customer)(True)
            ' The pattern matches each run of non-space characters bounded by word boundaries, so
            ' "Kari Nordmann" is tested as "kari" then "nordmann".
            Dim Regex As Regex = New Regex("(\b[^\s]+\b)")
            For Each C As PCKBO.Customer In L1
                S.DisplayText("Sjekker " & C.Name)
                ' Only customers whose gender is UnKnown are changed. The female set is checked
                ' first for each word, and the first word found in either set decides.
                If C.Gender = PCKBO.Gender.UnKnown Then
                    For Each NavnDel As Text.RegularExpressions.Match In Regex.Matches(C.Name)
                        If JenteNavn.Contains(NavnDel.Value.ToLower) Then
                            C.Gender = PCKBO.Gender.Female : Exit For
                        ElseIf GuttNavn.Contains(NavnDel.Value.ToLower) Then
                            C.Gender = PCKBO.Gender.Male : Exit For
                        End If
                    Next
                End If
            Next
            S.Unload()
            ' The grid shows the whole list for inspection. AcceptChanges then commits every
            ' change once the dialog closes, whatever button closed it.
            Using F As GARSATOR.GenericDataGridForm = New GARSATOR.GenericDataGridForm
                F.Items = L1
                F.ShowDialog()
            End Using
            L1.AcceptChanges()
        Catch Ex As Exception
            ' Any failure, including a download error, skips the commit and reports the message.
            MessageBox.Show(Ex.Message, "Kunne ikke vaske lista", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Button81_Click(sender As Object, e As EventArgs) Handles Button81.Click
        Dim Lookup As no.galderel.lookup.LookupCustomerInfo = New no.galderel.lookup.LookupCustomerInfo
        ' The authentication header is attached once and reused for every lookup call in the loop.
        Lookup.AuthenticationHeaderValue = New no.galderel.lookup.AuthenticationHeader With {
            .UserName = "YOUR_LOOKUP_USERNAME",
            .Password = "YOUR_LOOKUP_PASSWORD"
        }
        Dim S As GARSATOR.Status = New GARSATOR.Status("Laster kunderegister...")
        Dim L1 As PELLANOR.SmartList(Of PCKBO.Customer) = New PELLANOR.SmartList(Of PCKBO.Customer)(True)
        Dim DobbeltTreff As Integer = 0
        Dim ErstattetDato As Integer = 0
        ' The index loop allows the status text to show progress, e.g. "(12/840)".
        For N As Integer = 0 To L1.Count - 1
            S.DisplayText("(" & N & "/" & L1.Count & ") Sjekker " & L1(N).Name)
            ' Only customers with neither a birthdate nor a company number are looked up.
            If Not L1(N).Birthdate.HasValue AndAlso String.IsNullOrWhiteSpace(L1(N).CompanyNo) Then
                Dim Info As no.galderel.lookup.CustomerInfo() = Nothing
                Try
                    ' The phone number is tried first. The name is used when the phone is blank or
                    ' its lookup returned nothing.
                    If Not String.IsNullOrWhiteSpace(L1(N).Telephone) Then
                        Info = Lookup.Lookup(L1(N).Telephone)
                    End If
                    If Info Is Nothing OrElse Info.Length = 0 Then
                        Info = Lookup.Lookup(L1(N).Name)
                    End If
                Catch Ex As Exception
                End Try
                If Info IsNot Nothing Then
                    ' Only a single hit is applied. Several hits are counted in DobbeltTreff and
                    ' discarded, and no hit changes nothing.
                    If Info.Length = 1 Then
                        L1(N).Birthdate = Info(0).BirthDate
                        ErstattetDato += 1
                    ElseIf Info.Length > 1 Then
                        DobbeltTreff += 1
                    End If
                End If
            End If
        Next
        S.Unload()
        MessageBox.Show("Oppdaterte " & ErstattetDato & " kunder. " & DobbeltTreff & " kunder fikk doble treff og ble forkastet" & vbCrLf & vbCrLf & "Du kan se over i neste bilde", "Resultat", MessageBoxButtons.OK, MessageBoxIcon.Information)
        'Filtrerer
        L1.SetFilter(New PELLANOR.FilterExpression(PELLANOR.FilterOperation.Equal, L1.GetItemProperties(Nothing).Find("IsChanged", True), "=True"))
        Using F As GARSATOR.GenericDataGridForm = New GARSATOR.GenericDataGridForm
            F.DefaultColumns = "CustomerNo,Name,MailingAddress,MailingZip,MailingCity,BirthDate"
            F.Items = L1
            F.ShowDialog()
        End Using
        ' The new birthdates are written only if the user answers Yes; otherwise the changes in L1
        ' are dropped.
        If MessageBox.Show("Lagre oppdateringer?", "Lagre?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            L1.AcceptChanges()
        End If
    End Sub

    Private Sub Button82_Click(sender As Object, e As EventArgs) Handles Button82.Click
        Using F As ExternalLoginsForm = New ExternalLoginsForm
            F.ShowDialog()
        End Using
    End Sub

    Private Sub Button83_Click(sender As Object, e As EventArgs) Handles Button83.Click
        ' Delegates to F12Press, the same routine as the F12 key.
        F12Press()
    End Sub

    Private Sub Button84_Click(sender As Object, e As EventArgs) Handles Button84.Click
        ' The licence number is encrypted, then URL-encoded so the cipher text survives as a query
        ' value, and opened with the default handler.
        Process.Start("http://products.example/loyalty?code=" & System.Web.HttpUtility.UrlEncode(PELLANOR.Encrypting.Encrypt(Setup.LicenceNo, "YOUR_LOYALTY_KEY")))
    End Sub

    Private Sub Button85_Click(sender As Object, e As EventArgs) Handles Button85.Click
        Using F As PCKLinkForm = New PCKLinkForm
            F.ShowDialog()
        End Using
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Using F As DeleteEanForm = New DeleteEanForm
            F.ShowDialog()
        End Using
    End Sub

    Private Sub Button31_Click_1(sender As Object, e As EventArgs) Handles Button31.Click
        Using F As GARSATOR.SmartInput = New GARSATOR.SmartInput
            ' The name typed in the prompt becomes the new database name; an existing database of
            ' that name aborts the job before anything is created.
            If F.ShowDialog("Databasenavn", "Angi navn på den nye databasen", String.Empty, GetType(String)) = System.Windows.Forms.DialogResult.OK Then
                If PELLANOR.Database.DbExists(F.Result) Then
                    MessageBox.Show("Denne databasen eksisterer allerede", "Kan ikke opprette database", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                Try
                    PELLANOR.Database.CreateDatabaseOnCurrentServer(F.Result)
                Catch Ex As Exception
                    MessageBox.Show("Klarte ikke opprette database " & F.Result & Chr(13) & Chr(13) & Ex.Message, "Databasefeil", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
                'Vi har laget databasen. Oppretter tabellene
                Dim OldDatabase As String = PELLANOR.Database.CurrentDatabase
                Dim S As GARSATOR.Status = New GARSATOR.Status("Oppretter tabeller i ny database")
                Try
                    ' The current connection setting is reused with only its database name
                    ' replaced, so all following calls act on the new database until the Finally
                    ' block.
                    PELLANOR.Database.CurrentDatabase = OldDatabase.Replace(PELLANOR.Database.DataBaseName(OldDatabase), F.Result)
                    ' The status window is subscribed only while CheckDatabase runs; removing the
                    ' handler keeps the static event from holding a reference to the window after
                    ' the job.
                    AddHandler PCKBO.Convert.StatusChanged, AddressOf S.DisplayText
                    Dim Msg As String = PCKBO.Convert.CheckDatabase
                    RemoveHandler PCKBO.Convert.StatusChanged, AddressOf S.DisplayText
                    If Not String.IsNullOrWhiteSpace(Msg) Then
                        MessageBox.Show(Msg, "Meldinger ved sjekking av database", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    AddHandler PELLANOR.Database.StatusChanged, AddressOf S.DisplayText
                    ' The copy receives the old database's name while CurrentDatabase points at
                    ' the new one, with status messages forwarded the same way.
                    PELLANOR.Database.CopyDatabaseWithNoHistory(PELLANOR.Database.DataBaseName(OldDatabase))
                    RemoveHandler PELLANOR.Database.StatusChanged, AddressOf S.DisplayText

                    ' A demo Setup row is saved into the new database with fixed placeholder
                    ' company data and a one-month expiry.
                    Dim SetupObj As PCKBO.Setup = New PCKBO.Setup
                    SetupObj.LicenceNo = "1000"
                    SetupObj.Name = "-= DEMO =-"
                    SetupObj.Name2 = "IKKE GYLDIG KVITTERING"
                    SetupObj.Users = 2
                    SetupObj.MailingAddress = "Apalveien 111"
                    SetupObj.MailingZip = "0371"
                    SetupObj.MailingCity = "Andeby"
                    SetupObj.ExpireDate = Now.AddMonths(1)
                    SetupObj.CompanyNo = "123 456 789"
                    SetupObj.Telephone = "400 00 000"
                    SetupObj.CompanyEmail = "post@company.example"
                    SetupObj.CompanyWeb = "www.company.example"
                    SetupObj.BankAccount = "1234.56.789012"
                    ' LicenceCode encrypts the concatenation of Name, Users, address, zip, city,
                    ' expiry as dd.MM.yyyy and CompanyNo, using LicenceNo as the key. Changing any
                    ' of these values or their order yields a different code.
                    SetupObj.LicenceCode = PELLANOR.Encrypting.Encrypt(SetupObj.Name & SetupObj.Users & SetupObj.MailingAddress & SetupObj.MailingZip & SetupObj.MailingCity & SetupObj.ExpireDate.ToString("dd.MM.yyyy") & SetupObj.CompanyNo, SetupObj.LicenceNo)
                    SetupObj.Save()
                    S.Unload()
                    MessageBox.Show("Data er kopiert.", "OK", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch Ex As Exception
                    S.Unload()
                    MessageBox.Show(Ex.Message, "Noe galt skjedde!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    ' Restoring the old database runs on success and failure alike, so the rest of
                    ' the program never stays on the new database.
                    PELLANOR.Database.CurrentDatabase = OldDatabase
                End Try
            End If
        End Using
    End Sub

    Private Sub Button40_Click(sender As Object, e As EventArgs) Handles Button40.Click
        ' The setup run happens only when the shared terminal form exists and the terminal is in
        ' use; otherwise the click does nothing.
        If Navigation.SharedItuForm IsNot Nothing AndAlso Setup.ITUInUse Then
            Navigation.SharedItuForm.Operation = PCKBO.ItuFormOperationEnum.PerformSetup
            Navigation.SharedItuForm.ShowDialog()
        End If
    End Sub

    Private Sub Button50_Click(sender As Object, e As EventArgs) Handles Button50.Click
        ' Opens the tax-free settings dialog and disposes it on close.
        Using F As TaxfreeSetupForm = New TaxfreeSetupForm
            F.ShowDialog()
        End Using
    End Sub

End Class
