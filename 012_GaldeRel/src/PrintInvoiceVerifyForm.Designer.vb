<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PrintInvoiceVerifyForm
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
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(500, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Kryss av for fakturaene som er sendt riktig"
        Me.DataGridView1.Location = New System.Drawing.Point(12, 36)
        Me.DataGridView1.Size = New System.Drawing.Size(596, 280)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.Button1.Location = New System.Drawing.Point(498, 322)
        Me.Button1.Size = New System.Drawing.Size(110, 30)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "OK"
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.ClientSize = New System.Drawing.Size(620, 360)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Button1)
        Me.Name = "PrintInvoiceVerifyForm"
        Me.Text = "Kontroller fakturautsendelsen"

        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
