' Edits an order's Info text through a text box bound to the order, either copying Info from
' another order of the same customer or, when ChangeOld is set, letting the user save the order or
' restore the Info it had when the form was built.
Imports PELLANOR
Imports PCKBO
Imports GARSATOR

Public Class SimpleOrderInfoForm

    Private mOrder As Order
    Private mOldInfo As String

    Public Sub New(Order As Order, ChangeOld As Boolean)

        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        mOrder = Order

        If ChangeOld Then
            ' Snapshot taken before the binding can alter Info, so Button2 can undo edits.
            mOldInfo = mOrder.Info
            Button2.Visible = True
            NoFucusButton1.Visible = False
            Button1.Visible = False
            Button3.Visible = True
        End If
    End Sub

    Private Sub SimpleOrderInfoForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Text box edits are written into mOrder.Info.
        TextBox1.DataBindings.Add("Text", mOrder, "Info")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub NoFucusButton1_Click(sender As Object, e As EventArgs) Handles NoFucusButton1.Click
        ' Info is copied only when the dialog returns OK and an order is selected.
        Using lform = New SimpleCustomerOrdersForm(mOrder.Customer.ID)
            If lform.ShowDialog = DialogResult.OK AndAlso lform.CurrentOrder IsNot Nothing Then
                mOrder.Info = lform.CurrentOrder.Info
            End If
        End Using
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Restores the Info captured in the constructor, discarding edits.
        mOrder.Info = mOldInfo
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Persists the edited Info before closing.
        mOrder.Save()
        Me.Close()
    End Sub
End Class
