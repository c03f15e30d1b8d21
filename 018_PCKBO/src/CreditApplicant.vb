''' <summary>
''' En kredittsøker fra nettbutikken: kontakten slik nettbutikken har den (WebShopCustomer), kunden
''' den er koblet til i kunderegisteret (ID 0 når den skal opprettes) og hvordan de ble koblet.
''' </summary>
<PELLANOR.PCKClass("WebShopCustomer,Customer,Match,CreditApproved", "", "Kredittsøker", "Kredittsøkere")>
Public Class CreditApplicant
    Private mMatch As CustomerMatchEnum

    Public Sub New()
        WebShopCustomer = New WebShopCustomer
    End Sub

    Public Sub New(ByVal webShopCustomer As WebShopCustomer)
        Me.WebShopCustomer = webShopCustomer
    End Sub

    Public Property WebShopCustomer As WebShopCustomer

    Public ReadOnly Property Customer As New Customer

    Public ReadOnly Property Match As CustomerMatchEnum
        Get
            Return mMatch
        End Get
    End Property

    ''' <summary>
    ''' Sann når nettbutikken har godkjent kreditten (kunden er sendt dit med kreditt).
    ''' </summary>
    Public ReadOnly Property CreditApproved As Boolean
        Get
            Return WebShopCustomer.creditApproved
        End Get
    End Property

    Public Sub SetMatch(ByVal match As CustomerMatchEnum)
        mMatch = match
    End Sub
End Class

''' <summary>
''' En kontakt slik nettbutikktjenesten sender den (feltnavnene er tjenestens).
''' </summary>
Public Class WebShopCustomer
    Public Property contactId As Integer
    Public Property name As String
    Public Property email As String
    Public Property fax As String
    Public Property invoiceAddress As String
    Public Property invoiceAddress2 As String
    Public Property invoicePostCity As String
    Public Property invoicePostNo As String
    Public Property orgNo As String
    Public Property phone1 As String
    Public Property invoiceOnEmail As Boolean
    Public Property creditApproved As Boolean
End Class
