Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.9.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming)>  _
        Public Property FieldDef() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("FieldDef"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("FieldDef") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True"),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming)>  _
        Public Property CallUpgrade() As Boolean
            Get
                Return CType(Me("CallUpgrade"),Boolean)
            End Get
            Set
                Me("CallUpgrade") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SettingsManageabilityAttribute(Global.System.Configuration.SettingsManageability.Roaming)>  _
        Public Property ColumnWidthsStore() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("ColumnWidthsStore"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("ColumnWidthsStore") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Segoe UI, 9pt")>  _
        Public ReadOnly Property InfoPopup() As Global.System.Drawing.Font
            Get
                Return CType(Me("InfoPopup"),Global.System.Drawing.Font)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://webservices.example/webservices/helpprovider.asmx")>  _
        Public ReadOnly Property GARSATOR_no_galderel_webservices_helpprovider_HelpProvider() As String
            Get
                Return CType(Me("GARSATOR_no_galderel_webservices_helpprovider_HelpProvider"),String)
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif, 15pt")>  _
        Public Property Large() As Global.System.Drawing.Font
            Get
                Return CType(Me("Large"),Global.System.Drawing.Font)
            End Get
            Set
                Me("Large") = value
            End Set
        End Property
        
        Private mColumnWidths As Dictionary(Of String, Dictionary(Of String, Integer))
        
        Public ReadOnly Property ColumnWidths() As Dictionary(Of String, Dictionary(Of String, Integer))
            Get
                If mColumnWidths Is Nothing Then GenerateColumnWidths()
                Return mColumnWidths
            End Get
        End Property
        
        Public Sub GenerateColumnWidths()
            If MySettings.Default.ColumnWidthsStore IsNot Nothing Then
                mColumnWidths = New Dictionary(Of String, Dictionary(Of String, Integer))
                For Each vLine As String In MySettings.Default.ColumnWidthsStore
                    Dim vData() As String = vLine.Split(";"c)
                    Dim vColumns As New Dictionary(Of String, Integer)
                    For vi As Integer = 1 To vData.Length - 1
                        Dim vRecord() As String = Split(vData(vi), ",")
                        vColumns.Add(vRecord(0), CInt(vRecord(1)))
                    Next
                    If vColumns.Count > 0 Then
                        mColumnWidths.Add(vData(0), vColumns)
                    End If
                Next
            Else
                mColumnWidths = New Dictionary(Of String, Dictionary(Of String, Integer))
            End If
        End Sub
        
        ' Upgrade reloads the settings, and the next read or write loads them again and raises
        ' SettingsLoaded inside this handler (Mono does so on every load): the nested call returns.
        Private mInSettingsLoaded As Boolean

        Private Sub MySettings_SettingsLoaded(ByVal sender As Object, ByVal e As System.Configuration.SettingsLoadedEventArgs) Handles Me.SettingsLoaded
            If mInSettingsLoaded Then Return
            mInSettingsLoaded = True
            Try
                mColumnWidths = Nothing
                If MySettings.Default.CallUpgrade Then
                    MySettings.Default.Upgrade()
                    MySettings.Default.CallUpgrade = False
                    MySettings.Default.Save()
                End If
                If MySettings.Default.FieldDef Is Nothing Then MySettings.Default.FieldDef = New Specialized.StringCollection
                If MySettings.Default.ColumnWidthsStore Is Nothing Then
                    MySettings.Default.ColumnWidthsStore = New Specialized.StringCollection
                End If
            Finally
                mInSettingsLoaded = False
            End Try
        End Sub
        
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            If mColumnWidths IsNot Nothing AndAlso mColumnWidths.Count > 0 Then
                MySettings.Default.ColumnWidthsStore.Clear()
                For Each vLine As KeyValuePair(Of String, Dictionary(Of String, Integer)) In ColumnWidths
                    Dim vData As New System.Text.StringBuilder(vLine.Key)
                    For Each vField As KeyValuePair(Of String, Integer) In vLine.Value
                        vData.AppendFormat(";{0},{1}", vField.Key, vField.Value)
                    Next
                    MySettings.Default.ColumnWidthsStore.Add(vData.ToString)
                Next
            End If
        End Sub
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.GARSATOR.My.MySettings
            Get
                Return Global.GARSATOR.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
