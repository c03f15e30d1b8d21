' Reads payment records from a fixed-width OCR text file into a grid and lets the user preview the
' invoice orders for a selected payment. The file path is stored in application settings. Each
' type-30 record creates a payment, and a later type-31 record may set the payer's account on the
' most recent one.
Imports System.IO
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Public Class ReadOcrForm

  ''' <summary>
  ''' Filled by the read button and indexed by grid row in the preview button, which works because
  ''' the grid is bound directly to this list.
  ''' </summary>
  Private mOcrPayments As New SmartList(Of OcrPayment)

  Private Sub ReadOcrForm_Load(sender As Object, e As EventArgs) Handles Me.Load
    Me.TextBox1.Text = My.Settings.OcrFileName
    Me.DataGridView1.AutoGenerateColumns = False
    Me.DataGridView1.DataSource = Me.mOcrPayments
    DataGridViewMaker.GenerateColumns("Amount,DateTime,KIDCode,InvoiceAmount,RemainingAmount,PayersAccount,FirstOrder.Customer.Name,FirstOrder.Reference,NoOfOrders,Orders", Me.DataGridView1)
  End Sub

  Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    Using dlg As New OpenFileDialog
      dlg.CheckPathExists = True
      dlg.Multiselect = False
      If Me.TextBox1.Text <> String.Empty Then
        dlg.InitialDirectory = IO.Path.GetDirectoryName(Me.TextBox1.Text)
      End If
      If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
        Me.TextBox1.Text = dlg.FileName
      End If
    End Using

  End Sub

  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
    Dim txt As String
    Dim ocrRow As OcrPayment = Nothing

    My.Settings.OcrFileName = Me.TextBox1.Text
    If File.Exists(Me.TextBox1.Text) Then
      Using s As New StreamReader(Me.TextBox1.Text)
      While Not s.EndOfStream
        txt = s.ReadLine
        ' Characters 7–8 hold the record type. The amount field holds 17 digits in hundredths, so
        ' "00000000000012550" becomes 125.5, and the date is read as ddMMyy from position 15.
        If txt.Substring(0, 4) = "NY09" AndAlso CDbl(txt.Substring(6, 2)) = 30 Then
          ocrRow = New OcrPayment(txt.Substring(49, 25).Trim,
                                  CType(txt.Substring(32, 17), Double) / 100, Date.ParseExact(txt.Substring(15, 6), "ddMMyy", System.Globalization.CultureInfo.CurrentCulture))
          Me.mOcrPayments.Add(ocrRow)
        End If
        ' An all-zero account is ignored. A type-31 record that comes before any type-30 record is
        ' dropped by the null check.
        If txt.Substring(0, 4) = "NY09" AndAlso CDbl(txt.Substring(6, 2)) = 31 AndAlso txt.Substring(47, 11) <> Microsoft.VisualBasic.StrDup(11, "0"c) Then
          If ocrRow IsNot Nothing Then
            ocrRow.SetPayersAccount(txt.Substring(47, 11))
          End If
        End If
      End While
      End Using
    Else
      MessageBox.Show("Finner ikke filen " & Me.TextBox1.Text, "Finner ikke OCR fil", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If

  End Sub

  Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
    If Me.DataGridView1.CurrentRow IsNot Nothing Then
      Dim printBO As New PrintInvoice
      ' The grid's row index is used directly as the list index.
      printBO.PreviewInvoice(Me.mOcrPayments(Me.DataGridView1.CurrentRow.Index).Orders, 0)
    Else
      MessageBox.Show("Du har ikke valgt noen rad å vise fakturaen for", "Ingen rad valgt", MessageBoxButtons.OK,
                      MessageBoxIcon.Warning)
    End If
  End Sub

  Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

    Me.Close()

  End Sub
End Class
