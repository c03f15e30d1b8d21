' Lets the user edit Country records in a grid bound to a SmartList, and accepts the edits only
' when the list reports itself valid, otherwise showing an error. The list is created in Load, so
' the button handlers depend on Load having run first.
Imports GARSATOR
Imports PELLANOR
Imports PCKBO
Public Class CountriesForm
    Private mCountries As SmartList(Of Country)
    Private Sub CountriesForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mCountries = New SmartList(Of Country)(True)
        ' Automatic columns are turned off so the grid shows only the properties named in the
        ' comma-separated string below.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mCountries
        DataGridViewMaker.GenerateColumns("Name,Alpha2,Alpha3,Numeric,AskGB", DataGridView1)
    End Sub
    'Lagre og lukk
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Invalid lists are never accepted; the form stays open so the user can correct the row.
        If mCountries.IsValid Then
            mCountries.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("En av landdefinisjonene har en feil", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
    'Avbryt
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Closes without calling AcceptChanges.
        Me.Close()
    End Sub
    'Lagre, men ikke lukk vinduet
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        If mCountries.IsValid Then
            mCountries.AcceptChanges()
        Else
            MessageBox.Show("En av landdefinisjonene har en feil", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
    'Åpne nettside med liste
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Opens the ISO 3166-1 code list in the default browser as a reference for the code
        ' columns.
        System.Diagnostics.Process.Start("http://no.wikipedia.org/wiki/ISO_3166-1")
    End Sub
End Class
