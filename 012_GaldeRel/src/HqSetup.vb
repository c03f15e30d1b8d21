''' <summary>
''' Hovedkontor (lenken "Hovedkontor" i Admin): hovedkontorets liste over butikkene det er koblet
''' til (PCKLinkForm), og favorittknappen som PCKLink-importen samler opp.
''' </summary>
Public Class HqSetup
    Inherits PCKLinkForm

    ''' <summary>
    ''' En favorittknapp slik den står i PCKLink-filen (linjene "X" og "XX"), før den skrives til
    ''' tabellen Favourites.
    ''' </summary>
    Public Class Favourite
        Public Sub New(ByVal Page As Integer, ByVal Line As Integer, ByVal Position As Integer, ByVal Text As String, ByVal Command As String, ByVal Color As Integer, ByVal Picture As Byte(), ByVal Width As Integer, ByVal Height As Integer, ByVal FontSize As Decimal, ByVal GroupId As Integer)
            Me.Page = Page
            Me.Line = Line
            Me.Position = Position
            Me.Text = Text
            Me.Command = Command
            Me.Color = Color
            Me.Picture = Picture
            Me.Width = Width
            Me.Height = Height
            Me.FontSize = FontSize
            Me.GroupId = GroupId
        End Sub

        Public ReadOnly Property Page As Integer
        Public ReadOnly Property Line As Integer
        Public ReadOnly Property Position As Integer
        Public ReadOnly Property Text As String
        Public ReadOnly Property Command As String
        Public ReadOnly Property Color As Integer
        Public ReadOnly Property Picture As Byte()
        Public ReadOnly Property Width As Integer
        Public ReadOnly Property Height As Integer
        Public ReadOnly Property FontSize As Decimal
        Public ReadOnly Property GroupId As Integer
    End Class
End Class
