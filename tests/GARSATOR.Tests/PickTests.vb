Imports PELLANOR

Public Class PickTests

    ''' <summary>
    ''' Finds the form's grid by its control name, searching nested containers too.
    ''' </summary>
    Private Shared Function Grid(f As Form) As DataGridView
        Return CType(f.Controls.Find("DataGridView1", True)(0), DataGridView)
    End Function

    <Fact>
    Public Sub SmartSearch_ShowsActiveItemsAndGivesTheChosenOne()
        UI.Prepare()
        ' Bukse is Passive, and the two-row assertion below expects the search form to list only
        ' active items at first.
        TestVare.ResetStore(New TestVare("1", "Skjorte", 199D), New TestVare("2", "Bukse", 499D, ActivePassivEnum.Passive), New TestVare("3", "Sokker", 49D))
        Using f As New SmartSearch(Of TestVare)
            f.Show()
            UI.Pump()
            Dim dgv = Grid(f)
            Assert.Equal(2, dgv.RowCount)
            ' The row is found by its name, so the test does not depend on the grid's sort order.
            Dim row = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Navn").Value) = "Sokker")
            dgv.CurrentCell = row.Cells("Navn")
            CType(f.Controls.Find("OK_Button", True)(0), Button).PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
            ' SelectedItem must be the Sokker item, identified by its Varenr "3".
            Assert.Equal("3", f.SelectedItem.Varenr)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub SmartSearch_StatusChoiceLoadsPassiveItems()
        UI.Prepare()
        TestVare.ResetStore(New TestVare("1", "Skjorte", 199D), New TestVare("2", "Bukse", 499D, ActivePassivEnum.Passive))
        Using f As New SmartSearch(Of TestVare)
            f.Show()
            UI.Pump()
            ' Choosing Passive in the status box must reload the grid with only the passive item.
            CType(f.Controls.Find("ComboBox1", True)(0), ComboBox).SelectedItem = ActivePassivEnum.Passive
            UI.Pump()
            Dim dgv = Grid(f)
            Assert.Equal(1, dgv.RowCount)
            Assert.Equal("Bukse", dgv.Rows(0).Cells("Navn").Value)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub ButtonSelectForm_ClickOnAButtonGivesOKAndTheItem()
        UI.Prepare()
        Dim items As New SmartList(Of String) From {"Lager A", "Lager B"}
        Using f As New ButtonSelectForm(Of String)(items, 128, 64, "(Ingen)")
            UI.WhenShown(Of ButtonSelectForm(Of String))(Sub(x)
                                                              ' The button is found by its text, so the click does
                                                              ' not depend on where the panel places it.
                                                              CType(x.Controls.Find("FlowLayoutPanel1", True)(0).Controls.Cast(Of Control).First(Function(b) b.Text = "Lager B"), Button).PerformClick()
                                                          End Sub)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.Equal("Lager B", f.SelectedItem)
            ' the no-item button comes first, then one button per item
            Dim panel = f.Controls.Find("FlowLayoutPanel1", True)(0)
            Assert.Equal("(Ingen)", panel.Controls(0).Text)
            ' Two items plus the no-item button make three buttons.
            Assert.Equal(3, panel.Controls.Count)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub ButtonSelectForm_NoItemButtonGivesNothing()
        UI.Prepare()
        Dim items As New SmartList(Of String) From {"Lager A"}
        Using f As New ButtonSelectForm(Of String)(items, 100, 64, "(Ingen)")
            ' A current item is set first, so the test shows that the no-item button gives Nothing
            ' and does not keep it.
            f.CurrentItem = "Lager A"
            ' Controls(0) is the no-item button, which comes first in the panel.
            UI.WhenShown(Of ButtonSelectForm(Of String))(Sub(x) CType(x.Controls.Find("FlowLayoutPanel1", True)(0).Controls(0), Button).PerformClick())
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.Null(f.SelectedItem)
        End Using
    End Sub

    <Fact>
    Public Sub ChooseItem_GivesTheSelectedItem()
        UI.Prepare()
        Using f As New ChooseItem("Velg skriver")
            ' Items are added before ShowDialog; the handler then selects index 1, "Etikett".
            f.Items.AddRange(New Object() {"Kvittering", "Etikett"})
            UI.WhenShown(Of ChooseItem)(Sub(x)
                                             CType(x.Controls.Find("ListBox1", True)(0), ListBox).SelectedIndex = 1
                                             CType(x.Controls.Find("OK_Button", True)(0), Button).PerformClick()
                                         End Sub)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.Equal("Etikett", f.SelectedItem)
        End Using
    End Sub

    ''' <summary>
    ''' Each value is a separate bit, so any set of days is the Or of their values.
    ''' </summary>
    <Flags>
    Public Enum Dager
        Mandag = 1
        Tirsdag = 2
        Onsdag = 4
    End Enum

    <Fact>
    Public Sub FlagsEnumForm_ChecksTheSetFlagsAndGivesTheNewValue()
        UI.Prepare()
        ' Mandag Or Onsdag is 1 Or 4 = 5, so the boxes in enum order start as checked, unchecked,
        ' checked.
        Using f As New FlagsEnumForm("Dager", "Velg dager", Dager.Mandag Or Dager.Onsdag)
            f.Show()
            UI.Pump()
            Dim boxes = f.Controls.OfType(Of CheckBox).ToList
            Assert.Equal({True, False, True}, boxes.Select(Function(c) c.Checked).ToArray)
            boxes(0).Checked = False
            boxes(1).Checked = True
            ' Clearing Mandag and checking Tirsdag gives 2 Or 4 = 6.
            Assert.Equal(Dager.Tirsdag Or Dager.Onsdag, CType(f.Value, Dager))
        End Using
    End Sub

    <Flags>
    Public Enum Vakter
        Dag = 1
        Kveld = 2
        ''' <summary>
        ''' Begge is 3, the Or of Dag and Kveld, so it overlaps both single flags.
        ''' </summary>
        Begge = 3
    End Enum

    <Fact>
    Public Sub FlagsEnumForm_AllBoxesClearedGivesNoFlags()
        UI.Prepare()
        Using f As New FlagsEnumForm("Vakter", "Velg vakter", CType(0, Vakter))
            f.Show()
            UI.Pump()
            Dim boxes = f.Controls.OfType(Of CheckBox).ToList
            ' Checking Kveld and Begge gives 1 Or 2 = 3. Clearing both must return to 0, so
            ' Begge's Dag bit goes too, although Dag's own box was never touched.
            boxes(1).Checked = True
            boxes(2).Checked = True
            boxes(1).Checked = False
            boxes(2).Checked = False
            Assert.Equal(CType(0, Vakter), CType(f.Value, Vakter))
        End Using
    End Sub
End Class
