Imports PELLANOR
Imports PCKBO

''' <summary>
''' Programinnstillingene (SetupForm): innstillingene skjermbildet binder lagres og er der igjen,
''' og adminpassordet skiller et galt passord fra det riktige.
''' </summary>
Public Class SetupAdminTests

    <Fact>
    Public Sub Settings_bound_by_SetupForm_are_kept()
        ' Each test gets a fresh database with its tables checked before Setup is touched.
        CreateCurrentDatabase()
        PCKBO.Convert.CheckDatabase()
        Dim s As New Setup
        s.VisitingCity = "Andeby"
        s.CountedCashVerifyLimit = 250.5D
        s.ItuProtocol = ITUForm.ProtocolEnum.Connect2T
        s.ReminderFormat = Reminders.ElectronicReminders.ReminderFormat.Ehf
        s.SendTurnover = True
        ' A 2×2 bitmap is enough to make the image go through storage. Only its presence is
        ' asserted afterwards.
        s.LocalLogo = New Bitmap(2, 2)
        s.Save()
        ' SetupUI is saved separately from Setup. Both are read back below through new instances,
        ' not the ones that were saved.
        Dim ui As New SetupUI
        ui.UseCleanCash = True
        ui.WebJournalType = Reports.JournalType.Pdf
        ui.Save()

        Dim s2 As New Setup
        Assert.Equal("Andeby", s2.VisitingCity)
        Assert.Equal(250.5D, s2.CountedCashVerifyLimit)
        ' The test compares against the value set on s rather than repeating the enum constant.
        Assert.Equal(s.ItuProtocol, s2.ItuProtocol)
        Assert.Equal(Reminders.ElectronicReminders.ReminderFormat.Ehf, s2.ReminderFormat)
        Assert.True(s2.SendTurnover)
        Assert.NotNull(s2.LocalLogo)
        Dim ui2 As New SetupUI
        Assert.True(ui2.UseCleanCash)
        Assert.Equal(Reports.JournalType.Pdf, ui2.WebJournalType)
    End Sub

    <Fact>
    Public Sub Admin_password_is_kept_and_a_wrong_one_is_refused()
        CreateCurrentDatabase()
        PCKBO.Convert.CheckDatabase()
        Dim s As New Setup
        s.AdminPassword = "riktig"
        s.Save()
        ' The same test MainFormNew makes before it opens SetupForm.
        Dim adminSetup As New Setup
        ' A password is refused only when it matches none of three values: the stored admin
        ' password, the static password and the dynamic one. "galt" matches none of them and is
        ' refused. "riktig" matches the stored password and is accepted.
        Dim Refused = Function(p As String) p <> adminSetup.AdminPassword AndAlso p <> Setup.GetStaticPassword AndAlso p <> Setup.GetDynamicPassword
        Assert.True(Refused("galt"))
        Assert.False(Refused("riktig"))
    End Sub
End Class
