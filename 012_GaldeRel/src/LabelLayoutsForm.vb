' Lets the user edit a collection of label layouts in two bound grids, import and export single
' layouts as XML (by drag-and-drop or a file dialog), create layouts from a chosen label type, and
' print sample labels with picked articles or order data. Both grids, the description text box and
' the name label bind to the one mLabelLayouts list, so the second grid shows the
' LabelLayoutFields of whichever layout is current in the first. Load must run before any other
' handler because it creates that list. In the fields grid, F12 opens a picker that writes a field
' name into the current cell, prefixed according to what the cell already starts with.
Imports System.IO
Imports System.Xml.Serialization
Imports PCKBO
Imports GARSATOR
Imports System.Drawing.Text
Imports System.ComponentModel
Imports PELLANOR

Public Class LabelLayoutsForm
    ''' <summary>
    ''' The one list shared by every binding on the form. It is created in Load, grows through drop,
    ''' import and template creation, and is validated and committed by the save buttons.
    ''' </summary>
    Private mLabelLayouts As SmartList(Of LabelLayout)

    ''' <summary>
    ''' Handles two drop sources. For a file path list, only the first dropped file is read and
    ''' deserialized. For a virtual file group, the FileContents object is passed to the serializer.
    ''' Any other format is ignored, and XML that isn't a LabelLayout makes Deserialize throw.
    ''' </summary>
    Private Sub LabelLayoutsForm_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim ser As New XmlSerializer(GetType(LabelLayout))
        Dim s As String = String.Empty
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then 'Dette fungerer fra utilforsker og skrivebordet
            ' Only index 0 of the dropped path array is read, so dropping several files imports
            ' just one.
            Using sr As New StreamReader(CType(e.Data.GetData(DataFormats.FileDrop), String())(0))
                mLabelLayouts.Add(CType(ser.Deserialize(sr), LabelLayout))
            End Using
        ElseIf e.Data.GetDataPresent("FileGroupDescriptor") Then
            ' The second argument allows conversion to the requested format. The result is passed
            ' to Deserialize without a cast, so the overload is picked at run time.
            Dim o As Object = e.Data.GetData("FileContents", True)
            mLabelLayouts.Add(ser.Deserialize(o))
        End If
    End Sub

    Private Sub LabelLayoutsForm_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        ' Copy is the only effect offered. For any other data the effect stays at its default and
        ' the drop is refused, so DragDrop only receives the two formats it handles.
        If e.Data.GetDataPresent(DataFormats.FileDrop) OrElse e.Data.GetDataPresent("FileGroupDescriptor", False) Then ' Kontrollerer at et fil er blitt sluppet på kontrollen
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Order matters here: the list must exist before anything binds to it, and AutoGenerateColumns
    ''' is turned off before DataSource is set so that DataGridViewMaker supplies the columns.
    ''' </summary>
    Private Sub LabelLayoutsForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        mLabelLayouts = New SmartList(Of LabelLayout)(True)

        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mLabelLayouts
        DataGridViewMaker.GenerateColumns(String.Empty, DataGridView1)

        DataGridView2.AutoGenerateColumns = False
        DataGridView2.DataSource = mLabelLayouts
        ' Binding the same source with DataMember set to the child list makes this grid follow the
        ' current row of DataGridView1 through the shared currency manager.
        DataGridView2.DataMember = NameOf(LabelLayout.LabelLayoutFields)
        DataGridViewMaker.GenerateColumns(String.Empty, DataGridView2)

        ' Bound to the current layout, so the text box follows the selection in the first grid.
        TextBox1.DataBindings.Add("Text", mLabelLayouts, NameOf(LabelLayout.Description))

        ' Enum values are sorted by their underlying numbers before they fill the combo box that
        ' Button7 reads.
        Dim sortedFieldtypes As System.Array = [Enum].GetValues(GetType(ArticleLabelType))
        Array.Sort(sortedFieldtypes)
        ComboBox1.DataSource = sortedFieldtypes

        ' DataSourceUpdateMode.Never makes the label a one-way display of the current layout's
        ' Name.
        Label3.DataBindings.Add("Text", mLabelLayouts, NameOf(LabelLayout.Name), False, DataSourceUpdateMode.Never)
    End Sub

    Private Sub DataGridView2_ColumnAdded(sender As Object, e As System.Windows.Forms.DataGridViewColumnEventArgs)
        'Makes the column not sortable
        e.Column.SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub

    ''' <summary>
    ''' Commits and closes only when the whole list validates. Otherwise it shows an error built
    ''' from the list's plural class name and keeps the form open.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        If mLabelLayouts.IsValid Then
            mLabelLayouts.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show(mLabelLayouts.GetPluralClassName & " er ikke gyldig", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Same validation and commit as Button1, but the form stays open.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        If mLabelLayouts.IsValid Then
            mLabelLayouts.AcceptChanges()
        Else
            MessageBox.Show(mLabelLayouts.GetPluralClassName & " er ikke gyldig", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' Closes without calling AcceptChanges.
        Me.Close()
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        ' Prints sample labels for the layout selected in the first grid to
        ' Setup.SharedLabelPrinter. If any field of the layout refers to external data, the user
        ' picks an order, order line or purchase order line as the data source. Otherwise the user
        ' picks articles. Nothing happens when no row is current.
        If DataGridView1.CurrentRow IsNot Nothing Then
            Dim UsesExternalData As Boolean = False
            For Each field In mLabelLayouts(DataGridView1.CurrentRow.Index).LabelLayoutFields
                ' Stops at the first field whose lowercased name begins with #externaldata.; for
                ' example, #ExternalData.OrderId matches.
                If field.Field.ToLower().StartsWith("#externaldata.") Then
                    UsesExternalData = True
                    Exit For
                End If
            Next
            If UsesExternalData Then
                MessageBoxWithLink.ShowBox("Etiketten din bruker externaldata. Velg i neste dialog med hvilke externedata du ønsker å forhåndsvise", "", String.Empty, MessageBoxIcon.None)
                ' These captions double as the Select Case labels below, so the picked string is
                ' compared against these same list entries.
                Dim orderTypes As New SmartList(Of String)
                orderTypes.Add("Ordre (Ordremalutskrift)")
                orderTypes.Add("Ordrelinje (Fra kassabildet)")
                orderTypes.Add("Innkjøpslinje (Varemottak)")
                Using selectTypeForm As New ButtonSelectForm(Of String)(orderTypes, 150)
                    selectTypeForm.Text = "Hvilket type objekt ønsker du å forhåndsvise data fra?"
                    If selectTypeForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Using pal As New PrintArticleLabel
                            ' Each branch adds one ArticleLabel per item selected in its search
                            ' form. If the search is cancelled, pal stays empty and PrintLabels is
                            ' still reached.
                            Select Case selectTypeForm.SelectedItem
                                Case orderTypes(0)
                                    Using searchform As New SmartSearch(Of Order)
                                        ' A SQL-style filter limits the candidates to the ten
                                        ' orders with the highest orderid.
                                        searchform.ItemList = New SmartList(Of Order)("orderId in (select top 10 orderid from orders order by orderid desc)")
                                        If searchform.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                            For Each order In searchform.SelectedItems
                                                ' Nothing is passed as the article, so the label
                                                ' takes its data only from the order.
                                                pal.ArticleLabels.Add(New ArticleLabel(Nothing, 1, order))
                                            Next
                                        End If
                                    End Using
                                Case orderTypes(1)
                                    Using searchform As New SmartSearch(Of OrderLine)
                                        ' Order lines from those same ten newest orders. Each
                                        ' label carries the line's article and the line itself.
                                        searchform.ItemList = New SmartList(Of OrderLine)("orderId in (select top 10 orderid from orders order by orderid desc)")
                                        If searchform.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                            For Each order In searchform.SelectedItems
                                                pal.ArticleLabels.Add(New ArticleLabel(order.Article, 1, order))
                                            Next
                                        End If
                                    End Using
                                Case orderTypes(2)
                                    Using searchform As New SmartSearch(Of PurchaseOrderLine)
                                        ' Purchase order lines from the ten newest purchase orders
                                        ' with OrderType 0, keeping only lines whose linetype is
                                        ' 1.
                                        searchform.ItemList = New SmartList(Of PurchaseOrderLine)("PurchaseOrderID in (select top 10 PurchaseOrderID from PurchaseOrders where OrderType=0 order by PurchaseOrderID desc) and linetype=1")
                                        If searchform.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                            For Each order In searchform.SelectedItems
                                                pal.ArticleLabels.Add(New ArticleLabel(order.Article, 1, order))
                                            Next
                                        End If
                                    End Using
                                Case Else
                                    ' An unrecognised choice leaves the method before anything is
                                    ' printed.
                                    Exit Sub
                            End Select
                            ' Reached by all three branches once pal has collected its labels.
                            pal.PrintLabels(Setup.SharedLabelPrinter, mLabelLayouts(DataGridView1.CurrentRow.Index), True, False, False)
                        End Using
                    End If

                End Using
            Else
                ' Layouts with no external data fields use articles picked in a search form, one
                ' label per selected article.
                Using sf As New SmartSearch(Of Article)
                    If sf.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Using pal As New PrintArticleLabel
                            For Each art In sf.SelectedItems
                                pal.ArticleLabels.Add(New ArticleLabel(art, 1))
                            Next
                            pal.PrintLabels(Setup.SharedLabelPrinter, mLabelLayouts(DataGridView1.CurrentRow.Index), True, False, False)
                        End Using
                    End If
                End Using
            End If

        End If
    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        ' Writes the current layout to XML. The suggested file name is the layout's Name, and .xml
        ' is added when the user types no extension.
        If DataGridView1.CurrentRow IsNot Nothing Then
            Using sfd As New SaveFileDialog
                sfd.DefaultExt = ".xml"
                sfd.FileName = mLabelLayouts(DataGridView1.CurrentRow.Index).Name
                sfd.AddExtension = True
                If sfd.ShowDialog() = DialogResult.OK Then
                    Dim ser As New XmlSerializer(GetType(LabelLayout))
                    Dim sw As New StreamWriter(sfd.FileName)
                    ser.Serialize(sw, mLabelLayouts(DataGridView1.CurrentRow.Index))
                    sw.Close()
                End If
            End Using
        End If
    End Sub

    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        ' Reads one layout with the same serializer type used by export and drag-and-drop, so a
        ' file written by Button5 can be loaded here or dropped on the form.
        Using ofd As New OpenFileDialog
            ofd.DefaultExt = ".xml"
            ofd.Multiselect = False
            ofd.CheckFileExists = True
            ofd.CheckPathExists = True
            If ofd.ShowDialog() = DialogResult.OK Then
                Dim ser As New XmlSerializer(GetType(LabelLayout))
                Using sr As New StreamReader(ofd.FileName)
                    mLabelLayouts.Add(CType(ser.Deserialize(sr), LabelLayout))
                End Using
            End If
        End Using
    End Sub

    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        ' Appends a new layout built by PrintArticleLabel.MakeLabelLayout for the label type
        ' selected in the sorted combo box.
        mLabelLayouts.Add(PrintArticleLabel.MakeLabelLayout(CType(ComboBox1.SelectedItem, ArticleLabelType)))
    End Sub

    Private Sub DataGridView2_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView2.EditingControlShowing
        ' Legger til en eventhandler for felt i preview dataGridview'en
        RemoveHandler e.Control.KeyDown, AddressOf DataGridView2_KeyDown
        ' The grid reuses its editing control across cells. Removing the handler before adding it
        ' keeps a single F12 press from running F12Press more than once.
        AddHandler e.Control.KeyDown, AddressOf DataGridView2_KeyDown
    End Sub

    ''' <summary>
    ''' Receives keys from the grid itself (Handles clause) and from the editing control (wired
    ''' above), so F12 works whether or not a cell is being edited. Handled and SuppressKeyPress
    ''' keep the key from reaching the grid or text box.
    ''' </summary>
    Private Sub DataGridView2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DataGridView2.KeyDown
        ' Oppretter kodene for hotkey
        If e.KeyCode = Keys.F12 Then
            e.Handled = True
            e.SuppressKeyPress = True
            F12Press()
        End If
    End Sub

    ''' <summary>
    ''' Picks a chooser based on the current column's DataPropertyName. For Field, RuleField1 and
    ''' RuleField2, the cell's typed text decides the source type: Setup for #setup, an order type
    ''' for #externaldata, and Article otherwise. The chosen property name is written back with the
    ''' matching prefix. For FontName, the installed font families are offered. All other columns
    ''' are ignored.
    ''' </summary>
    Private Sub F12Press()
        ' Sjekker for hvilket felt hotkeyen skal virke
        If DataGridView2.CurrentCell Is Nothing Then Exit Sub
        Dim fieldPropertyName As String = DataGridView2.Columns(DataGridView2.CurrentCell.ColumnIndex).DataPropertyName

        If fieldPropertyName = "Field" OrElse fieldPropertyName = "RuleField1" OrElse fieldPropertyName = "RuleField2" Then

            'Legges inn for å foreslå feltene til setup
            If DataGridView2.CurrentCell.EditedFormattedValue.ToString.ToLower.StartsWith("#setup") Then ' Sjekker om hotkey skal gjelde setup
                Using f As New SelectField(GetType(Setup), False)
                    If f.ShowDialog = Windows.Forms.DialogResult.OK Then

                        ' On the new-row placeholder, EndCurrentEdit commits the pending item, so
                        ' the value set next lands on a real row.
                        If DataGridView2.CurrentRow.IsNewRow Then
                            DataGridView2.BindingContext(DataGridView2.DataSource, DataGridView2.DataMember).EndCurrentEdit()
                        End If
                        Dim tempCell As DataGridViewCell = DataGridView2.CurrentCell
                        DataGridView2.CurrentCell.Value = "#setup." & f.SelectedField.Name
                        'Dette må settes pga bug i datagridview'en begynnner å editere ellers.
                        If tempCell.Equals(DataGridView2.CurrentCell) = False Then
                            DataGridView2.CurrentCell = tempCell

                        End If
                    End If
                End Using
                Exit Sub

                'Legges inn for å foreslå feltene til valgt orderType
            ElseIf DataGridView2.CurrentCell.EditedFormattedValue.ToString.ToLower.StartsWith("#externaldata") Then ' Sjekker om hotkey skal gjelde externaldata
                ' Same three captions as in Button4_Click. The choice maps to Order, OrderLine or
                ' PurchaseOrderLine, whose properties are then offered.
                Dim orderTypes As New SmartList(Of String)
                orderTypes.Add("Ordre (Ordremalutskrift)")
                orderTypes.Add("Ordrelinje (Fra kassabildet)")
                orderTypes.Add("Innkjøpslinje (Varemottak)")
                Using selectTypeForm As New ButtonSelectForm(Of String)(orderTypes, 150)
                    selectTypeForm.Text = "Hvilket type objekt skal du hente inn data fra?"
                    If selectTypeForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim selectedType As Type
                        Select Case selectTypeForm.SelectedItem
                            Case orderTypes(0)
                                selectedType = GetType(Order)
                            Case orderTypes(1)
                                selectedType = GetType(OrderLine)
                            Case orderTypes(2)
                                selectedType = GetType(PurchaseOrderLine)
                            Case Else
                                ' Any other choice leaves the cell unchanged.
                                Exit Sub
                        End Select

                        Using f As New SelectField(selectedType, False)
                            If f.ShowDialog = Windows.Forms.DialogResult.OK Then

                                If DataGridView2.CurrentRow.IsNewRow Then
                                    DataGridView2.BindingContext(DataGridView2.DataSource, DataGridView2.DataMember).EndCurrentEdit()
                                End If
                                Dim tempCell As DataGridViewCell = DataGridView2.CurrentCell
                                DataGridView2.CurrentCell.Value = "#externaldata." & f.SelectedField.Name
                                'Dette må settes pga bug i datagridview'en begynnner å editere ellers.
                                If tempCell.Equals(DataGridView2.CurrentCell) = False Then
                                    DataGridView2.CurrentCell = tempCell

                                End If
                            End If
                        End Using
                    End If
                End Using
                Exit Sub
            Else
                ' Text without either prefix gets an Article property name, written with no
                ' prefix.
                Using sf As New SelectField(GetType(Article), False)
                    If sf.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        If DataGridView2.CurrentRow.IsNewRow Then
                            DataGridView2.BindingContext(DataGridView2.DataSource, DataGridView2.DataMember).EndCurrentEdit()
                        End If
                        Dim tempCell As DataGridViewCell = DataGridView2.CurrentCell
                        DataGridView2.CurrentCell.Value = sf.SelectedField.Name
                        'Dette må settes pga bug i datagridview'en begynnner å editere ellers.
                        If tempCell.Equals(DataGridView2.CurrentCell) = False Then
                            DataGridView2.CurrentCell = tempCell

                        End If
                    End If
                End Using
                Exit Sub
            End If
        ElseIf fieldPropertyName = "FontName" Then
            ' Only the family name strings are kept, so the font collection can be disposed before
            ' the picker opens.
            Dim familyList As New SmartList(Of String)
            Using fontCollection As New InstalledFontCollection
                For Each fontfamily As FontFamily In fontCollection.Families
                    familyList.Add(fontfamily.Name)
                Next
            End Using

            ' The chosen family name is written into the cell as it is.
            Using f As New ButtonSelectForm(Of String)(familyList, 100)
                If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim tempCell As DataGridViewCell = DataGridView2.CurrentCell
                    DataGridView2.CurrentCell.Value = f.SelectedItem
                    'Dette må settes pga bug i datagridview'en begynnner å editere ellers.
                    If tempCell.Equals(DataGridView2.CurrentCell) = False Then
                        DataGridView2.CurrentCell = tempCell

                    End If
                End If
            End Using
        End If
    End Sub
End Class
