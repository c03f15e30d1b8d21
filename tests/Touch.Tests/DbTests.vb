Imports System.Data.SqlClient
Imports PELLANOR
Imports Touch

''' <summary>
''' A fresh database on the SQL Server stand-in (127.0.0.1) with the tables Touch reads, made the
''' current database. Server, user and password come from PELLANOR_SQL_SERVER / _USER / _PASSWORD.
''' </summary>
Public Class TouchDb
    Implements IDisposable

    ''' <summary>
    ''' The name carries the creation time down to milliseconds, so each fixture gets its own
    ''' database. For example, a fixture made at 14:05:09.123 gets TouchTest140509123.
    ''' </summary>
    Public ReadOnly DbName As String = "TouchTest" & DateTime.Now.ToString("HHmmssfff")
    ''' <summary>
    ''' Dispose finds the master connection by replacing "Database=" &amp; DbName in this string, so
    ''' it relies on Database.CreateDataBase writing that exact text.
    ''' </summary>
    Public ReadOnly ConnectionString As String

    ''' <summary>
    ''' A variable that is unset or set to an empty string both give the fallback.
    ''' </summary>
    Private Shared Function Env(name As String, fallback As String) As String
        Dim v = Environment.GetEnvironmentVariable(name)
        Return If(String.IsNullOrEmpty(v), fallback, v)
    End Function

    Public Sub New()
        ConnectionString = Database.CreateDataBase(Env("PELLANOR_SQL_SERVER", "127.0.0.1,1433"), DbName, Env("PELLANOR_SQL_USER", "sa"), Env("PELLANOR_SQL_PASSWORD", "Galderel1!"))
        ' Setting CurrentDatabase points Touch's own data access at the new database; the tests'
        ' Execute and Scalar use ConnectionString directly.
        Database.CurrentDatabase = ConnectionString
        ' Only these five tables are created. Favourites rows are placed by GroupID, Page, Line
        ' and Position, which is how the Favourites and ShortCuts tests lay out their buttons.
        Execute("create table Favourites (FavouriteID int identity(1,1) primary key, GroupID int null, Page int not null, Line int not null, Position int not null, " &
                "Text nvarchar(100) null, Command nvarchar(500) null, Color int null, Picture image null, Width int null, Height int null, FontSize decimal(5,2) null)")
        Execute("create table ButtonMaps (ButtonMapID int identity(1,1) primary key, Text varchar(100) null, Width int null, Height int null, Picture image null)")
        ' MapButtons has no key and no identity column. The tests insert into it without a column
        ' list, so the values must follow this column order.
        Execute("create table MapButtons (ButtonMapID int not null, PositionX int, PositionY int, Width int, Height int, Text varchar(100), Value varchar(100), Accept bit)")
        Execute("create table Orders (OrderID int identity(1,1) primary key, OrderType int, Reference nvarchar(100) null, EmployeeID int)")
        Execute("create table OrderLines (OrderLineID int identity(1,1) primary key, OrderID int, OrderLineDate datetime)")
    End Sub

    ''' <summary>
    ''' Each call opens and closes its own connection, so no connection or transaction is held
    ''' between statements.
    ''' </summary>
    Public Sub Execute(sql As String)
        Using c As New SqlConnection(ConnectionString)
            c.Open()
            Using cmd As New SqlCommand(sql, c)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' This returns the first column of the first row. It gives Nothing when the query returns no
    ''' rows and DBNull.Value when that value is NULL.
    ''' </summary>
    Public Function Scalar(sql As String) As Object
        Using c As New SqlConnection(ConnectionString)
            c.Open()
            Using cmd As New SqlCommand(sql, c)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clearing the pools closes idle pooled connections to the test database; SQL Server
        ' refuses to drop a database that still has open sessions.
        SqlConnection.ClearAllPools()
        ' Pointing this connection at master lets the test database be dropped without being in
        ' use by this connection.
        Dim master = ConnectionString.Replace("Database=" & DbName, "Database=master")
        Using c As New SqlConnection(master)
            c.Open()
            Using cmd As New SqlCommand("drop database [" & DbName & "]", c)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Class

''' <summary>
''' xUnit builds one TouchDb for the whole class and disposes it after the last test. The tables are
''' therefore shared, and each test deletes the rows it depends on before inserting its own.
''' </summary>
Public Class DbTests
    Implements IClassFixture(Of TouchDb)
    Private ReadOnly Db As TouchDb

    Public Sub New(db As TouchDb)
        Me.Db = db
        ' The constructor runs before every test, so CurrentDatabase is set again even if another
        ' test class changed it.
        Database.CurrentDatabase = db.ConnectionString
    End Sub

    <Fact>
    Public Sub Favourites_LoadTheirButtonsAndRaiseTheirCommands()
        ' Prepare clears LastError, so the final assertion sees only errors raised during this
        ' test.
        UI.Prepare()
        Db.Execute("delete from Favourites")
        Db.Execute("insert into Favourites (GroupID, Page, Line, Position, Text, Command) values (0, 1, 0, 0, 'Klær', '')")
        Db.Execute("insert into Favourites (GroupID, Page, Line, Position, Text, Command, Color, Width, Height, FontSize) values (0, 1, 1, 1, 'Skjorte', 'A:1001', 2, 2, 1, 12)")
        Db.Execute("insert into Favourites (GroupID, Page, Line, Position, Text, Command) values (0, 2, 1, 1, 'Rabatt', 'D:10;;T:Rabatt')")
        ' This row has GroupID 5, so it must not appear among the group-0 favourites.
        Db.Execute("insert into Favourites (GroupID, Page, Line, Position, Text, Command) values (5, 1, 1, 1, 'Annen gruppe', 'A:9')")
        Using f As New Form With {.Size = New Size(800, 600)}, fav As New Favourites With {.Dock = DockStyle.Fill}
            f.Controls.Add(fav)
            f.Show()
            fav.Fill()
            Dim tabs = UI.Find(Of TabControl)(fav, "TabControl1")
            Assert.Equal({"Klær", "Favoritter 2"}, tabs.TabPages.Cast(Of TabPage).Select(Function(t) t.Text).ToArray)
            Dim shirt = tabs.TabPages(0).Controls.OfType(Of Button).Single
            Assert.Equal("Skjorte", shirt.Text)
            ' The expected size is 2 width units and 1 height unit. That gives 2 * 64 + 8 = 136
            ' pixels wide and 64 pixels high.
            Assert.Equal(New Size(2 * 64 + 8, 64), shirt.Size)
            Assert.Equal(12.0F, shirt.Font.Size)
            Dim commands As New List(Of String)
            ' The handler is attached after Fill, so only the clicks below are recorded.
            AddHandler fav.CommandToExecute, Sub(s, e) commands.Add(e.Text)
            shirt.PerformClick()
            fav.SelectTab(1)
            ' Pumping lets the tab switch be processed before the second page's button is clicked.
            UI.Pump()
            tabs.TabPages(1).Controls.OfType(Of Button).Single.PerformClick()
            ' One click gives "A:1001"; the other gives "D:10" and "T:Rabatt" as separate
            ' commands.
            Assert.Equal({"A:1001", "D:10", "T:Rabatt"}, commands.ToArray)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub ShortCuts_LoadTheFirstLineOfPageZero()
        UI.Prepare()
        Db.Execute("delete from Favourites")
        Db.Execute("insert into Favourites (GroupID, Page, Line, Position, Text, Command) values (0, 0, 1, 1, 'Kontant', 'P:Kontant')")
        Db.Execute("insert into Favourites (GroupID, Page, Line, Position, Text, Command) values (0, 0, 1, 2, 'Kort', 'P:Kort')")
        Db.Execute("insert into Favourites (GroupID, Page, Line, Position, Text, Command) values (0, 0, 2, 1, 'Ikke her', 'X')")
        Using f As New Form With {.Size = New Size(800, 200)}, sc As New ShortCuts With {.Dock = DockStyle.Fill}
            f.Controls.Add(sc)
            f.Show()
            sc.Fill()
            Dim buttons = sc.Controls.OfType(Of Button).OrderBy(Function(b) b.Left).ToList
            Assert.Equal({"Kontant", "Kort"}, buttons.Select(Function(b) b.Text).ToArray)
            ' Adjacent shortcut buttons are expected to start 72 pixels apart.
            Assert.Equal(72, buttons(1).Left - buttons(0).Left)
            Dim commands As New List(Of String)
            AddHandler sc.CommandToExecute, Sub(s, e) commands.Add(e.Text)
            buttons(1).PerformClick()
            Assert.Equal({"P:Kort"}, commands.ToArray)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub ButtonMapForm_ShowsTheTablesAndGivesThePressedTable()
        UI.Prepare()
        ' MapButtons and OrderLines are emptied along with their parent tables, so no rows from
        ' earlier tests remain.
        Db.Execute("delete from MapButtons")
        Db.Execute("delete from ButtonMaps")
        Db.Execute("delete from OrderLines")
        Db.Execute("delete from Orders")
        Db.Execute("insert into ButtonMaps (Text, Width, Height) values ('Restaurant', 600, 400)")
        Dim id = CInt(Db.Scalar("select max(ButtonMapID) from ButtonMaps"))
        ' Column order is ButtonMapID, PositionX, PositionY, Width, Height, Text, Value, Accept.
        ' Bord 1 has an empty Value; Bord 2 has Value "2".
        Db.Execute($"insert into MapButtons values ({id}, 10, 10, 64, 64, 'Bord 1', '', 0)")
        Db.Execute($"insert into MapButtons values ({id}, 100, 10, 64, 64, 'Bord 2', '2', 1)")
        ' an open order on table 2
        Db.Execute("insert into Orders (OrderType, Reference, EmployeeID) values (0, '2', 1)")
        ' The order line belongs to the order just inserted, whose Reference "2" matches Bord 2's
        ' Value.
        Db.Execute("insert into OrderLines (OrderID, OrderLineDate) select max(OrderID), getdate() from Orders")
        ' This is called after the rows change and before the form is built, so the form reads the
        ' new map.
        ButtonMapForm.SetButtonMapsToRefresh()
        Using box As New TextBox, f As New ButtonMapForm With {.TextBox = box, .MyId = 1}
            f.Show()
            UI.Pump()
            Dim page = UI.Find(Of TabControl)(f, "TabControl1").TabPages(0)
            Assert.Equal("Restaurant", page.Text)
            ' With Bord 2 taken by the open order, the title is expected to report one table.
            Assert.Equal("Kart - 1 ledige bord", f.Text)
            Dim table2 = page.Controls.OfType(Of MapBtn).Single(Function(b) b.Text = "Bord 2")
            ' The occupied table is expected to show as Checked.
            Assert.Equal(CheckState.Checked, table2.state)
            table2.PerformClick()
            Assert.Equal("2", f.ButtonPressedValue)
            ' The pressed button's Value is expected both in ButtonPressedValue and in the TextBox
            ' handed to the form.
            Assert.Equal("2", box.Text)
        End Using
        Assert.Null(UI.LastError)
    End Sub

    ''' <summary>One stored map, "Terrasse", with one button, "Bord 7".</summary>
    Private Sub StoreTerraceMap()
        Db.Execute("delete from MapButtons")
        Db.Execute("delete from ButtonMaps")
        Db.Execute("insert into ButtonMaps (Text, Width, Height) values ('Terrasse', 600, 400)")
        Dim id = CInt(Db.Scalar("select max(ButtonMapID) from ButtonMaps"))
        Db.Execute($"insert into MapButtons values ({id}, 10, 10, 64, 64, 'Bord 7', '', 0)")
        ' This is called after the inserts, so the next ButtonMapForm reads the Terrasse map.
        ButtonMapForm.SetButtonMapsToRefresh()
    End Sub

    <Fact>
    Public Sub ButtonMapForm_SavesAnEditedMap()
        UI.Prepare()
        StoreTerraceMap()
        Using f As New ButtonMapForm With {.Edit = True}
            f.Show()
            UI.Pump()
            Dim page = UI.Find(Of TabControl)(f, "TabControl1").TabPages(0)
            ' The page's Tag holds the ButtonMap shown on it. The test edits that map in memory
            ' and then saves through the picture's context menu.
            Dim map = CType(page.Tag, ButtonMap)
            map.Buttons(0).Text = "Bord 8"
            map.Buttons.Add(New MapButton With {.Text = "Bord 9", .Value = "9", .PositionX = 200, .PositionY = 20, .Width = 64, .Height = 64, .Accept = True})
            Dim picture = page.Controls.OfType(Of PictureBox).Single
            picture.ContextMenuStrip.Items("LagreToolStripMenuItem").PerformClick()
        End Using
        ' After saving, the stored buttons are expected to match the edited list exactly. That
        ' means two rows, with Bord 7 renamed to Bord 8 and Bord 9 added, while the map's name is
        ' unchanged.
        Assert.Equal(2, CInt(Db.Scalar("select count(*) from MapButtons")))
        Assert.Equal("9", Db.Scalar("select Value from MapButtons where Text='Bord 9'"))
        Assert.Equal(1, CInt(Db.Scalar("select count(*) from MapButtons where Text='Bord 8'")))
        Assert.Equal("Terrasse", Db.Scalar("select Text from ButtonMaps"))
        Assert.Null(UI.LastError)
    End Sub

    <Fact>
    Public Sub ButtonMapForm_KeepsTheStoredMapWhenASaveFails()
        UI.Prepare()
        StoreTerraceMap()
        Using f As New ButtonMapForm With {.Edit = True}
            f.Show()
            UI.Pump()
            Dim page = UI.Find(Of TabControl)(f, "TabControl1").TabPages(0)
            ' MapButtons.Text holds 100 characters, so this button's insert fails.
            CType(page.Tag, ButtonMap).Buttons.Insert(0, New MapButton With {.Text = New String("x"c, 101), .Value = "8", .PositionX = 200, .PositionY = 20, .Width = 64, .Height = 64})
            Dim picture = page.Controls.OfType(Of PictureBox).Single
            ' The failed save is expected to surface as an exception from the click itself. That
            ' is why this test checks the rows afterwards instead of LastError.
            Assert.ThrowsAny(Of Exception)(Sub() picture.ContextMenuStrip.Items("LagreToolStripMenuItem").PerformClick())
        End Using
        ' Both rows are expected to be unchanged, so the failed save must leave neither the map
        ' nor its button deleted.
        Assert.Equal("Terrasse", Db.Scalar("select Text from ButtonMaps"))
        Assert.Equal("Bord 7", Db.Scalar("select Text from MapButtons"))
    End Sub
End Class
