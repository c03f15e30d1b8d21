''' <summary>
''' PCKBO sine egne brukerinnstillinger (lagres i user.config sammen med programmets).
''' </summary>
Public NotInheritable Class Settings
    Inherits System.Configuration.ApplicationSettingsBase

    Private Shared defaultInstance As Settings = CType(System.Configuration.ApplicationSettingsBase.Synchronized(New Settings()), Settings)

    Public Shared ReadOnly Property [Default]() As Settings
        Get
            Return defaultInstance
        End Get
    End Property

    ''' <summary>
    ''' Lagrede statistikkoppsett, ett per linje.
    ''' </summary>
    <System.Configuration.UserScopedSettingAttribute()>
    Public Property StatisticsSetup() As System.Collections.Specialized.StringCollection
        Get
            Return CType(Me("StatisticsSetup"), System.Collections.Specialized.StringCollection)
        End Get
        Set(value As System.Collections.Specialized.StringCollection)
            Me("StatisticsSetup") = value
        End Set
    End Property

    ''' <summary>
    ''' Lisenstjenerens adresse.
    ''' </summary>
    <System.Configuration.ApplicationScopedSettingAttribute(),
     System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8091/licence/")>
    Public ReadOnly Property LicenceServerUrl() As String
        Get
            Return CType(Me("LicenceServerUrl"), String)
        End Get
    End Property

    ''' <summary>
    ''' RelayServer, som holder tilgangene til databasen (ExternalLoginsForm).
    ''' </summary>
    <System.Configuration.ApplicationScopedSettingAttribute(),
     System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8102/relay/")>
    Public ReadOnly Property RelayServerUrl() As String
        Get
            Return CType(Me("RelayServerUrl"), String)
        End Get
    End Property

    ''' <summary>
    ''' UniMicro sitt REST-API (regnskap: import av varer og kunder).
    ''' </summary>
    <System.Configuration.ApplicationScopedSettingAttribute(),
     System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8103/unimicro/api/")>
    Public ReadOnly Property UniMicroUrl() As String
        Get
            Return CType(Me("UniMicroUrl"), String)
        End Get
    End Property

    ''' <summary>
    ''' Kasseskuffen som melder om den er åpen eller lukket ("vert:port").
    ''' </summary>
    <System.Configuration.ApplicationScopedSettingAttribute(),
     System.Configuration.DefaultSettingValueAttribute("127.0.0.1:8121")>
    Public ReadOnly Property CashDrawerPort() As String
        Get
            Return CType(Me("CashDrawerPort"), String)
        End Get
    End Property
End Class
