' Provides a touch-screen form for creating or editing one customer record whose fields are
' data-bound to a single Customer object. Changes to that object raise PropertyChanged, which
' queues field codes for a duplicate check; a BackgroundWorker runs one check at a time and starts
' the next one from its completion handler. Results appear as ErrorProvider2 markers on the
' matching text boxes. Other buttons search customers or phone book data, open a map search,
' print, attach a picture from a file or webcam, and save, either closing the form or clearing it
' for the next entry.
Imports PELLANOR
Imports PCKBO
Imports Touch
Imports System.Windows.Forms.DialogResult

Public Class TouchCustomerForm
    Implements GARSATOR.INewItemForm(Of PCKBO.Customer)

    ''' <summary>
    ''' Set by the caller before the form loads; a value above zero makes Load assign it to
    ''' Customer.ID, otherwise the form starts from default values.
    ''' </summary>
    Public CustomerID As Integer
    ''' <summary>
    ''' One instance serves the whole life of the form and is never replaced. Bindings, NewItem, the
    ''' other customer form and the duplicate checks all share it, and WithEvents lets Cleared and
    ''' PropertyChanged be handled below.
    ''' </summary>
    Private WithEvents Customer As New PCKBO.Customer
    Private mGenerateNewID As Boolean
    Dim mSetup As Setup
    ''' <summary>
    ''' Pending duplicate checks as field codes: 1 Name, 2 CompanyNo, 3 Telephone, 4 Phone, 5 Email.
    ''' A code is enqueued only if it is not already waiting, so each field is checked at most once
    ''' per queue pass.
    ''' </summary>
    Dim FieldsToCheck As New Queue(Of Integer)
    Private Sub TouchCustomerForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Writes the active control's pending text into Customer first, so IsChanged also reflects
        ' an edit the user has typed but not yet left.
        If ActiveControl.DataBindings.Count > 0 Then
            For Each Item As Binding In ActiveControl.DataBindings
                Item.WriteValue()
            Next
        End If
        If Customer.IsChanged Then
            ' Choosing Cancel in the prompt keeps the form open; any other answer lets it close
            ' and discards the changes.
            If Touch.MessageBox.ShowBox("Kunden er endret. Er du sikker på at du vil avbryte?", "Kunden er endret", True) = Windows.Forms.DialogResult.Cancel Then
                e.Cancel = True
            End If
        End If
    End Sub
    Private Sub SearchWeb()
        ' Commits the current edit so the Customer values handed to the search form include what
        ' was just typed.
        Me.ActiveControl.BindingContext.Item(Customer).EndCurrentEdit()
        Dim SearchValue As String
        ' The search text depends on the focused field. City boxes combine the name with the city,
        ' phone boxes use their raw text, and other fields fall back to the name.
        Select Case Me.ActiveControl.Name
            Case "TextBox5", "TextBox8"
                SearchValue = TextBox2.Text & " " & Me.ActiveControl.Text
            Case "TextBox9", "TextBox14"
                SearchValue = Me.ActiveControl.Text
            Case "TextBox15"
                ' Normalises a company number. For example, "NO 123 456 789 MVA" becomes
                ' "no123456789mva", then "no123456789", then "123456789".
                SearchValue = Me.ActiveControl.Text.ToLower.Replace(" ", "").Replace("mva", "").Replace("no", "")
            Case Else
                SearchValue = TextBox2.Text
        End Select
        Using SP As New SearchPhonebookDataForm(New SearchPhonebookData(Customer.Name, Customer.MailingAddress, Customer.MailingZip, Customer.MailingCity, Customer.VisitingAddress, Customer.VisitingZip, Customer.VisitingCity, Customer.Telephone, Customer.Telefax, Customer.Email, Customer.CompanyNo, Customer.Birthdate, Customer.Phone), SearchValue)
            ' Only an OK result copies the returned values back. ReturnData.Phone goes to
            ' Telephone and Phone2 goes to Phone, the reverse of what the names might suggest.
            If SP.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Customer.Name = SP.ReturnData.Name()
                Customer.MailingAddress = SP.ReturnData.MailingAddress()
                Customer.MailingZip = SP.ReturnData.MailingZip()
                Customer.MailingCity = SP.ReturnData.MailingCity()
                Customer.VisitingAddress = SP.ReturnData.VisitingAddress()
                Customer.VisitingZip = SP.ReturnData.VisitingZip()
                Customer.VisitingCity = SP.ReturnData.VisitingCity()
                Customer.Telephone = SP.ReturnData.Phone()
                Customer.Telefax = SP.ReturnData.Fax()
                Customer.CompanyNo = SP.ReturnData.CompanyNo()
                Customer.Email = SP.ReturnData.Email()
                Customer.Birthdate = SP.ReturnData.Birthdate()
                Customer.Phone = SP.ReturnData.Phone2()
            End If
        End Using
    End Sub
    Private Sub CustomerForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F3 Then
            SearchWeb()
        End If
        'Manuell håndtering av enter
        If e.KeyCode = Keys.Enter Then
            If Not TypeOf Me.ActiveControl Is TextBox OrElse Not CType(Me.ActiveControl, TextBox).AcceptsReturn Then
                e.Handled = True
                e.SuppressKeyPress = True
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            End If
        End If
    End Sub

    Private Sub CustomerForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Setting ID is how an existing record is selected, as SearchCustomer also does.
        If CustomerID > 0 Then
            Customer.ID = CustomerID
        Else
            ObjectBase.FetchStandardValues(Customer, My.Settings.DefaultValues)
        End If
        CheckBox2.DataBindings.Add("Checked", Customer, "AutoNewNo")
        TextBox1.DataBindings.Add("Text", Customer, "CustomerNo")
        TextBox2.DataBindings.Add("Text", Customer, "Name")
        TextBox3.DataBindings.Add("Text", Customer, "MailingAddress")
        TextBox4.DataBindings.Add("Text", Customer, "MailingZip")
        TextBox5.DataBindings.Add("Text", Customer, "MailingCity")
        TextBox6.DataBindings.Add("Text", Customer, "VisitingAddress")
        TextBox7.DataBindings.Add("Text", Customer, "VisitingZip")
        TextBox8.DataBindings.Add("Text", Customer, "VisitingCity")
        TextBox9.DataBindings.Add("Text", Customer, "Telephone")
        TextBox10.DataBindings.Add("Text", Customer, "Email2")
        TextBox11.DataBindings.Add("Text", Customer, "Email")
        TextBox13.DataBindings.Add("Text", Customer, "Notes")
        TextBox12.DataBindings.Add("Text", Customer, "Contact")
        TextBox14.DataBindings.Add("Text", Customer, "Phone")
        TextBox15.DataBindings.Add("Text", Customer, "CompanyNo")
        TextBox16.DataBindings.Add("Text", Customer, "MailingAddress2")
        CheckBox6.DataBindings.Add("Checked", Customer, "ShowNotes")
        ' Formatting is enabled for the image binding so the Image value is converted for display.
        PictureBox1.DataBindings.Add("Image", Customer, "Image", True)
        ' When shown as a dialog, a new customer number is generated automatically and the cursor
        ' starts in the name field.
        If Me.Modal Then
            Customer.AutoNewNo = True
            TextBox2.Select()
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Save happens only after validation; otherwise the object's Error text is shown and
        ' nothing is written.
        If Customer.IsValid Then
            Customer.Save()
            ' A modal form returns OK and closes. A non-modal form clears the customer for the
            ' next entry, and Customer_Cleared then reapplies the default values.
            If Me.Modal Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                Customer.Clear()
            End If
        Else
            MsgBox(Customer.Error)
        End If
        TextBox1.Select()
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.F12 Then
            SearchCustomer()
        End If
    End Sub

    ''' <summary>
    ''' Opens the customer search. On OK it loads the chosen customer by ID, first clearing the
    ''' current one if it has a customer number.
    ''' </summary>
    Private Sub SearchCustomer()
        Using search As New GARSATOR.SmartSearch(Of PCKBO.Customer)()
            ' Stores this form's Name in the result grid's Tag before the dialog opens.
            search.Controls("DataGridView1").Tag = Name
            search.ShowDialog()
            If search.DialogResult = Windows.Forms.DialogResult.OK Then
                If Customer.CustomerNo <> 0 Then
                    Customer.Clear()
                End If
                Customer.ID = search.SelectedItem.ID
                ' Focus goes to the name field after a successful pick and back to the number
                ' field after a cancel.
                TextBox2.Select()
            Else
                TextBox1.Select()
            End If
        End Using
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        SearchCustomer()
    End Sub

    Public ReadOnly Property NewItem() As PCKBO.Customer Implements GARSATOR.INewItemForm(Of PCKBO.Customer).NewItem
        Get
            ' Returns the same bound instance, so the caller receives the customer exactly as
            ' saved here.
            Return Customer
        End Get
    End Property

    Public Property GenerateNewID() As Boolean Implements GARSATOR.INewItemForm(Of PCKBO.Customer).GenerateNewID
        Get
            Return mGenerateNewID
        End Get
        Set(value As Boolean)
            ' Kept only for the INewItemForm contract.
            mGenerateNewID = value
        End Set
    End Property

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Using Ie As New Process
            With Ie
                .StartInfo.FileName = "iexplore.exe"
                ' Builds a map search query from the visiting address. Encoded spaces become plus
                ' signs, so "Storgata 1 0155 Oslo" becomes "Storgata+1+0155+Oslo". The Using block
                ' releases the Process object but leaves the started browser running.
                .StartInfo.Arguments = "http://kart.gulesider.no/kart/search.c?q=" & Replace(Uri.EscapeDataString(Customer.VisitingAddress & " " & Customer.VisitingZip & " " & Customer.VisitingCity), "%20", "+")
                .Start()
            End With
        End Using
    End Sub
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Using Ie As New Process
            With Ie
                .StartInfo.FileName = "iexplore.exe"
                ' Same query as the visiting-address button, built from the mailing address
                ' instead.
                .StartInfo.Arguments = "http://kart.gulesider.no/kart/search.c?q=" & Replace(Uri.EscapeDataString(Customer.MailingAddress & " " & Customer.MailingZip & " " & Customer.MailingCity), "%20", "+")
                .Start()
            End With
        End Using
    End Sub
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' Unlike Button2, this always closes after a successful save. DialogResult is set to OK
        ' only when the form was opened modally.
        If Customer.IsValid Then
            Customer.Save()
            If Me.Modal Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
            Me.Close()
        Else
            MsgBox(Customer.Error)
        End If
        TextBox1.Select()
    End Sub
    Private Sub Customer_Cleared(sender As Object, e As ClearedEventArgs) Handles Customer.Cleared
        ' Clear empties the customer, so the configured default values are applied again after
        ' every clear.
        ObjectBase.FetchStandardValues(Customer, My.Settings.DefaultValues)
    End Sub
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Using Form As New GaldeRel.CustomerForm
            ' Passes the shared Customer instance, so edits made in the other form act directly on
            ' this form's object. This form closes whatever the result is and only propagates OK.
            Form.Customer = Customer
            If Form.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                Me.Close()
            End If
        End Using
    End Sub
    Private Sub Customer_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Handles Customer.PropertyChanged
        ' Maps each changed property to its field code. An empty field clears that box's error
        ' marker instead of queueing a check.
        Select Case e.PropertyName
            Case "Name"
                If Customer.Name <> String.Empty Then
                    If Not FieldsToCheck.Contains(1) Then
                        FieldsToCheck.Enqueue(1)
                    End If
                Else
                    ErrorProvider2.SetError(TextBox2, String.Empty)
                End If
            Case "CompanyNo"
                If Customer.CompanyNo <> String.Empty Then
                    If Not FieldsToCheck.Contains(2) Then
                        FieldsToCheck.Enqueue(2)
                    End If
                Else
                    ErrorProvider2.SetError(TextBox15, String.Empty)
                End If
            Case "Telephone"
                If Customer.Telephone <> String.Empty Then
                    If Not FieldsToCheck.Contains(3) Then
                        FieldsToCheck.Enqueue(3)
                    End If
                Else
                    ErrorProvider2.SetError(TextBox9, String.Empty)
                End If
            Case "Phone"
                If Customer.Phone <> String.Empty Then
                    If Not FieldsToCheck.Contains(4) Then
                        FieldsToCheck.Enqueue(4)
                    End If
                Else
                    ErrorProvider2.SetError(TextBox14, String.Empty)
                End If
            Case "Email"
                If Customer.Email <> String.Empty Then
                    If Not FieldsToCheck.Contains(5) Then
                        FieldsToCheck.Enqueue(5)
                    End If
                Else
                    ErrorProvider2.SetError(TextBox11, String.Empty)
                End If
            ' An empty PropertyName means all properties may have changed, for example after
            ' loading or clearing. Every field is handled as in the single-property cases above.
            Case String.Empty
                If Customer.Name <> String.Empty Then
                    If Not FieldsToCheck.Contains(1) Then
                        FieldsToCheck.Enqueue(1)
                    End If
                Else
                    ErrorProvider2.SetError(TextBox2, String.Empty)
                End If
                If Customer.CompanyNo <> String.Empty Then
                    If Not FieldsToCheck.Contains(2) Then
                        FieldsToCheck.Enqueue(2)
                    End If
                Else
                    ErrorProvider2.SetError(TextBox15, String.Empty)
                End If
                If Customer.Telephone <> String.Empty Then
                    If Not FieldsToCheck.Contains(3) Then
                        FieldsToCheck.Enqueue(3)
                    End If
                Else
                    ErrorProvider2.SetError(TextBox9, String.Empty)
                End If
                If Customer.Phone <> String.Empty Then
                    If Not FieldsToCheck.Contains(4) Then
                        FieldsToCheck.Enqueue(4)
                    End If
                Else
                    ErrorProvider2.SetError(TextBox14, String.Empty)
                End If
                If Customer.Email <> String.Empty Then
                    If Not FieldsToCheck.Contains(5) Then
                        FieldsToCheck.Enqueue(5)
                    End If
                Else
                    ErrorProvider2.SetError(TextBox11, String.Empty)
                End If
        End Select
        ' Starts one check only if the worker is idle. Otherwise the code stays queued until
        ' RunWorkerCompleted starts it, so checks run one after another and never overlap.
        If FieldsToCheck.Count > 0 Then
            If Not BackgroundWorker1.IsBusy Then
                BackgroundWorker1.RunWorkerAsync(FieldsToCheck.Dequeue)
            End If
        End If

    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Runs on a worker thread and reads the Customer value at the time the check runs, not
        ' when it was queued. The result pairs CheckDuplicateField's return value (Key) with the
        ' field code (Value) so the completion handler knows which box to mark.
        Select Case e.Argument
            Case 1
                e.Result = New KeyValuePair(Of Integer, Integer)(PCKBO.Customer.CheckDuplicateField(1, Customer.Name, Customer.ID), 1)
            Case 2
                e.Result = New KeyValuePair(Of Integer, Integer)(PCKBO.Customer.CheckDuplicateField(2, Customer.CompanyNo, Customer.ID), 2)
            Case 3
                e.Result = New KeyValuePair(Of Integer, Integer)(PCKBO.Customer.CheckDuplicateField(3, Customer.Telephone, Customer.ID), 3)
            Case 4
                e.Result = New KeyValuePair(Of Integer, Integer)(PCKBO.Customer.CheckDuplicateField(4, Customer.Phone, Customer.ID), 4)
            Case 5
                e.Result = New KeyValuePair(Of Integer, Integer)(PCKBO.Customer.CheckDuplicateField(5, Customer.Email, Customer.ID), 5)
            Case 6
                e.Result = New KeyValuePair(Of Integer, Integer)(PCKBO.Customer.CheckDuplicateField(6, Customer.Email2, Customer.ID), 6)
        End Select
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' If the check threw, currentKey keeps its default value 0/0. That code matches no case,
        ' so no marker changes, but the queue still advances below.
        Dim currentKey As KeyValuePair(Of Integer, Integer) = If(e.Error Is Nothing, CType(e.Result, KeyValuePair(Of Integer, Integer)), Nothing)
        Select Case currentKey.Value
            Case 1
                ' A Key above zero is shown as the number of another customer who already has this
                ' name. For example, Key 42 with Value 1 marks TextBox2 with a message naming
                ' customer 42. Zero or less clears the marker.
                If currentKey.Key > 0 Then
                    ErrorProvider2.SetError(TextBox2, "Kunde " & currentKey.Key & " har dette navnet fra før")
                Else
                    ErrorProvider2.SetError(TextBox2, String.Empty)
                End If
            Case 2
                If currentKey.Key > 0 Then
                    ErrorProvider2.SetError(TextBox15, "Kunde " & currentKey.Key & " har dette org.nr fra før")
                Else
                    ErrorProvider2.SetError(TextBox15, String.Empty)
                End If
            Case 3
                If currentKey.Key > 0 Then
                    ErrorProvider2.SetError(TextBox9, "Kunde " & currentKey.Key & " har dette telefonnr fra før")
                Else
                    ErrorProvider2.SetError(TextBox9, String.Empty)
                End If
            Case 4
                If currentKey.Key > 0 Then
                    ErrorProvider2.SetError(TextBox14, "Kunde " & currentKey.Key & " har dette telefonnr fra før")
                Else
                    ErrorProvider2.SetError(TextBox14, String.Empty)
                End If
            Case 5
                If currentKey.Key > 0 Then
                    ErrorProvider2.SetError(TextBox11, "Kunde " & currentKey.Key & " har denne e-postadressen fra før")
                Else
                    ErrorProvider2.SetError(TextBox11, String.Empty)
                End If
        End Select
        ' Continues with the next queued field, so a burst of changes is worked through in enqueue
        ' order.
        If FieldsToCheck.Count > 0 Then
            If Not BackgroundWorker1.IsBusy Then
                BackgroundWorker1.RunWorkerAsync(FieldsToCheck.Dequeue)
            End If
        End If
    End Sub
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        ' Prints through the OPOS printer when one is active; otherwise it prints a document built
        ' from the customer.
        If OposPrinter.IsActive Then
            PrintCustomerInfo.PrintOPOS(OposPrinter.Printer, Customer)
        Else
            Using Customerinfo As New PrintCustomerInfo(Customer)
                CustomerInfo.Print()
            End Using
        End If
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Shows the on-screen number pad for touch input.
        NewExNumPad1.Visible = True
    End Sub
    Private Sub TouchCustomerForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Re-centres the form over its parent whenever its size changes.
        CenterToParent()
    End Sub
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        Customer.Image = Nothing
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Using OpenFileDialog1 As New OpenFileDialog()
            OpenFileDialog1.Filter = "Bildefiler (jpg,jpeg,bmp,gif,png)|*.jpg;*.jpeg;*.bmp;*.gif;*.png|Alle filer (*.*)|*.*"

            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                ' The file is read into memory first so the file on disk is not kept locked. The
                ' stream is left open because an Image created from a stream needs that stream for
                ' its whole lifetime. The True argument asks for the image data to be validated.
                Customer.Image = System.Drawing.Image.FromStream(New System.IO.MemoryStream(IO.File.ReadAllBytes(OpenFileDialog1.FileName)), True)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Holds the live webcam preview between the two presses of Button25. It is Nothing when no
    ''' camera is running.
    ''' </summary>
    Private cam As GARSATOR.webcam
    ''' <summary>
    ''' Works as a toggle. The first press starts the camera preview in PictureBox1; the second
    ''' press stores a still frame as the customer image and then releases the camera.
    ''' </summary>
    Private Sub Button25_Click(sender As Object, e As EventArgs) Handles Button25.Click
        If cam Is Nothing Then
            ' Refuses to start if the device is already in use. Construction errors are shown to
            ' the user, and cam stays Nothing so the next press tries again.
            If GARSATOR.webcam.IsDeviceInUse Then
                System.Windows.Forms.MessageBox.Show("Webkameraet er i bruk", "I bruk", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                Try
                    cam = New GARSATOR.webcam(PictureBox1)
                Catch ex As Exception
                    System.Windows.Forms.MessageBox.Show(ex.Message, "Kunne ikke starte webkameraet", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        Else
            Customer.Image = cam.GetStillImage
            cam.Dispose()
            cam = Nothing
        End If
    End Sub

    Private Sub TouchCustomerForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Releases a camera that is still running if the form closes before the second press of
        ' Button25.
        If cam IsNot Nothing Then
            cam.Dispose()
            cam = Nothing
        End If
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Same as pressing F3: the search text follows the currently focused field.
        SearchWeb()
    End Sub
End Class
