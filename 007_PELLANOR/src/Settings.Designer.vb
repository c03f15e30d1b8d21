Option Strict On
Option Explicit On


<Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.0.0"),  _
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
Partial Friend NotInheritable Class Settings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    Private Shared defaultInstance As Settings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New Settings()),Settings)

    Public Shared ReadOnly Property [Default]() As Settings
        Get
            Return defaultInstance
        End Get
    End Property

    ''' <summary>
    ''' Address of the e-mail web service (EmailTracking). The program's app.config may override it
    ''' in applicationSettings/PELLANOR.Settings.
    ''' </summary>
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
     Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:18731/webservices/emailtracking.asmx")>  _
    Public ReadOnly Property PELLANOR_no_galderel_webservices_EmailTracking() As String
        Get
            Return CType(Me("PELLANOR_no_galderel_webservices_EmailTracking"),String)
        End Get
    End Property

    ''' <summary>
    ''' Address of the currency rate list (XML: currency/rate with code, description, unit, transfer/buy) that
    ''' Tools.ReadCurrencies reads. The code named DNB's list at
    ''' https://www.dnb.no/portalfront/datafiles/miscellaneous/csv/kursliste_over_NOK.xml.
    ''' </summary>
    <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:18732/portalfront/datafiles/miscellaneous/csv/kursliste_over_NOK.xml")>  _
    Public ReadOnly Property PELLANOR_CurrencyRatesUrl() As String
        Get
            Return CType(Me("PELLANOR_CurrencyRatesUrl"),String)
        End Get
    End Property
End Class
