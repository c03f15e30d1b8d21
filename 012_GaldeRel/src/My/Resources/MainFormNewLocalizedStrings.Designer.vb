Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class MainFormNewLocalizedStrings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GaldeRel.MainFormNewLocalizedStrings", GetType(MainFormNewLocalizedStrings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property BasicRegisters() As String
            Get
                Return ResourceManager.GetString("BasicRegisters", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Customers() As String
            Get
                Return ResourceManager.GetString("Customers", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Journals() As String
            Get
                Return ResourceManager.GetString("Journals", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Orders() As String
            Get
                Return ResourceManager.GetString("Orders", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Products() As String
            Get
                Return ResourceManager.GetString("Products", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Settlements() As String
            Get
                Return ResourceManager.GetString("Settlements", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Setup() As String
            Get
                Return ResourceManager.GetString("Setup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Statistics() As String
            Get
                Return ResourceManager.GetString("Statistics", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StockControl() As String
            Get
                Return ResourceManager.GetString("StockControl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Suppliers() As String
            Get
                Return ResourceManager.GetString("Suppliers", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Webshop() As String
            Get
                Return ResourceManager.GetString("Webshop", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
