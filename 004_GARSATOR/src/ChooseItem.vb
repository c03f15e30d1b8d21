''' <summary>
''' Lists caller-supplied objects in a list box as a dialog. Callers fill Items before showing it
''' and, when it returns OK, read SelectedItem. SelectedItem is the list box's current selection and
''' is Nothing if the user picked none. Cancel closes with DialogResult.Cancel.
''' </summary>
Public Class ChooseItem

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(Heading As String)
        Me.New
        Text = Heading
	End Sub

	Public ReadOnly Property Items As System.Windows.Forms.ListBox.ObjectCollection
		Get
			Return ListBox1.Items
		End Get
	End Property


	Public ReadOnly Property SelectedItem As Object
		Get
			Return ListBox1.SelectedItem
		End Get
	End Property


	Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles OK_Button.Click
		DialogResult = DialogResult.OK
		Me.Close()
	End Sub

	Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Cancel_Button.Click
		DialogResult = DialogResult.Cancel
		Me.Close()
	End Sub

End Class
