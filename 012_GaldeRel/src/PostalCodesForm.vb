Imports PELLANOR
Imports GARSATOR

Public Class PostalCodesForm
    Dim mPostalCodes As SmartList(Of PCKBO.PostalCode)

    Public Sub New()
        InitializeComponent()
        AddHandler Button4.Click, AddressOf Button4_Click
        AddHandler Button5.Click, AddressOf Button5_Click
    End Sub

    Private Sub PostalCodesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mPostalCodes = New SmartList(Of PCKBO.PostalCode)(True)
        ' Off before binding so the grid gets only the four columns named below, not one per
        ' property.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = mPostalCodes
        DataGridViewMaker.GenerateColumns("PostalCode,PostOffice,MunicipalityName,CountyName", DataGridView1)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Nothing is stored unless every entry is valid; otherwise the window stays open for
        ' correction.
        If mPostalCodes.IsValid Then
            mPostalCodes.AcceptChanges()
            Me.Close()
        Else
            MessageBox.Show("Et av postnummerene har en feil", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' Closes without AcceptChanges.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same check and save as Button3, but the window stays open.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If mPostalCodes.IsValid Then
            mPostalCodes.AcceptChanges()
            MessageBox.Show("Listen er lagret", "Lagring OK", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Et av postnummerene har en feil", "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
End Class
