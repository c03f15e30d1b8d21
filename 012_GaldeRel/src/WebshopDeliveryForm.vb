Imports PELLANOR
Imports PCKBO

''' <summary>
''' Leverer en nettbutikkordre: velger transportør, kollinummer og melding, fører resten av ordren
''' som levert og sender forsendelsen til nettbutikken.
''' </summary>
Public Class WebshopDeliveryForm
    Inherits Form

    ''' <summary>
    ''' Set by the caller before the form is shown and read in Load. A value of 0 or less leaves
    ''' mOrder without an ID.
    ''' </summary>
    Public Property InitialOrderId As Integer

    Friend WithEvents ComboBox1 As New ComboBox With {.Name = "ComboBox1", .DropDownStyle = ComboBoxStyle.DropDownList, .Left = 120, .Top = 40, .Width = 220}
    Friend WithEvents TextBox1 As New TextBox With {.Name = "TextBox1", .Left = 120, .Top = 70, .Width = 220}
    Friend WithEvents TextBox2 As New TextBox With {.Name = "TextBox2", .Left = 120, .Top = 100, .Width = 220}
    Friend WithEvents Label1 As New Label With {.Name = "Label1", .Left = 12, .Top = 12, .Width = 330}
    Friend WithEvents Button1 As New Button With {.Name = "Button1", .Text = "Lever", .Left = 184, .Top = 140}
    Friend WithEvents Button2 As New Button With {.Name = "Button2", .Text = "Avbryt", .Left = 265, .Top = 140, .DialogResult = DialogResult.Cancel}

    ''' <summary>
    ''' The order being delivered. Its ID is set in Load, and it is passed to OrderShipment.Deliver.
    ''' </summary>
    Private mOrder As New Order

    Public Sub New()
        Text = "Lever nettbutikkordre"
        ClientSize = New Drawing.Size(355, 175)
        FormBorderStyle = FormBorderStyle.FixedDialog
        Controls.AddRange({Label1, New Label With {.Text = "Transportør", .Left = 12, .Top = 43}, ComboBox1,
                           New Label With {.Text = "Kollinr.", .Left = 12, .Top = 73}, TextBox1,
                           New Label With {.Text = "Melding", .Left = 12, .Top = 103}, TextBox2, Button1, Button2})
        CancelButton = Button2
    End Sub

    Private Sub WebshopDeliveryForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The label below reads ExternalRef and DeliveryName right after the ID is assigned.
        If InitialOrderId > 0 Then mOrder.ID = InitialOrderId
        Label1.Text = If(mOrder.ID = 0, "Ingen ordre valgt", "Ordre " & mOrder.ExternalRef & " (" & mOrder.ID & "): " & mOrder.DeliveryName)
        ComboBox1.DisplayMember = "Name"
        ComboBox1.ValueMember = "ID"
        ' The transporter list gets a "(Ikke valgt)" entry at index 0, so the drop-down starts
        ' with no real transporter selected. Whatever ID that entry has is what SelectedValue
        ' gives Deliver if the user leaves it.
        Dim list As New SmartList(Of Transporter)(True)
        list.Insert(0, New Transporter("(Ikke valgt)"))
        ComboBox1.DataSource = list
        ' Lever stays disabled without an order, so Deliver is never called for order ID 0.
        Button1.Enabled = mOrder.ID > 0
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim w As New WebShop
        ' SelectedValue is the ID of the selected Transporter, because ValueMember is "ID". The
        ' employee recorded on the delivery is the WebShop instance's employee.
        Dim s = OrderShipment.Deliver(mOrder, CInt(ComboBox1.SelectedValue), TextBox1.Text, TextBox2.Text, w.Employee.ID)
        ' Uten kollinummer sendes forsendelsen når nummeret er satt (listen over leveringer uten kollinr.).
        If s.PackageNo <> String.Empty OrElse Not s.Transporter.PackageNoRequired Then
            ' UpdatePackageInfo returns an empty string on success and error text otherwise. The
            ' delivery is already recorded, so a failure only produces a warning.
            Dim result = WebShop.UpdatePackageInfo(s)
            If result <> String.Empty Then MessageBox.Show("Ordren er levert, men nettbutikken ble ikke oppdatert:" & vbCrLf & result, "Melding fra webshop", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        ' The result is OK even if the webshop update failed, because the delivery itself went
        ' through.
        DialogResult = DialogResult.OK
    End Sub
End Class
