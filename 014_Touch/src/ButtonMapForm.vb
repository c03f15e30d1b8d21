' Shows one or more picture-backed maps of positioned buttons as tabs, either for picking a value
' or, when Edit is set, for laying the maps out and saving them. Map definitions are held in a
' shared list loaded from the ButtonMaps and MapButtons tables on first need and reused by every
' instance until SetButtonMapsToRefresh clears it. In pick mode, Load also reads active orders
' grouped by a key derived from their reference, and Generate marks each button whose value or
' text matches a key. Clicking a button records its value, copies it to TextBox and may click
' ButtonToPress; edit-mode menus change the shared list, which the save handler writes back in one
' transaction.
Imports System.Text.RegularExpressions
Imports System.Drawing
Imports PELLANOR.Database

Public Class ButtonMapForm
    ''' <summary>
    ''' One grouped row from the order query: a full reference, the employee on those orders and
    ''' their latest order line date.
    ''' </summary>
    Public Class ActiveOrder
        Public Reference As String
        Public EmployeeId As Integer
        Public LastActivity As Date
        Public Sub New(reference As String, employeeId As Integer, lastActivity As Date)
            Me.Reference = reference
            Me.EmployeeId = employeeId
            Me.LastActivity = lastActivity
        End Sub
    End Class

    ''' <summary>
    ''' Keyed by the prefix taken from each reference in ButtonMap_Load; stays Nothing in edit mode
    ''' or when the query returns no rows, and callers may set it before Load to skip the query.
    ''' </summary>
    Property ActiveOrders As Dictionary(Of String, List(Of ActiveOrder))
    ''' <summary>
    ''' Compared with ActiveOrder.EmployeeId in Generate to tell the caller's own orders from
    ''' others'.
    ''' </summary>
    Property MyId As Integer
    ''' <summary>
    ''' Shared by all instances, so edits made in one form are seen by the next until the cache is
    ''' cleared.
    ''' </summary>
    Private Shared mButtonMaps As List(Of ButtonMap)
    Private mEdit As Boolean
    Private mTextBox As TextBox
    Private mButtonToPress As Button
    ''' <summary>
    ''' Set only by Button_Click; stays Nothing if the form closes without a map button being
    ''' clicked.
    ''' </summary>
    Private mButtonPressedValue As String

    Public ReadOnly Property ButtonPressedValue As String
        Get
            Return mButtonPressedValue
        End Get
    End Property

    ''' <summary>
    ''' Loads the maps on first access, so reading Count can hit the database.
    ''' </summary>
    Public Shared ReadOnly Property Count As Integer
        Get
            If mButtonMaps Is Nothing Then
                Fetch()
            End If
            Return mButtonMaps.Count
        End Get
    End Property

    ''' <summary>
    ''' Clearing the list makes the next Count or Load call Fetch again, picking up changes saved
    ''' elsewhere.
    ''' </summary>
    Public Shared Sub SetButtonMapsToRefresh()
        mButtonMaps = Nothing
    End Sub

    Public Property TextBox As TextBox
        Get
            Return mTextBox
        End Get
        Set(value As TextBox)
            mTextBox = value
        End Set
    End Property

    Public Property ButtonToPress As Button
        Get
            Return mButtonToPress
        End Get
        Set(value As Button)
            mButtonToPress = value
        End Set
    End Property

    Public Property Edit As Boolean
        Get
            Return mEdit
        End Get
        Set(value As Boolean)
            mEdit = value
        End Set
    End Property

    ''' <summary>
    ''' Returns how many reference/employee groups share the given key, e.g. 2 when references "12a"
    ''' and "12b" both exist; 0 when nothing was loaded or the key is absent.
    ''' </summary>
    Public Function GetNoOfReferences(btnText As String) As Integer
        If Not ActiveOrders Is Nothing Then
            Dim ret As List(Of ActiveOrder)
            If ActiveOrders.TryGetValue(btnText, ret) Then
                Return ret.Count
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns the full references under a key with each single quote doubled for a SQL string
    ''' literal, e.g. O'Neil becomes O''Neil; an empty array when there is nothing to return.
    ''' </summary>
    Public Function GetReferencesForSQL(btnText As String) As String()
        If Not ActiveOrders Is Nothing Then
            Dim ret As List(Of ActiveOrder)
            If ActiveOrders.TryGetValue(btnText, ret) Then
                Dim list = New List(Of String)
                For Each order In ret
                    list.Add(order.Reference.Replace("'", "''"))
                Next
                Return list.ToArray
            End If
        End If
        Return {}
    End Function

    ''' <summary>
    ''' Fetch must run before Generate, which iterates the shared list; the order query runs only
    ''' outside edit mode and only if no caller supplied ActiveOrders.
    ''' </summary>
    Private Sub ButtonMap_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        If mButtonMaps Is Nothing Then
            Fetch()
        End If
        If mEdit Then
            ContextMenuStrip = ContextMenuStrip3
        ElseIf ActiveOrders Is Nothing Then
            Using con = New SqlClient.SqlConnection(CurrentDatabase)
                ' One row per distinct reference and employee among orders of type 0 with a
                ' non-empty reference, carrying the newest order line date.
                Dim cmd = New SqlClient.SqlCommand("Select reference, orders.EmployeeId, max(OrderLineDate) from orders inner join orderlines on orders.orderid=orderlines.orderid where ordertype=0 and nullif(reference,'') is not null group by reference, orders.employeeid", con)
                con.Open()
                Dim rdr = cmd.ExecuteReader
                If rdr.HasRows Then
                    ' The dictionary is created only when rows exist, so an empty result leaves
                    ' ActiveOrders Nothing and Generate then shows no counts.
                    ActiveOrders = New Dictionary(Of String, List(Of ActiveOrder))
                    ' The key is the leading run of digits, e.g. "12 window" gives "12"; a
                    ' reference without leading digits falls back to the text before the first
                    ' "|", trimmed, so "Bar | late" gives "Bar".
                    Dim ex As New Regex("^[0-9]+")
                    If rdr.HasRows Then
                        While rdr.Read
                            Dim r As String
                            Dim match = ex.Match(rdr.GetString(0))
                            If match.Success Then
                                r = match.Value
                            Else
                                r = rdr.GetString(0).Split("|")(0).Trim
                            End If
                            Dim ret As List(Of ActiveOrder)
                            ' References that reduce to the same key share one list, so one button
                            ' can stand for several order groups.
                            If ActiveOrders.TryGetValue(r, ret) Then
                                ret.Add(New ActiveOrder(rdr.GetString(0), rdr.GetInt32(1), rdr.GetDateTime(2)))
                            Else
                                ActiveOrders.Add(r, New List(Of ActiveOrder)({New ActiveOrder(rdr.GetString(0), rdr.GetInt32(1), rdr.GetDateTime(2))}))
                            End If
                        End While
                    End If
                End If
                rdr.Close()
                con.Close()
            End Using
        End If
        Generate()
    End Sub

    ''' <summary>
    ''' Rebuilds the shared list from scratch; maps are read first, then each map's buttons with a
    ''' second query per map.
    ''' </summary>
    Private Shared Sub Fetch()
        mButtonMaps = New List(Of ButtonMap)
        Using con = New SqlClient.SqlConnection(CurrentDatabase)
        con.Open()
        Dim cmd = con.CreateCommand
        cmd.CommandText = "Select ButtonMapID, Text, Width, Height, Picture from ButtonMaps"
        Dim rdr = cmd.ExecuteReader
        Dim ch As ButtonMap
        If rdr.HasRows Then
            While rdr.Read
                ch = New ButtonMap
                ch.Id = rdr(0)
                ch.Text = rdr(1)
                ch.Width = rdr(2)
                ch.Height = rdr(3)
                ' A NULL picture leaves Picture unset, and Generate then shows an empty picture
                ' box.
                If Not rdr.IsDBNull(4) Then
                    Dim ba() As Byte = rdr(4)
                    ch.Picture = Image.FromStream(New IO.MemoryStream(ba), True)
                End If
                mButtonMaps.Add(ch)
            End While
        End If
        ' The map reader is closed before the button queries because the same connection and
        ' command are reused for them.
        rdr.Close()
        For Each bm In mButtonMaps
            cmd.CommandText = "Select PositionX, PositionY, Width, Height, Text, Value, Accept from MapButtons where ButtonMapID=" & bm.Id
            rdr = cmd.ExecuteReader
            If rdr.HasRows Then
                While rdr.Read
                    Dim b As New MapButton
                    b.PositionX = rdr(0)
                    b.PositionY = rdr(1)
                    b.Width = rdr(2)
                    b.Height = rdr(3)
                    b.Text = rdr(4)
                    b.Value = rdr(5)
                    b.Accept = rdr(6)
                    bm.Buttons.Add(b)
                End While
            End If
            rdr.Close()
        Next
        con.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Builds one tab per map with a zoomed picture filling it and the map's buttons placed on top
    ''' at their stored positions; the form grows to fit the largest map.
    ''' </summary>
    Private Sub Generate()
        SuspendLayout()
        TabControl1.TabPages.Clear()
        If mEdit Then
            FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        End If
        ' -1 in both counters means no order data, which selects the plain caption below.
        Dim empty As Integer = -1
        Dim parked As Integer = -1
        If Not ActiveOrders Is Nothing Then
            empty = 0
            ' parked starts as the total number of order groups and loses one for each group found
            ' under a button, so what remains counts groups with no matching button; e.g. 7 groups
            ' with 5 matched leaves 2.
            parked = 0
            For Each ord In ActiveOrders.Values
                parked = parked + ord.Count
            Next
        End If
        For Each bm In mButtonMaps
            If bm.Width > Width Then
                Width = bm.Width
            End If
            If bm.Height > Height Then
                Height = bm.Height
            End If
            Dim p = New PictureBox
            p.SizeMode = PictureBoxSizeMode.Zoom
            If mEdit Then
                p.ContextMenuStrip = ContextMenuStrip1
            End If
            p.Image = bm.Picture
            p.Dock = DockStyle.Fill
            Dim tp = New TabPage(bm.Text)
            tp.Tag = bm
            tp.Controls.Add(p)
            For Each mb In bm.Buttons
                Dim b = New MapBtn
                ' Edit mode wires dragging and the button menu; pick mode wires the click and
                ' gives the button an OK dialog result so pressing it ends a modal ShowDialog.
                If mEdit Then
                    b.ContextMenuStrip = ContextMenuStrip2
                    AddHandler b.MouseDown, AddressOf Button_MouseDown
                    AddHandler b.MouseUp, AddressOf Button_MouseUp
                    AddHandler b.MouseMove, AddressOf Button_MouseMove
                    b.Cursor = Cursors.NoMove2D
                Else
                    AddHandler b.Click, AddressOf Button_Click
                    b.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
                b.Text = mb.Text
                b.Tag = mb
                b.AutoSize = False
                b.Height = mb.Height
                b.Width = mb.Width
                b.Location = New Point(mb.PositionX, mb.PositionY)
                If Not ActiveOrders Is Nothing Then
                    Dim ret As List(Of ActiveOrder)
                    ' A button is looked up by its Value, or by its Text when Value is empty,
                    ' matching how Button_Click chooses the returned value.
                    If ActiveOrders.TryGetValue(If(String.IsNullOrEmpty(mb.Value), mb.Text, mb.Value), ret) Then
                        For Each order In ret
                            parked = parked - 1
                            ' Once a group of the user's own is found the state stays Checked;
                            ' otherwise another employee's group makes it Indeterminate.
                            If b.state <> CheckState.Checked Then
                                If order.EmployeeId = MyId Then
                                    b.state = CheckState.Checked
                                Else
                                    b.state = CheckState.Indeterminate
                                End If
                            End If
                            ' Keeps the newest LastActivity across all groups under the button.
                            If b.time Is Nothing OrElse b.time < order.LastActivity Then
                                b.time = order.LastActivity
                            End If
                        Next
                    Else
                        ' A button with no matching group counts as free in the caption.
                        empty = empty + 1
                    End If
                End If
                tp.Controls.Add(b)
                ' Bringing the button to front keeps it above the docked picture box added first.
                b.BringToFront()
            Next
            TabControl1.TabPages.Add(tp)
        Next
        ' The caption shows the free count only when order data was loaded, and the unmatched
        ' count only when it is positive.
        If parked > 0 Then
            If empty >= 0 Then
                Text = "Kart - " & empty & " ledige bord - (" & parked & " ordre parkert utenfor bordkartet)"
            Else
                Text = "Kart - (" & parked & " ordre parkert utenfor bordkartet)"
            End If
        ElseIf empty >= 0 Then
            Text = "Kart - " & empty & " ledige bord"
        Else
            Text = "Kart"
        End If
        CenterToParent()
        ResumeLayout()
    End Sub

    ''' <summary>
    ''' The clicked button's Value is returned, or its Text when Value is empty; with Accept set,
    ''' ButtonToPress is clicked after the text box is filled so the target sees the new value.
    ''' </summary>
    Private Sub Button_Click(sender As Object, e As System.EventArgs)
        Close()
        If CType(sender.tag, MapButton).Value = String.Empty Then
            mButtonPressedValue = CType(sender.tag, MapButton).Text
        Else
            mButtonPressedValue = CType(sender.tag, MapButton).Value
        End If
        If Not mTextBox Is Nothing Then
            mTextBox.Text = mButtonPressedValue
        End If
        If CType(sender.tag, MapButton).Accept Then
            If Not mButtonToPress Is Nothing Then
                mButtonToPress.PerformClick()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Holds the mouse-down event while a drag is in progress; Nothing means no drag.
    ''' </summary>
    Private mDrag As MouseEventArgs

    Private Sub Button_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        mDrag = e
    End Sub

    ''' <summary>
    ''' Mouse coordinates are relative to the button, so adding the offset from the press point
    ''' moves the button by the pointer's travel and keeps the grab point under the cursor.
    ''' </summary>
    Private Sub Button_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        If Not mDrag Is Nothing Then
            With CType(sender, Button)
                .Left += e.X - mDrag.X
                .Top += e.Y - mDrag.Y
            End With
        End If
    End Sub

    ''' <summary>
    ''' Ending a drag copies the final location into the MapButton, which is what the save handler
    ''' writes; moves are lost if the form closes without saving.
    ''' </summary>
    Private Sub Button_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        mDrag = Nothing
        Dim tag As MapButton = sender.Tag
        With CType(sender, Button)
            tag.PositionX = .Location.X
            tag.PositionY = .Location.Y
        End With
    End Sub

    ''' <summary>
    ''' Set when a button's menu opens; every button menu item below acts on it.
    ''' </summary>
    Private mButton As Button
    Private Sub ContextMenuStrip2_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip2.Opening
        mButton = DirectCast(CType(sender, ContextMenuStrip).SourceControl, Button)
        AutoGodtaToolStripMenuItem.Checked = CType(mButton.Tag, MapButton).Accept
    End Sub

    Private Sub SettTekstToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SettTekstToolStripMenuItem.Click
        Dim s As String
        s = InputBox("Tekst", "Tekst på knapp", mButton.Text)
        If s <> String.Empty Then
            mButton.Text = s
            ' Both the control and its MapButton are updated, since only the MapButton is saved;
            ' an empty entry, including a cancelled prompt, changes nothing.
            mButton.Tag.Text = s
        End If
    End Sub

    Private Sub SettReturverdiToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SettReturverdiToolStripMenuItem.Click
        Dim s As String
        s = InputBox("Verdi", "Returverdi på knapp", mButton.Tag.Value)
        If s <> String.Empty Then
            mButton.Tag.Value = s
        End If
    End Sub

    Private Sub AutoGodtaToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AutoGodtaToolStripMenuItem.Click
        ' The right-hand "=" is a comparison, so this flips the flag: True becomes False and False
        ' becomes True.
        mButton.Tag.Accept = mButton.Tag.Accept = False
        AutoGodtaToolStripMenuItem.Checked = Not AutoGodtaToolStripMenuItem.Checked
    End Sub

    Private Sub SettBreddeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SettBreddeToolStripMenuItem.Click
        Dim s As String
        s = InputBox("Bredde", "Bredde på knapp", mButton.Tag.Width)
        If s <> String.Empty Then
            ' The size is stored on the MapButton for saving and on the control for display.
            mButton.Tag.Width = s
            mButton.Width = s
        End If
    End Sub

    Private Sub SettStørrelseToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SettStørrelseToolStripMenuItem.Click
        Dim s As String
        s = InputBox("Bredde", "Bredde på knapp", mButton.Tag.Height)
        If s <> String.Empty Then
            mButton.Tag.Height = s
            mButton.Height = s
        End If
    End Sub

    Private Sub SlettKnappToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SlettKnappToolStripMenuItem.Click
        If MsgBox("Er du sikker", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Removal touches both the map's button list, reached through the tab page's Tag, and
            ' the tab page's controls; the database is unchanged until saved.
            mButton.Parent.Tag.Buttons.Remove(mButton.Tag)
            mButton.Parent.Controls.Remove(mButton)
        End If
    End Sub

    ''' <summary>
    ''' Set when a picture box's menu opens; its parent is the tab page whose Tag is the map being
    ''' edited.
    ''' </summary>
    Private mPictureBox As PictureBox
    Private Sub ContextMenuStrip1_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        mPictureBox = DirectCast(CType(sender, ContextMenuStrip).SourceControl, PictureBox)
    End Sub

    ''' <summary>
    ''' The new button is placed at the top-left corner at 64 by 64 with an empty Value, so it
    ''' returns its Text until a value is set.
    ''' </summary>
    Private Sub LeggTilKnappToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LeggTilKnappToolStripMenuItem.Click
        Dim mb As MapButton
        mb = New MapButton
        mb.Text = "Nytt bord"
        mb.Value = String.Empty
        mb.Width = 64
        mb.Height = 64
        mPictureBox.Parent.Tag.Buttons.Add(mb)
        Dim b As New Button
        If mEdit Then
            b.ContextMenuStrip = ContextMenuStrip2
            AddHandler b.MouseDown, AddressOf Button_MouseDown
            AddHandler b.MouseUp, AddressOf Button_MouseUp
            AddHandler b.MouseMove, AddressOf Button_MouseMove
            b.Cursor = Cursors.NoMove2D
        End If
        b.Text = "Nytt bord"
        b.Tag = mb
        b.AutoSize = False
        b.Height = mb.Height
        b.Width = mb.Width
        b.Location = New Point(0, 0)
        mPictureBox.Parent.Controls.Add(b)
        b.BringToFront()
    End Sub

    Private Sub SettVindutekstToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SettVindutekstToolStripMenuItem.Click
        Dim s As String
        s = InputBox("Tekst", "Tekst", mPictureBox.Parent.Tag.Text)
        If s <> String.Empty Then
            mPictureBox.Parent.Tag.Text = s
            mPictureBox.Parent.Text = s
        End If
    End Sub

    Private Sub FjernBildeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FjernBildeToolStripMenuItem.Click
        ' Drops the whole map from the shared list and its tab; the stored rows go away on the
        ' next save, which rewrites every map.
        mButtonMaps.Remove(mPictureBox.Parent.Tag)
        TabControl1.TabPages.Remove(mPictureBox.Parent)
    End Sub

    Private Sub NyttKartToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NyttKartToolStripMenuItem.Click, NyttKartToolStripMenuItem1.Click
        ' A new map takes the form's current size and has no picture or buttons until they are
        ' added.
        Dim bm = New ButtonMap
        bm.Text = "Nytt kart"
        bm.Height = Height
        bm.Width = Width
        mButtonMaps.Add(bm)
        Dim tp = New TabPage(bm.Text)
        tp.Tag = bm
        Dim p = New PictureBox
        p.Dock = DockStyle.Fill
        p.SizeMode = PictureBoxSizeMode.Zoom
        p.ContextMenuStrip = ContextMenuStrip1
        tp.Controls.Add(p)
        TabControl1.TabPages.Add(tp)
    End Sub

    Private Sub HentBildeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles HentBildeToolStripMenuItem.Click
        Using ofd As New OpenFileDialog
            If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The file is read fully into bytes and the image is built from a memory stream,
                ' so the file is not held open.
                mPictureBox.Parent.Tag.Picture = Image.FromStream(New IO.MemoryStream(System.IO.File.ReadAllBytes(ofd.FileName)), True)
                mPictureBox.Image = mPictureBox.Parent.Tag.Picture
            End If
        End Using
    End Sub

    Private Sub ButtonMapForm_ResizeEnd(sender As System.Object, e As System.EventArgs) Handles MyBase.ResizeEnd
        ' After a resize every map takes the form's size, so all maps are saved with the same
        ' dimensions.
        For Each bm In mButtonMaps
            bm.Width = Width
            bm.Height = Height
        Next
    End Sub

    ''' <summary>
    ''' Replaces all stored maps: both tables are emptied, then every map and its buttons are
    ''' inserted anew inside one transaction, so ButtonMapID values change on each save.
    ''' </summary>
    Private Sub LagreToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LagreToolStripMenuItem.Click, LagreToolStripMenuItem1.Click
        Using con = New SqlClient.SqlConnection(CurrentDatabase)
        con.Open()
        ' If any step throws before Commit, disposing the uncommitted transaction rolls it back,
        ' leaving the previous rows in place.
        Using tran = con.BeginTransaction()

        Dim cmd1 As SqlClient.SqlCommand = con.CreateCommand
        Dim cmd2 As SqlClient.SqlCommand = con.CreateCommand
        cmd1.Transaction = tran
        cmd2.Transaction = tran

        ' Buttons are deleted before maps and reinserted after their map, so each button row
        ' refers to an existing map row.
        cmd1.CommandText = "Delete from MapButtons"
        cmd1.ExecuteNonQuery()
        cmd1.CommandText = "Delete from ButtonMaps"
        cmd1.ExecuteNonQuery()

        cmd1.Parameters.Add("Text", SqlDbType.VarChar)
        cmd1.Parameters.Add("Width", SqlDbType.Int)
        cmd1.Parameters.Add("Height", SqlDbType.Int)
        cmd1.Parameters.Add("Picture", SqlDbType.Image)

        cmd2.Parameters.Add("Text", SqlDbType.VarChar)
        cmd2.Parameters.Add("Width", SqlDbType.Int)
        cmd2.Parameters.Add("Height", SqlDbType.Int)
        cmd2.Parameters.Add("ButtonMapID", SqlDbType.Int)
        cmd2.Parameters.Add("PositionX", SqlDbType.Int)
        cmd2.Parameters.Add("PositionY", SqlDbType.Int)
        cmd2.Parameters.Add("Value", SqlDbType.VarChar)
        cmd2.Parameters.Add("Accept", SqlDbType.Bit)

        ' One map insert and its button inserts per iteration; the parameters are reused and
        ' overwritten each time.
        For Each bm As ButtonMap In mButtonMaps
            cmd1.Parameters("Text").Value = bm.Text
            cmd1.Parameters("Width").Value = bm.Width
            cmd1.Parameters("Height").Value = bm.Height
            cmd1.Parameters("Picture").Value = bm.Picture
            If bm.Picture Is Nothing Then
                cmd1.Parameters("Picture").Value = DBNull.Value
            Else
                ' Pictures are re-encoded as JPEG, so an image loaded in another format is stored
                ' as JPEG.
                Dim ms As New IO.MemoryStream
                'When you save an image, you tell it what format to use.
                bm.Picture.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
                Dim arPicture(CInt(ms.Length - 1)) As Byte
                ms.Position = 0
                ms.Read(arPicture, 0, CInt(ms.Length))
                cmd1.Parameters("Picture").Value = arPicture
            End If
            cmd1.CommandText = "Insert into ButtonMaps (Text, Width, Height, Picture) output inserted.ButtonMapID values (@Text, @Width, @Height, @Picture)"
            ' The OUTPUT clause returns the new identity, which becomes the map key for this map's
            ' button rows.
            cmd2.Parameters("ButtonMapID").Value = cmd1.ExecuteScalar
            For Each b As MapButton In bm.Buttons
                cmd2.Parameters("PositionX").Value = b.PositionX
                cmd2.Parameters("PositionY").Value = b.PositionY
                cmd2.Parameters("Width").Value = b.Width
                cmd2.Parameters("Height").Value = b.Height
                cmd2.Parameters("Text").Value = b.Text
                cmd2.Parameters("Value").Value = b.Value
                cmd2.Parameters("Accept").Value = b.Accept
                cmd2.CommandText = "Insert into MapButtons (ButtonMapID, PositionX, PositionY, Width, Height, Text, Value, Accept) values (@ButtonMapID, @PositionX, @PositionY, @Width, @Height, @Text, @Value, @Accept)"
                cmd2.ExecuteNonQuery()
            Next
        Next

        ' Commit happens only after every map and button has been written.
        tran.Commit()
        End Using
        con.Close()
        End Using

    End Sub

End Class
