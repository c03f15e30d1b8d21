Imports PELLANOR

Public Class NewItemComboboxTests

    ''' <summary>A "new article" form: it stores a new article and closes, as an edit form does on OK.</summary>
    Public Class NyVareForm
        Inherits Form
        Implements INewItemForm(Of TestVare)

        Public ReadOnly Property NewItem As TestVare Implements INewItemForm(Of TestVare).NewItem
        Public Property GenerateNewID As Boolean Implements INewItemForm(Of TestVare).GenerateNewID

        ''' <summary>
        ''' When shown, the form saves a new article to the test store and sets DialogResult, which
        ''' closes it with NewItem already set.
        ''' </summary>
        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            Dim v As New TestVare("2001", "Lue", 99D)
            v.Save()
            ' Assigning the backing field is how the read-only NewItem property gets its value.
            _NewItem = v
            DialogResult = DialogResult.OK
        End Sub
    End Class

    <Fact>
    Public Sub OffersNoneAndNewAndSelectsTheNewItem()
        UI.Prepare()
        TestVare.ResetStore(New TestVare("1001", "Skjorte", 199D), New TestVare("1002", "Bukse", 499D))
        Using f As New Form, box As New NewItemCombobox With {.NoSelectionString = "(ingen)", .NewItemString = "(ny vare...)", .NewItemForm = GetType(NyVareForm), .DisplayMember = "Navn", .ValueMember = "ID"}
            f.Controls.Add(box)
            ' A SmartList with an empty filter loads both stored articles, Skjorte and Bukse.
            box.DataSource = New SmartList(Of TestVare)(String.Empty)
            f.Show()
            UI.Pump()
            ' The two special entries come first, as TestVare items whose Navn is the configured
            ' text.
            Assert.Equal({"(ingen)", "(ny vare...)", "Skjorte", "Bukse"}, box.Items.Cast(Of TestVare).Select(Function(v) v.Navn).ToArray)
            ' Index 1 is the new-item entry; choosing it opens NyVareForm, whose saved article
            ' (Lue) becomes the selection and the fifth item.
            box.SelectedIndex = 1
            UI.Pump()
            Assert.Equal("Lue", CType(box.SelectedItem, TestVare).Navn)
            Assert.Equal(5, box.Items.Count)
        End Using
        Assert.Null(UI.LastError)
    End Sub
End Class
