Imports PCKBO

''' <summary>
''' Oppsett for taxfree (tabellen Taxfree): om taxfree er aktiv, og forhandlernummeret.
''' </summary>
Public Class TaxfreeSetupForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Taxfree object that both controls are bound to. Save in Button1_Click writes it, and
    ''' Cancel just drops it.
    ''' </summary>
    Private ReadOnly mTaxfree As New Taxfree
    Private WithEvents CheckBox1 As New CheckBox With {.Name = "CheckBox1", .Text = "Taxfree aktiv", .Left = 12, .Top = 12, .Width = 200}
    Private ReadOnly Label1 As New Label With {.Text = "Forhandlernr.", .Left = 12, .Top = 44, .Width = 100}
    Private ReadOnly TextBox1 As New TextBox With {.Name = "TextBox1", .Left = 115, .Top = 40, .Width = 160}
    Private WithEvents Button1 As New Button With {.Name = "Button1", .Text = "OK", .Left = 115, .Top = 80, .DialogResult = DialogResult.OK}
    Private WithEvents Button2 As New Button With {.Name = "Button2", .Text = "Avbryt", .Left = 200, .Top = 80, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Taxfree"
        Me.ClientSize = New Drawing.Size(290, 115)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Controls.AddRange(New Control() {CheckBox1, Label1, TextBox1, Button1, Button2})
        Me.AcceptButton = Button1
        Me.CancelButton = Button2
        ' The bindings are created in the constructor, so they exist before the form is shown.
        ' OnPropertyChanged pushes each change into mTaxfree at once.
        CheckBox1.DataBindings.Add("Checked", mTaxfree, "Active", False, DataSourceUpdateMode.OnPropertyChanged)
        TextBox1.DataBindings.Add("Text", mTaxfree, "MerchantNo", False, DataSourceUpdateMode.OnPropertyChanged)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Validate commits the value of the focused control, for example a merchant number still
        ' being typed, before Save runs.
        Me.Validate()
        mTaxfree.Save()
        ' Close ends the form after saving. The Cancel button closes it without calling Save.
        Me.Close()
    End Sub
End Class
