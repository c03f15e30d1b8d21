Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class Favourite2Commands
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GaldeRel.Favourite2Commands", GetType(Favourite2Commands).Assembly)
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
        
        Friend Shared ReadOnly Property cc01() As String
            Get
                Return ResourceManager.GetString("cc01", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc02() As String
            Get
                Return ResourceManager.GetString("cc02", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc03() As String
            Get
                Return ResourceManager.GetString("cc03", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc04() As String
            Get
                Return ResourceManager.GetString("cc04", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc05() As String
            Get
                Return ResourceManager.GetString("cc05", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc06() As String
            Get
                Return ResourceManager.GetString("cc06", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc07() As String
            Get
                Return ResourceManager.GetString("cc07", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc08() As String
            Get
                Return ResourceManager.GetString("cc08", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc09() As String
            Get
                Return ResourceManager.GetString("cc09", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc10() As String
            Get
                Return ResourceManager.GetString("cc10", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc11() As String
            Get
                Return ResourceManager.GetString("cc11", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc12() As String
            Get
                Return ResourceManager.GetString("cc12", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc13() As String
            Get
                Return ResourceManager.GetString("cc13", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc14() As String
            Get
                Return ResourceManager.GetString("cc14", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc15() As String
            Get
                Return ResourceManager.GetString("cc15", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc16() As String
            Get
                Return ResourceManager.GetString("cc16", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc17() As String
            Get
                Return ResourceManager.GetString("cc17", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc18() As String
            Get
                Return ResourceManager.GetString("cc18", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc19() As String
            Get
                Return ResourceManager.GetString("cc19", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc20() As String
            Get
                Return ResourceManager.GetString("cc20", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc21() As String
            Get
                Return ResourceManager.GetString("cc21", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc22() As String
            Get
                Return ResourceManager.GetString("cc22", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc23() As String
            Get
                Return ResourceManager.GetString("cc23", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc24() As String
            Get
                Return ResourceManager.GetString("cc24", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc25() As String
            Get
                Return ResourceManager.GetString("cc25", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc26() As String
            Get
                Return ResourceManager.GetString("cc26", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc27() As String
            Get
                Return ResourceManager.GetString("cc27", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc28() As String
            Get
                Return ResourceManager.GetString("cc28", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc29() As String
            Get
                Return ResourceManager.GetString("cc29", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc30() As String
            Get
                Return ResourceManager.GetString("cc30", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cc31() As String
            Get
                Return ResourceManager.GetString("cc31", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
