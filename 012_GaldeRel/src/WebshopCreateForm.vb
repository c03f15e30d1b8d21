''' <summary>
''' Lets the user read a webshop information page and create a webshop linked to the program. On
''' load it asks a WebShop service for the info and service URLs tied to the licence number, and
''' keeps the field defaults if that lookup throws. It then shows the info URL in the WebView.
''' Button2 confirms with the user, asks for an e-mail address and calls CreateWebShop with the
''' current WsUrl. If that succeeds with no message, SetUpWebshop creates any missing records and
''' saves and activates the webshop settings. WsUrl is the shared state: it is set on load and read
''' by both creation steps.
''' </summary>
Public Class WebshopCreateForm
    ''' <summary>
    ''' Default endpoints, kept whenever the lookup on load fails.
    ''' </summary>
    Private WsUrl As String = "https://webshop-service.example/multi/api"
    Private WsInfoUrl As String = "https://www.shop-info.example/web-info"

    Private Sub WebshopCreateForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' A non-numeric licence number makes CInt throw, which lands in the same Catch and
            ' leaves the defaults in place.
            Dim wsInfo = (New PCKBO.no.galderel.WebShop()).GetWebshopInfo(CInt(PCKBO.Setup.SharedLicenceNo))
            WsInfoUrl = wsInfo.WsInfoUrl
            WsUrl = wsInfo.WsUrl
        Catch ex As Exception
            'Kan ikke gjøre noe
        End Try

        ' This runs after the Try, so it uses the service URL on success or the default on any
        ' failure.
        WebView21.Source = New Uri(WsInfoUrl)
    End Sub

    Private Sub WebView21_NavigationCompleted(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs) Handles WebView21.NavigationCompleted
        ' A failed page load hides the WebView instead of leaving an error page on the form.
        If Not e.IsSuccess Then
            WebView21.Hide()
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Closes without creating anything.
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Only an explicit No stops the flow; any other result continues to the e-mail prompt.
        If MessageBox.Show("Denne funksjonen oppretter en nettbutikk som er helintegrert med GaldeRel." & vbCrLf &
                           "Det koster ingenting å opprette nettbutikken og teste denne." & vbCrLf & vbCrLf &
                           "Dersom du etter å ha testet litt velger å oppgradere nettbutikken til et høyere nivå, kan det komme kostnader rundt det." & vbCrLf & vbCrLf &
                           "Ønsker du å opprette en nettbutikk?", "Opprette nettbutikk", MessageBoxButtons.YesNo, MessageBoxIcon.Information) <> DialogResult.No Then
            Using inp = New PCKBO.InputBox
                ' Cancelling the prompt ends quietly, with no message.
                If inp.ShowDialog("E-post til nettbutikkansvarlig", "E-post adresse til nettbutikkansvarlig", False, "") <> DialogResult.OK Then
                    Return
                End If
                Dim epost = inp.Result
                ' Only an empty answer is rejected; the text is not checked as an address.
                If epost = String.Empty Then
                    MessageBox.Show("Du må angi e-postadresse til nettbutikkansvarlig.", "E-post må angis", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If
                Dim errorMsg = String.Empty
                ' A true result with a non-empty errorMsg is shown as information and skips the
                ' local setup. Only true with an empty message leads to SetUpWebshop.
                If PCKBO.WebShop.CreateWebShop(epost, errorMsg, WsUrl) Then
                    If errorMsg <> String.Empty Then
                        MessageBox.Show(errorMsg, "Melding fra nettbutikk", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        SetUpWebshop()
                        MessageBox.Show("Vi har opprettet webshop og laget disse objektene og koblet til netbutikkoppsettet" & vbCrLf &
                                        "Kunde: Nettbutikk" & vbCrLf &
                                        "Ansatt: Nettbutikk" & vbCrLf &
                                        "Fraktvare: Nettbutikk frakt (konto 3910)" & vbCrLf &
                                        "Gebyrvare: Nettbutikk gebyr (konto 3920)" & vbCrLf & vbCrLf &
                                        "Nettbutikk plukkliste er satt til å komme ut når ordre blir hentet ned til Galderel." & vbCrLf & vbCrLf &
                                        "Du kan endre på disse innstillingene i Programinnstillinger - Rutiner - Nettbutikk oppsett" & vbCrLf & vbCrLf &
                                        "Sjekk din e-post (" & epost & ")" & vbCrLf &
                                        "Det vil her forklares hvordan ting fungerer, samt at din innloggingsinformasjon er angitt her." & vbCrLf &
                                        "NB! Det kan ta litt tid før e-posten dukker opp", "Nettbutikk opprettet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    ' On false, any text in errorMsg is shown after the generic failure line.
                    MessageBox.Show("Noe gikk galt under oppretting av nettbutikk" & vbCrLf & vbCrLf & errorMsg, "Kunne ikke opprette nettbutikk", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Each record is created only when its ID is 0, so existing links are kept and a repeat run
    ''' does not add duplicates.
    ''' </summary>
    Private Sub SetUpWebshop()
        Dim w As New PCKBO.WebShop
        w.Fetch()
        w.WsUrl = WsUrl
        If w.Customer.ID = 0 Then
            ' Creation is allowed explicitly before each save of a new linked record.
            w.Customer.SetDenyCreate(False)
            w.Customer.AutoNewNo = True
            w.Customer.Name = "Nettbutikk"
            w.Customer.Save()
        End If
        w.CreateCustomers = True
        ' The VAT rate is only needed when at least one of the two articles must be created.
        If w.ExtraCostArticle.ID = 0 OrElse w.FreightArticle.ID = 0 Then
            Dim v = New PCKBO.Vat
            ' An existing 25 percent rate is reused; otherwise a new one is saved with sales
            ' account 2701.
            If Not v.Fetch("Percentage=25") Then
                v.Percentage = 25
                v.Name = "Høy sats"
                v.AccountSale = 2701
                v.Save()
            End If

            ' A single PostingGroup object serves both articles; each group is saved before its
            ' article points to pg.ID.
            Dim pg = New PCKBO.PostingGroup
            If w.FreightArticle.ID = 0 Then
                w.FreightArticle.SetDenyCreate(False)
                pg.FreeAccount = 3100
                pg.Name = "Nettbutikk frakt"
                pg.Vat1.ID = v.ID
                pg.Account = 3910
                pg.VatTax = True
                pg.Save()

                w.FreightArticle.ArticleNo = "+"
                w.FreightArticle.Name = "Nettbutikk frakt"
                w.FreightArticle.PostingGroup.ID = pg.ID
                w.FreightArticle.Save()

                ' Cleared so the fee group does not start from the freight group's values.
                pg.Clear()
            End If

            If w.ExtraCostArticle.ID = 0 Then
                w.ExtraCostArticle.SetDenyCreate(False)
                pg.FreeAccount = 3100
                pg.Name = "Nettbutikk gebyr"
                pg.Vat1.ID = v.ID
                pg.Account = 3920
                pg.VatTax = True
                pg.Save()
                w.ExtraCostArticle.ArticleNo = "+"
                w.ExtraCostArticle.Name = "Nettbutikk gebyr"
                w.ExtraCostArticle.PostingGroup.ID = pg.ID
                w.ExtraCostArticle.Save()

            End If
        End If
        If w.Employee.ID = 0 Then
            w.Employee.SetDenyCreate(False)
            w.Employee.Name = "Nettbutikk"
            w.Employee.Save()
        End If
        w.AutoDelivery = False
        w.UseWebArticleGroups = False
        ' The confirmation text in Button2 describes this setting as the picking list printing
        ' when orders are fetched.
        w.PickingListMode = 1
        w.Save()
        ' Activation comes only after all settings have been saved.
        PCKBO.WebShop.Activate()
    End Sub

End Class
