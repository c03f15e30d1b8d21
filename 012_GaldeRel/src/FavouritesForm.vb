''' <summary>
''' Redigerer kassens favorittknapper (tabellen Favourites, gjennom Touch.Favourites i redigeringsmodus).
''' Trykk på en knapp for å velge den; endringene lagres når en annen knapp velges, med Lagre, og
''' når vinduet lukkes. Åpnet fra en kunde står en ny favoritt klar til å plasseres på en ledig knapp.
''' </summary>
Public Class FavouritesForm
    ''' <summary>
    ''' The button being edited. Nothing disables all the button-level controls.
    ''' </summary>
    Private mSelected As Touch.FavouriteButton
    ''' <summary>
    ''' True while ShowSelected fills the controls. It stops the change handlers from writing those
    ''' values straight back to the button.
    ''' </summary>
    Private mLoading As Boolean
    ''' <summary>
    ''' Holds a new favourite waiting to be placed. mNewCommand being Nothing means no favourite is
    ''' pending, and it is cleared once one is placed.
    ''' </summary>
    Private mNewText As String
    Private mNewCommand As String
    Private mNewImage As Image

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>Ny favoritt med tekst, kommando og bilde (f.eks. en kunde: navn, "%K" og kundenr.)</summary>
    Public Sub New(text As String, command As String, image As Image)
        Me.New()
        mNewText = text
        mNewCommand = command
        mNewImage = image
    End Sub

    Private Sub FavouritesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If mNewCommand IsNot Nothing Then
            Label9.Text = "Trykk på en ledig knapp for å plassere """ & mNewText & """"
        End If
        ' Puts the control into edit mode before anything is selected, so clicks raise BtnClicked
        ' for editing.
        Favourites1.EditMode()
        ShowSelected(Nothing)
    End Sub

    Private Sub FavouritesForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Saves the last selected button when the form closes, so unsaved edits are not lost.
        Favourites1.UpdateLastButton()
    End Sub

    Private Sub Favourites1_BtnClicked(sender As Object, e As Touch.BtnClickedEventArgs) Handles Favourites1.BtnClicked
        ' Den nye favoritten legges på første ledige knapp brukeren trykker på.
        If mNewCommand IsNot Nothing AndAlso String.IsNullOrWhiteSpace(e.Btn.Text) AndAlso String.IsNullOrWhiteSpace(e.Btn.Command) AndAlso e.Btn.Picture Is Nothing Then
            ' A Nothing text is stored as an empty string.
            e.Btn.Text = If(mNewText, String.Empty)
            e.Btn.Command = mNewCommand
            e.Btn.Picture = mNewImage
            mNewCommand = Nothing
            Label9.Text = String.Empty
        End If
        ShowSelected(e.Btn)
    End Sub

    Private Sub ShowSelected(btn As Touch.FavouriteButton)
        mSelected = btn
        mLoading = True
        ' Only button-level controls follow the selection. The page name box and the page buttons
        ' stay enabled.
        For Each c As Control In New Control() {TextBox2, TextBox3, Button3, ComboBox1, NumericUpDown2, NumericUpDown3, NumericUpDown4, Button4, Button5}
            c.Enabled = btn IsNot Nothing
        Next
        If btn IsNot Nothing Then
            TextBox1.Text = Favourites1.GetPageName()
            TextBox2.Text = btn.Text
            TextBox3.Text = btn.Command
            ' Colour codes -1 to 3 map to combo indexes 0 to 4, and any other code shows as index
            ' 0. For example, code 2 shows as index 3, and ComboBox1_SelectedIndexChanged maps
            ' index 3 back to 2.
            ComboBox1.SelectedIndex = If(btn.ColorCode >= -1 AndAlso btn.ColorCode <= 3, btn.ColorCode + 1, 0)
            ' NumericUpDown throws if Value is outside its range. Width and height are set as they
            ' stand, while font size below is clamped.
            NumericUpDown2.Value = btn.Width
            NumericUpDown3.Value = btn.Height
            ' The font size is clamped to the box's range. For example, with a range of 6 to 30, a
            ' stored 40 shows as 30.
            NumericUpDown4.Value = Math.Min(Math.Max(btn.FontSize, NumericUpDown4.Minimum), NumericUpDown4.Maximum)
        End If
        mLoading = False
    End Sub

    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown1.ValueChanged
        ' Lagres før gruppen byttes, siden knappen lagres med gruppen kontrollen har.
        Favourites1.UpdateLastButton()
        Favourites1.Group = CInt(NumericUpDown1.Value)
        ' Edit mode is restarted to show the new group's buttons. The selection is cleared because
        ' the old button belongs to the previous group.
        Favourites1.EditMode()
        ShowSelected(Nothing)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Favourites1.SetPageName(TextBox1.Text)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If MessageBox.Show("Slette alle knappene på siden """ & Favourites1.GetPageName() & """?", "Slett side", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' Asks for confirmation first because every button on the page is deleted.
            Favourites1.DeleteCurrentPage()
            ShowSelected(Nothing)
        End If
    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        If mLoading OrElse mSelected Is Nothing Then Return
        mSelected.Text = TextBox2.Text
    End Sub

    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs) Handles TextBox3.TextChanged
        If mLoading OrElse mSelected Is Nothing Then Return
        mSelected.Command = TextBox3.Text
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Using frm As New FavouritesHelpForm
            If frm.ShowDialog() = DialogResult.OK Then
                ' Flere kommandoer på én knapp skilles med ";;".
                TextBox3.Text = If(TextBox3.Text = String.Empty, frm.SelectedCommand, TextBox3.Text & ";;" & frm.SelectedCommand)
            End If
        End Using
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If mLoading OrElse mSelected Is Nothing Then Return
        ' The reverse of the mapping in ShowSelected: index 0 to 4 becomes colour code -1 to 3.
        mSelected.ColorCode = ComboBox1.SelectedIndex - 1
    End Sub

    Private Sub NumericUpDown2_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown2.ValueChanged, NumericUpDown3.ValueChanged
        If mLoading OrElse mSelected Is Nothing Then Return
        ' This handler serves both size boxes. When the button rejects a size with
        ' ArgumentOutOfRangeException, ShowSelected refills both boxes from the button's actual
        ' size.
        Try
            mSelected.Width = CInt(NumericUpDown2.Value)
            mSelected.Height = CInt(NumericUpDown3.Value)
        Catch ex As ArgumentOutOfRangeException
            MessageBox.Show("Det er ikke plass til knappen i denne størrelsen", "Kan ikke endre størrelse", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowSelected(mSelected)
        End Try
    End Sub

    Private Sub NumericUpDown4_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown4.ValueChanged
        If mLoading OrElse mSelected Is Nothing Then Return
        mSelected.FontSize = NumericUpDown4.Value
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "Bildefiler (jpg,jpeg,bmp,gif,png)|*.jpg;*.jpeg;*.bmp;*.gif;*.png|Alle filer (*.*)|*.*"
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The file is read into memory and loaded from a MemoryStream, so the image file
                ' is not held open, unlike with Image.FromFile.
                mSelected.Picture = Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(dlg.FileName)), True)
            End If
        End Using
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        mSelected.Picture = Nothing
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' Lagre saves the selected button without changing the selection.
        Favourites1.UpdateLastButton()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Me.Close()
    End Sub
End Class
