Imports PCKBO

''' <summary>
''' Endrer referansene og infoen på en lagret ordre (fra "Mitt kontantsalg i dag"). OK lagrer.
''' </summary>
Public Class ChangeOrderInfoForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order is loaded by its ID in the constructor, and the three text boxes are data-bound to
    ''' its Reference, YourRef and Info properties, so edits in the boxes go straight into this
    ''' object.
    ''' </summary>
    Private mOrder As Order
    Friend WithEvents TextBox1 As New TextBox With {.Location = New Point(110, 12), .Width = 320}
    Friend WithEvents TextBox2 As New TextBox With {.Location = New Point(110, 44), .Width = 320}
    Friend WithEvents TextBox3 As New TextBox With {.Location = New Point(110, 76), .Size = New System.Drawing.Size(320, 80), .Multiline = True}
    Friend WithEvents Button1 As New Button With {.Text = "OK", .Location = New Point(264, 168), .Size = New System.Drawing.Size(80, 30)}
    ''' <summary>
    ''' Button2 is also the form's CancelButton, so clicking it or pressing Escape closes the dialog
    ''' with Cancel and never reaches Save.
    ''' </summary>
    Friend WithEvents Button2 As New Button With {.Text = "Avbryt", .Location = New Point(350, 168), .Size = New System.Drawing.Size(80, 30), .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal OrderId As Integer)
        mOrder = New Order(OrderId)
        Text = "Ordre " & OrderId
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New System.Drawing.Size(444, 210)
        Controls.Add(New Label With {.Text = "Referanse", .Location = New Point(12, 15), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Deres ref.", .Location = New Point(12, 47), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Info", .Location = New Point(12, 79), .AutoSize = True})
        Controls.AddRange(New Control() {TextBox1, TextBox2, TextBox3, Button1, Button2})
        CancelButton = Button2
        ' Bindings use the default update mode, so a box writes its text into the order when it is
        ' validated, not on every keystroke.
        TextBox1.DataBindings.Add("Text", mOrder, "Reference")
        TextBox2.DataBindings.Add("Text", mOrder, "YourRef")
        TextBox3.DataBindings.Add("Text", mOrder, "Info")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Validating all children first pushes any text still pending in a bound box into mOrder,
        ' so IsChanged sees the latest edit.
        Me.ValidateChildren()
        ' Save runs only when something changed. The dialog still returns OK even when nothing was
        ' saved.
        If mOrder.IsChanged Then mOrder.Save()
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
