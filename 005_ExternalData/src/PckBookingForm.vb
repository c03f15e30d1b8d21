' Lists the bookings in a time window around now as checkable orders and hands back one order
' through SelectedOrder. On load it asks PckBooking for the appointments. Button2 returns a single
' checked order as it is. For several checked orders it builds a merged order: the first order's
' id, description and customer, with every checked order's articles appended. If the orders
' involve more than one distinct customer, the user picks which customer to use. DialogResult is
' set to OK only after SelectedOrder is assigned, which PckBooking.GetOrder depends on.
Imports GARSATOR
Imports PELLANOR
Public Class PckBookingForm
    Public PckBooking As PckBooking
    Public MinutesBefore As Integer
    Public MinutesAfter As Integer
    Public SelectedOrder As iOrder

    Private Sub PckBookingForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' If either value is positive, both are used. Before 15 and after 0 gives a window from 15
        ' minutes ago until now. Otherwise the window is 30 minutes either side of now.
        If MinutesBefore > 0 OrElse MinutesAfter > 0 Then
            RefreshOrders(Now.AddMinutes(-MinutesBefore), Now.AddMinutes(MinutesAfter))
        Else
            RefreshOrders(Now.AddHours(-0.5), Now.AddHours(0.5))
        End If
    End Sub

    Private Sub RefreshOrders(ByVal fromDate As Date, ByVal toDate As Date)
        ' The title shows full date and time only when the window reaches another day.
        If fromDate.Date <> Now.Date OrElse toDate.Date <> Now.Date Then
            Me.Text = String.Format("Bookinger fra {0} til {1}", fromDate.ToString("g"), toDate.ToString("g"))
        Else
            Me.Text = String.Format("Bookinger fra {0} til {1}", fromDate.ToShortTimeString(), toDate.ToShortTimeString())
        End If

        Me.CheckedListBox1.Items.Clear()
        ' Exceptions from GetAppointments propagate out of Load.
        Me.CheckedListBox1.Items.AddRange(PckBooking.GetAppointments(fromDate, toDate).ToArray())

        ' A lone result is checked in advance, so the user can confirm straight away.
        If Me.CheckedListBox1.Items.Count = 1 Then
            Me.CheckedListBox1.SetItemChecked(0, True)
        End If


    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If CheckedListBox1.CheckedItems.Count > 1 Then
            ' A new Order and a copied article list keep the listed orders unchanged while
            ' articles are appended.
            Dim lOrder As New PckBooking.Order
            lOrder.Customer = CType(CheckedListBox1.CheckedItems(0), iOrder).Customer
            lOrder.Id = CType(CheckedListBox1.CheckedItems(0), iOrder).Id
            lOrder.Description = CType(CheckedListBox1.CheckedItems(0), iOrder).Description
            lOrder.Articles = New Generic.List(Of iArticle)(CType(CheckedListBox1.CheckedItems(0), iOrder).Articles)
            Dim lCustomers As New Generic.List(Of iCustomer)
            lCustomers.Add(lOrder.Customer)
            For i As Integer = 1 To CheckedListBox1.CheckedItems.Count - 1
                ' The first customer is added even if it is Nothing. Later customers are added
                ' only when present and not already listed by Id.
                If CType(CheckedListBox1.CheckedItems(i), iOrder).Customer IsNot Nothing AndAlso lCustomers.Contains(CType(CheckedListBox1.CheckedItems(i), iOrder).Customer) = False Then
                    lCustomers.Add(CType(CheckedListBox1.CheckedItems(i), iOrder).Customer)
                End If
                lOrder.Articles.AddRange(CType(CheckedListBox1.CheckedItems(i), iOrder).Articles)
            Next
            If lCustomers.Count > 1 Then
                Using CustomerSelectForm As New ButtonSelectForm(Of iCustomer)(New SmartList(Of iCustomer)(), 300, 40, "Avbryt")
                    For Each lCustomer As iCustomer In lCustomers
                        CustomerSelectForm.Items.Add(lCustomer)
                    Next
                    CustomerSelectForm.Text = "Hvilken kunde ønsker du at ordren skal lages på?"
                    If CustomerSelectForm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        If CustomerSelectForm.SelectedItem IsNot Nothing Then
                            lOrder.Customer = CustomerSelectForm.SelectedItem
                        Else
                            ' With no customer picked, the form stays open and no order is set.
                            Exit Sub
                        End If
                    Else
                        Exit Sub
                    End If
                End Using
            End If
            SelectedOrder = lOrder
        ElseIf CheckedListBox1.CheckedItems.Count > 0 Then
            SelectedOrder = CType(CheckedListBox1.CheckedItems(0), iOrder)
        Else
            ' With nothing checked, the button does nothing.
            Exit Sub
        End If
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
