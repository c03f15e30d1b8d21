' Lets the user edit a grid-bound list of postal codes, fill it from a tab-separated register
' file, or empty it. The list is created on load and bound to DataGridView1, so every handler
' works on that one shared list and the grid shows its changes. AcceptChanges is called only after
' IsValid passes, from Button1 (form stays open) or Button3 (form then closes); Button2 closes
' without calling it.
Imports PELLANOR
Imports GARSATOR

Public Class PostalCodesForm
    Dim mPostalCodes As SmartList(Of PCKBO.PostalCode)

    Public Sub New()
        InitializeComponent()
        ' Button4 and Button5 have no Handles clause, so they are wired here; removing these lines
        ' leaves both buttons inert.
        AddHandler Button4.Click, AddressOf Button4_Click
        AddHandler Button5.Click, AddressOf Button5_Click
    End Sub

    Private Sub PostalCodesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mPostalCodes = New SmartList(Of PCKBO.PostalCode)(True)
        ' With auto-generation off, the grid shows only the four properties named below.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mPostalCodes
        DataGridViewMaker.GenerateColumns("PostalCode,PostOffice,MunicipalityName,CountyName", DataGridView1)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' An invalid list keeps the form open so the user can correct it.
        If mPostalCodes.IsValid Then
            mPostalCodes.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("Et av postnummerene har en feil", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mPostalCodes.IsValid Then
            mPostalCodes.AcceptChanges()
            MessageBox.Show("Listen er lagret", "Lagring OK", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Et av postnummerene har en feil", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    'Importer postnummerregisteret fra Posten
    Private Sub Button4_Click(sender As Object, e As EventArgs)
        Using f As New OpenFileDialog
            f.Filter = "Postnummerregister|*.txt|Alle filer|*.*"
            f.Title = "Velg postnummerregisteret fra Posten"
            If f.ShowDialog() = DialogResult.OK Then ImportPostalCodes(f.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' Postens register er tabulatordelt: postnummer, poststed, kommunenummer, kommunenavn,
    ''' kategori. Kjente postnummer får poststed og kommune fra filen, nye legges til; fylket står
    ''' ikke i filen. Ingenting lagres før listen lagres.
    ''' </summary>
    Private Sub ImportPostalCodes(fileName As String)
        Dim known As New Dictionary(Of String, PCKBO.PostalCode)
        For Each p As PCKBO.PostalCode In mPostalCodes
            ' Keyed by code; if the list already holds a duplicate code, the later entry wins.
            known(p.PostalCode) = p
        Next
        ' Listen varsler rutenettet én gang til slutt, ikke for hver rad.
        mPostalCodes.RaiseListChangedEvents = False
        ' Windows-1252 decoding lets Norwegian letters in place names come through.
        For Each line As String In IO.File.ReadAllLines(fileName, System.Text.Encoding.GetEncoding(1252))
            Dim fields() As String = line.Split(ControlChars.Tab)
            ' A blank trailing line splits into one field and is skipped;
            ' "0001<tab>OSLO<tab>0301<tab>OSLO<tab>P" gives five fields and passes.
            If fields.Length < 4 OrElse fields(0).Trim = String.Empty Then Continue For
            Dim p As PCKBO.PostalCode = Nothing
            If Not known.TryGetValue(fields(0).Trim, p) Then
                p = New PCKBO.PostalCode With {.PostalCode = fields(0).Trim}
                mPostalCodes.Add(p)
                ' Registering the new entry means a code repeated later in the file updates it
                ' instead of adding a second row.
                known(p.PostalCode) = p
            End If
            ' Existing entries are overwritten; the municipality number and category fields are
            ' not used.
            p.PostOffice = fields(1).Trim
            p.MunicipalityName = fields(3).Trim
        Next
        mPostalCodes.RaiseListChangedEvents = True
        mPostalCodes.ResetBindings()
    End Sub

    'Slett alle (først når listen lagres)
    Private Sub Button5_Click(sender As Object, e As EventArgs)
        mPostalCodes.RaiseListChangedEvents = False
        Do While mPostalCodes.Count > 0
            ' Removing from the end avoids shifting the remaining items.
            mPostalCodes.RemoveAt(mPostalCodes.Count - 1)
        Loop
        mPostalCodes.RaiseListChangedEvents = True
        mPostalCodes.ResetBindings()
    End Sub
End Class
