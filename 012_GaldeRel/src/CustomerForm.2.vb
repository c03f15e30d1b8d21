' Partial form that edits one bound Customer object. The constructor applies stored defaults to
' it, and the key handler routes F3, Escape and Enter. SearchWeb builds a search term from the
' focused control and opens a phonebook search dialog, seeded with the customer's current data.
' When that dialog is confirmed, its result is copied back into the customer. When the form
' closes, the cam field is disposed.
Imports System.ComponentModel
Imports PELLANOR
Imports GARSATOR
Imports PCKBO

Partial Public Class CustomerForm
    Inherits System.Windows.Forms.Form
    Implements INewItemForm(Of Customer)

    Friend WithEvents Button18 As Windows.Forms.Button

    Friend WithEvents Label36 As Windows.Forms.Label
    Friend WithEvents CheckBox15 As Windows.Forms.CheckBox
    Friend WithEvents HelperButton1 As GARSATOR.HelperButton
    Friend WithEvents Label37 As Windows.Forms.Label
    Friend WithEvents Label12 As Windows.Forms.Label
    Friend WithEvents Button7 As Windows.Forms.Button
    Friend WithEvents TextBox26 As Windows.Forms.TextBox
    Friend WithEvents Label38 As Windows.Forms.Label
    Friend WithEvents NewItemCombobox1 As GARSATOR.NewItemCombobox
    Friend WithEvents Label39 As Windows.Forms.Label
    Friend WithEvents TabPage5 As Windows.Forms.TabPage
    Friend WithEvents TextBox27 As Windows.Forms.TextBox
    Friend WithEvents NewItemCombobox2 As GARSATOR.NewItemCombobox
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents Label40 As Windows.Forms.Label
    Friend WithEvents TextBox28 As Windows.Forms.TextBox
    Friend WithEvents CheckBox16 As Windows.Forms.CheckBox
    Friend WithEvents Label41 As Windows.Forms.Label
    Friend WithEvents Label50 As Windows.Forms.Label
    Friend WithEvents Label49 As Windows.Forms.Label
    Friend WithEvents TabPage6 As Windows.Forms.TabPage
    Friend WithEvents GroupBox6 As Windows.Forms.GroupBox
    Friend WithEvents Label48 As Windows.Forms.Label
    Friend WithEvents Label47 As Windows.Forms.Label
    Friend WithEvents TextBox32 As Windows.Forms.TextBox
    Friend WithEvents Label45 As Windows.Forms.Label
    Friend WithEvents TextBox31 As Windows.Forms.TextBox
    Friend WithEvents Label44 As Windows.Forms.Label
    Friend WithEvents TextBox30 As Windows.Forms.TextBox
    Friend WithEvents Label43 As Windows.Forms.Label
    Friend WithEvents TextBox29 As Windows.Forms.TextBox
    Friend WithEvents Label42 As Windows.Forms.Label
    Friend WithEvents LinkLabel1 As Windows.Forms.LinkLabel
    Friend WithEvents InvoiceWithVat As Windows.Forms.CheckBox
    Friend WithEvents FindByInvNoBtn As Windows.Forms.Button
    Friend WithEvents FindByCompNoBtn As Windows.Forms.Button

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' The Customer field initializer has already run at this point, so the instance exists and
        ' receives the values from My.Settings.DefaultValues before the form is shown.
        ObjectBase.FetchStandardValues(Me.Customer, My.Settings.DefaultValues)

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public WithEvents Customer As New Customer

    Private FieldsToCheck As New Queue(Of Integer)
    Private Sub CustomerForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The cam field can still be Nothing here, so it is disposed only if it was assigned.
        If cam IsNot Nothing Then
            cam.Dispose()
        End If
    End Sub
    Private Sub CustomerForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F3 Then SearchWeb()
        ' Setting both Handled and SuppressKeyPress stops the focused control from also processing
        ' Escape after CloseOrClear runs.
        If e.KeyCode = Keys.Escape Then
            e.Handled = True
            e.SuppressKeyPress = True
            Me.CloseOrClear()

        ElseIf e.KeyCode = Keys.Enter Then
            ' The empty branch lets Enter reach a TextBox whose AcceptsReturn is set, so it can
            ' insert a line break. Every other control gets Enter turned into a forward focus
            ' move.
            If Me.ActiveControl IsNot Nothing AndAlso TryCast(Me.ActiveControl, TextBox) IsNot Nothing AndAlso CType(Me.ActiveControl, TextBox).AcceptsReturn Then
            Else
                e.Handled = True
                e.SuppressKeyPress = True
                ' The arguments move forward, visit only tab stops, include nested controls and
                ' wrap from the last control to the first.
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            End If
        End If

    End Sub
    Private Sub SearchWeb()
        Dim m As String
        If Me.ActiveControl IsNot Nothing Then
            ' Commits the focused control's pending edit into Customer, so the dialog below is
            ' built from current values.
            Me.ActiveControl.BindingContext(Customer).EndCurrentEdit()
            ' The search term depends on the focused control's name. For example, if TextBox2
            ' holds "Acme" and TextBox5 holds "Main St", the term is "Acme Main St". TextBox16
            ' text goes through UBL.GetOnlyDigits. Any other control falls back to TextBox2 alone.
            Select Case Me.ActiveControl.Name
                Case "TextBox5", "TextBox8"
                    m = TextBox2.Text & " " & Me.ActiveControl.Text

                Case "TextBox9", "TextBox15", "TextBox10"
                    m = Me.ActiveControl.Text

                Case "TextBox16"
                    m = UBL.GetOnlyDigits(Me.ActiveControl.Text)
                Case Else
                    m = TextBox2.Text
            End Select

        Else
            m = TextBox2.Text
        End If
        ' The Customer's values are passed in constructor order together with the term m.
        ' Telephone and Phone are passed as separate arguments.
        Using f As New SearchPhonebookDataForm(New SearchPhonebookData(Customer.Name, Customer.MailingAddress, Customer.MailingZip, Customer.MailingCity, Customer.VisitingAddress, Customer.VisitingZip, Customer.VisitingCity, Customer.Telephone, Customer.Telefax, Customer.Email, Customer.CompanyNo, Customer.Birthdate, Customer.Phone), m)
            ' Fields are overwritten only on OK, so Cancel leaves Customer untouched. Note the
            ' mapping: ReturnData.Phone goes into Telephone, Phone2 into Phone and Fax into
            ' Telefax.
            If f.ShowDialog = DialogResult.OK Then
                Customer.Name = f.ReturnData.Name
                Customer.MailingAddress = f.ReturnData.MailingAddress
                Customer.MailingZip = f.ReturnData.MailingZip
                Customer.MailingCity = f.ReturnData.MailingCity
                Customer.VisitingAddress = f.ReturnData.VisitingAddress
                Customer.VisitingZip = f.ReturnData.VisitingZip
                Customer.VisitingCity = f.ReturnData.VisitingCity
                Customer.Telephone = f.ReturnData.Phone
                Customer.Telefax = f.ReturnData.Fax
                Customer.Email = f.ReturnData.Email
                Customer.CompanyNo = f.ReturnData.CompanyNo
                Customer.Birthdate = f.ReturnData.Birthdate
                Customer.Phone = f.ReturnData.Phone2
            End If
        End Using
    End Sub

    ''' <summary>
    ''' This field is only read in the FormClosed handler above.
    ''' </summary>
    Private cam As webcam
End Class
