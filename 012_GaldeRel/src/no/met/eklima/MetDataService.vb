' Wraps a remote SOAP RPC service in a client class, MetDataService, built on
' SoapHttpClientProtocol. Each remote operation is offered three ways: a blocking function that
' calls Invoke and casts the first returned value, Async overloads that start InvokeAsync with a
' completion callback created on first use, and a private callback that passes the outcome on
' through a Completed event. The endpoint is read from application settings in the constructor.
' The shadowed Url and UseDefaultCredentials properties share a flag, so default credentials
' switched on for a localhost endpoint are switched off again when the URL moves to another host,
' unless the caller chose them. An Async call reports its result only through its Completed event,
' so handlers must be attached before the call finishes.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace no.met.eklima

    ''' <summary>
    ''' The binding name and namespace tie this class to one service binding, and each SoapInclude
    ''' entry registers a data type with the serializer used for the SOAP-encoded RPC messages.
    ''' DebuggerStepThrough makes the debugger step over these members instead of into them, so
    ''' breakpoints inside the class are the only way to stop here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="MetDataServiceBinding", [Namespace]:="http://no/met/metdata/MetDataService.wsdl"),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(no_met_metdata_CountyTypes)),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(no_met_metdata_PrecipitationTypes)),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(no_met_metdata_FlagProperties)),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(no_met_metdata_StationProperties)),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(no_met_metdata_ElementProperties)),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(no_met_metdata_TimeSerieTypes)),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(no_met_metdata_WeatherElement)),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(no_met_metdata_Location)),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(no_met_metdata_TimeStamp))>  _
    Public Class MetDataService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' There is one callback field per operation. Each is filled on the first Async call of its
        ''' operation with the address of the matching private On...OperationCompleted method, and
        ''' the same delegate is reused for every later call.
        ''' </summary>
        Private getMetDataOperationCompleted As System.Threading.SendOrPostCallback

        Private getControlInfoOperationCompleted As System.Threading.SendOrPostCallback

        Private getTimeserieTypesPropertiesOperationCompleted As System.Threading.SendOrPostCallback

        Private getElementsPropertiesOperationCompleted As System.Threading.SendOrPostCallback

        Private getElementsFromTimeserieTypeOperationCompleted As System.Threading.SendOrPostCallback

        Private getElementsFromTimeserieTypeStationOperationCompleted As System.Threading.SendOrPostCallback

        Private getStationsPropertiesOperationCompleted As System.Threading.SendOrPostCallback

        Private getStationsFromTimeserieTypeOperationCompleted As System.Threading.SendOrPostCallback

        Private getStationsFromTimeserieTypeElemCodesOperationCompleted As System.Threading.SendOrPostCallback

        Private getStationsFromTimeserieTypeStationsElemCodeOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' The field for the zero-argument getDateFormat follows the same lazy pattern as the rest,
        ''' even though its call sends no parameters.
        ''' </summary>
        Private getDateFormatOperationCompleted As System.Threading.SendOrPostCallback

        Private getFlagPropertiesOperationCompleted As System.Threading.SendOrPostCallback

        Private getPrecipitationTypesOperationCompleted As System.Threading.SendOrPostCallback

        Private getValidLanguagesOperationCompleted As System.Threading.SendOrPostCallback

        Private getCountyTypesOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' This flag is True once the caller has assigned UseDefaultCredentials, or once the
        ''' constructor has found a non-local endpoint. While it stays False, the Url setter may
        ''' turn default credentials off when the URL leaves a localhost endpoint.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' The order of steps matters. The URL is set first, the local check then reads it, and the
        ''' flag is written last, so its final value reflects only whether the configured endpoint
        ''' was local.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' This assignment goes through the shadowed Url setter, so the configured endpoint
            ' passes through the same credential guard as any later change.
            Me.Url = My.MySettings.Default.GaldeRel_no_met_eklima_MetDataService
            ' For example, an endpoint on host localhost at port 8080 takes this branch. The same
            ' host with no explicit port reports Port 80 and takes the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigning through Me sets the flag to True as a side effect. The next line must
                ' therefore follow it and put the flag back to False. Otherwise a later move away
                ' from localhost would leave default credentials switched on.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any non-local endpoint the flag is fixed at True. The Url setter's
                ' credential switch then never fires for the life of this object.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Shadows hides the base Url only when the object is typed as MetDataService. Code holding
        ''' a SoapHttpClientProtocol or WebClientProtocol reference calls the base property directly
        ''' and skips the credential logic below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current URL is local, the caller has not
                ' chosen credentials, and the new URL is not local. For example, moving from
                ' localhost port 8080 to another host turns credentials off, while moving from
                ' localhost port 8080 to localhost port 9090 leaves them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' The base property is used so the flag stays False. Writing through Me would
                    ' mark the credentials as explicitly chosen and stop later switches.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new URL is stored whether or not the guard fired. Because the guard reads
                ' MyBase.Url before this line, it compares the old value with the incoming one.
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Any assignment marks credentials as chosen by the caller, even one that repeats the
        ''' current value. After that, the Url setter leaves them alone.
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
        ''' This event is raised when getMetDataAsync completes. InvokeAsync posts its callback
        ''' through the synchronization context captured when the call started, so in a UI
        ''' application the handler runs on the thread that began the call.
        ''' </summary>
        Public Event getMetDataCompleted As getMetDataCompletedEventHandler

        Public Event getControlInfoCompleted As getControlInfoCompletedEventHandler

        Public Event getTimeserieTypesPropertiesCompleted As getTimeserieTypesPropertiesCompletedEventHandler

        Public Event getElementsPropertiesCompleted As getElementsPropertiesCompletedEventHandler

        Public Event getElementsFromTimeserieTypeCompleted As getElementsFromTimeserieTypeCompletedEventHandler

        Public Event getElementsFromTimeserieTypeStationCompleted As getElementsFromTimeserieTypeStationCompletedEventHandler

        Public Event getStationsPropertiesCompleted As getStationsPropertiesCompletedEventHandler

        ''' <summary>
        ''' As with every event here, the handler receives the error, the cancelled flag and the
        ''' userState of the call. Subscribers should check Error and Cancelled before using the
        ''' result.
        ''' </summary>
        Public Event getStationsFromTimeserieTypeCompleted As getStationsFromTimeserieTypeCompletedEventHandler

        Public Event getStationsFromTimeserieTypeElemCodesCompleted As getStationsFromTimeserieTypeElemCodesCompletedEventHandler

        Public Event getStationsFromTimeserieTypeStationsElemCodeCompleted As getStationsFromTimeserieTypeStationsElemCodeCompletedEventHandler

        Public Event getDateFormatCompleted As getDateFormatCompletedEventHandler

        Public Event getFlagPropertiesCompleted As getFlagPropertiesCompletedEventHandler

        Public Event getPrecipitationTypesCompleted As getPrecipitationTypesCompletedEventHandler

        Public Event getValidLanguagesCompleted As getValidLanguagesCompletedEventHandler

        ''' <summary>
        ''' If no handler is attached to this event, getCountyTypesAsync still sends the request,
        ''' but the reply is discarded by its callback.
        ''' </summary>
        Public Event getCountyTypesCompleted As getCountyTypesCompletedEventHandler

        ''' <summary>
        ''' This is the blocking form. Invoke sends the nine strings as RPC parameters in this
        ''' order, with element names taken from the parameter names. It waits for the reply and
        ''' returns the out values with the return value first. A SOAP fault is raised as
        ''' SoapException and a transport failure as WebException, and neither is caught here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="MetDataService", ResponseNamespace:="MetDataService")>  _
        Public Function getMetData(ByVal timeserietypeID As String, ByVal format As String, ByVal from As String, ByVal [to] As String, ByVal stations As String, ByVal elements As String, ByVal hours As String, ByVal months As String, ByVal username As String) As <System.Xml.Serialization.SoapElementAttribute("return")> no_met_metdata_Metdata
            ' The order of the array must match the parameter order declared by the service
            ' operation. Swapping from and [to] would still serialize without error but would send
            ' the two values under each other's names.
            Dim results() As Object = Me.Invoke("getMetData", New Object() {timeserietypeID, format, from, [to], stations, elements, hours, months, username})
            ' results(0) holds the deserialized "return" element. CType passes Nothing through
            ' unchanged and throws InvalidCastException if the element was read as another type.
            Return CType(results(0),no_met_metdata_Metdata)
        End Function

        ''' <summary>
        ''' This overload supplies Nothing as userState, so the Completed handler sees Nothing in
        ''' UserState and cannot tell overlapping getMetData calls apart.
        ''' </summary>
        Public Overloads Sub getMetDataAsync(ByVal timeserietypeID As String, ByVal format As String, ByVal from As String, ByVal [to] As String, ByVal stations As String, ByVal elements As String, ByVal hours As String, ByVal months As String, ByVal username As String)
            Me.getMetDataAsync(timeserietypeID, format, from, [to], stations, elements, hours, months, username, Nothing)
        End Sub

        ''' <summary>
        ''' The argument array here must stay identical to the one in getMetData, so that the
        ''' blocking and Async paths send the same message.
        ''' </summary>
        Public Overloads Sub getMetDataAsync(ByVal timeserietypeID As String, ByVal format As String, ByVal from As String, ByVal [to] As String, ByVal stations As String, ByVal elements As String, ByVal hours As String, ByVal months As String, ByVal username As String, ByVal userState As Object)
            If (Me.getMetDataOperationCompleted Is Nothing) Then
                Me.getMetDataOperationCompleted = AddressOf Me.OngetMetDataOperationCompleted
            End If
            ' InvokeAsync returns at once. Errors, including faults from the service, reach the
            ' caller only through the Error property of the Completed event, never as an exception
            ' from this method.
            Me.InvokeAsync("getMetData", New Object() {timeserietypeID, format, from, [to], stations, elements, hours, months, username}, Me.getMetDataOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' This callback receives the InvokeCompletedEventArgs built by InvokeAsync. It checks the
        ''' hidden delegate field that VB keeps for the getMetDataCompleted event, so no event
        ''' arguments are built when there is no subscriber.
        ''' </summary>
        Private Sub OngetMetDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.getMetDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed through unchanged. How the
                ' result is read back is left to the event-argument type.
                RaiseEvent getMetDataCompleted(Me, New getMetDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This operation takes the same arguments as getMetData minus the series type id, and
        ''' returns the reply as one String. A missing return value comes back as Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="MetDataService", ResponseNamespace:="MetDataService")>  _
        Public Function getControlInfo(ByVal format As String, ByVal from As String, ByVal [to] As String, ByVal stations As String, ByVal elements As String, ByVal hours As String, ByVal months As String, ByVal username As String) As <System.Xml.Serialization.SoapElementAttribute("return")> String
            ' Eight arguments are sent in declared order. The service sees only positions and
            ' names, so the shared parameters must keep the order used by getMetData.
            Dim results() As Object = Me.Invoke("getControlInfo", New Object() {format, from, [to], stations, elements, hours, months, username})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub getControlInfoAsync(ByVal format As String, ByVal from As String, ByVal [to] As String, ByVal stations As String, ByVal elements As String, ByVal hours As String, ByVal months As String, ByVal username As String)
            Me.getControlInfoAsync(format, from, [to], stations, elements, hours, months, username, Nothing)
        End Sub

        ''' <summary>
        ''' If two of these calls overlap, give each its own userState. Both the Completed handler
        ''' and CancelAsync rely on that value to tell the calls apart.
        ''' </summary>
        Public Overloads Sub getControlInfoAsync(ByVal format As String, ByVal from As String, ByVal [to] As String, ByVal stations As String, ByVal elements As String, ByVal hours As String, ByVal months As String, ByVal username As String, ByVal userState As Object)
            If (Me.getControlInfoOperationCompleted Is Nothing) Then
                Me.getControlInfoOperationCompleted = AddressOf Me.OngetControlInfoOperationCompleted
            End If
            Me.InvokeAsync("getControlInfo", New Object() {format, from, [to], stations, elements, hours, months, username}, Me.getControlInfoOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' This method forwards to getControlInfoCompleted only when a handler is attached. With
        ''' none attached, the completed string reply is dropped.
        ''' </summary>
        Private Sub OngetControlInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.getControlInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getControlInfoCompleted(Me, New getControlInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This returns an array of no_met_metdata_TimeSerieTypes for the given language and
        ''' timeserieTypes strings. The client does not validate either value, so a bad value shows
        ''' up only in the service's reply or as a SoapException.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="MetDataService", ResponseNamespace:="MetDataService")>  _
        Public Function getTimeserieTypesProperties(ByVal language As String, ByVal timeserieTypes As String) As <System.Xml.Serialization.SoapElementAttribute("return")> no_met_metdata_TimeSerieTypes()
            Dim results() As Object = Me.Invoke("getTimeserieTypesProperties", New Object() {language, timeserieTypes})
            ' The array cast requires the reply to have been read as that exact array type. An
            ' empty result arrives as an empty array or as Nothing, depending on what the service
            ' sends.
            Return CType(results(0),no_met_metdata_TimeSerieTypes())
        End Function

        Public Overloads Sub getTimeserieTypesPropertiesAsync(ByVal language As String, ByVal timeserieTypes As String)
            Me.getTimeserieTypesPropertiesAsync(language, timeserieTypes, Nothing)
        End Sub

        ''' <summary>
        ''' This overload reuses getTimeserieTypesPropertiesOperationCompleted after the first call.
        ''' Calling it many times does not create new delegates.
        ''' </summary>
        Public Overloads Sub getTimeserieTypesPropertiesAsync(ByVal language As String, ByVal timeserieTypes As String, ByVal userState As Object)
            If (Me.getTimeserieTypesPropertiesOperationCompleted Is Nothing) Then
                Me.getTimeserieTypesPropertiesOperationCompleted = AddressOf Me.OngetTimeserieTypesPropertiesOperationCompleted
            End If
            Me.InvokeAsync("getTimeserieTypesProperties", New Object() {language, timeserieTypes}, Me.getTimeserieTypesPropertiesOperationCompleted, userState)
        End Sub

        Private Sub OngetTimeserieTypesPropertiesOperationCompleted(ByVal arg As Object)
            If (Not (Me.getTimeserieTypesPropertiesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getTimeserieTypesPropertiesCompleted(Me, New getTimeserieTypesPropertiesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This operation sends a language and elem_codes string and returns element descriptions.
        ''' getElementsFromTimeserieType and getElementsFromTimeserieTypeStation return the same
        ''' array type for different queries.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="MetDataService", ResponseNamespace:="MetDataService")>  _
        Public Function getElementsProperties(ByVal language As String, ByVal elem_codes As String) As <System.Xml.Serialization.SoapElementAttribute("return")> no_met_metdata_ElementProperties()
            Dim results() As Object = Me.Invoke("getElementsProperties", New Object() {language, elem_codes})
            Return CType(results(0),no_met_metdata_ElementProperties())
        End Function

        Public Overloads Sub getElementsPropertiesAsync(ByVal language As String, ByVal elem_codes As String)
            Me.getElementsPropertiesAsync(language, elem_codes, Nothing)
        End Sub

        ''' <summary>
        ''' Only the two strings and the userState travel to InvokeAsync, and userState is never
        ''' sent to the service.
        ''' </summary>
        Public Overloads Sub getElementsPropertiesAsync(ByVal language As String, ByVal elem_codes As String, ByVal userState As Object)
            If (Me.getElementsPropertiesOperationCompleted Is Nothing) Then
                Me.getElementsPropertiesOperationCompleted = AddressOf Me.OngetElementsPropertiesOperationCompleted
            End If
            Me.InvokeAsync("getElementsProperties", New Object() {language, elem_codes}, Me.getElementsPropertiesOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' This callback is the single route from an async getElementsProperties reply to the
        ''' caller.
        ''' </summary>
        Private Sub OngetElementsPropertiesOperationCompleted(ByVal arg As Object)
            If (Not (Me.getElementsPropertiesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getElementsPropertiesCompleted(Me, New getElementsPropertiesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This operation takes a single argument and returns the same
        ''' no_met_metdata_ElementProperties array type as getElementsProperties, so callers can
        ''' handle both results with one code path.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="MetDataService", ResponseNamespace:="MetDataService")>  _
        Public Function getElementsFromTimeserieType(ByVal timeserietypeID As String) As <System.Xml.Serialization.SoapElementAttribute("return")> no_met_metdata_ElementProperties()
            Dim results() As Object = Me.Invoke("getElementsFromTimeserieType", New Object() {timeserietypeID})
            Return CType(results(0),no_met_metdata_ElementProperties())
        End Function

        Public Overloads Sub getElementsFromTimeserieTypeAsync(ByVal timeserietypeID As String)
            Me.getElementsFromTimeserieTypeAsync(timeserietypeID, Nothing)
        End Sub

        ''' <summary>
        ''' The one-element argument array must match the one-parameter blocking form above.
        ''' </summary>
        Public Overloads Sub getElementsFromTimeserieTypeAsync(ByVal timeserietypeID As String, ByVal userState As Object)
            If (Me.getElementsFromTimeserieTypeOperationCompleted Is Nothing) Then
                Me.getElementsFromTimeserieTypeOperationCompleted = AddressOf Me.OngetElementsFromTimeserieTypeOperationCompleted
            End If
            Me.InvokeAsync("getElementsFromTimeserieType", New Object() {timeserietypeID}, Me.getElementsFromTimeserieTypeOperationCompleted, userState)
        End Sub

        Private Sub OngetElementsFromTimeserieTypeOperationCompleted(ByVal arg As Object)
            If (Not (Me.getElementsFromTimeserieTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getElementsFromTimeserieTypeCompleted(Me, New getElementsFromTimeserieTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' stnr is the only Integer parameter in the class. It is serialized as an int and can
        ''' never be Nothing, so a caller that leaves it at its default sends 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="MetDataService", ResponseNamespace:="MetDataService")>  _
        Public Function getElementsFromTimeserieTypeStation(ByVal timeserietypeID As String, ByVal stnr As Integer) As <System.Xml.Serialization.SoapElementAttribute("return")> no_met_metdata_ElementProperties()
            Dim results() As Object = Me.Invoke("getElementsFromTimeserieTypeStation", New Object() {timeserietypeID, stnr})
            Return CType(results(0),no_met_metdata_ElementProperties())
        End Function

        Public Overloads Sub getElementsFromTimeserieTypeStationAsync(ByVal timeserietypeID As String, ByVal stnr As Integer)
            Me.getElementsFromTimeserieTypeStationAsync(timeserietypeID, stnr, Nothing)
        End Sub

        ''' <summary>
        ''' Because stnr is a value type, it is boxed into the Object array before InvokeAsync
        ''' serializes it.
        ''' </summary>
        Public Overloads Sub getElementsFromTimeserieTypeStationAsync(ByVal timeserietypeID As String, ByVal stnr As Integer, ByVal userState As Object)
            If (Me.getElementsFromTimeserieTypeStationOperationCompleted Is Nothing) Then
                Me.getElementsFromTimeserieTypeStationOperationCompleted = AddressOf Me.OngetElementsFromTimeserieTypeStationOperationCompleted
            End If
            Me.InvokeAsync("getElementsFromTimeserieTypeStation", New Object() {timeserietypeID, stnr}, Me.getElementsFromTimeserieTypeStationOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' This method forwards to getElementsFromTimeserieTypeStationCompleted only when it has a
        ''' subscriber.
        ''' </summary>
        Private Sub OngetElementsFromTimeserieTypeStationOperationCompleted(ByVal arg As Object)
            If (Not (Me.getElementsFromTimeserieTypeStationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getElementsFromTimeserieTypeStationCompleted(Me, New getElementsFromTimeserieTypeStationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This operation sends the stations string and username as given and returns an array of
        ''' no_met_metdata_StationProperties. Three more station queries below return the same type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="MetDataService", ResponseNamespace:="MetDataService")>  _
        Public Function getStationsProperties(ByVal stations As String, ByVal username As String) As <System.Xml.Serialization.SoapElementAttribute("return")> no_met_metdata_StationProperties()
            Dim results() As Object = Me.Invoke("getStationsProperties", New Object() {stations, username})
            Return CType(results(0),no_met_metdata_StationProperties())
        End Function

        Public Overloads Sub getStationsPropertiesAsync(ByVal stations As String, ByVal username As String)
            Me.getStationsPropertiesAsync(stations, username, Nothing)
        End Sub

        ''' <summary>
        ''' The username is sent with every request of this kind, so an async caller has to supply
        ''' it on each call, just as the blocking one does.
        ''' </summary>
        Public Overloads Sub getStationsPropertiesAsync(ByVal stations As String, ByVal username As String, ByVal userState As Object)
            If (Me.getStationsPropertiesOperationCompleted Is Nothing) Then
                Me.getStationsPropertiesOperationCompleted = AddressOf Me.OngetStationsPropertiesOperationCompleted
            End If
            Me.InvokeAsync("getStationsProperties", New Object() {stations, username}, Me.getStationsPropertiesOperationCompleted, userState)
        End Sub

        Private Sub OngetStationsPropertiesOperationCompleted(ByVal arg As Object)
            If (Not (Me.getStationsPropertiesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getStationsPropertiesCompleted(Me, New getStationsPropertiesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The stations are selected by series type id instead of a station list. The return type
        ''' is shared with getStationsProperties.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="MetDataService", ResponseNamespace:="MetDataService")>  _
        Public Function getStationsFromTimeserieType(ByVal timeserietypeID As String, ByVal username As String) As <System.Xml.Serialization.SoapElementAttribute("return")> no_met_metdata_StationProperties()
            Dim results() As Object = Me.Invoke("getStationsFromTimeserieType", New Object() {timeserietypeID, username})
            Return CType(results(0),no_met_metdata_StationProperties())
        End Function

        Public Overloads Sub getStationsFromTimeserieTypeAsync(ByVal timeserietypeID As String, ByVal username As String)
            Me.getStationsFromTimeserieTypeAsync(timeserietypeID, username, Nothing)
        End Sub

        ''' <summary>
        ''' The argument order is timeserietypeID then username, the same as in the blocking form.
        ''' </summary>
        Public Overloads Sub getStationsFromTimeserieTypeAsync(ByVal timeserietypeID As String, ByVal username As String, ByVal userState As Object)
            If (Me.getStationsFromTimeserieTypeOperationCompleted Is Nothing) Then
                Me.getStationsFromTimeserieTypeOperationCompleted = AddressOf Me.OngetStationsFromTimeserieTypeOperationCompleted
            End If
            Me.InvokeAsync("getStationsFromTimeserieType", New Object() {timeserietypeID, username}, Me.getStationsFromTimeserieTypeOperationCompleted, userState)
        End Sub

        Private Sub OngetStationsFromTimeserieTypeOperationCompleted(ByVal arg As Object)
            If (Not (Me.getStationsFromTimeserieTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getStationsFromTimeserieTypeCompleted(Me, New getStationsFromTimeserieTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This operation adds elem_codes between the series type id and username. The position
        ''' matters, because the RPC request pairs each value with the name of its parameter.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="MetDataService", ResponseNamespace:="MetDataService")>  _
        Public Function getStationsFromTimeserieTypeElemCodes(ByVal timeserietypeID As String, ByVal elem_codes As String, ByVal username As String) As <System.Xml.Serialization.SoapElementAttribute("return")> no_met_metdata_StationProperties()
            Dim results() As Object = Me.Invoke("getStationsFromTimeserieTypeElemCodes", New Object() {timeserietypeID, elem_codes, username})
            Return CType(results(0),no_met_metdata_StationProperties())
        End Function

        Public Overloads Sub getStationsFromTimeserieTypeElemCodesAsync(ByVal timeserietypeID As String, ByVal elem_codes As String, ByVal username As String)
            Me.getStationsFromTimeserieTypeElemCodesAsync(timeserietypeID, elem_codes, username, Nothing)
        End Sub

        ''' <summary>
        ''' The three strings are packed in the same order as in
        ''' getStationsFromTimeserieTypeElemCodes. Reordering only one of the two would make the
        ''' async path send a different request.
        ''' </summary>
        Public Overloads Sub getStationsFromTimeserieTypeElemCodesAsync(ByVal timeserietypeID As String, ByVal elem_codes As String, ByVal username As String, ByVal userState As Object)
            If (Me.getStationsFromTimeserieTypeElemCodesOperationCompleted Is Nothing) Then
                Me.getStationsFromTimeserieTypeElemCodesOperationCompleted = AddressOf Me.OngetStationsFromTimeserieTypeElemCodesOperationCompleted
            End If
            Me.InvokeAsync("getStationsFromTimeserieTypeElemCodes", New Object() {timeserietypeID, elem_codes, username}, Me.getStationsFromTimeserieTypeElemCodesOperationCompleted, userState)
        End Sub

        Private Sub OngetStationsFromTimeserieTypeElemCodesOperationCompleted(ByVal arg As Object)
            If (Not (Me.getStationsFromTimeserieTypeElemCodesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getStationsFromTimeserieTypeElemCodesCompleted(Me, New getStationsFromTimeserieTypeElemCodesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Unlike its neighbours, this method's first parameter is named timeserietype. Since RPC
        ''' element names come from parameter names, renaming it would change the request sent to
        ''' the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="MetDataService", ResponseNamespace:="MetDataService")>  _
        Public Function getStationsFromTimeserieTypeStationsElemCode(ByVal timeserietype As String, ByVal stations As String, ByVal elem_code As String, ByVal username As String) As <System.Xml.Serialization.SoapElementAttribute("return")> no_met_metdata_StationProperties()
            Dim results() As Object = Me.Invoke("getStationsFromTimeserieTypeStationsElemCode", New Object() {timeserietype, stations, elem_code, username})
            Return CType(results(0),no_met_metdata_StationProperties())
        End Function

        Public Overloads Sub getStationsFromTimeserieTypeStationsElemCodeAsync(ByVal timeserietype As String, ByVal stations As String, ByVal elem_code As String, ByVal username As String)
            Me.getStationsFromTimeserieTypeStationsElemCodeAsync(timeserietype, stations, elem_code, username, Nothing)
        End Sub

        ''' <summary>
        ''' There are four strings here, and elem_code is singular, unlike elem_codes in the
        ''' previous operation.
        ''' </summary>
        Public Overloads Sub getStationsFromTimeserieTypeStationsElemCodeAsync(ByVal timeserietype As String, ByVal stations As String, ByVal elem_code As String, ByVal username As String, ByVal userState As Object)
            If (Me.getStationsFromTimeserieTypeStationsElemCodeOperationCompleted Is Nothing) Then
                Me.getStationsFromTimeserieTypeStationsElemCodeOperationCompleted = AddressOf Me.OngetStationsFromTimeserieTypeStationsElemCodeOperationCompleted
            End If
            Me.InvokeAsync("getStationsFromTimeserieTypeStationsElemCode", New Object() {timeserietype, stations, elem_code, username}, Me.getStationsFromTimeserieTypeStationsElemCodeOperationCompleted, userState)
        End Sub

        Private Sub OngetStationsFromTimeserieTypeStationsElemCodeOperationCompleted(ByVal arg As Object)
            If (Not (Me.getStationsFromTimeserieTypeStationsElemCodeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getStationsFromTimeserieTypeStationsElemCodeCompleted(Me, New getStationsFromTimeserieTypeStationsElemCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This zero-argument operation returns one String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="MetDataService", ResponseNamespace:="MetDataService")>  _
        Public Function getDateFormat() As <System.Xml.Serialization.SoapElementAttribute("return")> String
            ' New Object(-1) {} is an empty array, because an upper bound of -1 gives zero
            ' elements. Invoke still sends a request element with no parameters.
            Dim results() As Object = Me.Invoke("getDateFormat", New Object(-1) {})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub getDateFormatAsync()
            Me.getDateFormatAsync(Nothing)
        End Sub

        ''' <summary>
        ''' The empty argument array is built fresh on each call, and userState is the only value
        ''' the caller controls.
        ''' </summary>
        Public Overloads Sub getDateFormatAsync(ByVal userState As Object)
            If (Me.getDateFormatOperationCompleted Is Nothing) Then
                Me.getDateFormatOperationCompleted = AddressOf Me.OngetDateFormatOperationCompleted
            End If
            Me.InvokeAsync("getDateFormat", New Object(-1) {}, Me.getDateFormatOperationCompleted, userState)
        End Sub

        Private Sub OngetDateFormatOperationCompleted(ByVal arg As Object)
            If (Not (Me.getDateFormatCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getDateFormatCompleted(Me, New getDateFormatCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This operation takes a language and flagsId string and returns
        ''' no_met_metdata_FlagProperties entries. It follows the same language-plus-id shape as
        ''' getPrecipitationTypes and getCountyTypes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="MetDataService", ResponseNamespace:="MetDataService")>  _
        Public Function getFlagProperties(ByVal language As String, ByVal flagsId As String) As <System.Xml.Serialization.SoapElementAttribute("return")> no_met_metdata_FlagProperties()
            Dim results() As Object = Me.Invoke("getFlagProperties", New Object() {language, flagsId})
            Return CType(results(0),no_met_metdata_FlagProperties())
        End Function

        Public Overloads Sub getFlagPropertiesAsync(ByVal language As String, ByVal flagsId As String)
            Me.getFlagPropertiesAsync(language, flagsId, Nothing)
        End Sub

        ''' <summary>
        ''' This overload has the same two-string signature as the blocking call, plus the
        ''' userState.
        ''' </summary>
        Public Overloads Sub getFlagPropertiesAsync(ByVal language As String, ByVal flagsId As String, ByVal userState As Object)
            If (Me.getFlagPropertiesOperationCompleted Is Nothing) Then
                Me.getFlagPropertiesOperationCompleted = AddressOf Me.OngetFlagPropertiesOperationCompleted
            End If
            Me.InvokeAsync("getFlagProperties", New Object() {language, flagsId}, Me.getFlagPropertiesOperationCompleted, userState)
        End Sub

        Private Sub OngetFlagPropertiesOperationCompleted(ByVal arg As Object)
            If (Not (Me.getFlagPropertiesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getFlagPropertiesCompleted(Me, New getFlagPropertiesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This operation returns a no_met_metdata_PrecipitationTypes array for a language and
        ''' precipitationTypesId.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="MetDataService", ResponseNamespace:="MetDataService")>  _
        Public Function getPrecipitationTypes(ByVal language As String, ByVal precipitationTypesId As String) As <System.Xml.Serialization.SoapElementAttribute("return")> no_met_metdata_PrecipitationTypes()
            Dim results() As Object = Me.Invoke("getPrecipitationTypes", New Object() {language, precipitationTypesId})
            Return CType(results(0),no_met_metdata_PrecipitationTypes())
        End Function

        Public Overloads Sub getPrecipitationTypesAsync(ByVal language As String, ByVal precipitationTypesId As String)
            Me.getPrecipitationTypesAsync(language, precipitationTypesId, Nothing)
        End Sub

        ''' <summary>
        ''' The callback delegate is created only when getPrecipitationTypesOperationCompleted is
        ''' still Nothing.
        ''' </summary>
        Public Overloads Sub getPrecipitationTypesAsync(ByVal language As String, ByVal precipitationTypesId As String, ByVal userState As Object)
            If (Me.getPrecipitationTypesOperationCompleted Is Nothing) Then
                Me.getPrecipitationTypesOperationCompleted = AddressOf Me.OngetPrecipitationTypesOperationCompleted
            End If
            Me.InvokeAsync("getPrecipitationTypes", New Object() {language, precipitationTypesId}, Me.getPrecipitationTypesOperationCompleted, userState)
        End Sub

        Private Sub OngetPrecipitationTypesOperationCompleted(ByVal arg As Object)
            If (Not (Me.getPrecipitationTypesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getPrecipitationTypesCompleted(Me, New getPrecipitationTypesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This is the only operation whose return value is a plain String array. Its values could
        ''' be passed as the language argument of other calls, although nothing here checks them.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="MetDataService", ResponseNamespace:="MetDataService")>  _
        Public Function getValidLanguages() As <System.Xml.Serialization.SoapElementAttribute("return")> String()
            Dim results() As Object = Me.Invoke("getValidLanguages", New Object(-1) {})
            ' CType to String() fails with InvalidCastException if the reply was read as any other
            ' array type.
            Return CType(results(0),String())
        End Function

        Public Overloads Sub getValidLanguagesAsync()
            Me.getValidLanguagesAsync(Nothing)
        End Sub

        ''' <summary>
        ''' The request takes no arguments, so the same empty-array form as getDateFormatAsync is
        ''' used.
        ''' </summary>
        Public Overloads Sub getValidLanguagesAsync(ByVal userState As Object)
            If (Me.getValidLanguagesOperationCompleted Is Nothing) Then
                Me.getValidLanguagesOperationCompleted = AddressOf Me.OngetValidLanguagesOperationCompleted
            End If
            Me.InvokeAsync("getValidLanguages", New Object(-1) {}, Me.getValidLanguagesOperationCompleted, userState)
        End Sub

        Private Sub OngetValidLanguagesOperationCompleted(ByVal arg As Object)
            If (Not (Me.getValidLanguagesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getValidLanguagesCompleted(Me, New getValidLanguagesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This operation returns no_met_metdata_CountyTypes for a language and countiesId. It is
        ''' the last of the language-keyed lookups.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="MetDataService", ResponseNamespace:="MetDataService")>  _
        Public Function getCountyTypes(ByVal language As String, ByVal countiesId As String) As <System.Xml.Serialization.SoapElementAttribute("return")> no_met_metdata_CountyTypes()
            Dim results() As Object = Me.Invoke("getCountyTypes", New Object() {language, countiesId})
            Return CType(results(0),no_met_metdata_CountyTypes())
        End Function

        Public Overloads Sub getCountyTypesAsync(ByVal language As String, ByVal countiesId As String)
            Me.getCountyTypesAsync(language, countiesId, Nothing)
        End Sub

        ''' <summary>
        ''' Like every Async method here, this one runs on the caller's thread only long enough to
        ''' start the request.
        ''' </summary>
        Public Overloads Sub getCountyTypesAsync(ByVal language As String, ByVal countiesId As String, ByVal userState As Object)
            If (Me.getCountyTypesOperationCompleted Is Nothing) Then
                Me.getCountyTypesOperationCompleted = AddressOf Me.OngetCountyTypesOperationCompleted
            End If
            Me.InvokeAsync("getCountyTypes", New Object() {language, countiesId}, Me.getCountyTypesOperationCompleted, userState)
        End Sub

        Private Sub OngetCountyTypesOperationCompleted(ByVal arg As Object)
            If (Not (Me.getCountyTypesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getCountyTypesCompleted(Me, New getCountyTypesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' This method forwards to the base class, which cancels the pending async call started
        ''' with the same userState. That call's Completed event then reports Cancelled instead of a
        ''' result.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing or String.Empty reference returns False before any parsing, so a cleared
            ' URL never counts as local.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri throws UriFormatException for a relative or malformed string. That exception
            ' would leave the constructor or the Url setter without the URL being stored.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Port is checked before the host. For http and https URLs without an explicit port,
            ' Uri reports the scheme default, so such URLs are never treated as local.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
End Namespace
