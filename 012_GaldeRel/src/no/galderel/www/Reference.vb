' SOAP client proxy for a remote service with two Boolean queries: IsRegistered by integer company
' number and IsRegisteredPeppol by an ICD string plus company number string. Each query has a
' blocking form and an Async pair. The blocking form sends the request with
' AuthenticationHeaderValue as a SOAP header and casts the first result. The Async pair starts the
' call and routes its completion through a private callback, which raises a Completed event with
' typed args whose Result rethrows any stored error or cancellation. The shadowed Url and
' UseDefaultCredentials track whether credentials were chosen explicitly. Default credentials
' enabled for a localhost service are then switched off if the URL moves to another host.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace no.galderel.www
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ElmaSoap", [Namespace]:="https://GaldeRel.no/WebServices")>  _
    Public Class Elma
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Backs AuthenticationHeaderValue, which both operations name in SoapHeaderAttribute, so
        ''' whatever UserName and Password it holds at call time go out with each request.
        ''' </summary>
        Private authenticationHeaderValueField As AuthenticationHeader
        
        ''' <summary>
        ''' Completion delegate, created on the first IsRegisteredAsync call and reused by later
        ''' ones.
        ''' </summary>
        Private IsRegisteredOperationCompleted As System.Threading.SendOrPostCallback
        
        Private IsRegisteredPeppolOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor itself turned on default credentials for a localhost
        ''' endpoint; any explicit assignment sets it to true.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' The endpoint comes from application settings, and assigning through Me.Url runs the
            ' shadowed setter below.
            Me.Url = My.MySettings.Default.GaldeRel_no_galderel_www_Elma
            ' A localhost endpoint on port 1024 or higher gets default credentials, with the flag
            ' left false so a later move away from localhost can undo it.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Property AuthenticationHeaderValue() As AuthenticationHeader
            Get
                Return Me.authenticationHeaderValueField
            End Get
            Set
                Me.authenticationHeaderValueField = value
            End Set
        End Property
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Marks the choice as explicit, so the Url setter never resets it afterwards.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event IsRegisteredCompleted As IsRegisteredCompletedEventHandler
        
        Public Event IsRegisteredPeppolCompleted As IsRegisteredPeppolCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthenticationHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://GaldeRel.no/WebServices/IsRegistered", RequestNamespace:="https://GaldeRel.no/WebServices", ResponseNamespace:="https://GaldeRel.no/WebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IsRegistered(ByVal companyNo As Integer) As Boolean
            ' Invoke looks up the method by name, serializes companyNo, and blocks until the
            ' response arrives; results(0) holds the service's return value.
            Dim results() As Object = Me.Invoke("IsRegistered", New Object() {companyNo})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub IsRegisteredAsync(ByVal companyNo As Integer)
            Me.IsRegisteredAsync(companyNo, Nothing)
        End Sub
        
        Public Overloads Sub IsRegisteredAsync(ByVal companyNo As Integer, ByVal userState As Object)
            If (Me.IsRegisteredOperationCompleted Is Nothing) Then
                Me.IsRegisteredOperationCompleted = AddressOf Me.OnIsRegisteredOperationCompleted
            End If
            ' userState travels with the call, so CancelAsync can target it and the Completed
            ' event args return it.
            Me.InvokeAsync("IsRegistered", New Object() {companyNo}, Me.IsRegisteredOperationCompleted, userState)
        End Sub
        
        Private Sub OnIsRegisteredOperationCompleted(ByVal arg As Object)
            ' With no subscribers the completion is dropped, including any error the call
            ' produced.
            If (Not (Me.IsRegisteredCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The untyped InvokeCompletedEventArgs is repacked into typed args, so the Boolean
                ' result is read through Result.
                RaiseEvent IsRegisteredCompleted(Me, New IsRegisteredCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthenticationHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://GaldeRel.no/WebServices/IsRegisteredPeppol", RequestNamespace:="https://GaldeRel.no/WebServices", ResponseNamespace:="https://GaldeRel.no/WebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IsRegisteredPeppol(ByVal ICD As String, ByVal companyNo As String) As Boolean
            ' Arguments are serialized in declaration order, ICD first, so this array must match
            ' the method signature.
            Dim results() As Object = Me.Invoke("IsRegisteredPeppol", New Object() {ICD, companyNo})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub IsRegisteredPeppolAsync(ByVal ICD As String, ByVal companyNo As String)
            Me.IsRegisteredPeppolAsync(ICD, companyNo, Nothing)
        End Sub
        
        Public Overloads Sub IsRegisteredPeppolAsync(ByVal ICD As String, ByVal companyNo As String, ByVal userState As Object)
            If (Me.IsRegisteredPeppolOperationCompleted Is Nothing) Then
                Me.IsRegisteredPeppolOperationCompleted = AddressOf Me.OnIsRegisteredPeppolOperationCompleted
            End If
            ' Mirrors IsRegisteredAsync, with its own lazily created completion delegate.
            Me.InvokeAsync("IsRegisteredPeppol", New Object() {ICD, companyNo}, Me.IsRegisteredPeppolOperationCompleted, userState)
        End Sub
        
        Private Sub OnIsRegisteredPeppolOperationCompleted(ByVal arg As Object)
            ' As with IsRegistered, the outcome is discarded when nothing is subscribed.
            If (Not (Me.IsRegisteredPeppolCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent IsRegisteredPeppolCompleted(Me, New IsRegisteredPeppolCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels a pending async call that was started with the same userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL throws here instead of returning false.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' SOAP header element in the service namespace that carries UserName and Password as plain
    ''' strings; the proxy attaches it through AuthenticationHeaderValue.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://GaldeRel.no/WebServices"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="https://GaldeRel.no/WebServices", IsNullable:=false)>  _
    Public Class AuthenticationHeader
        Inherits System.Web.Services.Protocols.SoapHeader
        
        Private userNameField As String
        
        Private passwordField As String
        
        ''' <summary>
        ''' Backs AnyAttr, which collects any extra XML attributes found on the header element
        ''' during deserialization.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute
        
        Public Property UserName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                Me.userNameField = value
            End Set
        End Property
        
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAnyAttributeAttribute()>  _
        Public Property AnyAttr() As System.Xml.XmlAttribute()
            Get
                Return Me.anyAttrField
            End Get
            Set
                Me.anyAttrField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IsRegisteredCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only the proxy's completion callbacks create these; results is the array from
        ''' InvokeCompletedEventArgs.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws if the call failed or was cancelled, so reading Result never yields a
                ' default False for an unsuccessful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IsRegisteredPeppolCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Same shape as IsRegisteredCompletedEventArgs, filled by the IsRegisteredPeppol
        ''' completion callback.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                ' As in IsRegisteredCompletedEventArgs, a failed or cancelled call throws here
                ' before results is touched.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
End Namespace
