Imports PCKBO

Public Class DevicesTests

    ''' <summary>
    ''' Uten driver for bankterminalen svarer den delte dialogen NoContact med årsaken, og uten
    ''' beløp eller kvittering fra forrige gang (kallerne fører betaling bare ved et godkjent svar).
    ''' </summary>
    <Fact>
    Public Sub ItuForm_WithoutDriver_AnswersNoContactWithTheReason()
        ' Oppsettet i en ny database: driveren Nets, som ikke har noe bibliotek her.
        CreateCurrentDatabase()
        PCKBO.Convert.CheckDatabase()
        Call New Setup().Save()
        Using f As New ITUForm
            f.Amount = 250D
            f.PurchaseAmount = 250D
            f.Operation = ItuFormOperationEnum.Purchase
            f.ShowDialog()
            Assert.Equal(ItuFormResultEnum.NoContact, f.Result)
            Assert.Equal("Driver for bankterminal mangler: Nets.", f.LastStatus)
            Assert.Equal(String.Empty, f.PrintText)
            Assert.False(f.Visible)
        End Using
    End Sub
End Class
