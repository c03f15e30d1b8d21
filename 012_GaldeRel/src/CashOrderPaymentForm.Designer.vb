<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CashOrderPaymentForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim big As New System.Drawing.Font("Microsoft Sans Serif", 15.0!)
        Me.DataGridView1 = New GARSATOR.DataGridViewRemap
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button13 = New System.Windows.Forms.Button
        Me.Button21 = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.Control
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.DataGridView1.ColumnHeadersVisible = False
        Me.DataGridView1.DefaultCellStyle.Font = big
        Me.DataGridView1.Location = New System.Drawing.Point(10, 70)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 40
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(360, 250)
        '
        'Label1, Label2: å betale
        '
        Me.Label1.Font = big
        Me.Label1.Location = New System.Drawing.Point(10, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(170, 30)
        Me.Label1.Text = "Totalt"
        Me.Label2.Font = big
        Me.Label2.Location = New System.Drawing.Point(190, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(180, 30)
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4, Label5: rest å betale eller tilbake
        '
        Me.Label4.Font = big
        Me.Label4.Location = New System.Drawing.Point(10, 330)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(170, 30)
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(190, 330)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(180, 34)
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7, Label8: avrunding
        '
        Me.Label7.Location = New System.Drawing.Point(10, 370)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(170, 20)
        Me.Label7.Text = "Avrunding"
        Me.Label7.Visible = False
        Me.Label8.Location = New System.Drawing.Point(190, 370)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(180, 20)
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label8.Visible = False
        '
        'Label9: tips
        '
        Me.Label9.Location = New System.Drawing.Point(10, 395)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(360, 20)
        Me.Label9.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.DataGridView1)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(380, 425)
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Betalinger"
        '
        'GroupBox2: beløp og betalingsmåter
        '
        Me.Label3.Location = New System.Drawing.Point(10, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 30)
        Me.Label3.Text = "Beløp"
        Me.TextBox1.Font = big
        Me.TextBox1.Location = New System.Drawing.Point(100, 20)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(160, 30)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Button13.Location = New System.Drawing.Point(265, 18)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(100, 36)
        Me.Button1.Location = New System.Drawing.Point(10, 65)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(170, 60)
        Me.Button1.Text = "Kontant"
        Me.Button3.Location = New System.Drawing.Point(195, 65)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(170, 60)
        Me.Button3.Text = "Bankkort"
        Me.Button2.Location = New System.Drawing.Point(10, 135)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(170, 60)
        Me.Button2.Text = "Gavekort"
        Me.Button4.Location = New System.Drawing.Point(195, 135)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(170, 60)
        Me.Button4.Text = "Tilgodelapp"
        Me.Button21.Location = New System.Drawing.Point(10, 205)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(170, 60)
        Me.Button21.Text = "Mobil"
        Me.Button11.Location = New System.Drawing.Point(195, 205)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(170, 60)
        Me.Button11.Text = "Valuta"
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        Me.GroupBox2.Controls.Add(Me.Button13)
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.Button3)
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Controls.Add(Me.Button4)
        Me.GroupBox2.Controls.Add(Me.Button21)
        Me.GroupBox2.Controls.Add(Me.Button11)
        Me.GroupBox2.Location = New System.Drawing.Point(396, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(375, 275)
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Betaling"
        '
        'GroupBox3: sedler (beløpet står i Text og Tag)
        '
        Dim x As Integer = 10
        For Each b In New System.Windows.Forms.Button() {Me.Button5, Me.Button6, Me.Button7, Me.Button8, Me.Button9}
            b.Location = New System.Drawing.Point(x, 20)
            b.Size = New System.Drawing.Size(65, 50)
            Me.GroupBox3.Controls.Add(b)
            x += 72
        Next
        Me.Button5.Name = "Button5" : Me.Button5.Tag = "1000" : Me.Button5.Text = "1000"
        Me.Button6.Name = "Button6" : Me.Button6.Tag = "500" : Me.Button6.Text = "500"
        Me.Button7.Name = "Button7" : Me.Button7.Tag = "200" : Me.Button7.Text = "200"
        Me.Button8.Name = "Button8" : Me.Button8.Tag = "100" : Me.Button8.Text = "100"
        Me.Button9.Name = "Button9" : Me.Button9.Tag = "50" : Me.Button9.Text = "50"
        Me.GroupBox3.Location = New System.Drawing.Point(396, 285)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(375, 80)
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Valør"
        '
        'Button10 fullfør, Button12 avbryt
        '
        Me.Button10.Font = big
        Me.Button10.Location = New System.Drawing.Point(396, 372)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(230, 57)
        Me.Button10.Text = "Fullfør"
        Me.Button12.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button12.Location = New System.Drawing.Point(636, 372)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(135, 57)
        Me.Button12.Text = "Avbryt"
        '
        'CashOrderPaymentForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button12
        Me.ClientSize = New System.Drawing.Size(780, 436)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button12)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CashOrderPaymentForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Betaling"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As GARSATOR.DataGridViewRemap
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
End Class
