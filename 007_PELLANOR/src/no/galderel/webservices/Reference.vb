Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

' Client proxy for the e-mail web service (EmailTracking). Its address comes from the setting
' PELLANOR_no_galderel_webservices_EmailTracking.
Namespace no.galderel.webservices

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="EmailTrackingSoap", [Namespace]:="https://WebServices.GaldeRel.no/WebServices")>  _
    Partial Public Class EmailTracking
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Private SendEmailWithoutTrackingOperationCompleted As System.Threading.SendOrPostCallback

        '''<remarks/>
        Public Sub New()
            MyBase.New
            Me.Url = Global.PELLANOR.Settings.Default.PELLANOR_no_galderel_webservices_EmailTracking
        End Sub

        '''<remarks/>
        Public Event SendEmailWithoutTrackingCompleted As SendEmailWithoutTrackingCompletedEventHandler

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://WebServices.GaldeRel.no/WebServices/SendEmail", RequestNamespace:="https://WebServices.GaldeRel.no/WebServices", ResponseNamespace:="https://WebServices.GaldeRel.no/WebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendEmail(ByVal licenceNo As String, ByVal encryptedLicenceNo As String, ByVal from As String, ByVal fromName As String, ByVal recipients As String, ByVal subject As String, ByVal body As String, ByVal attachments() As EmailAttachment) As SendEmailReturn
            Dim results As Object() = Me.Invoke("SendEmail", New Object() {licenceNo, encryptedLicenceNo, from, fromName, recipients, subject, body, attachments})
            Return CType(results(0),SendEmailReturn)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://WebServices.GaldeRel.no/WebServices/SendEmailWithoutTracking", RequestNamespace:="https://WebServices.GaldeRel.no/WebServices", ResponseNamespace:="https://WebServices.GaldeRel.no/WebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendEmailWithoutTracking(ByVal encryptedFrom As String, ByVal from As String, ByVal fromName As String, ByVal recipients As String, ByVal subject As String, ByVal body As String, ByVal attachments() As EmailAttachment, ByVal licenceNo As String, ByVal cc As String, ByVal bcc As String) As SendEmailReturn
            Dim results As Object() = Me.Invoke("SendEmailWithoutTracking", New Object() {encryptedFrom, from, fromName, recipients, subject, body, attachments, licenceNo, cc, bcc})
            Return CType(results(0),SendEmailReturn)
        End Function

        '''<remarks/>
        Public Overloads Sub SendEmailWithoutTrackingAsync(ByVal encryptedFrom As String, ByVal from As String, ByVal fromName As String, ByVal recipients As String, ByVal subject As String, ByVal body As String, ByVal attachments() As EmailAttachment, ByVal licenceNo As String, ByVal cc As String, ByVal bcc As String, ByVal userState As Object)
            If (Me.SendEmailWithoutTrackingOperationCompleted Is Nothing) Then
                Me.SendEmailWithoutTrackingOperationCompleted = AddressOf Me.OnSendEmailWithoutTrackingOperationCompleted
            End If
            Me.InvokeAsync("SendEmailWithoutTracking", New Object() {encryptedFrom, from, fromName, recipients, subject, body, attachments, licenceNo, cc, bcc}, Me.SendEmailWithoutTrackingOperationCompleted, userState)
        End Sub

        Private Sub OnSendEmailWithoutTrackingOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendEmailWithoutTrackingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendEmailWithoutTrackingCompleted(Me, New SendEmailWithoutTrackingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
    End Class

    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://WebServices.GaldeRel.no/WebServices")>  _
    Partial Public Class EmailAttachment

        Private dataField() As Byte
        Private nameField As String
        Private attachmentTypeField As AttachmentTypeEnum
        Private attachmentIdField As Integer

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Property Data() As Byte()
            Get
                Return Me.dataField
            End Get
            Set
                Me.dataField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property AttachmentType() As AttachmentTypeEnum
            Get
                Return Me.attachmentTypeField
            End Get
            Set
                Me.attachmentTypeField = value
            End Set
        End Property

        '''<remarks/>
        Public Property AttachmentId() As Integer
            Get
                Return Me.attachmentIdField
            End Get
            Set
                Me.attachmentIdField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://WebServices.GaldeRel.no/WebServices")>  _
    Public Enum AttachmentTypeEnum
        '''<remarks/>
        Unknown
        '''<remarks/>
        PDF
    End Enum

    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://WebServices.GaldeRel.no/WebServices")>  _
    Public Enum SendEmailReturn
        '''<remarks/>
        Success
        '''<remarks/>
        EmailTrackingDeactivated
        '''<remarks/>
        EmptyFrom
        '''<remarks/>
        EmptyTo
        '''<remarks/>
        MalformedFrom
        '''<remarks/>
        MalformedTo
        '''<remarks/>
        NoEmailTracking
        '''<remarks/>
        SendingError
        '''<remarks/>
        SQLError
        '''<remarks/>
        WrongPassword
    End Enum

    '''<remarks/>
    Public Delegate Sub SendEmailWithoutTrackingCompletedEventHandler(ByVal sender As Object, ByVal e As SendEmailWithoutTrackingCompletedEventArgs)

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SendEmailWithoutTrackingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As SendEmailReturn
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SendEmailReturn)
            End Get
        End Property
    End Class
End Namespace
