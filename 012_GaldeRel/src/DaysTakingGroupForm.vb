Imports PCKBO

''' <summary>
''' Maskintypen (og veksel) for denne maskinens dagsoppgjørsgruppe. Kassen åpner den ved første
''' start (Dtg = DaysTakingGroup.MachineDtg); OK gis bare når en gyldig type er valgt, og kalleren
''' lagrer gruppen.
''' </summary>
Public Class DaysTakingGroupForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set through Dtg before the dialog is shown. Button1 writes the chosen values into this
    ''' object, and the caller saves it.
    ''' </summary>
    Private mDtg As DaysTakingGroup
    Friend WithEvents ComboBox1 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(130, 44), .Width = 300}
    Friend WithEvents TextBox1 As New TextBox With {.Location = New Point(130, 12), .Width = 300}
    Friend WithEvents TextBox2 As New TextBox With {.Location = New Point(130, 76), .Width = 120, .TextAlign = HorizontalAlignment.Right}
    Friend WithEvents Button1 As New Button With {.Text = "OK", .Location = New Point(264, 116), .Size = New System.Drawing.Size(80, 30)}
    Friend WithEvents Button2 As New Button With {.Text = "Avbryt", .Location = New Point(350, 116), .Size = New System.Drawing.Size(80, 30), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Maskintype"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New System.Drawing.Size(444, 158)
        Controls.Add(New Label With {.Text = "Navn", .Location = New Point(12, 15), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Type maskin", .Location = New Point(12, 47), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Veksel", .Location = New Point(12, 79), .AutoSize = True})
        Controls.AddRange(New Control() {TextBox1, ComboBox1, TextBox2, Button1, Button2})
        ' Button1 has no DialogResult of its own, so Enter or a click closes the form only when
        ' Button1_Click accepts the input.
        AcceptButton = Button1
        CancelButton = Button2
        ' Typene med navn; Invalid (0) er ingen type.
        For Each v As MachineType In [Enum].GetValues(GetType(MachineType)).Cast(Of MachineType).Distinct
            ' The KeyValuePair keeps the enum value as Key and shows the name, with underscores
            ' turned into spaces, through DisplayMember "Value".
            If v <> MachineType.Invalid Then ComboBox1.Items.Add(New KeyValuePair(Of MachineType, String)(v, [Enum].GetName(GetType(MachineType), v).Replace("_", " ")))
        Next
        ComboBox1.DisplayMember = "Value"
    End Sub

    Public Property Dtg As DaysTakingGroup
        Get
            Return mDtg
        End Get
        Set(value As DaysTakingGroup)
            mDtg = value
            ' A group with no name is offered the computer name as its default.
            TextBox1.Text = If(String.IsNullOrEmpty(value.Name), My.Computer.Name, value.Name)
            TextBox2.Text = value.Change.ToString("n")
            ' The selection is reset first, so a MachineType not in the list (such as Invalid)
            ' leaves nothing selected and the user has to choose.
            ComboBox1.SelectedIndex = -1
            For i = 0 To ComboBox1.Items.Count - 1
                If CType(ComboBox1.Items(i), KeyValuePair(Of MachineType, String)).Key = value.MachineType Then ComboBox1.SelectedIndex = i
            Next
        End Set
    End Property

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim change As Decimal
        If ComboBox1.SelectedIndex < 0 Then
            Touch.MessageBox.ShowBox("Velg hvilken type maskin dette er", "Type maskin mangler", False)
        ElseIf Not Decimal.TryParse(TextBox2.Text, change) Then
            Touch.MessageBox.ShowBox(TextBox2.Text & " er ikke et gyldig tall", "Ugyldig veksel", False)
        Else
            ' The name is only trimmed here. A blank name is not rejected.
            mDtg.Name = TextBox1.Text.Trim
            mDtg.MachineType = CType(ComboBox1.SelectedItem, KeyValuePair(Of MachineType, String)).Key
            mDtg.Change = change
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub
End Class
