Imports GARSATOR

Partial Class orderform
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents Button1 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents Button9 As Button
    Friend WithEvents Button11 As Button
    Friend WithEvents Button12 As Button
    Friend WithEvents Button21 As Button
    Friend WithEvents Button27 As Button
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents TextBox2 As TextboxWithHint
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As CheckBoxButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Button10 As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents ShortCuts1 As Touch.ShortCuts
    Friend WithEvents Favourites1 As Touch.Favourites
    Friend WithEvents Button14 As Button
    Friend WithEvents Button16 As Button
    Friend WithEvents Button17 As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents CheckBox2 As CheckBoxButton
    Friend WithEvents Button30 As Button
    Friend WithEvents TextBox5 As TextBox
    Friend WithEvents Button33 As Button
    Friend WithEvents Button34 As Button
    Friend WithEvents Button35 As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents Button38 As Button
    Friend WithEvents Button39 As Button
    Friend WithEvents Button41 As Button
    Friend WithEvents DataGridView1 As DataGridViewRemap
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents Button42 As Button
    Friend WithEvents Button32 As Button
End Class
