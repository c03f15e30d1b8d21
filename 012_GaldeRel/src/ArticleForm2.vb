' Part of the article editing form. It reloads the lookup lists behind the form's combo boxes and
' lets F12 open a typed search dialog for any of them. It also edits the article's pictures,
' size/colour rows and offer-price limits. Pictures come from a file or from a webcam held in the
' shared Cam field, and are turned by drawing a rotated copy; the main image is then re-encoded
' and decoded again before it is stored on Article. Extra pictures wait in PictureBox2 until
' Button27 moves one into Article.Images with the colour id in TextBox68, which Button4 can fill
' from the article's own colours.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.IO
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Partial Public Class ArticleForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' RefreshLinkedObjects gives ComboBox1 a MainGroup list and ComboBox2 a PostingGroup list, and
    ''' ComboBox_KeyDown handles their KeyDown for the F12 search.
    ''' </summary>
    Friend WithEvents ComboBox1 As GARSATOR.NewItemCombobox
    Friend WithEvents ComboBox2 As GARSATOR.NewItemCombobox
    ''' <summary>
    ''' Button25_Click shows the live webcam preview for the main article image here.
    ''' </summary>
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button13 As System.Windows.Forms.Button

    ''' <summary>
    ''' Each lookup combo gets the same sequence: the binding stops writing to the article, the list
    ''' is refilled, an extra "(Ingen)" item is added, and the list is sorted by Name ascending.
    ''' Writing is then switched back to OnPropertyChanged, and ReadValue selects the item matching
    ''' the article's current value. Without Never first, the refill and sort could push a changed
    ''' or empty SelectedValue back into the bound article property.
    ''' </summary>
    Private Sub RefreshLinkedObjects()

        ComboBox16.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.Never

        Dim l5 As SmartList(Of Currency) = CType(ComboBox16.DataSource, SmartList(Of Currency))
        l5.Fill()
        ' The "(Ingen)" item is sorted along with the filled items, so it is not pinned to a fixed
        ' position.
        l5.Add(New Currency("(Ingen)"))
        l5.ApplySort(TypeDescriptor.GetProperties(GetType(Currency)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)

        ComboBox16.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
        ComboBox16.DataBindings("SelectedValue").ReadValue()

        ComboBox1.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.Never

        Dim l6 As SmartList(Of MainGroup) = CType(ComboBox1.DataSource, SmartList(Of MainGroup))
        l6.Fill()
        l6.Add(New MainGroup("(Ingen)"))
        l6.ApplySort(TypeDescriptor.GetProperties(GetType(MainGroup)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)

        ComboBox1.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
        ComboBox1.DataBindings("SelectedValue").ReadValue()

        ComboBox4.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.Never

        Dim l7 As SmartList(Of ArticleGroup2) = CType(ComboBox4.DataSource, SmartList(Of ArticleGroup2))
        l7.Fill()
        l7.Add(New ArticleGroup2("(Ingen)"))
        l7.ApplySort(TypeDescriptor.GetProperties(GetType(ArticleGroup2)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)

        ComboBox4.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
        ComboBox4.DataBindings("SelectedValue").ReadValue()

        ComboBox9.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.Never

        Dim l8 As SmartList(Of ArticleGroup3) = CType(ComboBox9.DataSource, SmartList(Of ArticleGroup3))
        l8.Fill()
        l8.Add(New ArticleGroup3("(Ingen)"))
        l8.ApplySort(TypeDescriptor.GetProperties(GetType(ArticleGroup3)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)

        ComboBox9.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
        ComboBox9.DataBindings("SelectedValue").ReadValue()

        ComboBox10.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.Never

        Dim l12 As SmartList(Of Manufacturer) = CType(ComboBox10.DataSource, SmartList(Of Manufacturer))
        l12.Fill()
        l12.Add(New Manufacturer("(Ingen)"))
        l12.ApplySort(TypeDescriptor.GetProperties(GetType(Manufacturer)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)

        ComboBox10.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
        ComboBox10.DataBindings("SelectedValue").ReadValue()

        ComboBox11.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.Never

        Dim l14 As SmartList(Of ProductLine) = CType(ComboBox11.DataSource, SmartList(Of ProductLine))
        l14.Fill()
        l14.Add(New ProductLine("(Ingen)"))
        l14.ApplySort(TypeDescriptor.GetProperties(GetType(ProductLine)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)

        ComboBox11.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
        ComboBox11.DataBindings("SelectedValue").ReadValue()

        ComboBox2.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.Never

        Dim l19 As SmartList(Of PostingGroup) = CType(ComboBox2.DataSource, SmartList(Of PostingGroup))
        l19.Fill()
        ' PostingGroup gets its extra item through the Name property, not through a constructor
        ' argument as the other types do.
        Dim pg As New PostingGroup
        pg.Name = "(Ingen)"
        l19.Add(pg)
        l19.ApplySort(TypeDescriptor.GetProperties(GetType(PostingGroup)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)

        ComboBox2.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
        ComboBox2.DataBindings("SelectedValue").ReadValue()

        ComboBox12.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.Never

        Dim l20 As SmartList(Of Department) = CType(ComboBox12.DataSource, SmartList(Of Department))
        l20.Fill()
        l20.Add(New Department("(Ingen)"))
        l20.ApplySort(TypeDescriptor.GetProperties(GetType(Department)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)

        ComboBox12.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
        ComboBox12.DataBindings("SelectedValue").ReadValue()

        NewItemCombobox2.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.Never

        Dim l24 As SmartList(Of Location) = CType(NewItemCombobox2.DataSource, SmartList(Of Location))
        l24.Fill()
        l24.Add(New Location("(Ingen)"))
        l24.ApplySort(TypeDescriptor.GetProperties(GetType(Location)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)

        NewItemCombobox2.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
        NewItemCombobox2.DataBindings("SelectedValue").ReadValue()

        ComboBox13.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.Never

        Dim l26 As SmartList(Of AcObject) = CType(ComboBox13.DataSource, SmartList(Of AcObject))
        l26.Fill()
        l26.Add(New AcObject("(Ingen)"))
        l26.ApplySort(TypeDescriptor.GetProperties(GetType(AcObject)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)

        ComboBox13.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
        ComboBox13.DataBindings("SelectedValue").ReadValue()

        ComboBox14.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.Never

        Dim l27 As SmartList(Of Project) = CType(ComboBox14.DataSource, SmartList(Of Project))
        l27.Fill()
        l27.Add(New Project("(Ingen)"))
        l27.ApplySort(TypeDescriptor.GetProperties(GetType(Project)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)

        ComboBox14.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
        ComboBox14.DataBindings("SelectedValue").ReadValue()

        ComboBox17.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.Never

        Dim l28 As SmartList(Of Unit) = CType(ComboBox17.DataSource, SmartList(Of Unit))
        l28.Fill()
        l28.Add(New Unit("(Ingen)"))
        l28.ApplySort(TypeDescriptor.GetProperties(GetType(Unit)).Find("Name", True), System.ComponentModel.ListSortDirection.Ascending)

        ComboBox17.DataBindings("SelectedValue").DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
        ComboBox17.DataBindings("SelectedValue").ReadValue()

        ' DataGridView3's columns are generated again after the lists change; Button24_Click makes
        ' the same call before adding rows.
        DataGridViewMaker.GenerateColumns(String.Empty, DataGridView3)

    End Sub

    ''' <summary>
    ''' On F12 the search dialog type is built at run time from the data source's first generic
    ''' argument, so a SmartList(Of Unit) opens a SmartSearch(Of Unit). The data source must
    ''' therefore be a generic type. ShowDialog and SelectedItem are called late bound on Object,
    ''' and the Using disposes the dialog whatever the result.
    ''' </summary>
    Private Sub ComboBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyDown, ComboBox2.KeyDown, ComboBox4.KeyDown, ComboBox9.KeyDown, ComboBox10.KeyDown, ComboBox11.KeyDown, ComboBox12.KeyDown, ComboBox13.KeyDown, ComboBox14.KeyDown, ComboBox17.KeyDown, NewItemCombobox1.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.F12 Then
            Dim c As ComboBox = DirectCast(sender, ComboBox)
            Using sf As Object = Activator.CreateInstance(GetType(SmartSearch(Of )).MakeGenericType(c.DataSource.GetType.GetGenericArguments(0)))
                If sf.showdialog = DialogResult.OK Then
                    ' The value written is not the chosen item itself. The property named by
                    ' ValueMember is looked up through GetItemProperties(Nothing), which is called
                    ' late bound on the data source, and that property is read from the chosen
                    ' item. This matches what the combo stores as SelectedValue.
                    c.SelectedValue = CType(CType(c.DataSource, Object).GetItemProperties(Nothing).Find(c.ValueMember, True), PropertyDescriptor).GetValue(sf.SelectedItem)
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Turns the main article image anticlockwise. It looks for the encoder whose FormatID equals
    ''' the image's RawFormat Guid, so a PNG is saved with the PNG encoder. If no encoder matches,
    ''' the image is saved as JPEG.
    ''' </summary>
    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click

        If Me.Article.Image Is Nothing Then Exit Sub

        Dim ImageEncoder As ImageCodecInfo = Nothing
        For Each ie As ImageCodecInfo In ImageCodecInfo.GetImageEncoders
            If ie.FormatID = Me.Article.Image.RawFormat.Guid Then
                ImageEncoder = ie
                Exit For
            End If
        Next ie

        ' Rotate270FlipNone turns the picture 90° anticlockwise. A copy is turned: libgdiplus frees
        ' memory twice when an image decoded from a stream and already drawn is turned in place.
        Dim Rotated As New Bitmap(Me.Article.Image)
        Rotated.RotateFlip(RotateFlipType.Rotate270FlipNone)

        ' The stream is not closed, because GDI+ needs the stream of an image decoded from it to
        ' stay open while the image is used.
        Dim SaveStream As New IO.MemoryStream
        If ImageEncoder Is Nothing Then
            Rotated.Save(SaveStream, ImageFormat.Jpeg)
        Else
            Rotated.Save(SaveStream, ImageEncoder, Nothing)
        End If
        ' Decoding the saved bytes gives Article.Image a real file RawFormat again, so the next
        ' turn finds the same encoder rather than falling back to JPEG.
        Me.Article.Image = Image.FromStream(SaveStream, True)

    End Sub

    ''' <summary>
    ''' Same steps as Button22_Click, turning the other way.
    ''' </summary>
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click

        If Me.Article.Image Is Nothing Then Exit Sub

        Dim ImageEncoder As ImageCodecInfo = Nothing
        For Each ie As ImageCodecInfo In ImageCodecInfo.GetImageEncoders
            If ie.FormatID = Me.Article.Image.RawFormat.Guid Then
                ImageEncoder = ie
                Exit For
            End If
        Next ie

        ' Rotate90FlipNone turns the picture 90° clockwise (a copy, as in Button22_Click).
        Dim Rotated As New Bitmap(Me.Article.Image)
        Rotated.RotateFlip(RotateFlipType.Rotate90FlipNone)

        Dim SaveStream As New IO.MemoryStream
        If ImageEncoder Is Nothing Then
            Rotated.Save(SaveStream, ImageFormat.Jpeg)
        Else
            Rotated.Save(SaveStream, ImageEncoder, Nothing)
        End If
        Me.Article.Image = Image.FromStream(SaveStream, True)

    End Sub

    ''' <summary>
    ''' Adds size/colour rows from the dialog's choices. With colours and sizes chosen, one row is
    ''' made per pair: 2 colours × 3 sizes gives 6 rows, less any pair already present. With only
    ''' colours, each row has Size.ID 0. With only sizes, each row has Color.ID 0. With neither,
    ''' nothing is added.
    ''' </summary>
    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        Using GenerateSizeColorsDialog As New GenerateSizeColorsForm
            If GenerateSizeColorsDialog.ShowDialog = DialogResult.OK Then

                DataGridViewMaker.GenerateColumns(String.Empty, DataGridView3)

                If GenerateSizeColorsDialog.SelectedColors.Length > 0 Then
                    For Each c As PCKColor In GenerateSizeColorsDialog.SelectedColors
                        If GenerateSizeColorsDialog.SelectedSizes.Length > 0 Then
                            For Each s As Size In GenerateSizeColorsDialog.SelectedSizes
                                Dim alreadyExists As Boolean = False
                                ' Duplicates are found by a linear scan that compares ids only, so
                                ' running the dialog twice with the same choices adds nothing the
                                ' second time.
                                For Each sc As SizeColor In Me.Article.SizeColors
                                    If sc.Color.ID = c.ID AndAlso sc.Size.ID = s.ID Then
                                        alreadyExists = True
                                        Exit For
                                    End If
                                Next
                                If Not alreadyExists Then
                                    ' AddNew appends the row and returns it; only the ids of its
                                    ' Color and Size are set, so their Color and Size objects must
                                    ' already exist.
                                    Dim ssc As SizeColor = Me.Article.SizeColors.AddNew()
                                    ssc.Color.ID = c.ID
                                    ssc.Size.ID = s.ID
                                End If
                            Next
                        Else
                            Dim alreadyExists As Boolean = False
                            For Each sc As SizeColor In Me.Article.SizeColors
                                ' A colour-only row is recognised by Size.ID 0, the same value
                                ' that such rows are given when created.
                                If sc.Color.ID = c.ID AndAlso sc.Size.ID = 0 Then
                                    alreadyExists = True
                                    Exit For
                                End If
                            Next
                            If Not alreadyExists Then
                                Dim ssc As SizeColor = Me.Article.SizeColors.AddNew()
                                ssc.Color.ID = c.ID
                            End If
                        End If
                    Next
                    ' Leaving here stops the size-only loop below from running when colours were
                    ' chosen.
                    Exit Sub
                End If

                For Each s As Size In GenerateSizeColorsDialog.SelectedSizes
                    Dim alreadyExists As Boolean = False
                    For Each sc As SizeColor In Me.Article.SizeColors
                        If sc.Color.ID = 0 AndAlso sc.Size.ID = s.ID Then
                            alreadyExists = True
                            Exit For
                        End If
                    Next
                    If Not alreadyExists Then
                        Dim ssc As SizeColor = Me.Article.SizeColors.AddNew()
                        ssc.Size.ID = s.ID
                    End If
                Next

            End If
        End Using
    End Sub

    ''' <summary>
    ''' The first click starts a preview in PictureBox1 unless the device is busy; the next click
    ''' stores a still as Article.Image and releases the camera. Cam is shared with Button8_Click,
    ''' so whichever button is pressed second takes the still into its own target.
    ''' </summary>
    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        If Me.Cam Is Nothing Then
            If webcam.IsDeviceInUse Then
                MessageBox.Show("Webkameraet er i bruk", "I bruk", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Try

                ' If the constructor throws, Cam stays Nothing and the next click tries again.
                Me.Cam = New webcam(Me.PictureBox1)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Kunne ikke starte webkameraet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            Me.Article.Image = CType(Me.Cam.GetStillImage, Image)
            Me.Cam.Dispose()
            ' Clearing Cam after Dispose makes the next click start a new camera instead of
            ' reusing a disposed one.
            Me.Cam = Nothing
        End If
    End Sub

    ''' <summary>
    ''' FlagsEnumForm starts from the current LimitOfferPrice flags. Its Value is read after
    ''' ShowDialog returns, whatever the result, and converted with CInt into the integer property.
    ''' </summary>
    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        Using f As FlagsEnumForm = New FlagsEnumForm("Velg begrensninger", "Begrens til når du ønsker at tilbudsprisen skal gjelde", Me.Article.LimitOfferPrice)
            f.ShowDialog()
            Me.Article.LimitOfferPrice = CInt(f.Value)
        End Using
    End Sub
    ''' <summary>
    ''' KeyData must equal exactly Control+A, so Ctrl+Shift+A does not match. Setting Handled and
    ''' SuppressKeyPress stops the key from reaching the text box.
    ''' </summary>
    Private Sub TextBox58_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox58.KeyDown, TextBox60.KeyDown, TextBox59.KeyDown, TextBox22.KeyDown
        If e.KeyData = (Keys.A Or Keys.Control) Then
            CType(sender, TextBox).SelectAll()
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub Button28_Click(sender As Object, e As EventArgs) Handles Button28.Click
        Using fbx As New OpenFileDialog
            fbx.Filter = "Bildefiler (jpg,jpeg,bmp,gif,png)|*.jpg;*.jpeg;*.bmp;*.gif;*.png|Alle filer (*.*)|*.*"
            If fbx.ShowDialog() = DialogResult.OK Then
                ' ReadAllBytes reads the whole file and closes it, so the file is not locked while
                ' the image lives on its MemoryStream.
                PictureBox2.Image = Image.FromStream(New MemoryStream(IO.File.ReadAllBytes(fbx.FileName)), True)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Same toggle as Button25_Click, but the preview and the still go to PictureBox2, which holds
    ''' extra pictures for Button27_Click.
    ''' </summary>
    Private Sub Button8_Click(sender As System.Object, e As System.EventArgs) Handles Button8.Click
        If Me.Cam Is Nothing Then
            If webcam.IsDeviceInUse Then
                MessageBox.Show("Webkameraet er i bruk", "I bruk", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Try
                Me.Cam = New webcam(Me.PictureBox2)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Kunne ikke starte webkameraet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            PictureBox2.Image = DirectCast(Me.Cam.GetStillImage, Image)
            Me.Cam.Dispose()
            Me.Cam = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The turned copy is an in-memory bitmap and is not re-encoded, unlike the main image in
    ''' Button22_Click.
    ''' </summary>
    Private Sub Button30_Click(sender As System.Object, e As System.EventArgs) Handles Button30.Click
        If PictureBox2.Image Is Nothing Then Exit Sub
        ' A turned copy replaces the image (see Button22_Click).
        Dim Rotated As New Bitmap(PictureBox2.Image)
        Rotated.RotateFlip(RotateFlipType.Rotate270FlipNone)
        PictureBox2.Image = Rotated
    End Sub

    ''' <summary>
    ''' Clockwise counterpart of Button30_Click.
    ''' </summary>
    Private Sub Button29_Click(sender As System.Object, e As System.EventArgs) Handles Button29.Click
        If PictureBox2.Image Is Nothing Then Exit Sub
        Dim Rotated As New Bitmap(PictureBox2.Image)
        Rotated.RotateFlip(RotateFlipType.Rotate90FlipNone)
        PictureBox2.Image = Rotated
    End Sub

    ''' <summary>
    ''' The new ArticleImage takes the colour id typed in TextBox68. TryParse writes 0 through the
    ''' ByRef property when parsing fails, so "12" gives 12 and an empty box gives 0.
    ''' </summary>
    Private Sub Button27_Click(sender As Object, e As EventArgs) Handles Button27.Click
        If PictureBox2.Image IsNot Nothing Then

            Dim ai As ArticleImage = Me.Article.Images.AddNew()
            Integer.TryParse(TextBox68.Text, ai.ColorId)
            ai.Image = PictureBox2.Image
            ' The picture box is cleared after its image is handed to the article.
            PictureBox2.Image = Nothing

        Else
            MessageBox.Show("Du må angi et bilde.", "Bilde ikke angitt", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Collects each distinct colour from the article's size/colour rows, keeping the first object
    ''' found for each Id. Rows (red,S), (red,M) and (blue,S) give red and blue. The chosen ID is
    ''' put in TextBox68 for Button27_Click.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim colors As New SmartList(Of PCKColor)
        Dim ids As New HashSet(Of Integer)
        For Each sc As SizeColor In article.SizeColors
            If Not ids.Contains(sc.Color.Id) Then
                ids.Add(sc.Color.Id)
                colors.Add(sc.Color)
            End If
        Next
        Using sf As SmartSearch(Of PCKColor) = New SmartSearch(Of PCKColor)()
            sf.ItemList = colors
            If sf.ShowDialog = DialogResult.OK Then
                TextBox68.Text = sf.SelectedItem.ID
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Opens stock statistics for this article only. The From id of every article filter is set to
    ''' this article, Button13 is marked red, the second entry of ComboBox1 is chosen, and the
    ''' "Lager" and "Str/farge" groups and the "Saldo" item are checked. AutoRefresh is set before
    ''' the dialog is shown.
    ''' </summary>
    Private Sub Button31_Click(sender As Object, e As EventArgs) Handles Button31.Click
        Using sf As New StockStatisticsForm
            For Each item As Object In sf.StatisticsFilters
                If TypeOf item Is StatisticsFilter(Of PCKBO.Article) Then
                    DirectCast(item, StatisticsFilter(Of PCKBO.Article)).From.Id = article.Id
                    sf.Button13.ForeColor = Color.Red
                End If
            Next
            sf.SetComboBox1SelectedIndex(1)
            sf.SetGroupChecked("Lager")
            sf.SetGroupChecked("Str/farge")
            sf.SetItemChecked("Saldo")

            sf.AutoRefresh = True
            sf.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Sends this article's stock to the web shop only if the article has an Id other than 0 and
    ''' VisibleOnWeb is True.
    ''' </summary>
    Private Sub SyncStock_Click(sender As Object, e As EventArgs) Handles SyncStock.Click

        If Article.Id = 0 Then
            MessageBox.Show("Varen er ikke lagret ennå", "Kan ikke sende saldo", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        ElseIf Article.VisibleOnWeb = False Then
            MessageBox.Show("Varen er ikke synlig på nett", "Kan ikke sende saldo", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            Dim rs As String = WebShop.UpdateArticleStock(Article.Id)
            ' UpdateArticleStock signals success with a null, empty or whitespace string; any
            ' other text is shown as the error message.
            If String.IsNullOrWhiteSpace(rs) Then
                MessageBox.Show("Saldooppdatering er sendt og mottatt av nettbutikken", "Saldo sendt", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(rs, "Feilmelding ved sending av saldo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

    End Sub

End Class
