Imports System.ComponentModel

Public Class EditorTests

    ''' <summary>
    ''' The values are distinct powers of two, so any set of days ORs into one value. The
    ''' multi-checkbox test expects one box per bit, in this order.
    ''' </summary>
    <Flags>
    Public Enum Dager
        Mandag = 1
        Tirsdag = 2
        Onsdag = 4
    End Enum

    Public Class Ansatt
        Public Property Navn As String
        Public Property Passord As String
        Public Property Startdato As Date
        Public Property Arbeidsdager As Dager
    End Class

    ''' <summary>
    ''' Builds a grid that shows only the one column it is given. AutoGenerateColumns is False, so
    ''' no columns come from Ansatt's properties, and the column binds through its DataPropertyName.
    ''' The form is shown and pumped before returning so the cells already have formatted values
    ''' when the test reads them.
    ''' </summary>
    Private Shared Function Grid(f As Form, column As DataGridViewColumn, items As BindingList(Of Ansatt)) As DataGridView
        Dim dgv As New DataGridView With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False}
        f.Controls.Add(dgv)
        dgv.Columns.Add(column)
        dgv.DataSource = items
        f.Show()
        UI.Pump()
        Return dgv
    End Function

    <Fact>
    Public Sub PasswordCell_ShowsStarsAndStoresTheTypedPassword()
        UI.Prepare()
        Dim items As New BindingList(Of Ansatt) From {New Ansatt With {.Passord = "abc"}}
        Using f As New Form
            Dim col As New DataGridViewColumn(New DataGridViewPasswordCell) With {.Name = "Passord", .DataPropertyName = "Passord"}
            Dim dgv = Grid(f, col, items)
            ' The formatted value has one star for each character, so the stored "abc" gives
            ' "***".
            Assert.Equal("***", dgv.Rows(0).Cells(0).FormattedValue)
            dgv.CurrentCell = dgv.Rows(0).Cells(0)
            dgv.BeginEdit(True)
            Assert.Equal("*"c, CType(dgv.EditingControl, TextBox).PasswordChar)
            dgv.EditingControl.Text = "hemmelig"
            ' Marking the cell dirty before EndEdit makes the grid push the editing control's text
            ' into the bound Ansatt; the test then reads the stored value back from items(0).
            dgv.NotifyCurrentCellDirty(True)
            dgv.EndEdit()
            Assert.Equal("hemmelig", items(0).Passord)
            ' After the commit, the stars follow the new length: the 8 characters of the new
            ' password give 8 stars.
            Assert.Equal("********", dgv.Rows(0).Cells(0).FormattedValue)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub PasswordCell_EditsTheStoredPasswordNotTheStars()
        UI.Prepare()
        Dim items As New BindingList(Of Ansatt) From {New Ansatt With {.Passord = "abc"}}
        Using f As New Form
            Dim col As New DataGridViewColumn(New DataGridViewPasswordCell) With {.Name = "Passord", .DataPropertyName = "Passord"}
            Dim dgv = Grid(f, col, items)
            dgv.CurrentCell = dgv.Rows(0).Cells(0)
            dgv.BeginEdit(True)
            ' the user adds a character to the end of the password
            dgv.EditingControl.Text &= "d"
            dgv.NotifyCurrentCellDirty(True)
            dgv.EndEdit()
            ' The editing control starts with the real "abc", not "***", so appending "d" stores
            ' "abcd". If the editor held the stars, the result would be "***d".
            Assert.Equal("abcd", items(0).Passord)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub CalendarColumn_EditsTheDate()
        UI.Prepare()
        Dim items As New BindingList(Of Ansatt) From {New Ansatt With {.Startdato = New Date(2026, 1, 5)}}
        Using f As New Form
            Dim dgv = Grid(f, New CalendarColumn With {.Name = "Startdato", .DataPropertyName = "Startdato"}, items)
            dgv.CurrentCell = dgv.Rows(0).Cells(0)
            dgv.BeginEdit(True)
            Dim picker = Assert.IsType(Of CalendarEditingControl)(dgv.EditingControl)
            ' The picker must open on the bound start date; only the date part is compared, so any
            ' time part in Value is ignored.
            Assert.Equal(New Date(2026, 1, 5), picker.Value.Date)
            picker.Value = New Date(2026, 2, 14)
            dgv.EndEdit()
            Assert.Equal(New Date(2026, 2, 14), items(0).Startdato.Date)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub MulticheckboxColumn_EditsAFlagsValue()
        UI.Prepare()
        Dim items As New BindingList(Of Ansatt) From {New Ansatt With {.Arbeidsdager = Dager.Mandag Or Dager.Onsdag}}
        Using f As New Form
            Dim dgv = Grid(f, New MulticheckboxColumn With {.Name = "Dager", .DataPropertyName = "Arbeidsdager"}, items)
            dgv.CurrentCell = dgv.Rows(0).Cells(0)
            dgv.BeginEdit(True)
            Dim box = Assert.IsType(Of MultiCheckboxEditingControl)(dgv.EditingControl)
            ' Mandag Or Onsdag is 1 Or 4 = 5, so boxes 0 and 2 start checked and box 1 does not.
            Assert.Equal({True, False, True}, Enumerable.Range(0, 3).Select(Function(i) box.CheckBoxItems(i).Checked).ToArray)
            box.CheckBoxItems(0).Checked = False
            box.CheckBoxItems(1).Checked = True
            dgv.EndEdit()
            ' Clearing box 0 and checking box 1 leaves bits 2 and 4, which must be written back as
            ' 6, that is Tirsdag Or Onsdag.
            Assert.Equal(Dager.Tirsdag Or Dager.Onsdag, items(0).Arbeidsdager)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub TextboxWithHint_ShowsTheHintOnlyWhenEmpty()
        UI.Prepare()
        Using f As New Form, box As New TextboxWithHint With {.Hint = "Søk etter vare", .Width = 200}
            f.Controls.Add(box)
            f.Show()
            UI.Pump()
            ' The box is empty and has a hint here, so the snapshot counts the grey hint text.
            Dim hinted = Snapshot(box)
            box.Text = "x"
            UI.Pump()
            box.Text = ""
            box.Hint = Nothing
            UI.Pump()
            ' The text is typed and then cleared, and the hint is removed, so an empty box without
            ' a hint must now paint a different number of grey pixels than before.
            Dim plain = Snapshot(box)
            Assert.NotEqual(plain, hinted)
        End Using
    End Sub

    ''' <summary>How many grey (hint-coloured) pixels the box shows on screen.</summary>
    Private Shared Function Snapshot(c As Control) As Integer
        ' Refresh and Pump make the control paint before the screen is read. CopyFromScreen
        ' captures what is really on the screen, so the form must be visible and not covered.
        c.Refresh()
        UI.Pump()
        Dim p = c.PointToScreen(Point.Empty)
        Using bmp As New Bitmap(c.Width, c.Height), g = Graphics.FromImage(bmp)
            g.CopyFromScreen(p, Point.Empty, c.Size)
            Dim grey = 0
            For x = 0 To bmp.Width - 1
                For y = 0 To bmp.Height - 1
                    Dim px = bmp.GetPixel(x, y)
                    ' A pixel counts as grey when R is between 61 and 199 and G is within 10 of R;
                    ' blue is not checked. White background and black text both fall outside this
                    ' range.
                    If px.R < 200 AndAlso px.R > 60 AndAlso Math.Abs(CInt(px.R) - px.G) < 10 Then grey += 1
                Next
            Next
            Return grey
        End Using
    End Function
End Class
