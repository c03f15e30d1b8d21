''' <summary>
''' Looks up a customer or supplier in the phone book (telefonkatalogen). The dialog gets the
''' record's current fields and a search text; on OK, ReturnData holds those fields with what the
''' chosen listing knows written over them, so fields the phone book lacks keep their old values.
''' </summary>
Public Class SearchPhonebookDataForm
    Private mListings As New List(Of no.telefonkatalogen.bedrift.ListingType)

    Public Sub New(data As SearchPhonebookData, searchText As String)
        InitializeComponent()
        ReturnData = data
        TextBox1.Text = searchText
    End Sub

    Public ReadOnly Property ReturnData As SearchPhonebookData

    Private Sub SearchPhonebookDataForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The caller's search text is searched at once.
        If TextBox1.Text.Trim <> String.Empty Then Search()
    End Sub

    Private Sub SearchButton_Click(sender As Object, e As EventArgs) Handles SearchButton.Click
        Search()
    End Sub

    Private Shared Function Street(l As no.telefonkatalogen.bedrift.ListingType) As String
        Return (l.veinavn & " " & l.husnr & l.oppgang).Trim
    End Function

    Private Sub Search()
        ListView1.Items.Clear()
        mListings.Clear()
        Cursor = Cursors.WaitCursor
        Try
            Using tk As New no.telefonkatalogen.bedrift.Telefonkatalogen
                Dim found = tk.searchxml(TextBox1.Text.Trim)
                If found.result?.hit IsNot Nothing Then
                    For Each hit In found.result.hit
                        mListings.Add(hit.listing)
                        ListView1.Items.Add(New ListViewItem({(hit.listing.fornavn & " " & hit.listing.etternavn).Trim, Street(hit.listing), hit.listing.postnr, hit.listing.poststed, hit.listing.tlfnr, hit.listing.foretaksnr}))
                    Next
                End If
            End Using
            Label2.Text = mListings.Count & " treff"
        Catch ex As Exception
            MessageBox.Show("Søket i telefonkatalogen feilet: " & ex.Message, "Feilmelding", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
        ' A single hit is chosen for the user; with more, the user picks one.
        If ListView1.Items.Count = 1 Then ListView1.Items(0).Selected = True
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        OK_Button.Enabled = ListView1.SelectedIndices.Count > 0
    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        OK_Button.PerformClick()
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Dim l = mListings(ListView1.SelectedIndices(0))
        If (l.fornavn & " " & l.etternavn).Trim <> String.Empty Then ReturnData.Name = (l.fornavn & " " & l.etternavn).Trim
        If Street(l) <> String.Empty Then
            ReturnData.VisitingAddress = Street(l)
            ReturnData.VisitingZip = l.postnr
            ReturnData.VisitingCity = l.poststed
        End If
        ' Mail goes to the post-office box where there is one, else to the street address.
        If Not String.IsNullOrEmpty(l.pbadresse) Then
            ReturnData.MailingAddress = l.pbadresse
            ReturnData.MailingZip = l.pbpostnr
            ReturnData.MailingCity = l.pbpoststed
        ElseIf Street(l) <> String.Empty Then
            ReturnData.MailingAddress = Street(l)
            ReturnData.MailingZip = l.postnr
            ReturnData.MailingCity = l.poststed
        End If
        If Not String.IsNullOrEmpty(l.tlfnr) Then ReturnData.Phone = l.tlfnr
        If Not String.IsNullOrEmpty(l.epost) Then ReturnData.Email = l.epost
        Dim birthdate As Date
        If Date.TryParse(l.fodselsdato, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, birthdate) Then ReturnData.Birthdate = birthdate
        If Not String.IsNullOrEmpty(l.foretaksnr) Then
            ReturnData.CompanyNo = l.foretaksnr
            ' The fax number is only in the company register.
            Try
                Using tkb As New no.telefonkatalogen.regnskap.TkbCompanyDataService
                    Dim info = tkb.getCompanyBasicInfo(CLng(l.foretaksnr))
                    If Not String.IsNullOrEmpty(info.Fax) Then ReturnData.Fax = info.Fax
                End Using
            Catch ex As Exception
                MessageBox.Show("Fant ikke firmaopplysningene: " & ex.Message, "Advarsel", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
        DialogResult = DialogResult.OK
    End Sub
End Class
