' A SOAP client for a help service that returns popup text and a "more info" link for a form
' control. GetPopupHelp sends the request synchronously through Invoke. GetPopupHelpAsync sends it
' through InvokeAsync, and the reply is raised as the GetPopupHelpCompleted event, whose event
' args rethrow any failure when Result is read. The shadowed Url and UseDefaultCredentials
' properties share one flag. That flag lets default credentials that were switched on
' automatically for a localhost service be switched off again when the URL moves elsewhere.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace no.galderel.webservices.helpprovider
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="HelpProviderSoap", [Namespace]:="https://WebServices.GaldeRel.no/WebServices")>  _
    Partial Public Class HelpProvider
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first async call and reused for every later one.
        ''' </summary>
        Private GetPopupHelpOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller has set UseDefaultCredentials. It stays False only when the
        ''' constructor switched credentials on for a local URL.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The shadowed setter runs here, but the flag is still False and the reset only
            ' applies when the previous URL was local.
            Me.Url = My.MySettings.Default.GARSATOR_no_galderel_webservices_helpprovider_HelpProvider
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Credentials are reset only when all three conditions hold: the old URL was
                ' local, the credentials were not set explicitly, and the new URL is not local.
                ' The base property is written directly, so the flag stays False.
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
                ' Once set here, later Url changes never undo the caller's choice.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event GetPopupHelpCompleted As GetPopupHelpCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://WebServices.GaldeRel.no/WebServices/GetPopupHelp", RequestNamespace:="https://WebServices.GaldeRel.no/WebServices", ResponseNamespace:="https://WebServices.GaldeRel.no/WebServices", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPopupHelp(ByVal programId As Integer, ByVal formName As String, ByVal controlName As String, ByVal controlText As String, ByVal culture As String, ByVal Log As Boolean) As PopupHelp
            ' The arguments must stay in this order to match the operation's parameters.
            ' results(0) holds the returned object, and failures surface as exceptions from
            ' Invoke.
            Dim results As Object() = Me.Invoke("GetPopupHelp", New Object() {programId, formName, controlName, controlText, culture, Log})
            Return CType(results(0),PopupHelp)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetPopupHelpAsync(ByVal programId As Integer, ByVal formName As String, ByVal controlName As String, ByVal controlText As String, ByVal culture As String, ByVal Log As Boolean)
            Me.GetPopupHelpAsync(programId, formName, controlName, controlText, culture, Log, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetPopupHelpAsync(ByVal programId As Integer, ByVal formName As String, ByVal controlName As String, ByVal controlText As String, ByVal culture As String, ByVal Log As Boolean, ByVal userState As Object)
            If (Me.GetPopupHelpOperationCompleted Is Nothing) Then
                Me.GetPopupHelpOperationCompleted = AddressOf Me.OnGetPopupHelpOperationCompleted
            End If
            ' userState is handed back in the completion event and is also the key that
            ' CancelAsync uses to cancel this call.
            Me.InvokeAsync("GetPopupHelp", New Object() {programId, formName, controlName, controlText, culture, Log}, Me.GetPopupHelpOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetPopupHelpOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the completed result is simply dropped.
            If (Not (Me.GetPopupHelpCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results are passed along even when Error is set; the event args decide whether
                ' reading Result throws.
                RaiseEvent GetPopupHelpCompleted(Me, New GetPopupHelpCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing URL counts as not local.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL makes this constructor throw.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://WebServices.GaldeRel.no/WebServices")>  _
    Partial Public Class PopupHelp
        
        Private popupTextField As String
        
        Private moreInfoLinkField As String
        
        '''<remarks/>
        Public Property PopupText() As String
            Get
                Return Me.popupTextField
            End Get
            Set
                Me.popupTextField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property MoreInfoLink() As String
            Get
                Return Me.moreInfoLinkField
            End Get
            Set
                Me.moreInfoLinkField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub GetPopupHelpCompletedEventHandler(ByVal sender As Object, ByVal e As GetPopupHelpCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetPopupHelpCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw results of the async call; index 0 is the PopupHelp reply.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As PopupHelp
            Get
                ' Throws if the call failed or was cancelled, so results are read only from a
                ' successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),PopupHelp)
            End Get
        End Property
    End Class
    
End Namespace
