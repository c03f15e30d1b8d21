' Shows favourite buttons from the Favourites table as a tabbed grid and lets them be edited,
' filtered by the Group property: a positive Group selects that GroupID, and anything else selects
' rows whose GroupID is null or 0. Fill builds a display view in which a click splits the button's
' Tag string on ";;" and raises CommandToExecute once for each piece. EditMode instead builds a
' full 3-line by 10-position grid on every page. Each cell holds a FavouriteButton in its Tag and
' supports selection, double-click, drag-and-drop swapping, image drops and tab reordering, and
' each of these is written back to the table. Most writes share the lazily created SqlCon, which
' each method opens when closed and closes at its end. The selected button lives in lastbtn, and
' UpdateLastButton saves its pending edits before the selection moves.
Imports System.Data.SqlClient
Imports System.IO

Public Class Favourites
    ''' <summary>
    ''' Backing field for SqlCon. It stays Nothing until the property is first read.
    ''' </summary>
    Private mSqlConnection As SqlConnection
    Public Event BtnClicked As EventHandler(Of BtnClickedEventArgs)
    Public Event BtnDblClicked As EventHandler(Of BtnClickedEventArgs)
    Public Event CommandToExecute As EventHandler(Of CommandToExecuteEventArgs)
    ''' <summary>
    ''' When set, this control is given focus whenever the tab control gets focus or its selected
    ''' tab changes.
    ''' </summary>
    Public Property ControlToSetInFocus As Control
    ''' <summary>
    ''' Values above zero filter on GroupID = Group. Zero or negative values filter on a null or 0
    ''' GroupID, although UpdateButton and SetPageName still write the raw value into GroupID on
    ''' insert.
    ''' </summary>
    Public Property Group As Integer
    ''' <summary>
    ''' Only Fill reads this. It makes the control 240x768 with multiline tabs and swaps both button
    ''' size and the line/position axes.
    ''' </summary>
    Public Property Vertical As Boolean

    ''' <summary>
    ''' An index outside 0..TabCount-1 is ignored rather than raising an exception.
    ''' </summary>
    Public Sub SelectTab(index As Integer)
        If index >= 0 AndAlso index < TabControl1.TabCount Then
            TabControl1.SelectTab(index)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the display view. Rows come back ordered by page, line and position, so one pass
    ''' can open a new tab each time the page number changes. Rows at position 0 name the tab, and
    ''' all other rows become buttons.
    ''' </summary>
    Public Sub Fill()
        If Vertical Then
            MinimumSize = New Size(0, 0)
            Width = 240
            Height = 768
            TabControl1.Multiline = True
        End If
        ' Disposes the previous pages, their images and their non-default fonts before new ones
        ' are created.
        ClearTabPages()
        If SqlCon.State = ConnectionState.Closed Then
            SqlCon.Open()
        End If
        Dim SqlCmd As SqlCommand = SqlCon.CreateCommand
        If Group > 0 Then
            SqlCmd.Parameters.AddWithValue("GroupID", Group)
            SqlCmd.CommandText = "Select Page, Line, Position, text, command, isnull(color,0), Picture, isnull(Width,1), isnull(Height,1), isnull(FontSize,9) from Favourites where GroupID=@GroupID and Page>0 order by page, line, position"
        Else
            SqlCmd.CommandText = "Select Page, Line, Position, text, command, isnull(color,0), Picture, isnull(Width,1), isnull(Height,1), isnull(FontSize,9) from Favourites where (GroupID is null or GroupId=0) and Page>0 order by page, line, position"
        End If
        Dim SqlDR As SqlDataReader = SqlCmd.ExecuteReader
        If SqlDR.HasRows Then
            Dim mTabPage As New TabPage("Favoritter " & (TabControl1.TabPages.Count + 1))
            ' prevPage starts at 0, and the query only returns Page>0, so the first row always
            ' opens a new tab.
            Dim prevPage As Integer
            While SqlDR.Read
                ' Tab captions count the tabs already added, not the stored page number. With
                ' pages 1 and 3 stored, the tabs read "Favoritter 1" and "Favoritter 2" unless a
                ' title row renames them.
                If prevPage <> SqlDR.GetInt32(0) Then
                    prevPage = SqlDR.GetInt32(0)
                    mTabPage = New TabPage("Favoritter " & (TabControl1.TabPages.Count + 1))
                    ' Pages numbered from 100 up get an AliceBlue background. EditMode leaves them
                    ' out through its page<100 filter.
                    If prevPage > 99 Then
                        mTabPage.BackColor = Color.AliceBlue
                    End If

                    TabControl1.TabPages.Add(mTabPage)
                End If
                ' A row at position 0 holds the tab title in its text column. Because rows sort by
                ' position, it is read before that page's buttons.
                If SqlDR.GetInt32(2) = 0 Then
                    ' Side (page) name
                    mTabPage.Text = SqlDR.GetString(3)
                Else
                    ' Button

                    Dim mButton As New Button
                    ' Width and Height count grid cells, and a null is read as 1 by isnull. Two
                    ' cells wide gives 2*64+1*8 = 136 px, and two cells high gives 2*64+1*7 = 135
                    ' px. One cell gives 64 px in both directions.
                    Dim btnWidth As Integer = SqlDR.GetInt32(7) * 64 + (SqlDR.GetInt32(7) - 1) * 8
                    Dim btnHeight As Integer = SqlDR.GetInt32(8) * 64 + (SqlDR.GetInt32(8) - 1) * 7

                    ' In vertical mode lines run across, so the pixel size is transposed to match.
                    If Vertical Then
                        mButton.Size = New Size(btnHeight, btnWidth)
                    Else
                        mButton.Size = New Size(btnWidth, btnHeight)
                    End If

                    ' A new Font is created only when the stored size differs from the default
                    ' font's size. This lets ClearTabPages use a reference comparison to decide
                    ' which fonts it must dispose.
                    If Convert.ToSingle(SqlDR.GetDecimal(9)) <> My.Settings.DefaultFont.Size Then
                        mButton.Font = New Font(My.Settings.DefaultFont.FontFamily, Convert.ToSingle(SqlDR.GetDecimal(9)))
                    Else
                        mButton.Font = My.Settings.DefaultFont
                    End If

                    ' In display mode the Tag holds the raw command string that PutValue splits.
                    ' In edit mode it holds a FavouriteButton instead.
                    mButton.Tag = SqlDR.GetString(4)
                    ' Doubling the ampersand makes the Button show a literal "&" instead of
                    ' treating it as a mnemonic marker.
                    mButton.Text = SqlDR.GetString(3).Replace("&", "&&")
                    mButton.BackColor = GetColor(SqlDR(5))
                    mButton.FlatStyle = FlatStyle.Flat
                    mButton.FlatAppearance.BorderColor = Color.DarkGray
                    mButton.BackgroundImageLayout = ImageLayout.Zoom
                    If Vertical Then
                        mButton.Location = New Point(SqlDR.GetInt32(1) * 72 - 64, SqlDR.GetInt32(2) * 71 - 67)
                    Else
                        mButton.Location = New Point(SqlDR.GetInt32(2) * 72 - 64, SqlDR.GetInt32(1) * 71 - 67)
                    End If

                    If Not SqlDR.IsDBNull(6) Then

                        ' The stored bytes are decoded into a new Image, which ClearTabPages
                        ' disposes on the next rebuild.
                        mButton.BackgroundImage = Image.FromStream(New MemoryStream(SqlDR.GetSqlBinary(6)), True)
                    End If

                    AddHandler mButton.Click, AddressOf PutValue

                    mTabPage.Controls.Add(mButton)
                End If
            End While
        End If
        SqlDR.Close()
        SqlCon.Close()
    End Sub

    ''' <summary>
    ''' Splits the clicked button's Tag on ";;" and raises one CommandToExecute per piece, in order.
    ''' A Tag of "A;;B" raises "A" and then "B", and a Tag without the separator raises once.
    ''' </summary>
    Private Sub PutValue(sender As Object, e As EventArgs)
        Dim allCommands = Split(CType(sender, Button).Tag, ";;")
        For Each Command As String In allCommands
            RaiseEvent CommandToExecute(Me, New CommandToExecuteEventArgs(Command))
        Next

    End Sub

    ''' <summary>
    ''' Builds the editable grid. It first reads pages 1-99 into a dictionary keyed by (page, line,
    ''' position) and a dictionary of page titles. It then creates tabs 1 to highest page + 1, so
    ''' there is always one trailing empty page. Every one of the 30 cells on each tab gets a Button
    ''' whose Tag is a FavouriteButton, holding either the stored row or blank defaults.
    ''' </summary>
    Public Sub EditMode()
        Dim mLastPage As Integer
        Dim mButtons As New Dictionary(Of Tuple(Of Integer, Integer, Integer), SqlButton)
        Dim mTitles As New Dictionary(Of Integer, String)
        ' This read uses its own connection, which Using disposes, rather than the shared SqlCon.
        Using SqlCon As New SqlConnection(PELLANOR.Database.CurrentDatabase)
            Using SqlCmd As SqlCommand = SqlCon.CreateCommand
                If Group > 0 Then
                    SqlCmd.Parameters.AddWithValue("GroupID", Group)
                    SqlCmd.CommandText = "Select Page, Line, Position, text, command, isnull(color,0), Picture, isnull(Width,1), isnull(Height,1), isnull(FontSize,9), FavouriteId from Favourites where GroupID=@GroupID and Page>0 and page<100"
                Else
                    SqlCmd.CommandText = "Select Page, Line, Position, text, command, isnull(color,0), Picture, isnull(Width,1), isnull(Height,1), isnull(FontSize,9), FavouriteId from Favourites where (GroupID is null or GroupId=0) and Page>0 and page<100"
                End If

                SqlCon.Open()
                Using sqlDr As SqlDataReader = SqlCmd.ExecuteReader
                    While sqlDr.Read()
                        ' mLastPage ends as the highest stored page number. With no rows it stays
                        ' 0, and a single empty page is built.
                        If sqlDr.GetInt32(0) > mLastPage Then
                            mLastPage = sqlDr.GetInt32(0)
                        End If
                        If sqlDr.GetInt32(2) = 0 Then
                            ' Only the first title row for a page is kept, and later duplicates
                            ' are skipped.
                            If Not mTitles.ContainsKey(sqlDr.GetInt32(0)) Then
                                mTitles.Add(sqlDr.GetInt32(0), sqlDr.GetString(3))
                            End If
                        Else
                            ' Dictionary.Add throws ArgumentException if two button rows share the
                            ' same page, line and position.
                            mButtons.Add(New Tuple(Of Integer, Integer, Integer)(sqlDr.GetInt32(0), sqlDr.GetInt32(1), sqlDr.GetInt32(2)), New SqlButton With {.FavouriteId = sqlDr.GetInt32(10),
                                    .Text = sqlDr.GetString(3),
                                    .Command = sqlDr.GetString(4),
                                    .Color = sqlDr.GetInt32(5),
                                    .Picture = If(sqlDr.IsDBNull(6), Nothing, Image.FromStream(New MemoryStream(sqlDr.GetSqlBinary(6).Value), True)),
                                    .Width = sqlDr.GetInt32(7),
                                    .Height = sqlDr.GetInt32(8),
                                    .FontSize = sqlDr.GetDecimal(9)
                                    })
                        End If
                    End While
                End Using
            End Using
        End Using

        ' The previous buttons are disposed, so the old selection must not survive into the new
        ' grid.
        ClearTabPages()
        lastbtn = Nothing
        ' With pages 1 and 3 stored, mLastPage is 3 and tabs 1 to 4 are created, and tabs 2 and 4
        ' start empty.
        For nPage = 1 To mLastPage + 1
            TabControl1.TabPages.Add("Favoritter " & nPage)
            Dim sTmp As String
            If mTitles.TryGetValue(nPage, sTmp) Then
                TabControl1.TabPages(nPage - 1).Text = sTmp
            End If
            ' The Tag records the page number each tab was built for. UpdatePages compares it with
            ' the tab's later position to find tabs that were reordered.
            TabControl1.TabPages(nPage - 1).Tag = nPage
            TabControl1.TabPages(nPage - 1).AllowDrop = True
            ' Tab_DragEnter refuses drops on the empty page surface. PaintFocus redraws the
            ' selection frame whenever the page repaints.
            AddHandler TabControl1.TabPages(nPage - 1).DragEnter, AddressOf Tab_DragEnter
            AddHandler TabControl1.TabPages(nPage - 1).Paint, AddressOf PaintFocus
            For nLine = 1 To 3
                For nPosition = 1 To 10

                    Dim mButton As New Button
                    mButton.Size = New Size(64, 64)
                    mButton.Font = My.Settings.DefaultFont
                    mButton.Text = String.Empty
                    mButton.Location = New Point((nPosition * 72) - 64, (nLine * 71) - 67)
                    mButton.AllowDrop = True
                    mButton.FlatStyle = FlatStyle.Flat
                    mButton.FlatAppearance.BorderColor = Color.DarkGray
                    mButton.BackgroundImageLayout = ImageLayout.Zoom

                    ' The mouse handlers start a drag of this button, and the drag handlers accept
                    ' either another grid button or an image.
                    AddHandler mButton.MouseDown, AddressOf Btn_MouseDown
                    AddHandler mButton.MouseUp, AddressOf Btn_MouseUp
                    AddHandler mButton.MouseMove, AddressOf Btn_MouseMove
                    AddHandler mButton.DragEnter, AddressOf Btn_DragEnter
                    AddHandler mButton.DragDrop, AddressOf Btn_DragDrop

                    AddHandler mButton.Click, AddressOf OnBtnClicked
                    TabControl1.TabPages(nPage - 1).Controls.Add(mButton)

                    Dim storedButton As SqlButton
                    ' Cells with no stored row get a FavouriteButton with id 0, empty text and
                    ' command, color code -1, size 1x1 and font size 9.
                    If mButtons.TryGetValue(New Tuple(Of Integer, Integer, Integer)(nPage, nLine, nPosition), storedButton) Then
                        Dim myFavBtn As New FavouriteButton(mButton, Group, storedButton.FavouriteId, nPage, nLine, nPosition, storedButton.Text, storedButton.Command, storedButton.Color, storedButton.Picture, storedButton.Width, storedButton.Height, storedButton.FontSize, 3)
                        mButton.Tag = myFavBtn
                    Else
                        Dim myFavBtn As New FavouriteButton(mButton, Group, 0, nPage, nLine, nPosition, String.Empty, String.Empty, -1, Nothing, 1, 1, 9, 3)
                        mButton.Tag = myFavBtn
                    End If
                Next
            Next
        Next

        ' This closes the shared SqlCon, not the connection used for the read above, which Using
        ' has already disposed.
        SqlCon.Close()

        ' The tab-strip mouse handlers implement reordering pages by dragging their headers. The
        ' drag handlers switch to the tab under the cursor while a button is being dragged.
        AddHandler TabControl1.MouseDown, AddressOf TabControl1_MouseDown
        AddHandler TabControl1.MouseMove, AddressOf TabControl1_MouseMove
        AddHandler TabControl1.MouseUp, AddressOf TabControl1_MouseUp
        AddHandler TabControl1.DragEnter, AddressOf TabControl_DragEnter
        AddHandler TabControl1.DragOver, AddressOf TabControl_DragOver
        TabControl1.AllowDrop = True

    End Sub

    ''' <summary>
    ''' Reports whether a button of width x height cells can be anchored at Btn's cell. It first
    ''' checks the 3x10 grid bounds, then asks the database whether any other stored row is anchored
    ''' inside the covered rectangle.
    ''' </summary>
    Friend Shared Function CheckValidSize(Btn As FavouriteButton, width As Integer, height As Integer) As Boolean
        If width = 1 AndAlso height = 1 Then
            'Always fits
            Return True
        End If

        If Btn.Line + height > 4 Then
            Return False
        End If
        ' Positions run 1-10, so position 9 with width 2 gives 11 and passes. Position 10 with
        ' width 2 gives 12 and is rejected.
        If Btn.Position + width > 11 Then
            Return False
        End If

        Using checkCon As New SqlConnection(PELLANOR.Database.CurrentDatabase)
            checkCon.Open()
            Dim SqlCmd As SqlCommand = checkCon.CreateCommand
            SqlCmd.Parameters.AddWithValue("Page", Btn.Page)
            SqlCmd.Parameters.AddWithValue("Line", Btn.Line)
            SqlCmd.Parameters.AddWithValue("Position", Btn.Position)
            ' The parameters hold the extra cells beyond the anchor. Position 3 with width 2
            ' searches positions 3 to 4.
            SqlCmd.Parameters.AddWithValue("Width", width - 1)
            SqlCmd.Parameters.AddWithValue("Height", height - 1)
            If Btn.GroupId > 0 Then
                SqlCmd.Parameters.AddWithValue("GroupID", Btn.GroupId)
                ' The anchor cell itself is excluded, so a row already stored there does not count
                ' as a clash.
                SqlCmd.CommandText = "Select case when exists(select 1 from favourites where GroupID=@GroupID and Page=@Page and Position between @Position and @Position+@Width and Line between @Line and @Line+@Height and not (line=@line and position=@position)) then 1 else 0 end"
            Else
                SqlCmd.CommandText = "Select case when exists(select 1 from favourites where (GroupID is null or GroupID=0) and Page=@Page and Position between @Position and @Position+@Width and Line between @Line and @Line+@Height and not (line=@line and position=@position)) then 1 else 0 end"
            End If
            ' The query returns 1 when a clash exists and 0 otherwise, so True means the button
            ' fits.
            Return SqlCmd.ExecuteScalar = 0
        End Using
    End Function

    ''' <summary>
    ''' Swaps the stored cells of the rows at the two positions. Both FavouriteIDs are looked up
    ''' before either update, because after the first update both rows would sit on the target cell.
    ''' A cell with no row gives Nothing, which CType turns into 0, so only the other row is moved.
    ''' Only page, line and position change here, and Btn_DragDrop swaps the button contents in
    ''' memory.
    ''' </summary>
    Private Sub SwapButton(SourceBtn As FavouriteButton, TargetBtn As FavouriteButton)
        If SqlCon.State = ConnectionState.Closed Then
            SqlCon.Open()
        End If
        Dim SqlCmd As SqlCommand = SqlCon.CreateCommand
        SqlCmd.Parameters.AddWithValue("SourcePage", SourceBtn.Page)
        SqlCmd.Parameters.AddWithValue("SourceLine", SourceBtn.Line)
        SqlCmd.Parameters.AddWithValue("SourcePosition", SourceBtn.Position)
        SqlCmd.Parameters.AddWithValue("TargetPage", TargetBtn.Page)
        SqlCmd.Parameters.AddWithValue("TargetLine", TargetBtn.Line)
        SqlCmd.Parameters.AddWithValue("TargetPosition", TargetBtn.Position)
        Dim sourceFavouriteID As Integer
        Dim targetFavouriteID As Integer
        If Group > 0 Then
            SqlCmd.Parameters.AddWithValue("GroupID", Group)
            SqlCmd.CommandText = "Select FavouriteID from Favourites where GroupID=@GroupID and Page=@SourcePage and Line=@SourceLine and Position=@SourcePosition"
            sourceFavouriteID = CType(SqlCmd.ExecuteScalar, Integer)
            SqlCmd.CommandText = "Select FavouriteID from Favourites where GroupID=@GroupID and Page=@TargetPage and Line=@TargetLine and Position=@TargetPosition"
            targetFavouriteID = CType(SqlCmd.ExecuteScalar, Integer)
        Else
            SqlCmd.CommandText = "Select FavouriteID from Favourites where (GroupID is null or GroupID=0) and Page=@SourcePage and Line=@SourceLine and Position=@SourcePosition"
            sourceFavouriteID = CType(SqlCmd.ExecuteScalar, Integer)
            SqlCmd.CommandText = "Select FavouriteID from Favourites where (GroupID is null or GroupID=0) and Page=@TargetPage and Line=@TargetLine and Position=@TargetPosition"
            targetFavouriteID = CType(SqlCmd.ExecuteScalar, Integer)
        End If

        If sourceFavouriteID > 0 Then
            SqlCmd.Parameters.AddWithValue("SourceFavouriteID", sourceFavouriteID)
            SqlCmd.CommandText = "update Favourites set Page=@TargetPage, Line=@TargetLine, Position=@TargetPosition where FavouriteID=@SourceFavouriteID"
            SqlCmd.ExecuteNonQuery()
        End If
        If targetFavouriteID > 0 Then
            SqlCmd.Parameters.AddWithValue("TargetFavouriteID", targetFavouriteID)
            SqlCmd.CommandText = "update Favourites set Page=@SourcePage, Line=@SourceLine, Position=@SourcePosition where FavouriteID=@TargetFavouriteID"
            SqlCmd.ExecuteNonQuery()
        End If
        SqlCon.Close()
    End Sub
    ''' <summary>
    ''' Inserts or updates the row for Btn's cell and group. A cell with blank text, blank command
    ''' and no picture is deleted instead, so clearing a button removes its row.
    ''' </summary>
    Private Sub UpdateButton(Btn As FavouriteButton)
        If String.IsNullOrWhiteSpace(Btn.Text) AndAlso String.IsNullOrWhiteSpace(Btn.Command) AndAlso Btn.Picture Is Nothing Then
            DeleteButton(Btn)
            Return
        End If
        If SqlCon.State = ConnectionState.Closed Then
            SqlCon.Open()
        End If
        Dim SqlCmd As SqlCommand = SqlCon.CreateCommand
        SqlCmd.Parameters.AddWithValue("Page", Btn.Page)
        SqlCmd.Parameters.AddWithValue("Line", Btn.Line)
        SqlCmd.Parameters.AddWithValue("Position", Btn.Position)
        ' The Text parameter is limited to 50 characters.
        SqlCmd.Parameters.AddWithValue("Text", Btn.Text).Size = 50
        SqlCmd.Parameters.AddWithValue("Command", Btn.Command)
        SqlCmd.Parameters.AddWithValue("Color", Btn.ColorCode)
        SqlCmd.Parameters.AddWithValue("Width", Btn.Width)
        SqlCmd.Parameters.AddWithValue("Height", Btn.Height)
        SqlCmd.Parameters.AddWithValue("FontSize", Btn.FontSize)
        ' The Picture parameter is typed explicitly so that DBNull can be sent. A picture that is
        ' present is resized by the shared tools helper to 200 by 200 before it is stored as
        ' bytes.
        SqlCmd.Parameters.Add("Picture", SqlDbType.Image)
        If Btn.Picture Is Nothing Then
            SqlCmd.Parameters("Picture").Value = DBNull.Value
        Else
            SqlCmd.Parameters("Picture").Value = PELLANOR.Tools.ResizeImageAndReturnByteArray(Btn.Picture, 200, 200, True, False)
        End If

        ' GroupID is always added because the insert needs it. When Group is 0 or less, the select
        ' ignores it and the insert stores the raw value, for example 0.
        SqlCmd.Parameters.AddWithValue("GroupID", Group)
        Dim FavouriteID As Integer
        If Group > 0 Then
            SqlCmd.CommandText = "Select FavouriteID from Favourites where GroupID=@GroupID and Page=@Page and Line=@Line and Position=@Position"
        Else
            SqlCmd.CommandText = "Select FavouriteID from Favourites where (GroupID is null or GroupID=0) and Page=@Page and Line=@Line and Position=@Position"
        End If

        ' When no row exists, ExecuteScalar returns Nothing, which becomes 0 and leads to the
        ' insert branch.
        FavouriteID = CType(SqlCmd.ExecuteScalar, Integer)
        If FavouriteID = 0 Then
            SqlCmd.CommandText = "Insert into Favourites (GroupID, Page, Line, Position, Text, Command, Color, Picture, Width, Height, FontSize) values (@GroupID, @Page, @Line, @Position, @Text, @Command, @Color, @Picture, @Width, @Height, @FontSize)"
            SqlCmd.ExecuteNonQuery()
        Else
            SqlCmd.Parameters.AddWithValue("FavouriteID", FavouriteID)
            SqlCmd.CommandText = "update Favourites set Page=@Page, Line=@Line, Position=@Position, Text=@Text, Command=@Command, color=@Color, Picture=@Picture, Width=@Width, Height=@Height, FontSize=@FontSize where FavouriteID=@FavouriteID"
            SqlCmd.ExecuteNonQuery()
        End If
        SqlCon.Close()
    End Sub

    ''' <summary>
    ''' Removes whatever row occupies Btn's page, line and position in the current group.
    ''' </summary>
    Private Sub DeleteButton(Btn As FavouriteButton)
        If SqlCon.State = ConnectionState.Closed Then
            SqlCon.Open()
        End If
        Dim SqlCmd As SqlCommand = SqlCon.CreateCommand
        SqlCmd.Parameters.AddWithValue("Page", Btn.Page)
        SqlCmd.Parameters.AddWithValue("Line", Btn.Line)
        SqlCmd.Parameters.AddWithValue("Position", Btn.Position)
        If Group > 0 Then
            SqlCmd.Parameters.AddWithValue("GroupID", Group)
            SqlCmd.CommandText = "Delete from Favourites where GroupID=@GroupID and Page=@Page and Line=@Line and Position=@Position"
        Else
            SqlCmd.CommandText = "Delete from Favourites where (GroupID is null or GroupID=0) and Page=@Page and Line=@Line and Position=@Position"
        End If
        SqlCmd.ExecuteNonQuery()
        SqlCon.Close()
    End Sub
    ''' <summary>
    ''' Creates the connection on first use from the current database connection string. Callers
    ''' open it when it is closed and close it when they finish, so it normally rests closed between
    ''' calls.
    ''' </summary>
    Protected ReadOnly Property SqlCon As SqlConnection
        Get
            If mSqlConnection Is Nothing Then
                mSqlConnection = New SqlConnection(PELLANOR.Database.CurrentDatabase)
            End If
            Return mSqlConnection
        End Get
    End Property
    ''' <summary>
    ''' Redraws the black selection frame, 2 px outside lastbtn, but only on the tab page that
    ''' contains it, so the frame survives repaints.
    ''' </summary>
    Private Sub PaintFocus(sender As Object, e As PaintEventArgs)
        If Not lastbtn Is Nothing AndAlso lastbtn.Parent Is sender Then
            Dim btnBounds = lastbtn.Bounds
            btnBounds.Inflate(2, 2)
            e.Graphics.DrawRectangle(Pens.Black, btnBounds)
        End If
    End Sub

    ''' <summary>
    ''' Invalidates a rectangle 3 px larger than the button, one more than the frame's 2 px, so the
    ''' whole frame line is repainted. At that point lastbtn already points elsewhere, so PaintFocus
    ''' does not draw it again.
    ''' </summary>
    Private Sub RemoveMark(btn As Button)
        If btn Is Nothing Then
            Return
        End If
        Dim tPage As TabPage = CType(btn.Parent, TabPage)
        Dim btnBounds = btn.Bounds
        btnBounds.Inflate(3, 3)
        tPage.Invalidate(btnBounds)
    End Sub

    ''' <summary>
    ''' Draws the frame at once through CreateGraphics. The drawing is not kept, so PaintFocus must
    ''' redraw it after any repaint.
    ''' </summary>
    Private Sub MarkBtn(btn As Button)
        If btn Is Nothing Then
            Return
        End If
        Dim btnBounds = btn.Bounds
        btnBounds.Inflate(2, 2)
        Using g As Graphics = CType(btn.Parent, TabPage).CreateGraphics
            g.DrawRectangle(Pens.Black, btnBounds)
        End Using

    End Sub

    ''' <summary>
    ''' Copies the pages to a list before clearing the collection, so each one can still be disposed
    ''' once removed. Background images and any font other than the shared default instance are
    ''' disposed, while the default font is left alone because every default button shares it.
    ''' </summary>
    Private Sub ClearTabPages()
        Dim oldPages As New List(Of TabPage)
        For Each oldPage As TabPage In TabControl1.TabPages
            oldPages.Add(oldPage)
        Next
        TabControl1.TabPages.Clear()
        For Each oldPage In oldPages
            For Each ctl As Control In oldPage.Controls
                If ctl.BackgroundImage IsNot Nothing Then ctl.BackgroundImage.Dispose()
                If ctl.Font IsNot My.Settings.DefaultFont Then ctl.Font.Dispose()
            Next
            oldPage.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' The currently selected edit-mode button. Its FavouriteButton is saved to the database before
    ''' another button takes the selection.
    ''' </summary>
    Private lastbtn As Button
    ''' <summary>
    ''' The time of the last click that changed the selection, used to detect a double-click.
    ''' </summary>
    Private lastClick As Date

    ''' <summary>
    ''' Saves the selected button's FavouriteButton. It does nothing when no button is selected.
    ''' </summary>
    Public Sub UpdateLastButton()
        If lastbtn Is Nothing Then
            Return
        End If

        UpdateButton(CType(lastbtn.Tag, FavouriteButton))
    End Sub
    ''' <summary>
    ''' A second click on the same button within SystemInformation.DoubleClickTime ms raises
    ''' BtnDblClicked and leaves the selection and lastClick unchanged. With a 500 ms limit, a click
    ''' 300 ms later counts as a double-click. A click 600 ms later counts as a fresh single click,
    ''' which saves and reselects the same button.
    ''' </summary>
    Private Sub OnBtnClicked(sender As Button, e As EventArgs)
        Dim tDate As Date = Now
        Dim tspDiff = tDate.Subtract(lastClick).TotalMilliseconds
        If lastbtn Is sender AndAlso tspDiff < SystemInformation.DoubleClickTime AndAlso tspDiff > 0 Then
            RaiseEvent BtnDblClicked(Me, New BtnClickedEventArgs(sender.Tag))
        Else
            ' The old frame is invalidated and its edits are saved before lastbtn moves to the new
            ' button, which is then framed and reported.
            RemoveMark(lastbtn)
            UpdateLastButton()
            lastbtn = sender
            MarkBtn(sender)
            RaiseEvent BtnClicked(Me, New BtnClickedEventArgs(sender.Tag))
            lastClick = tDate
        End If
    End Sub

    ''' <summary>
    ''' Holds one row read by EditMode until the grid cell for it is built.
    ''' </summary>
    Private Class SqlButton
        Public FavouriteId As Integer
        Public Text As String
        Public Command As String
        Public Color As Integer
        Public Picture As Image
        Public Width As Integer
        Public Height As Integer
        Public FontSize As Decimal
    End Class

    ''' <summary>
    ''' Maps color codes 0-3 to the four colors in settings. Any other code, such as -1 for a blank
    ''' cell, falls through and returns the default Color value.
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

    ''' <summary>
    ''' Dropping directly on the page surface, outside any button, is never accepted.
    ''' </summary>
    Private Sub Tab_DragEnter(sender As Object, e As DragEventArgs)

        e.Effect = DragDropEffects.None
    End Sub

    ''' <summary>
    ''' A dragged grid button is accepted only when the allowed effect is exactly Move, which is
    ''' what Btn_MouseMove passes. HTML, file, virtual-file and bitmap data are accepted as Copy,
    ''' and everything else is refused.
    ''' </summary>
    Private Sub Btn_DragEnter(sender As Object, e As DragEventArgs)
        If e.Data.GetDataPresent("System.Windows.Forms.Button") Then
            If Not (e.AllowedEffect = DragDropEffects.Move) Then Return

            e.Effect = DragDropEffects.Move
        ElseIf e.Data.GetDataPresent("HTML Format") OrElse e.Data.GetDataPresent("FileDrop") OrElse e.Data.GetDataPresent("FileGroupDescriptor") OrElse e.Data.GetDataPresent("Bitmap") Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    ''' <summary>
    ''' While a grid button is dragged over the tab strip, showtab switches to the tab under the
    ''' cursor, so the button can be dropped onto another page.
    ''' </summary>
    Private Sub TabControl_DragEnter(sender As Object, e As DragEventArgs)
        If e.Data.GetDataPresent("System.Windows.Forms.Button") Then
            If e.AllowedEffect = DragDropEffects.Move Then
                e.Effect = DragDropEffects.Move
            End If
            showtab()
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub TabControl_DragOver(sender As Object, e As DragEventArgs)
        showtab()
    End Sub
    ''' <summary>
    ''' Converts the screen cursor position to this control's client coordinates and selects the tab
    ''' whose header contains it, if any.
    ''' </summary>
    Private Sub showtab()
        Dim localPt As Point = PointToClient(Cursor.Position)
        Dim mTabPage = GetTabPageFromXY(localPt.X, localPt.Y)
        If mTabPage IsNot Nothing Then
            TabControl1.SelectedTab = mTabPage
        End If
    End Sub

    ''' <summary>
    ''' A grid-button drop swaps the whole content of the two cells, after checking that each button
    ''' fits at the other's cell. Every other accepted format sets the target's picture and saves it
    ''' at once.
    ''' </summary>
    Private Sub Btn_DragDrop(sender As Object, e As DragEventArgs)
        If e.Data.GetDataPresent("System.Windows.Forms.Button") Then
            Dim SourceBtn = CType(e.Data.GetData("System.Windows.Forms.Button"), Button)
            Dim TargetBtn = CType(sender, Button)
            Dim SourceFavourite As FavouriteButton = CType(SourceBtn.Tag, FavouriteButton)
            Dim TargetFavourite As FavouriteButton = CType(TargetBtn.Tag, FavouriteButton)
            ' The dragged button's size is checked at the target cell. A 2-wide button dropped on
            ' position 10 fails because 10+2 > 11.
            If Not CheckValidSize(TargetFavourite, SourceFavourite.Width, SourceFavourite.Height) Then
                System.Windows.Forms.MessageBox.Show("Det er ikke plass til knappen her", "Kan ikke flytte", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' The reverse check makes sure the target's button also fits back where the dragged
            ' one came from.
            If Not CheckValidSize(SourceFavourite, TargetFavourite.Width, TargetFavourite.Height) Then
                System.Windows.Forms.MessageBox.Show("Knappen du bytter med har ikke plass der du flyttet fra", "Kan ikke flytte", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            ' The selected button's pending edits are saved while its fields still match its own
            ' cell, before the in-memory contents are swapped.
            UpdateLastButton()
            Dim sourceCommand = SourceFavourite.Command
            SourceFavourite.Command = TargetFavourite.Command
            TargetFavourite.Command = sourceCommand
            Dim sourceText = SourceFavourite.Text
            SourceFavourite.Text = TargetFavourite.Text
            TargetFavourite.Text = sourceText
            Dim sourceColor = SourceFavourite.ColorCode
            SourceFavourite.ColorCode = TargetFavourite.ColorCode
            TargetFavourite.ColorCode = sourceColor

            Dim sourceImage = SourceFavourite.Picture
            SourceFavourite.Picture = TargetFavourite.Picture
            TargetFavourite.Picture = sourceImage

            Dim sourceFontSize = SourceFavourite.FontSize
            SourceFavourite.FontSize = TargetFavourite.FontSize
            TargetFavourite.FontSize = sourceFontSize

            Dim sourceWidth = SourceFavourite.Width
            SourceFavourite.Width = TargetFavourite.Width
            TargetFavourite.Width = sourceWidth
            Dim sourceHeight = SourceFavourite.Height
            SourceFavourite.Height = TargetFavourite.Height
            TargetFavourite.Height = sourceHeight

            ' After the fields are exchanged in memory, the two database rows trade cells, so both
            ' sides agree.
            SwapButton(SourceFavourite, TargetFavourite)

            ' Selects the drop target, which now holds the dragged content.
            OnBtnClicked(TargetBtn, New EventArgs())
        ElseIf e.Data.GetDataPresent("HTML Format") Then
            ' Extracts an image URL from the HTML fragment and loads it through the shared tools
            ' helper. Nothing changes when no image comes back.
            Dim mImage As Image = PELLANOR.Tools.GetImageFromUrl(PELLANOR.Tools.GetImgUrlFromHtmlFragment(e.Data.GetData("HTML Format")))
            If mImage IsNot Nothing Then
                Dim favouriteBtn As FavouriteButton = CType(CType(sender, Button).Tag, FavouriteButton)
                favouriteBtn.Picture = mImage
                UpdateButton(favouriteBtn)
            End If
        ElseIf e.Data.GetDataPresent("Bitmap") Then
            Dim imageObj As Object = e.Data.GetData("Bitmap")
            Try

                Dim favouriteBtn As FavouriteButton = CType(CType(sender, Button).Tag, FavouriteButton)
                favouriteBtn.Picture = CType(imageObj, Image)
                UpdateButton(favouriteBtn)
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message, "Kunne ikke lese bildefilen", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        ElseIf e.Data.GetDataPresent("FileDrop") Then
            Try

                Dim favouriteBtn As FavouriteButton = CType(CType(sender, Button).Tag, FavouriteButton)
                ' Only the first dropped file is used. Its bytes are read fully into memory before
                ' decoding.
                favouriteBtn.Picture = Image.FromStream(New MemoryStream(File.ReadAllBytes(e.Data.GetData("FileDrop")(0))), True)

                UpdateButton(favouriteBtn)
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message, "Kunne ikke lese bildefilen", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        ElseIf e.Data.GetDataPresent("FileGroupDescriptor") Then
            ' A virtual-file drag supplies its data in the FileContents format, which is decoded
            ' here as a stream.
            Dim imageObj As Object = e.Data.GetData("FileContents", True)
            Try

                Dim favouriteBtn As FavouriteButton = CType(CType(sender, Button).Tag, FavouriteButton)
                favouriteBtn.Picture = Image.FromStream(imageObj, True)
                UpdateButton(favouriteBtn)
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message, "Kunne ikke lese bildefilen", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub TabControl1_Enter(sender As Object, e As EventArgs) Handles TabControl1.Enter

    End Sub

    ''' <summary>
    ''' Releasing the button cancels any pending drag start.
    ''' </summary>
    Private Sub Btn_MouseUp(sender As Object, e As MouseEventArgs)
        DragRectangle = Rectangle.Empty
    End Sub

    Private DragRectangle As Rectangle
    ''' <summary>
    ''' Builds a rectangle of the system drag size centred on the press point. With a 4x4 drag size
    ''' and a press at (20,20), it spans (18,18) to (22,22), and a drag starts only once the mouse
    ''' leaves it.
    ''' </summary>
    Private Sub Btn_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            DragRectangle =
               New Rectangle(
                  New Point(
                     e.X - (SystemInformation.DragSize.Width / 2),
                     e.Y - (SystemInformation.DragSize.Height / 2)),
                  SystemInformation.DragSize)
        Else
            DragRectangle = Rectangle.Empty
        End If

    End Sub

    ''' <summary>
    ''' The Button itself is the drag data, so Btn_DragEnter and Btn_DragDrop read it back under the
    ''' "System.Windows.Forms.Button" format.
    ''' </summary>
    Private Sub Btn_MouseMove(sender As Object, e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso Not DragRectangle = Rectangle.Empty AndAlso Not DragRectangle.Contains(e.X, e.Y) Then
            Dim TheButton As Button = CType(sender, Button)
            TheButton.DoDragDrop(sender, DragDropEffects.Move)
        End If
    End Sub

    ''' <summary>
    ''' The tab that was selected when the left button went down on the tab strip. It is reset on
    ''' every MouseUp.
    ''' </summary>
    Private mSourceTabPage As TabPage
    Private Sub TabControl1_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso TabControl1.SelectedTab IsNot Nothing Then
            Dim rect = TabControl1.GetTabRect(TabControl1.SelectedIndex)
            If Not rect.IsEmpty Then
                mSourceTabPage = TabControl1.SelectedTab
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the tab whose header rectangle contains the point, or Nothing when no header does.
    ''' </summary>
    Private Function GetTabPageFromXY(x As Integer, y As Integer) As TabPage
        For tabCount As Integer = 0 To TabControl1.TabPages.Count - 1
            If TabControl1.GetTabRect(tabCount).Contains(x, y) Then
                Return TabControl1.TabPages(tabCount)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Gives cursor feedback during a header drag: PanWest or PanEast for a tab left or right of
    ''' the source, No when off any header, and Default over the source itself.
    ''' </summary>
    Private Sub TabControl1_MouseMove(sender As Object, e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso Not mSourceTabPage Is Nothing Then

            Dim mTabPage As TabPage = GetTabPageFromXY(e.X, e.Y)
            If mTabPage IsNot Nothing Then
                Dim rect = TabControl1.GetTabRect(TabControl1.TabPages.IndexOf(mTabPage))
                If TabControl1.TabPages.IndexOf(mTabPage) < TabControl1.TabPages.IndexOf(mSourceTabPage) Then
                    TabControl1.Cursor = Cursors.PanWest
                ElseIf TabControl1.TabPages.IndexOf(mTabPage) > TabControl1.TabPages.IndexOf(mSourceTabPage) Then
                    TabControl1.Cursor = Cursors.PanEast
                Else
                    TabControl1.Cursor = Cursors.Default
                End If
            Else
                TabControl1.Cursor = Cursors.No
            End If
        Else
            TabControl1.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Moving left inserts the source before the target, and moving right inserts it after. In
    ''' A,B,C,D, dropping D on B removes D and inserts it at B's index 1, giving A,D,B,C. Dropping A
    ''' on C removes A and inserts it at C's new index 1 plus 1, giving B,C,A,D.
    ''' </summary>
    Private Sub TabControl1_MouseUp(sender As Object, e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso Not mSourceTabPage Is Nothing Then
            Dim mTabPage As TabPage = GetTabPageFromXY(e.X, e.Y)
            If mTabPage IsNot Nothing AndAlso Not mTabPage.Equals(mSourceTabPage) Then
                If TabControl1.TabPages.IndexOf(mTabPage) < TabControl1.TabPages.IndexOf(mSourceTabPage) Then
                    TabControl1.TabPages.Remove(mSourceTabPage)
                    TabControl1.TabPages.Insert(TabControl1.TabPages.IndexOf(mTabPage), mSourceTabPage)
                    TabControl1.SelectedTab = mSourceTabPage
                ElseIf TabControl1.TabPages.IndexOf(mTabPage) > TabControl1.TabPages.IndexOf(mSourceTabPage) Then
                    TabControl1.TabPages.Remove(mSourceTabPage)
                    TabControl1.TabPages.Insert(TabControl1.TabPages.IndexOf(mTabPage) + 1, mSourceTabPage)
                    TabControl1.SelectedTab = mSourceTabPage
                End If
                UpdatePages()
            End If
        End If
        mSourceTabPage = Nothing
        TabControl1.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Renumbers stored pages to match the tab order. For each tab whose Tag (its original page)
    ''' differs from its new 1-based index, it reads that page's FavouriteIDs and maps them to the
    ''' new number. All reads finish before any update, so rows are never mistaken for rows of a
    ''' page that has already been renumbered. With A,D,B,C tagged 1,4,2,3, pages 4, 2 and 3 become
    ''' 2, 3 and 4.
    ''' </summary>
    Private Sub UpdatePages()
        Dim dFavouriteIDs As New Dictionary(Of Integer, Integer)
        If SqlCon.State = ConnectionState.Closed Then
            SqlCon.Open()
        End If
        Dim SqlCmd As SqlCommand = SqlCon.CreateCommand
        If Group > 0 Then
            SqlCmd.Parameters.AddWithValue("GroupID", Group)
            SqlCmd.CommandText = "Select favouriteId from favourites where GroupID=@GroupID and page=@FromPage"
        Else
            SqlCmd.CommandText = "Select favouriteId from favourites where (GroupID is null or GroupID=0) and page=@FromPage"
        End If
        SqlCmd.Parameters.Add("FromPage", SqlDbType.Int)
        For tabNum As Integer = 0 To TabControl1.TabPages.Count - 1
            If TabControl1.TabPages(tabNum).Tag <> tabNum + 1 Then
                ' The edit-mode FavouriteButtons are told their new page, so later saves use the
                ' right cell.
                For Each b As Button In TabControl1.TabPages(tabNum).Controls
                    Dim l = TryCast(b.Tag, FavouriteButton)
                    If l IsNot Nothing Then
                        l.SetPage(tabNum + 1)
                    End If
                Next
                SqlCmd.Parameters("FromPage").Value = TabControl1.TabPages(tabNum).Tag
                Dim SqlDR As SqlDataReader = SqlCmd.ExecuteReader()
                If SqlDR.HasRows Then
                    While SqlDR.Read
                        dFavouriteIDs.Add(SqlDR.GetInt32(0), tabNum + 1)
                    End While
                End If
                SqlDR.Close()
                ' The Tag is updated so a later reorder compares against the new numbering.
                TabControl1.TabPages(tabNum).Tag = tabNum + 1
            End If
        Next
        SqlCmd.CommandText = "Update favourites set Page=@ToPage where FavouriteId=@ID"
        SqlCmd.Parameters.Add("ID", SqlDbType.Int)
        SqlCmd.Parameters.Add("ToPage", SqlDbType.Int)

        For Each fID In dFavouriteIDs
            SqlCmd.Parameters("ID").Value = fID.Key
            SqlCmd.Parameters("ToPage").Value = fID.Value

            SqlCmd.ExecuteNonQuery()
        Next
        SqlCon.Close()
    End Sub

    ''' <summary>
    ''' Moves the selection one tab left or right and stops at either end.
    ''' </summary>
    Private Sub TabControl1_Pan(panLeft As Boolean) Handles TabControl1.Pan
        If panLeft AndAlso TabControl1.SelectedIndex > 0 Then
            TabControl1.SelectedIndex -= 1
        ElseIf Not panLeft AndAlso TabControl1.SelectedIndex < TabControl1.TabPages.Count - 1 Then
            TabControl1.SelectedIndex += 1
        End If
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If ControlToSetInFocus IsNot Nothing Then
            ControlToSetInFocus.Select()
        End If
    End Sub

    ''' <summary>
    ''' Returns the caption of the selected tab.
    ''' </summary>
    Public Function GetPageName() As String
        Dim curPage = TabControl1.SelectedIndex
        Return TabControl1.TabPages(curPage).Text
    End Function
    ''' <summary>
    ''' Stores name as the title row, at position 0, of the selected page, numbered as its index
    ''' plus 1. If no title row is updated, one is inserted. A null name is stored as an empty
    ''' string, and the tab caption is set to name.
    ''' </summary>
    Public Sub SetPageName(name As String)
        Dim curPage = TabControl1.SelectedIndex
        If SqlCon.State = ConnectionState.Closed Then
            SqlCon.Open()
        End If
        Dim SqlCmd As SqlCommand = SqlCon.CreateCommand
        SqlCmd.Parameters.AddWithValue("GroupID", Group)
        SqlCmd.Parameters.AddWithValue("PageName", If(name, String.Empty))
        If Group > 0 Then
            SqlCmd.CommandText = "update favourites set text=@PageName where GroupID=@GroupID and page=" & (curPage + 1) & " and position=0"
        Else
            SqlCmd.CommandText = "update favourites set text=@PageName where (GroupID is null or GroupID=0) and page=" & (curPage + 1) & " and position=0"
        End If

        If SqlCmd.ExecuteNonQuery() = 0 Then
            'does not exist
            SqlCmd.CommandText = "insert into favourites (GroupID, page, position, text) values(@GroupID," & (curPage + 1) & ", 0, @PageName)"
            SqlCmd.ExecuteNonQuery()
        End If
        SqlCon.Close()
        TabControl1.TabPages(curPage).Text = name
    End Sub

    ''' <summary>
    ''' Deletes every row of the selected page, including its title, and keeps the tab. The caption
    ''' goes back to the numbered default, and each button gets a blank FavouriteButton with id 0 at
    ''' the same cell.
    ''' </summary>
    Public Sub DeleteCurrentPage()
        Dim curPage = TabControl1.SelectedIndex
        If SqlCon.State = ConnectionState.Closed Then
            SqlCon.Open()
        End If
        Dim SqlCmd As SqlCommand = SqlCon.CreateCommand
        SqlCmd.Parameters.AddWithValue("Page", curPage + 1)
        If Group > 0 Then
            SqlCmd.Parameters.AddWithValue("GroupID", Group)
            SqlCmd.CommandText = "Delete from Favourites where GroupID=@GroupID and Page=@Page"
        Else
            SqlCmd.CommandText = "Delete from Favourites where (GroupID is null or GroupID=0) and Page=@Page"
        End If
        SqlCmd.ExecuteNonQuery()
        SqlCon.Close()
        TabControl1.TabPages(curPage).Text = "Favoritter " & (curPage + 1)
        For Each FV As Button In TabControl1.TabPages(curPage).Controls
            Dim oldval = CType(FV.Tag, FavouriteButton)
            FV.Tag = New FavouriteButton(FV, oldval.GroupId, 0, oldval.Page, oldval.Line, oldval.Position, String.Empty, String.Empty, -1, Nothing, 1, 1, 9, 3)
            oldval = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Hands focus on to ControlToSetInFocus, so the tab control does not keep it.
    ''' </summary>
    Private Sub TabControl1_GotFocus(sender As Object, e As EventArgs) Handles TabControl1.GotFocus
        If ControlToSetInFocus IsNot Nothing Then
            ControlToSetInFocus.Select()
        End If
    End Sub
End Class
