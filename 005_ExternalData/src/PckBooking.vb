' Fetches booking appointments from a REST service using HTTP basic authentication and turns each
' one into an order with customer and service details. GetOrder opens PckBookingForm, which calls
' back into GetAppointments. That method makes one request for the time range, then one customer
' request and one service request per appointment, all through the single RestClient built in the
' constructor. Any status other than OK is raised as a WarningException carrying a message for the
' user. Failed customer or service lookups are swallowed, so the appointment is still listed,
' showing the customer id or having no article.
Imports RestSharp
Imports System.ComponentModel

Public Class PckBooking
    Implements iGetOrder

#Region "Client, Constructor"

    Private Client As RestClient

    Public Sub New(baseUrl As String, username As String, password As String)
        Me.Client = New RestClient(baseUrl)
        ' The JSON deserializer is registered for text/html, so responses labelled as HTML are
        ' still read as JSON.
        Me.Client.AddHandler("text/html", New RestSharp.Serialization.Json.JsonSerializer)
        Me.Client.Authenticator = New RestSharp.Authenticators.HttpBasicAuthenticator(username, password)
    End Sub

#End Region

#Region "iGetOrder"

    ''' <summary>
    ''' Returns the order chosen in the dialog, or Nothing unless the dialog closes with OK. When
    ''' both minute values are zero or less, the form uses its own default window.
    ''' </summary>
    Public Function GetOrder(minutesBefore As Integer, minutesAfter As Integer) As iOrder Implements iGetOrder.GetOrder

        Using PckBookingForm As PckBookingForm = New PckBookingForm With {.PckBooking = Me, .MinutesBefore = minutesBefore, .MinutesAfter = minutesAfter}
            If PckBookingForm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Return PckBookingForm.SelectedOrder
            End If
            Return Nothing
        End Using

    End Function

    Public Function GetOrder(id As Integer) As iOrder Implements iGetOrder.GetOrder
        Throw New NotImplementedException
    End Function

#End Region

#Region "internal"

    Friend Function GetAppointments(fromDateTime As DateTime, toDateTime As DateTime) As List(Of iOrder)

        ' The time format escapes its colons, so the separator is always ':' whatever the culture;
        ' half past two in the afternoon becomes "14:30:00".
        Dim req As RestRequest = New RestRequest("appointments/bydate/after_date={after_date}&before_date={before_date}")
        req.AddUrlSegment("after_date", fromDateTime.ToString("yyyy-MM-dd HH\:mm\:ss"))
        req.AddUrlSegment("before_date", toDateTime.ToString("yyyy-MM-dd HH\:mm\:ss"))

        ' Execute deserializes the body into the list. The outcome is judged by the status code
        ' below, not by an exception.
        Dim resp As IRestResponse(Of List(Of mAppointment)) = Me.Client.Execute(Of List(Of mAppointment))(req)

        If resp.StatusCode = Net.HttpStatusCode.OK Then
            Dim data As New List(Of iOrder)
            For Each jsRes As mAppointment In resp.Data
                Dim lOrder As New Order With {.Id = jsRes.id}

                Try
                    ' Any exception from the customer lookup is ignored and Customer stays
                    ' Nothing, so the description falls back to the numeric customer id.
                    lOrder.Customer = GetCustomer(jsRes.customerId)
                Catch ex As Exception
                End Try

                If lOrder.Customer IsNot Nothing Then
                    ' Produces text such as "09:00 - 09:30  " followed by the customer name. The
                    ' time format follows the current culture.
                    lOrder.Description = jsRes.start.ToShortTimeString & " - " & jsRes.end.ToShortTimeString & "  " & lOrder.Customer.Name
                Else
                    lOrder.Description = jsRes.start.ToShortTimeString & " - " & jsRes.end.ToShortTimeString & "  Kundeid " & jsRes.customerId
                End If

                ' An appointment ending on a day other than today gets its end date appended, so
                ' entries from a window that crosses midnight can be told apart.
                If jsRes.end.Date <> Now.Date Then
                    lOrder.Description &= " (" & jsRes.end.ToShortDateString & ")"
                End If

                ' Articles is set even when the service lookup fails, leaving it empty. The form
                ' copies and appends to these lists when merging orders, so it must never be
                ' Nothing.
                lOrder.Articles = New List(Of iArticle)

                Try
                    Dim lArticle As Article = GetService(jsRes.serviceId)
                    lOrder.Articles.Add(lArticle)
                Catch ex As Exception
                End Try


                data.Add(lOrder)
            Next
            Return data
        ElseIf resp.StatusCode = Net.HttpStatusCode.Unauthorized Then
            ' 401 and 404 get fixed messages; any other status reports its numeric code and
            ' description.
            Throw New WarningException("Feil brukernavn / passord")
        ElseIf resp.StatusCode = Net.HttpStatusCode.NotFound Then
            Throw New WarningException("Fant ikke booking siden")
        Else
            Throw New WarningException(String.Format("Feil ved henting av avtaler: {0} {1}", CInt(resp.StatusCode), resp.StatusDescription))
        End If

    End Function

#End Region

#Region "Private"

    ''' <summary>
    ''' The name comes from whichever of first and last name is not blank. A blank first name with
    ''' last name "B" gives "B", and "A" with "B" gives "A B". Missing text fields become empty
    ''' strings.
    ''' </summary>
    Private Function GetCustomer(id As Integer) As iCustomer
        Dim req As RestRequest = New RestRequest("customers/{id}")
        req.AddUrlSegment("id", CStr(id))

        Dim resp As IRestResponse(Of mCustomer) = Me.Client.Execute(Of mCustomer)(req)

        If resp.StatusCode = Net.HttpStatusCode.OK Then
            Dim lCustomer As New Customer

            lCustomer.Id = resp.Data.id
            If String.IsNullOrWhiteSpace(resp.Data.firstName) Then
                lCustomer.Name = If(resp.Data.lastName, String.Empty)
            ElseIf String.IsNullOrWhiteSpace(resp.Data.lastName) Then
                lCustomer.Name = If(resp.Data.firstName, String.Empty)
            Else
                lCustomer.Name = resp.Data.firstName & " " & resp.Data.lastName
            End If
            lCustomer.Address = If(resp.Data.address, String.Empty)
            lCustomer.Zip = If(resp.Data.zip, String.Empty)
            lCustomer.City = If(resp.Data.city, String.Empty)
            lCustomer.Email = If(resp.Data.email, String.Empty)
            lCustomer.Phone = If(resp.Data.phone, String.Empty)
            lCustomer.Notes = If(resp.Data.notes, String.Empty)

            Return lCustomer

        ElseIf resp.StatusCode = Net.HttpStatusCode.Unauthorized Then
            Throw New WarningException("Feil brukernavn / passord")
        ElseIf resp.StatusCode = Net.HttpStatusCode.NotFound Then
            Throw New WarningException("Fant ingen oppføringer")
        Else
            Throw New WarningException(String.Format("Feil ved henting av avtaler: {0} {1}", CInt(resp.StatusCode), resp.StatusDescription))
        End If
    End Function

    ''' <summary>
    ''' Maps one service to an Article whose name defaults to empty. Status handling is the same as
    ''' in GetCustomer.
    ''' </summary>
    Private Function GetService(id As Integer) As iArticle
        Dim req As RestRequest = New RestRequest("services/{id}")
        req.AddUrlSegment("id", CStr(id))

        Dim resp As IRestResponse(Of mService) = Me.Client.Execute(Of mService)(req)

        If resp.StatusCode = Net.HttpStatusCode.OK Then

            Return New Article With {.Id = resp.Data.id, .Name = If(resp.Data.name, String.Empty), .Price = resp.Data.price}

        ElseIf resp.StatusCode = Net.HttpStatusCode.Unauthorized Then
            Throw New WarningException("Feil brukernavn / passord")
        ElseIf resp.StatusCode = Net.HttpStatusCode.NotFound Then
            Throw New WarningException("Fant ingen oppføringer")
        Else
            Throw New WarningException(String.Format("Feil ved henting av avtaler: {0} {1}", CInt(resp.StatusCode), resp.StatusDescription))
        End If
    End Function


#End Region

#Region "External Classes"
    Public Class Customer
        Implements iCustomer

        Public Property Id As Integer Implements iCustomer.Id
        Public Property Name As String Implements iCustomer.Name
        Public Property Address As String Implements iCustomer.Address
        Public Property Zip As String Implements iCustomer.Zip
        Public Property City As String Implements iCustomer.City
        Public Property Phone As String Implements iCustomer.Phone
        Public Property Email As String Implements iCustomer.Email
        Public Property Notes As String Implements iCustomer.Notes

        ''' <summary>
        ''' The value shown when customers are listed for the user to choose from.
        ''' </summary>
        Public Overrides Function ToString() As String Implements iCustomer.ToString
            Return Name
        End Function

        ''' <summary>
        ''' Equality is by Id alone, against any iCustomer. The form's Contains relies on this to
        ''' skip a customer repeated across checked orders.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean

            Dim c As iCustomer = TryCast(obj, iCustomer)

            If c Is Nothing Then
                Return False
            Else
                Return Id = c.Id
            End If
        End Function

    End Class

    Public Class Article
        Implements iArticle

        Public Property Id As Integer Implements iArticle.Id
        Public Property Name As String Implements iArticle.Name
        Public Property Price As Decimal Implements iArticle.Price

    End Class

    Public Class Order
        Implements iOrder

        Public Property Id As Integer Implements iOrder.Id
        Public Property Description As String Implements iOrder.Description
        Public Property Customer As iCustomer Implements iOrder.Customer
        Public Property Articles As List(Of iArticle) Implements iOrder.Articles

        ''' <summary>
        ''' The CheckedListBox in the form displays each order through this.
        ''' </summary>
        Public Overrides Function ToString() As String Implements iOrder.ToString
            Return Description
        End Function

    End Class
#End Region

#Region "Json Response Classes"
    ''' <summary>
    ''' Property names match the JSON fields. End is bracketed because it is a keyword.
    ''' </summary>
    Private Class mAppointment
        Public Property id As Integer
        Public Property book As DateTime
        Public Property start As DateTime
        Public Property [end] As DateTime
        Public Property notes As String
        Public Property customerId As Integer
        Public Property providerId As Integer
        Public Property serviceId As Integer
    End Class

    Private Class mCustomer
        Public Property id As Integer
        Public Property firstName As String
        Public Property lastName As String
        Public Property email As String
        Public Property phone As String
        Public Property address As String
        Public Property city As String
        Public Property zip As String
        Public Property notes As String
    End Class

    Public Class mService
        Public Property id As Integer
        Public Property name As String
        Public Property price As Decimal
    End Class

#End Region

End Class
