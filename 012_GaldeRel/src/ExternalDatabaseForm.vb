' Lets the user edit a list of external database entries in one window. Load binds both grids and
' all fields to one shared list, so they follow the same current row. The save buttons accept
' changes only when the list reports itself valid, and otherwise show an error box.
Imports PELLANOR

Public Class ExternalDatabaseForm
    ''' <summary>
    ''' Shared data source for every bound control; it is created in Load, so the button handlers
    ''' rely on Load having run first.
    ''' </summary>
    Private mExternalDatabases As SmartList(Of PCKBO.ExternalDatabase)

    Private Sub ExternalDatabaseForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mExternalDatabases = New SmartList(Of PCKBO.ExternalDatabase)(True)
        DataGridViewRemap1.AutoGenerateColumns = False
        DataGridViewRemap1.DataSource = mExternalDatabases
        GARSATOR.DataGridViewMaker.GenerateColumns("SortOrder,Name", DataGridViewRemap1)

        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mExternalDatabases
        ' DataMember makes this grid show the PostingGroups of the entry selected in the first
        ' grid, changing with that selection.
        DataGridView1.DataMember = "PostingGroups"
        ' Dotted paths reach into each posting group's nested objects to show VAT columns.
        GARSATOR.DataGridViewMaker.GenerateColumns("PostingGroup,PostingGroup.VatTax,PostingGroup.Vat1.Percentage,PostingGroup.Vat2.Percentage", DataGridView1)

        ' These simple bindings show the entry selected in the first grid.
        TextBox1.DataBindings.Add("Text", mExternalDatabases, "Server")
        TextBox2.DataBindings.Add("Text", mExternalDatabases, "Database")
        CheckBox1.DataBindings.Add("Checked", mExternalDatabases, "VerifyArticleForm")
        CheckBox2.DataBindings.Add("Checked", mExternalDatabases, "VerifyOrdersForm")
        CheckBox3.DataBindings.Add("Checked", mExternalDatabases, "VerifyPurchaseForm")
        CheckBox4.DataBindings.Add("Checked", mExternalDatabases, "VerifyReceiveForm")
        CheckBox5.DataBindings.Add("Checked", mExternalDatabases, "VerifyEDI")
        CheckBox6.DataBindings.Add("Checked", mExternalDatabases, "OverwriteLocalArticleNo")
        SyncByArticleNo.DataBindings.Add("Checked", mExternalDatabases, "SyncByArticleNo")
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If mExternalDatabases.IsValid Then
            mExternalDatabases.AcceptChanges()
        Else
            MessageBox.Show("Noe er galt", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If
    End Sub

    ''' <summary>
    ''' Validates the same way as Button3, but closes the form only after a successful accept; on
    ''' failure the form stays open.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mExternalDatabases.IsValid Then
            mExternalDatabases.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("Noe er galt", "Kan ikke lagre", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If
    End Sub
End Class
