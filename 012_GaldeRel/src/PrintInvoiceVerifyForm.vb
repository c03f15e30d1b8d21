Imports PCKBO

''' <summary>
''' Kontroll av fakturaene som nettopp er sendt: brukeren tar bort krysset for dem som ikke kom
''' riktig ut. Kalleren leser Accepted på hver faktura etterpå.
''' </summary>
Public Class PrintInvoiceVerifyForm
    ''' <summary>
    ''' Set by the caller before the form is shown. Load reads it and its InvoicesToVerify with no
    ''' null check.
    ''' </summary>
    Public Property InvoiceToVerifyEventArgs As InvoiceToVerifyEventArgs

    Private Sub PrintInvoiceVerifyForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Every invoice starts ticked, so the user only unticks the ones that came out wrong.
        For Each i As InvoiceToVerity In InvoiceToVerifyEventArgs.InvoicesToVerify
            i.Accepted = True
        Next
        ' With AutoGenerateColumns off, only the four columns added below appear. All of them
        ' except the OK checkbox are read-only.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.Columns.Add(New DataGridViewCheckBoxColumn With {.DataPropertyName = "Accepted", .HeaderText = "OK", .Width = 40})
        DataGridView1.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "InvoiceNo", .HeaderText = "Fakturanr", .ReadOnly = True})
        DataGridView1.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "SendBy", .HeaderText = "Sendt", .ReadOnly = True})
        DataGridView1.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "SendByDetails", .HeaderText = "Til", .ReadOnly = True, .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
        DataGridView1.DataSource = New BindingSource With {.DataSource = InvoiceToVerifyEventArgs.InvoicesToVerify.ToList}
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' EndEdit commits a checkbox that is still being edited, so the last click reaches
        ' Accepted before the dialog closes with OK.
        DataGridView1.EndEdit()
        DialogResult = DialogResult.OK
    End Sub
End Class
