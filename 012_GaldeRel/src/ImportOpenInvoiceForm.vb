''' <summary>
''' Loads invoice status, then lets the user enter an open-item list into a grid bound to a list of
''' OpenInvoice rows. On OK it closes each matched invoice and records any remaining balance as a
''' payment. On load, PrintRemindersForm checks for a first run and generates invoices behind a
''' status window, and a first run is reported afterwards. Each OpenInvoice wraps an invoice fetched
''' by number and rebuilds a warning text whenever the number or amount changes, raising
''' PropertyChanged so the grid can refresh its warning column.
''' </summary>
Public Class ImportOpenInvoicesForm

    Private mOpenInvoices As New PELLANOR.PCK.BindingList(Of OpenInvoice)

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        For Each x As OpenInvoice In mOpenInvoices
            ' Rows whose invoice number is zero are skipped, so blank grid rows are never
            ' committed.
            If x.InvoiceNo > 0 Then
                x.AcceptChanges()
            End If
        Next
        ' Emptying the list after committing clears the grid, so a second OK cannot commit the
        ' same rows again.
        mOpenInvoices.Clear()
    End Sub

    Private Sub ImportOpenInvoicesForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.DataGridViewRemap1.AutoGenerateColumns = False
        Me.DataGridViewRemap1.DataSource = mOpenInvoices

        Dim s As New GARSATOR.Status("Oppdaterer fakturastatus...")
        ' The first-run flag is captured before MakeInvoices runs and is used only after the
        ' status window is unloaded.
        Dim firstTime As Boolean = PrintRemindersForm.CheckFirstTime()
        PrintRemindersForm.MakeInvoices()
        s.Unload()

        If firstTime Then
            MessageBox.Show("Siden dette var første gangen det ble generert purregrunnlag utifra fakturaer, så er alle fakturaer som allerede er sendt over til regnskap flagget som oppgjort" & vbNewLine & "Kopier inn åpen postliste her...", "Første gangs generering", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

End Class


Public Class OpenInvoice
    Implements ComponentModel.INotifyPropertyChanged

    Public Sub New()

    End Sub

    Private mInvoice As New PCKBO.Invoice

    Public Property InvoiceNo As Integer
        Get
            Return mInvoice.InvoiceNo
        End Get
        Set(value As Integer)
            If value <> mInvoice.InvoiceNo Then
                ' The invoice is fetched with a filter string built from the number; CheckWarning
                ' treats a resulting ID of 0 as not found.
                mInvoice.Fetch("InvoiceNo=" & value)
                CheckWarning()
            End If
        End Set
    End Property

    Private mAmount As Decimal
    Public Property Amount As Decimal
        Get
            Return mAmount
        End Get
        Set(value As Decimal)
            If value <> mAmount Then
                mAmount = value
                CheckWarning()
            End If
        End Set
    End Property

    Private mWarning As String
    Public ReadOnly Property Warning As String
        Get
            Return mWarning
        End Get
    End Property

    ''' <summary>
    ''' Each check adds a message. For example, with OrdersAmount 1000 and Amount 1200 the amount is
    ''' too high; for a credit note with OrdersAmount -500, an Amount of -600 is flagged because
    ''' -600 &lt; -500.
    ''' </summary>
    Private Sub CheckWarning()
        Dim l As New List(Of String)
        If mInvoice.ID = 0 Then
            l.Add("Fant ikke fakturanummer")
        Else
            'Is reminded since before?
            If mInvoice.LastReminder > 0 OrElse mInvoice.LastReminderDate.HasValue Then
                l.Add("Denne er det kjørt ut purring på")
            End If
            If mInvoice.OrdersAmount < 0 Then
                'Is a credit?
                If mAmount < mInvoice.OrdersAmount Then
                    l.Add("Restbeløp er høyere enn kreditnotabeløpet")
                End If
            ElseIf mAmount > mInvoice.OrdersAmount Then
                'Is an invoice?
                l.Add("Restbeløp er høyere en fakturabeløpet")
            End If
            'Now check payments
            If mInvoice.PaidAmount <> 0 Then
                ' Once any payment exists, the entered amount must equal UnpaidAmount exactly, or
                ' a warning is added.
                If mAmount <> mInvoice.UnpaidAmount Then
                    l.Add("Det er registrert betalinger på denne fakturaen som ikke stemmer med restbeløpet som er angitt her")
                End If
            End If
        End If
        If l.Count > 0 Then
            ' Messages are joined with ", og " and end with a period; the event fires even if the
            ' text is unchanged.
            mWarning = Join(l.ToArray, ", og ") & "."
            RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("Warning"))
        Else
            ' The warning is cleared, with an event, only if there was one, so clean rows raise no
            ' event.
            If Not String.IsNullOrWhiteSpace(mWarning) Then
                mWarning = String.Empty
                RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("Warning"))
            End If
        End If
    End Sub

    Public Sub AcceptChanges()
        ' Existing payments are removed before the invoice is closed and any balance payment is
        ' added; after a balance payment the state follows the payments.
        For i As Integer = mInvoice.Payments.Count - 1 To 0 Step -1
            ' Iterates from the end so the indexes stay valid should deletion shrink the
            ' collection.
            mInvoice.Payments(i).DeleteFromDb()
        Next
        mInvoice.Payments.DeleteAllOrNoneFromDb()
        mInvoice.SetState(PCKBO.InvoiceState.ManuallyClosed)
        mInvoice.AcceptChanges()
        ' If Amount equals OrdersAmount, the invoice stays manually closed without a payment.
        ' Otherwise, with OrdersAmount 1000 and Amount 300, a payment of 700 is added and the
        ' invoice is reopened for CheckState to re-evaluate.
        If mAmount <> mInvoice.OrdersAmount Then
            Dim x As PCKBO.InvoicePayment = mInvoice.Payments.AddNew
            x.Amount = mInvoice.OrdersAmount - mAmount
            x.DateTime = Now.Date
            x.PaymentType = PCKBO.InvoicePaymentType.Other
            x.AcceptChanges()
            mInvoice.SetState(PCKBO.InvoiceState.Open)
            mInvoice.AcceptChanges()
            PCKBO.Invoice.CheckState(mInvoice.ID)
        End If
    End Sub

    Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged
End Class
