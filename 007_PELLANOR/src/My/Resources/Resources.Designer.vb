Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class LocalizedResources
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New()
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PELLANOR.LocalizedResources", GetType(LocalizedResources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property CouldNotAddFileAttachment() As String
            Get
                Return ResourceManager.GetString("CouldNotAddFileAttachment", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EmailTrackingDeactivated() As String
            Get
                Return ResourceManager.GetString("EmailTrackingDeactivated", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EmptyFrom() As String
            Get
                Return ResourceManager.GetString("EmptyFrom", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EmptyTo() As String
            Get
                Return ResourceManager.GetString("EmptyTo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorSendingEmail() As String
            Get
                Return ResourceManager.GetString("ErrorSendingEmail", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MalformedFrom() As String
            Get
                Return ResourceManager.GetString("MalformedFrom", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MalformedTo() As String
            Get
                Return ResourceManager.GetString("MalformedTo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoEmailTracking() As String
            Get
                Return ResourceManager.GetString("NoEmailTracking", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SendingError() As String
            Get
                Return ResourceManager.GetString("SendingError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SQLError() As String
            Get
                Return ResourceManager.GetString("SQLError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WrongPassword() As String
            Get
                Return ResourceManager.GetString("WrongPassword", resourceCulture)
            End Get
        End Property
    End Class
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class LocalizedStrings
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New()
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PELLANOR.LocalizedStrings", GetType(LocalizedStrings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property ActivePassivEnum_Active() As String
            Get
                Return ResourceManager.GetString("ActivePassivEnum_Active", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActivePassivEnum_Blocked() As String
            Get
                Return ResourceManager.GetString("ActivePassivEnum_Blocked", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ActivePassivEnum_Passive() As String
            Get
                Return ResourceManager.GetString("ActivePassivEnum_Passive", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CompareOperator_Equal() As String
            Get
                Return ResourceManager.GetString("CompareOperator_Equal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CompareOperator_LessThan() As String
            Get
                Return ResourceManager.GetString("CompareOperator_LessThan", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CompareOperator_LessThanOrEqual() As String
            Get
                Return ResourceManager.GetString("CompareOperator_LessThanOrEqual", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CompareOperator_MoreThan() As String
            Get
                Return ResourceManager.GetString("CompareOperator_MoreThan", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CompareOperator_MoreThanOrEqual() As String
            Get
                Return ResourceManager.GetString("CompareOperator_MoreThanOrEqual", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CompareOperator_None() As String
            Get
                Return ResourceManager.GetString("CompareOperator_None", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CompareOperator_NotEqual() As String
            Get
                Return ResourceManager.GetString("CompareOperator_NotEqual", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Divider_Comma() As String
            Get
                Return ResourceManager.GetString("Divider_Comma", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Divider_Custom() As String
            Get
                Return ResourceManager.GetString("Divider_Custom", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Divider_Semicolon() As String
            Get
                Return ResourceManager.GetString("Divider_Semicolon", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Divider_Tab() As String
            Get
                Return ResourceManager.GetString("Divider_Tab", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FileType_Excel() As String
            Get
                Return ResourceManager.GetString("FileType_Excel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FileType_TextFile() As String
            Get
                Return ResourceManager.GetString("FileType_TextFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FilterOperation_And() As String
            Get
                Return ResourceManager.GetString("FilterOperation_And", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FilterOperation_Or() As String
            Get
                Return ResourceManager.GetString("FilterOperation_Or", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ObjectStateEnum_Added() As String
            Get
                Return ResourceManager.GetString("ObjectStateEnum_Added", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ObjectStateEnum_Deleted() As String
            Get
                Return ResourceManager.GetString("ObjectStateEnum_Deleted", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ObjectStateEnum_Modified() As String
            Get
                Return ResourceManager.GetString("ObjectStateEnum_Modified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ObjectStateEnum_Unchanged() As String
            Get
                Return ResourceManager.GetString("ObjectStateEnum_Unchanged", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RuleOperator_Equal() As String
            Get
                Return ResourceManager.GetString("RuleOperator_Equal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RuleOperator_LessThan() As String
            Get
                Return ResourceManager.GetString("RuleOperator_LessThan", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RuleOperator_MoreThan() As String
            Get
                Return ResourceManager.GetString("RuleOperator_MoreThan", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RuleOperator_NotEqual() As String
            Get
                Return ResourceManager.GetString("RuleOperator_NotEqual", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WhenToUpdate_Always() As String
            Get
                Return ResourceManager.GetString("WhenToUpdate_Always", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WhenToUpdate_NoBlanks() As String
            Get
                Return ResourceManager.GetString("WhenToUpdate_NoBlanks", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WhenToUpdate_ReceivingEmpty() As String
            Get
                Return ResourceManager.GetString("WhenToUpdate_ReceivingEmpty", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
