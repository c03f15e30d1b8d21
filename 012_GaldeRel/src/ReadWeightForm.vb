' Gets a weight for the caller, first by waiting for a scale reading and falling back to manual
' entry when no value is read or the user stops waiting. Load subscribes GetWeight to WeightRead
' and starts the read with MinWeight. GetWeight either closes with OK on a read value or switches
' the form to manual mode. Whether OK_Button is visible tells Button1 whether it cancels the wait
' or the whole dialog.
Imports PCKBO.Weight

Public Class ReadWeightForm

	''' <summary>
	''' Zero or less means no minimum.
	''' </summary>
	Private _MinWeight As Decimal
	''' <summary>
	''' Hvis man ønsker å tvunge brukeren aksepter en viss vekt.
	''' </summary>
	''' <value>The min weight.</value>
	Public Property MinWeight As Decimal
		Get
			Return Me._MinWeight
		End Get
		Set
			Me._MinWeight = Value
		End Set
	End Property

	Private Sub GetWeight(ByVal e As PCKBO.Weight.WeightReadEventArgs)
		If e.ValueRead Then
			' Unsubscribing before closing keeps later read events from reaching the closed form.
			RemoveHandler WeightRead, AddressOf GetWeight
			Me.TextBox1.Text = e.Value
			Me.DialogResult = Windows.Forms.DialogResult.OK
			Me.Close()
			Exit Sub
		End If
		Me.TextBox1.Enabled = True
        If Me.MinWeight > 0 Then
            Me.Label1.Text = "Tast inn vekt over " & Me.MinWeight.ToString("0.####") & "..."
        Else
            Me.Label1.Text = "Tast inn vekt..."
        End If
		Me.OK_Button.Visible = True
	End Sub


	Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
		Dim value As Decimal = 0
		Decimal.TryParse(Me.TextBox1.Text, value)
		' The check is strict, and a failed parse leaves 0. With MinWeight 1.5, "1.5" is rejected
		' and "1.6" accepted.
		If value > Me.MinWeight Then
			RemoveHandler WeightRead, AddressOf GetWeight
			CancelRead()
			Me.DialogResult = Windows.Forms.DialogResult.OK
			Me.Close()
		Else
			Touch.MessageBox.ShowBox("Vekt er for liten, tara på varen er " & Me.MinWeight.ToString("0.###"), "Ikke gyldig vekt", False)
		End If
	End Sub

	Private Sub ReadWeightForm_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
		If Me.ActiveControl IsNot Me.TextBox1 Then
			Me.TextBox1.Select()
			' SendKeys treats these characters as special, so braces make them literal, e.g. "+"
			' is sent as "{+}".
			SendKeys.Send(If("+^%~(){}".IndexOf(e.KeyChar) >= 0, "{" & e.KeyChar & "}", e.KeyChar.ToString)) 'Dirty....
		End If
	End Sub

	Private Sub ReadWeightForm_Load(sender As System.Object, e As EventArgs) Handles MyBase.Load
		AddHandler WeightRead, AddressOf GetWeight
		StartRead(Me.MinWeight)
        If Me.MinWeight > 0 Then
            Me.Label1.Text = "Venter på vekt over " & Me.MinWeight.ToString("0.####") & "..."
        End If
	End Sub

	Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
		' A visible OK button means the form is already in manual mode, so this closes with
		' Cancel. Otherwise it stops the wait and switches to manual entry.
		If Me.OK_Button.Visible Then
			RemoveHandler WeightRead, AddressOf GetWeight
			Me.DialogResult = Windows.Forms.DialogResult.Cancel
			Me.TextBox1.Text = 0
			Me.Close()
		Else
			RemoveHandler WeightRead, AddressOf GetWeight
			CancelRead()
			Me.TextBox1.Enabled = True
            If Me.MinWeight > 0 Then
                Me.Label1.Text = "Tast inn vekt over " & Me.MinWeight.ToString("0.####") & "..."
            Else
                Me.Label1.Text = "Tast inn vekt..."
            End If
            Me.OK_Button.Visible = True

		End If
	End Sub

End Class
