Imports PCKBO

''' <summary>
''' Utskriftsoppsett: hvordan EHF-fakturaer sendes (katalog, aksesspunktets e-post eller FTP), og
''' abonnementsnummeret for elektronisk adresseoppdatering (EA).
''' </summary>
Public Class SetupPrintingForm
    Inherits Form

    ''' <summary>
    ''' mSetup is the object every binding on this form reads from and writes to, and it is what
    ''' gets saved when OK is clicked.
    ''' </summary>
    Private ReadOnly mSetup As New SetupPrinting
    Private WithEvents ComboBox1 As New ComboBox With {.Name = "ComboBox1", .DropDownStyle = ComboBoxStyle.DropDownList}
    Private WithEvents TextBox1 As New TextBox With {.Name = "TextBox1"}
    Private WithEvents Button1 As New Button With {.Name = "Button1", .Text = "OK"}
    ''' <summary>
    ''' Because this button carries DialogResult.Cancel and is also the form's CancelButton,
    ''' clicking it or pressing Escape closes the dialog without calling Save.
    ''' </summary>
    Private WithEvents Button2 As New Button With {.Name = "Button2", .Text = "Avbryt", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Utskriftsoppsett"
        ClientSize = New Drawing.Size(400, 270)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Controls.Add(New Label With {.Text = "EHF sendes", .Location = New Point(12, 15), .AutoSize = True})
        ComboBox1.SetBounds(170, 12, 218, 22)
        Controls.Add(New Label With {.Text = "EA abonnementsnr.", .Location = New Point(12, 45), .AutoSize = True})
        TextBox1.SetBounds(170, 42, 218, 22)
        ' Katalogen EHF-fakturaene lagres i, og aksesspunktet de sendes til på e-post eller FTP.
        Dim ehf As New GroupBox With {.Text = "EHF", .Location = New Point(6, 70), .Size = New Drawing.Size(388, 158)}
        Dim y = 18
        ' Each entry is "property:label". The part before the colon names the TextBox and is the
        ' property it binds to, and the part after is the label text. A label containing a further
        ' colon would be cut at that colon, because only p(1) is used.
        For Each f In {"EHFPath:Katalog", "EHFEmail:E-post (aksesspunkt)", "EHFFtpServer:FTP-server", "EHFFtpUser:FTP-bruker", "EHFFtpPassword:FTP-passord"}
            Dim p = f.Split(":"c)
            ' Only the box bound to EHFFtpPassword masks its input.
            Dim t As New TextBox With {.Name = p(0), .UseSystemPasswordChar = p(0) = "EHFFtpPassword"}
            ehf.Controls.Add(New Label With {.Text = p(1), .Location = New Point(6, y + 3), .AutoSize = True})
            t.SetBounds(164, y, 218, 22)
            ' OnPropertyChanged pushes each keystroke into mSetup at once, with formatting turned
            ' off.
            t.DataBindings.Add("Text", mSetup, p(0), False, DataSourceUpdateMode.OnPropertyChanged)
            ehf.Controls.Add(t)
            ' Rows sit 27 px apart, starting at 18, so the five boxes are at 18, 45, 72, 99 and
            ' 126. The last one ends at 148, inside the group box's height of 158.
            y += 27
        Next
        Controls.Add(ehf)
        Button1.SetBounds(222, 232, 80, 28)
        Button2.SetBounds(308, 232, 80, 28)
        Controls.AddRange(New Control() {ComboBox1, TextBox1, Button1, Button2})
        CancelButton = Button2
        ' The combo lists every value of the enum. The SelectedItem binding is added after the
        ' DataSource so that it can select the current value.
        ComboBox1.DataSource = [Enum].GetValues(GetType(EHFDeliveryMethodEnum))
        ComboBox1.DataBindings.Add("SelectedItem", mSetup, "EHFDeliveryMethod")
        ' Formatting is on here, so the text is converted to and from the property's type through
        ' the binding's format and parse steps.
        TextBox1.DataBindings.Add("Text", mSetup, "EASubscriptionNo", True)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Validate commits the value of the control that still has focus before the bindings are
        ' written.
        Me.Validate()
        ' This loop visits only the form's direct children. The EHF boxes are children of the
        ' group box, so they are not reached here and rely on their OnPropertyChanged updates
        ' instead.
        For Each c As Control In Controls
            For Each b As Binding In c.DataBindings
                b.WriteValue()
            Next
        Next
        ' Save runs only after every reached binding has written its value.
        mSetup.Save()
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
