Imports PELLANOR

''' <summary>
''' Lets the user pick the database to work in from the user's list of databases, or add one.
''' The list lines are "connection-string TAB name TAB forecolor TAB backcolor" (see DataBaseItem).
''' The program sets Databases to its list (My.Settings.Databases) at start; the dialog adds new
''' lines to that same collection. On OK the chosen connection string is made
''' PELLANOR.Database.CurrentDatabase.
''' </summary>
Public Class SelectDatabase
    Inherits Form

    ''' <summary>The user's list of databases, shared by every SelectDatabase.</summary>
    Public Shared Property Databases As New Specialized.StringCollection

    ''' <summary>
    ''' The items are DataBaseItem objects, which ListBox1_DrawItem draws itself.
    ''' </summary>
    Private WithEvents ListBox1 As New ListBox
    Private WithEvents OkButton As New Button
    Private WithEvents CancelBtn As New Button
    Private WithEvents AddButton As New Button
    ''' <summary>
    ''' Same bounds as ListBox1; while it is visible it covers the list.
    ''' </summary>
    Private WithEvents AddPanel As New GroupBox
    Private ServerTextBox As New TextBox
    Private DatabaseTextBox As New TextBox
    Private UserTextBox As New TextBox
    Private PasswordTextBox As New TextBox
    Private NameTextBox As New TextBox
    Private WithEvents SaveButton As New Button

    ''' <summary>
    ''' FillList builds this list again from Databases every time it runs.
    ''' </summary>
    Private mItems As SmartList(Of DataBaseItem)

    Public Sub New()
        Me.Text = "Velg database"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(520, 330)
        ListBox1.SetBounds(12, 12, 400, 306)
        ' OwnerDrawFixed with a height of 36 leaves room for two text lines: the name at +2 and
        ' the server and database at +18.
        ListBox1.DrawMode = DrawMode.OwnerDrawFixed
        ListBox1.ItemHeight = 36
        OkButton.SetBounds(424, 12, 84, 28) : OkButton.Text = "OK"
        CancelBtn.SetBounds(424, 46, 84, 28) : CancelBtn.Text = "Avbryt" : CancelBtn.DialogResult = DialogResult.Cancel
        AddButton.SetBounds(424, 100, 84, 28) : AddButton.Text = "Legg til..."
        AddPanel.SetBounds(12, 12, 400, 306) : AddPanel.Text = "Ny database" : AddPanel.Visible = False
        Dim y As Integer = 24
        ' Each tuple pairs a label text with its text box, and the rows are 32 pixels apart from y
        ' = 24; after five rows y is 184, so SaveButton goes at 192.
        For Each pair In {Tuple.Create("Server", ServerTextBox), Tuple.Create("Database", DatabaseTextBox), Tuple.Create("Bruker", UserTextBox),
                          Tuple.Create("Passord", PasswordTextBox), Tuple.Create("Navn", NameTextBox)}
            Dim l As New Label With {.Text = pair.Item1}
            l.SetBounds(12, y + 3, 90, 20)
            pair.Item2.SetBounds(108, y, 280, 22)
            AddPanel.Controls.Add(l)
            AddPanel.Controls.Add(pair.Item2)
            y += 32
        Next
        PasswordTextBox.UseSystemPasswordChar = True
        SaveButton.SetBounds(288, y + 8, 100, 28) : SaveButton.Text = "Legg til"
        AddPanel.Controls.Add(SaveButton)
        ' AddPanel is added first, which puts it in front of ListBox1; AddButton_Click also calls
        ' BringToFront.
        Me.Controls.AddRange(New Control() {AddPanel, ListBox1, OkButton, CancelBtn, AddButton})
        Me.AcceptButton = OkButton
        Me.CancelButton = CancelBtn
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' FillList runs after the Load handlers, so a Databases collection set before the dialog
        ' is shown is the one listed.
        FillList()
    End Sub

    Private Sub FillList()
        If Databases Is Nothing Then Databases = New Specialized.StringCollection
        mItems = DataBaseItem.GenerateDatabaseItems(Databases)
        ListBox1.Items.Clear()
        For Each item As DataBaseItem In mItems
            ListBox1.Items.Add(item)
            ' The current database is preselected when its connection string matches exactly.
            If item.ConnectionString = Database.CurrentDatabase Then ListBox1.SelectedItem = item
        Next
        ' Otherwise the first item is selected; with an empty list nothing is selected, and OK
        ' then asks the user to choose.
        If ListBox1.SelectedIndex < 0 AndAlso ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex = 0
    End Sub

    Private Sub ListBox1_DrawItem(sender As Object, e As DrawItemEventArgs) Handles ListBox1.DrawItem
        ' The background is drawn before the index test, so an empty list still gets painted.
        e.DrawBackground()
        If e.Index < 0 Then Exit Sub
        Dim item As DataBaseItem = CType(ListBox1.Items(e.Index), DataBaseItem)
        Dim selected As Boolean = (e.State And DrawItemState.Selected) = DrawItemState.Selected
        ' The item's own back colour is skipped while it is selected, so the selection highlight
        ' stays visible.
        If Not selected AndAlso item.BackColor <> Color.Empty Then
            Using b As New SolidBrush(item.BackColor)
                e.Graphics.FillRectangle(b, e.Bounds)
            End Using
        End If
        ' Selected items use HighlightText; otherwise the item's colour is used, or the list's
        ' colour when the item has none (Empty).
        Dim fore As Color = If(selected, SystemColors.HighlightText, If(item.ForeColor = Color.Empty, ListBox1.ForeColor, item.ForeColor))
        Using f As New Font(ListBox1.Font, FontStyle.Bold)
            TextRenderer.DrawText(e.Graphics, item.Name, f, New Point(e.Bounds.X + 2, e.Bounds.Y + 2), fore)
        End Using
        ' The CRLF between server and database is replaced so both fit on the second line.
        TextRenderer.DrawText(e.Graphics, item.ServerAndDbName.Replace(vbCrLf, " - "), ListBox1.Font, New Point(e.Bounds.X + 2, e.Bounds.Y + 18), fore)
    End Sub

    Private Sub ListBox1_DoubleClick(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick
        ' A double-click goes through OkButton, so it gets the same checks as pressing OK.
        OkButton.PerformClick()
    End Sub

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        ' While the add panel is open, OK and Enter save the new connection instead of choosing
        ' one.
        If AddPanel.Visible Then
            SaveButton.PerformClick()
            Exit Sub
        End If
        Dim item As DataBaseItem = TryCast(ListBox1.SelectedItem, DataBaseItem)
        If item Is Nothing Then
            MessageBox.Show("Velg en database", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' CurrentDatabase is set before DialogResult, which closes the modal dialog.
        Database.CurrentDatabase = item.ConnectionString
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub AddButton_Click(sender As Object, e As EventArgs) Handles AddButton.Click
        AddPanel.Visible = True
        AddPanel.BringToFront()
        ServerTextBox.Focus()
    End Sub

    ''' <summary>
    ''' Adds a connection. It is built from server, database, user and password, tried, and added
    ''' to Databases only when the database answers.
    ''' </summary>
    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        Dim line As String = AddConnection(ServerTextBox.Text, DatabaseTextBox.Text, UserTextBox.Text, PasswordTextBox.Text, NameTextBox.Text)
        ' Nothing means the connection was refused and a message has already been shown; the panel
        ' stays open for corrections.
        If line Is Nothing Then Exit Sub
        AddPanel.Visible = False
        ' FillList reads Databases again, including the new line, and then the item whose
        ' DataBaseItemString equals that line is selected.
        FillList()
        For Each item As DataBaseItem In ListBox1.Items
            If item.DataBaseItemString = line Then ListBox1.SelectedItem = item
        Next
    End Sub

    ''' <summary>Tries the connection and adds it to Databases. Returns the new line, or Nothing when refused.</summary>
    Public Function AddConnection(ByVal Server As String, ByVal DatabaseName As String, ByVal User As String, ByVal Password As String, ByVal Name As String) As String
        ' Server and database are required; user, password and name are optional.
        If String.IsNullOrWhiteSpace(Server) OrElse String.IsNullOrWhiteSpace(DatabaseName) Then
            MessageBox.Show("Angi server og database", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End If
        ' For example, Server " srv " and DatabaseName "Db" give "Server=srv;Database=Db"; the
        ' password is added without trimming.
        Dim cs As String = "Server=" & Server.Trim & ";Database=" & DatabaseName.Trim
        If String.IsNullOrWhiteSpace(User) Then
            ' With no user, the connection uses integrated Windows authentication.
            cs &= ";Integrated Security=SSPI"
        Else
            cs &= ";User=" & User.Trim & ";Password=" & Password
        End If
        ' The line is added only after CheckConnectionString succeeds.
        If Not Database.CheckConnectionString(cs, 5) Then
            MessageBox.Show("Fikk ikke kontakt med databasen " & DatabaseName & " på " & Server, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End If
        Dim line As String = cs
        ' A name is added after a TAB; without one, the line is just the connection string.
        If Not String.IsNullOrWhiteSpace(Name) Then line &= vbTab & Name.Trim
        If Databases Is Nothing Then Databases = New Specialized.StringCollection
        ' An exact duplicate is not added again, but the line is still returned so the caller can
        ' select the existing item.
        If Not Databases.Contains(line) Then Databases.Add(line)
        Return line
    End Function
End Class
