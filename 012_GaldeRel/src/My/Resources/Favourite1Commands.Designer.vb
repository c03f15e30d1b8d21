Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class Favourite1Commands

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GaldeRel.Favourite1Commands", GetType(Favourite1Commands).Assembly)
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

        Friend Shared ReadOnly Property c01() As String
            Get
                Return ResourceManager.GetString("c01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c02() As String
            Get
                Return ResourceManager.GetString("c02", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c03() As String
            Get
                Return ResourceManager.GetString("c03", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c04() As String
            Get
                Return ResourceManager.GetString("c04", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c05() As String
            Get
                Return ResourceManager.GetString("c05", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c06() As String
            Get
                Return ResourceManager.GetString("c06", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c07() As String
            Get
                Return ResourceManager.GetString("c07", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c08() As String
            Get
                Return ResourceManager.GetString("c08", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c09() As String
            Get
                Return ResourceManager.GetString("c09", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c10() As String
            Get
                Return ResourceManager.GetString("c10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c11() As String
            Get
                Return ResourceManager.GetString("c11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c12() As String
            Get
                Return ResourceManager.GetString("c12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c13() As String
            Get
                Return ResourceManager.GetString("c13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c14() As String
            Get
                Return ResourceManager.GetString("c14", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c15() As String
            Get
                Return ResourceManager.GetString("c15", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c16() As String
            Get
                Return ResourceManager.GetString("c16", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c17() As String
            Get
                Return ResourceManager.GetString("c17", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c18() As String
            Get
                Return ResourceManager.GetString("c18", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c19() As String
            Get
                Return ResourceManager.GetString("c19", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c20() As String
            Get
                Return ResourceManager.GetString("c20", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c21() As String
            Get
                Return ResourceManager.GetString("c21", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c22() As String
            Get
                Return ResourceManager.GetString("c22", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c23() As String
            Get
                Return ResourceManager.GetString("c23", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c24() As String
            Get
                Return ResourceManager.GetString("c24", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c25() As String
            Get
                Return ResourceManager.GetString("c25", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c26() As String
            Get
                Return ResourceManager.GetString("c26", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c27() As String
            Get
                Return ResourceManager.GetString("c27", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c28() As String
            Get
                Return ResourceManager.GetString("c28", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c29() As String
            Get
                Return ResourceManager.GetString("c29", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c30() As String
            Get
                Return ResourceManager.GetString("c30", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c31() As String
            Get
                Return ResourceManager.GetString("c31", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c32() As String
            Get
                Return ResourceManager.GetString("c32", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property c33() As String
            Get
                Return ResourceManager.GetString("c33", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
