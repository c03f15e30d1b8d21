' Imports a purchase order dropped onto the form as XML into the current order, and also raises
' the form, switches to another order ID and reports binding errors. DragEnter accepts dragged
' files or virtual file contents. The drop handler finds the customer by number, by exact name or
' through a search dialog, then copies the references and builds one order line per OrderLine
' node. CurrentSizeColor is set for each line before its article is assigned, so SelectSizeColor
' can read it when that line raises ChooseSizeColor.
Partial Public Class orderform
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

#Region "BringMeToFront"

    Public Sub BringMeToFront()
        ' Invoke runs this same method again on the UI thread and waits for it to finish.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf BringMeToFront))
        Else
            ' Without user32 (Mono on X11) the form brings itself to the front.
            Try
                SetForegroundWindow(Me.Handle)
            Catch ex As Exception When TypeOf ex Is EntryPointNotFoundException OrElse TypeOf ex Is DllNotFoundException
                Activate()
            End Try
        End If
    End Sub

#End Region

    Public Sub SetOrderId(value As Integer)
        ' With DenyOpen set, the requested order is loaded only to compare its employee. On a
        ' mismatch an access-denied box is shown and mOrder.ID is left unchanged.
        If mOrder.Employee.DenyOpen Then
            Dim emp As PCKBO.Employee = (New PCKBO.Order(value)).Employee
            If mOrder.Employee.ID <> emp.ID Then
                Touch.MessageBox.ShowBox("Du har ikke rettigheter til å åpne andres ordre", "Tilgang nektet", False)
                Return
            End If
        End If
        mOrder.ID = value
    End Sub

    Private Sub BindingComplete(sender As Object, e As BindingCompleteEventArgs)
        ' When a bound value fails to convert or validate, ReadValue reloads the control from the
        ' data source, so the rejected input is discarded after the message.
        If e.BindingCompleteState = BindingCompleteState.Exception Then
            Touch.MessageBox.ShowBox(e.ErrorText, My.Resources.LocalizedStrings.IllegalValue, False)
            e.Binding.ReadValue()
        End If
    End Sub

    Private Sub orderform_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim xDoc As New System.Xml.XmlDocument
        ' With no resolver, the loader does not fetch external DTDs or entities.
        xDoc.XmlResolver = Nothing
        If e.Data.GetDataPresent("FileDrop") Then
            ' FileDrop gives an array of paths, and only the first dropped file is read.
            xDoc.Load(e.Data.GetData("FileDrop")(0))
        ElseIf e.Data.GetDataPresent("FileGroupDescriptor") Then
            ' Virtual files, such as dragged attachments, come as a stream under FileContents. If
            ' neither format is present, xDoc stays empty and the PurchaseOrders check below
            ' reports the error.
            xDoc.Load(e.Data.GetData("FileContents", True))
        End If
        Dim pos As System.Xml.XmlNode = xDoc.Item("PurchaseOrders")
        If pos Is Nothing Then
            MessageBox.Show("Finner ikke PurchaseOrders noden", "Feil format", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Item returns only the first matching child, so only one Order is imported per file.
        Dim order As System.Xml.XmlNode = pos.Item("Order")
        If order Is Nothing Then
            MessageBox.Show("Finner ikke Order noden", "Feil format", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim customer As System.Xml.XmlNode = order.Item("Customer")
        If customer IsNot Nothing Then
            If customer("CustomerNo") IsNot Nothing AndAlso customer("CustomerNo").InnerText <> String.Empty Then
                mOrder.Customer.CustomerNo = CInt(customer("CustomerNo").InnerText)
            Else
                ' Single quotes are doubled to keep the name literal intact. If no customer has
                ' exactly that name, the customer is cleared.
                If mOrder.Customer.Fetch("Name='" & customer("Name").InnerText.Replace("'", "''") & "'") = False Then
                    mOrder.Customer.Clear()
                End If
            End If
            ' An ID of 0 means neither lookup matched. The user then picks a customer, with the
            ' customer info from the file shown under the grid.
            If mOrder.Customer.ID = 0 Then
                Using ss As New GARSATOR.SmartSearch(Of PCKBO.Customer)
                    ' Lager litt plass til tekst
                    ss.Controls("DataGridView1").Height -= 20
                    Dim lbl As New System.Windows.Forms.Label
                    ' Each of these child elements must exist, or InnerText on Nothing throws.
                    lbl.Text = "Kundeinfo i fil: " & customer("Name").InnerText & ", " & customer("MailingAddress").InnerText _
                    & ", " & customer("MailingZip").InnerText & " " & customer("MailingCity").InnerText _
                    & ", e-post: " & customer("Email").InnerText _
                    & ", tlf: " & customer("Telephone").InnerText
                    lbl.AutoSize = True
                    lbl.Top = ss.Controls("DataGridView1").Bottom + 5
                    lbl.Left = ss.Controls("DataGridView1").Left
                    lbl.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Bottom
                    ss.Controls.Add(lbl)
                    ' Cancelling leaves the customer ID at 0.
                    If ss.ShowDialog = Windows.Forms.DialogResult.OK Then
                        mOrder.Customer.ID = ss.SelectedItem.ID
                    End If
                End Using
            End If
        End If

        ' The sender's OurRef becomes this order's YourRef.
        mOrder.YourRef = order("OurRef").InnerText
        mOrder.Reference = order("Reference").InnerText
        Dim orderlines As System.Xml.XmlNode = order("OrderLines")
        If orderlines IsNot Nothing Then
            Dim ospes As System.Xml.XmlNodeList = orderlines.SelectNodes("OrderLine")
            For Each ospe As System.Xml.XmlNode In ospes
                ' OrderLine-objektnr og artikelnr
                Dim orderline As New PCKBO.OrderLine(mOrder)
                ' The handler is attached before ArticleNo is set, so any size or color choice
                ' raised by the line is answered from the file's SizeColor text.
                AddHandler orderline.ChooseSizeColor, AddressOf SelectSizeColor
                Dim size_color_node As System.Xml.XmlElement = ospe("SizeColor")
                If size_color_node IsNot Nothing Then
                    CurrentSizeColor = size_color_node.InnerText
                Else
                    CurrentSizeColor = String.Empty
                End If
                Try
                    ' The EAN code is tried first and ArticleNo is the fallback. If both fail, the
                    ' outer catch keeps only the description, and the line is still added.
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
                    Touch.MessageBox.ShowBox("Finner ikke " & ospe("Description").InnerText & ControlChars.NewLine _
                    & ControlChars.NewLine & "Kontroller ordren!", "Finner ikke en vare", False)
                    orderline.SetDescription(ospe("Description").InnerText)
                End Try

                ' CDec parses with the current culture and throws on a non-numeric Count.
                orderline.Count = CDec(ospe("Count").InnerText)
                Dim info As System.Xml.XmlElement
                info = ospe("Info")
                If info IsNot Nothing Then
                    orderline.Info = info.InnerText
                End If

                mOrder.OrderLines.Add(orderline)
            Next
        End If

    End Sub

    Private Sub SelectSizeColor(ByVal sender As Object, ByVal e As PCKBO.ChooseSizeColorEventArgs)
        ' The first variant whose text exactly equals the file value wins.
        For Each sc As PCKBO.SizeColor In e.Article.SizeColors
            If sc.ToString = CurrentSizeColor Then
                e.SizeColorID = sc.ID
                Exit Sub
            End If
        Next
        ' A single variant is taken even when its text differs, for example a file value of
        ' "Red/M" against one variant named otherwise.
        If e.Article.SizeColors.Count = 1 Then
            e.SizeColorID = e.Article.SizeColors.Item(0).ID
            Exit Sub
        End If
        Using frm As New SelectSizeColorForm(e.Article.SizeColors, True)
            frm.Label1.Text = e.Article.Name & " - Angitt i filen:" & CurrentSizeColor
            ' OK also overrides the line count with the dialog's count. Cancel leaves e untouched.
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                e.SizeColorID = frm.SizeColor.ID
                e.Count = frm.Count
            End If
        End Using
    End Sub

    Private Sub orderform_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        ' check for our needed data format
        If e.Data.GetDataPresent("FileDrop") OrElse e.Data.GetDataPresent("FileGroupDescriptor", False) Then
            ' allow dragged items to be copied
            e.Effect = DragDropEffects.Copy
        End If

    End Sub

End Class
