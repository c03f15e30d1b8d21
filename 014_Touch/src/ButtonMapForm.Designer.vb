<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ButtonMapForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.HentBildeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LeggTilKnappToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettVindutekstToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.NyttKartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FjernBildeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.LagreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SettTekstToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettReturverdiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoGodtaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettBreddeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettStørrelseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SlettKnappToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.ContextMenuStrip3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NyttKartToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LagreToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.ContextMenuStrip3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HentBildeToolStripMenuItem, Me.LeggTilKnappToolStripMenuItem, Me.SettVindutekstToolStripMenuItem, Me.ToolStripSeparator2, Me.NyttKartToolStripMenuItem, Me.FjernBildeToolStripMenuItem, Me.ToolStripSeparator3, Me.LagreToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(153, 148)
        '
        'HentBildeToolStripMenuItem
        '
        Me.HentBildeToolStripMenuItem.Name = "HentBildeToolStripMenuItem"
        Me.HentBildeToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.HentBildeToolStripMenuItem.Text = "Hent bilde"
        '
        'LeggTilKnappToolStripMenuItem
        '
        Me.LeggTilKnappToolStripMenuItem.Name = "LeggTilKnappToolStripMenuItem"
        Me.LeggTilKnappToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.LeggTilKnappToolStripMenuItem.Text = "Legg til knapp"
        '
        'SettVindutekstToolStripMenuItem
        '
        Me.SettVindutekstToolStripMenuItem.Name = "SettVindutekstToolStripMenuItem"
        Me.SettVindutekstToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SettVindutekstToolStripMenuItem.Text = "Sett vindutekst"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(149, 6)
        '
        'NyttKartToolStripMenuItem
        '
        Me.NyttKartToolStripMenuItem.Name = "NyttKartToolStripMenuItem"
        Me.NyttKartToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.NyttKartToolStripMenuItem.Text = "Nytt kart"
        '
        'FjernBildeToolStripMenuItem
        '
        Me.FjernBildeToolStripMenuItem.Name = "FjernBildeToolStripMenuItem"
        Me.FjernBildeToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.FjernBildeToolStripMenuItem.Text = "Slett kart"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(149, 6)
        '
        'LagreToolStripMenuItem
        '
        Me.LagreToolStripMenuItem.Name = "LagreToolStripMenuItem"
        Me.LagreToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.LagreToolStripMenuItem.Text = "Lagre"
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettTekstToolStripMenuItem, Me.SettReturverdiToolStripMenuItem, Me.AutoGodtaToolStripMenuItem, Me.SettBreddeToolStripMenuItem, Me.SettStørrelseToolStripMenuItem, Me.ToolStripSeparator1, Me.SlettKnappToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(149, 142)
        '
        'SettTekstToolStripMenuItem
        '
        Me.SettTekstToolStripMenuItem.Name = "SettTekstToolStripMenuItem"
        Me.SettTekstToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.SettTekstToolStripMenuItem.Text = "Sett tekst"
        '
        'SettReturverdiToolStripMenuItem
        '
        Me.SettReturverdiToolStripMenuItem.Name = "SettReturverdiToolStripMenuItem"
        Me.SettReturverdiToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.SettReturverdiToolStripMenuItem.Text = "Sett returverdi"
        '
        'AutoGodtaToolStripMenuItem
        '
        Me.AutoGodtaToolStripMenuItem.Name = "AutoGodtaToolStripMenuItem"
        Me.AutoGodtaToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.AutoGodtaToolStripMenuItem.Text = "Auto godta"
        '
        'SettBreddeToolStripMenuItem
        '
        Me.SettBreddeToolStripMenuItem.Name = "SettBreddeToolStripMenuItem"
        Me.SettBreddeToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.SettBreddeToolStripMenuItem.Text = "Sett bredde"
        '
        'SettStørrelseToolStripMenuItem
        '
        Me.SettStørrelseToolStripMenuItem.Name = "SettStørrelseToolStripMenuItem"
        Me.SettStørrelseToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.SettStørrelseToolStripMenuItem.Text = "Sett høyde"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(145, 6)
        '
        'SlettKnappToolStripMenuItem
        '
        Me.SlettKnappToolStripMenuItem.Name = "SlettKnappToolStripMenuItem"
        Me.SlettKnappToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.SlettKnappToolStripMenuItem.Text = "Slett knapp"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.ItemSize = New System.Drawing.Size(0, 40)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(413, 388)
        Me.TabControl1.TabIndex = 2
        '
        'ContextMenuStrip3
        '
        Me.ContextMenuStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NyttKartToolStripMenuItem1, Me.LagreToolStripMenuItem1})
        Me.ContextMenuStrip3.Name = "ContextMenuStrip3"
        Me.ContextMenuStrip3.Size = New System.Drawing.Size(121, 48)
        '
        'NyttKartToolStripMenuItem1
        '
        Me.NyttKartToolStripMenuItem1.Name = "NyttKartToolStripMenuItem1"
        Me.NyttKartToolStripMenuItem1.Size = New System.Drawing.Size(120, 22)
        Me.NyttKartToolStripMenuItem1.Text = "Nytt kart"
        '
        'LagreToolStripMenuItem1
        '
        Me.LagreToolStripMenuItem1.Name = "LagreToolStripMenuItem1"
        Me.LagreToolStripMenuItem1.Size = New System.Drawing.Size(120, 22)
        Me.LagreToolStripMenuItem1.Text = "Lagre"
        '
        'ButtonMapForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(437, 412)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ButtonMapForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Kart"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ContextMenuStrip3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents HentBildeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FjernBildeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LeggTilKnappToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SettTekstToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettReturverdiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettStørrelseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SlettKnappToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettVindutekstToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoGodtaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LagreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettBreddeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents NyttKartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenuStrip3 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NyttKartToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LagreToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
End Class
