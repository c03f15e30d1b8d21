Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Friend Class LocalizedStrings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("GaldeRel.LocalizedStrings", GetType(LocalizedStrings).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property Apply() As String
            Get
                Return ResourceManager.GetString("Apply", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Cancel() As String
            Get
                Return ResourceManager.GetString("Cancel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Close() As String
            Get
                Return ResourceManager.GetString("Close", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Combobox_Default() As String
            Get
                Return ResourceManager.GetString("Combobox_Default", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Combobox_None() As String
            Get
                Return ResourceManager.GetString("Combobox_None", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Confirm() As String
            Get
                Return ResourceManager.GetString("Confirm", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ContinueQuestion() As String
            Get
                Return ResourceManager.GetString("ContinueQuestion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DefaultNumberFormat() As String
            Get
                Return ResourceManager.GetString("DefaultNumberFormat", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorMessage() As String
            Get
                Return ResourceManager.GetString("ErrorMessage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExitMessage() As String
            Get
                Return ResourceManager.GetString("ExitMessage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IllegalValue() As String
            Get
                Return ResourceManager.GetString("IllegalValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OK() As String
            Get
                Return ResourceManager.GetString("OK", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Print() As String
            Get
                Return ResourceManager.GetString("Print", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TerminatingApplication() As String
            Get
                Return ResourceManager.GetString("TerminatingApplication", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Void() As String
            Get
                Return ResourceManager.GetString("Void", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
