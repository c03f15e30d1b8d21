' Lets the user edit payment terms in a grid bound to a SmartList, and commits the list's changes
' only when the whole list reports itself valid.
Imports PELLANOR
Imports GARSATOR
Public Class PaymentTermForm
    Private mPaymentTerms As SmartList(Of PCKBO.PaymentTerm)
    Private Sub PaymentTermForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DataGridView1.AutoGenerateColumns = False
        mPaymentTerms = New SmartList(Of PCKBO.PaymentTerm)(True)
        DataGridView1.AutoGenerateColumns = False
        ' AutoGenerateColumns is switched off before DataSource is set, otherwise the grid would
        ' add its own columns alongside the ones GenerateColumns builds.
        DataGridView1.DataSource = mPaymentTerms
        DataGridViewMaker.GenerateColumns("", DataGridView1)

    End Sub
    ''' <summary>
    ''' Saves and closes; if validation fails the form stays open so the user can correct the
    ''' entries.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mPaymentTerms.IsValid Then
            mPaymentTerms.AcceptChanges()
            Me.Close()
        Else
            MsgBox("Noe er galt med en av betalingsbetingelsene")
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves but keeps the form open for further editing.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If mPaymentTerms.IsValid Then
            mPaymentTerms.AcceptChanges()
        Else
            MsgBox("Noe er galt med en av betalingsbetingelsene")
        End If

    End Sub
End Class
