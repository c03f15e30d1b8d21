Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace no.galderel.brreg

    ''' <summary>
    ''' SOAP client for the company register check (BrReg): the state of an organisation number in
    ''' Brønnøysundregistrene. The endpoint is the setting GaldeRel_no_galderel_brreg_BrReg; every
    ''' call sends the AuthenticationHeaderValue as a SOAP header.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),
     WebServiceBindingAttribute(Name:="BrRegSoap", [Namespace]:="https://GaldeRel.no/WebServices")>
    Public Class BrReg
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New
            Me.Url = CStr(My.MySettings.Default("GaldeRel_no_galderel_brreg_BrReg"))
        End Sub

        Public Property AuthenticationHeaderValue As AuthenticationHeader

        ''' <summary>
        ''' The register's state of the organisation number (nine digits).
        ''' </summary>
        <SoapHeaderAttribute("AuthenticationHeaderValue"),
         SoapDocumentMethodAttribute("https://GaldeRel.no/WebServices/CheckState", RequestNamespace:="https://GaldeRel.no/WebServices", ResponseNamespace:="https://GaldeRel.no/WebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function CheckState(ByVal orgNo As String) As Status
            Return CType(Me.Invoke("CheckState", New Object() {orgNo})(0), Status)
        End Function
    End Class

    <XmlTypeAttribute([Namespace]:="https://GaldeRel.no/WebServices"),
     XmlRootAttribute([Namespace]:="https://GaldeRel.no/WebServices", IsNullable:=False)>
    Public Class AuthenticationHeader
        Inherits SoapHeader
        Public Property UserName As String
        Public Property Password As String
    End Class

    <XmlTypeAttribute([Namespace]:="https://GaldeRel.no/WebServices")>
    Public Enum Status
        Active
        Bankrupt
        Liquidation
        VoluntaryLiquidation
        NotFound
        SubUnit
        IllegalNumber
        LookupFailed
    End Enum
End Namespace
