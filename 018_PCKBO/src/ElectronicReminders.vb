Namespace Reminders
    ''' <summary>
    ''' Elektroniske purringer: formatet purringene sendes i (Setup.ReminderFormat).
    ''' </summary>
    Public Class ElectronicReminders
        Public Enum ReminderFormat
            None = 0
            Email = 1
            Ehf = 2
        End Enum
    End Class
End Namespace
