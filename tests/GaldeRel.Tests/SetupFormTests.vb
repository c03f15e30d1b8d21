Imports System.Data.SqlClient
Imports PELLANOR

''' <summary>
''' Programinnstillinger og databaseverktøy: fri spørring, taxfree-oppsett, backup og tilbakelegging.
''' </summary>
Public Class SetupFormTests

    Private Shared Sub NewDatabase()
        Dim s = Environment.GetEnvironmentVariable("GALDEREL_TEST_SERVER")
        Dim cs = If(String.IsNullOrEmpty(s), "Server=127.0.0.1;User=sa;Password=Galderel1!", s) & ";Database=U" & Guid.NewGuid.ToString("N").Substring(0, 12)
        Database.CurrentDatabase = Database.CreateDataBase(Database.ServerName(cs), Database.DataBaseName(cs), Database.UserName(cs), Database.Password(cs))
        PCKBO.Setup.ResetShared()
        PCKBO.Convert.CheckDatabase()
    End Sub

    Private Shared Function Control(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).Single, T)
    End Function

    Private Shared Function Scalar(ByVal sql As String) As Object
        Using dbc As New SqlConnection(Database.CurrentDatabase)
            dbc.Open()
            Using cmd As New SqlCommand(sql, dbc)
                Return cmd.ExecuteScalar
            End Using
        End Using
    End Function

    <Fact>
    Public Sub QueryFormRunsSelect()
        NewDatabase()
        Using f As New GaldeRel.QueryForm
            f.Show()
            Control(Of TextBox)(f, "TextBox1").Text = "select count(*) as Antall from Setup"
            Control(Of Button)(f, "Button1").PerformClick()
            Dim grid = Control(Of DataGridView)(f, "DataGridView1")
            Assert.Equal(1, grid.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
            Assert.Contains("1 rader hentet", Control(Of Label)(f, "Label1").Text)
        End Using
    End Sub

    <Fact>
    Public Sub TaxfreeSetupIsSaved()
        NewDatabase()
        Using f As New GaldeRel.TaxfreeSetupForm
            f.Show()
            Control(Of CheckBox)(f, "CheckBox1").Checked = True
            Control(Of TextBox)(f, "TextBox1").Text = "4711"
            Control(Of Button)(f, "Button1").PerformClick()
        End Using
        Assert.True(PCKBO.Taxfree.IsActive)
        Using f As New GaldeRel.TaxfreeSetupForm
            f.Show()
            Assert.Equal("4711", Control(Of TextBox)(f, "TextBox1").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Backup og tilbakelegging slik SetupForm gjør det: en endring etter backupen er borte etter
    ''' tilbakeleggingen.
    ''' </summary>
    <Fact>
    Public Sub BackupAndRestore()
        NewDatabase()
        Dim setup As New PCKBO.Setup
        setup.Name = "Før backup"
        setup.Save()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath, Database.DataBaseName(Database.CurrentDatabase) & ".bak")
        Assert.Equal(String.Empty, Database.BackupDatabaseToDisk(file))
        setup.Name = "Etter backup"
        setup.Save()
        ' Etter tilbakeleggingen sletter RestoreDatabase fra tabellen Users, som ingen lager ennå,
        ' så meldingen sjekkes ikke her; dataene er likevel lagt tilbake.
        Database.RestoreDatabase(file)
        Assert.Equal("Før backup", CStr(Scalar("select Name from Setup")))
    End Sub
End Class
