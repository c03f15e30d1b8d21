Imports System.Data.SqlClient
Imports PELLANOR
Imports Microsoft.VisualBasic.Devices

' Testene deler PELLANOR.Database.CurrentDatabase, så de kjøres etter hverandre.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Programmets start: Navigation velger databasen (ny database på SQL Server-stand-in), får
''' tabellene sine, lisensen avvises av lisenstjener-stand-in, og administrasjonsvinduet åpnes.
''' Tilkoblingen kan overstyres med GALDEREL_TEST_SERVER ("Server=...;User=...;Password=...").
''' </summary>
Public Class StartTests

    Private Shared Function ServerConnection() As String
        Dim s = Environment.GetEnvironmentVariable("GALDEREL_TEST_SERVER")
        Return If(String.IsNullOrEmpty(s), "Server=127.0.0.1;User=sa;Password=Galderel1!", s)
    End Function

    Private Shared Function TableExists(ByVal Table As String) As Boolean
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            Using cmd As New SqlCommand("select count(*) from sys.objects where type='U' and name=@name", dbc)
                cmd.Parameters.AddWithValue("name", Table)
                dbc.Open()
                Return CInt(cmd.ExecuteScalar) > 0
            End Using
        End Using
    End Function

    <Fact>
    Public Sub The_start_makes_the_database_refuses_the_licence_and_opens_the_admin_window()
        Dim port = FreePort()
        Dim licenceServer As New LicenceServer.Server(port)
        licenceServer.Start()
        PCKBO.Settings.Default("LicenceServerUrl") = "http://127.0.0.1:" & port & "/licence/"
        Dim nav As New GaldeRel.Navigation
        Try
            Dim cs = ServerConnection() & ";Database=S" & Guid.NewGuid.ToString("N").Substring(0, 12)
            Assert.True(nav.OpenDatabase(cs))
            Assert.Equal(PELLANOR.Database.DataBaseName(cs), PELLANOR.Database.DataBaseName(PELLANOR.Database.CurrentDatabase))
            Assert.True(TableExists("Setup"))
            ' Første start gir oppsettet sin rad med databaseversjonen.
            Assert.Equal(PCKBO.Convert.DatabaseVersion, Database.GetDbVersion)
            Assert.True(nav.LicenceRefused)
            Assert.NotNull(GaldeRel.Navigation.SharedItuForm)

            Dim admin = nav.OpenAdminForm()
            Application.DoEvents()
            Dim panels = Find(Of UIComponents.XPPanel)(admin)
            Assert.Equal(11, panels.Count)
            Assert.All(panels, Sub(p) Assert.Equal(UIComponents.XPPanelState.Collapsed, p.PanelState))

            ' Et klikk på en overskrift åpner panelet og lukker de andre.
            Dim statistics = panels.First(Function(p) p.Name = "XpPanel7")
            statistics.PanelState = UIComponents.XPPanelState.Expanded
            Assert.Equal(1, panels.Where(Function(p) p.PanelState = UIComponents.XPPanelState.Expanded).Count)

            ' Med nett kommer nyhetene i første fane.
            Dim tabs = Find(Of MdiTabControl.TabControl)(admin).Single
            Assert.Equal(If((New Network).IsAvailable, 1, 0), tabs.TabPages.Count)
            If tabs.TabPages.Count = 1 Then Assert.Equal("PCKInfoForm", tabs.TabPages(0).Form.Name)

            ' Mva-satser er blant lenkene koden slipper gjennom uten godkjent lisens: skjemaet åpnes i en ny fane.
            Dim vatLink = Find(Of LinkLabel)(admin).Single(Function(l) CStr(l.Tag) = "VatForm")
            GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(vatLink, {New LinkLabelLinkClickedEventArgs(vatLink.Links(0))})
            Application.DoEvents()
            Assert.Equal("VatForm", tabs.TabPages(tabs.TabPages.Count - 1).Form.Name)
            Dim openTabs = tabs.TabPages.Count
            ' Et nytt klikk velger den åpne fanen i stedet for å åpne en til.
            GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(vatLink, {New LinkLabelLinkClickedEventArgs(vatLink.Links(0))})
            Assert.Equal(openTabs, tabs.TabPages.Count)

            ' Vinduet finnes bare én gang; lukkes det, lukkes fanene med det.
            Assert.Same(admin, nav.OpenAdminForm())
            admin.Close()
            Application.DoEvents()
            Assert.Equal(0, tabs.TabPages.Count)
            Assert.True(admin.IsDisposed)
        Finally
            licenceServer.Stop()
            nav.Dispose()
        End Try
    End Sub
End Class
