' Edits the shared regional settings kept in RegionalInfo. On load, the currency, coin, phone and
' print-culture values are copied into the controls, and the denominations are copied into an
' editable list for the grid. On save, every check runs before anything is written, so a failed
' check leaves RegionalInfo untouched. Only then are the fields and denominations replaced,
' RegionalInfo.Save called and the form closed.
Imports System.ComponentModel
Imports PCKBO
Imports PELLANOR
Imports GARSATOR

Public Class RegionalInfoForm
    ''' <summary>
    ''' Mutable grid row; the parameterless constructor lets the BindingList create a blank row when
    ''' the user adds one.
    ''' </summary>
    Private Class Denomination
        Public Property Value As Decimal
        Public Property Name As String
        Public Sub New()

        End Sub
        Public Sub New(value As Decimal, name As String)
            Me.Value = value
            Me.Name = name
        End Sub
    End Class

    Private Sub RegionalInfoForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextBox1.Text = RegionalInfo.LocalCurrency
        TextBox2.Text = CStr(RegionalInfo.SmallestCoin)
        TextBox3.Text = CStr(RegionalInfo.LargestCoin)
        TextBox4.Text = RegionalInfo.LocalCurrencyISO
        MobileNumberLength.Text = CStr(RegionalInfo.MobileNumberLength)
        CountryCallingCode.Text = RegionalInfo.CountryCallingCode
        ' Binding the enum's values lists every member, and assigning SelectedItem then selects
        ' the entry equal to the stored setting.
        ComboBox1.DataSource = [Enum].GetValues(GetType(RegionalInfo.CurrencyPlacementEnum))
        ComboBox1.SelectedItem = RegionalInfo.LocalCurrencyPlacement
        ComboBox2.DataSource = [Enum].GetValues(GetType(InvoiceLanguage))
        ComboBox2.SelectedItem = RegionalInfo.PrintCulture

        ' Working copy, so grid edits, additions and deletions reach RegionalInfo only through the
        ' save handler.
        Dim denominations As New BindingList(Of Denomination)
        For Each kvp As KeyValuePair(Of Decimal, String) In RegionalInfo.Denominations
            denominations.Add(New Denomination(kvp.Key, kvp.Value))
        Next
        DataGridViewRemap1.DataSource = denominations
    End Sub

    ''' <summary>
    ''' Closing here discards grid and field edits, since only the save handler writes to
    ''' RegionalInfo.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim val As Decimal
        ' The parsed value is discarded; this is only a check, and the text is parsed again when
        ' stored.
        If Not Decimal.TryParse(TextBox2.Text, val) Then
            MessageBox.Show("Minste valør er ikke et gyldig desimaltall", "Kunne ikke lagre",
                                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If Not Decimal.TryParse(TextBox3.Text, val) Then
            MessageBox.Show("Største mynt er ikke et gyldig desimaltall", "Kunne ikke lagre",
                                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Dim mobilnr As Integer
        If Not Integer.TryParse(MobileNumberLength.Text, mobilnr) Then
            MessageBox.Show("Mobilnummber lengde ikke et gyldig tall", "Kunne ikke lagre",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim seenValues As New HashSet(Of Decimal)
        For Each d As Denomination In CType(DataGridViewRemap1.DataSource, BindingList(Of Denomination))
            ' HashSet.Add returns False for a repeat, and Decimal equality ignores scale, so rows
            ' 1 and 1.00 count as duplicates.
            If Not seenValues.Add(d.Value) Then
                MessageBox.Show("Samme valør er oppgitt flere ganger", "Kunne ikke lagre",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
        Next
        RegionalInfo.LocalCurrency = TextBox1.Text
        Decimal.TryParse(TextBox2.Text, RegionalInfo.SmallestCoin)
        Decimal.TryParse(TextBox3.Text, RegionalInfo.LargestCoin)
        RegionalInfo.LocalCurrencyISO = TextBox4.Text
        RegionalInfo.LocalCurrencyPlacement = CType(ComboBox1.SelectedItem, RegionalInfo.CurrencyPlacementEnum)
        RegionalInfo.PrintCulture = CType(ComboBox2.SelectedItem, InvoiceLanguage)
        Dim v As BindingList(Of Denomination) = CType(DataGridViewRemap1.DataSource, BindingList(Of Denomination))
        ' Cleared and refilled in grid order, so deleted rows disappear; duplicates were rejected
        ' above.
        RegionalInfo.Denominations.Clear()
        For Each d As Denomination In v
            RegionalInfo.Denominations.Add(d.Value, d.Name)
        Next
        Integer.TryParse(MobileNumberLength.Text, RegionalInfo.MobileNumberLength)
        RegionalInfo.CountryCallingCode = CountryCallingCode.Text

        RegionalInfo.Save()
        Close()
    End Sub
End Class
