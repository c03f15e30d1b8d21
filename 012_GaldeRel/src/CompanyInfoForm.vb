' Shows a company record looked up by organisation number through the lookup web service, and lets
' the user follow links to related companies. LookUp is the single entry point: it fills the text
' boxes and the three bound grids, then rebuilds one tab per accounting year through
' MakeAccountingDg, MakeNiceFormat and AddRow. AddRow stores a group number in each row's Tag, and
' CheckBox1_CheckedChanged later reads those tags to switch between a condensed and a detailed
' view. The three fonts kept as fields are shared by the row builder and the checkbox handler, so
' MakeNiceFormat must run before the handler restyles rows. Every double-click handler and the
' search button call LookUp and report its exceptions in a message box.
Imports System.ComponentModel
Imports PCKBO
Imports GaldeRel.no.galderel

Public Class CompanyInfoForm
    ''' <summary>
    ''' Sets up the designer controls so the grids show only their designer-defined columns. The
    ''' bound ShareHolder, Role and Subsidiary objects may carry more properties than those columns.
    ''' </summary>
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        DataGridView1.AutoGenerateColumns = False
        DataGridView2.AutoGenerateColumns = False
        DataGridView4.AutoGenerateColumns = False
    End Sub

    ''' <summary>
    ''' Opens the form already filled for the given number. It chains to the default constructor
    ''' first so the grids are configured before any data is bound.
    ''' </summary>
    Sub New(ByVal Orgno As String)
        Me.New
        TextBox1.Text = Orgno
        ' An invalid or unknown number is silently ignored here, leaving the form empty with the
        ' number typed in, because no message box is wanted while the form is still being
        ' constructed.
        Try
            LookUp(Orgno)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Replaces everything on the form with the record for the given number, or throws a
    ''' WarningException carrying a user-facing message. Callers rely on the throw to decide whether
    ''' to update TextBox1 and to show the message, so the throw must stay after all controls are
    ''' cleared.
    ''' </summary>
    Private Sub LookUp(ByVal value As String)
        ' The VAT status label is blanked first, so it stays blank on an invalid number rather
        ' than showing the previous company's status.
        Label12.Text = String.Empty
        Dim Id As Long
        ' Whatever UBL.GetOnlyDigits returns for the input must parse as a Long. Input that yields
        ' no parsable digits falls through to the "not a valid number" warning without calling the
        ' service.
        If Long.TryParse(UBL.GetOnlyDigits(value), Id) Then
            ' A fresh service client with its authentication header is built on every lookup, so
            ' no connection state survives between lookups.
            Dim lcs As New lookup.LookupCustomerInfo() With {.AuthenticationHeaderValue = New lookup.AuthenticationHeader() With {.UserName = "YOUR_USERNAME", .Password = "YOUR_PASSWORD"}}
            ' A Nothing result means the service found no company for this number and is handled
            ' by the Else branch below.
            Dim ci As lookup.CompanyInfo = lcs.LookupAccounting(Id)
            If ci IsNot Nothing Then
                ' Former names are appended in parentheses. When HistoricalNames is Nothing, the
                ' null-conditional comparison yields Nothing, which If treats as False, so no
                ' empty parentheses appear.
                TextBox2.Text = ci.Name & If(ci.HistoricalNames?.Length > 0,
                    " (" & Join(ci.HistoricalNames, ",") & ")",
                    String.Empty)
                TextBox3.Text = ci.CompanyTypeName
                ' The two-argument If substitutes an empty string when FoundationDate is Nothing.
                TextBox6.Text = If(ci.FoundationDate,
                    String.Empty)
                TextBox4.Text = ci.Status
                TextBox5.Text = ci.ContactName & " (" & ci.ContactRoleDescription & ")"
                ' The "n0" format rounds to whole units and inserts the current culture's group
                ' separator. For example, 1500000 shows with grouping and no decimals.
                TextBox7.Text = If(ci.ShareCapital.HasValue,
                    ci.ShareCapital.Value.ToString("n0"),
                    String.Empty)
                ' The names are joined with a comma and space into a single line of text.
                TextBox8.Text = Join(ci.Prokura, ", ")
                TextBox9.Text = Join(ci.Signature, ", ")
                TextBox12.Text = If(ci.MotherName, String.Empty)
                ' The parent company's id is kept in the Tag so that double-clicking TextBox12 can
                ' open that company. It is cleared to Nothing when no company is found.
                TextBox12.Tag = ci.MotherCompanyId
                TextBox11.Text = If(ci.NumberOfEmployees.HasValue,
                    ci.NumberOfEmployees.Value.ToString("n0"),
                    String.Empty)
                ' The label reports whether the company is registered in the VAT register.
                If ci.RegisteredForVat Then
                    Label12.Text = "Registrert i mva registeret"
                Else
                    Label12.Text = "Ikke registrert i mva registeret"
                End If
                ' When a credit rating exists, the heading shows the rating and its date. If
                ' CreditRatingDate is Nothing, the null-conditional call leaves the parentheses
                ' empty.
                If Not String.IsNullOrWhiteSpace(ci.CreditRating) Then
                    Label11.Text = String.Format("Rating basert på regnskapstall: {0} ({1})", ci.CreditRating, ci.CreditRatingDate?.ToShortDateString)
                Else
                    Label11.Text = "Regnskapsdata"
                End If

                ' The arrays are bound directly, and the double-click handlers recover the
                ' selected element through DataBoundItem.
                DataGridView1.DataSource = ci.ShareHolders
                DataGridView2.DataSource = ci.Roles
                DataGridView4.DataSource = ci.Subsidiaries

                ' The parsed numeric Id is stored for LinkLabel1_LinkClicked, so the link uses the
                ' cleaned number rather than the raw text typed by the user.
                LinkLabel1.Tag = Id
                LinkLabel1.Visible = True
                ' Tabs are cleared before the checkbox is reset. If unchecking fires
                ' CheckedChanged, the handler then walks an empty tab collection, and the new tabs
                ' below are built already in the condensed state that matches an unchecked box.
                TabControl1.TabPages.Clear()
                CheckBox1.Checked = False

                ' One tab is added per accounting year, in the order the service returns them.
                If ci.Accounting IsNot Nothing Then
                    For Each i As lookup.AccountingYear In ci.Accounting
                        MakeAccountingDg(i)
                    Next
                Else
                    Label11.Text = "Regnskapsdata (Ikke registrert)"
                End If
            Else
                ' Every field, tag and grid is reset so nothing from the previous company remains
                ' visible when the not-found warning is shown.
                TextBox2.Text = String.Empty
                TextBox3.Text = String.Empty
                TextBox6.Text = String.Empty
                TextBox4.Text = String.Empty
                TextBox5.Text = String.Empty
                TextBox7.Text = String.Empty
                TextBox8.Text = String.Empty
                TextBox9.Text = String.Empty
                TextBox11.Text = String.Empty
                TextBox12.Text = String.Empty
                TextBox12.Tag = Nothing
                Label11.Text = "Regnskapstall"
                DataGridView1.DataSource = Nothing
                DataGridView2.DataSource = Nothing
                DataGridView4.DataSource = Nothing

                LinkLabel1.Visible = False
                TabControl1.TabPages.Clear()
                CheckBox1.Checked = False
                ' WarningException carries the user-facing text that the callers display in their
                ' message boxes.
                Throw New WarningException("Fant ikke noe på dette organisasjonsnummeret")
            End If
        Else
            Throw New WarningException("Ikke et gyldig organisasjonsnummer")
        End If
    End Sub

    ''' <summary>
    ''' Builds one tab titled with the year, holding a read-only, header-less two-column grid of
    ''' description and amount, and fills it through MakeNiceFormat.
    ''' </summary>
    Private Sub MakeAccountingDg(ByVal ay As no.galderel.lookup.AccountingYear)
        Dim tp As New TabPage(ay.Year)
        Dim dg As New DataGridView
        dg.AutoGenerateColumns = False
        dg.AllowUserToAddRows = False
        dg.AllowUserToDeleteRows = False
        ' Row and column headers are hidden, so section titles are added as ordinary rows by
        ' MakeNiceFormat.
        dg.ColumnHeadersVisible = False
        dg.RowHeadersVisible = False
        dg.Dock = DockStyle.Fill

        Dim txtCol As New DataGridViewTextBoxColumn
        txtCol.HeaderText = "Beskrivelse"
        txtCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        txtCol.SortMode = DataGridViewColumnSortMode.NotSortable
        dg.Columns.Add(txtCol)

        txtCol = New DataGridViewTextBoxColumn
        txtCol.HeaderText = "Beløp"
        txtCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        ' Literal spaces group the integer digits in threes and allow up to two decimals. For
        ' example, 1234567 displays as 1 234 567.
        txtCol.DefaultCellStyle.Format = "### ### ##0.##"
        txtCol.Width = 80
        txtCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        txtCol.SortMode = DataGridViewColumnSortMode.NotSortable
        dg.Columns.Add(txtCol)

        ' Rows are filled before the grid is placed on the tab and the tab is added to
        ' TabControl1.
        MakeNiceFormat(dg, ay)
        tp.Controls.Add(dg)
        TabControl1.TabPages.Add(tp)
    End Sub

    ''' <summary>
    ''' These fonts are shared across all tabs and are reassigned on each MakeNiceFormat call.
    ''' CheckBox1_CheckedChanged therefore applies the fonts from the most recently built tab to
    ''' every tab.
    ''' </summary>
    Dim ItalicFont As Font
    Dim BoldFont As Font
    Dim BoldUnderlineFont As Font
    ''' <summary>
    ''' Writes the fixed statement layout for one year: a currency row, then sections for executive
    ''' pay, results, balance sheet and key figures. Each account row comes from AddRow, and every
    ''' row gets a Tag used by CheckBox1_CheckedChanged.
    ''' </summary>
    Private Sub MakeNiceFormat(ByVal dg As DataGridView, ByVal ay As no.galderel.lookup.AccountingYear)
        ' Section headers use a 12-point bold font from the grid's own family, and the other three
        ' fonts are derived from the grid's default cell font.
        Dim HeaderFont As New Font(dg.DefaultCellStyle.Font.FontFamily, 12, FontStyle.Bold)
        ItalicFont = New Font(dg.DefaultCellStyle.Font, FontStyle.Italic)
        BoldFont = New Font(dg.DefaultCellStyle.Font, FontStyle.Bold)
        BoldUnderlineFont = New Font(dg.DefaultCellStyle.Font, FontStyle.Bold Or FontStyle.Underline)

        ' The currency row gets tag 2, which the checkbox handler leaves untouched in both states.
        Dim idx As Integer = dg.Rows.Add(New Object() {"Valuta", ay.Currency})
        dg.Rows.Item(idx).Tag = 2

        ' Section header rows get tag 6, which the checkbox handler skips, so they stay centred
        ' and large in both views.
        idx = dg.Rows.Add(New Object() {"Lederlønn"})
        dg.Rows(idx).DefaultCellStyle.Font = HeaderFont
        dg.Rows(idx).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dg.Rows(idx).Tag = 6
        ' Group 2 rows are always visible and unstyled. The meaning of each group number is set in
        ' AddRow and CheckBox1_CheckedChanged.
        AddRow(dg, ay, "Lønn", "LL", 2)
        AddRow(dg, ay, "Annen godtgjørelse", "ANDLØ", 2)


        idx = dg.Rows.Add(New Object() {"Resultat"})
        dg.Rows(idx).DefaultCellStyle.Font = HeaderFont
        dg.Rows(idx).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dg.Rows(idx).Tag = 6
        ' Group 0 detail lines start hidden and appear only when CheckBox1 is checked.
        AddRow(dg, ay, "Salgsinnteker", "SI", 0)
        AddRow(dg, ay, "Annen driftsinntekt", "ADI", 0)
        ' Group 3 subtotals start in the default font and become bold only in the detailed view.
        AddRow(dg, ay, "Sum driftsinntekter", "SDI", 3)
        AddRow(dg, ay, "Varekostnad", "VF", 0)
        AddRow(dg, ay, "Beholdningsendringer", "BE", 0)
        AddRow(dg, ay, "Lønnskostnader", "LTP", 0)
        ' Group 1 indented breakdown lines start hidden and are italic when shown.
        AddRow(dg, ay, "  Herav kun lønn", "KLON", 1)
        AddRow(dg, ay, "  Herav pensjonskostnader", "PNKO", 1)
        AddRow(dg, ay, "Ordinære avskrivninger", "ORA", 0)
        AddRow(dg, ay, "Nedskriving av varige driftsmidler/immaterielle eiendeler", "NVD", 0)
        AddRow(dg, ay, "Andre driftskostnader", "ADK", 0)
        AddRow(dg, ay, "Sum driftskostnader", "SDK", 3)
        ' Group 4 rows are bold in the condensed view and bold-underlined in the detailed view.
        AddRow(dg, ay, "Driftsresultat", "DR", 4)
        AddRow(dg, ay, "Inntekt på investering i annet foretak i samme konsern", "IPA", 0)
        AddRow(dg, ay, "Inntekt på investering i datterselskap", "IPI", 0)
        AddRow(dg, ay, "Inntekt på investering i tilknyttet selskap", "LPT", 0)
        AddRow(dg, ay, "Renteinntekter fra foretak i samme konsern", "RFF", 0)
        AddRow(dg, ay, "Andre renteinntekt", "ARI", 0)
        AddRow(dg, ay, "Andre finansinntekter", "AFI", 0)
        AddRow(dg, ay, "Finansinntekter", "FI", 3)

        AddRow(dg, ay, "Nedskriving finansielle anleggsmidler", "NFA", 0)
        AddRow(dg, ay, "Andre rentekostnader", "ARK", 0)
        AddRow(dg, ay, "Renter til konsern", "RTK", 0)
        AddRow(dg, ay, "Andre finanskostnader", "AFK", 0)
        AddRow(dg, ay, "Finanskostnader", "FK", 3)
        AddRow(dg, ay, "Netto finans", "NF", 4)

        ' Group 5 result rows start bold-underlined. In the detailed view they turn bold on a
        ' light gray background.
        AddRow(dg, ay, "Ordinært resultat før skattekostnad", "ORS", 5)
        AddRow(dg, ay, "Skattekostnad på ordinært resultat", "SKO", 2)
        AddRow(dg, ay, "Ordinært resultat", "OR", 5)

        AddRow(dg, ay, "Ekstraordinære inntekter", "EI", 2)
        AddRow(dg, ay, "Ekstraordinære kostnader", "EK", 2)
        AddRow(dg, ay, "Skattekostnad på ekstraordinært resultat", "SKR", 2)

        AddRow(dg, ay, "Årsresultat", "AARS", 5)
        AddRow(dg, ay, "Aksjeutbytte", "SUB", 2)
        AddRow(dg, ay, "Konsernbidrag", "KB", 2)
        AddRow(dg, ay, "Udekket tap", "OAEE", 2)
        AddRow(dg, ay, "Overføringer til/fra annen egenkapital", "OAE", 2)

        idx = dg.Rows.Add(New Object() {"Balanse"})
        dg.Rows(idx).DefaultCellStyle.Font = HeaderFont
        dg.Rows(idx).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dg.Rows(idx).Tag = 6
        AddRow(dg, ay, "Goodwill", "GLA", 0)
        AddRow(dg, ay, "Forskning og utvikling", "FOU", 0)
        AddRow(dg, ay, "Utsatt skattefordel", "USF", 0)
        AddRow(dg, ay, "Konsesjoner/patenter/lisenser/varemerker/og lignende rettigheter", "KPL", 0)
        AddRow(dg, ay, "Sum immaterielle anleggsmidler", "SIA", 3)
        AddRow(dg, ay, "Tomter, bygninger og annen fast eiendom", "EB", 0)
        AddRow(dg, ay, "Maskiner og anlegg", "MOA", 0)
        AddRow(dg, ay, "Skip, rigger, fly og lignende", "SRF", 0)
        AddRow(dg, ay, "Driftsløsøre/inventar/verktøy/biler", "MI", 0)

        AddRow(dg, ay, "Sum varige driftsmidler", "SVD", 3)
        AddRow(dg, ay, "Aksjer/Investeringer i datterselskap", "AID", 0)
        AddRow(dg, ay, "Invest. annet foretak i sm konsern", "IFS", 0)
        AddRow(dg, ay, "Andre finansielle fordringer ", "ANFF", 0)
        AddRow(dg, ay, "Investeringer i tilknyttet selskap", "ITS", 0)
        AddRow(dg, ay, "Lån til foretak i samme konsern", "LFK", 0)
        AddRow(dg, ay, "Lån til tilknyttet selskap og felles kontrollert virksomhet", "LTK", 0)
        AddRow(dg, ay, "Endring i beholdning av egentilvirkede og ferdige varer", "EBEF", 0)
        AddRow(dg, ay, "Investeringer i aksjer og andeler", "IAA", 0)
        AddRow(dg, ay, "Sum finansielle anleggsmidler", "SFA", 3)
        AddRow(dg, ay, "Sum anleggsmidler", "SAM", 4)


        AddRow(dg, ay, "Sum varer", "SVA", 0)
        AddRow(dg, ay, "Sum varelager", "SV", 3)
        AddRow(dg, ay, "Kundefordringer", "KUF", 0)
        AddRow(dg, ay, "Andre fordringer", "ANF", 0)
        AddRow(dg, ay, "Konsernfordringer", "FDS", 0)

        AddRow(dg, ay, "Sum fordringer", "SF", 3)
        AddRow(dg, ay, "Aksjer og andeler i samme konsern", "AAK", 0)
        AddRow(dg, ay, "Markedsbaserte aksjer", "MAK", 0)
        AddRow(dg, ay, "Markedsbaserte obligasjoner", "MAO", 0)
        AddRow(dg, ay, "Andre markedsbaserte finansielle instr.", "AMF", 0)
        AddRow(dg, ay, "Andre finansielle instrumenter", "AFM", 0)
        AddRow(dg, ay, "Sum investeringer", "SIV", 3)
        AddRow(dg, ay, "Kontanter/bank/post", "KBP", 0)
        AddRow(dg, ay, "Sum Kasse/Bank/Post", "KBPS", 3)
        AddRow(dg, ay, "Sum omløpsmidler", "SOM", 4)
        AddRow(dg, ay, "Sum eiendeler", "SED", 5)

        AddRow(dg, ay, "Aksjekapital/andelskapital/selskapskapital", "AK", 0)
        AddRow(dg, ay, "Annen innskutt egenkapital", "ANIE", 0)
        AddRow(dg, ay, "Egne aksjer", "EGA", 0)
        AddRow(dg, ay, "Annen innskutt egenkapital", "IRK", 0)
        AddRow(dg, ay, "Overkursfond", "OKF", 0)
        AddRow(dg, ay, "Sum innskutt egenkapital", "SIK", 3)
        AddRow(dg, ay, "Fond for vurderingsforskjeller", "FFV", 0)
        AddRow(dg, ay, "Annen egenkapital/udekket tap", "AEK", 0)
        AddRow(dg, ay, "Minoritetsinteresser", "MIN", 0)
        AddRow(dg, ay, "Udekket tap", "AEKK", 0)
        AddRow(dg, ay, "Sum opptjent egenkapital", "SOK", 3)
        AddRow(dg, ay, "Sum egenkapital", "SEK", 4)
        AddRow(dg, ay, "Pensjonsforpliktelser", "PF", 0)
        AddRow(dg, ay, "Utsatt skatt", "US", 0)
        AddRow(dg, ay, "Andre avsetninger for forpliktelser", "AVS", 0)
        AddRow(dg, ay, "Sum avsetninger til forpliktelser", "SAP", 3)
        AddRow(dg, ay, "Obligasjonslån", "OBL", 0)
        AddRow(dg, ay, "Pantegjeld/gjeld til kredittinstitusjoner", "PG", 0)
        AddRow(dg, ay, "Langsiktig konserngjeld", "GTD", 0)
        AddRow(dg, ay, "Ansvarlig lånekapital", "ALK", 0)
        AddRow(dg, ay, "Annen langsiktig gjeld", "ALG", 0)
        AddRow(dg, ay, "Sum langsiktig gjeld", "SLG", 3)
        AddRow(dg, ay, "Sertifikatlån", "KSL", 0)
        AddRow(dg, ay, "Gjeld til kredittinstitusjoner", "GTI", 0)
        AddRow(dg, ay, "Leverandørgjeld", "LG", 0)
        AddRow(dg, ay, "Betalbar skatt", "BS", 0)
        AddRow(dg, ay, "Offentlige avgifter", "OFA", 0)
        AddRow(dg, ay, "Avsatt utbytte", "AVUB", 0)
        AddRow(dg, ay, "Utbytte", "UTB", 0)
        AddRow(dg, ay, "Kortsiktig konserngjeld", "MAS", 0)
        AddRow(dg, ay, "Annen kortsiktig gjeld", "AKG", 0)
        AddRow(dg, ay, "Sum kortsiktig gjeld", "SKG", 3)
        AddRow(dg, ay, "Sum gjeld", "SG", 4)
        AddRow(dg, ay, "Sum egenkapital og gjeld", "SGE", 5)
        AddRow(dg, ay, "Garantistillelser", "GTS", 0)
        AddRow(dg, ay, "Pantstillelser", "PST", 0)

        idx = dg.Rows.Add(New Object() {"Nøkkeltall"})
        dg.Rows(idx).DefaultCellStyle.Font = HeaderFont
        dg.Rows(idx).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dg.Rows(idx).Tag = 6
        ' Group 7 key figures receive a traffic-light background, chosen in AddRow by their code
        ' and amount.
        AddRow(dg, ay, "Lønnsomhet (Totalrentabilitet i %)", "TR", 7)
        AddRow(dg, ay, "Resultat av driften i %", "RG", 2)
        AddRow(dg, ay, "Egenkapitalens rentabilitet før skatt i %", "ER", 2)

        AddRow(dg, ay, "Likviditetsgrad", "LGR", 7)
        AddRow(dg, ay, "Egenkapitalandel i %", "EKA", 7)
        AddRow(dg, ay, "Gjeldsgrad", "GG", 2)
    End Sub

    ''' <summary>
    ''' Adds one account line for the given code and styles it by group. No row is added when the
    ''' year has no account with that code or its amount is zero, so a statement shows only the
    ''' lines that carry a value.
    ''' </summary>
    Public Sub AddRow(ByVal dg As DataGridView, ByVal ay As no.galderel.lookup.AccountingYear, ByVal text As String, ByVal code As String, ByVal group As Integer)
        ' Array.Find returns the first account whose Code matches, or Nothing. If a code is
        ' duplicated, only the first entry is used.
        Dim ac = Array.Find(ay.Accounts, Function(x) x.Code = code)
        If ac IsNot Nothing AndAlso ac.Amount <> 0 Then
            Dim idx As Integer = dg.Rows.Add(New Object() {text, ac.Amount})
            ' Groups 2 and 3 have no case here, so their rows are added visible in the default
            ' style.
            Select Case group
                Case 0
                    'Overføring
                    dg.Rows(idx).Visible = False
                Case 1
                    'Innrykk
                    dg.Rows(idx).Visible = False
                    dg.Rows(idx).DefaultCellStyle.Font = ItalicFont
                Case 4
                    'Sum
                    dg.Rows(idx).DefaultCellStyle.Font = BoldFont
                Case 5
                    'Resultat/sum
                    dg.Rows(idx).DefaultCellStyle.Font = BoldUnderlineFont
                ' Only LGR, TR and EKA are coloured. Other codes in group 7 would be added without
                ' colour.
                Case 7
                    Select Case code
                        Case "LGR"
                            ' Cases are tested in order, so the first matching bound wins. For
                            ' example, 1.2 is not below 0.5 or 1 but is below 1.5, giving light
                            ' green. Both 1.7 and exactly 2 fall to Case Else, giving green,
                            ' because only values above 2 are dark green.
                            Select Case ac.Amount
                                Case < 0.5D
                                    dg.Rows(idx).DefaultCellStyle.BackColor = Color.Red
                                    dg.Rows(idx).DefaultCellStyle.ForeColor = Color.White
                                Case < 1
                                    dg.Rows(idx).DefaultCellStyle.BackColor = Color.Orange
                                Case < 1.5D
                                    dg.Rows(idx).DefaultCellStyle.BackColor = Color.LightGreen
                                Case > 2
                                    dg.Rows(idx).DefaultCellStyle.BackColor = Color.DarkGreen
                                    dg.Rows(idx).DefaultCellStyle.ForeColor = Color.White
                                Case Else
                                    dg.Rows(idx).DefaultCellStyle.BackColor = Color.Green
                                    dg.Rows(idx).DefaultCellStyle.ForeColor = Color.White
                            End Select
                        Case "TR"
                            ' With these bands, 0.5 is red, 3 is orange, 8 is light green, 12 and
                            ' exactly 15 are green, and 16 is dark green.
                            Select Case ac.Amount
                                Case < 1
                                    dg.Rows(idx).DefaultCellStyle.BackColor = Color.Red
                                    dg.Rows(idx).DefaultCellStyle.ForeColor = Color.White
                                Case < 6
                                    dg.Rows(idx).DefaultCellStyle.BackColor = Color.Orange
                                Case < 10
                                    dg.Rows(idx).DefaultCellStyle.BackColor = Color.LightGreen
                                Case > 15
                                    dg.Rows(idx).DefaultCellStyle.BackColor = Color.DarkGreen
                                    dg.Rows(idx).DefaultCellStyle.ForeColor = Color.White
                                Case Else
                                    dg.Rows(idx).DefaultCellStyle.BackColor = Color.Green
                                    dg.Rows(idx).DefaultCellStyle.ForeColor = Color.White
                            End Select
                        Case "EKA"
                            ' With these bands, 2 is red, 5 is orange, 10 is light green, 25 is
                            ' green, and 41 is dark green.
                            Select Case ac.Amount
                                Case < 3
                                    dg.Rows(idx).DefaultCellStyle.BackColor = Color.Red
                                    dg.Rows(idx).DefaultCellStyle.ForeColor = Color.White
                                Case < 9
                                    dg.Rows(idx).DefaultCellStyle.BackColor = Color.Orange
                                Case < 18
                                    dg.Rows(idx).DefaultCellStyle.BackColor = Color.LightGreen
                                Case > 40
                                    dg.Rows(idx).DefaultCellStyle.BackColor = Color.DarkGreen
                                    dg.Rows(idx).DefaultCellStyle.ForeColor = Color.White
                                Case Else
                                    dg.Rows(idx).DefaultCellStyle.BackColor = Color.Green
                                    dg.Rows(idx).DefaultCellStyle.ForeColor = Color.White
                            End Select
                    End Select
            End Select
            ' The group is stored last, for every added row, so the checkbox handler can restyle
            ' it later.
            dg.Rows(idx).Tag = group
        End If
    End Sub

    ''' <summary>
    ''' Any exception from LookUp, including its WarningException messages, is shown to the user
    ''' instead of propagating.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            LookUp(TextBox1.Text)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Feil...", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the shareholder's company when the shareholder row carries a company id. Rows without
    ''' an id are ignored.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        If DataGridView1.CurrentRow IsNot Nothing Then
            Dim sh As lookup.ShareHolder = DataGridView1.CurrentRow.DataBoundItem
            If sh IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(sh.CompanyId) Then
                Try
                    LookUp(sh.CompanyId)
                    ' The search box is updated only after LookUp succeeds, so on failure it still
                    ' shows the number of the company on screen.
                    TextBox1.Text = sh.CompanyId
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Feil...", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Follows the parent company link whose id LookUp stored in TextBox12.Tag. An empty Tag means
    ''' there is no parent, and nothing happens.
    ''' </summary>
    Private Sub TextBox_DoubleClick(sender As Object, e As EventArgs) Handles TextBox12.DoubleClick
        Dim tb As TextBox = sender
        If tb IsNot Nothing AndAlso tb.Tag IsNot Nothing Then
            Try
                Dim companyId As Object = tb.Tag
                ' The Tag is passed as Object and converted implicitly to String for LookUp and
                ' for TextBox1.
                LookUp(companyId)
                TextBox1.Text = companyId
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Feil...", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Opens the company linked to the selected role, following the same pattern as the shareholder
    ''' grid.
    ''' </summary>
    Private Sub DataGridView2_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView2.DoubleClick
        If DataGridView2.CurrentRow IsNot Nothing Then
            Dim r As lookup.Role = DataGridView2.CurrentRow.DataBoundItem
            If r IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(r.CompanyId) Then
                Try
                    LookUp(r.CompanyId)
                    TextBox1.Text = r.CompanyId
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Feil...", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the selected subsidiary, following the same pattern as the other grids.
    ''' </summary>
    Private Sub DataGridView4_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView4.DoubleClick
        If DataGridView4.CurrentRow IsNot Nothing Then
            Dim s As lookup.Subsidiary = DataGridView4.CurrentRow.DataBoundItem
            If s IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(s.CompanyId) Then
                Try
                    LookUp(s.CompanyId)
                    TextBox1.Text = s.CompanyId
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Feil...", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches every year tab between the detailed view (checked) and the condensed view
    ''' (unchecked), using the group number each row carries in its Tag.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If (CheckBox1.Checked) Then
            For Each t As TabPage In TabControl1.TabPages
                For Each dg As DataGridView In t.Controls.OfType(Of DataGridView)()
                    For Each r As DataGridViewRow In dg.Rows
                        ' Rows tagged 2 and 6 keep their style in both branches. Only groups 0, 1,
                        ' 3, 4 and 5 change.
                        Select Case r.Tag
                            Case 0, 1
                                r.Visible = True
                            Case 2
                                'Uendret
                            Case 3
                                'Sum
                                r.DefaultCellStyle.Font = BoldFont
                            Case 4
                                'Viktig sum
                                r.DefaultCellStyle.Font = BoldUnderlineFont
                            Case 5
                                'Resultat
                                r.DefaultCellStyle.Font = BoldFont
                                r.DefaultCellStyle.BackColor = Color.LightGray
                            Case 6
                                'Nyhet
                        End Select
                    Next
                Next
            Next
        Else
            ' Undoes the detailed view: detail lines are hidden again, and group 3, 4 and 5 rows
            ' return to the fonts AddRow gave them. Setting Font and BackColor to Nothing makes
            ' the rows fall back to the grid's defaults.
            For Each t As TabPage In TabControl1.TabPages
                For Each dg As DataGridView In t.Controls.OfType(Of DataGridView)()
                    For Each r As DataGridViewRow In dg.Rows
                        Select Case r.Tag
                            Case 0, 1
                                r.Visible = False
                            Case 2
                                'Uendret
                            Case 3
                                'Sum
                                r.DefaultCellStyle.Font = Nothing
                            Case 4
                                'Viktig sum
                                r.DefaultCellStyle.Font = BoldFont
                            Case 5
                                'Resultat
                                r.DefaultCellStyle.Font = BoldUnderlineFont
                                r.DefaultCellStyle.BackColor = Nothing
                            Case 6
                                'Nyhet
                        End Select
                    Next
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens a public register web page for the number stored in LinkLabel1.Tag, in the system's
    ''' default handler. The link is visible only after a successful lookup.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start(String.Format("https://w2.brreg.no/kunngjoring/hent_nr.jsp?orgnr={0}", LinkLabel1.Tag))
    End Sub
End Class
