''' <summary>
''' Antallet på en linje skal leses fra vekt (Weight) eller tara skal angis (Tare). Mottakeren
''' legger svaret i Count og setter CountSpecified; MinCount er minste gyldige vekt.
''' </summary>
Public Class CountWantedEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Navnene fra ulike utgaver står side om side.
    ''' </summary>
    Public Enum CountTypeEnum
        Weight = 0
        EnterWeigth = 0
        Tare = 1
        Tara = 1
        EnterTara = 1
    End Enum

    Public Sub New(ByVal CountType As CountTypeEnum, ByVal MinCount As Decimal)
        Me.CountType = CountType
        Me.MinCount = MinCount
    End Sub

    Public ReadOnly Property CountType As CountTypeEnum
    Public ReadOnly Property MinCount As Decimal
    Public Property Count As Decimal
    Public Property CountSpecified As Boolean
End Class
