''' <summary>
''' Shows a loyalty lookup result handed to the constructor. On load, the card number goes into a
''' label and each entry in OtherPrograms becomes one grid row of name, free count and current
''' count. The button closes the form.
''' </summary>
Public Class LoyaltyCheckForm
    Private mLoyaltyReturn As PCKBO.no.galderel.GaldeRelLoyalty.LoyaltyReturn

    Public Sub New(loyaltyReturn As PCKBO.no.galderel.GaldeRelLoyalty.LoyaltyReturn)
        InitializeComponent()
        mLoyaltyReturn = loyaltyReturn
    End Sub

    Private Sub LoyaltyCheckForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Label2.Text = CStr(mLoyaltyReturn.CardNo)
        For Each item As PCKBO.no.galderel.GaldeRelLoyalty.Program In mLoyaltyReturn.OtherPrograms
            DataGridViewRemap1.Rows.Add(item.Name, item.FreeCount, item.CurrentCount)
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Close()
    End Sub
End Class
