' Handles several actions on the setup form: importing articles and customers from the configured
' accounting journal into editable grids, flagging at display time any stored printer that is no
' longer in its combo box, shrinking stored article pictures in one of two databases, counting
' customers whose organisation number and EHF flag disagree with a registry web service, and
' picking or clearing login button colours. Both import handlers share one path: connect, map each
' remote record to a new business object, let the user edit or delete rows in a generic grid, then
' save only after a yes/no confirmation. Both picture shrinkers read all IDs first, then fetch,
' resize and write back one picture at a time over one open connection. Settings are read from and
' written to the shared Setup object.
Imports PELLANOR


Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Label3, Label4, Label5, Label15 and Label20 caption ComboBox1, ComboBox2, ComboBox3,
    ''' ComboBox4 and ComboBox5 in that order; SetupForm_Shown turns a label red when its combo box
    ''' does not contain the printer stored in Setup.
    ''' </summary>
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label

    ''' <summary>
    ''' Imports articles: runs only when the journal type matches the enum value checked below and
    ''' no journal password is stored, otherwise it returns silently with no message.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button9.Click
        If Not Setup.AccountingJournalType = PCKBO.AccountingJournalTypeEnum.UniMicro Then Exit Sub
        If Not String.IsNullOrWhiteSpace(Setup.AccountingJournalPassword) Then Exit Sub
        Dim A As New PCKBO.ElectronicVouchers.UniMicro
        ' Connect may return a different user name; a non-blank result replaces the stored one so
        ' later connections use it.
        Dim NewUserName = A.Connect(Setup.AccountingJournalUsername)
        If Not String.IsNullOrWhiteSpace(NewUserName) Then Setup.AccountingJournalUsername = NewUserName
        ' Every remote product becomes a new, unsaved Article; nothing is written until
        ' AcceptChanges after the user confirms.
        Dim Items As New SmartList(Of PCKBO.Article)
        For Each Product As PCKBO.ElectronicVouchers.UniMicro.Product In A.GetProducts
            Dim Item As New PCKBO.Article
            Item.ArticleNo = Product.PartName
            ' For an article whose ID is 0, the posting group ID is set to 4.
            If Item.ID = 0 Then Item.PostingGroup.ID = 4
            Item.Name = Product.Name
            Item.Description = Product.Description
            ' Each price is copied only when the remote value is present, so a missing price
            ' leaves the Article's own default in place.
            If Product.ListPrice.HasValue Then Item.PurchasePrice = Product.ListPrice.Value
            If Product.PriceExVat.HasValue Then Item.NetPrice = Product.PriceExVat.Value
            If Product.PriceIncVat.HasValue Then Item.SalesPrice = Product.PriceIncVat.Value
            If Not String.IsNullOrWhiteSpace(Product.Unit) Then
                ' The unit is looked up by trimmed name in a filter string, with single quotes
                ' doubled so a name such as O'Brien becomes 'O''Brien' and stays one literal; when
                ' no unit matches, a new unit with that name is saved immediately, even if the
                ' import is later declined.
                If Item.Unit.Fetch("Name='" & Product.Unit.Trim.Replace("'", "''") & "'") = False Then
                    Item.Unit.Name = Product.Unit.Trim
                    Item.Unit.AcceptChanges()
                End If
            End If
            Items.Add(Item)
        Next
        If Items.Count > 0 Then
            ' The grid edits the same Items list in place, so edits and deletions made there are
            ' what gets validated, counted and saved afterwards.
            Using F As New GARSATOR.GenericDataGridForm
                CType(F.Controls("DataGridView1"), GARSATOR.DataGridViewRemap).SelectionMode = DataGridViewSelectionMode.FullRowSelect
                F.DefaultColumns = "IsValid,ObjectState,ID,ArticleNo,Name,SalesPrice,PurchasePrice,Manufacturer,ProductLine,ArticleGroup2,ArticleGroup3,Supplier"
                F.CanDelete = True
                F.CanEdit = True
                F.Items = Items
                F.ShowDialog()
            End Using
            ' Invalid items only trigger a warning; the user is still offered the save below.
            If Items.IsValid = False Then MessageBox.Show("Noen av varene inneholder feil, disse vil ikke bli importert.", "Feil i noen varer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' The count is read after the grid closes, and AcceptChanges on the whole list is the
            ' single step that persists the articles.
            If MessageBox.Show(Items.Count & " varer er klare til import", "Starte lagring?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Items.AcceptChanges()
                MessageBox.Show("Varer ble opprettet/endret", "Import ferdig", MessageBoxButtons.OK)
            Else
                MessageBox.Show("Ingen varer ble opprettet/endret", "Import ferdig", MessageBoxButtons.OK)
            End If
        Else
            MessageBox.Show("Ingen varer ble opprettet/endret", "Import ferdig", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Imports customers with the same guards, grid and confirmation flow as the article import
    ''' above.
    ''' </summary>
    Private Sub Button63_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button63.Click
        If Not Setup.AccountingJournalType = PCKBO.AccountingJournalTypeEnum.UniMicro Then Exit Sub
        If Not String.IsNullOrWhiteSpace(Setup.AccountingJournalPassword) Then Exit Sub
        Dim A As New PCKBO.ElectronicVouchers.UniMicro
        Dim NewUserName = A.Connect(Setup.AccountingJournalUsername)
        If Not String.IsNullOrWhiteSpace(NewUserName) Then Setup.AccountingJournalUsername = NewUserName
        Dim Items As New SmartList(Of PCKBO.Customer)
        For Each UMCust As PCKBO.ElectronicVouchers.UniMicro.Customer In A.GetCustomers
            Dim Item As New PCKBO.Customer
            ' The remote customer number is read through .Value and narrowed with CInt, so each
            ' remote customer is expected to carry a number within Integer range.
            Item.CustomerNo = CInt(UMCust.CustomerNumber.Value)
            Item.CompanyNo = UMCust.OrgNumber
            ' Name, phone, email and address are filled only as far as each nested object exists;
            ' a customer without Info keeps only its number and CompanyNo.
            If UMCust.Info IsNot Nothing Then
                Item.Name = UMCust.Info.Name
                If UMCust.Info.DefaultPhone IsNot Nothing Then Item.Phone = UMCust.Info.DefaultPhone.Number
                If UMCust.Info.DefaultEmail IsNot Nothing Then Item.Email = UMCust.Info.DefaultEmail.EmailAddress
                If UMCust.Info.InvoiceAddress IsNot Nothing Then
                    ' Only the first line of the invoice address is taken into MailingAddress.
                    Item.MailingAddress = UMCust.Info.InvoiceAddress.AddressLine1
                    Item.MailingZip = UMCust.Info.InvoiceAddress.PostalCode
                    Item.MailingCity = UMCust.Info.InvoiceAddress.City
                End If
            End If
            Items.Add(Item)
        Next
        If Items.Count > 0 Then
            Using F As New GARSATOR.GenericDataGridForm
                CType(F.Controls("DataGridView1"), GARSATOR.DataGridViewRemap).SelectionMode = DataGridViewSelectionMode.FullRowSelect
                F.DefaultColumns = "IsValid,ObjectState,CustomerNo,Name,CompanyNo,Phone,Email,MailingAddress,MailingZip,MailingCity"
                F.CanDelete = True
                F.CanEdit = True
                F.Items = Items
                F.ShowDialog()
            End Using
            If Items.IsValid = False Then MessageBox.Show("Noen av kundene inneholder feil, disse vil ikke bli importert.", "Feil i noen kunder", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If MessageBox.Show(Items.Count & " kunder er klare til import", "Starte lagring?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Items.AcceptChanges()
                MessageBox.Show("kunder ble opprettet/endret", "Import ferdig", MessageBoxButtons.OK)
            Else
                MessageBox.Show("Ingen kunder ble opprettet/endret", "Import ferdig", MessageBoxButtons.OK)
            End If
        Else
            MessageBox.Show("Ingen kunder ble opprettet/endret", "Import ferdig", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Runs once when the form is first displayed, after the printer combo boxes are filled; each
    ''' of the eleven stored printers is checked against its own combo box.
    ''' </summary>
    Private Sub SetupForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim Problem As Boolean = False
        ' Contains compares the stored printer name with the combo box items, so a printer renamed
        ' or removed in Windows fails the check.
        If ComboBox1.Items.Contains(Setup.CashPrinter) = False Then
            Label3.ForeColor = Color.Red
            Problem = True
        End If
        If ComboBox2.Items.Contains(Setup.Printer) = False Then
            Label4.ForeColor = Color.Red
            Problem = True
        End If
        If ComboBox3.Items.Contains(Setup.LabelPrinter) = False Then
            Label5.ForeColor = Color.Red
            Problem = True
        End If
        If ComboBox4.Items.Contains(Setup.InvoicePrinter) = False Then
            Label15.ForeColor = Color.Red
            Problem = True
        End If
        If ComboBox5.Items.Contains(Setup.PickingListPrinter) = False Then
            Label20.ForeColor = Color.Red
            Problem = True
        End If
        If ComboBox20.Items.Contains(Setup.ExtraPrinter1) = False Then
            Label99.ForeColor = Color.Red
            Problem = True
        End If
        If ComboBox21.Items.Contains(Setup.ExtraPrinter2) = False Then
            Label100.ForeColor = Color.Red
            Problem = True
        End If
        If ComboBox31.Items.Contains(Setup.ExtraPrinter3) = False Then
            Label145.ForeColor = Color.Red
            Problem = True
        End If
        If ComboBox40.Items.Contains(Setup.ExtraPrinter4) = False Then
            Label208.ForeColor = Color.Red
            Problem = True
        End If
        If ComboBox41.Items.Contains(Setup.ExtraPrinter5) = False Then
            Label209.ForeColor = Color.Red
            Problem = True
        End If
        If ComboBox42.Items.Contains(Setup.ExtraPrinter6) = False Then
            Label210.ForeColor = Color.Red
            Problem = True
        End If
        ' All failures are collected first so the user sees one error box, with the failing
        ' captions already red.
        If Problem = True Then MessageBox.Show("En eller flere av skriverene som var satt opp i Galderel finnes ikke lenger i Windows. Gå til 'Denne maskin' for å angi korrekt skriver. Ledeteksten er satt til rød på de som feilet.", "Skriverfeil!", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub Button87_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button87.Click
        Using F As New CustomFormatsForm
            F.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' When the separate image database exists the user chooses it (Yes) or the main article
    ''' pictures (No); Cancel does nothing. Without it the main pictures are processed directly.
    ''' </summary>
    Private Sub ResizeImages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResizeImages.Click
        If PCKBO.ArticleImage.ImageDatabaseAvailiable = True Then
            Dim DialogResult = MessageBox.Show("Det finnes en bildedatabase for ekstrabilder. Ønsker du å kjøre for bildedatabasen? (Nei for å kjøre kun for hovedbildet på varene)", "Velg database", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub
            If DialogResult = Windows.Forms.DialogResult.Yes Then ReduzeImageDb()
            If DialogResult = Windows.Forms.DialogResult.No Then ReduzeMainDb()
        Else
            ReduzeMainDb()
        End If
    End Sub

    ''' <summary>
    ''' Shrinks every non-null picture in the ArticleImages table of the image database, writing
    ''' back only results that are smaller than the stored bytes.
    ''' </summary>
    Private Sub ReduzeImageDb()
        Dim S As New GARSATOR.Status("Henter inn liste over varer med bilde")
        Try
            Dim CB As New System.Data.SqlClient.SqlConnectionStringBuilder(Database.CurrentDatabase)
            ' The image database name is the current catalog with "Images" appended, for example a
            ' catalog named Shop becomes ShopImages.
            CB.InitialCatalog &= "Images"
            Using C As New SqlClient.SqlConnection(CB.ConnectionString)
                C.Open()
                Using Cmd As New SqlClient.SqlCommand("Select ArticleImageId from ArticleImages where picture is not null", C)
                    ' All IDs are read and the reader closed before any picture is fetched,
                    ' because the same command and connection are reused for the per-picture
                    ' queries and updates.
                    Dim ImageList As New List(Of Integer)
                    Using R As SqlClient.SqlDataReader = Cmd.ExecuteReader
                        Do While R.Read
                            ImageList.Add(R.GetInt32(0))
                        Loop
                    End Using
                    Cmd.CommandText = "select picture from ArticleImages where ArticleImageId=@ArticleImageId"
                    ' One Int parameter is added once and only its value changes per iteration.
                    Cmd.Parameters.Add("ArticleImageId", SqlDbType.Int)
                    If ImageList.Count > 0 Then
                        Dim ChangedImagesCount As Integer = 0
                        Dim ReducedBytesCount As Long = 0
                        For i As Integer = 0 To ImageList.Count - 1
                            S.DisplayText("Sjekker bilde " & (i + 1) & "/" & ImageList.Count)
                            Cmd.Parameters(0).Value = ImageList(i)
                            Dim Picture As Byte() = DirectCast(Cmd.ExecuteScalar, Byte())
                            Using IM As New System.IO.MemoryStream(Picture)
                                ' Here a picture that cannot be decoded throws out of the loop and
                                ' ends the run; pictures already updated stay updated, since each
                                ' update runs as its own statement.
                                Using Img As Image = Image.FromStream(IM, True)
                                    Dim PictureAsByte As Byte()
                                    ' The last argument to ResizeImageAndReturnByteArray is True
                                    ' only when the JPEG option is ticked and the picture has no
                                    ' transparency; both calls bound the size to 1500 by 1500.
                                    If SaveAsJpeg.Checked AndAlso Tools.HasTransparency(DirectCast(Img, Bitmap)) = False Then
                                        PictureAsByte = Tools.ResizeImageAndReturnByteArray(Img, 1500, 1500, True, True)
                                    Else
                                        PictureAsByte = Tools.ResizeImageAndReturnByteArray(Img, 1500, 1500, True, False)
                                    End If
                                    ' A result that is not strictly smaller is discarded, so
                                    ' running the job again never grows a picture.
                                    If PictureAsByte.Length < Picture.Length Then
                                        Using UpdateCmd As New SqlClient.SqlCommand("update ArticleImages set picture=@picture where ArticleImageId=@ArticleImageId", C)
                                            UpdateCmd.Parameters.AddWithValue("ArticleImageId", ImageList(i))
                                            UpdateCmd.Parameters.Add("picture", SqlDbType.Image).Value = PictureAsByte
                                            UpdateCmd.ExecuteNonQuery()
                                        End Using
                                        ChangedImagesCount += 1
                                        ' The byte total is a Long so many large pictures cannot
                                        ' overflow it.
                                        ReducedBytesCount += Picture.Length - PictureAsByte.Length
                                    End If
                                End Using
                            End Using
                        Next
                        S.Unload()
                        If ChangedImagesCount = 0 Then
                            MessageBox.Show("Ingen bilder ble endret")
                        ElseIf ReducedBytesCount > 1024 * 1024 Then
                            MessageBox.Show(String.Format("{0} av {1} bilder ble endret og {2:n} MB ble redusert.", ChangedImagesCount, ImageList.Count, ReducedBytesCount / (1024.0 * 1024.0)))
                        Else
                            MessageBox.Show(String.Format("{0} av {1} bilder ble endret og {2:n} kB ble redusert.", ChangedImagesCount, ImageList.Count, ReducedBytesCount / 1024.0))
                        End If
                    Else
                        S.Unload()
                        MessageBox.Show("Ingen varer med bilder funnet")
                    End If
                End Using
            End Using
        Catch ex As Exception
            Throw
        Finally
            S.Unload()
        End Try
    End Sub

    ''' <summary>
    ''' Same shrinking pass as ReduzeImageDb but over the picture column of the articles table in
    ''' the current database.
    ''' </summary>
    Private Sub ReduzeMainDb()
        Dim S As New GARSATOR.Status("Henter inn liste over varer med bilde")
        Try
            Using C As New SqlClient.SqlConnection(Database.CurrentDatabase)
                C.Open()
                Using Cmd As New SqlClient.SqlCommand("Select articleid from articles where picture is not null", C)
                    Dim ImageList As New List(Of Integer)
                    Using R As SqlClient.SqlDataReader = Cmd.ExecuteReader
                        Do While R.Read
                            ImageList.Add(R.GetInt32(0))
                        Loop
                    End Using
                    Cmd.CommandText = "select picture from articles where articleid=@articleid"
                    Cmd.Parameters.Add("articleid", SqlDbType.Int)
                    If ImageList.Count > 0 Then
                        Dim ChangedImagesCount As Integer = 0
                        Dim ReducedBytesCount As Long = 0
                        For i As Integer = 0 To ImageList.Count - 1
                            S.DisplayText("Sjekker vare " & (i + 1) & "/" & ImageList.Count)
                            Cmd.Parameters(0).Value = ImageList(i)
                            Dim Picture As Byte() = DirectCast(Cmd.ExecuteScalar, Byte())
                            Using IM As New System.IO.MemoryStream(Picture)
                                ' Unlike the image database pass, any exception for one article
                                ' (an undecodable picture, a failed update) is swallowed, so that
                                ' article is skipped and the loop continues.
                                Try
                                    Using Img As Image = Image.FromStream(IM, True)
                                        Dim PictureAsByte As Byte()
                                        If SaveAsJpeg.Checked AndAlso Tools.HasTransparency(DirectCast(Img, Bitmap)) = False Then
                                            PictureAsByte = Tools.ResizeImageAndReturnByteArray(Img, 1500, 1500, True, True)
                                        Else
                                            PictureAsByte = Tools.ResizeImageAndReturnByteArray(Img, 1500, 1500, True, False)
                                        End If
                                        If PictureAsByte.Length < Picture.Length Then
                                            Using UpdateCmd As New SqlClient.SqlCommand("update articles set picture=@picture where articleid=@articleid", C)
                                                UpdateCmd.Parameters.AddWithValue("articleid", ImageList(i))
                                                UpdateCmd.Parameters.Add("picture", SqlDbType.Image).Value = PictureAsByte
                                                UpdateCmd.ExecuteNonQuery()
                                            End Using
                                            ChangedImagesCount += 1
                                            ReducedBytesCount += Picture.Length - PictureAsByte.Length
                                        End If
                                    End Using

                                Catch ex As Exception
                                End Try
                            End Using
                        Next
                        S.Unload()
                        If ChangedImagesCount = 0 Then
                            MessageBox.Show("Ingen varer ble endret")
                        ElseIf ReducedBytesCount > 1024 * 1024 Then
                            MessageBox.Show(String.Format("{0} av {1} varer ble endret og {2:n} MB ble redusert.", ChangedImagesCount, ImageList.Count, ReducedBytesCount / (1024.0 * 1024.0)))
                        Else
                            MessageBox.Show(String.Format("{0} av {1} varer ble endret og {2:n} kB ble redusert.", ChangedImagesCount, ImageList.Count, ReducedBytesCount / 1024.0))
                        End If
                    Else
                        S.Unload()
                        MessageBox.Show("Ingen varer med bilder funnet")
                    End If
                End Using
            End Using
        Catch ex As Exception
            Throw
        Finally
            S.Unload()
        End Try
    End Sub

    ''' <summary>
    ''' Counts customers by organisation number and EHF status against the registry web service and
    ''' reports the totals; nothing is changed on the customers.
    ''' </summary>
    Private Sub CheckElma() Handles Button64.Click
        Dim B As New no.galderel.www.Elma
        ' The authentication header must be filled before the first IsRegistered call, since it is
        ' sent with the request.
        B.AuthenticationHeaderValue = New no.galderel.www.AuthenticationHeader
        B.AuthenticationHeaderValue.UserName = "YOUR_USERNAME"
        B.AuthenticationHeaderValue.Password = "YOUR_PASSWORD"
        ' The list built with True is iterated below; one IsRegistered call is made per customer
        ' with a valid number.
        Dim C As New SmartList(Of PCKBO.Customer)(True)
        Dim NoOrgNo = 0
        Dim IncorrectOrgNo = 0
        Dim GreenKnight = 0
        Dim HorsySurprise = 0
        Dim S As New GARSATOR.Status("Starter...")
        For i = 0 To C.Count - 1
            If String.IsNullOrWhiteSpace(C(i).CompanyNoOnlyDigits) Then
                NoOrgNo += 1
            Else
                Dim CompanyNoOnlyDigits = CLng(C(i).CompanyNoOnlyDigits)
                ' A valid organisation number has exactly nine digits, so it must lie between
                ' 100000000 and 999999999; because 999999999 is below the Integer maximum of
                ' 2147483647, the CInt call after this check cannot overflow.
                If CompanyNoOnlyDigits < 100000000 OrElse CompanyNoOnlyDigits > 999999999 Then
                    IncorrectOrgNo += 1
                ElseIf B.IsRegistered(CInt(C(i).CompanyNoOnlyDigits)) Then
                    If C(i).EHFInvoice = False Then
                        GreenKnight += 1
                    End If
                Else
                    If C(i).EHFInvoice Then
                        HorsySurprise += 1
                    End If
                End If
            End If
            S.DisplayText("Sjekket " & i + 1 & " av " & C.Count)
        Next
        S.Unload()
        ' The report lists, one per line, customers missing a number, GreenKnight and
        ' HorsySurprise.
        MessageBox.Show(String.Format("{0} mangler{1}{2} kan registreres{3}{4} bør fjernes", NoOrgNo, vbNewLine, GreenKnight, vbNewLine, HorsySurprise))
    End Sub

    Private Sub Diller_btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Diller_btn.Click
        Using F As New SetupDillerForm
            F.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The dialog opens on the stored fore colour; only OK stores the choice, and Button88 shows it
    ''' as its own background as a swatch.
    ''' </summary>
    Private Sub Button88_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button88.Click
        Using F As New ColorDialog
            F.FullOpen = True
            F.Color = Setup.LoginButtonForeColor
            If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                Setup.LoginButtonForeColor = F.Color
                Button88.BackColor = Setup.LoginButtonForeColor
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Same as Button88 but for the login button background colour, shown on Button89.
    ''' </summary>
    Private Sub Button89_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button89.Click
        Using F As New ColorDialog
            F.FullOpen = True
            F.Color = Setup.LoginButtonBackColor
            If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                Setup.LoginButtonBackColor = F.Color
                Button89.BackColor = Setup.LoginButtonBackColor
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Color.Empty clears the custom fore colour; giving Button88 an empty BackColor makes it show
    ''' its default background again.
    ''' </summary>
    Private Sub Button91_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button91.Click
        Setup.LoginButtonForeColor = Color.Empty
        Button88.BackColor = Setup.LoginButtonForeColor
    End Sub

    ''' <summary>
    ''' Clears the custom background colour the same way and resets the Button89 swatch.
    ''' </summary>
    Private Sub Button90_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button90.Click
        Setup.LoginButtonBackColor = Color.Empty
        Button89.BackColor = Setup.LoginButtonBackColor
    End Sub


End Class
