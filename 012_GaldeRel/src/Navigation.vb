Imports PELLANOR
Imports PCKBO

''' <summary>
''' Startvinduet: velger database, oppretter/oppdaterer tabellene, logger maskinen inn på
''' lisensen og åpner kassen og administrasjonsvinduet.
''' </summary>
Public Class Navigation

    Private mAdminForm As MainFormNew

    ''' <summary>
    ''' Den felles dialogen mot integrert betalingsterminal.
    ''' </summary>
    Public Shared Property SharedItuForm As ITUForm

    ''' <summary>
    ''' Sann når lisenstjeneren ikke godkjente lisensen eller innloggingen av denne maskinen og brukeren.
    ''' </summary>
    Public ReadOnly Property LicenceRefused As Boolean

    Private Sub Navigation_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Velgeren arbeider på brukerens egen liste, så nye databaser lagres med innstillingene.
        GARSATOR.SelectDatabase.Databases = My.Settings.Databases
        ChooseDatabase()
    End Sub

    Private Sub Navigation_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If String.IsNullOrEmpty(Database.CurrentDatabase) Then Return
        Dim TheSetup As New Setup
        Select Case TheSetup.AutoOpenForm
            Case 1
                OpenOrderForm()
            Case 2
                OpenAdminForm()
            Case 3
                OpenOrderForm()
                OpenAdminForm()
        End Select
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ChooseDatabase()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        OpenOrderForm()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        OpenAdminForm()
    End Sub

    ''' <summary>
    ''' Lar brukeren velge (eller legge til) en database i GARSATOR sin velger.
    ''' </summary>
    Private Sub ChooseDatabase()
        Using f As New GARSATOR.SelectDatabase
            If f.ShowDialog = DialogResult.OK AndAlso Not String.IsNullOrEmpty(Database.CurrentDatabase) Then
                OpenDatabase(Database.CurrentDatabase)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Gjør databasen gjeldende: oppretter den om den mangler, oppdaterer tabellene (med
    ''' bekreftelse når en eldre database må konverteres) og logger maskinen inn på lisensen.
    ''' </summary>
    Public Function OpenDatabase(ByVal ConnectionString As String) As Boolean
        Button2.Enabled = False
        Button3.Enabled = False
        Try
            Database.CurrentDatabase = Database.CreateDataBase(Database.ServerName(ConnectionString), Database.DataBaseName(ConnectionString), Database.UserName(ConnectionString), Database.Password(ConnectionString))
            Setup.ResetShared()
            If Convert.MustConvert() Then
                Using f As New MustConvertForm
                    If f.ShowDialog(Me) <> DialogResult.OK Then
                        Label2.Text = "Databasen er ikke konvertert"
                        Return False
                    End If
                End Using
            End If
            Convert.CheckDatabase()
        Catch ex As Exception
            Label2.Text = "Kunne ikke åpne databasen: " & ex.Message
            Return False
        End Try

        Dim TheSetup As New Setup
        ' Første start på en ny database: oppsettet får sin rad (CheckDatabase lager den ikke).
        If TheSetup.ID = 0 Then TheSetup.DbVersion = Convert.DatabaseVersion.ToString : TheSetup.Save()
        _LicenceRefused = (New Licence).CheckLicence(TheSetup) <> Licence.LicenceState.Valid OrElse
            Not (Licence.VerifyLogin(Database.CurrentDatabase, My.Computer.Name, My.User.Name) OrElse (New Licence).Login(TheSetup))
        If LicenceRefused Then
            Label2.Text = "Lisensen ble ikke godkjent. Kun programinnstillinger, statistikk, oppgjør og journaler er tilgjengelig."
        Else
            Label2.Text = TheSetup.Name
        End If
        For Each b As Button In {Button2, Button3}
            b.ForeColor = TheSetup.LoginButtonForeColor
            b.BackColor = TheSetup.LoginButtonBackColor
            b.Enabled = True
        Next
        Button2.Enabled = Not LicenceRefused
        SharedItuForm = New ITUForm
        Return True
    End Function

    ''' <summary>
    ''' Åpner administrasjonsvinduet, eller henter det frem om det er åpent.
    ''' </summary>
    Public Function OpenAdminForm() As MainFormNew
        If mAdminForm Is Nothing OrElse mAdminForm.IsDisposed Then
            mAdminForm = New MainFormNew
            mAdminForm.Show()
        Else
            If mAdminForm.WindowState = FormWindowState.Minimized Then mAdminForm.WindowState = FormWindowState.Normal
            mAdminForm.Activate()
        End If
        Return mAdminForm
    End Function

    ''' <summary>
    ''' Åpner kassen som oppsettet sier (selvbetjent kasse, webkasse eller vanlig kasse) i egen
    ''' tråd, slik kredittordre- og fakturaskjermbildene også gjør.
    ''' </summary>
    Public Sub OpenOrderForm()
        If LicenceRefused Then Return
        Dim TheSetup As New Setup
        Dim FormName As String
        Dim Args As Object() = {}
        If TheSetup.SelfServiceOrderForm Then
            FormName = "SelfServiceOrderForm"
        ElseIf TheSetup.WebRegisterUrl <> String.Empty Then
            FormName = TheSetup.WebRegisterVersion.ToString
            ' Webkassene får adressen til siden sin.
            Args = {TheSetup.WebRegisterUrl}
        Else
            FormName = "orderform"
        End If
        Dim FormType As Type = Type.GetType("GaldeRel." & FormName, False, True)
        If FormType Is Nothing Then
            MessageBox.Show("Kassen er ikke tilgjengelig i denne versjonen av programmet", "Ikke tilgjengelig", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Dim t As New Threading.Thread(Sub() Application.Run(CType(Activator.CreateInstance(FormType, Args), Form)))
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
    End Sub
End Class
