''' <summary>
''' Lets the user edit a flags enum value with one checkbox per enum member. On load the checkboxes
''' are stacked below the heading, and each toggle at once sets or clears that member's bits in the
''' value read back through Value.
''' </summary>
Public Class FlagsEnumForm
	Sub New(ByVal WindowName As String, ByVal Heading As String, ByVal Value As Object)
		' This call is required by the Windows Form Designer.
		InitializeComponent()


		' Add any initialization after the InitializeComponent() call.
		Me.Text = WindowName
		Me.Label1.Text = Heading
		mValue = Value
	End Sub
	Property Value() As Object
		Get
			Return mValue
		End Get
		Set(ByVal Value As Object)
			mValue = Value
		End Set
	End Property
	Private mValue As Object
	Private Sub FlagsEnumForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim y As Integer
		' Layout starts just below the heading label, and y then moves past each checkbox's bottom
		' margin.
		y = Me.Label1.Bottom + Me.Label1.Margin.Bottom + 3
		Dim chk As New Windows.Forms.CheckBox
		Dim cnv As System.ComponentModel.TypeConverter = System.ComponentModel.TypeDescriptor.GetConverter(mValue.GetType)
		For Each obj In System.Enum.GetValues(mValue.GetType)
			chk = New Windows.Forms.CheckBox
			' A box starts checked only when all of its member's bits are set: value 5 with member
			' 4 gives 5 And 4 = 4, so checked, while member 2 gives 0. A zero member always shows
			' checked.
			chk.Checked = (mValue And obj) = obj
			chk.Text = cnv.ConvertToString(obj)
			chk.Left = 12
			chk.Top = y + chk.Margin.Top
			chk.Tag = obj
			chk.AutoSize = True
			AddHandler chk.CheckedChanged, AddressOf CheckChanged
			Me.Controls.Add(chk)
			y = chk.Bottom + chk.Margin.Bottom
		Next obj
		chk.Margin = New Padding(3, 3, 3, 12)
	End Sub

	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		Me.Close()
	End Sub

	Private Sub CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim chk As Windows.Forms.CheckBox = sender
		If chk.Checked Then
			mValue = mValue Or chk.Tag
		Else
			' For a member that combines several bits, unchecking clears all of them.
			mValue = mValue And Not chk.Tag
		End If
	End Sub
End Class
