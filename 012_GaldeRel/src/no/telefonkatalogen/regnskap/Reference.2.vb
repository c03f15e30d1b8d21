Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace no.telefonkatalogen.regnskap
    
    ''' <summary>
    ''' Completion data for the asynchronous getAccountingInfo call. It carries the outcome flags
    ''' from the base AsyncCompletedEventArgs plus the raw results array, and only Result turns that
    ''' array into a typed value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getAccountingInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' The results array is stored as given; Result reads element 0 later.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base constructor stores the error, cancellation flag and userState.
            ' RaiseExceptionIfNecessary in Result later checks the error and cancellation flag
            ' before the payload is touched.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The cast runs at run time. A results array whose element 0 is not a TkbAccountingInfo
        ''' raises InvalidCastException here, and an element 0 of Nothing comes back as Nothing.
        ''' </summary>
        Public ReadOnly Property Result() As TkbAccountingInfo
            Get
                ' This throws if the call failed or was cancelled: TargetInvocationException wraps
                ' Error, and cancellation gives InvalidOperationException. Check Error and
                ' Cancelled first.
                Me.RaiseExceptionIfNecessary
                ' The service returns a single value, so the payload is always element 0 of the
                ' results array.
                Return CType(Me.results(0),TkbAccountingInfo)
            End Get
        End Property
    End Class
    
End Namespace

Namespace no.telefonkatalogen.bedrift
    
    ''' <summary>
    ''' SOAP client for a directory service with six operations. Each operation has a blocking
    ''' method, two Async overloads, a private completion callback and a public Completed event. The
    ''' Url and UseDefaultCredentials shadows share one flag, so credentials switched on for a local
    ''' endpoint are switched off again when the endpoint moves away.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="TelefonkatalogenBinding", [Namespace]:="http://online.telefonkatalogen.no")>  _
    Public Class Telefonkatalogen
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each cached callback starts as Nothing. The matching Async method fills it on first use,
        ''' and InvokeAsync is handed the same delegate on every later call.
        ''' </summary>
        Private searchxmlOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for lookupxmlAsync, filled on first use like the others.
        ''' </summary>
        Private lookupxmlOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for searchxmlVCardAsync.
        ''' </summary>
        Private searchxmlVCardOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for lookupxmlVCardAsync.
        ''' </summary>
        Private lookupxmlVCardOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for searchAsync.
        ''' </summary>
        Private searchOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for lookupAsync.
        ''' </summary>
        Private lookupOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False means the current credentials setting was chosen by the constructor for a local
        ''' endpoint, so the Url setter may undo it. True means a caller or the constructor's
        ''' non-local branch fixed it, so Url changes leave it alone. It starts False until the
        ''' constructor decides.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            ' The base constructor runs first. The Me.Url assignment below then goes through the
            ' shadowed Url setter in this class rather than straight to the base property.
            MyBase.New
            ' The endpoint comes from application settings, so it can be changed without
            ' rebuilding.
            Me.Url = My.MySettings.Default.GaldeRel_no_telefonkatalogen_bedrift_Telefonkatalogen
            ' A URL counts as local only when its host is localhost and its port is 1024 or
            ' higher. For example, a localhost URL on port 8080 takes this branch, while a
            ' localhost URL with no port (port 80) takes the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must follow the line above: the shadowed UseDefaultCredentials setter marks
                ' the flag as explicit, so it is reset here to record that the credentials were
                ' switched on automatically.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint, default credentials are left at the base default.
                ' Marking the flag explicit means no later Url change will alter them either.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Because this is Shadows rather than Overrides, code that sets Url through a base-class
        ''' reference reaches MyBase.Url directly and skips the credential logic below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Credentials are cleared only when three things hold: the old URL is local, the
                ' flag is False, and the new URL is not local. Example: the flag is False, the
                ' base URL is localhost on port 8080, and the new value names a remote host, so
                ' credentials go off. A move from one local port to another keeps them. AndAlso
                ' means the new value is parsed only if the first two tests pass.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property directly so the flag stays unset. A caller's
                    ' own choice is never overwritten.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base URL changes only after the credential check. If
                ' IsLocalFileSystemWebService throws on the new value, the old URL stays in place.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like Url, this is Shadows. Assigning UseDefaultCredentials through a base-class
        ''' reference does not set the explicit flag.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Once a caller assigns this property, later Url changes leave the credentials
                ' setting alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' The base class posts each completion callback through the synchronization context
        ''' captured when InvokeAsync was called. Handlers of these events therefore run on that
        ''' context, for example a UI thread, rather than on the network thread.
        ''' </summary>
        Public Event searchxmlCompleted As searchxmlCompletedEventHandler
        
        Public Event lookupxmlCompleted As lookupxmlCompletedEventHandler
        
        Public Event searchxmlVCardCompleted As searchxmlVCardCompletedEventHandler
        
        Public Event lookupxmlVCardCompleted As lookupxmlVCardCompletedEventHandler
        
        Public Event searchCompleted As searchCompletedEventHandler
        
        Public Event lookupCompleted As lookupCompletedEventHandler
        
        ''' <summary>
        ''' The request and response element names and the namespace must match the service's
        ''' contract exactly. With Wrapped style, qry is sent as a child of searchxmlDoc, and the
        ''' reply is read from searchxmlResponseDoc.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("searchxml", RequestElementName:="searchxmlDoc", RequestNamespace:="http://online.telefonkatalogen.no", ResponseElementName:="searchxmlResponseDoc", ResponseNamespace:="http://online.telefonkatalogen.no", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function searchxml(ByVal qry As String) As <System.Xml.Serialization.XmlElementAttribute("search")> SearchType
            ' Invoke returns the return value at index 0. A SOAP fault surfaces here as
            ' SoapException, and transport failures as WebException.
            Dim results() As Object = Me.Invoke("searchxml", New Object() {qry})
            ' The attribute on searchxml maps the reply's search element to SearchType, so element
            ' 0 arrives already deserialized and the cast only narrows it from Object.
            Return CType(results(0),SearchType)
        End Function
        
        ''' <summary>
        ''' This overload just forwards with Nothing as userState, so the caller cannot tell its
        ''' completions apart from other calls made without state.
        ''' </summary>
        Public Overloads Sub searchxmlAsync(ByVal qry As String)
            ' With a Nothing userState, this call cannot be singled out by CancelAsync.
            Me.searchxmlAsync(qry, Nothing)
        End Sub
        
        Public Overloads Sub searchxmlAsync(ByVal qry As String, ByVal userState As Object)
            ' The completion delegate is created on the first async call and reused for every
            ' later one.
            If (Me.searchxmlOperationCompleted Is Nothing) Then
                ' AddressOf binds the callback to this instance. The cached delegate keeps
                ' pointing at the same method for the life of the proxy.
                Me.searchxmlOperationCompleted = AddressOf Me.OnsearchxmlOperationCompleted
            End If
            ' userState travels back in the completed event args. CancelAsync also uses it to find
            ' this call.
            Me.InvokeAsync("searchxml", New Object() {qry}, Me.searchxmlOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The base class calls this method with the InvokeCompletedEventArgs that it built for the
        ''' finished call, so the cast below matches what InvokeAsync supplies.
        ''' </summary>
        Private Sub OnsearchxmlOperationCompleted(ByVal arg As Object)
            ' This is the hidden backing field of the searchxmlCompleted event. With no handler
            ' attached, the result and any error are discarded without notice.
            If (Not (Me.searchxmlCompletedEvent) Is Nothing) Then
                ' Results, Error, Cancelled and UserState are passed unchanged into the typed
                ' event args. Its Result property casts element 0 later.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A failed or cancelled call still raises the event. Handlers must check Error and
                ' Cancelled before reading Result.
                RaiseEvent searchxmlCompleted(Me, New searchxmlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same wrapped, literal message shape as searchxml, using lookupxmlDoc and
        ''' lookupxmlResponseDoc. The reply's listing element is deserialized into ListingType.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("lookupxml", RequestElementName:="lookupxmlDoc", RequestNamespace:="http://online.telefonkatalogen.no", ResponseElementName:="lookupxmlResponseDoc", ResponseNamespace:="http://online.telefonkatalogen.no", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function lookupxml(ByVal qry As String) As <System.Xml.Serialization.XmlElementAttribute("listing")> ListingType
            ' A SOAP fault surfaces here as SoapException, as it does in searchxml.
            Dim results() As Object = Me.Invoke("lookupxml", New Object() {qry})
            ' Element 0 is the only return value. No out parameters are declared, so the array
            ' holds nothing else that is read.
            Return CType(results(0),ListingType)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing userState, like the other single-argument overloads.
        ''' </summary>
        Public Overloads Sub lookupxmlAsync(ByVal qry As String)
            Me.lookupxmlAsync(qry, Nothing)
        End Sub
        
        ''' <summary>
        ''' Follows the same create-once, then InvokeAsync pattern as searchxmlAsync, with its own
        ''' cached delegate.
        ''' </summary>
        Public Overloads Sub lookupxmlAsync(ByVal qry As String, ByVal userState As Object)
            If (Me.lookupxmlOperationCompleted Is Nothing) Then
                Me.lookupxmlOperationCompleted = AddressOf Me.OnlookupxmlOperationCompleted
            End If
            ' The operation name must match the SoapDocumentMethod attribute on lookupxml, because
            ' InvokeAsync finds the message layout by that name.
            Me.InvokeAsync("lookupxml", New Object() {qry}, Me.lookupxmlOperationCompleted, userState)
        End Sub
        
        Private Sub OnlookupxmlOperationCompleted(ByVal arg As Object)
            ' With no lookupxmlCompleted handler, the outcome of the call is dropped, including
            ' any error.
            If (Not (Me.lookupxmlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers must check Error and Cancelled before reading Result, or Result throws.
                RaiseEvent lookupxmlCompleted(Me, New lookupxmlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The request and response are wrapped in searchxmlVCardDoc and searchxmlVCardResponseDoc,
        ''' and the reply's search_vcard element becomes a SearchVCardType.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("searchxmlVCard", RequestElementName:="searchxmlVCardDoc", RequestNamespace:="http://online.telefonkatalogen.no", ResponseElementName:="searchxmlVCardResponseDoc", ResponseNamespace:="http://online.telefonkatalogen.no", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function searchxmlVCard(ByVal qry As String) As <System.Xml.Serialization.XmlElementAttribute("search_vcard")> SearchVCardType
            ' Faults and transport errors propagate from Invoke just as in searchxml.
            Dim results() As Object = Me.Invoke("searchxmlVCard", New Object() {qry})
            ' Element 0 holds the deserialized search_vcard payload.
            Return CType(results(0),SearchVCardType)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing userState.
        ''' </summary>
        Public Overloads Sub searchxmlVCardAsync(ByVal qry As String)
            Me.searchxmlVCardAsync(qry, Nothing)
        End Sub
        
        ''' <summary>
        ''' The completion delegate is created once and reused, as in the other Async methods.
        ''' </summary>
        Public Overloads Sub searchxmlVCardAsync(ByVal qry As String, ByVal userState As Object)
            If (Me.searchxmlVCardOperationCompleted Is Nothing) Then
                Me.searchxmlVCardOperationCompleted = AddressOf Me.OnsearchxmlVCardOperationCompleted
            End If
            ' The name passed must equal the SoapDocumentMethod action name on searchxmlVCard.
            Me.InvokeAsync("searchxmlVCard", New Object() {qry}, Me.searchxmlVCardOperationCompleted, userState)
        End Sub
        
        Private Sub OnsearchxmlVCardOperationCompleted(ByVal arg As Object)
            ' The event is raised only when a handler is attached.
            If (Not (Me.searchxmlVCardCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState go through unchanged, and the typed args expose
                ' element 0 as the result.
                RaiseEvent searchxmlVCardCompleted(Me, New searchxmlVCardCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Uses the lookupxmlVCardDoc and lookupxmlVCardResponseDoc wrappers. The reply's
        ''' listing_vcard element is deserialized into ListingVCardType.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("lookupxmlVCard", RequestElementName:="lookupxmlVCardDoc", RequestNamespace:="http://online.telefonkatalogen.no", ResponseElementName:="lookupxmlVCardResponseDoc", ResponseNamespace:="http://online.telefonkatalogen.no", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function lookupxmlVCard(ByVal qry As String) As <System.Xml.Serialization.XmlElementAttribute("listing_vcard")> ListingVCardType
            ' Faults and transport errors propagate from here, as in the other blocking calls.
            Dim results() As Object = Me.Invoke("lookupxmlVCard", New Object() {qry})
            ' Element 0 is the typed listing_vcard payload.
            Return CType(results(0),ListingVCardType)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing userState.
        ''' </summary>
        Public Overloads Sub lookupxmlVCardAsync(ByVal qry As String)
            Me.lookupxmlVCardAsync(qry, Nothing)
        End Sub
        
        ''' <summary>
        ''' The delegate is cached on the first call and reused after that.
        ''' </summary>
        Public Overloads Sub lookupxmlVCardAsync(ByVal qry As String, ByVal userState As Object)
            If (Me.lookupxmlVCardOperationCompleted Is Nothing) Then
                Me.lookupxmlVCardOperationCompleted = AddressOf Me.OnlookupxmlVCardOperationCompleted
            End If
            ' The operation name must match the attribute on lookupxmlVCard.
            Me.InvokeAsync("lookupxmlVCard", New Object() {qry}, Me.lookupxmlVCardOperationCompleted, userState)
        End Sub
        
        Private Sub OnlookupxmlVCardOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the completion is ignored.
            If (Not (Me.lookupxmlVCardCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw results array goes into the event args, and Result unpacks element 0
                ' later.
                RaiseEvent lookupxmlVCardCompleted(Me, New lookupxmlVCardCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike the xml variants, the reply's body element is mapped to a plain String. The
        ''' caller receives the text as sent, with no typed object model.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("search", RequestElementName:="searchDoc", RequestNamespace:="http://online.telefonkatalogen.no", ResponseElementName:="searchResponseDoc", ResponseNamespace:="http://online.telefonkatalogen.no", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function search(ByVal qry As String) As <System.Xml.Serialization.XmlElementAttribute("body")> String
            ' Faults and transport errors propagate from Invoke here too.
            Dim results() As Object = Me.Invoke("search", New Object() {qry})
            ' The cast only narrows Object to String. An absent body element gives Nothing, not an
            ' empty string.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing userState.
        ''' </summary>
        Public Overloads Sub searchAsync(ByVal qry As String)
            Me.searchAsync(qry, Nothing)
        End Sub
        
        ''' <summary>
        ''' The delegate is created once and reused.
        ''' </summary>
        Public Overloads Sub searchAsync(ByVal qry As String, ByVal userState As Object)
            If (Me.searchOperationCompleted Is Nothing) Then
                Me.searchOperationCompleted = AddressOf Me.OnsearchOperationCompleted
            End If
            ' The name must match the SoapDocumentMethod attribute on search.
            Me.InvokeAsync("search", New Object() {qry}, Me.searchOperationCompleted, userState)
        End Sub
        
        Private Sub OnsearchOperationCompleted(ByVal arg As Object)
            ' The event fires only when a handler is attached.
            If (Not (Me.searchCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers must check Error and Cancelled before reading Result.
                RaiseEvent searchCompleted(Me, New searchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same String-returning shape as search, using the lookupDoc and lookupResponseDoc
        ''' wrappers.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("lookup", RequestElementName:="lookupDoc", RequestNamespace:="http://online.telefonkatalogen.no", ResponseElementName:="lookupResponseDoc", ResponseNamespace:="http://online.telefonkatalogen.no", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function lookup(ByVal qry As String) As <System.Xml.Serialization.XmlElementAttribute("body")> String
            ' Faults and transport errors propagate from Invoke.
            Dim results() As Object = Me.Invoke("lookup", New Object() {qry})
            ' The body element's text comes back without any parsing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing userState.
        ''' </summary>
        Public Overloads Sub lookupAsync(ByVal qry As String)
            Me.lookupAsync(qry, Nothing)
        End Sub
        
        ''' <summary>
        ''' The delegate is created once and reused.
        ''' </summary>
        Public Overloads Sub lookupAsync(ByVal qry As String, ByVal userState As Object)
            If (Me.lookupOperationCompleted Is Nothing) Then
                Me.lookupOperationCompleted = AddressOf Me.OnlookupOperationCompleted
            End If
            ' The name must match the attribute on lookup.
            Me.InvokeAsync("lookup", New Object() {qry}, Me.lookupOperationCompleted, userState)
        End Sub
        
        Private Sub OnlookupOperationCompleted(ByVal arg As Object)
            ' Without a lookupCompleted handler, the result and any error are dropped.
            If (Not (Me.lookupCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers must check Error and Cancelled before reading Result.
                RaiseEvent lookupCompleted(Me, New lookupCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The base CancelAsync is protected, so this makes it public. It cancels the pending call
        ''' started with the same userState.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' A call started with a Nothing userState cannot be matched here by its state.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Both the constructor and the Url setter use this check to decide whether default
        ''' credentials apply.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' Nothing and empty input return False before any parsing, so an unset URL never
                ' throws here.
                Return false
            End If
            ' New Uri throws UriFormatException for a relative or malformed URL. That exception
            ' escapes from the constructor and from the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Uri.Port reports the scheme's default when no port is written, which is 80 for http
            ' and 443 for https, so neither counts as local. The host test ignores case, so
            ' LOCALHOST matches, but a numeric loopback address does not.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            ' Any other host, or localhost below port 1024, is treated as remote.
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' XML shape of the searchxml reply. The property names become child element names in the
    ''' service namespace, and result carries the hits.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://online.telefonkatalogen.no")>  _
    Public Class SearchType
        
        ''' <summary>
        ''' Backing field for the qry element. It is Nothing when the reply has no qry element.
        ''' </summary>
        Private qryField As String
        
        ''' <summary>
        ''' Backing field for the result element. It is Nothing when the reply has no result
        ''' element.
        ''' </summary>
        Private resultField As ResultType
        
        ''' <summary>
        ''' Having no XML attribute, this property is read and written as a child element named qry.
        ''' </summary>
        Public Property qry() As String
            Get
                Return Me.qryField
            End Get
            Set
                Me.qryField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Serialized as a child element named result and deserialized into ResultType.
        ''' </summary>
        Public Property result() As ResultType
            Get
                Return Me.resultField
            End Get
            Set
                Me.resultField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' XML shape of a search result: a flat sequence of hit elements, plus hitLinesBeforeFilter,
    ''' approxHits and userID carried as attributes on the result element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://online.telefonkatalogen.no")>  _
    Public Class ResultType
        
        ''' <summary>
        ''' The field starts as Nothing. Callers should test for Nothing before looping over hit.
        ''' </summary>
        Private hitField() As HitType
        
        ''' <summary>
        ''' This is kept as a string and never parsed, even though its name suggests a count.
        ''' Convert it before doing arithmetic.
        ''' </summary>
        Private hitLinesBeforeFilterField As String
        
        ''' <summary>
        ''' Also a string; "approx" in the name suggests the value may not be exact.
        ''' </summary>
        Private approxHitsField As String
        
        ''' <summary>
        ''' Holds the userID attribute as unparsed text.
        ''' </summary>
        Private userIDField As String
        
        ''' <summary>
        ''' Each &lt;hit&gt; element directly under the result maps to one array entry. There is no
        ''' wrapping list element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("hit")>  _
        Public Property hit() As HitType()
            Get
                Return Me.hitField
            End Get
            Set
                Me.hitField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Read from and written to the hitLinesBeforeFilter attribute of the result element. An
        ''' absent attribute leaves Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property hitLinesBeforeFilter() As String
            Get
                Return Me.hitLinesBeforeFilterField
            End Get
            Set
                Me.hitLinesBeforeFilterField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Maps to the approxHits attribute. An absent attribute leaves Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property approxHits() As String
            Get
                Return Me.approxHitsField
            End Get
            Set
                Me.approxHitsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Maps to the userID attribute of the result element, and is left as Nothing when the
        ''' attribute is missing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property userID() As String
            Get
                Return Me.userIDField
            End Get
            Set
                Me.userIDField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One search hit: a listing element holding the entry, plus a line attribute on the hit
    ''' element itself.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://online.telefonkatalogen.no")>  _
    Public Class HitType
        
        ''' <summary>
        ''' Holds the listing child element. The same ListingType is what lookupxml returns.
        ''' </summary>
        Private listingField As ListingType
        
        ''' <summary>
        ''' Backing field for the line attribute. It stays Nothing when the attribute is missing.
        ''' </summary>
        Private lineField As String
        
        ''' <summary>
        ''' Serialized as a child element named listing and deserialized into ListingType.
        ''' </summary>
        Public Property listing() As ListingType
            Get
                Return Me.listingField
            End Get
            Set
                Me.listingField = value
            End Set
        End Property
        
        ''' <summary>
        ''' line is an XML attribute of &lt;hit&gt;, kept as unparsed text beside its listing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property line() As String
            Get
                Return Me.lineField
            End Get
            Set
                Me.lineField = value
            End Set
        End Property
    End Class
    
End Namespace
