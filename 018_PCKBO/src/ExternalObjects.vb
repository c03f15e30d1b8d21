Namespace ExternalObjects

    ''' <summary>
    ''' En kommando fra en nettside (JSON) til ordren som er åpen i WebForm2: ordrefeltene og
    ''' linjene som skal legges til, om kunden skal opprettes eller oppdateres, og om skjemaet skal
    ''' bli stående åpent etterpå.
    ''' </summary>
    Public Class Command
        Public Property Order As Order
        Public Property DoNotClose As Boolean
        Public Property CreateCustomer As Boolean
        Public Property UpdateCustomer As Boolean
    End Class

    ''' <summary>
    ''' Ordrefeltene i en kommando; felt som mangler (Nothing) endrer ikke ordren.
    ''' </summary>
    Public Class Order
        Public Property Customer As Customer
        Public Property Employee As Employee
        Public Property Department As NoOrName
        Public Property Project As NoOrName
        Public Property OrderDate As Date?
        Public Property DeliveryDate As Date?
        Public Property InvoiceDate As Date?
        Public Property Info As String
        Public Property Reference As String
        Public Property YourRef As String
        Public Property DeliveryInfo As DeliveryInfo
        Public Property NetInvoiceFee As Decimal?
        Public Property ExternalRef As String
        Public Property OrderLines As List(Of OrderLine)
    End Class

    ''' <summary>
    ''' Kunden: kundenummer, eller organisasjonsnummer, telefon og e-post å lete etter, og
    ''' feltene en ny eller oppdatert kunde får.
    ''' </summary>
    Public Class Customer
        Public Property No As Integer
        Public Property CompanyNo As String
        Public Property Name As String
        Public Property Address As String
        Public Property Address2 As String
        Public Property Zip As String
        Public Property City As String
        Public Property Email As String
        Public Property Phone As String
    End Class

    ''' <summary>
    ''' Selgeren: nummer (ID) over 0, ellers navnet.
    ''' </summary>
    Public Class Employee
        Public Property No As Integer
        Public Property Name As String
    End Class

    ''' <summary>
    ''' Avdeling eller prosjekt: nummer (ID), ellers navnet.
    ''' </summary>
    Public Class NoOrName
        Public Property No As Integer?
        Public Property Name As String
    End Class

    Public Class DeliveryInfo
        Public Property Name As String
        Public Property Address As String
        Public Property Address2 As String
        Public Property Zip As String
        Public Property City As String
        Public Property Phone As String
    End Class

    Public Class Article
        Public Property No As String
    End Class

    ''' <summary>
    ''' En linje som legges til ordren; antall 1 når Quantity mangler.
    ''' </summary>
    Public Class OrderLine
        Public Property Article As Article
        Public Property Description As String
        Public Property Quantity As Decimal?
        Public Property Cost As Decimal?
        Public Property NetPrice As Decimal?
        Public Property GrossPrice As Decimal?
        Public Property Discount As Decimal?
        Public Property NetAmount As Decimal?
        Public Property GrossAmount As Decimal?
        Public Property Info As String
        Public Property Employee As Employee
        Public Property Department As NoOrName
        Public Property Project As NoOrName
        Public Property ExternalRef As String
    End Class
End Namespace
