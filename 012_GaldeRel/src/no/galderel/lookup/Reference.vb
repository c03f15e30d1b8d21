Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace no.galderel.lookup

    ''' <summary>
    ''' SOAP client for the company lookup service (LookupCustomerInfo): a company's register data,
    ''' roles, share holders, subsidiaries and accounts by organisation number. The endpoint is the
    ''' setting GaldeRel_no_galderel_lookup_LookupCustomerInfo; every call sends the
    ''' AuthenticationHeaderValue as a SOAP header.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),
     WebServiceBindingAttribute(Name:="LookupCustomerInfoSoap", [Namespace]:="https://GaldeRel.no/WebServices")>
    Public Class LookupCustomerInfo
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' The endpoint comes from the application setting when the client is constructed. Changing
        ''' the setting later does not affect an existing instance.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = CStr(My.MySettings.Default("GaldeRel_no_galderel_lookup_LookupCustomerInfo"))
        End Sub

        ''' <summary>
        ''' Both service methods name this property in SoapHeaderAttribute, so it has to be filled
        ''' in with user name and password before either call.
        ''' </summary>
        Public Property AuthenticationHeaderValue As AuthenticationHeader

        ''' <summary>
        ''' The company with this organisation number, or Nothing when the register has none.
        ''' </summary>
        <SoapHeaderAttribute("AuthenticationHeaderValue"),
         SoapDocumentMethodAttribute("https://GaldeRel.no/WebServices/LookupAccounting", RequestNamespace:="https://GaldeRel.no/WebServices", ResponseNamespace:="https://GaldeRel.no/WebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function LookupAccounting(ByVal companyId As Long) As CompanyInfo
            ' Invoke returns the response values as an object array, and index 0 is the method's
            ' return value, cast here to CompanyInfo.
            Return CType(Me.Invoke("LookupAccounting", New Object() {companyId})(0), CompanyInfo)
        End Function

        ''' <summary>
        ''' Personene som passer til et telefonnummer eller et navn (tom når ingen passer).
        ''' </summary>
        <SoapHeaderAttribute("AuthenticationHeaderValue"),
         SoapDocumentMethodAttribute("https://GaldeRel.no/WebServices/Lookup", RequestNamespace:="https://GaldeRel.no/WebServices", ResponseNamespace:="https://GaldeRel.no/WebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function Lookup(ByVal query As String) As CustomerInfo()
            ' The result is cast from Invoke's first returned value in the same way, as an array
            ' of CustomerInfo.
            Return CType(Me.Invoke("Lookup", New Object() {query})(0), CustomerInfo())
        End Function
    End Class

    ''' <summary>
    ''' This type has the same shape as the one in no.galderel.brreg but is a separate type. A
    ''' header object made for one client cannot be assigned to the other.
    ''' </summary>
    <XmlTypeAttribute([Namespace]:="https://GaldeRel.no/WebServices"),
     XmlRootAttribute([Namespace]:="https://GaldeRel.no/WebServices", IsNullable:=False)>
    Public Class AuthenticationHeader
        Inherits SoapHeader
        Public Property UserName As String
        Public Property Password As String
    End Class

    ''' <summary>
    ''' Company data as the service returns it. FoundationDate is kept as text, whereas
    ''' CreditRatingDate is a real date.
    ''' </summary>
    <XmlTypeAttribute([Namespace]:="https://GaldeRel.no/WebServices")>
    Public Class CompanyInfo
        Public Property Name As String
        ''' <summary>
        ''' Arrays such as HistoricalNames, Prokura and Signature hold one element per listed entry.
        ''' </summary>
        Public Property HistoricalNames As String()
        Public Property CompanyTypeName As String
        Public Property FoundationDate As String
        Public Property Status As String
        Public Property ContactName As String
        Public Property ContactRoleDescription As String
        ''' <summary>
        ''' The nullable properties with IsNullable=True read an element marked nil as Nothing. An
        ''' unknown share capital, employee count or rating date is therefore not confused with 0.
        ''' </summary>
        <XmlElement(IsNullable:=True)> Public Property ShareCapital As Decimal?
        Public Property Prokura As String()
        Public Property Signature As String()
        Public Property MotherName As String
        Public Property MotherCompanyId As String
        <XmlElement(IsNullable:=True)> Public Property NumberOfEmployees As Integer?
        ''' <summary>
        ''' RegisteredForVat is not nullable, so it reads as False whenever the element is missing.
        ''' </summary>
        Public Property RegisteredForVat As Boolean
        Public Property CreditRating As String
        <XmlElement(IsNullable:=True)> Public Property CreditRatingDate As Date?
        Public Property ShareHolders As ShareHolder()
        Public Property Roles As Role()
        Public Property Subsidiaries As Subsidiary()
        Public Property Accounting As AccountingYear()
    End Class

    <XmlTypeAttribute([Namespace]:="https://GaldeRel.no/WebServices")>
    Public Class ShareHolder
        Public Property Name As String
        ''' <summary>
        ''' Share is a plain Decimal, so a missing value reads as 0.
        ''' </summary>
        Public Property Share As Decimal
        Public Property CompanyId As String
    End Class

    <XmlTypeAttribute([Namespace]:="https://GaldeRel.no/WebServices")>
    Public Class Role
        ''' <summary>
        ''' XmlSerializer takes element names from property names, so these lowercase names have to
        ''' match the service's elements exactly. Renaming them would leave the fields empty after
        ''' deserialization.
        ''' </summary>
        Public Property name As String
        Public Property title As String
        Public Property birthDate As String
        Public Property CompanyId As String
    End Class

    <XmlTypeAttribute([Namespace]:="https://GaldeRel.no/WebServices")>
    Public Class Subsidiary
        Public Property CompanyId As String
        Public Property Name As String
        ''' <summary>
        ''' ShareInPercent is a Decimal that defaults to 0 when the element is missing.
        ''' </summary>
        Public Property ShareInPercent As Decimal
    End Class

    ''' <summary>One year of accounts: each account by its code (e.g. "LL", "LGR", "TR", "EKA").</summary>
    <XmlTypeAttribute([Namespace]:="https://GaldeRel.no/WebServices")>
    Public Class AccountingYear
        ''' <summary>
        ''' Year is kept as the text the service sends, not parsed into a number.
        ''' </summary>
        Public Property Year As String
        Public Property Currency As String
        ''' <summary>
        ''' Each Account pairs a code with its amount for this year, in the currency given by
        ''' Currency.
        ''' </summary>
        Public Property Accounts As Account()
    End Class

    <XmlTypeAttribute([Namespace]:="https://GaldeRel.no/WebServices")>
    Public Class CustomerInfo
        ''' <summary>
        ''' Only BirthDate is mapped. XmlSerializer ignores any other elements in a Lookup result.
        ''' </summary>
        <XmlElement(IsNullable:=True)> Public Property BirthDate As Date?
    End Class

    <XmlTypeAttribute([Namespace]:="https://GaldeRel.no/WebServices")>
    Public Class Account
        Public Property Code As String
        ''' <summary>
        ''' Amount is read as a Decimal and is 0 when the element is missing.
        ''' </summary>
        Public Property Amount As Decimal
    End Class
End Namespace
