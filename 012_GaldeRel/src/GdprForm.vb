' Lets a user look up customers and act on their personal data in two ways: export it or remove
' it. The export mails each selected customer a plain-text summary together with an XML file of
' their record and orders. The removal checks for recent invoices, cash receipts and web orders
' before deleting a customer, and offers to anonymize and lock the customer when deletion fails.
' Both actions begin with a customer search dialog and handle each selected customer on its own.
' On load, the form points an embedded web view at a page whose query carries the encrypted,
' URL-encoded shared licence number.
Imports System.Text
Imports PELLANOR
Imports GARSATOR
Imports PCKBO
Imports System.IO
Imports System.Xml

Public Class GdprForm
    Private Sub GdprForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The licence number is encrypted first and then URL-encoded, so characters from the
        ' encrypted text cannot break the query string.
        WebView21.Source = New Uri("http://products.example/gdpr?Code=" & System.Web.HttpUtility.UrlEncode(PELLANOR.Encrypting.Encrypt(Setup.SharedLicenceNo, "ENCRYPTION_KEY_PLACEHOLDER")))
    End Sub

    Private Sub WebView21_NavigationCompleted(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs) Handles WebView21.NavigationCompleted
        ' If navigation fails, the web view is hidden and the rest of the form stays usable.
        If (Not e.IsSuccess) Then
            WebView21.Hide()
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The Using block disposes the search dialog after the loop. Nothing happens unless the
        ' dialog returns OK.
        Using cp As New SmartSearch(Of Customer)
            If cp.ShowDialog = DialogResult.OK Then
                For Each c In cp.SelectedItems
                    Dim info As New StringBuilder
                    Dim xmlFiles As New List(Of SimpleMapi.FileInfo)

                    ' The temp file is registered in xmlFiles before the Try starts, so the
                    ' Finally deletes it even when writing the XML throws.
                    Dim tempPath = Path.GetTempFileName()
                    Dim fi As New SimpleMapi.FileInfo
                    fi.FileName = "Data.xml"
                    fi.PathName = tempPath
                    xmlFiles.Add(fi)
                    Try
                    ' The writer must be closed at End Using before SendMail runs, so the
                    ' attachment file is fully written when it is read.
                    Using infoXml As XmlWriter = XmlWriter.Create(tempPath)
                        infoXml.WriteStartElement("Customer")
                        ' Each CreateInfo call adds the same field both as a text line in the mail
                        ' body and as an XML element. The text and the attachment therefore list
                        ' the same fields in the same order.
                        CreateInfo(info, infoXml, "Name", c.Name)
                        CreateInfo(info, infoXml, "Address", c.MailingAddress)
                        CreateInfo(info, infoXml, "Address2", c.MailingAddress2)
                        CreateInfo(info, infoXml, "Zip", c.MailingZip)
                        CreateInfo(info, infoXml, "City", c.MailingCity)
                        CreateInfo(info, infoXml, "Country", c.MailingCountry.Alpha2)
                        CreateInfo(info, infoXml, "VisitingAddress", c.VisitingAddress)
                        CreateInfo(info, infoXml, "VisitingZip", c.VisitingZip)
                        CreateInfo(info, infoXml, "VisitingCity", c.VisitingCity)
                        CreateInfo(info, infoXml, "CompanyNo", c.CompanyNo)
                        CreateInfo(info, infoXml, "Telephone", c.Telephone)
                        CreateInfo(info, infoXml, "Email", c.Email)
                        CreateInfo(info, infoXml, "Contact", c.Contact)
                        CreateInfo(info, infoXml, "Telephone2", c.Phone)
                        CreateInfo(info, infoXml, "Email2", c.Email2)
                        CreateInfo(info, infoXml, "Telefax", c.Telefax)
                        ' Birthdate is only written when it has a value, so the element is left
                        ' out rather than written empty.
                        If c.Birthdate IsNot Nothing Then
                            CreateInfo(info, infoXml, "Birthdate", c.Birthdate.Value)
                        End If
                        CreateInfo(info, infoXml, "Gender", c.Gender.ToString)
                        CreateInfo(info, infoXml, "EmailMarketingConsent", c.EmailMarketingConsent)
                        CreateInfo(info, infoXml, "SmsMarketingConsent", c.SmsMarketingConsent)
                        CreateInfo(info, infoXml, "Notes", c.Notes)
                        CreateInfo(info, infoXml, "Info", c.Info)
                        CreateInfo(info, infoXml, "InvoiceEmail", c.InvoiceEmail)
                        CreateInfo(info, infoXml, "ReminderEmail", c.ReminderEmail)
                        CreateInfo(info, infoXml, "CustomerGroup", c.CustomerGroup.Name)
                        CreateInfo(info, infoXml, "CustomerGroup2", c.CustomerGroup2.Name)
                        ' The image gets its own temp file and is added to xmlFiles before saving.
                        ' If the save throws, the Finally still removes that file.
                        If c.Image IsNot Nothing Then
                            CreateInfo(info, infoXml, "Image", "Customer.jpeg")
                            Dim img = Path.GetTempFileName
                            Dim imgFi As New SimpleMapi.FileInfo
                            imgFi.FileName = "Customer.jpeg"
                            imgFi.PathName = img
                            xmlFiles.Add(imgFi)
                            c.Image.Save(img)
                        End If

                        ' The list is built with a filter text on this customer's ID. When it is
                        ' empty, no Orders element is written at all.
                        Dim o As New SmartList(Of Order)("CustomerId=" & c.ID)

                        If o.Count > 0 Then
                            infoXml.WriteStartElement("Orders")
                            info.AppendLine()
                            For Each od In o
                                infoXml.WriteStartElement("Order")
                                info.AppendLine()
                                info.AppendLine("** Ordre **")
                                CreateInfo(info, infoXml, "OrderType", od.OrderType.ToString)
                                CreateInfo(info, infoXml, "OrderNo", od.ID)
                                CreateInfo(info, infoXml, "OrderDate", od.OrderDate)
                                ' InvoiceNo is only included when it is above zero, and
                                ' InvoiceDate only when it is set.
                                If od.InvoiceNo > 0 Then CreateInfo(info, infoXml, "InvoiceNo", od.InvoiceNo)
                                If od.InvoiceDate IsNot Nothing Then CreateInfo(info, infoXml, "InvoiceDate", od.InvoiceDate)
                                CreateInfo(info, infoXml, "Reference", od.Reference)
                                CreateInfo(info, infoXml, "YourRef", od.YourRef)
                                CreateInfo(info, infoXml, "OurRef", od.Employee.Name)
                                CreateInfo(info, infoXml, "Info", od.Info)

                                infoXml.WriteStartElement("OrderLines")
                                For Each ol In od.OrderLines
                                    infoXml.WriteStartElement("OrderLine")
                                    info.AppendLine("** Ordrelinje **")
                                    CreateInfo(info, infoXml, "ArticleNo", ol.ArticleNo)
                                    CreateInfo(info, infoXml, "Description", ol.Description)
                                    CreateInfo(info, infoXml, "Count", ol.Count)
                                    CreateInfo(info, infoXml, "Price", ol.Price)
                                    CreateInfo(info, infoXml, "Discount", ol.Discount)
                                    CreateInfo(info, infoXml, "Amount", ol.Amount)
                                    CreateInfo(info, infoXml, "VatPercentage", ol.VatPercentage)
                                    CreateInfo(info, infoXml, "Info", ol.Info)
                                    infoXml.WriteEndElement()
                                Next
                                infoXml.WriteEndElement()
                                infoXml.WriteEndElement()
                            Next
                            infoXml.WriteEndElement()
                        End If
                        infoXml.WriteEndElement()
                    End Using

                    ' The mail goes to Email, or to Email2 when Email is empty or whitespace. It
                    ' carries the text summary as the body and every collected temp file as an
                    ' attachment.
                    SimpleMapi.SendMail(If(String.IsNullOrWhiteSpace(c.Email), c.Email2, c.Email), Nothing, "Info vi har lagret om deg", info.ToString(), xmlFiles.ToArray)

                    Finally
                    ' Temporary files are removed after sending, or when writing or sending fails.
                    ' A failed delete is ignored so the remaining files are still removed.
                    For Each f In xmlFiles
                        ' Each delete has its own Try, so one failure does not stop the remaining
                        ' files from being removed.
                        Try
                            File.Delete(f.PathName)
                        Catch ex As Exception

                        End Try
                    Next
                    End Try
                Next
            End If
        End Using
    End Sub


    ''' <summary>
    ''' Because value is a String, callers passing numbers, dates or booleans rely on Visual Basic's
    ''' implicit conversion to text. The same text then goes into both outputs.
    ''' </summary>
    Private Sub CreateInfo(info As StringBuilder, infoXml As XmlWriter, name As String, value As String)
        info.AppendLine(name & ": " & value)
        infoXml.WriteElementString(name, value)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Using cp As New SmartSearch(Of Customer)
            If cp.ShowDialog = DialogResult.OK Then
                ' Invoices and web orders use a five-year cut-off, while cash receipts use three
                ' and a half years. For example, a receipt dated four years back falls before
                ' TransactionCutOff and does not block deletion, but an invoice of the same age
                ' does.
                Dim CreditAndInvoiceCutOff = Now.AddYears(-5)
                Dim TransactionCutOff = Now.AddYears(-3).AddMonths(-6)
                Dim WebCutOff = Now.AddYears(-5)
                Dim hasCredit As Boolean
                Dim hasTransactions As Boolean
                Dim hasWebOrders As Boolean
                For Each c In cp.SelectedItems
                    ' Customers with open credit orders are rejected at once and no database
                    ' queries are run for them.
                    If c.HasCreditOrders() Then
                        MessageBox.Show($"Kunde {c.CustomerNo} {c.Name} har åpne kredittordre i systemet og kan derfor ikke slettes", "Kan ikke slettes", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        ' The flags are declared outside the loop, so they are reset here.
                        ' Otherwise a previous customer's results could carry over.
                        hasCredit = False
                        hasTransactions = False
                        hasWebOrders = False
                        ' One connection and one command serve all three queries. CustomerId stays
                        ' bound while only CommandText and the CutOff value change between
                        ' executions.
                        Using cn As New SqlClient.SqlConnection(Database.CurrentDatabase)
                            Using cm = New SqlClient.SqlCommand("select case when exists (select * from orders where CustomerID=@CustomerId and ordertype=2 and InvoiceNo>0 and InvoiceDate>@CutOff) then 1 else 0 end", cn)
                                cm.Parameters.AddWithValue("CustomerId", c.ID)
                                cm.Parameters.AddWithValue("CutOff", CreditAndInvoiceCutOff)
                                cn.Open()
                                ' ExecuteScalar returns the 1 or 0 from the CASE expression, which
                                ' is converted to Boolean on assignment.
                                hasCredit = cm.ExecuteScalar
                                cm.CommandText = "select case when exists (select * from orders where CustomerID=@CustomerId and ordertype=1 and InvoiceDate>@CutOff) then 1 else 0 end"
                                cm.Parameters("CutOff").Value = TransactionCutOff
                                hasTransactions = cm.ExecuteScalar
                                cm.CommandText = "select case when exists (select * from orders where CustomerID=@CustomerId and ordertype=3 and InvoiceDate>@CutOff) then 1 else 0 end"
                                cm.Parameters("CutOff").Value = WebCutOff
                                hasWebOrders = cm.ExecuteScalar
                            End Using
                        End Using
                        ' When several checks hit, only one message is shown, picked in the order
                        ' invoices, then web orders, then cash receipts.
                        If hasCredit = True Then
                            MessageBox.Show($"Kunde {c.CustomerNo} {c.Name} har fakturaer i systemet som er nyere enn {CreditAndInvoiceCutOff.ToShortDateString} og kan derfor ikke slettes", "Kan ikke slettes", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        ElseIf hasWebOrders = True Then
                            MessageBox.Show($"Kunde {c.CustomerNo} {c.Name} har webordre i systemet som er nyere enn {WebCutOff.ToShortDateString} og kan derfor ikke slettes", "Kan ikke slettes", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        ElseIf hasTransactions = True Then
                            MessageBox.Show($"Kunde {c.CustomerNo} {c.Name} har kassekvitteringer i systemet som er nyere enn {TransactionCutOff.ToShortDateString} og kan derfor ikke slettes", "Kan ikke slettes", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Else
                            ' The number and name are captured before Delete and anonymization.
                            ' The later messages therefore show the original values, even after
                            ' c.Name has been overwritten.
                            Dim id = c.CustomerNo
                            Dim name = c.Name
                            Try
                                c.Delete()
                                MessageBox.Show($"Kunde {id} {name} er slettet", "Kunde slettet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Catch ex As Exception
                                ' Any exception from Delete is treated as the customer having
                                ' order records, and the user is offered anonymization instead.
                                If MessageBox.Show($"Kunde {c.CustomerNo} {c.Name} hadde føringer i ordresystemet og kan derfor ikke slettes, men ønsker du å anonymisere kunden?", "Kan ikke slettes. Anonymisere?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                    ' MailingZip, MailingCountry and both customer groups are not
                                    ' cleared, which keeps them available for statistics, as the
                                    ' message below states.
                                    c.Name = "GDPR slettet kunde med transer på"
                                    c.MailingAddress = String.Empty
                                    c.MailingAddress2 = String.Empty
                                    c.MailingCity = String.Empty
                                    c.VisitingAddress = String.Empty
                                    c.VisitingCity = String.Empty
                                    c.VisitingZip = String.Empty

                                    c.CompanyNo = String.Empty
                                    c.Telephone = String.Empty
                                    c.Email = String.Empty
                                    c.Contact = String.Empty
                                    c.Phone = String.Empty
                                    c.Email2 = String.Empty
                                    c.Telefax = String.Empty
                                    c.Birthdate = Nothing
                                    c.Gender = Gender.Unknown
                                    c.EmailMarketingConsent = False
                                    c.SmsMarketingConsent = False
                                    c.Notes = String.Empty
                                    c.Info = String.Empty
                                    c.InvoiceEmail = String.Empty
                                    c.ReminderEmail = String.Empty
                                    c.Image = Nothing

                                    ' Locking the customer, together with anonymizing it, takes
                                    ' the place of deletion.
                                    c.Status = ActivePassivEnum.Locked
                                    Try
                                        ' If saving throws, the error text is shown in a warning
                                        ' and the loop moves on to the next selected customer.
                                        c.AcceptChanges()
                                        MessageBox.Show($"Kunde {id} {name} er anonymisert og sperret (Postnr og kundegrupper er spart på for statistikkmuligheter)", "Kunde anonymisert", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Catch ex3 As Exception
                                        MessageBox.Show($"Kunde {id} {name} feilet ved lagring etter anonymisering." & vbNewLine & ex3.Message, "Kunne ikke anonymiseres", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    End Try
                                End If
                            End Try
                        End If
                    End If
                Next

            End If
        End Using
    End Sub
End Class
