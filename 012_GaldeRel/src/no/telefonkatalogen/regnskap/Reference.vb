' Calls a SOAP web service that looks up companies by a numeric id, and defines the classes its
' XML replies are read into: basic register data for a company, and accounting data for one year.
' TkbCompanyDataService runs on SoapHttpClientProtocol. Each blocking call hands its arguments to
' Invoke under the operation name and casts the first result. Each Async call passes a cached
' per-operation callback to InvokeAsync, and that callback raises the matching Completed event
' with wrapped results. The Url and UseDefaultCredentials properties share one flag, so that
' default credentials switched on for a localhost endpoint are dropped when the client is pointed
' elsewhere.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace no.telefonkatalogen.regnskap
    
    ''' <summary>
    ''' Client proxy for the company data service. The binding attribute ties it to the service's
    ''' SOAP binding and XML namespace. The two XmlInclude attributes tell XmlSerializer about
    ''' arrays of CodeRowXmlBean and CodeRowCell, so that those types can be written and read where
    ''' the schema allows any type, such as the Object-typed CodeRowCell.value. One instance keeps
    ''' its URL, credentials and cached callbacks across calls.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="TkbCompanyDataServiceSoap", [Namespace]:="https://www.forvalt.no/xmlgateway/tkbedrift/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeRowXmlBean())),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeRowCell()))>  _
    Public Class TkbCompanyDataService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first getCompanyBasicInfoAsync call and then reused, so every later async
        ''' call of this operation shares one delegate instance.
        ''' </summary>
        Private getCompanyBasicInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same lazy, shared callback as above, for the getAccountingInfo operation.
        ''' </summary>
        Private getAccountingInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only after the constructor itself switched default credentials on for a localhost
        ''' URL. It becomes True as soon as a caller sets UseDefaultCredentials, or when the
        ''' configured URL is not local. While it is False, the Url setter may turn the credentials
        ''' off again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Takes the endpoint from application settings, then decides on default credentials. For
        ''' example, a configured URL on localhost at port 8080 gets default credentials and the
        ''' flag False, while a URL on any other host leaves the base default and sets the flag
        ''' True.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.GaldeRel_no_telefonkatalogen_regnskap_TkbCompanyDataService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigning through the shadowed property also sets the flag to True as a side
                ' effect, which the next line undoes.
                Me.UseDefaultCredentials = true
                ' Must come after the assignment above. If the two were swapped, the flag would
                ' stay True, and moving away from localhost would never clear the credentials the
                ' constructor granted.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' With a non-local start URL, credentials count as the caller's choice, so later
                ' Url changes never touch them. This holds even if the URL later moves to
                ' localhost and back.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Hides the base Url so that URL changes made through this type first run the credential
        ''' check. Assignments made through a SoapHttpClientProtocol-typed reference reach the base
        ''' property directly and skip the check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Clears credentials only when three things hold: the current URL is local, the
                ' credentials were switched on automatically, and the new URL is not local.
                ' Example: moving from localhost:8080 to a remote host turns them off. Because
                ' AndAlso short-circuits, the new value is parsed only when the first two
                ' conditions hold, and then an invalid URL throws before anything is stored. A
                ' Nothing value counts as not local.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly, so the flag stays False. After the switch
                    ' the current URL is no longer local, so later URL changes leave the
                    ' credentials off.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any caller assignment marks the credentials as explicit, which stops the Url setter from
        ''' changing them later.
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
        ''' Raised from OngetCompanyBasicInfoOperationCompleted when an async lookup finishes.
        ''' Errors and cancellation arrive inside the event args rather than as thrown exceptions.
        ''' </summary>
        Public Event getCompanyBasicInfoCompleted As getCompanyBasicInfoCompletedEventHandler
        
        ''' <summary>
        ''' Counterpart event for getAccountingInfoAsync, raised from
        ''' OngetAccountingInfoOperationCompleted.
        ''' </summary>
        Public Event getAccountingInfoCompleted As getAccountingInfoCompletedEventHandler
        
        ''' <summary>
        ''' Blocking call using document/literal wrapped SOAP, so the request element carries
        ''' companyId as a child in the service namespace. Invoke finds this method's SOAP metadata
        ''' by the name string, so that string must stay equal to the method name. A SOAP fault
        ''' surfaces as a SoapException thrown from Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.forvalt.no/xmlgateway/tkbedrift/getCompanyBasicInfo", RequestNamespace:="https://www.forvalt.no/xmlgateway/tkbedrift/", ResponseNamespace:="https://www.forvalt.no/xmlgateway/tkbedrift/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getCompanyBasicInfo(ByVal companyId As Long) As TkbCompanyBasicInfo
            ' The object array is ordered to match the method parameters, because Invoke maps its
            ' elements to the request parts by position.
            Dim results() As Object = Me.Invoke("getCompanyBasicInfo", New Object() {companyId})
            ' The wrapped response yields one return part. A nil or missing result casts to
            ' Nothing, so callers should check for Nothing before use.
            Return CType(results(0),TkbCompanyBasicInfo)
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes no userState, so this call cannot be singled out later
        ''' through CancelAsync.
        ''' </summary>
        Public Overloads Sub getCompanyBasicInfoAsync(ByVal companyId As Long)
            Me.getCompanyBasicInfoAsync(companyId, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the request and returns at once. The outcome arrives through the
        ''' getCompanyBasicInfoCompleted event, and userState is handed back in the event args to
        ''' tell concurrent calls apart.
        ''' </summary>
        Public Overloads Sub getCompanyBasicInfoAsync(ByVal companyId As Long, ByVal userState As Object)
            ' The delegate is created once and cached in the field, so repeated calls do not
            ' allocate a new one.
            If (Me.getCompanyBasicInfoOperationCompleted Is Nothing) Then
                Me.getCompanyBasicInfoOperationCompleted = AddressOf Me.OngetCompanyBasicInfoOperationCompleted
            End If
            Me.InvokeAsync("getCompanyBasicInfo", New Object() {companyId}, Me.getCompanyBasicInfoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the InvokeCompletedEventArgs that InvokeAsync produces.
        ''' getCompanyBasicInfoCompletedEvent is the backing field Visual Basic creates for the
        ''' event. Testing it skips building event args when nobody is subscribed, so with no
        ''' handlers the result is discarded.
        ''' </summary>
        Private Sub OngetCompanyBasicInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.getCompanyBasicInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Copies the results, error, cancelled flag and user state into the typed args,
                ' whose Result property performs the cast and rethrows failures.
                RaiseEvent getCompanyBasicInfoCompleted(Me, New getCompanyBasicInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking accounting lookup for one company and one year. Both values are sent as wrapped
        ''' request parts, in this order: companyId first, then year.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.forvalt.no/xmlgateway/tkbedrift/getAccountingInfo", RequestNamespace:="https://www.forvalt.no/xmlgateway/tkbedrift/", ResponseNamespace:="https://www.forvalt.no/xmlgateway/tkbedrift/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getAccountingInfo(ByVal companyId As Long, ByVal year As Integer) As TkbAccountingInfo
            ' Argument order must match the parameter order (companyId, then year) for the request
            ' to be built correctly.
            Dim results() As Object = Me.Invoke("getAccountingInfo", New Object() {companyId, year})
            ' Casts the single return part. A nil reply gives Nothing.
            Return CType(results(0),TkbAccountingInfo)
        End Function
        
        ''' <summary>
        ''' Overload without userState, which forwards Nothing.
        ''' </summary>
        Public Overloads Sub getAccountingInfoAsync(ByVal companyId As Long, ByVal year As Integer)
            Me.getAccountingInfoAsync(companyId, year, Nothing)
        End Sub
        
        ''' <summary>
        ''' Async form of getAccountingInfo. Completion raises getAccountingInfoCompleted with this
        ''' userState.
        ''' </summary>
        Public Overloads Sub getAccountingInfoAsync(ByVal companyId As Long, ByVal year As Integer, ByVal userState As Object)
            ' Lazy, cached delegate, as for the other operation.
            If (Me.getAccountingInfoOperationCompleted Is Nothing) Then
                Me.getAccountingInfoOperationCompleted = AddressOf Me.OngetAccountingInfoOperationCompleted
            End If
            Me.InvokeAsync("getAccountingInfo", New Object() {companyId, year}, Me.getAccountingInfoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the completion to subscribers, and only when at least one handler is attached
        ''' to getAccountingInfoCompleted.
        ''' </summary>
        Private Sub OngetAccountingInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.getAccountingInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args wrap the same four values as for the basic-info operation.
                RaiseEvent getAccountingInfoCompleted(Me, New getAccountingInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class. Only a call started with the same userState object can be
        ''' matched, so calls started through the overloads without userState cannot be targeted
        ''' this way.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or the empty string counts as not local, which is why the constructor's
            ' first URL assignment can pass through this check without parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Throws UriFormatException for a relative or malformed string, and that exception
            ' reaches the Url setter or the constructor.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' When the URL names no port, Uri.Port reports the scheme default (80 or 443), so such
            ' URLs never count as local.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Reply object of getCompanyBasicInfo, filled by XmlSerializer by matching element names to
    ''' property names, so renaming a property breaks the mapping. Plain value-type properties
    ''' default to 0 or False when their element is missing. Nullable ones hold Nothing when the
    ''' element is absent or nil. Array properties stay Nothing when the reply has no such elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://www.forvalt.no/xmlgateway/tkbedrift/")>  _
    Public Class TkbCompanyBasicInfo
        
        ''' <summary>
        ''' Plain Long, so a missing element reads as 0 rather than Nothing.
        ''' </summary>
        Private companyIdField As Long
        
        Private nameField As String
        
        Private historicalNameField As String
        
        ''' <summary>
        ''' Numeric status code. StatusDescription carries the matching text.
        ''' </summary>
        Private statusIdField As Long
        
        Private statusDescriptionField As String
        
        ''' <summary>
        ''' Unlike StatusId, this id is a String, so it is kept as text and not parsed.
        ''' </summary>
        Private companyTypeIdField As String
        
        Private companyTypeDescriptionField As String
        
        ''' <summary>
        ''' Dates are nullable here, so a nil date reads as Nothing instead of Date.MinValue.
        ''' </summary>
        Private establishedDateField As System.Nullable(Of Date)
        
        Private registrationDateField As System.Nullable(Of Date)
        
        Private contactRoleIdField As String
        
        Private contactRoleDescriptionField As String
        
        Private contactNameField As String
        
        ''' <summary>
        ''' Nullable, so an unknown count (Nothing) can be told apart from a stated zero.
        ''' </summary>
        Private numberOfEmployeesField As System.Nullable(Of Long)
        
        Private headOfficeCompanyIdField As System.Nullable(Of Long)
        
        Private headOfficeNameField As String
        
        ''' <summary>
        ''' Non-nullable flag, so a missing element reads as False.
        ''' </summary>
        Private hasMovablesRecordsField As Boolean
        
        ''' <summary>
        ''' The two category lists use different item types: BusinessCategoryXmlBean has a String
        ''' Id, and GsBusinessCategoryXmlBean has a Long Id.
        ''' </summary>
        Private naceBusinessCategoriesField() As BusinessCategoryXmlBean
        
        Private guleSiderBusinessCategoriesField() As GsBusinessCategoryXmlBean
        
        Private branchesField() As TkbBranch
        
        Private rolesField() As TkbRole
        
        Private announcementsField() As TkbAnnouncement
        
        ''' <summary>
        ''' Signature and Prokura share the TkbSignatureProkura type, and each holds free-text lines
        ''' and a role list.
        ''' </summary>
        Private signatureField As TkbSignatureProkura
        
        Private prokuraField As TkbSignatureProkura
        
        ''' <summary>
        ''' Nullable latest year next to the full AccountingYears array. Both use the Integer type
        ''' that getAccountingInfo takes as its year argument.
        ''' </summary>
        Private mostRecentAccountingYearField As System.Nullable(Of Integer)
        
        Private accountingYearsField() As Integer
        
        Private shareCapitalField As System.Nullable(Of Long)
        
        ''' <summary>
        ''' Non-nullable, so an absent element reads as False.
        ''' </summary>
        Private isVatRegisteredField As Boolean
        
        Private postalStreetAddressField As String
        
        Private postalZipCodeAndCityField As String
        
        Private visitStreetAddressField As String
        
        Private visitZipCodeAndCityField As String
        
        Private phoneField As String
        
        Private faxField As String
        
        Private mobilePhoneField As String
        
        Private emailField As String
        
        ''' <summary>
        ''' Matches the Long companyId argument of the service operations.
        ''' </summary>
        Public Property CompanyId() As Long
            Get
                Return Me.companyIdField
            End Get
            Set
                Me.companyIdField = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property HistoricalName() As String
            Get
                Return Me.historicalNameField
            End Get
            Set
                Me.historicalNameField = value
            End Set
        End Property
        
        Public Property StatusId() As Long
            Get
                Return Me.statusIdField
            End Get
            Set
                Me.statusIdField = value
            End Set
        End Property
        
        Public Property StatusDescription() As String
            Get
                Return Me.statusDescriptionField
            End Get
            Set
                Me.statusDescriptionField = value
            End Set
        End Property
        
        Public Property CompanyTypeId() As String
            Get
                Return Me.companyTypeIdField
            End Get
            Set
                Me.companyTypeIdField = value
            End Set
        End Property
        
        Public Property CompanyTypeDescription() As String
            Get
                Return Me.companyTypeDescriptionField
            End Get
            Set
                Me.companyTypeDescriptionField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsNullable lets an xsi:nil element map to Nothing, and a Nothing value is written back
        ''' as an explicit nil element rather than left out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property EstablishedDate() As System.Nullable(Of Date)
            Get
                Return Me.establishedDateField
            End Get
            Set
                Me.establishedDateField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property RegistrationDate() As System.Nullable(Of Date)
            Get
                Return Me.registrationDateField
            End Get
            Set
                Me.registrationDateField = value
            End Set
        End Property
        
        Public Property ContactRoleId() As String
            Get
                Return Me.contactRoleIdField
            End Get
            Set
                Me.contactRoleIdField = value
            End Set
        End Property
        
        Public Property ContactRoleDescription() As String
            Get
                Return Me.contactRoleDescriptionField
            End Get
            Set
                Me.contactRoleDescriptionField = value
            End Set
        End Property
        
        Public Property ContactName() As String
            Get
                Return Me.contactNameField
            End Get
            Set
                Me.contactNameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property NumberOfEmployees() As System.Nullable(Of Long)
            Get
                Return Me.numberOfEmployeesField
            End Get
            Set
                Me.numberOfEmployeesField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property HeadOfficeCompanyId() As System.Nullable(Of Long)
            Get
                Return Me.headOfficeCompanyIdField
            End Get
            Set
                Me.headOfficeCompanyIdField = value
            End Set
        End Property
        
        Public Property HeadOfficeName() As String
            Get
                Return Me.headOfficeNameField
            End Get
            Set
                Me.headOfficeNameField = value
            End Set
        End Property
        
        Public Property HasMovablesRecords() As Boolean
            Get
                Return Me.hasMovablesRecordsField
            End Get
            Set
                Me.hasMovablesRecordsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Arrays are returned and stored by reference, so changing an element through the getter
        ''' changes this object.
        ''' </summary>
        Public Property NaceBusinessCategories() As BusinessCategoryXmlBean()
            Get
                Return Me.naceBusinessCategoriesField
            End Get
            Set
                Me.naceBusinessCategoriesField = value
            End Set
        End Property
        
        Public Property GuleSiderBusinessCategories() As GsBusinessCategoryXmlBean()
            Get
                Return Me.guleSiderBusinessCategoriesField
            End Get
            Set
                Me.guleSiderBusinessCategoriesField = value
            End Set
        End Property
        
        Public Property Branches() As TkbBranch()
            Get
                Return Me.branchesField
            End Get
            Set
                Me.branchesField = value
            End Set
        End Property
        
        Public Property Roles() As TkbRole()
            Get
                Return Me.rolesField
            End Get
            Set
                Me.rolesField = value
            End Set
        End Property
        
        Public Property Announcements() As TkbAnnouncement()
            Get
                Return Me.announcementsField
            End Get
            Set
                Me.announcementsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing when the reply has no signature element.
        ''' </summary>
        Public Property Signature() As TkbSignatureProkura
            Get
                Return Me.signatureField
            End Get
            Set
                Me.signatureField = value
            End Set
        End Property
        
        Public Property Prokura() As TkbSignatureProkura
            Get
                Return Me.prokuraField
            End Get
            Set
                Me.prokuraField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property MostRecentAccountingYear() As System.Nullable(Of Integer)
            Get
                Return Me.mostRecentAccountingYearField
            End Get
            Set
                Me.mostRecentAccountingYearField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Plain Integer array. No element count or order is enforced by this class.
        ''' </summary>
        Public Property AccountingYears() As Integer()
            Get
                Return Me.accountingYearsField
            End Get
            Set
                Me.accountingYearsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nullable Long, so Nothing means no share capital was reported, not a value of zero.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property ShareCapital() As System.Nullable(Of Long)
            Get
                Return Me.shareCapitalField
            End Get
            Set
                Me.shareCapitalField = value
            End Set
        End Property
        
        Public Property IsVatRegistered() As Boolean
            Get
                Return Me.isVatRegisteredField
            End Get
            Set
                Me.isVatRegisteredField = value
            End Set
        End Property
        
        Public Property PostalStreetAddress() As String
            Get
                Return Me.postalStreetAddressField
            End Get
            Set
                Me.postalStreetAddressField = value
            End Set
        End Property
        
        Public Property PostalZipCodeAndCity() As String
            Get
                Return Me.postalZipCodeAndCityField
            End Get
            Set
                Me.postalZipCodeAndCityField = value
            End Set
        End Property
        
        Public Property VisitStreetAddress() As String
            Get
                Return Me.visitStreetAddressField
            End Get
            Set
                Me.visitStreetAddressField = value
            End Set
        End Property
        
        Public Property VisitZipCodeAndCity() As String
            Get
                Return Me.visitZipCodeAndCityField
            End Get
            Set
                Me.visitZipCodeAndCityField = value
            End Set
        End Property
        
        Public Property Phone() As String
            Get
                Return Me.phoneField
            End Get
            Set
                Me.phoneField = value
            End Set
        End Property
        
        Public Property Fax() As String
            Get
                Return Me.faxField
            End Get
            Set
                Me.faxField = value
            End Set
        End Property
        
        Public Property MobilePhone() As String
            Get
                Return Me.mobilePhoneField
            End Get
            Set
                Me.mobilePhoneField = value
            End Set
        End Property
        
        Public Property Email() As String
            Get
                Return Me.emailField
            End Get
            Set
                Me.emailField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Category entry with a text Id and a display name. Because Id is a String, leading zeros or
    ''' letters in the service's code survive.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://www.forvalt.no/xmlgateway/tkbedrift/")>  _
    Public Class BusinessCategoryXmlBean
        
        Private idField As String
        
        Private displayNameField As String
        
        Public Property Id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        Public Property DisplayName() As String
            Get
                Return Me.displayNameField
            End Get
            Set
                Me.displayNameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A single yearly value inside an accounting row. The year element name is lowercase and must
    ''' stay that way to match the reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://www.forvalt.no/xmlgateway/tkbedrift/")>  _
    Public Class CodeRowCell
        
        Private yearField As Long
        
        ''' <summary>
        ''' Typed as Object, so the runtime type depends on the XML. XmlSerializer yields a typed
        ''' value when the element carries a known xsi:type; otherwise it yields XML nodes. Callers
        ''' should check the type before converting.
        ''' </summary>
        Private valueField As Object
        
        Public Property year() As Long
            Get
                Return Me.yearField
            End Get
            Set
                Me.yearField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Returns whatever the serializer produced for the cell, which may be Nothing, a primitive
        ''' or XML nodes.
        ''' </summary>
        Public Property value() As Object
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Describes one accounting line: its code, its text, whether it is numeric and how many
    ''' decimals it has. It is paired with the yearly cells in CodeRowXmlBean.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://www.forvalt.no/xmlgateway/tkbedrift/")>  _
    Public Class NumberDescriptionXmlBean
        
        Private accountingCodeField As String
        
        Private descriptionField As String
        
        ''' <summary>
        ''' Non-nullable, so a missing element reads as False.
        ''' </summary>
        Private isNumericField As Boolean
        
        ''' <summary>
        ''' Non-nullable Integer, so a missing element reads as 0.
        ''' </summary>
        Private numberOfDecimalsField As Integer
        
        Private dictionaryUrlField As String
        
        Public Property AccountingCode() As String
            Get
                Return Me.accountingCodeField
            End Get
            Set
                Me.accountingCodeField = value
            End Set
        End Property
        
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        Public Property IsNumeric() As Boolean
            Get
                Return Me.isNumericField
            End Get
            Set
                Me.isNumericField = value
            End Set
        End Property
        
        Public Property NumberOfDecimals() As Integer
            Get
                Return Me.numberOfDecimalsField
            End Get
            Set
                Me.numberOfDecimalsField = value
            End Set
        End Property
        
        Public Property DictionaryUrl() As String
            Get
                Return Me.dictionaryUrlField
            End Get
            Set
                Me.dictionaryUrlField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One accounting row: a single NumberDescriptionXmlBean plus one CodeRowCell per year. Row and
    ''' cell arrays come back exactly as the reply lists them, and nothing here sorts or
    ''' deduplicates the years.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://www.forvalt.no/xmlgateway/tkbedrift/")>  _
    Public Class CodeRowXmlBean
        
        Private accountingNumberDescriptionField As NumberDescriptionXmlBean
        
        ''' <summary>
        ''' Despite the shared name, this holds CodeRowCell objects, not the Integer years of
        ''' TkbCompanyBasicInfo.AccountingYears.
        ''' </summary>
        Private accountingYearsField() As CodeRowCell
        
        Public Property AccountingNumberDescription() As NumberDescriptionXmlBean
            Get
                Return Me.accountingNumberDescriptionField
            End Get
            Set
                Me.accountingNumberDescriptionField = value
            End Set
        End Property
        
        Public Property AccountingYears() As CodeRowCell()
            Get
                Return Me.accountingYearsField
            End Get
            Set
                Me.accountingYearsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One shareholder entry in TkbAccountingInfo. CompanyId is nullable, and NumberOfStocks and
    ''' ShareInPercent are nullable Decimals, so missing figures read as Nothing rather than 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://www.forvalt.no/xmlgateway/tkbedrift/")>  _
    Public Class TkbShareHolder
        
        Private nameField As String
        
        Private companyIdField As System.Nullable(Of Long)
        
        ''' <summary>
        ''' Decimal rather than Long, so fractional stock counts are kept.
        ''' </summary>
        Private numberOfStocksField As System.Nullable(Of Decimal)
        
        Private shareInPercentField As System.Nullable(Of Decimal)
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property CompanyId() As System.Nullable(Of Long)
            Get
                Return Me.companyIdField
            End Get
            Set
                Me.companyIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property NumberOfStocks() As System.Nullable(Of Decimal)
            Get
                Return Me.numberOfStocksField
            End Get
            Set
                Me.numberOfStocksField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property ShareInPercent() As System.Nullable(Of Decimal)
            Get
                Return Me.shareInPercentField
            End Get
            Set
                Me.shareInPercentField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One subsidiary entry. ShareInPercent here is a String, unlike the Decimal in TkbShareHolder,
    ''' so callers must parse it before doing arithmetic.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://www.forvalt.no/xmlgateway/tkbedrift/")>  _
    Public Class TkbDaughter
        
        Private companyIdField As System.Nullable(Of Long)
        
        Private nameField As String
        
        ''' <summary>
        ''' Kept as raw text from the reply, with no numeric check.
        ''' </summary>
        Private shareInPercentField As String
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property CompanyId() As System.Nullable(Of Long)
            Get
                Return Me.companyIdField
            End Get
            Set
                Me.companyIdField = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property ShareInPercent() As String
            Get
                Return Me.shareInPercentField
            End Get
            Set
                Me.shareInPercentField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Reply object of getAccountingInfo. It holds a nullable mother company id and name, the
    ''' daughter and shareholder lists, and the accounting rows. Each list stays Nothing when the
    ''' reply contains none.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://www.forvalt.no/xmlgateway/tkbedrift/")>  _
    Public Class TkbAccountingInfo
        
        ''' <summary>
        ''' Nullable Long, so Nothing appears when the reply gives no mother company.
        ''' </summary>
        Private motherCompanyIdField As System.Nullable(Of Long)
        
        Private motherNameField As String
        
        Private daughtersField() As TkbDaughter
        
        Private shareHoldersField() As TkbShareHolder
        
        Private accountingRowsField() As CodeRowXmlBean
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property MotherCompanyId() As System.Nullable(Of Long)
            Get
                Return Me.motherCompanyIdField
            End Get
            Set
                Me.motherCompanyIdField = value
            End Set
        End Property
        
        Public Property MotherName() As String
            Get
                Return Me.motherNameField
            End Get
            Set
                Me.motherNameField = value
            End Set
        End Property
        
        Public Property Daughters() As TkbDaughter()
            Get
                Return Me.daughtersField
            End Get
            Set
                Me.daughtersField = value
            End Set
        End Property
        
        Public Property ShareHolders() As TkbShareHolder()
            Get
                Return Me.shareHoldersField
            End Get
            Set
                Me.shareHoldersField = value
            End Set
        End Property
        
        Public Property AccountingRows() As CodeRowXmlBean()
            Get
                Return Me.accountingRowsField
            End Get
            Set
                Me.accountingRowsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Person or entity listed under a signature or prokura entry. Address parts are separate
    ''' strings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://www.forvalt.no/xmlgateway/tkbedrift/")>  _
    Public Class TkbSignatureProkuraRole
        
        Private nameField As String
        
        Private streetAddressField As String
        
        Private zipCodeField As String
        
        Private cityField As String
        
        Private countryCodeField As String
        
        ''' <summary>
        ''' Non-nullable Date, so a missing birth date reads as Date.MinValue, unlike the nullable
        ''' BirthDate in TkbRole.
        ''' </summary>
        Private birthDateField As Date
        
        Private roleTypeIdField As String
        
        Private roleTypeDescriptionField As String
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property StreetAddress() As String
            Get
                Return Me.streetAddressField
            End Get
            Set
                Me.streetAddressField = value
            End Set
        End Property
        
        Public Property ZipCode() As String
            Get
                Return Me.zipCodeField
            End Get
            Set
                Me.zipCodeField = value
            End Set
        End Property
        
        Public Property City() As String
            Get
                Return Me.cityField
            End Get
            Set
                Me.cityField = value
            End Set
        End Property
        
        Public Property CountryCode() As String
            Get
                Return Me.countryCodeField
            End Get
            Set
                Me.countryCodeField = value
            End Set
        End Property
        
        Public Property BirthDate() As Date
            Get
                Return Me.birthDateField
            End Get
            Set
                Me.birthDateField = value
            End Set
        End Property
        
        Public Property RoleTypeId() As String
            Get
                Return Me.roleTypeIdField
            End Get
            Set
                Me.roleTypeIdField = value
            End Set
        End Property
        
        Public Property RoleTypeDescription() As String
            Get
                Return Me.roleTypeDescriptionField
            End Get
            Set
                Me.roleTypeDescriptionField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Free-text lines plus structured roles. Both arrays may be Nothing independently.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://www.forvalt.no/xmlgateway/tkbedrift/")>  _
    Public Class TkbSignatureProkura
        
        Private freeTextEntriesField() As String
        
        Private rolesField() As TkbSignatureProkuraRole
        
        Public Property FreeTextEntries() As String()
            Get
                Return Me.freeTextEntriesField
            End Get
            Set
                Me.freeTextEntriesField = value
            End Set
        End Property
        
        Public Property Roles() As TkbSignatureProkuraRole()
            Get
                Return Me.rolesField
            End Get
            Set
                Me.rolesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One announcement entry in TkbCompanyBasicInfo.Announcements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://www.forvalt.no/xmlgateway/tkbedrift/")>  _
    Public Class TkbAnnouncement
        
        ''' <summary>
        ''' Non-nullable, so a missing date reads as Date.MinValue.
        ''' </summary>
        Private announcementDateField As Date
        
        Private announcementTypeIdField As String
        
        Private announcementTypeNameField As String
        
        Private descriptionField As String
        
        Public Property AnnouncementDate() As Date
            Get
                Return Me.announcementDateField
            End Get
            Set
                Me.announcementDateField = value
            End Set
        End Property
        
        Public Property AnnouncementTypeId() As String
            Get
                Return Me.announcementTypeIdField
            End Get
            Set
                Me.announcementTypeIdField = value
            End Set
        End Property
        
        Public Property AnnouncementTypeName() As String
            Get
                Return Me.announcementTypeNameField
            End Get
            Set
                Me.announcementTypeNameField = value
            End Set
        End Property
        
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One role holder in TkbCompanyBasicInfo.Roles. BirthDate and CompanyId are nullable, so
    ''' either may be Nothing for a given entry.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://www.forvalt.no/xmlgateway/tkbedrift/")>  _
    Public Class TkbRole
        
        ''' <summary>
        ''' Plain Long, so a missing element reads as 0.
        ''' </summary>
        Private eniroIdField As Long
        
        Private nameField As String
        
        ''' <summary>
        ''' Nullable, so entries without a birth date read as Nothing.
        ''' </summary>
        Private birthDateField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' Nullable Long, so Nothing appears when the entry has no company id.
        ''' </summary>
        Private companyIdField As System.Nullable(Of Long)
        
        Private streetAddressField As String
        
        Private zipCodeField As String
        
        Private cityField As String
        
        Private roleTypeIdField As String
        
        Private roleTypeDescriptionField As String
        
        Private electedByField As String
        
        Private responsibilityField As String
        
        Public Property EniroId() As Long
            Get
                Return Me.eniroIdField
            End Get
            Set
                Me.eniroIdField = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property BirthDate() As System.Nullable(Of Date)
            Get
                Return Me.birthDateField
            End Get
            Set
                Me.birthDateField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property CompanyId() As System.Nullable(Of Long)
            Get
                Return Me.companyIdField
            End Get
            Set
                Me.companyIdField = value
            End Set
        End Property
        
        Public Property StreetAddress() As String
            Get
                Return Me.streetAddressField
            End Get
            Set
                Me.streetAddressField = value
            End Set
        End Property
        
        Public Property ZipCode() As String
            Get
                Return Me.zipCodeField
            End Get
            Set
                Me.zipCodeField = value
            End Set
        End Property
        
        Public Property City() As String
            Get
                Return Me.cityField
            End Get
            Set
                Me.cityField = value
            End Set
        End Property
        
        Public Property RoleTypeId() As String
            Get
                Return Me.roleTypeIdField
            End Get
            Set
                Me.roleTypeIdField = value
            End Set
        End Property
        
        Public Property RoleTypeDescription() As String
            Get
                Return Me.roleTypeDescriptionField
            End Get
            Set
                Me.roleTypeDescriptionField = value
            End Set
        End Property
        
        Public Property ElectedBy() As String
            Get
                Return Me.electedByField
            End Get
            Set
                Me.electedByField = value
            End Set
        End Property
        
        Public Property Responsibility() As String
            Get
                Return Me.responsibilityField
            End Get
            Set
                Me.responsibilityField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Branch entry holding a Long CompanyId and a name. CompanyId is non-nullable, so a missing id
    ''' reads as 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://www.forvalt.no/xmlgateway/tkbedrift/")>  _
    Public Class TkbBranch
        
        Private companyIdField As Long
        
        Private nameField As String
        
        Public Property CompanyId() As Long
            Get
                Return Me.companyIdField
            End Get
            Set
                Me.companyIdField = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Category entry whose Id is a Long, unlike BusinessCategoryXmlBean, so a non-numeric id in
    ''' the reply cannot be read into it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://www.forvalt.no/xmlgateway/tkbedrift/")>  _
    Public Class GsBusinessCategoryXmlBean
        
        Private idField As Long
        
        Private displayNameField As String
        
        Public Property Id() As Long
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        Public Property DisplayName() As String
            Get
                Return Me.displayNameField
            End Get
            Set
                Me.displayNameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Typed completion args for getCompanyBasicInfoAsync, built only by
    ''' OngetCompanyBasicInfoOperationCompleted. The Friend constructor keeps other assemblies from
    ''' creating them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getCompanyBasicInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw result array from InvokeCompletedEventArgs. Only element 0 is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Passes the error, cancelled flag and user state to AsyncCompletedEventArgs, which
        ''' exposes them as Error, Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Read Error and Cancelled first. RaiseExceptionIfNecessary throws
        ''' InvalidOperationException for a cancelled call, and a TargetInvocationException wrapping
        ''' Error for a failed one.
        ''' </summary>
        Public ReadOnly Property Result() As TkbCompanyBasicInfo
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast mirrors the blocking getCompanyBasicInfo, so a nil reply gives Nothing
                ' here too.
                Return CType(Me.results(0),TkbCompanyBasicInfo)
            End Get
        End Property
    End Class
    
End Namespace
