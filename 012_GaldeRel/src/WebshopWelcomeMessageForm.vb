''' <summary>
''' Velkomstbrevet som følger kunden til nettbutikken: topp og bunn fra nettbutikkens mal vises,
''' teksten kan endres før den sendes (OK).
''' </summary>
Public Class WebshopWelcomeMessageForm
    Inherits Form

    ''' <summary>
    ''' TextBox1 holds the template's top part, TextBox2 the editable message and TextBox3 the
    ''' template's bottom part, as exposed by Header, WelcomeMessage and Footer.
    ''' </summary>
    Private WithEvents TextBox1 As New TextBox
    Private WithEvents TextBox2 As New TextBox
    Private WithEvents TextBox3 As New TextBox
    Private WithEvents Button1 As New Button
    Private WithEvents Button2 As New Button

    Public Sub New()
        Text = "Velkomstbrev til nettbutikken"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New System.Drawing.Size(520, 420)
        ' All three boxes are multiline with a vertical scroll bar, so long template parts can be
        ' read in full.
        For Each t In {TextBox1, TextBox2, TextBox3}
            t.Multiline = True
            t.ScrollBars = ScrollBars.Vertical
            t.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
        Next
        ' The header and footer are read-only, so only the message text in between can be changed.
        TextBox1.ReadOnly = True
        TextBox3.ReadOnly = True
        ' With AcceptsReturn, Enter starts a new line in the message.
        TextBox2.AcceptsReturn = True
        TextBox1.SetBounds(12, 12, 496, 60)
        TextBox2.SetBounds(12, 80, 496, 200)
        ' The message box is anchored on all four sides and grows with the form, while the footer
        ' stays attached to the bottom edge.
        TextBox2.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
        TextBox3.SetBounds(12, 288, 496, 60)
        TextBox3.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
        Button1.SetBounds(316, 380, 92, 28)
        Button1.Text = "Send"
        ' Send only closes the dialog with OK. The form does not send anything itself; the caller
        ' reads WelcomeMessage afterwards.
        Button1.DialogResult = DialogResult.OK
        Button2.SetBounds(416, 380, 92, 28)
        Button2.Text = "Avbryt"
        Button2.DialogResult = DialogResult.Cancel
        Button1.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
        Button2.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
        Controls.AddRange(New Control() {TextBox1, TextBox2, TextBox3, Button1, Button2})
        CancelButton = Button2
    End Sub

    ''' <summary>
    ''' The three properties read and write the text boxes directly. A value set before ShowDialog
    ''' is what the user sees, and the edited text is what the caller reads back.
    ''' </summary>
    Public Property Header As String
        Get
            Return TextBox1.Text
        End Get
        Set(value As String)
            TextBox1.Text = value
        End Set
    End Property

    Public Property WelcomeMessage As String
        Get
            Return TextBox2.Text
        End Get
        Set(value As String)
            TextBox2.Text = value
        End Set
    End Property

    Public Property Footer As String
        Get
            Return TextBox3.Text
        End Get
        Set(value As String)
            TextBox3.Text = value
        End Set
    End Property
End Class
