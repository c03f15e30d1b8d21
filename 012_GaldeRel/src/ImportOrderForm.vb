Imports System.Data.SqlClient

''' <summary>
''' Importer ordre (åpnes fra programinnstillingene): leser en ordrefil i samme form som kassen tar
''' imot (PurchaseOrders/Order med Customer, OurRef, Reference og OrderLines) og lagrer den første
''' ordren i filen som kredittordre på ordremalen i oppsettet.
''' </summary>
Public Class ImportOrderForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The SizeColor text of the order line being read. It is set before the article is assigned,
    ''' so a ChooseSizeColor event raised for that line compares against this line's value.
    ''' </summary>
    Private CurrentSizeColor As String = String.Empty
    Private Label1 As New Label With {.Text = "Ordrefil (xml)", .Left = 12, .Top = 15, .AutoSize = True}
    Private TextBox1 As New TextBox With {.Name = "TextBox1", .Left = 12, .Top = 35, .Width = 330}
    Private WithEvents Button2 As New Button With {.Name = "Button2", .Text = "...", .Left = 348, .Top = 34, .Width = 30}
    Private WithEvents Button3 As New Button With {.Name = "Button3", .Text = "Importer", .Left = 222, .Top = 75}
    ''' <summary>
    ''' A button with DialogResult Cancel closes the dialog without needing a Click handler.
    ''' </summary>
    Private WithEvents Button1 As New Button With {.Name = "Button1", .Text = "Lukk", .Left = 303, .Top = 75, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Importer ordre"
        Me.ClientSize = New Drawing.Size(390, 110)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Controls.AddRange(New Control() {Label1, TextBox1, Button2, Button3, Button1})
        ' Enter runs the import and Escape closes the form.
        Me.AcceptButton = Button3
        Me.CancelButton = Button1
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Using d As New OpenFileDialog With {.Filter = "Ordrefil (*.xml)|*.xml|Alle filer (*.*)|*.*"}
            If d.ShowDialog(Me) = DialogResult.OK Then TextBox1.Text = d.FileName
        End Using
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Not IO.File.Exists(TextBox1.Text) Then
            MessageBox.Show("Finner ikke filen " & TextBox1.Text, "Finner ikke ordrefil", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim xDoc As New System.Xml.XmlDocument
        ' With no resolver, external DTDs and entities named in the file are not fetched while
        ' loading.
        xDoc.XmlResolver = Nothing
        xDoc.Load(TextBox1.Text)
        ' Item returns the first child element with this name, so the document root must be
        ' PurchaseOrders.
        Dim pos As System.Xml.XmlNode = xDoc.Item("PurchaseOrders")
        If pos Is Nothing Then
            MessageBox.Show("Finner ikke PurchaseOrders noden", "Feil format", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Only the first Order element is read; any later orders in the file are ignored.
        Dim order As System.Xml.XmlNode = pos.Item("Order")
        If order Is Nothing Then
            MessageBox.Show("Finner ikke Order noden", "Feil format", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim mOrder As New PCKBO.Order
        Dim customer As System.Xml.XmlNode = order.Item("Customer")
        If customer IsNot Nothing Then
            ' A non-empty CustomerNo is converted with CInt. A non-numeric value throws, and the
            ' import stops with an exception.
            If customer("CustomerNo") IsNot Nothing AndAlso customer("CustomerNo").InnerText <> String.Empty Then
                mOrder.Customer.CustomerNo = CInt(customer("CustomerNo").InnerText)
            Else
                ' Without a customer number, the customer is looked up by exact name.
                Using dbc As New SqlConnection(PELLANOR.Database.CurrentDatabase), cmd As New SqlCommand("select CustomerID from Customers where Name=@Name", dbc)
                    ' The Name element is required on this path; if it is missing, InnerText is
                    ' read from Nothing.
                    cmd.Parameters.AddWithValue("Name", customer("Name").InnerText)
                    dbc.Open()
                    ' ExecuteScalar gives Nothing when no row matches, so the ID falls back to 0
                    ' and the search dialog below opens. If several customers share the name, the
                    ' first row returned is used.
                    mOrder.Customer.ID = If(cmd.ExecuteScalar, 0)
                End Using
            End If
            ' Uten treff velger brukeren kunden, som i kassen.
            If mOrder.Customer.ID = 0 Then
                Using ss As New GARSATOR.SmartSearch(Of PCKBO.Customer)
                    ' Makes 20 pixels of room under the search grid for the label with the file's
                    ' customer data.
                    ss.Controls("DataGridView1").Height -= 20
                    Dim lbl As New System.Windows.Forms.Label
                    ' Name, MailingAddress, MailingZip, MailingCity, Email and Telephone must all
                    ' be present for this text to be built.
                    lbl.Text = "Kundeinfo i fil: " & customer("Name").InnerText & ", " & customer("MailingAddress").InnerText _
                    & ", " & customer("MailingZip").InnerText & " " & customer("MailingCity").InnerText _
                    & ", e-post: " & customer("Email").InnerText _
                    & ", tlf: " & customer("Telephone").InnerText
                    lbl.AutoSize = True
                    lbl.Top = ss.Controls("DataGridView1").Bottom + 5
                    lbl.Left = ss.Controls("DataGridView1").Left
                    ' Anchoring to the bottom keeps the label just under the grid when the dialog
                    ' is resized.
                    lbl.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Bottom
                    ss.Controls.Add(lbl)
                    ' If the user cancels, the customer ID stays 0. IsValid then decides whether
                    ' the order can be saved.
                    If ss.ShowDialog = Windows.Forms.DialogResult.OK Then
                        mOrder.Customer.ID = ss.SelectedItem.ID
                    End If
                End Using
            End If
        End If

        ' The file's OurRef becomes the order's YourRef. OurRef and Reference are both required
        ' elements here.
        mOrder.YourRef = order("OurRef").InnerText
        mOrder.Reference = order("Reference").InnerText
        Dim orderlines As System.Xml.XmlNode = order("OrderLines")
        If orderlines IsNot Nothing Then
            For Each ospe As System.Xml.XmlNode In orderlines.SelectNodes("OrderLine")
                Dim orderline As New PCKBO.OrderLine(mOrder)
                AddHandler orderline.ChooseSizeColor, AddressOf SelectSizeColor
                ' A missing SizeColor element leaves an empty string, so the previous line's value
                ' is never reused.
                CurrentSizeColor = If(ospe("SizeColor") Is Nothing, String.Empty, ospe("SizeColor").InnerText)
                Try
                    ' The EAN code is tried first. If assigning it throws, the article number is
                    ' tried. If that throws too, the outer Catch handles it.
                    If ospe("EanCode") IsNot Nothing AndAlso ospe("EanCode").InnerText <> String.Empty Then
                        Try
                            orderline.ArticleNo = ospe("EanCode").InnerText
                        Catch ex As Exception
                            orderline.ArticleNo = ospe("ArticleNo").InnerText
                        End Try
                    Else
                        orderline.ArticleNo = ospe("ArticleNo").InnerText
                    End If
                Catch ex As Exception
                    ' An unknown article does not stop the import. The line is kept with the
                    ' file's description so the user can correct it.
                    MessageBox.Show("Finner ikke " & ospe("Description").InnerText & ControlChars.NewLine _
                    & ControlChars.NewLine & "Kontroller ordren!", "Finner ikke en vare", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    orderline.SetDescription(ospe("Description").InnerText)
                End Try
                ' Count is required and is parsed with CDec, using the current culture.
                orderline.Count = CDec(ospe("Count").InnerText)
                If ospe("Info") IsNot Nothing Then orderline.Info = ospe("Info").InnerText
                mOrder.OrderLines.Add(orderline)
            Next
        End If

        ' The order goes on the setup's order template with type OrderTemplate. That is the type
        ' InvoicesForm filters on.
        mOrder.OrderTemplate.ID = New PCKBO.Setup().OrderTemplateID
        mOrder.SetOrderType(PCKBO.OrderType.OrderTemplate)
        ' When IsValid fails, nothing is saved and the order's Error text is shown.
        If mOrder.IsValid Then
            mOrder.Save()
            MessageBox.Show("Ordre " & mOrder.ID & " er importert", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(mOrder.Error, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Størrelse/farge som i filen, ellers den ene varianten, ellers velger brukeren (som i kassen).
    ''' </summary>
    Private Sub SelectSizeColor(ByVal sender As Object, ByVal e As PCKBO.ChooseSizeColorEventArgs)
        ' A variant matches when its ToString text equals the file's text exactly.
        For Each sc As PCKBO.SizeColor In e.Article.SizeColors
            If sc.ToString = CurrentSizeColor Then
                e.SizeColorID = sc.ID
                Exit Sub
            End If
        Next
        ' With exactly one variant, that variant is used without asking, even when the file's text
        ' differs.
        If e.Article.SizeColors.Count = 1 Then
            e.SizeColorID = e.Article.SizeColors.Item(0).ID
            Exit Sub
        End If
        ' Cancelling leaves the event arguments unchanged. On OK the dialog also returns a count,
        ' which is passed back through e.Count.
        Using frm As New SelectSizeColorForm(e.Article.SizeColors, True)
            frm.Label1.Text = e.Article.Name & " - Angitt i filen:" & CurrentSizeColor
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                e.SizeColorID = frm.SizeColor.ID
                e.Count = frm.Count
            End If
        End Using
    End Sub
End Class
