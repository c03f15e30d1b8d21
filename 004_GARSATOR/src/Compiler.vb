''' <summary>
''' Form that lists its constructor's parameter objects in ListBox1 when it loads, and passes them
''' to PELLANOR.Compiler.Run when Button1 is clicked.
''' </summary>
Public Class Compiler
    Private Parameters As Object()
    Public Sub New(ParamArray parameters As Object())
        MyBase.New
        InitializeComponent()
        Me.Parameters = parameters
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' Split breaks TextBox4 on vbNewLine, so trailing line breaks produce empty last
            ' entries. Any exception from the run is shown as a message box, not rethrown.
            PELLANOR.Compiler.Run(New List(Of String)(Split(TextBox4.Text, vbNewLine)), TextBox3.Text, TextBox1.Text, TextBox2.Text, Parameters)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Feil", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Compiler_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ListBox1.Items.AddRange(Parameters)
    End Sub
End Class
