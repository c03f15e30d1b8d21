''' <summary>
''' Stores shortcut buttons in the Favourites table, keyed by group, page, line and position, and
''' shows them as buttons on this control. Fill builds the run-time buttons, whose click splits the
''' stored command and raises CommandToExecute for each part. EditMode builds three fixed slots
''' tagged with FavouriteButton objects. In edit mode a click selects and marks a slot and saves the
''' one selected before, a quick second click raises BtnDblClicked, and dragging one slot onto
''' another swaps their contents and moves their rows. Instance methods share one connection through
''' SqlCon, opening it if closed and closing it when done, while the Shared special-button methods
''' open their own.
''' </summary>
Public Class ShortCuts

    Enum ButtonType
        NewOrder = 34
        ParkOrder = 33
        SaveCreditOrder = 32
        CashPayment = 31
        ' Kundeklubb/bonusprogram (SetupDillerForm).
        BonusProgram = 30
        ' Kassens navn på de samme plassene.
        cmdNewOrder = 34
        cmdCredit = 32
        cmdCash = 31
    End Enum

#Region "Private Members"
    Private mControl As Control
    Private mCommand As String
    Private mDelete As Boolean
    Private mText As String
    ''' <summary>
    ''' Backing field for SqlCon; created on first use and kept for the life of the instance.
    ''' </summary>
    Private mSqlConnection As SqlClient.SqlConnection
    Private mGetExisting As Boolean
    Private mOnlyColor As Boolean
#End Region

#Region "Functions"

    Shared Sub SetSpecialButton(Buttontype As ButtonType, Command As String)
        Using Sqlconnection = New SqlClient.SqlConnection(PELLANOR.Database.CurrentDatabase)
            Sqlconnection.Open()
            Dim cmd = Sqlconnection.CreateCommand

            cmd.Parameters.AddWithValue("GroupID", 0)
            cmd.Parameters.AddWithValue("Page", 0)
            cmd.Parameters.AddWithValue("Line", 1)
            cmd.Parameters.AddWithValue("Position", Buttontype)
            cmd.Parameters.AddWithValue("Text", Buttontype.ToString)
            cmd.Parameters.AddWithValue("Command", Command)
            cmd.CommandText = "Select FavouriteID from Favourites where isnull(GroupID,0)=@GroupID and Page=@Page and Line=@Line and Position=@Position"
            ' ExecuteScalar gives Nothing when no row matches, and CInt(Nothing) is 0, so 0 means
            ' the slot is empty.
            Dim id As Integer = CInt(cmd.ExecuteScalar)
            If id = 0 Then
                cmd.CommandText = "Insert into Favourites (GroupID, Page, Line, Position, Text, Command) values (@GroupID, @Page, @Line, @Position, @Text, @Command)"
                cmd.ExecuteNonQuery()
            Else
                ' The update finds the row by ID alone and leaves GroupID as it is.
                cmd.Parameters.AddWithValue("FavouriteID", id)
                cmd.CommandText = "update Favourites set Page=@Page, Line=@Line, Position=@Position, Text=@Text, Command=@Command where FavouriteID=@FavouriteID"
                cmd.ExecuteNonQuery()
            End If
            Sqlconnection.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Reads back the command that SetSpecialButton stored for the given button; with no matching
    ''' row ExecuteScalar returns Nothing, and so does this function.
    ''' </summary>
    Shared Function GetSpecialButton(Buttontype As ButtonType) As String
        Using Sqlconnection = New SqlClient.SqlConnection(PELLANOR.Database.CurrentDatabase)
            Sqlconnection.Open()
            Dim cmd = Sqlconnection.CreateCommand

            cmd.Parameters.AddWithValue("GroupID", 0)
            cmd.Parameters.AddWithValue("Page", 0)
            cmd.Parameters.AddWithValue("Line", 1)
            cmd.Parameters.AddWithValue("Position", Buttontype)
            cmd.CommandText = "Select Command from Favourites where isnull(GroupID,0)=@GroupID and Page=@Page and Line=@Line and Position=@Position"
            Dim result As String = CStr(cmd.ExecuteScalar)
            Sqlconnection.Close()
            Return result
        End Using
    End Function

    ''' <summary>
    ''' Click handler for the buttons Fill creates. The Tag holds the stored command text, which may
    ''' chain several commands separated by ";;". Each part is raised as its own CommandToExecute
    ''' event in stored order, so "A;;B" raises "A" and then "B".
    ''' </summary>
    Private Sub PutValue(sender As Object, e As System.EventArgs)
        Dim tilExe = Split(CStr(CType(sender, Button).Tag), ";;")
        For Each item In tilExe
            RaiseEvent CommandToExecute(Me, New CommandToExecuteEventArgs(item))
        Next
    End Sub

#End Region

    Public Sub Fill()
        Me.Controls.Clear()
        If SqlCon.State = ConnectionState.Closed Then SqlCon.Open()
        Dim cmd = SqlCon.CreateCommand
        cmd.Parameters.AddWithValue("GroupID", Me.Group)
        cmd.CommandText = "Select Page, Line, Position, text, command, isnull(color,0), Picture, isnull(Width,1), isnull(Height,1), isnull(FontSize,9) from Favourites where isnull(GroupID,0)=@GroupID and Page=0 and line=1 and position<30 order by page, line, position"
        Dim reader = cmd.ExecuteReader
        If reader.HasRows Then
            While reader.Read
                Dim btn As New Button
                ' Sizes span whole grid cells of 64 pixels with an 8 pixel gap between cells, so a
                ' width of 2 gives 2*64 + 1*8 = 136 pixels.
                Dim width = (reader.GetInt32(7) * 64) + ((reader.GetInt32(7) - 1) * 8)
                Dim height = (reader.GetInt32(8) * 64) + ((reader.GetInt32(8) - 1) * 8)
                btn.Size = New Size(width, height)
                ' A new Font is made only when the stored size differs from the default; otherwise
                ' the shared default font is reused.
                If reader.GetDecimal(9) <> My.Settings.DefaultFont.Size Then
                    btn.Font = New Font(My.Settings.DefaultFont.FontFamily, CSng(reader.GetDecimal(9)))
                Else
                    btn.Font = My.Settings.DefaultFont
                End If
                ' Unlike EditMode, the Tag here is the raw command string that PutValue splits.
                btn.Tag = reader.GetString(4)
                btn.Text = reader.GetString(3)
                btn.BackColor = GetColor(CInt(reader(5)))
                btn.FlatStyle = FlatStyle.Flat
                btn.FlatAppearance.BorderColor = Color.DarkGray
                btn.BackgroundImageLayout = ImageLayout.Zoom
                btn.Location = New Point((-72 + (reader.GetInt32(2) * 72)), (-72 + (reader.GetInt32(1) * 72)))
                If Not reader.IsDBNull(6) Then btn.BackgroundImage = Image.FromStream(New System.IO.MemoryStream(CType(reader.GetSqlBinary(6), Byte())), True)
                AddHandler btn.Click, AddressOf PutValue
                Me.Controls.Add(btn)
            End While
        End If
        reader.Close()
        SqlCon.Close()
    End Sub

#Region "Editmode"

    Public Sub EditMode()
        Dim pos As Integer
        Me.Controls.Clear()
        ' Resetting the selection keeps the next click from saving the FavouriteButton of a
        ' removed slot; Invalidate clears any drawn mark.
        Me.lastbtn = Nothing
        Me.Invalidate()
        Dim page As Integer = 0
        Dim line As Integer = 1
        If SqlCon.State = ConnectionState.Closed Then SqlCon.Open()
        Dim cmd = SqlCon.CreateCommand
        cmd.Parameters.AddWithValue("GroupID", Me.Group)
        cmd.Parameters.AddWithValue("Page", page)
        cmd.Parameters.AddWithValue("Line", line)
        cmd.Parameters.AddWithValue("Position", 1)
        ' One command serves all three slots; only Line and Position change on each pass.
        cmd.CommandText = "Select FavouriteId, [text], Command, isnull(color,0), Picture, isnull(Width,1), isnull(Height,1), FontSize from Favourites where isnull(GroupID,0)=@GroupID and page=@Page and line=@Line and position=@Position"
        For pos = 1 To 3
            Dim Btn As New Button
            Btn.Size = New Size(64, 64)
            Btn.Font = My.Settings.DefaultFont
            Btn.Text = ""
            Btn.Location = New Point((-72 + (pos * 72)), (-72 + (line * 72)))
            Btn.FlatStyle = FlatStyle.Flat
            Btn.FlatAppearance.BorderColor = Color.DarkGray
            Btn.BackgroundImageLayout = ImageLayout.Zoom
            AddHandler Btn.MouseDown, AddressOf Btn_MouseDown
            AddHandler Btn.MouseUp, AddressOf Btn_MouseUp
            AddHandler Btn.MouseMove, AddressOf Btn_MouseMove
            Btn.AllowDrop = True
            AddHandler Btn.DragEnter, AddressOf Btn_DragEnter
            AddHandler Btn.DragDrop, AddressOf Btn_DragDrop
            AddHandler Btn.Click, AddressOf OnBtnClicked
            Me.Controls.Add(Btn)
            cmd.Parameters("Line").Value = line
            cmd.Parameters("Position").Value = pos
            ' Each reader is closed before the next pass, since without multiple active result
            ' sets a second ExecuteReader on the same connection fails while one reader is still
            ' open.
            Dim reader = cmd.ExecuteReader
            If reader.HasRows = True Then
                reader.Read()
                Dim img As Image = Nothing
                If Not reader.IsDBNull(4) Then
                    img = Image.FromStream(New System.IO.MemoryStream(reader.GetSqlBinary(4).Value), True)
                End If
                ' A null FontSize falls back to the default font size. The stored width and height
                ' are kept in the FavouriteButton even though the slot is drawn as one cell.
                Dim fav As New FavouriteButton(Btn, Group, reader.GetInt32(0), page, line, pos, reader.GetString(1), reader.GetString(2), reader.GetInt32(3), img, reader.GetInt32(5), reader.GetInt32(6), If(reader.IsDBNull(7), My.Settings.DefaultFont.Size, CSng(reader.GetDecimal(7))), 1)
                Btn.Tag = fav
            Else
                ' An empty slot gets no ID, color code -1, one cell in each direction and font
                ' size 9.
                Dim fav As New FavouriteButton(Btn, Group, Nothing, page, line, pos, String.Empty, String.Empty, -1, Nothing, 1, 1, 9, 1)
                Btn.Tag = fav
            End If
            reader.Close()
        Next
        SqlCon.Close()
    End Sub

    ''' <summary>
    ''' Moves the rows of two slots into each other's place by rewriting only Page, Line and
    ''' Position. Both IDs are looked up before either update; otherwise the first update would put
    ''' the source row into the target slot and the second lookup would find it there. An ID of 0
    ''' means that slot is empty, so a drop onto an empty slot only moves the source row.
    ''' </summary>
    Private Sub SwapButton(ByVal SourceBtn As FavouriteButton, ByVal TargetBtn As FavouriteButton)
        If SqlCon.State = ConnectionState.Closed Then SqlCon.Open()
        Dim cmd = SqlCon.CreateCommand
        cmd.Parameters.AddWithValue("GroupID", Me.Group)
        cmd.Parameters.AddWithValue("SourcePage", SourceBtn.Page)
        cmd.Parameters.AddWithValue("SourceLine", SourceBtn.Line)
        cmd.Parameters.AddWithValue("SourcePosition", SourceBtn.Position)
        cmd.Parameters.AddWithValue("TargetPage", TargetBtn.Page)
        cmd.Parameters.AddWithValue("TargetLine", TargetBtn.Line)
        cmd.Parameters.AddWithValue("TargetPosition", TargetBtn.Position)
        cmd.CommandText = "Select FavouriteID from Favourites where isnull(GroupID,0)=@GroupID and Page=@SourcePage and Line=@SourceLine and Position=@SourcePosition"
        Dim SourceFavouriteID As Integer = CInt(cmd.ExecuteScalar)
        cmd.CommandText = "Select FavouriteID from Favourites where isnull(GroupID,0)=@GroupID and Page=@TargetPage and Line=@TargetLine and Position=@TargetPosition"
        Dim TargetFavouriteID As Integer = CInt(cmd.ExecuteScalar)
        If SourceFavouriteID > 0 Then
            cmd.Parameters.AddWithValue("SourceFavouriteID", SourceFavouriteID)
            cmd.CommandText = "update Favourites set Page=@TargetPage, Line=@TargetLine, Position=@TargetPosition where FavouriteID=@SourceFavouriteID"
            cmd.ExecuteNonQuery()
        End If
        If TargetFavouriteID > 0 Then
            cmd.Parameters.AddWithValue("TargetFavouriteID", TargetFavouriteID)
            cmd.CommandText = "update Favourites set Page=@SourcePage, Line=@SourceLine, Position=@SourcePosition where FavouriteID=@TargetFavouriteID"
            cmd.ExecuteNonQuery()
        End If
        SqlCon.Close()
    End Sub

    ''' <summary>
    ''' Saves one slot. When text and command are blank and there is no picture, the row is deleted.
    ''' Otherwise it is inserted or updated by slot, as in SetSpecialButton, with every editable
    ''' field.
    ''' </summary>
    Private Sub UpdateButton(ByVal Btn As FavouriteButton)
        If String.IsNullOrWhiteSpace(Btn.Text) AndAlso String.IsNullOrWhiteSpace(Btn.Command) AndAlso Btn.Picture Is Nothing Then
            DeleteButton(Btn)
        Else
            If SqlCon.State = ConnectionState.Closed Then SqlCon.Open()
            Dim cmd = SqlCon.CreateCommand
            cmd.Parameters.AddWithValue("GroupID", Me.Group)
            cmd.Parameters.AddWithValue("Page", Btn.Page)
            cmd.Parameters.AddWithValue("Line", Btn.Line)
            cmd.Parameters.AddWithValue("Position", Btn.Position)
            ' Size 50 limits the text sent to 50 characters.
            cmd.Parameters.AddWithValue("Text", Btn.Text).Size = 50
            cmd.Parameters.AddWithValue("Command", Btn.Command)
            cmd.Parameters.AddWithValue("Color", Btn.ColorCode)
            cmd.Parameters.AddWithValue("Width", Btn.Width)
            cmd.Parameters.AddWithValue("Height", Btn.Height)
            cmd.Parameters.AddWithValue("FontSize", Btn.FontSize)
            ' Typing the Picture parameter as Image up front lets the same parameter carry either
            ' DBNull or a byte array.
            cmd.Parameters.Add("Picture", SqlDbType.Image)
            Dim ID As Integer
            If Btn.Picture Is Nothing Then
                cmd.Parameters("Picture").Value = DBNull.Value
            Else
                ' The database gets a resized byte array, not the image as held in memory.
                cmd.Parameters("Picture").Value = PELLANOR.Tools.ResizeImageAndReturnByteArray(Btn.Picture, 200, 200, True, False)
            End If
            cmd.CommandText = "Select FavouriteID from Favourites where isnull(GroupID,0)=@GroupID and Page=@Page and Line=@Line and Position=@Position"
            ID = CInt(cmd.ExecuteScalar)
            If ID = 0 Then
                cmd.CommandText = "Insert into Favourites (GroupID, Page, Line, Position, Text, Command, Color, Picture, Width, Height, FontSize) values (@GroupID, @Page, @Line, @Position, @Text, @Command, @Color, @Picture, @Width, @Height, @FontSize)"
                cmd.ExecuteNonQuery()
            Else
                cmd.Parameters.AddWithValue("FavouriteID", ID)
                cmd.CommandText = "update Favourites set Page=@Page, Line=@Line, Position=@Position, Text=@Text, Command=@Command, color=@Color, Picture=@Picture, Width=@Width, Height=@Height, FontSize=@FontSize where FavouriteID=@FavouriteID"
                cmd.ExecuteNonQuery()
            End If
            SqlCon.Close()
        End If
    End Sub

    ''' <summary>
    ''' Deletes by slot rather than by ID, so it changes nothing when the slot holds no row.
    ''' </summary>
    Private Sub DeleteButton(ByVal Btn As FavouriteButton)
        If SqlCon.State = ConnectionState.Closed Then SqlCon.Open()
        Dim cmd = SqlCon.CreateCommand
        cmd.Parameters.AddWithValue("GroupID", Me.Group)
        cmd.Parameters.AddWithValue("Page", Btn.Page)
        cmd.Parameters.AddWithValue("Line", Btn.Line)
        cmd.Parameters.AddWithValue("Position", Btn.Position)
        cmd.CommandText = "Delete from Favourites where isnull(GroupID,0)=@GroupID and Page=@Page and Line=@Line and Position=@Position"
        cmd.ExecuteNonQuery()
        SqlCon.Close()
    End Sub

#End Region

#Region "Mark/Focus"
    ''' <summary>
    ''' The slot selected in edit mode; its FavouriteButton is saved when another slot is selected
    ''' or when UpdateLastButton is called.
    ''' </summary>
    Private lastbtn As Button

    ''' <summary>
    ''' Redraws the selection outline 2 pixels outside the selected button, but only when painting
    ''' the parent that button belongs to.
    ''' </summary>
    Private Sub PaintFocus(ByVal sender As Object, ByVal e As PaintEventArgs)
        If Me.lastbtn IsNot Nothing Then
            If Me.lastbtn.Parent Is sender Then
                Dim rec As Rectangle = Me.lastbtn.Bounds
                rec.Inflate(2, 2)
                e.Graphics.DrawRectangle(Pens.Black, rec)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Invalidates 3 pixels around the button, one more than the 2 pixel outline, so the outline's
    ''' right and bottom edges are repainted as well.
    ''' </summary>
    Private Sub RemoveMark(ByVal btn As Button)
        If btn Is Nothing Then Exit Sub
        Dim pnl = btn.Parent
        Dim rec As Rectangle = btn.Bounds
        rec.Inflate(3, 3)
        pnl.Invalidate(rec)
    End Sub

    ''' <summary>
    ''' Draws the outline straight onto the parent with CreateGraphics; drawing made this way is
    ''' lost on the parent's next repaint.
    ''' </summary>
    Private Sub MarkBtn(ByVal btn As Button)
        If btn Is Nothing Then Exit Sub
        Dim rec As Rectangle = btn.Bounds
        rec.Inflate(2, 2)
        Using g = btn.Parent.CreateGraphics
            g.DrawRectangle(Pens.Black, rec)
        End Using
    End Sub

    ''' <summary>
    ''' Lets a caller save the selected slot's edits without selecting another slot.
    ''' </summary>
    Public Sub UpdateLastButton()
        If Me.lastbtn Is Nothing = False Then
            Me.UpdateButton(CType(Me.lastbtn.Tag, FavouriteButton))
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Time of the last single click in edit mode; OnBtnClicked uses it to detect double clicks.
    ''' </summary>
    Private lastClick As Date

    ''' <summary>
    ''' Click handler for edit-mode slots. A second click on the selected slot within the system
    ''' double click time raises BtnDblClicked; with a 500 ms limit, a click 300 ms after selecting
    ''' the same slot counts. Any other click saves the previous slot, moves the mark and raises
    ''' BtnClicked.
    ''' </summary>
    Private Sub OnBtnClicked(sender As Button, e As System.EventArgs)
        Dim dtnow = Now
        Dim diff = dtnow.Subtract(Me.lastClick).TotalMilliseconds
        ' Before the first click lastClick is Date.MinValue, so diff is huge; diff > 0 rules out a
        ' clock that moved backwards.
        If (diff < SystemInformation.DoubleClickTime) AndAlso (diff > 0) AndAlso (sender Is Me.lastbtn) Then
            ' A double click neither changes the selection nor saves anything. lastClick is only
            ' set on a single click, so further clicks on the same slot within the window of that
            ' click also count as double clicks.
            RaiseEvent BtnDblClicked(Me, New BtnClickedEventArgs(CType(sender.Tag, FavouriteButton)))
        Else
            RemoveMark(Me.lastbtn)
            If Me.lastbtn Is Nothing = False Then
                ' Edits made to a slot while it was selected reach the database here, when
                ' selection leaves it.
                Me.UpdateButton(CType(Me.lastbtn.Tag, FavouriteButton))
            End If
            Me.lastbtn = sender
            MarkBtn(sender)
            RaiseEvent BtnClicked(Me, New BtnClickedEventArgs(CType(sender.Tag, FavouriteButton)))
            lastClick = dtnow
        End If
    End Sub

#Region "Properties"

    Public Event BtnClicked As EventHandler(Of BtnClickedEventArgs)
    Public Event BtnDblClicked As EventHandler(Of BtnClickedEventArgs)
    Public Event CommandToExecute As EventHandler(Of CommandToExecuteEventArgs)

    Public Property ControlToSetInFocus As Control

    Public Property Group As Integer

#End Region

#Region "get save color"
    ''' <summary>
    ''' Maps a stored color code to a configured color; any code other than 0 to 3 returns the
    ''' default Color value.
    ''' </summary>
    Public Shared Function GetColor(colorCode As Integer) As Color
        Select Case colorCode
            Case 0
                Return My.Settings.FavColor0
            Case 1
                Return My.Settings.FavColor1
            Case 2
                Return My.Settings.FavColor2
            Case 3
                Return My.Settings.FavColor3
        End Select
    End Function
#End Region

#Region "Database ops"
    ''' <summary>
    ''' Creates the connection on first use from the current database setting. Instance methods open
    ''' it when it is closed and close it when they are done.
    ''' </summary>
    Protected ReadOnly Property SqlCon As SqlClient.SqlConnection
        Get
            If mSqlConnection Is Nothing Then
                mSqlConnection = New SqlClient.SqlConnection(PELLANOR.Database.CurrentDatabase)
            End If
            Return mSqlConnection
        End Get
    End Property
#End Region

#Region "drag drop"
    ''' <summary>
    ''' Area around the mouse-down point that the pointer must leave before a drag starts; Empty
    ''' means no drag is armed.
    ''' </summary>
    Private DragRectangle As Rectangle
    Private Sub Btn_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        DragRectangle = Rectangle.Empty
    End Sub

    ''' <summary>
    ''' Centers a rectangle of the system drag size on the press point. With a 4 by 4 drag size, a
    ''' press at (10, 10) gives a rectangle from (8, 8), and moving to x = 12 leaves it. Any other
    ''' mouse button disarms the drag.
    ''' </summary>
    Private Sub Btn_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            DragRectangle = New Rectangle(New Point(CInt(e.X - (SystemInformation.DragSize.Width / 2)), CInt(e.Y - (SystemInformation.DragSize.Height / 2))), SystemInformation.DragSize)
        Else
            DragRectangle = Rectangle.Empty
        End If
    End Sub

    ''' <summary>
    ''' Starts a move drag, with the button itself as data, once the left button is held and the
    ''' pointer has left DragRectangle.
    ''' </summary>
    Private Sub Btn_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If (e.Button = System.Windows.Forms.MouseButtons.Left) Then
            If (DragRectangle <> Rectangle.Empty) AndAlso (DragRectangle.Contains(e.X, e.Y) = False) Then
                Dim x = CType(sender, Button)
                x.DoDragDrop(sender, DragDropEffects.Move)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts only a dragged Button, found under its full type name, and only when the offered
    ''' effect is exactly Move.
    ''' </summary>
    Private Sub Btn_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        If e.Data.GetDataPresent("System.Windows.Forms.Button") Then
            If e.AllowedEffect = DragDropEffects.Move Then
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Swaps the contents of the dragged slot and the drop slot. Both size checks must pass before
    ''' anything changes, so a rejected drop leaves memory and database as they were. The in-memory
    ''' fields are swapped first and SwapButton then moves the rows, so each FavouriteButton matches
    ''' the row now at its slot.
    ''' </summary>
    Private Sub Btn_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        If e.Data.GetDataPresent("System.Windows.Forms.Button") Then
            Dim sourceBtn = CType(e.Data.GetData("System.Windows.Forms.Button"), Button)
            Dim targetBtn = CType(sender, Button)
            Dim SourceFavBtn As FavouriteButton = CType(sourceBtn.Tag, FavouriteButton)
            Dim targetFavBtn As FavouriteButton = CType(targetBtn.Tag, FavouriteButton)

            If Not Favourites.CheckValidSize(targetFavBtn, SourceFavBtn.Width, SourceFavBtn.Height) Then
                System.Windows.Forms.MessageBox.Show("Det er ikke plass til knappen her", "Kan ikke flytte", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            If Not Favourites.CheckValidSize(SourceFavBtn, targetFavBtn.Width, targetFavBtn.Height) Then
                System.Windows.Forms.MessageBox.Show("Knappen du bytter med har ikke plass der du flyttet fra", "Kan ikke flytte", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' The FavouriteButton objects keep their own Page, Line and Position; only the content
            ' fields move between them.
            Dim SourceCommand = SourceFavBtn.Command
            SourceFavBtn.Command = targetFavBtn.Command
            targetFavBtn.Command = SourceCommand

            Dim SourceText = SourceFavBtn.Text
            SourceFavBtn.Text = targetFavBtn.Text
            targetFavBtn.Text = SourceText

            Dim SourceColor = SourceFavBtn.ColorCode
            SourceFavBtn.ColorCode = targetFavBtn.ColorCode
            targetFavBtn.ColorCode = SourceColor

            Dim SourceImage = SourceFavBtn.Picture
            SourceFavBtn.Picture = targetFavBtn.Picture
            targetFavBtn.Picture = SourceImage

            Dim SourceFontsize = SourceFavBtn.FontSize
            SourceFavBtn.FontSize = targetFavBtn.FontSize
            targetFavBtn.FontSize = SourceFontsize

            Dim width = SourceFavBtn.Width
            SourceFavBtn.Width = targetFavBtn.Width
            targetFavBtn.Width = width

            Dim height = SourceFavBtn.Height
            SourceFavBtn.Height = targetFavBtn.Height
            targetFavBtn.Height = height

            Me.SwapButton(SourceFavBtn, targetFavBtn)

            ' Selecting the drop target marks it and saves the previous selection; that slot's
            ' fields already match its moved row, so the save rewrites the same values.
            OnBtnClicked(targetBtn, New System.EventArgs)

        End If
    End Sub
#End Region

    ''' <summary>
    ''' A click on the control's background hands focus to mControl when one is set.
    ''' </summary>
    Private Sub ShortCuts_Click(sender As Object, e As System.EventArgs) Handles Me.Click
        If Not mControl Is Nothing Then mControl.Select()
    End Sub
End Class
