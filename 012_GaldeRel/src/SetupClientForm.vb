Imports PCKBO

''' <summary>
''' Klientoppsett: hvor butikken henter PCKLink-filen fra hovedkontoret (FTP-server eller mappe),
''' filnavnet, hva som importeres og hvilke varefelter som beholder sin lokale verdi. "Importer nå"
''' lagrer oppsettet og kjører importen.
''' </summary>
Public Class SetupClientForm
    Inherits Form

    ''' <summary>
    ''' Holds the client settings. The values it has at construction seed both the bindings and the
    ''' check marks below.
    ''' </summary>
    Private ReadOnly mSetup As New SetupClient
    Private WithEvents CheckBox1 As New CheckBox With {.Name = "CheckBox1", .Text = "Hent filen fra FTP-server (ellers fra mappen)", .AutoSize = True}
    Private WithEvents TextBox1 As New TextBox With {.Name = "TextBox1"}
    Private WithEvents TextBox2 As New TextBox With {.Name = "TextBox2"}
    Private WithEvents TextBox3 As New TextBox With {.Name = "TextBox3", .UseSystemPasswordChar = True}
    Private WithEvents TextBox4 As New TextBox With {.Name = "TextBox4"}
    Private WithEvents CheckedListBox1 As New CheckedListBox With {.Name = "CheckedListBox1", .CheckOnClick = True}
    Private WithEvents CheckedListBox2 As New CheckedListBox With {.Name = "CheckedListBox2", .CheckOnClick = True}
    Private WithEvents CheckedListBox3 As New CheckedListBox With {.Name = "CheckedListBox3", .CheckOnClick = True}
    Private WithEvents Button1 As New Button With {.Name = "Button1", .Text = "OK"}
    Private WithEvents Button2 As New Button With {.Name = "Button2", .Text = "Avbryt", .DialogResult = DialogResult.Cancel}
    Private WithEvents Button3 As New Button With {.Name = "Button3", .Text = "Importer nå"}

    ''' <summary>
    ''' Captions for the check boxes, keyed by enum member. Every nonzero member of the three enums
    ''' needs an entry, because the lookup in the constructor throws on a missing key. Boxed enum
    ''' keys compare by type and value, so equal numbers from different enums do not clash.
    ''' </summary>
    Private Shared ReadOnly OptionNames As New Dictionary(Of [Enum], String) From {
        {SetupClient.Options.ComboDiscount, "Plukk og miks-rabatter"},
        {SetupClient.FieldToSkip.ShowOnWeb, "Vises på web"},
        {SetupClient.FieldToSkip.SizeColor, "Størrelser og farger"},
        {SetupClient.FieldToSkip.StockControl, "Lagerstyring"},
        {SetupClient.FavouritesImport._Shop, "Butikkens favoritter"},
        {SetupClient.FavouritesImport._Office, "Kontorets favoritter"},
        {SetupClient.FavouritesImport._Hq, "Hovedkontorets favoritter"},
        {SetupClient.FavouritesImport._Groupid, "Med gruppe"},
        {SetupClient.FavouritesImport._DeleteDefaultIcons, "Slett standardikonene"},
        {SetupClient.FavouritesImport._ClassicMode, "Klassisk oppsett"}}

    Public Sub New()
        Text = "Klientoppsett"
        ClientSize = New Drawing.Size(520, 470)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ' y is the running top edge: the check box, then four 30-pixel text rows, so the first
        ' list box starts at 162.
        Dim y = 12
        Controls.Add(CheckBox1)
        CheckBox1.Location = New Point(12, y)
        y += 30
        ' Casting to Control gives all tuples one type, so one loop can place each caption and its
        ' text box.
        For Each row In {Tuple.Create("Server eller mappe", CType(TextBox1, Control)), Tuple.Create("Brukernavn", CType(TextBox2, Control)), Tuple.Create("Passord", CType(TextBox3, Control)), Tuple.Create("Filnavn", CType(TextBox4, Control))}
            Controls.Add(New Label With {.Text = row.Item1, .Location = New Point(12, y + 3), .AutoSize = True})
            row.Item2.SetBounds(150, y, 358, 22)
            Controls.Add(row.Item2)
            y += 30
        Next
        ' Each tuple holds the caption, the list box, the flags enum type and the currently stored
        ' flags as an Integer.
        For Each box In {Tuple.Create("Importer også", CheckedListBox1, GetType(SetupClient.Options), CInt(mSetup.ImportOptions)),
                         Tuple.Create("Behold lokalt", CheckedListBox2, GetType(SetupClient.FieldToSkip), CInt(mSetup.SkipFields)),
                         Tuple.Create("Favoritter", CheckedListBox3, GetType(SetupClient.FavouritesImport), CInt(mSetup.IncludeFavorites))}
            Controls.Add(New Label With {.Text = box.Item1, .Location = New Point(12, y + 3), .AutoSize = True})
            ' The favourites list is 100 pixels high and the others are 50. With 10 pixels between
            ' them they start at 162, 222 and 282, and the last ends at 382, above the buttons at
            ' 430.
            box.Item2.SetBounds(150, y, 358, If(box.Item3 Is GetType(SetupClient.FavouritesImport), 100, 50))
            For Each v As [Enum] In [Enum].GetValues(box.Item3)
                ' The zero member carries no bit, so it gets no check box.
                If CInt(CObj(v)) = 0 Then Continue For
                ' An item is checked when its bit is set in the stored value. For a stored 5, a
                ' member with value 4 is checked (5 And 4 = 4) and a member with value 2 is not.
                box.Item2.Items.Add(New GARSATOR.NameValuePair(OptionNames(v), v), (box.Item4 And CInt(CObj(v))) <> 0)
            Next
            Controls.Add(box.Item2)
            y += box.Item2.Height + 10
        Next
        Button3.SetBounds(12, 430, 100, 28)
        Button1.SetBounds(342, 430, 80, 28)
        Button2.SetBounds(428, 430, 80, 28)
        Controls.AddRange(New Control() {Button1, Button2, Button3})
        CancelButton = Button2
        ' These bindings write back only on validation or when SaveSetup forces it.
        CheckBox1.DataBindings.Add("Checked", mSetup, "Ftp")
        TextBox1.DataBindings.Add("Text", mSetup, "Server")
        TextBox2.DataBindings.Add("Text", mSetup, "UserName")
        TextBox3.DataBindings.Add("Text", mSetup, "Password")
        TextBox4.DataBindings.Add("Text", mSetup, "FileName")
    End Sub

    ''' <summary>
    ''' ORs the values of the checked items into one flags value. With items 1 and 4 checked it
    ''' returns 5; with none checked it returns 0.
    ''' </summary>
    Private Shared Function Flags(ByVal box As CheckedListBox) As Integer
        Dim r = 0
        For Each item As GARSATOR.NameValuePair In box.CheckedItems
            r = r Or CInt(item.Value)
        Next
        Return r
    End Function

    Private Sub SaveSetup()
        ' Validate commits the field that has focus before the bindings are written.
        Me.Validate()
        ' Only the form's direct children are scanned, which is where every bound control here
        ' sits.
        For Each c As Control In Controls
            For Each b As Binding In c.DataBindings
                b.WriteValue()
            Next
        Next
        ' The flag lists are not bound, so their values are copied in by hand before saving.
        mSetup.ImportOptions = CType(Flags(CheckedListBox1), SetupClient.Options)
        mSetup.SkipFields = CType(Flags(CheckedListBox2), SetupClient.FieldToSkip)
        mSetup.IncludeFavorites = CType(Flags(CheckedListBox3), SetupClient.FavouritesImport)
        mSetup.Save()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        SaveSetup()
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Saving first means the settings on screen are stored before the import starts.
        SaveSetup()
        Cursor = Cursors.WaitCursor
        Try
            Dim Warnings = PCKLink.ImportVersion2()
            ' Nothing means no import file was found and an empty list means the import finished
            ' without remarks; otherwise each warning is shown on its own line.
            If Warnings Is Nothing Then
                MessageBox.Show("Fant ingen importfil.", "PCKLink", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf Warnings.Count = 0 Then
                MessageBox.Show("Importen er ferdig.", "PCKLink", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(String.Join(vbCrLf, Warnings), "PCKLink: meldinger", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "PCKLink feilet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Restores the cursor after both success and error.
            Cursor = Cursors.Default
        End Try
    End Sub
End Class
