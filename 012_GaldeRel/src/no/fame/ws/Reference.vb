' Calls a remote SOAP order service with RPC-encoded messages to read orders, list them by studio
' number, update an order's status or a line's delivered value, and cancel an order.
' GetOrderService runs each of its six operations in one of two ways. A blocking call uses Invoke,
' which returns an object array whose first element is cast to the return type. A non-blocking
' call uses InvokeAsync, which later hands an InvokeCompletedEventArgs to a cached callback that
' raises a typed Completed event. The constructor reads the endpoint from application settings and
' turns on default credentials when that endpoint is local.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace no.fame.ws
    
    ''' <summary>
    ''' The SoapInclude attributes register the three data classes with the serializer, so encoded
    ''' replies typed as them can be read back. The cached callbacks, the endpoint and the
    ''' credentials flag are all per instance, so each proxy keeps its own choices.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="GetOrderServiceBinding", [Namespace]:="http://ws.orders.example/soap/GetOrderService"),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(GetOrderListObject)),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(GetOrderByIdObject)),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(OrderObject))>  _
    Public Class GetOrderService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for GetOrderAsync. It is built on the first async call and reused by
        ''' every later one, and the five callback fields below work the same way for their own
        ''' operations.
        ''' </summary>
        Private GetOrderOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getOrderByIdOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetOrderListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private updateOrderStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private updateOrderLineOperationCompleted As System.Threading.SendOrPostCallback
        
        Private cancelOrderOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were switched on by the constructor for a local
        ''' endpoint. An explicit UseDefaultCredentials assignment, or a non-local starting
        ''' endpoint, sets it true, and after that no Url change touches the credentials.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Assigning through Me.Url runs the shadowing setter, not the base property. The
            ' setting must parse as an absolute URI, because IsLocalFileSystemWebService builds a
            ' System.Uri from it and that constructor throws on a relative or malformed string.
            Me.Url = Global.GaldeRel.My.MySettings.Default.GaldeRel_no_fame_ws_GetOrderService
            ' Example: a localhost endpoint on port 8080 passes the test (8080 is at least 1024),
            ' so default credentials go on and the flag stays false, which leaves the Url setter
            ' free to drop them later. A localhost endpoint with no port gets 80 for http and
            ' takes the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local starting endpoint counts as an explicit choice, so the base default
                ' for credentials stays and later endpoint changes leave it alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that moving off a local endpoint can also undo credentials that
        ''' were only switched on because the old endpoint was local.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The old base URL is tested before the new value is stored. If the assignment ran
                ' first, both local checks would read the new URL and the reset could never fire.
                ' Example: flag false, old localhost on port 8080, new remote host on port 443
                ' gives true, true and true, so default credentials are dropped.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays false. Going through
                    ' Me.UseDefaultCredentials would mark the choice as explicit.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that the caller made a choice, so later
        ''' endpoint changes never override it.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised by the completion callbacks once the matching Async call ends. It carries the
        ''' reply, any error, the cancelled flag and the caller's userState. With no handler
        ''' attached, the reply is discarded.
        ''' </summary>
        Public Event GetOrderCompleted As GetOrderCompletedEventHandler
        
        Public Event getOrderByIdCompleted As getOrderByIdCompletedEventHandler
        
        Public Event GetOrderListCompleted As GetOrderListCompletedEventHandler
        
        Public Event updateOrderStatusCompleted As updateOrderStatusCompletedEventHandler
        
        Public Event updateOrderLineCompleted As updateOrderLineCompletedEventHandler
        
        Public Event cancelOrderCompleted As cancelOrderCompletedEventHandler
        
        ''' <summary>
        ''' Blocking RPC call with empty request and response namespaces. The reply's return element
        ''' becomes results(0), and if that element is Nothing the cast gives Nothing rather than an
        ''' empty array, so test the result before indexing it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://ws.orders.example/OrderSystemPckApi.php/GetOrder", RequestNamespace:="", ResponseNamespace:="")>  _
        Public Function GetOrder(ByVal orderId As Integer) As <System.Xml.Serialization.SoapElementAttribute("return")> OrderObject()
            Dim results() As Object = Me.Invoke("GetOrder", New Object() {orderId})
            Return CType(results(0),OrderObject())
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so completions from several such calls cannot be told apart
        ''' by UserState.
        ''' </summary>
        Public Overloads Sub GetOrderAsync(ByVal orderId As Integer)
            Me.GetOrderAsync(orderId, Nothing)
        End Sub
        
        Public Overloads Sub GetOrderAsync(ByVal orderId As Integer, ByVal userState As Object)
            ' Builds the callback once and reuses it. The userState travels unchanged to the event
            ' args and is also the key CancelAsync uses to find this call.
            If (Me.GetOrderOperationCompleted Is Nothing) Then
                Me.GetOrderOperationCompleted = AddressOf Me.OnGetOrderOperationCompleted
            End If
            Me.InvokeAsync("GetOrder", New Object() {orderId}, Me.GetOrderOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the async GetOrder call ends. GetOrderCompletedEvent is the event's hidden
        ''' backing field, so this test skips building event args when nobody listens.
        ''' </summary>
        Private Sub OnGetOrderOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetOrderCompletedEvent) Is Nothing) Then
                ' The argument is typed Object, and the cast relies on the base class passing
                ' InvokeCompletedEventArgs. Its Results, Error, Cancelled and UserState are handed
                ' on to the typed args.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetOrderCompleted(Me, New GetOrderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern as GetOrder with the same empty namespaces, but the reply is cast to an
        ''' array of GetOrderByIdObject.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://ws.orders.example/OrderSystemPckApi.php/getOrderById", RequestNamespace:="", ResponseNamespace:="")>  _
        Public Function getOrderById(ByVal orderId As Integer) As <System.Xml.Serialization.SoapElementAttribute("return")> GetOrderByIdObject()
            Dim results() As Object = Me.Invoke("getOrderById", New Object() {orderId})
            Return CType(results(0),GetOrderByIdObject())
        End Function
        
        Public Overloads Sub getOrderByIdAsync(ByVal orderId As Integer)
            Me.getOrderByIdAsync(orderId, Nothing)
        End Sub
        
        Public Overloads Sub getOrderByIdAsync(ByVal orderId As Integer, ByVal userState As Object)
            ' Cached on first use, like the other callback fields.
            If (Me.getOrderByIdOperationCompleted Is Nothing) Then
                Me.getOrderByIdOperationCompleted = AddressOf Me.OngetOrderByIdOperationCompleted
            End If
            Me.InvokeAsync("getOrderById", New Object() {orderId}, Me.getOrderByIdOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Skips building args when getOrderByIdCompleted has no handler; otherwise it wraps the
        ''' reply for that event.
        ''' </summary>
        Private Sub OngetOrderByIdOperationCompleted(ByVal arg As Object)
            If (Not (Me.getOrderByIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getOrderByIdCompleted(Me, New getOrderByIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends studioNo as the only argument and casts results(0) to an array of
        ''' GetOrderListObject. A Nothing reply gives Nothing here too.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://ws.orders.example/OrderSystemPckApi.php/GetOrderList", RequestNamespace:="", ResponseNamespace:="")>  _
        Public Function GetOrderList(ByVal studioNo As Integer) As <System.Xml.Serialization.SoapElementAttribute("return")> GetOrderListObject()
            Dim results() As Object = Me.Invoke("GetOrderList", New Object() {studioNo})
            Return CType(results(0),GetOrderListObject())
        End Function
        
        Public Overloads Sub GetOrderListAsync(ByVal studioNo As Integer)
            Me.GetOrderListAsync(studioNo, Nothing)
        End Sub
        
        Public Overloads Sub GetOrderListAsync(ByVal studioNo As Integer, ByVal userState As Object)
            ' Cached on first use, like the other callback fields.
            If (Me.GetOrderListOperationCompleted Is Nothing) Then
                Me.GetOrderListOperationCompleted = AddressOf Me.OnGetOrderListOperationCompleted
            End If
            Me.InvokeAsync("GetOrderList", New Object() {studioNo}, Me.GetOrderListOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Skips building args when GetOrderListCompleted has no handler.
        ''' </summary>
        Private Sub OnGetOrderListOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetOrderListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetOrderListCompleted(Me, New GetOrderListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike the three read operations, the three update operations name a non-empty request
        ''' and response namespace. Invoke matches the object array to parameters by position, so
        ''' the seven values must stay in the method's parameter order. A Nothing reply casts to 0
        ''' under VB conversion rules.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://ws.orders.example/OrderSystemPckApi.php/updateOrderStatus", RequestNamespace:="http://www.system.orders.example/pck", ResponseNamespace:="http://www.system.orders.example/pck")>  _
        Public Function updateOrderStatus(ByVal orderId As Integer, ByVal paid As Integer, ByVal pckOrderNumber As Integer, ByVal paidToDate As Double, ByVal orderTotal As Double, ByVal machineName As String, ByVal userName As String) As <System.Xml.Serialization.SoapElementAttribute("return")> Integer
            Dim results() As Object = Me.Invoke("updateOrderStatus", New Object() {orderId, paid, pckOrderNumber, paidToDate, orderTotal, machineName, userName})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub updateOrderStatusAsync(ByVal orderId As Integer, ByVal paid As Integer, ByVal pckOrderNumber As Integer, ByVal paidToDate As Double, ByVal orderTotal As Double, ByVal machineName As String, ByVal userName As String)
            Me.updateOrderStatusAsync(orderId, paid, pckOrderNumber, paidToDate, orderTotal, machineName, userName, Nothing)
        End Sub
        
        ''' <summary>
        ''' Sends the same seven values in the same order as the blocking call. Keep both arrays in
        ''' step when a parameter changes.
        ''' </summary>
        Public Overloads Sub updateOrderStatusAsync(ByVal orderId As Integer, ByVal paid As Integer, ByVal pckOrderNumber As Integer, ByVal paidToDate As Double, ByVal orderTotal As Double, ByVal machineName As String, ByVal userName As String, ByVal userState As Object)
            If (Me.updateOrderStatusOperationCompleted Is Nothing) Then
                Me.updateOrderStatusOperationCompleted = AddressOf Me.OnupdateOrderStatusOperationCompleted
            End If
            Me.InvokeAsync("updateOrderStatus", New Object() {orderId, paid, pckOrderNumber, paidToDate, orderTotal, machineName, userName}, Me.updateOrderStatusOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Skips building args when updateOrderStatusCompleted has no handler.
        ''' </summary>
        Private Sub OnupdateOrderStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.updateOrderStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent updateOrderStatusCompleted(Me, New updateOrderStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends productId and delivered in that order and returns the integer from results(0),
        ''' where Nothing becomes 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://ws.orders.example/OrderSystemPckApi.php/updateOrderLine", RequestNamespace:="http://www.system.orders.example/pck", ResponseNamespace:="http://www.system.orders.example/pck")>  _
        Public Function updateOrderLine(ByVal productId As Integer, ByVal delivered As Integer) As <System.Xml.Serialization.SoapElementAttribute("return")> Integer
            Dim results() As Object = Me.Invoke("updateOrderLine", New Object() {productId, delivered})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub updateOrderLineAsync(ByVal productId As Integer, ByVal delivered As Integer)
            Me.updateOrderLineAsync(productId, delivered, Nothing)
        End Sub
        
        ''' <summary>
        ''' Uses the same two-value order as updateOrderLine.
        ''' </summary>
        Public Overloads Sub updateOrderLineAsync(ByVal productId As Integer, ByVal delivered As Integer, ByVal userState As Object)
            If (Me.updateOrderLineOperationCompleted Is Nothing) Then
                Me.updateOrderLineOperationCompleted = AddressOf Me.OnupdateOrderLineOperationCompleted
            End If
            Me.InvokeAsync("updateOrderLine", New Object() {productId, delivered}, Me.updateOrderLineOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Skips building args when updateOrderLineCompleted has no handler.
        ''' </summary>
        Private Sub OnupdateOrderLineOperationCompleted(ByVal arg As Object)
            If (Not (Me.updateOrderLineCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent updateOrderLineCompleted(Me, New updateOrderLineCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends orderId alone in the update namespace and returns the integer from results(0),
        ''' where Nothing becomes 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://ws.orders.example/OrderSystemPckApi.php/cancelOrder", RequestNamespace:="http://www.system.orders.example/pck", ResponseNamespace:="http://www.system.orders.example/pck")>  _
        Public Function cancelOrder(ByVal orderId As Integer) As <System.Xml.Serialization.SoapElementAttribute("return")> Integer
            Dim results() As Object = Me.Invoke("cancelOrder", New Object() {orderId})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub cancelOrderAsync(ByVal orderId As Integer)
            Me.cancelOrderAsync(orderId, Nothing)
        End Sub
        
        ''' <summary>
        ''' Cached on first use, like the other callback fields.
        ''' </summary>
        Public Overloads Sub cancelOrderAsync(ByVal orderId As Integer, ByVal userState As Object)
            If (Me.cancelOrderOperationCompleted Is Nothing) Then
                Me.cancelOrderOperationCompleted = AddressOf Me.OncancelOrderOperationCompleted
            End If
            Me.InvokeAsync("cancelOrder", New Object() {orderId}, Me.cancelOrderOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Skips building args when cancelOrderCompleted has no handler.
        ''' </summary>
        Private Sub OncancelOrderOperationCompleted(ByVal arg As Object)
            If (Not (Me.cancelOrderCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent cancelOrderCompleted(Me, New cancelOrderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class to cancel the pending call started with the same userState. A
        ''' cancelled call's event args report Cancelled, and reading their Result throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as local when its host is localhost in any letter case and its port is at
        ''' least 1024. Nothing returns false before the Uri constructor can throw. Examples:
        ''' LOCALHOST on port 8080 gives true, localhost on port 1024 gives true, localhost over
        ''' https with no port gets 443 and gives false, and a loopback IP address gives false
        ''' because only the host name is compared.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Throws UriFormatException for a relative or malformed string. That exception reaches
            ' whoever set Url or built the proxy.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' One element of a GetOrder reply, encoded under the service namespace. The serializer reads
    ''' and writes the public properties by name, so renaming OrderId or Studio changes the element
    ''' names the service sees. The implicit parameterless constructor is what the serializer uses
    ''' to create it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://ws.orders.example/soap/GetOrderService"),  _
     System.Serializable()>  _
    Public Class OrderObject
        
        Private orderIdField As Integer
        
        Private studioField As String
        
        Public Property OrderId() As Integer
            Get
                Return Me.orderIdField
            End Get
            Set
                Me.orderIdField = value
            End Set
        End Property
        
        Public Property Studio() As String
            Get
                Return Me.studioField
            End Get
            Set
                Me.studioField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One element of a GetOrderList reply. The property names order_id and photoId must match the
    ''' service's element names exactly, including case and underscore.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://ws.orders.example/soap/GetOrderService"),  _
     System.Serializable()>  _
    Public Class GetOrderListObject
        
        Private order_idField As Integer
        
        Private photoIdField As Integer
        
        Public Property order_id() As Integer
            Get
                Return Me.order_idField
            End Get
            Set
                Me.order_idField = value
            End Set
        End Property
        
        Public Property photoId() As Integer
            Get
                Return Me.photoIdField
            End Get
            Set
                Me.photoIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One element of a getOrderById reply, holding sixteen values. Numbers missing from a reply
    ''' stay at 0 and strings at Nothing, so a 0 price or quantity cannot be told apart from an
    ''' absent one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://ws.orders.example/soap/GetOrderService"),  _
     System.Serializable()>  _
    Public Class GetOrderByIdObject
        
        Private photoIdField As Integer
        
        Private productIdField As Integer
        
        Private cust_firstnameField As String
        
        Private cust_lastnameField As String
        
        Private moduleNameField As String
        
        Private caseNameField As String
        
        ''' <summary>
        ''' Both prices are Double, so sums of them can carry binary rounding error.
        ''' </summary>
        Private originalPriceField As Double
        
        Private discountPriceField As Double
        
        Private quantityField As Integer
        
        Private infoFieldField As String
        
        Private productInfoField As String
        
        Private orderInfoField As String
        
        Private deliveredField As Integer
        
        Private pck_part_noField As String
        
        Private erp_dept_idField As String
        
        Private popupStringField As String
        
        Public Property photoId() As Integer
            Get
                Return Me.photoIdField
            End Get
            Set
                Me.photoIdField = value
            End Set
        End Property
        
        Public Property productId() As Integer
            Get
                Return Me.productIdField
            End Get
            Set
                Me.productIdField = value
            End Set
        End Property
        
        Public Property cust_firstname() As String
            Get
                Return Me.cust_firstnameField
            End Get
            Set
                Me.cust_firstnameField = value
            End Set
        End Property
        
        Public Property cust_lastname() As String
            Get
                Return Me.cust_lastnameField
            End Get
            Set
                Me.cust_lastnameField = value
            End Set
        End Property
        
        Public Property moduleName() As String
            Get
                Return Me.moduleNameField
            End Get
            Set
                Me.moduleNameField = value
            End Set
        End Property
        
        Public Property caseName() As String
            Get
                Return Me.caseNameField
            End Get
            Set
                Me.caseNameField = value
            End Set
        End Property
        
        Public Property originalPrice() As Double
            Get
                Return Me.originalPriceField
            End Get
            Set
                Me.originalPriceField = value
            End Set
        End Property
        
        Public Property discountPrice() As Double
            Get
                Return Me.discountPriceField
            End Get
            Set
                Me.discountPriceField = value
            End Set
        End Property
        
        Public Property quantity() As Integer
            Get
                Return Me.quantityField
            End Get
            Set
                Me.quantityField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The property itself is named infoField, so its backing field ends in FieldField. The
        ''' serializer uses the property name as the element name.
        ''' </summary>
        Public Property infoField() As String
            Get
                Return Me.infoFieldField
            End Get
            Set
                Me.infoFieldField = value
            End Set
        End Property
        
        Public Property productInfo() As String
            Get
                Return Me.productInfoField
            End Get
            Set
                Me.productInfoField = value
            End Set
        End Property
        
        Public Property orderInfo() As String
            Get
                Return Me.orderInfoField
            End Get
            Set
                Me.orderInfoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Integer, like the delivered parameter that updateOrderLine sends.
        ''' </summary>
        Public Property delivered() As Integer
            Get
                Return Me.deliveredField
            End Get
            Set
                Me.deliveredField = value
            End Set
        End Property
        
        Public Property pck_part_no() As String
            Get
                Return Me.pck_part_noField
            End Get
            Set
                Me.pck_part_noField = value
            End Set
        End Property
        
        Public Property erp_dept_id() As String
            Get
                Return Me.erp_dept_idField
            End Get
            Set
                Me.erp_dept_idField = value
            End Set
        End Property
        
        Public Property popupString() As String
            Get
                Return Me.popupStringField
            End Get
            Set
                Me.popupStringField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the outcome of one GetOrderAsync call. The Friend constructor means only this
    ''' assembly builds it, from the callback in GetOrderService.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetOrderCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The whole reply array from InvokeCompletedEventArgs, of which only element 0 is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As OrderObject()
            Get
                ' Throws before the cast if the call failed or was cancelled. A stored Error comes
                ' out wrapped in TargetInvocationException, and a cancelled call gives
                ' InvalidOperationException, so handlers should check Error and Cancelled first.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),OrderObject())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the outcome of one getOrderByIdAsync call, built the same way as
    ''' GetOrderCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getOrderByIdCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetOrderByIdObject()
            Get
                Me.RaiseExceptionIfNecessary
                ' Gives Nothing rather than an empty array when the reply element is Nothing.
                Return CType(Me.results(0),GetOrderByIdObject())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the outcome of one GetOrderListAsync call, built the same way as the other event
    ''' args.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetOrderListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetOrderListObject()
            Get
                Me.RaiseExceptionIfNecessary
                ' Gives Nothing when the reply element is Nothing, after the same error and cancel
                ' checks.
                Return CType(Me.results(0),GetOrderListObject())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the outcome of one updateOrderStatusAsync call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class updateOrderStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing element casts to 0, so a 0 Result does not show whether the service
                ' actually sent a value.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the outcome of one updateOrderLineAsync call, with the same integer cast and the
    ''' same 0 case.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class updateOrderLineCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the outcome of one cancelOrderAsync call, with the same integer cast and the same 0
    ''' case.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class cancelOrderCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    ' The event delegates of the fame proxy (Reference.vb), which the generated file lacks.
    Public Delegate Sub GetOrderCompletedEventHandler(ByVal sender As Object, ByVal e As GetOrderCompletedEventArgs)
    ''' <summary>
    ''' Each delegate's second parameter is the typed args class for its operation, so handlers read
    ''' Result without casting.
    ''' </summary>
    Public Delegate Sub getOrderByIdCompletedEventHandler(ByVal sender As Object, ByVal e As getOrderByIdCompletedEventArgs)
    Public Delegate Sub GetOrderListCompletedEventHandler(ByVal sender As Object, ByVal e As GetOrderListCompletedEventArgs)
    Public Delegate Sub updateOrderStatusCompletedEventHandler(ByVal sender As Object, ByVal e As updateOrderStatusCompletedEventArgs)
    Public Delegate Sub updateOrderLineCompletedEventHandler(ByVal sender As Object, ByVal e As updateOrderLineCompletedEventArgs)
    Public Delegate Sub cancelOrderCompletedEventHandler(ByVal sender As Object, ByVal e As cancelOrderCompletedEventArgs)
End Namespace
