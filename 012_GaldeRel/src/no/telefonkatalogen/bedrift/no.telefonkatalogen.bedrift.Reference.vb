' Declares the event handler delegates for asynchronous web service calls, in two namespaces: one
' for company search and lookup operations, and one for accounting and basic company information.
' Each delegate takes a sender and its own CompletedEventArgs type. This follows the event-based
' asynchronous pattern, in which a handler of this signature receives the typed result once the
' call ends.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace no.telefonkatalogen.bedrift
    
    ''' <summary>
    ''' The plain, xml and xmlVCard variants each have their own args type, so a handler receives
    ''' the result typed for that operation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub searchCompletedEventHandler(ByVal sender As Object, ByVal e As searchCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub searchxmlCompletedEventHandler(ByVal sender As Object, ByVal e As searchxmlCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub searchxmlVCardCompletedEventHandler(ByVal sender As Object, ByVal e As searchxmlVCardCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub lookupCompletedEventHandler(ByVal sender As Object, ByVal e As lookupCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub lookupxmlCompletedEventHandler(ByVal sender As Object, ByVal e As lookupxmlCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub lookupxmlVCardCompletedEventHandler(ByVal sender As Object, ByVal e As lookupxmlVCardCompletedEventArgs)
    
End Namespace

Namespace no.telefonkatalogen.regnskap
    
    ''' <summary>
    ''' The same pattern is used for the accounting operations, with one delegate per operation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub getAccountingInfoCompletedEventHandler(ByVal sender As Object, ByVal e As getAccountingInfoCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440")>  _
    Public Delegate Sub getCompanyBasicInfoCompletedEventHandler(ByVal sender As Object, ByVal e As getCompanyBasicInfoCompletedEventArgs)
    
End Namespace
