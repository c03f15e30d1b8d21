Imports System.ComponentModel
Imports System.IO
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Partial Public Class ArticleForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Varen skjemaet viser. Kalleren setter ID eller varenummer før skjemaet vises, og leser
    ''' varen etter OK.
    ''' </summary>
    Public ReadOnly Property EditArticle As PCKBO.Article
        Get
            ' Returns Me.Article itself, the same object that Load binds every control to. A
            ' caller such as ArticlesForm can set EditArticle.ID before ShowDialog and read the
            ' saved article after OK.
            Return Me.Article
        End Get
    End Property

    ''' <summary>
    ''' Each binding holds the object it was given at Load: Me.Article, or the ReplacementArticle,
    ''' ExtraArticle and register objects it held then. The later handlers change Me.Article in
    ''' place and then call BindGrids. If any of these objects were replaced by a new one, the
    ''' controls would stay bound to the old one.
    ''' </summary>
    Private Sub ArticleForm2_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TextBox1.DataBindings.Add("Text", Me.Article, "ArticleNo")
        Me.TextBox2.DataBindings.Add("Text", Me.Article, "Name")
        ' With formatting on and OnValidation, the text is parsed back into SalesPrice only when
        ' the box validates, which happens on leaving it or through Me.Validate in SaveArticle. A
        ' DBNull in the source shows as 0, and "n2" shows two decimals with the culture's
        ' separators, e.g. 12.5 as 12.50.
        Me.TextBox4.DataBindings.Add("Text", Me.Article, "SalesPrice", True, DataSourceUpdateMode.OnValidation, 0, "n2")
        Me.TextBox11.DataBindings.Add("Text", Me.Article, "NetPrice", True, DataSourceUpdateMode.OnValidation, 0, "n2")
        Me.TextBox3.DataBindings.Add("Text", Me.Article, "PurchasePrice", True, DataSourceUpdateMode.OnValidation, 0, "n2")
        ' "0.0" keeps one decimal, so a coverage of 33.333 shows as 33.3.
        Me.TextBox13.DataBindings.Add("Text", Me.Article, "Coverage", True, DataSourceUpdateMode.OnValidation, 0, "0.0")
        Me.TextBox24.DataBindings.Add("Text", Me.Article, "AlternativePrice", True, DataSourceUpdateMode.OnValidation, 0, "n2")
        Me.TextBox25.DataBindings.Add("Text", Me.Article, "AlternativePrice2", True, DataSourceUpdateMode.OnValidation, 0, "n2")
        Me.TextBox5.DataBindings.Add("Text", Me.Article, "OfferPrice", True, DataSourceUpdateMode.OnValidation, 0, "n2")
        ' "0.###" shows up to three decimals and drops trailing zeros: 3 shows as 3, 2.50 as 2.5,
        ' 1.23456 as 1.235.
        Me.TextBox26.DataBindings.Add("Text", Me.Article, "MinimumStock", True, DataSourceUpdateMode.OnValidation, 0, "0.###")
        Me.TextBox27.DataBindings.Add("Text", Me.Article, "MaximumStock", True, DataSourceUpdateMode.OnValidation, 0, "0.###")
        ' Lagertallene regnes ut og kan ikke endres her.
        Me.TextBox15.DataBindings.Add("Text", Me.Article, "Stock", True, DataSourceUpdateMode.Never, 0, "0.###")
        ' DataSourceUpdateMode.Never lets these boxes show the value but never write typed text
        ' back to the article.
        Me.TextBox16.DataBindings.Add("Text", Me.Article, "AvailableStock", True, DataSourceUpdateMode.Never, 0, "0.###")
        Me.TextBox12.DataBindings.Add("Text", Me.Article, "OrderCount", True, DataSourceUpdateMode.Never, 0, "0.###")
        Me.TextBox14.DataBindings.Add("Text", Me.Article, "PurchaseOrderCount", True, DataSourceUpdateMode.Never, 0, "0.###")
        ' Check boxes bind without formatting and with OnPropertyChanged, so the article's flag
        ' changes on the click itself rather than when focus leaves.
        Me.CheckBox2.DataBindings.Add("Checked", Me.Article, "StockControl", False, DataSourceUpdateMode.OnPropertyChanged)
        ' The three-argument Add uses no formatting and the default OnValidation mode, the same as
        ' TextBox1 and TextBox2.
        Me.TextBox17.DataBindings.Add("Text", Me.Article, "SupplierArticleNo")
        Me.TextBox18.DataBindings.Add("Text", Me.Article, "ProducerArticleNo")
        Me.TextBox9.DataBindings.Add("Text", Me.Article, "NobbNo")
        Me.TextBox58.DataBindings.Add("Text", Me.Article, "Description")
        Me.TextBox59.DataBindings.Add("Text", Me.Article, "Info1")
        Me.TextBox60.DataBindings.Add("Text", Me.Article, "Info2")
        Me.TextBox22.DataBindings.Add("Text", Me.Article, "Info3")
        ' These boxes show whatever ArticleNo and Name the replacement and extra article objects
        ' report after SearchArticleInto sets their ID.
        Me.TextBox20.DataBindings.Add("Text", Me.Article.ReplacementArticle, "ArticleNo")
        Me.TextBox21.DataBindings.Add("Text", Me.Article.ReplacementArticle, "Name")
        Me.TextBox32.DataBindings.Add("Text", Me.Article.ExtraArticle, "ArticleNo")
        Me.TextBox31.DataBindings.Add("Text", Me.Article.ExtraArticle, "Name")
        Me.CheckBox1.DataBindings.Add("Checked", Me.Article, "CountFromScale", False, DataSourceUpdateMode.OnPropertyChanged)
        Me.CheckBox9.DataBindings.Add("Checked", Me.Article, "DoNotAskForPrice", False, DataSourceUpdateMode.OnPropertyChanged)
        Me.CheckBox11.DataBindings.Add("Checked", Me.Article, "NoDiscount", False, DataSourceUpdateMode.OnPropertyChanged)
        Me.CheckBox13.DataBindings.Add("Checked", Me.Article, "ExcludeTurnover", False, DataSourceUpdateMode.OnPropertyChanged)
        Me.CheckBox14.DataBindings.Add("Checked", Me.Article, "PrintLabels", False, DataSourceUpdateMode.OnPropertyChanged)
        Me.CheckBox15.DataBindings.Add("Checked", Me.Article, "ShowOrderLineInfo", False, DataSourceUpdateMode.OnPropertyChanged)
        Me.CheckBox19.DataBindings.Add("Checked", Me.Article, "VisibleOnWeb", False, DataSourceUpdateMode.OnPropertyChanged)
        Me.CheckBox10.DataBindings.Add("Checked", Me.Article, "UseSizeColor", False, DataSourceUpdateMode.OnPropertyChanged)
        Me.CheckBox16.DataBindings.Add("Checked", Me.Article, "SellAsComponents", False, DataSourceUpdateMode.OnPropertyChanged)
        Me.CheckBox21.DataBindings.Add("Checked", Me.Article, "SplitComponent", False, DataSourceUpdateMode.OnPropertyChanged)
        ' NetPrice is bound a second time, to the components page; TextBox11 and TextBox37 each
        ' write the same property when they validate.
        Me.TextBox37.DataBindings.Add("Text", Me.Article, "NetPrice", True, DataSourceUpdateMode.OnValidation, 0, "n2")
        ' The component totals are display-only, like the stock figures.
        Me.TextBox38.DataBindings.Add("Text", Me.Article, "ComponentPrice", True, DataSourceUpdateMode.Never, 0, "n2")
        Me.TextBox39.DataBindings.Add("Text", Me.Article, "ComponentCost", True, DataSourceUpdateMode.Never, 0, "n2")
        Me.TextBox40.DataBindings.Add("Text", Me.Article, "ComponentNetCoverage", True, DataSourceUpdateMode.Never, 0, "0.0")
        ' Button6, Button11 and the form's DragDrop set Article.Image; the picture box only
        ' follows through this binding.
        Me.PictureBox1.DataBindings.Add("Image", Me.Article, "Image", True)

        ' Enum.GetValues lists the ArticleStatusEnum values in the order of their underlying
        ' numbers. The data source is set before the binding, so the status can be matched to an
        ' item that already exists.
        Me.ComboBox5.DataSource = System.Enum.GetValues(GetType(ArticleStatusEnum))
        Me.ComboBox5.DataBindings.Add("SelectedItem", Me.Article, "Status")

        ' Registrene: (Ingen) legges til i RefreshLinkedObjects, som også fyller listene.
        BindRegister(Of Currency)(ComboBox16, Me.Article.Currency)
        ' Each register combo lists every T, with ID as its value. Choosing an item writes that
        ' item's ID into the article's sub-object of the same type.
        BindRegister(Of MainGroup)(ComboBox1, Me.Article.MainGroup)
        BindRegister(Of ArticleGroup2)(ComboBox4, Me.Article.ArticleGroup2)
        BindRegister(Of ArticleGroup3)(ComboBox9, Me.Article.ArticleGroup3)
        BindRegister(Of Manufacturer)(ComboBox10, Me.Article.Manufacturer)
        BindRegister(Of ProductLine)(ComboBox11, Me.Article.ProductLine)
        BindRegister(Of PostingGroup)(ComboBox2, Me.Article.PostingGroup)
        BindRegister(Of Department)(ComboBox12, Me.Article.Department)
        BindRegister(Of AcObject)(ComboBox13, Me.Article.AcObject)
        BindRegister(Of Project)(ComboBox14, Me.Article.Project)
        BindRegister(Of Unit)(ComboBox17, Me.Article.Unit)
        ' Standard lagersted er lagret som navnet på lagerstedet.
        NewItemCombobox2.DisplayMember = "Name"
        ' Because ValueMember is Name, picking a location writes the location's name string, not
        ' an ID, into StandardLocation.
        NewItemCombobox2.ValueMember = "Name"
        NewItemCombobox2.DataSource = New SmartList(Of Location)(True)
        ' The binding is added after DataSource so that SelectedValue can find the location whose
        ' Name equals the stored value.
        NewItemCombobox2.DataBindings.Add("SelectedValue", Me.Article, "StandardLocation", True)
        ' This runs after the register and location combos have their lists and bindings, and
        ' before the supplier, category and web lists are built. Those lists carry their own blank
        ' first item from BindList.
        RefreshLinkedObjects()

        ' From here on, BindList gives each list an extra blank T at the top, instead of the
        ' (Ingen) that the register combos get.
        BindList(Of Supplier)(NewItemCombobox1, Me.Article.Supplier)
        ' The array only orders the thirteen combos for the calls below: Categories(0) is
        ' ComboBox22 for ArticleCategory1, and Categories(12) is ComboBox34 for ArticleCategory13.
        Dim Categories As ComboBox() = {ComboBox22, ComboBox23, ComboBox24, ComboBox25, ComboBox26, ComboBox27, ComboBox28, ComboBox29, ComboBox30, ComboBox31, ComboBox32, ComboBox33, ComboBox34}
        BindList(Of ArticleCategory1)(Categories(0), Me.Article.ArticleCategory1)
        BindList(Of ArticleCategory2)(Categories(1), Me.Article.ArticleCategory2)
        BindList(Of ArticleCategory3)(Categories(2), Me.Article.ArticleCategory3)
        BindList(Of ArticleCategory4)(Categories(3), Me.Article.ArticleCategory4)
        BindList(Of ArticleCategory5)(Categories(4), Me.Article.ArticleCategory5)
        BindList(Of ArticleCategory6)(Categories(5), Me.Article.ArticleCategory6)
        BindList(Of ArticleCategory7)(Categories(6), Me.Article.ArticleCategory7)
        BindList(Of ArticleCategory8)(Categories(7), Me.Article.ArticleCategory8)
        BindList(Of ArticleCategory9)(Categories(8), Me.Article.ArticleCategory9)
        BindList(Of ArticleCategory10)(Categories(9), Me.Article.ArticleCategory10)
        BindList(Of ArticleCategory11)(Categories(10), Me.Article.ArticleCategory11)
        BindList(Of ArticleCategory12)(Categories(11), Me.Article.ArticleCategory12)
        BindList(Of ArticleCategory13)(Categories(12), Me.Article.ArticleCategory13)
        BindList(Of WebArticleGroup1)(ComboBox19, Me.Article.WebArticleGroup1)
        BindList(Of WebArticleGroup2)(ComboBox20, Me.Article.WebArticleGroup2)
        BindList(Of WebArticleGroup3)(ComboBox21, Me.Article.WebArticleGroup3)

        ' The grids are bound after the field bindings; Article_IdChanged, New, Delete and Copy
        ' repeat this call for the lists of the current article.
        BindGrids()
        ' This is set last in Load, so Article_IdChanged reacts only to ID changes after Load. An
        ' ID set by the caller before ShowDialog is picked up by the bindings and the BindGrids
        ' call above.
        mArticleEvents = Me.Article

        ' DataGridView4_KeyDown is hooked on the grid here and on each editing control in
        ' EditingControlShowing, so F12 works both on a selected cell and while a cell is being
        ' edited.
        AddHandler DataGridView4.CellContentClick, AddressOf DataGridView4_CellContentClick
        AddHandler DataGridView4.EditingControlShowing, AddressOf DataGridView4_EditingControlShowing
        AddHandler DataGridView4.KeyDown, AddressOf DataGridView4_KeyDown
        PictureBox2.AllowDrop = True
        ' SyncStock is shown or hidden once, from WebShop.IsActivated at load time.
        SyncStock.Visible = WebShop.IsActivated

        ' The icon shows the article's Error text; Article_IdChanged sets it again when another
        ' article is fetched.
        Me.ErrorProvider1.SetError(Me.TextBox1, Me.Article.Error)
        ' Focus starts on the article number, the one control where ArticleForm2_KeyDown turns F12
        ' into an article search.
        TextBox1.Select()
    End Sub

    ''' <summary>
    ''' The list is built without an argument, and no blank row is added here. SelectedValue is
    ''' bound to Item.ID with formatting on, so choosing a row writes its ID into the very object
    ''' passed as Item.
    ''' </summary>
    Private Sub BindRegister(Of T As {IObjectBase, New})(ByVal Combo As NewItemCombobox, ByVal Item As IObjectBase)
        Combo.DisplayMember = "Name"
        Combo.ValueMember = "ID"
        ' DisplayMember and ValueMember are set before DataSource, so the list is bound with both
        ' members already in place.
        Combo.DataSource = New SmartList(Of T)
        Combo.DataBindings.Add("SelectedValue", Item, "ID", True)
    End Sub

    ''' <summary>
    ''' Same as BindRegister, except for the True list argument and a new T inserted at index 0.
    ''' That new T is the blank choice, and choosing it writes a new T's ID into the sub-object.
    ''' </summary>
    Private Sub BindList(Of T As {IObjectBase, New})(ByVal Combo As ComboBox, ByVal Item As IObjectBase)
        Dim l As New SmartList(Of T)(True)
        l.Insert(0, New T)
        Combo.DisplayMember = "Name"
        Combo.ValueMember = "ID"
        Combo.DataSource = l
        Combo.DataBindings.Add("SelectedValue", Item, "ID", True)
    End Sub

    ''' <summary>
    ''' Listene på varen: strekkoder, farger/størrelser (med strekkodene til raden som er valgt),
    ''' komponenter, alternativer og ekstrabilder. Listene lages på nytt når en annen vare hentes.
    ''' </summary>
    Private Sub BindGrids()
        ' Per the summary, these lists are new objects after another article is fetched. Without
        ' this rebinding, the grids would keep showing the previous article's lists.
        DataGridView2.DataSource = Me.Article.EanNos
        DataGridViewMaker.GenerateColumns("EanNo", DataGridView2)
        DataGridView3.DataSource = Me.Article.SizeColors
        DataGridViewMaker.GenerateColumns(String.Empty, DataGridView3)
        ' The size/colour barcode grid is emptied here; DataGridView3_CurrentCellChanged fills it
        ' when a size/colour row becomes current.
        DataGridViewRemap1.DataSource = Nothing
        DataGridViewRemap2.DataSource = Me.Article.Alternatives
        DataGridViewMaker.GenerateColumns(String.Empty, DataGridViewRemap2)
        DataGridViewRemap4.DataSource = Me.Article.Images
        DataGridViewMaker.GenerateColumns("ColorId,Image", DataGridViewRemap4)

        ' Automatic columns are turned off, the data source is detached and the columns are
        ' cleared before the columns are added again. Without this, every call to BindGrids would
        ' add another set of columns.
        DataGridView4.AutoGenerateColumns = False
        DataGridView4.DataSource = Nothing
        DataGridView4.Columns.Clear()
        With DataGridView4.Columns
            ' Columns.Add(name, header) returns the new column's index, which .Item uses to reach
            ' the column and set its DataPropertyName.
            .Item(.Add("ArticleNo", "Artikkelnr")).DataPropertyName = "Article.ArticleNo"
            .Item(.Add("ArticleName", "Navn")).DataPropertyName = "Article.Name"
            .Item(.Add("Count", "Antall")).DataPropertyName = "Count"
            ' "0.######" shows up to six decimals and no trailing zeros, e.g. 0.25 as 0.25 and 2
            ' as 2.
            .Item("Count").DefaultCellStyle.Format = "0.######"
            .Item(.Add("CalculatedCost", "Kost")).DataPropertyName = "CalculatedCost"
            .Item("CalculatedCost").DefaultCellStyle.Format = "n"
            ' The column's Name "Show" is what DataGridView4_CellContentClick checks.
            ' UseColumnTextForButtonValue puts the text B on every row's button.
            Dim ShowButtonColumn As New DataGridViewButtonColumn
            ShowButtonColumn.Name = "Show"
            ShowButtonColumn.HeaderText = "Består av"
            ShowButtonColumn.Text = "B"
            ShowButtonColumn.UseColumnTextForButtonValue = True
            .Add(ShowButtonColumn)
        End With
        ' The component list is bound only after all columns exist, so each column is matched
        ' through its DataPropertyName.
        DataGridView4.DataSource = Me.Article.Components
    End Sub

    ''' <summary>
    ''' Strekkodene til fargen/størrelsen som er valgt.
    ''' </summary>
    Private Sub DataGridView3_CurrentCellChanged(sender As Object, e As EventArgs) Handles DataGridView3.CurrentCellChanged
        ' CurrentRow is Nothing in an empty grid, and TryCast gives Nothing when the bound row is
        ' not a SizeColor. The If keeps DataBoundItem from being read on a missing row.
        Dim sc = If(DataGridView3.CurrentRow Is Nothing, Nothing, TryCast(DataGridView3.CurrentRow.DataBoundItem, SizeColor))
        ' A missing size/colour clears the barcode grid. Columns are rebuilt only when another
        ' size/colour's list arrives, so moving between cells of the same row leaves the grid
        ' alone.
        If sc Is Nothing Then
            DataGridViewRemap1.DataSource = Nothing
        ElseIf DataGridViewRemap1.DataSource IsNot sc.EanNos Then
            DataGridViewRemap1.DataSource = sc.EanNos
            DataGridViewMaker.GenerateColumns("EanNo", DataGridViewRemap1)
        End If
    End Sub

    Private Sub Article_IdChanged(sender As Object, e As IdChangedEventArgs) Handles mArticleEvents.IdChanged
        ' The lists belong to the newly fetched article, so the grids are rebound, as in Load.
        BindGrids()
        Me.ErrorProvider1.SetError(Me.TextBox1, Me.Article.Error)
    End Sub

    ''' <summary>
    ''' The field holds the same object as Me.Article so that Handles can catch its IdChanged event;
    ''' it stays Nothing until the end of Load.
    ''' </summary>
    Private WithEvents mArticleEvents As PCKBO.Article

    ''' <summary>
    ''' Lagrer varen. Ugyldig vare eller strekkode gir feilmeldingen og ingen lagring.
    ''' </summary>
    Private Function SaveArticle() As Boolean
        ' Validate pushes the focused box's pending text into the article, because most bindings
        ' are OnValidation. Without it, IsValid would check the value from before the last edit.
        Me.Validate()
        If Not Me.Article.IsValid Then
            MessageBox.Show(Me.Article.Error, "Feilmelding", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return False
        End If
        ' Strekkodene sjekkes før noe lagres, så en brukt strekkode ikke gir en halvt lagret vare.
        For Each ean As EanNo In Me.Article.EanNos.Concat(Me.Article.SizeColors.SelectMany(Function(sc) sc.EanNos))
            If Not ean.IsValid Then
                MessageBox.Show(ean.EanNo & ": " & ean.Error, "Feil i strekkode", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Return False
            End If
        Next
        Try
            ' Only a WarningException from AcceptChanges is turned into a message and False; any
            ' other exception passes to the button handler.
            Me.Article.AcceptChanges()
        Catch ex As WarningException
            MessageBox.Show(ex.Message, "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return False
        End Try
        Return True
    End Function

    ' Lagre
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        ' The result is ignored: focus returns to the article number whether or not the save
        ' succeeded.
        SaveArticle()
        TextBox1.Select()
    End Sub

    ' OK: lagre og lukk
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        ' The form closes with DialogResult.OK only after a successful save; ArticlesForm relies
        ' on this before it adds the new article to its list.
        If SaveArticle() Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ' Avbryt
    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        ' Edits already written into the article by the bindings are not saved here.
        Me.Close()
    End Sub

    ' Ny vare
    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        ' The question is asked only when IsChanged is true. No discards the edits, and a failed
        ' save keeps the changed article on screen instead of clearing it.
        If Me.Article.IsChanged AndAlso MessageBox.Show("Varen er endret. Vil du lagre endringene?", "Lagre?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            If Not SaveArticle() Then Exit Sub
        End If
        ' Clear empties the same bound object, and BindGrids then binds the grids to its new
        ' lists.
        Me.Article.Clear()
        BindGrids()
        TextBox1.Select()
    End Sub

    ' Slett vare
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        ' An ID of 0 is treated as no stored article, so there is nothing to delete.
        If Me.Article.ID = 0 Then Exit Sub
        If MessageBox.Show("Vil du slette varen " & Me.Article.ArticleNo & " " & Me.Article.Name & "?", "Slette vare?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Try
                ' Every exception from Delete is reported as the article being in use. BindGrids
                ' runs after both the success and the failure path.
                Me.Article.Delete()
            Catch ex As Exception
                MessageBox.Show("Varen kan ikke slettes fordi den er i bruk." & vbCrLf & ex.Message, "Kan ikke slette", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End Try
            BindGrids()
        End If
    End Sub

    ' Kopier: en ny vare med samme verdier; varenummeret må gis på nytt.
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        If Me.Article.ID = 0 Then Exit Sub
        ' The copy keeps all other values; clearing ArticleNo means a new article number must be
        ' typed before the copy is saved.
        Me.Article.MakeCopy()
        Me.Article.ArticleNo = String.Empty
        BindGrids()
        TextBox1.Select()
    End Sub

    ' Saldo pr. lagersted og farge/størrelse
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' StockDetail is handed to ShowList, which shows nothing when the article has no ID.
        ShowList(Me.Article.StockDetail, "Saldo")
    End Sub

    ' Ordrelinjer som reserverer varen
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        ' The filter is built by concatenating the integer ID, e.g. ArticleID=42 and Delivered=0
        ' for the article with ID 42.
        ShowList(New SmartList(Of OrderLine)("ArticleID=" & Me.Article.ID & " and Delivered=0"), "I ordre")
    End Sub

    ' Innkjøpslinjer som ikke er mottatt
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        ShowList(New SmartList(Of PurchaseOrderLine)("ArticleID=" & Me.Article.ID & " and LineType=1"), "I bestilling")
    End Sub

    ''' <summary>
    ''' Items is typed Object so that any list can be passed to GenericDataGridForm. Using disposes
    ''' the dialog once it is closed.
    ''' </summary>
    Private Sub ShowList(ByVal Items As Object, ByVal Title As String)
        If Me.Article.ID = 0 Then Exit Sub
        Using f As New GenericDataGridForm
            f.Text = Title & " - " & Me.Article.Name
            f.Items = Items
            f.ShowDialog()
        End Using
    End Sub

    ' Følgevare
    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        ' Fills the extra article that TextBox32 and TextBox31 are bound to.
        SearchArticleInto(Me.Article.ExtraArticle)
    End Sub

    Private Sub TextBox32_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox32.KeyDown
        ' Same search as Button20, from the keyboard; SuppressKeyPress keeps F12 out of the text
        ' box.
        If e.KeyCode = Keys.F12 Then
            e.Handled = True
            e.SuppressKeyPress = True
            SearchArticleInto(Me.Article.ExtraArticle)
        End If
    End Sub

    ' Erstatningsvare
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Fills the replacement article that TextBox20 and TextBox21 are bound to.
        SearchArticleInto(Me.Article.ReplacementArticle)
    End Sub

    ' Søk etter vare å vise
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Setting Me.Article.ID raises IdChanged, and Article_IdChanged then rebinds the grids for
        ' the fetched article.
        SearchArticleInto(Me.Article)
    End Sub

    ''' <summary>
    ''' Target.ID is changed only when the dialog ends with OK; cancelling leaves the target as it
    ''' was. The search grid's Tag is set to this form's Name, "ArticleForm2".
    ''' </summary>
    Private Sub SearchArticleInto(ByVal Target As PCKBO.Article)
        Using dlg As New SmartSearch(Of PCKBO.Article)
            dlg.Controls("DataGridView1").Tag = Me.Name
            If dlg.ShowDialog = DialogResult.OK Then Target.ID = dlg.SelectedItem.ID
        End Using
    End Sub

    ' Bilde fra fil
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Using fbx As New OpenFileDialog
            fbx.Filter = "Bildefiler (jpg,jpeg,bmp,gif,png)|*.jpg;*.jpeg;*.bmp;*.gif;*.png|Alle filer (*.*)|*.*"
            If fbx.ShowDialog() = DialogResult.OK Then
                ' Reading the bytes first closes the file before the image is made, whereas
                ' Image.FromFile keeps the file open. The MemoryStream is not disposed, because
                ' GDI+ needs the stream for as long as the image lives.
                Me.Article.Image = Image.FromStream(New MemoryStream(IO.File.ReadAllBytes(fbx.FileName)), True)
            End If
        End Using
    End Sub

    ' Fjern bildet
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Me.Article.Image = Nothing
    End Sub

    ''' <summary>
    ''' Første bildefil som slippes, eller Nothing.
    ''' </summary>
    Private Shared Function DroppedImage(ByVal e As DragEventArgs) As Image
        ' Files are tried in drop order, and the first one that loads becomes the image. An
        ' ArgumentException, as from a file that is not an image, moves on to the next file; other
        ' errors, such as IO failures, pass to the caller. Dropping a .txt file before a .png file
        ' gives the .png.
        If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then Return Nothing
        For Each f As String In CType(e.Data.GetData(DataFormats.FileDrop), String())
            Try
                Return Image.FromStream(New MemoryStream(IO.File.ReadAllBytes(f)), True)
            Catch ex As ArgumentException
            End Try
        Next
        Return Nothing
    End Function

    Private Sub ArticleForm2_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter, PictureBox2.DragEnter
        ' Any file drop is accepted as Copy, even files that are not images; DroppedImage does the
        ' filtering on the drop.
        e.Effect = If(e.Data.GetDataPresent(DataFormats.FileDrop), DragDropEffects.Copy, DragDropEffects.None)
    End Sub

    ' Et bilde sluppet på skjemaet blir varebildet.
    Private Sub ArticleForm2_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        Dim img = DroppedImage(e)
        ' A drop with no loadable image leaves the current picture unchanged.
        If img IsNot Nothing Then Me.Article.Image = img
    End Sub

    ' Et bilde sluppet på ekstrabildet legges klart for Button27.
    Private Sub PictureBox2_DragDrop(sender As Object, e As DragEventArgs) Handles PictureBox2.DragDrop
        Dim img = DroppedImage(e)
        ' Only the picture box changes here; the article is not touched.
        If img IsNot Nothing Then PictureBox2.Image = img
    End Sub

    Private Sub ArticleForm2_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Cam is disposed and set to Nothing, so closing the form a second time does not dispose
        ' it again.
        If Cam IsNot Nothing Then
            Cam.Dispose()
            Cam = Nothing
        End If
    End Sub

    Private Sub ArticleForm2_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F12 searches only from TextBox1. Escape closes the form like Avbryt, without saving.
        If e.KeyCode = Keys.F12 AndAlso Me.ActiveControl Is TextBox1 Then
            e.Handled = True
            e.SuppressKeyPress = True
            SearchArticleInto(Me.Article)
        ElseIf e.KeyCode = Keys.Escape Then
            e.Handled = True
            e.SuppressKeyPress = True
            Me.Close()
        ElseIf e.KeyCode = Keys.Enter Then
            ' En tekstboks med flere linjer beholder Enter; ellers går Enter til neste felt.
            Dim t = TryCast(Me.ActiveControl, TextBox)
            ' Multi-line text boxes, grids and buttons keep Enter; every other control passes it
            ' on. SelectNextControl moves forward through tab stops, into nested containers, and
            ' wraps from the last field to the first.
            If (t Is Nothing OrElse Not t.AcceptsReturn) AndAlso Not TypeOf Me.ActiveControl Is DataGridView AndAlso Not TypeOf Me.ActiveControl Is Button Then
                e.Handled = True
                e.SuppressKeyPress = True
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            End If
        End If
    End Sub

#Region "Komponenter"
    Private Sub DataGridView4_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
        ' A ColumnIndex of -1 is the row header. The RowIndex check leaves out the grid's new-row
        ' line, whose index equals Components.Count.
        If e.ColumnIndex >= 0 AndAlso DataGridView4.Columns(e.ColumnIndex).Name = "Show" Then
            If e.RowIndex >= 0 AndAlso e.RowIndex < Me.Article.Components.Count Then
                Using cf As New ComponentsForm(Me.Article.Components(e.RowIndex).Article)
                    ' When ComponentsForm is cancelled, the component's article is reloaded with
                    ' Refresh(True), so that edits made in that form do not stay on this row.
                    If cf.ShowDialog = DialogResult.Cancel Then
                        Me.Article.Components(e.RowIndex).Article.Refresh(True)
                    End If
                End Using
            End If
        End If
    End Sub

    Private Sub DataGridView4_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs)
        ' The handler is removed before it is added, so an editing control that the grid shows
        ' again gets it only once. Otherwise a single F12 would open the search once for each time
        ' the handler had been added.
        RemoveHandler e.Control.KeyDown, AddressOf DataGridView4_KeyDown
        AddHandler e.Control.KeyDown, AddressOf DataGridView4_KeyDown
    End Sub

    ''' <summary>
    ''' F12 i komponentlisten søker opp varen til raden (eller en ny rad).
    ''' </summary>
    Private Sub DataGridView4_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode <> Keys.F12 Then Exit Sub
        e.Handled = True
        e.SuppressKeyPress = True
        Using dlg As New SmartSearch(Of PCKBO.Article)
            dlg.Controls("DataGridView1").Tag = Me.Name
            If dlg.ShowDialog = DialogResult.OK Then
                ' A missing current row, or a row index at or past Components.Count, means the
                ' new-row line. With three components and the cursor on that line (index 3),
                ' AddNew makes the fourth component and EndNew(3) commits it.
                If DataGridView4.CurrentRow Is Nothing OrElse DataGridView4.CurrentRow.Index >= Me.Article.Components.Count Then
                    Me.Article.Components.AddNew.Article.ID = dlg.SelectedItem.ID
                    Me.Article.Components.EndNew(Me.Article.Components.Count - 1)
                Else
                    ' On an existing row, the search replaces that component's article and keeps
                    ' the row's other values.
                    Me.Article.Components(DataGridView4.CurrentRow.Index).Article.ID = dlg.SelectedItem.ID
                End If
            End If
        End Using
    End Sub
#End Region

End Class
