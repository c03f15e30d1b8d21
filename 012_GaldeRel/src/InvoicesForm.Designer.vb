<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class InvoicesForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Fakturanr/kunde"
        Me.TextBox1.Location = New System.Drawing.Point(125, 12)
        Me.TextBox1.Size = New System.Drawing.Size(200, 24)
        Me.TextBox1.Name = "TextBox1"
        Me.Button5.Location = New System.Drawing.Point(335, 10)
        Me.Button5.Size = New System.Drawing.Size(80, 28)
        Me.Button5.Name = "Button5"
        Me.Button5.Text = "Søk"
        Me.DataGridView1.Location = New System.Drawing.Point(12, 44)
        Me.DataGridView1.Size = New System.Drawing.Size(696, 340)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Button1.Location = New System.Drawing.Point(12, 396)
        Me.Button1.Size = New System.Drawing.Size(110, 30)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "Forhåndsvis"
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Button2.Location = New System.Drawing.Point(128, 396)
        Me.Button2.Size = New System.Drawing.Size(110, 30)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Skriv kopi"
        Me.Button2.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Button3.Location = New System.Drawing.Point(244, 396)
        Me.Button3.Size = New System.Drawing.Size(110, 30)
        Me.Button3.Name = "Button3"
        Me.Button3.Text = "Send på e-post"
        Me.Button3.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Button4.Location = New System.Drawing.Point(598, 396)
        Me.Button4.Size = New System.Drawing.Size(110, 30)
        Me.Button4.Name = "Button4"
        Me.Button4.Text = "Lukk"
        Me.Button4.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.ClientSize = New System.Drawing.Size(720, 440)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button4)
        Me.Name = "InvoicesForm"
        Me.Text = "Fakturaer"

        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
End Class
