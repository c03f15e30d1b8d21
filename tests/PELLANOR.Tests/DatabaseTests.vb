Imports System.IO

''' <summary>
''' Creates a fresh test database on the SQL Server stand-in (127.0.0.1) with PELLANOR's own
''' Database.CreateDataBase and UpdateTable, and points Database.CurrentDatabase at it.
''' Server, user and password come from PELLANOR_SQL_SERVER / PELLANOR_SQL_USER / PELLANOR_SQL_PASSWORD.
''' </summary>
Public Class DbFixture
    Implements IDisposable

    ''' <summary>
    ''' Each setting falls back to its default when the environment variable is missing or empty.
    ''' </summary>
    Public ReadOnly Server As String = Env("PELLANOR_SQL_SERVER", "127.0.0.1,1433")
    Public ReadOnly User As String = Env("PELLANOR_SQL_USER", "sa")
    Public ReadOnly Password As String = Env("PELLANOR_SQL_PASSWORD", "Galderel1!")
    ''' <summary>
    ''' The time down to milliseconds makes the database name differ between runs.
    ''' </summary>
    Public ReadOnly DbName As String = "PellanorTest" & DateTime.Now.ToString("HHmmssfff")

    Private Shared Function Env(name As String, fallback As String) As String
        Dim v = Environment.GetEnvironmentVariable(name)
        Return If(String.IsNullOrEmpty(v), fallback, v)
    End Function

    ''' <summary>
    ''' Creates the database, points CurrentDatabase at it, and adds the tables the tests use. The
    ''' article and line tables take their columns from their own definitions, while Locking and
    ''' CustomMessages are defined here.
    ''' </summary>
    Public Sub New()
        Database.CurrentDatabase = Database.CreateDataBase(Server, DbName, User, Password)
        Database.UpdateTable("TestArticles", DbArticle.Columns)
        Database.UpdateTable("Locking", {New ColumnDef("LockId", "int", True), New ColumnDef("OT", "int", False), New ColumnDef("OID", "int", False),
                                         New ColumnDef("Identifier", "nvarchar(100)", False), New ColumnDef("LockedUntil", "datetime", False)})
        Database.UpdateTable("TestLines", DbLine.Columns)
        Database.UpdateTable("CustomMessages", {New ColumnDef("CustomMessageNo", "int", False), New ColumnDef("Message", "varchar(500)", False),
                                                New ColumnDef("Object", "varchar(100)", False), New ColumnDef("Standard", "varchar(500)", False)})
    End Sub

    ''' <summary>
    ''' Runs raw SQL on its own connection to the current database, outside the PELLANOR object
    ''' layer.
    ''' </summary>
    Public Sub Execute(sql As String)
        Using c As New SqlConnection(Database.CurrentDatabase)
            c.Open()
            Using cmd As New SqlCommand(sql, c)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The pools are cleared and CurrentDatabase is switched to master, because SQL Server will not
    ''' drop a database that still has open connections, pooled ones included. The copy made in
    ''' BacksUpRestoresAndCopies is dropped too, but only if it exists.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        SqlConnection.ClearAllPools()
        Database.CurrentDatabase = Database.CurrentDatabase.Replace("Database=" & DbName, "Database=master")
        Dim master = Database.CurrentDatabase
        For Each name In {DbName & "Kopi", DbName}
            If Database.DbExists(name) Then
                Using c As New SqlConnection(master)
                    c.Open()
                    Using cmd As New SqlCommand("drop database [" & name & "]", c)
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
            End If
        Next
    End Sub
End Class

Public Class DatabaseTests
    Implements IClassFixture(Of DbFixture)
    Private ReadOnly Db As DbFixture

    Public Sub New(fixture As DbFixture)
        Db = fixture
        ' xUnit builds a new test class instance for each test while sharing the fixture, so this
        ' constructor empties the tables before every test.
        Db.Execute("delete from TestArticles; delete from TestLines")
    End Sub

    ''' <summary>
    ''' An empty where counts every row. Otherwise the text is appended after " where ".
    ''' </summary>
    Private Shared Function Count(Optional where As String = "") As Integer
        Return CInt(Database.ExecuteScalar("select count(*) from TestArticles" & If(where = "", "", " where " & where)))
    End Function

    <Fact>
    Public Sub ObjectBaseSavesFetchesAndDeletes()
        Dim a As New DbArticle With {.Name = "Kaffe", .Price = 39.9D}
        Dim changed As Integer, invalid As Integer
        AddHandler a.IsChangedChanged, Sub(s, e) changed += 1
        AddHandler a.IsValidChanged, Sub(s, e) If Not e.NewState Then invalid += 1
        ' An unsaved object starts as Added and changed. Save gives it its identity ID and resets
        ' it to Unchanged.
        Assert.Equal(IObjectBase.ObjectStateEnum.Added, a.ObjectState)
        Assert.True(a.IsChanged)
        a.Save()
        Assert.True(a.ID > 0)
        Assert.False(a.IsChanged)
        Assert.Equal(IObjectBase.ObjectStateEnum.Unchanged, a.ObjectState)

        Dim b As New DbArticle(a.ID)
        Assert.Equal("Kaffe", b.Name)
        Assert.Equal(39.9D, b.Price)
        b.Price = 42D
        Assert.Equal(IObjectBase.ObjectStateEnum.Modified, b.ObjectState)
        b.Save()
        ' Refresh reloads a from the database, so it sees the price that b saved.
        a.Refresh()
        Assert.Equal(42D, a.Price)

        ' An empty Name makes the object invalid, and IsValidChanged fires exactly once with
        ' NewState False.
        a.Name = ""
        Assert.False(a.IsValid)
        Assert.Equal(1, invalid)
        ' IsChanged went false on Save and true on the name change, so at least two changes were
        ' counted.
        Assert.True(changed >= 2)

        Dim id = b.ID
        ' Delete resets the ID to 0, and loading the deleted ID also gives an object with ID 0.
        b.Delete()
        Assert.Equal(0, b.ID)
        Assert.Equal(0, Count())
        Assert.Equal(0, New DbArticle(id).ID)
    End Sub

    <Fact>
    Public Sub SmartListFillsAndAcceptsChanges()
        For Each n In {"Te", "Kakao", "Saft"}
            Call New DbArticle With {.Name = n, .Price = 10}.Save()
        Next
        ' The True argument loads every row of the table.
        Dim list As New SmartList(Of DbArticle)(True)
        Assert.Equal(3, list.Count)
        Assert.False(list.IsChanged)
        list(0).Price = 12
        list.RemoveAt(2)
        list.Add(New DbArticle With {.Name = "Vann", .Price = 5})
        ' A single AcceptChanges writes the update, the removal and the insert.
        list.AcceptChanges()

        Dim again As New SmartList(Of DbArticle)(True)
        ' Saft was removed and Vann added last, giving Te, Kakao, Vann.
        Assert.Equal("Te,Kakao,Vann", String.Join(",", again.Select(Function(x) x.Name)))
        Assert.Equal(12D, again(0).Price)
        ' Price>=10 matches Te (12) and Kakao (10), not Vann (5), so the count is 2.
        Dim filtered As New SmartList(Of DbArticle)("Price>=10")
        Assert.Equal(2, filtered.Count)
    End Sub

    <Fact>
    Public Sub SqlManagerSharesOneTransaction()
        ' Saves inside the Using block join the manager's transaction, so Rollback discards both
        ' rows and Commit below keeps both.
        Using outer As New SqlManager(True)
            Call New DbArticle With {.Name = "Melk", .Price = 20}.Save()
            Call New DbArticle With {.Name = "Brød", .Price = 30}.Save()
            outer.Rollback()
        End Using
        Assert.Equal(0, Count())
        Using outer As New SqlManager(True)
            Call New DbArticle With {.Name = "Melk", .Price = 20}.Save()
            Call New DbArticle With {.Name = "Brød", .Price = 30}.Save()
            outer.Commit()
        End Using
        Assert.Equal(2, Count())
    End Sub

    <Fact>
    Public Sub LockIsExclusiveUntilReleased()
        ' A lock is identified by object type and ID, and the identifier text records who holds
        ' it.
        Using first As New Lock(LockObjectType.DaysTakingGroup, 7, "Kasse 1", 60)
            Assert.Equal(LockResult.OK, first.Lock())
            Using second As New Lock(LockObjectType.DaysTakingGroup, 7, "Kasse 2", 60)
                ' A second lock on the same type and ID is refused, and LockingInfo names the
                ' holder.
                Assert.Equal(LockResult.AllreadyLocked, second.Lock())
                Assert.Equal("Kasse 1", second.LockingInfo)
                ' The same ID under another object type does not conflict.
                Using other As New Lock(LockObjectType.SystemData, 7, "Kasse 2", 60)
                    Assert.Equal(LockResult.OK, other.Lock())
                End Using
                Assert.True(first.Release())
                ' Once the first lock is released, the second one can take it.
                Assert.Equal(LockResult.OK, second.Lock())
            End Using
        End Using
        ' Disposing the locks must leave no rows in Locking.
        Assert.Equal(0, CInt(Database.ExecuteScalar("select count(*) from Locking")))
        Dim down As New Lock(LockObjectType.SystemData, 1, "x", 60)
        Dim saved = Database.CurrentDatabase
        ' Port 1 with a 2-second timeout makes the connection fail quickly, which gives
        ' SqlConnectionProblem. Finally restores the real database for the tests that follow.
        Database.CurrentDatabase = "Server=127.0.0.1,1;Database=x;User=a;Password=b;Connection Timeout=2"
        Try
            Assert.Equal(LockResult.SqlConnectionProblem, down.Lock())
        Finally
            Database.CurrentDatabase = saved
        End Try
    End Sub

    <Fact>
    Public Sub ConnectionStringPartsAndServerQueries()
        Dim cs = Database.CurrentDatabase
        Assert.Equal(Db.DbName, Database.DataBaseName(cs))
        Assert.Equal(Db.Server, Database.ServerName(cs))
        Assert.Equal(Db.User, Database.UserName(cs))
        Assert.Equal(Db.Password, Database.Password(cs))
        Assert.True(Database.DbExists(Db.DbName))
        Assert.False(Database.DbExists("FinnesIkke" & Db.DbName))
        ' The server clock must be within 5 minutes of the local clock.
        Assert.True(Math.Abs((Database.GetDateTime() - DateTime.Now).TotalMinutes) < 5)
        Assert.Equal(0, CInt(Database.ExecuteScalar("select count(*) from TestArticles")))
        ' GetServerAndDbName ends with a tab and the name, and GetDatabaseName ends with "~" and
        ' the name.
        Assert.EndsWith(vbTab & Db.DbName, Database.GetServerAndDbName())
        Assert.EndsWith("~" & Db.DbName, Database.GetDatabaseName())
        Assert.True(Database.CheckConnectionString(cs, 5))
    End Sub

    <Fact>
    Public Sub UpdatesTablesIndexesAndViews()
        ' Adds a Stock column with default "0" to the existing table, so a new row saved without
        ' it reads 0.
        Database.UpdateTable("TestArticles", DbArticle.Columns.Concat({New ColumnDef("Stock", "int", False, False, "0")}).ToArray)
        Call New DbArticle With {.Name = "Kopp", .Price = 50}.Save()
        Assert.Equal(0, CInt(Database.ExecuteScalar("select Stock from TestArticles")))

        Database.CreateIndex("IDX_TestArticles_Name", "TestArticles", "Name", "Price")
        Assert.Equal(1, CInt(Database.ExecuteScalar("select count(*) from sys.indexes where name='IDX_TestArticles_Name'")))

        ' The view is keyed by TestArticleId. The second call below, with the same definition,
        ' must leave it usable.
        Database.CreateView("TestArticlePrices", "select TestArticleId, Name, Price from dbo.TestArticles", "TestArticleId")
        Assert.Equal("Kopp", CStr(Database.ExecuteScalar("select Name from TestArticlePrices")))
        ' A second run with the same definition leaves the view as it is.
        Database.CreateView("TestArticlePrices", "select TestArticleId, Name, Price from dbo.TestArticles", "TestArticleId")
        Assert.Equal(50D, CDec(Database.ExecuteScalar("select Price from TestArticlePrices")))
    End Sub

    <Fact>
    Public Sub BacksUpRestoresAndCopies()
        ' The users table is created only if absent, so running the test again in the same
        ' database does not fail.
        Db.Execute("if object_id('users') is null create table users (UserId int)")
        Call New DbArticle With {.Name = "Før", .Price = 1}.Save()
        Dim file = Path.Combine(Path.GetTempPath(), Db.DbName & ".bak")
        ' The backup holds only "Før". The row saved afterwards disappears on restore.
        Assert.Equal(String.Empty, Database.BackupDatabaseToDisk(file))
        Call New DbArticle With {.Name = "Etter", .Price = 2}.Save()
        Assert.Equal(String.Empty, Database.RestoreDatabase(file))
        Assert.Equal("Før", CStr(Database.ExecuteScalar("select Name from TestArticles")))

        ' The Setup table gets a DbVersion row and a logo column, which the copy is checked for
        ' below.
        Database.UpdateTable("Setup", {New ColumnDef("DbVersion", "nvarchar(20)", False), New ColumnDef("logo", "image", False)})
        Db.Execute("insert into Setup (DbVersion) values ('1.0.0.0')")
        Dim copy = Db.DbName & "Kopi"
        Using logo As New Drawing.Bitmap(4, 4)
            Database.CopyDatabase(Db.DbName, copy, logo)
        End Using
        Assert.True(Database.DbExists(copy))
        ' The copy's connection string is the current one with the database name swapped.
        Dim copyCs = Database.CurrentDatabase.Replace("Database=" & Db.DbName, "Database=" & copy)
        Using c As New SqlConnection(copyCs)
            c.Open()
            Using cmd As New SqlCommand("select Name from TestArticles", c)
                Assert.Equal("Før", CStr(cmd.ExecuteScalar()))
            End Using
            Using cmd As New SqlCommand("select datalength(logo) from Setup", c)
                Assert.True(CInt(cmd.ExecuteScalar()) > 0)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CustomMessagesAreEditedSavedAndUsedAsCaptions()
        CustomMessages.Refresh()
        ' With no custom message saved, the caption is its own text, "Pris".
        Dim caption As New PCKAttribute(PropertyType.Native, "", 70, "Pris", 900, "Vare")
        Assert.Equal("Pris", caption.Name)
        Dim m = CustomMessages.Messages.Single(Function(x) x.Object = "Vare")
        m.Message = "Utpris"
        CustomMessages.Save()
        CustomMessages.Refresh()
        ' After "Utpris" is saved and reloaded, the caption uses it, while Default still holds
        ' "Pris".
        Assert.Equal("Utpris", caption.Name)
        Assert.Equal("Pris", CustomMessages.Messages.Single(Function(x) x.Object = "Vare").Default)
        ' A message of a single space is saved as no row at all, so the table ends up empty.
        CustomMessages.Messages.Single(Function(x) x.Object = "Vare").Message = " "
        CustomMessages.Save()
        Assert.Equal(0, CInt(Database.ExecuteScalar("select count(*) from CustomMessages")))
    End Sub

    <Fact>
    Public Sub KeepsTheSchemaVersion()
        Database.UpdateTable("Setup", {New ColumnDef("DbVersion", "nvarchar(20)", False), New ColumnDef("logo", "image", False)})
        ' The table is cleared first so that GetDbVersion reads the single row inserted here.
        Db.Execute("delete from Setup; insert into Setup (DbVersion) values ('1.0.0.0')")
        Assert.Equal(New Version(1, 0, 0, 0), Database.GetDbVersion())
        Database.SetDbVersion(New Version(2, 1, 5, 0))
        Assert.Equal(New Version(2, 1, 5, 0), Database.GetDbVersion())
        Assert.Equal(1, Database.CompareVersion(Database.GetDbVersion(), New Version(2, 1, 4, 9)))
        Assert.Equal(0, Database.CompareVersion(Database.GetDbVersion(), New Version(2, 1, 5, 7)))
        Assert.Equal(-1, Database.CompareVersion(Database.GetDbVersion(), New Version(2, 2, 0, 0)))
    End Sub

    <Fact>
    Public Sub ChildListFillsFromItsParent()
        Dim order As New DbArticle With {.Name = "Ordre", .Price = 0}
        order.Save()
        ' AddNew through IBindingList creates a line under the parent, just as Add does with a
        ' line built for order.
        Dim lines As New SmartList(Of DbLine)(order, False)
        CType(lines, IBindingList).AddNew()
        lines(0).Text = "Linje 1"
        lines.Add(New DbLine(order) With {.Text = "Linje 2"})
        lines.AcceptChanges()
        ' This line belongs to another article, so it must not appear in order's list.
        Call New DbLine(New DbArticle With {.Name = "Annen"}) With {.Text = "Fremmed"}.Save()

        ' A list loaded by parent holds only that parent's two lines, in order, keeps the same
        ' parent instance, and starts unchanged.
        Dim again As New SmartList(Of DbLine)(order)
        Assert.Same(order, again.Parent)
        Assert.Equal("Linje 1,Linje 2", String.Join(",", again.Select(Function(l) l.Text)))
        Assert.False(again.IsChanged)
    End Sub

    <Fact>
    Public Sub CacheHandsOutObjectsById()
        Dim a As New DbArticle With {.Name = "Rød", .Price = 1}
        a.Save()
        Dim b As New DbArticle With {.Name = "Blå", .Price = 2}
        b.Save()
        ' The cache is filled with a alone.
        Cache(Of DbArticle).FillCache(New SmartList(Of DbArticle)("TestArticleId=" & a.ID))
        Assert.True(Cache(Of DbArticle).IsDefined)
        Assert.Equal("Rød", Cache(Of DbArticle).GetID(a.ID).Name)
        ' GetID hands out the same cached instance each time.
        Assert.Same(Cache(Of DbArticle).GetID(a.ID), Cache(Of DbArticle).GetID(a.ID))
        ' Not cached: fetched from the database on each call.
        Assert.Equal("Blå", Cache(Of DbArticle).GetID(b.ID).Name)
        ' GetItems still holds only a, so fetching b did not add it to the cache.
        Assert.Single(Cache(Of DbArticle).GetItems)
        Cache(Of DbArticle).ClearCache()
        Assert.False(Cache(Of DbArticle).IsDefined)
    End Sub
End Class
