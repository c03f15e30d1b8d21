Imports PCKBO

''' <summary>
''' Utskriftsoppsett: hvordan EHF-fakturaer sendes, og abonnementsnummeret for elektronisk
''' adresseoppdatering (EA).
''' </summary>
Public Class SetupPrintingForm
    Inherits Form

    Private ReadOnly mSetup As New SetupPrinting
    Private WithEvents ComboBox1 As New ComboBox With {.Name = "ComboBox1", .DropDownStyle = ComboBoxStyle.DropDownList}
    Private WithEvents TextBox1 As New TextBox With {.Name = "TextBox1"}
    Private WithEvents Button1 As New Button With {.Name = "Button1", .Text = "OK"}
    Private WithEvents Button2 As New Button With {.Name = "Button2", .Text = "Avbryt", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Utskriftsoppsett"
        ClientSize = New Drawing.Size(400, 120)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Controls.Add(New Label With {.Text = "EHF sendes", .Location = New Point(12, 15), .AutoSize = True})
        ComboBox1.SetBounds(170, 12, 218, 22)
        Controls.Add(New Label With {.Text = "EA abonnementsnr.", .Location = New Point(12, 45), .AutoSize = True})
        TextBox1.SetBounds(170, 42, 218, 22)
        Button1.SetBounds(222, 82, 80, 28)
        Button2.SetBounds(308, 82, 80, 28)
        Controls.AddRange(New Control() {ComboBox1, TextBox1, Button1, Button2})
        CancelButton = Button2
        ComboBox1.DataSource = [Enum].GetValues(GetType(EHFDeliveryMethodEnum))
        ComboBox1.DataBindings.Add("SelectedItem", mSetup, "EHFDeliveryMethod")
        TextBox1.DataBindings.Add("Text", mSetup, "EASubscriptionNo", True)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Validate()
        For Each c As Control In Controls
            For Each b As Binding In c.DataBindings
                b.WriteValue()
            Next
        Next
        mSetup.Save()
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
