Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class Favourite3Commands
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GaldeRel.Favourite3Commands", GetType(Favourite3Commands).Assembly)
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
        
        Friend Shared ReadOnly Property ccc01() As String
            Get
                Return ResourceManager.GetString("ccc01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc02() As String
            Get
                Return ResourceManager.GetString("ccc02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc03() As String
            Get
                Return ResourceManager.GetString("ccc03", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc04() As String
            Get
                Return ResourceManager.GetString("ccc04", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc05() As String
            Get
                Return ResourceManager.GetString("ccc05", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc06() As String
            Get
                Return ResourceManager.GetString("ccc06", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc07() As String
            Get
                Return ResourceManager.GetString("ccc07", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc08() As String
            Get
                Return ResourceManager.GetString("ccc08", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc09() As String
            Get
                Return ResourceManager.GetString("ccc09", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc10() As String
            Get
                Return ResourceManager.GetString("ccc10", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc11() As String
            Get
                Return ResourceManager.GetString("ccc11", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc12() As String
            Get
                Return ResourceManager.GetString("ccc12", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc13() As String
            Get
                Return ResourceManager.GetString("ccc13", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc14() As String
            Get
                Return ResourceManager.GetString("ccc14", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc15() As String
            Get
                Return ResourceManager.GetString("ccc15", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc17() As String
            Get
                Return ResourceManager.GetString("ccc17", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc18() As String
            Get
                Return ResourceManager.GetString("ccc18", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc19() As String
            Get
                Return ResourceManager.GetString("ccc19", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc20() As String
            Get
                Return ResourceManager.GetString("ccc20", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc21() As String
            Get
                Return ResourceManager.GetString("ccc21", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc22() As String
            Get
                Return ResourceManager.GetString("ccc22", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc23() As String
            Get
                Return ResourceManager.GetString("ccc23", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc24() As String
            Get
                Return ResourceManager.GetString("ccc24", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc25() As String
            Get
                Return ResourceManager.GetString("ccc25", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc26() As String
            Get
                Return ResourceManager.GetString("ccc26", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc27() As String
            Get
                Return ResourceManager.GetString("ccc27", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc28() As String
            Get
                Return ResourceManager.GetString("ccc28", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc29() As String
            Get
                Return ResourceManager.GetString("ccc29", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc30() As String
            Get
                Return ResourceManager.GetString("ccc30", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc31() As String
            Get
                Return ResourceManager.GetString("ccc31", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc32() As String
            Get
                Return ResourceManager.GetString("ccc32", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc33() As String
            Get
                Return ResourceManager.GetString("ccc33", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc34() As String
            Get
                Return ResourceManager.GetString("ccc34", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc35() As String
            Get
                Return ResourceManager.GetString("ccc35", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc36() As String
            Get
                Return ResourceManager.GetString("ccc36", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc37() As String
            Get
                Return ResourceManager.GetString("ccc37", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccc38() As String
            Get
                Return ResourceManager.GetString("ccc38", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
