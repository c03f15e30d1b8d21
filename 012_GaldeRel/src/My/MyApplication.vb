' Handles application start and shutdown for the settings and browser environment. Startup stops
' early when another copy already runs in the same session and brings that copy's window forward.
' Otherwise it repairs or prunes the per-user config folders, imports settings from files in
' Documents when no databases are configured, sets the culture, writes registry feature values,
' and checks for the WebView2 runtime. Shutdown saves the settings objects, then uses SaveSettings
' and BackupSettings to export the user configs to Documents. MergeSettingsFromFile reads back the
' files SaveSettings writes, main file first and then its ".Local.config" sibling.
Imports System.Net.WebRequestMethods
Imports System.IO
Imports System.Configuration
Imports Microsoft.Win32
Imports System.Threading
Imports PELLANOR

Namespace My

    Partial Class MyApplication

        ''' <summary>
        ''' Win32 calls used only by the single-instance check at startup to restore and focus the
        ''' other instance's window.
        ''' </summary>
        Private Declare Auto Function ShowWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean

        Private Declare Auto Function SetForegroundWindow Lib "user32" (ByVal hWnd As IntPtr) As Boolean

        Private Declare Auto Function IsIconic Lib "user32" (ByVal hWnd As IntPtr) As Boolean

        Private Declare Function SetProcessDPIAware Lib "user32.dll" () As Boolean

        Private Declare Function GetDeviceCaps Lib "gdi32.dll" (hDC As IntPtr, nIndex As Integer) As Integer

        Private Declare Function GetDC Lib "user32.dll" (hwnd As IntPtr) As IntPtr
        Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As Long, ByVal prmlngHDc As Long) As Long

        ''' <summary>
        ''' Each save sits in its own Try, so a failure in one does not stop the later saves or the
        ''' export.
        ''' </summary>
        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
            Try
                My.MySettings.Default.Save()
            Catch ex As Exception

            End Try
            Try
                PCKBO.Settings.Default.Save()
            Catch ex As Exception

            End Try
            'Save user Config
            Try
                ' The export runs only when the Documents folder exists. The file written here is
                ' the one startup imports when no databases are configured.
                If Directory.Exists(My.Computer.FileSystem.SpecialDirectories.MyDocuments) Then
                    SaveSettings((My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "PCKuser.config")))
                    ' Backup names carry the weekday, so there are at most seven distinct backup
                    ' names, one per day.
                    BackupSettings(My.Computer.FileSystem.SpecialDirectories.MyDocuments)
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Order matters. The single-instance check runs first so a second copy does nothing else,
        ''' and the config repair runs before anything reads My.Settings.
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            'Endre encryption fra TLS1.0
            System.Net.ServicePointManager.SecurityProtocol = System.Net.ServicePointManager.SecurityProtocol Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls12


            'Test om app allerede kjører
            Dim curProcess As Process = Process.GetCurrentProcess()
            ' Only other processes in the current session count, so instances in other users'
            ' sessions never block startup.
            For Each p As Process In Process.GetProcessesByName("GaldeRel")
                If p.Id <> curProcess.Id AndAlso p.SessionId = curProcess.SessionId Then
                    ' When the other instance has no main window yet (handle zero), startup is
                    ' still cancelled, but nothing is focused.
                    If Not p.MainWindowHandle = IntPtr.Zero Then
                        If IsIconic(p.MainWindowHandle) Then ShowWindow(p.MainWindowHandle, 9)
                        SetForegroundWindow(p.MainWindowHandle)
                    End If
                    e.Cancel = True
                    Return
                End If
            Next

            'Test om user config er korrupt
            Try
                ' Opening the merged roaming and local config throws ConfigurationErrorsException
                ' when a file in it is malformed, and ce.Filename names that file. Deleting it
                ' lets the defaults load. The second attempt covers a second broken layer,
                ' deleting one file per attempt.
                ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
            Catch ce As ConfigurationErrorsException
                Try
                    System.IO.File.Delete(ce.Filename)
                Catch
                End Try
                Try
                    ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
                Catch ce2 As ConfigurationErrorsException
                    Try
                        System.IO.File.Delete(ce2.Filename)
                    Catch

                    End Try
                End Try
            End Try

            'Rydd tomme supporterende directories
            Try
                Dim folder As String = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal).FilePath
                If Not String.IsNullOrEmpty(folder) Then
                    Dim di = Directory.GetParent(Path.GetDirectoryName(folder))
                    If di.Exists Then
                        For Each appVersion In di.GetDirectories()
                            If appVersion.GetFileSystemInfos().Length = 0 Then
                                Try
                                    appVersion.Delete()
                                Catch
                                End Try
                            End If
                        Next
                    End If
                End If

                ' Same pruning for the roaming-only location, whose folder can differ from the
                ' local one.
                folder = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoaming).FilePath
                If Not String.IsNullOrEmpty(folder) Then
                    Dim di2 = Directory.GetParent(Path.GetDirectoryName(folder))
                    If di2.Exists Then
                        For Each appVersion In di2.GetDirectories()
                            If appVersion.GetFileSystemInfos().Length = 0 Then
                                Try
                                    appVersion.Delete()
                                Catch
                                End Try
                            End If
                        Next
                    End If
                End If
            Catch

            End Try
            'Last in sharedConfig dersom det er lagret på C-nivået
            'Merk at de lokale settings overskriver

            Try
                ' The import runs only when no databases are configured, such as after the config
                ' was deleted above.
                If My.Settings.Databases.Count = 0 Then
                    If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "PCKuser.config")) Then
                        Try
                            ' Each file has its own Try, so a failing main file does not stop the
                            ' Local file. The Local file is merged second, so its values overwrite
                            ' the same keys.
                            MergeSettingsFromFile((My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "PCKuser.config")))
                        Catch

                        End Try
                        Try
                            MergeSettingsFromFile(Path.ChangeExtension(My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "PCKuser.config"), "Local.config"))
                        Catch

                        End Try
                    End If
                End If
            Catch ex As Exception
                ' Reached only when the check itself throws, for example while reading
                ' My.Settings.Databases. Startup is then cancelled.
                MessageBox.Show("Kunne ikke laste inn lokale innstillinger. Avslutter... (" & ex.Message & ")", "Melding fra Galderel", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
                Exit Sub
            End Try

            'Sett språket
            Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(PCKBO.Setup.SharedCultureSpecificLanguage)
            ' Formatting culture follows the UI culture, so number and date formats match the
            ' chosen language.
            Thread.CurrentThread.CurrentCulture = Thread.CurrentThread.CurrentUICulture

            'Sett browser_emulation til forventet versjon
            Dim key As String = Diagnostics.Process.GetCurrentProcess.ProcessName & ".exe"
            ' The key is opened writable and created when missing. The value name is this
            ' executable's file name, so the setting applies only to this program.
            Dim regW = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION", RegistryKeyPermissionCheck.ReadWriteSubTree)
            If regW Is Nothing Then
                regW = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION")
            End If
            If regW IsNot Nothing Then
                regW.SetValue(key, 11001, RegistryValueKind.DWord)
                regW.Close()
            End If

            'Sett windows7asSubRightClickVersion
            regW = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows NT\CurrentVersion\AppCompatFlags\Layers", RegistryKeyPermissionCheck.ReadWriteSubTree)
            If regW IsNot Nothing Then
                For Each s As String In regW.GetValueNames()
                    ' A compatibility layer is written for the current path only when some entry
                    ' ending in GaldeRel.exe already exists.
                    If s.EndsWith("GaldeRel.exe") Then
                        ' The value name is the full path of the running executable. GetValueNames
                        ' returns an array up front, so writing during the loop does not disturb
                        ' the enumeration.
                        regW.SetValue(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName, "~ WIN7RTM")
                    End If
                Next
                regW.Close()
            End If


            'Make sure webview2 runtime exists
            Dim isInstalled As Boolean = False
            Try
                ' The call throws when no runtime is found, which leaves isInstalled False. An
                ' empty or blank version string is treated as missing too.
                Dim wv2 = Microsoft.Web.WebView2.Core.CoreWebView2Environment.GetAvailableBrowserVersionString(Nothing, Nothing)
                If Not String.IsNullOrWhiteSpace(wv2) Then
                    isInstalled = True
                End If
            Catch ex As Exception

            End Try

            ' Uten motoren vises skjemaene med WebView2 som når siden ikke kan vises: nettleseren skjules.
            If Not isInstalled Then System.Windows.Forms.Application.AddMessageFilter(New WebView2Missing)

            ' The download runs asynchronously, so startup continues without waiting. The target
            ' path is passed as the user state, so the completion handler knows which file to run.
            If Not isInstalled AndAlso My.Computer.Network.IsAvailable Then
                Dim wc As New System.Net.WebClient()
                AddHandler wc.DownloadFileCompleted, AddressOf WebViewDownloadComplete
                Dim fn = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "MicrosoftEdgeWebview2Setup.exe")
                wc.DownloadFileAsync(New System.Uri("https://go.microsoft.com/fwlink/p/?LinkId=2124703"), fn, fn)
            End If


        End Sub

        ''' <summary>
        ''' Skjuler en WebView2 ved dens første maling (WM_PAINT), før kontrollen maler selv gjennom
        ''' motoren som mangler. Filteret gjelder alle trådenes meldingsløkker.
        ''' </summary>
        Private Class WebView2Missing
            Implements IMessageFilter

            ''' <summary>
            ''' Returning True swallows the paint message, so the view never paints itself. All
            ''' other messages and all non-WebView2 windows pass through unchanged.
            ''' </summary>
            Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
                If m.Msg <> &HF Then Return False
                ' Control.FromHandle gives Nothing for windows that are not WinForms controls, and
                ' TryCast gives Nothing for other control types.
                Dim view = TryCast(Control.FromHandle(m.HWnd), Microsoft.Web.WebView2.WinForms.WebView2)
                If view Is Nothing Then Return False
                view.Hide()
                Return True
            End Function
        End Class

        ''' <summary>
        ''' The installer starts only after a download that neither failed nor was cancelled. Its
        ''' path comes back through e.UserState, and a failure to start it is ignored.
        ''' </summary>
        Private Sub WebViewDownloadComplete(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
            If e.Error Is Nothing AndAlso Not e.Cancelled Then
                Try
                    Process.Start(CType(e.UserState, String), "/silent /install")
                Catch

                End Try
            End If
        End Sub



        ''' <summary>
        ''' When a roaming file exists, it is exported under filename and the local layer goes to a
        ''' sibling. For example "C:\Docs\PCKuser.config" gives "C:\Docs\PCKuser.Local.config".
        ''' Otherwise the local-level config alone is written to filename.
        ''' </summary>
        Public Sub SaveSettings(filename As String)
            Dim config As System.Configuration.Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoaming)
            If config.HasFile Then
                config.SaveAs(filename)
                config = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
                If config.HasFile Then config.SaveAs(Path.ChangeExtension(filename, "Local.config"))
            Else
                config = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
                config.SaveAs(filename)
            End If
        End Sub

        ''' <summary>
        ''' Same layout as SaveSettings, but with weekday names. On Monday the files are
        ''' "PCKuser_Backup_Monday.config" and, when a local layer exists,
        ''' "PCKuser_Backup_Monday_Local.config".
        ''' </summary>
        Public Sub BackupSettings(folder As String)
            Dim config As System.Configuration.Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoaming)
            If config.HasFile Then
                config.SaveAs(System.IO.Path.Combine(folder, "PCKuser_Backup_" & Now.DayOfWeek.ToString & ".config"))
                config = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
                If config.HasFile Then config.SaveAs(System.IO.Path.Combine(folder, "PCKuser_Backup_" & Now.DayOfWeek.ToString & "_Local.config"))
            Else
                config = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
                config.SaveAs(System.IO.Path.Combine(folder, "PCKuser_Backup_" & Now.DayOfWeek.ToString & ".config"))
            End If
        End Sub

        ''' <summary>
        ''' The same file is applied to each settings object in turn. Column widths are regenerated
        ''' afterwards so they reflect the imported values.
        ''' </summary>
        Public Sub MergeSettingsFromFile(filename As String)
            MergeSettingsFromFile(filename, My.Settings) 'Egne (GaldeRel)
            MergeSettingsFromFile(filename, PCKBO.Settings.Default)
            MergeSettingsFromFile(filename, My.MySettings.Default)
            My.MySettings.Default.GenerateColumnWidths()
        End Sub

        ''' <summary>
        ''' Copies user-scoped values for the properties of settings from a config file into the
        ''' in-memory settings object.
        ''' </summary>
        Public Sub MergeSettingsFromFile(Filename As String, settings As System.Configuration.ApplicationSettingsBase)

            ' A missing file is silently skipped, so importing an absent Local.config changes
            ' nothing.
            If Not My.Computer.FileSystem.FileExists(Filename) Then Exit Sub

            ' The file is mapped as the roaming user config on top of the exe's own config. It can
            ' then be read through the normal section machinery without touching the real user
            ' config.
            Dim remoteConfig As System.Configuration.Configuration = ConfigurationManager.OpenMappedExeConfiguration(New ExeConfigurationFileMap() With {.ExeConfigFilename = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None).FilePath, .RoamingUserConfigFilename = Filename}, ConfigurationUserLevel.PerUserRoaming)

            Dim context As System.Configuration.SettingsContext = settings.Context
            '*** Code based on System.Configuration.LocalFileSettingsProvider
            '*** Retrieve settings of interest (assume default user level)
            Dim section As String = CType(context.Item("GroupName"), String)
            ' The section name is GroupName, plus "." and SettingsKey when that key is non-empty.
            ' For example, group "G" and key "K" are read from "userSettings/G.K".
            If Not String.IsNullOrEmpty(CType(context.Item("SettingsKey"), String)) Then section &= "." & context.Item("SettingsKey")

            ' When the file has no such section, clientSection is Nothing and no setting changes.
            Dim clientSection As System.Configuration.ClientSettingsSection = CType(remoteConfig.GetSection("userSettings/" & section), System.Configuration.ClientSettingsSection)
            If clientSection IsNot Nothing Then
                Dim root As New Xml.XmlDocument
                Dim anyNode As Xml.XmlElement = root.CreateElement("temp")
                '*** Look up each property (of interest) to restore
                For Each [property] As System.Configuration.SettingsProperty In settings.Properties
                    ' Only properties present both in the settings class and in the file are
                    ' touched. File entries with no matching property are ignored.
                    Dim element As System.Configuration.SettingElement = clientSection.Settings.Get([property].Name)
                    If element Is Nothing Then
                        'Ignore if not current
                    ElseIf element.Name = "UniqueId" Then
                        'Ignore this - not used in GaldeRel or PELLANOR, but I will it stay for legacor purposes
                    Else
                        '*** Create SettingsPropertyValue from SettingElement
                        Dim propertyValue As New System.Configuration.SettingsPropertyValue([property])
                        ' Values serialized in other ways keep their raw inner XML, which the
                        ' property's own deserializer expects.
                        If element.SerializeAs = System.Configuration.SettingsSerializeAs.String Then
                            ' String values are stored XML-escaped. Setting them as InnerXml on a
                            ' spare element and reading InnerText unescapes them, so "a&amp;b"
                            ' becomes "a&b".
                            anyNode.InnerXml = element.Value.ValueXml.InnerXml
                            propertyValue.SerializedValue = anyNode.InnerText
                        Else
                            propertyValue.SerializedValue = element.Value.ValueXml.InnerXml
                        End If
                        ' Reading PropertyValue deserializes SerializedValue into the property's
                        ' type. Assigning it through the indexer changes only the in-memory
                        ' settings, which are persisted when Save runs at shutdown.
                        propertyValue.IsDirty = True

                        '*** Overwrite with values from the imported data
                        settings.Item([property].Name) = propertyValue.PropertyValue
                    End If
                Next
            End If
        End Sub
    End Class
End Namespace
