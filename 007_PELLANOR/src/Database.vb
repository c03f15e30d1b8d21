Imports System.Data.SqlClient
Imports System.IO
Imports System.Guid
Imports System.Text.RegularExpressions
Imports System.ComponentModel


''' <summary>
''' Static helpers that run SQL Server work through the shared connection string CurrentDatabase,
''' which must be set before nearly every method here is called. They cover server information,
''' logins, identity reseeding, backup, restore and copying of databases, and schema upkeep of
''' tables, columns, indexes and views. SendBackupAsync sets mTransferringBackup and runs SendBackup
''' on a BackgroundWorker. That worker streams a server-side backup file to the client, zips it and
''' then uploads it or emails it, while a SendBackupArguments instance relays progress and clears
''' the flag when the work completes. UpdateTable calls CreateIndex for foreign-key columns, and
''' GetSqlInfo calls UpdateTable to make sure DbInfo exists before reading it.
''' </summary>
Public Class Database
    ''' <summary>
    ''' Connection string read by almost every method through CurrentDatabase; it stays Nothing
    ''' until the property is set.
    ''' </summary>
    Private Shared mCurrentDatabase As String
    ''' <summary>
    ''' True from the moment SendBackupAsync starts a worker until
    ''' SendBackupArguments.RunWorkerCompleted clears it, so only one backup transfer runs at a
    ''' time.
    ''' </summary>
    Private Shared mTransferringBackup As Boolean
    Public Shared Function GetSQLVersion() As Version
        Try
            ' Appending Connection Timeout=5 makes an unreachable server fail after about five
            ' seconds; when a keyword repeats in a connection string the last occurrence is used,
            ' so this overrides any earlier timeout.
            Using dbc As New SqlConnection(CurrentDatabase & ";Connection Timeout=" & 5)
                Dim cmd As SqlCommand = dbc.CreateCommand
                cmd.CommandText = "SELECT SERVERPROPERTY('productversion')"
                dbc.Open()
                Return New Version(CType(cmd.ExecuteScalar, String))
            End Using
        Catch ex As Exception
            ' Also reached when the connection string is Nothing or malformed, so 0.0 means only
            ' "could not be determined".
            Return New Version(0, 0)
        End Try
    End Function
    ''' <summary>
    ''' Finds the TCP port the server reports in its current error log by searching for the "Server
    ''' is listening on" line for the IPv4 any-address. Returns 0 when no such line is found, when
    ''' the number cannot be parsed, or on any error, because the outer Catch swallows everything.
    ''' </summary>
    Public Shared Function TryGetPort() As Integer
        Dim RV As Integer = 0
        Try
            Using dbc As New SqlConnection(CurrentDatabase)
                Dim cmd As SqlCommand = dbc.CreateCommand
                cmd.CommandText = "SELECT SERVERPROPERTY('productversion')"
                dbc.Open()
                Dim ver As Version
                Try
                    ' An unparsable version falls back to 0.0, which sends the call down the
                    ' older-server branch below.
                    ver = New Version(CType(cmd.ExecuteScalar, String))
                Catch exVer As Exception
                    ver = New Version(0, 0)
                End Try
                Dim sqlOld As Boolean
                ' Servers with a major version below 11 get the xp_readerrorlog search arguments
                ' in single quotes; the rest get them in double quotes. The other arguments are
                ' the same in both forms.
                If ver.Major < 11 Then
                    sqlOld = True

                End If
                If sqlOld Then
                    cmd.CommandText = "xp_readerrorlog 0,1, 'Server is listening on', 'any', null, null, 'Asc'"
                Else
                    cmd.CommandText = "xp_readerrorlog 0,1, ""Server is listening on"", ""any"", null, null, ""Asc"""
                End If
                ' Column 2 of each error-log row holds the message text, so that is the column
                ' that is null-checked and matched.
                Dim rd As SqlDataReader = cmd.ExecuteReader()

                While rd.Read
                    If Not rd.IsDBNull(2) Then
                        ' For a line reading "Server is listening on [ 'any' <ipv4> 5000]." group
                        ' 1 captures "5000". The final dot in the pattern matches any character,
                        ' and [\d]* can capture an empty string.
                        Dim MatchIp As Match = Regex.Match(rd.GetString(2), "Server is listening on \[ 'any' <ipv4> ([\d]*)\].")
                        If MatchIp.Success Then
                            ' A failed TryParse, for example of an empty group, sets RV to 0 and
                            ' the loop moves on to the next row. Only a successful parse stops the
                            ' search.
                            If Integer.TryParse(MatchIp.Groups(1).Value, RV) Then
                                Exit While
                            End If
                        End If
                    End If
                End While
                ' The reader is closed here on the normal path; on an exception the enclosing
                ' Using disposes the connection.
                rd.Close()
                dbc.Close()
            End Using
        Catch ex As Exception

        End Try
        ' Zero is returned both when nothing matched and when an error was swallowed.
        Return RV
    End Function
    ''' <summary>
    ''' Works in two phases. It creates a server login in master if none has this name, then in the
    ''' target database it creates or re-links a user with the same name and adds it to
    ''' db_datareader, plus db_datawriter when writeAccess is set. Returns String.Empty on success
    ''' or the message of the first exception, and a failure in the first phase skips the second.
    ''' </summary>
    Public Shared Function AddDbUser(name As String, password As String, writeAccess As Boolean, connectionString As String) As String
        ' The login is a server-level object, so this phase uses a copy of the caller's connection
        ' string pointed at master; the second phase uses the original database.
        Dim mcsb As New SqlClient.SqlConnectionStringBuilder(connectionString)
        mcsb.InitialCatalog = "master"
        Try
            Using dbc As New SqlClient.SqlConnection(mcsb.ConnectionString)
                dbc.Open()
                ' Name and password travel as parameters and are only spliced into the dynamic
                ' CREATE LOGIN through quotename. The call quotename(@password,'''') wraps the
                ' password in single quotes and doubles any embedded ones. An existing login is
                ' left as it is, so its password is not changed.
                Using mc As New SqlClient.SqlCommand("if not exists (select name from sys.sql_logins where name=@name) begin declare @sql nvarchar(max) = N'Create login ' + quotename(@name) + N' with password=' + quotename(@password, '''') ; exec(@sql) end", dbc)
                    mc.Parameters.AddWithValue("Name", name)
                    ' A Nothing password is sent as an empty string rather than DBNull.
                    mc.Parameters.AddWithValue("Password", If(password, String.Empty))
                    mc.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            Return ex.Message
        End Try
        Try
            ' Names cannot be parameters in DDL, so the name is bracket-quoted by doubling any
            ' ']': a]b becomes [a]]b].
            Dim quotedName As String = "[" & Replace(name, "]", "]]") & "]"
            Using dbc As New SqlClient.SqlConnection(connectionString)
                dbc.Open()
                Using mc As New SqlClient.SqlCommand("Select count(name) from sys.database_principals where Name=@Name", dbc)
                    mc.Parameters.AddWithValue("Name", name)
                    ' ExecuteScalar returns a boxed count that is compared with 0 through late
                    ' binding; zero means no principal of that name exists in this database yet.
                    If mc.ExecuteScalar = 0 Then
                        mc.CommandText = "Create user " & quotedName & " for login " & quotedName
                        mc.ExecuteNonQuery()
                    Else
                        ' An existing user of the same name is pointed at the login with that name
                        ' instead of being recreated.
                        mc.CommandText = "alter user " & quotedName & " with login=" & quotedName
                        mc.ExecuteNonQuery()
                    End If
                    ' Read access is always granted; the membership steps run on the same command
                    ' after the create or alter above.
                    mc.CommandText = "ALTER ROLE db_datareader ADD MEMBER " & quotedName
                    mc.ExecuteNonQuery()
                    ' Passing False never removes a db_datawriter membership granted earlier; it
                    ' only skips adding one.
                    If writeAccess Then
                        mc.CommandText = "ALTER ROLE db_datawriter ADD MEMBER " & quotedName
                        mc.ExecuteNonQuery()
                    End If
                End Using
            End Using
        Catch ex As Exception
            Return ex.Message
        End Try
        ' An empty string signals success to the caller.
        Return String.Empty
    End Function
    ''' <summary>
    ''' Reseeds the identity counter of Table to NewNumber, but only when NewNumber is not below the
    ''' current highest identity value. Returns False when it is lower or when DBCC fails. An
    ''' unknown table name raises an error from the lookup, which is not caught here and reaches the
    ''' caller.
    ''' </summary>
    Public Shared Function NewIdentityNo(Table As String, ByVal NewNumber As Integer) As Boolean
        Dim sc As New SqlConnection(CurrentDatabase)
        Dim Cmd As SqlCommand = sc.CreateCommand
        Cmd.Parameters.AddWithValue("Table", Table)
        Cmd.Parameters.AddWithValue("NewNumber", NewNumber)
        ' object_id resolves the given name, including any schema part, and quotename rebuilds a
        ' schema.table reference for the dynamic select. IDENTITYCOL selects the table's identity
        ' column, and isnull(...,1) makes an empty table count as 1.
        Cmd.CommandText = "declare @obj int; set @obj = object_id(@Table); " &
                          "if @obj is null raiserror('Invalid object name ''%s''.', 16, 1, @Table) " &
                          "else begin declare @sql nvarchar(max); " &
                          "set @sql = N'select isnull(max(IDENTITYCOL),1) from ' + quotename(object_schema_name(@obj)) + N'.' + quotename(object_name(@obj)); " &
                          "exec(@sql) end"
        sc.Open()
        Dim OldNumber As Int32 = Cmd.ExecuteScalar
        ' Example: with a highest identity of 250, NewNumber 200 returns False without changing
        ' anything, while 250 or 300 goes on to the reseed. Equal values are allowed.
        If NewNumber < OldNumber Then
            sc.Close()
            Return False
        End If
        ' The Table and NewNumber parameters added above are reused here, and the first value in
        ' the command is the table name.
        Cmd.CommandText = "dbcc checkident (@table, reseed, @NewNumber)"
        Try
            Cmd.ExecuteNonQuery()
            Return True
        Catch
            Return False
        Finally
            sc.Close()
        End Try
    End Function
    ''' <summary>
    ''' Turns GetServerAndDbName's "server&lt;TAB&gt;database" into one tilde-separated string with
    ''' backslashes also replaced. For example "HOST\SQL1" and "Shop" give "HOST~SQL1~Shop". An
    ''' empty result from the lookup has no tab and is returned unchanged.
    ''' </summary>
    Public Shared Function GetDatabaseName() As String
        Dim serverDbName As String = GetServerAndDbName()
        Dim tmp() As String = serverDbName.Split(vbTab)
        If tmp.Length > 1 Then
            serverDbName = tmp(0).Replace("\", "~") & "~" & tmp(1)
        End If
        Return serverDbName

    End Function
    ''' <summary>
    ''' Returns the server name and the current database name joined by a tab. It returns
    ''' String.Empty when no row comes back or on any error, including a null server name, which
    ''' makes GetString throw.
    ''' </summary>
    Public Shared Function GetServerAndDbName() As String
        Try

            Using sc As New SqlConnection(CurrentDatabase)
                Using sql As SqlCommand = sc.CreateCommand
                    sql.CommandText = "select serverproperty('ServerName'), db_name()"
                    sc.Open()
                    Using sqlReader As SqlDataReader = sql.ExecuteReader
                        If sqlReader.Read Then
                            Return sqlReader.GetString(0) & vbTab & sqlReader.GetString(1)
                        Else
                            Return String.Empty
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Return String.Empty
        End Try

    End Function
    ''' <summary>
    ''' Gets the start time of the newest full database backup (type 'D') that msdb's backup history
    ''' records for the current database. When there is none, isnull substitutes a fixed fallback
    ''' date so the cast to Date always gets a value. Connection errors are not caught.
    ''' </summary>
    Public Shared Function GetLastBackupTime() As Date
        Using sc As New SqlConnection(CurrentDatabase)
            Using sql As New SqlClient.SqlCommand("select isnull(max(backup_start_date),'2000-01-01') from msdb.dbo.backupset where type='D' and database_name=db_name()", sc)
                sc.Open()
                Return CType(sql.ExecuteScalar, Date)
            End Using
        End Using

    End Function
    ''' <summary>
    ''' Writes a full backup of the current database to FileName. The path is resolved by the SQL
    ''' Server service on its own machine, not by this client. WITH INIT overwrites any backup sets
    ''' already in that file. Returns String.Empty on success or the exception message.
    ''' </summary>
    Public Shared Function BackupDatabaseToDisk(ByVal FileName As String) As String
        Dim sc As New SqlConnection(CurrentDatabase)
        Dim cmd As SqlClient.SqlCommand = sc.CreateCommand
        ' Allows ten minutes for the backup instead of the default command timeout.
        cmd.CommandTimeout = 600
        cmd.Parameters.AddWithValue("FileName", FileName)
        ' The database name comes from the Database= keyword of CurrentDatabase and is inserted
        ' unquoted. A connection string that names its database with another keyword yields an
        ' empty name, so the command fails and its message is returned.
        cmd.CommandText = "Backup database " & DataBaseName(CurrentDatabase) & " to disk=@FileName with init"
        Try
            sc.Open()
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Return ex.Message
        Finally
            sc.Close()
        End Try
        Return String.Empty
    End Function
    ''' <summary>
    ''' Lets callers see whether a SendBackupAsync transfer is still running before they try to
    ''' start another.
    ''' </summary>
    Public Shared ReadOnly Property TransferringBackup() As Boolean
        Get
            Return mTransferringBackup
        End Get
    End Property
    ''' <summary>
    ''' Progress callback. Message is Nothing for percentage-only reports, and setting cancel to
    ''' True asks the worker to stop.
    ''' </summary>
    Public Delegate Sub SendBackupAsyncStatusChangedDelegate(Message As String, Percentage As Integer, ByRef cancel As Boolean)
    ''' <summary>
    ''' Final callback, raised once per transfer with a success flag and the text to show the user.
    ''' </summary>
    Public Delegate Sub SendBackupAsyncResultDelegate(Success As Boolean, Message As String)
    ''' <summary>
    ''' Starts the backup transfer on a BackgroundWorker and returns at once. FileName must be a
    ''' backup file path on the SQL Server machine, because SendBackup reads it through the server.
    ''' Status and Result are invoked from the worker's ProgressChanged and RunWorkerCompleted
    ''' events, which BackgroundWorker raises on the synchronization context of the starting thread,
    ''' such as the UI thread.
    ''' </summary>
    Public Shared Sub SendBackupAsync(LicenceNo As String,
                                      LicenceName As String,
                                      FileName As String,
                                      BackupEmail As String,
                                      FTPAddress As String,
                                      FTPPort As Integer,
                                      FTPCatalog As String,
                                      FTPUser As String,
                                      FTPPassword As String,
                                      SMTPSender As String,
                                      SMTPSenderName As String,
                                      StatusChanged As SendBackupAsyncStatusChangedDelegate,
                                      Result As SendBackupAsyncResultDelegate)

        ' A second call while a transfer runs throws a WarningException saying that a backup is
        ' already on its way, instead of queuing.
        If mTransferringBackup Then Throw New WarningException("Kan ikke sende backup. En backup er allerede på vei")
        mTransferringBackup = True
        Dim bw As New BackgroundWorker
        AddHandler bw.DoWork, AddressOf SendBackup
        bw.WorkerReportsProgress = True
        bw.WorkerSupportsCancellation = True
        Dim SendbackupArguments As New SendBackupArguments
        ' The handlers are instance methods of the argument object, so they can reach the caller's
        ' delegates and the email settings without shared state.
        AddHandler bw.ProgressChanged, AddressOf SendbackupArguments.ProgressChanged
        AddHandler bw.RunWorkerCompleted, AddressOf SendbackupArguments.RunWorkerCompleted
        SendbackupArguments.LicenceNo = LicenceNo
        SendbackupArguments.LicenceName = LicenceName
        SendbackupArguments.FileName = FileName
        SendbackupArguments.BackupEmail = BackupEmail
        SendbackupArguments.FTPAddress = FTPAddress
        SendbackupArguments.FTPCatalog = FTPCatalog
        SendbackupArguments.FTPPassword = FTPPassword
        SendbackupArguments.FTPPort = FTPPort
        SendbackupArguments.FTPUser = FTPUser
        SendbackupArguments.SMTPSender = SMTPSender
        SendbackupArguments.SMTPSenderName = SMTPSenderName
        SendbackupArguments.Status = StatusChanged
        SendbackupArguments.Result = Result
        ' The same SendBackupArguments object also reaches SendBackup as e.Argument.
        bw.RunWorkerAsync(SendbackupArguments)
    End Sub
    ''' <summary>
    ''' Carries every input of one transfer into SendBackup and receives that worker's progress and
    ''' completion events.
    ''' </summary>
    Private Class SendBackupArguments
        Public Property LicenceNo As String
        Public Property LicenceName As String
        Public Property FileName As String
        Public Property BackupEmail As String
        Public Property FTPAddress As String
        Public Property FTPPort As Integer
        Public Property FTPCatalog As String
        Public Property FTPUser As String
        Public Property FTPPassword As String
        Public Property SMTPSenderName As String
        Public Property SMTPSender As String
        Public Property Status As SendBackupAsyncStatusChangedDelegate
        Public Property Result As SendBackupAsyncResultDelegate
        ''' <summary>
        ''' Relays each progress report to the Status delegate. The worker's current
        ''' CancellationPending is passed in as the initial cancel value, so a cancel already
        ''' requested stays visible to the callback.
        ''' </summary>
        Public Sub ProgressChanged(sender As Object, e As ProgressChangedEventArgs)
            If Status IsNot Nothing Then
                Dim W As BackgroundWorker = DirectCast(sender, BackgroundWorker)
                Dim CancelledByClient As Boolean = W.CancellationPending
                Status.Invoke(e.UserState, e.ProgressPercentage, CancelledByClient)
                ' Only a cancel newly set by the callback triggers CancelAsync. SendBackup polls
                ' CancellationPending at its loop points and stops there.
                If CancelledByClient AndAlso Not W.CancellationPending Then
                    W.CancelAsync()
                End If
            End If
        End Sub
        ''' <summary>
        ''' Translates the worker outcome into the Result callback and, when an address is known, a
        ''' notification email. The busy flag is cleared first, so it is reset even if sending the
        ''' email below throws.
        ''' </summary>
        Public Sub RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
            mTransferringBackup = False
            ' This is SendBackup's early exit when no email address was given. Its explanatory
            ' message comes back in e.Result and is reported as a failure, with no email sent.
            If BackupEmail = String.Empty AndAlso e.Error Is Nothing AndAlso Not e.Cancelled Then
                If Result IsNot Nothing Then Result.Invoke(False, e.Result)
                Exit Sub
            End If
            ' On cancellation or error e.Result cannot be read (RunWorkerCompletedEventArgs
            ' throws), which is why each branch uses its own text.
            If e.Cancelled Then
                Email.SendEmail(False, LicenceNo, SMTPSender, SMTPSenderName, BackupEmail, String.Empty, String.Empty, "Backup avbrutt (" & LicenceNo & " " & LicenceName & ")", "Sending av backup ble avbrutt av bruker...")
                If Result IsNot Nothing Then Result.Invoke(False, "Avbrutt")
            Else
                If e.Error Is Nothing Then
                    ' Success covers the SFTP, FTP and email routes, and e.Result carries
                    ' SendBackup's message as the mail body. A warning result, such as an FTP
                    ' rename failure, is still reported as success here.
                    Email.SendEmail(False, LicenceNo, SMTPSender, SMTPSenderName, BackupEmail, String.Empty, String.Empty, "Backup OK (" & LicenceNo & " " & LicenceName & ")", e.Result)
                    If Result IsNot Nothing Then Result.Invoke(True, e.Result)
                Else
                    ' Any exception thrown in SendBackup arrives here, including the
                    ' WarningExceptions and the email failure rethrown at the end.
                    Email.SendEmail(False, LicenceNo, SMTPSender, SMTPSenderName, BackupEmail, String.Empty, String.Empty, "Backup feilet! (" & LicenceNo & " " & LicenceName & ")", e.Error.Message)
                    If Result IsNot Nothing Then Result.Invoke(False, e.Error.Message)
                End If
            End If
        End Sub
    End Class
    Private Shared Sub SendBackup(sender As Object, e As DoWorkEventArgs)
        Dim args As SendBackupArguments = DirectCast(e.Argument, SendBackupArguments)
        ' Every route, FTP included, stops here when the email address is empty, before any
        ' connection is made.
        If args.BackupEmail = String.Empty Then
            e.Result = "Det er ikke angitt noen e-post adresse."
            Exit Sub
        End If
        Dim Worker As BackgroundWorker = DirectCast(sender, BackgroundWorker)

        ' This connection is not in a Using block; each exit path below closes it itself.
        Dim dbc As New SqlConnection(CurrentDatabase)
        Dim cmd As SqlClient.SqlCommand = dbc.CreateCommand
        cmd.CommandTimeout = 600
        Worker.ReportProgress(0, "Leser backupfil fra disk på SQL server...")
        cmd.CommandText = "SELECT SERVERPROPERTY('productversion')"
        dbc.Open()

        Dim ver As Version
        Try
            ver = New Version(CType(cmd.ExecuteScalar, String))
        Catch exVer As Exception
            ver = New Version(0, 0)
        End Try

        ' An unparsable version becomes 0.0 and is rejected here too. The thrown WarningException
        ' becomes e.Error.
        If ver.Major < 9 Then
            dbc.Close()
            Throw New WarningException("Du må oppgradere din SQL server for å benytte sending av backup." & vbNewLine & vbNewLine & "Henting av data fra SQL til klient fungerer på SQL Server 2005 og høyere.")
        End If
        ' OPENROWSET BULK with SINGLE_BLOB returns the whole server-side file as one binary column
        ' in one row. The path sits inside a string literal, so single quotes are doubled.
        cmd.CommandText = "Select * from OPENROWSET(BULK N'" & Replace(args.FileName, "'", "''") & "', SINGLE_BLOB) as bck"
        ' GetTempFileName creates an empty file, so opening it in Append mode still writes from
        ' the start.
        Dim TempFile As String = Path.GetTempFileName()
        Dim ts As New FileStream(TempFile, FileMode.Append)
        Dim ms As New BinaryWriter(ts)
        Dim dr As SqlDataReader = Nothing
        ' Data is copied in 1000-byte pieces; the byte offset Fraadress tracks how much has been
        ' read.
        Dim BufferLen As Integer = 1000
        Dim Buffer(BufferLen - 1) As Byte
        Dim Fraadress As Long
        Dim MeldLength As Long
        Dim ChunkSize As Long
        Try
            ' SequentialAccess streams the blob instead of buffering the whole column, which
            ' requires GetBytes offsets to move forward only.
            dr = cmd.ExecuteReader(CommandBehavior.SequentialAccess)
        Do While dr.Read
            ' GetBytes with a Nothing buffer returns the total length of the column, which drives
            ' the megabyte label and the percentage.
            MeldLength = dr.GetBytes(0, 0, Nothing, 0, 0)
            ChunkSize = dr.GetBytes(0, Fraadress, Buffer, 0, BufferLen)
            Worker.ReportProgress(0, "Mottar backupdata fra SQL server... " & (MeldLength / 1024 / 1024).ToString("0.0") & "Mb")

            ' A full buffer means more data may follow. Example for a 2500-byte file: two full
            ' 1000-byte chunks are written in the loop, the third read returns 500 and ends it,
            ' and the write after the loop stores those 500. For exactly 2000 bytes the third read
            ' returns 0 and nothing more is written.
            Do While ChunkSize = BufferLen
                ms.Write(Buffer)
                ms.Flush()
                Fraadress += ChunkSize
                ' Percentage is bytes read over total; with 2000 of 2500 read it reports 80.
                Worker.ReportProgress(CInt(Fraadress / MeldLength * 100))
                ' On cancel the streams, reader and connection are released and the partial temp
                ' file deleted before returning with e.Cancel set.
                If Worker.CancellationPending Then
                    ms.Dispose()
                    ts.Dispose()
                    dr.Close()
                    dbc.Close()
                    e.Cancel = True
                    File.Delete(TempFile)
                    Exit Sub
                End If
                ChunkSize = dr.GetBytes(0, Fraadress, Buffer, 0, BufferLen)
            Loop
            ms.Write(Buffer, 0, ChunkSize)
            ms.Flush()
            ' The temp file writers are disposed here, after the single blob row, so the file is
            ' complete before it is reopened for zipping.
            ms.Dispose()
            ts.Dispose()
        Loop
        Catch
            ms.Dispose()
            ts.Dispose()
            If dr IsNot Nothing Then dr.Close()
            dbc.Close()
            File.Delete(TempFile)
            Throw
        End Try
        dr.Close()
        dbc.Close()
        ' A zero length means no row or an empty blob, which is reported with a WarningException
        ' naming the file.
        If MeldLength = 0 Then
            File.Delete(TempFile)
            Throw New WarningException("Fant ikke " & args.FileName & " på sql serveren")
        End If
        Worker.ReportProgress(0, "Pakker backupdata..." & (MeldLength / 1024 / 1024).ToString("0.0") & "Mb")
        ' The zip goes to the temp folder under the backup's file name with a .zip extension:
        ' Shop.bak becomes Shop.zip.
        Dim TempZip As String = IO.Path.Combine(Path.GetTempPath, IO.Path.ChangeExtension(Path.GetFileName(args.FileName), ".zip"))

        Using Zip As IO.Compression.ZipArchive = System.IO.Compression.ZipFile.Open(TempZip, IO.Compression.ZipArchiveMode.Create)
            ' The archive holds one entry, named after the original backup file.
            Dim zipEntry As IO.Compression.ZipArchiveEntry = Zip.CreateEntry(Path.GetFileName(args.FileName))

            Using fs As Stream = File.OpenRead(TempFile)
                Using zipStream As Stream = zipEntry.Open()
                    Dim breadsize As Integer
                    Dim breadtotal As Long = 0
                    Dim bToRead As Long
                    bToRead = fs.Length
                    Dim b As Byte()
                    b = New Byte(65536) {}
                    ' Copies until the number of bytes read equals the temp file's length,
                    ' reporting the percentage after each 64 KB block.
                    Do While breadtotal < bToRead
                        breadsize = fs.Read(b, 0, 65536)
                        breadtotal += breadsize
                        zipStream.Write(b, 0, breadsize)
                        Worker.ReportProgress(breadtotal / bToRead * 100)
                        ' Leaving the loop lets the Using blocks close the partial zip; the cancel
                        ' is finished after the temp file is deleted.
                        If Worker.CancellationPending Then
                            e.Cancel = True
                            Exit Do
                        End If
                    Loop
                End Using
            End Using
        End Using
        ' The unzipped copy is no longer needed whether or not the zip finished.
        File.Delete(TempFile)

        ' Cancellation during zipping ends here, with the incomplete zip removed.
        If Worker.CancellationPending Then
            e.Cancel = True
            File.Delete(TempZip)
            Exit Sub
        End If

        If If(args.FTPAddress, String.Empty).StartsWith("sftp://", StringComparison.OrdinalIgnoreCase) Then
            ' En sftp://-adresse lastes opp med SSH (StoreFile); katalogen og porten er som for FTP.
            Worker.ReportProgress(0, "Laster opp backup til SFTP... ")
            Dim ServerFileName As String = Path.ChangeExtension(Path.GetFileName(args.FileName), ".zip")
            Dim u As New UriBuilder(args.FTPAddress)
            If args.FTPPort > 0 Then u.Port = args.FTPPort
            If args.FTPCatalog <> String.Empty Then u.Path = u.Path.TrimEnd("/"c) & "/" & args.FTPCatalog
            ' The whole zip is loaded into memory and handed to StoreFile.CreateFile with the
            ' target name and credentials.
            Using data As New MemoryStream(File.ReadAllBytes(TempZip))
                StoreFile.CreateFile(u.Uri, ServerFileName, args.FTPUser, args.FTPPassword, data)
            End Using
            ' Reaching this line means CreateFile returned without an exception, and the result
            ' text names the uploaded file.
            File.Delete(TempZip)
            e.Result = "Backup OK. " & vbNewLine & "Backup er lastet opp til SFTP som " & ServerFileName
            Exit Sub
        End If
        ' Plain FTP route. Without any address the code falls through to the email route below.
        If args.FTPAddress <> String.Empty Then
            Worker.ReportProgress(0, "Laster opp backup til FTP... ")
            Dim ServerFileName As String = Path.ChangeExtension(Path.GetFileName(args.FileName), ".zip")
            ' The upload first goes to a per-machine, per-session temporary name and is renamed
            ' once complete. With computer PC1 and session 2, Shop.bak gives the final name
            ' Shop.zip and the temporary name Shop.PC12.zip, because ChangeExtension inserts the
            ' dot.
            Dim TempFileName As String = Path.ChangeExtension(Path.GetFileName(args.FileName), My.Computer.Name & Process.GetCurrentProcess().SessionId.ToString() & ".zip")
            Dim Zip As New FileStream(TempZip, FileMode.Open)
            Dim FTP As New Ftp
            FTP.Server = args.FTPAddress
            If args.FTPCatalog <> String.Empty Then
                FTP.Server &= "/" & args.FTPCatalog
            End If
            FTP.User = args.FTPUser
            FTP.Password = args.FTPPassword
            FTP.Port = args.FTPPort

            ' The buffer is one hundredth of the zip size, so each block advances progress by
            ' about 1%. A 5,000,000-byte zip uses 50,000-byte blocks, about 100 writes.
            Dim BufferSize As Long = Zip.Length / 100
            Dim UploadBuffer(BufferSize - 1) As Byte
            ' The first block is read before the retry loop so a first attempt can start writing
            ' straight away.
            Dim BlockSize As Long = Zip.Read(UploadBuffer, 0, BufferSize)
            Dim TotOver As Long = 0
            Dim Retries As Integer = 0
            Dim Retrying As Boolean
            ' Each pass is one upload attempt. The loop ends only through Exit Sub (success,
            ' warning or cancel) or a rethrown exception.
            Do
                Worker.ReportProgress(0, "Laster opp backup til FTP... " & (Zip.Length / 1024 / 1024).ToString("0.0") & "Mb")
                Dim uplf As IO.Stream
                Retrying = False
                Try
                    ' TotOver above zero means an earlier attempt sent data, so the remote
                    ' temporary file's size decides how to resume. Example: 300,000 bytes were
                    ' sent and the server holds 250,000, so the code appends and rereads from
                    ' 250,000. If the server reports more than was sent, the upload restarts from
                    ' zero.
                    If TotOver > 0 Then
                        Dim ExistingLength As Long = FTP.FileSize(TempFileName)
                        If ExistingLength > TotOver Then
                            uplf = FTP.UploadFile(TempFileName)
                            Zip.Position = 0
                            TotOver = 0
                        Else
                            uplf = FTP.AppendFile(TempFileName)
                            Zip.Position = ExistingLength
                        End If

                        ' The block read before the failure may not match the new position, so it
                        ' is read again.
                        BlockSize = Zip.Read(UploadBuffer, 0, BufferSize)
                    Else
                        uplf = FTP.UploadFile(TempFileName)
                    End If
                    Do While BlockSize > 0
                        ' Exit Sub inside Try still runs the Finally below, which closes the FTP
                        ' stream and deletes the local zip.
                        If Worker.CancellationPending Then
                            e.Cancel = True
                            Exit Sub
                        End If
                        ' TotOver counts bytes written in this run and feeds both the progress
                        ' percentage and the resume check.
                        uplf.Write(UploadBuffer, 0, BlockSize)
                        TotOver += BlockSize
                        Worker.ReportProgress((TotOver / Zip.Length * 100))
                        BlockSize = Zip.Read(UploadBuffer, 0, BufferSize)

                    Loop
                    ' The previous backup under the final name is deleted before renaming. If that
                    ' fails, the upload is kept under its temporary name and reported as a
                    ' warning, not an error.
                    Try
                        FTP.DeleteFile(ServerFileName)
                    Catch exdel As Exception
                        e.Result = "Backup advarsel. " & vbNewLine & "Backup er lastet opp til FTP, men eksisterende backupfil kunne ikke slettes. " & vbNewLine & "Backupen er lagret som " & TempFileName
                        Exit Sub
                    End Try
                    Try
                        ' A failed rename also leaves the complete upload under the temporary name
                        ' and ends with a warning result.
                        FTP.RenameFile(TempFileName, ServerFileName)
                    Catch exrename As Exception
                        e.Result = "Backup advarsel. " & vbNewLine & "Backup er lastet opp til FTP, men backupfil kunne ikke omdøpes. " & vbNewLine & "Backupen er lagret som " & TempFileName
                        Exit Sub
                    End Try
                    e.Result = "Backup OK. " & vbNewLine & "Backup er lastet opp til FTP som " & ServerFileName
                    Exit Sub
                Catch ex As Exception
                    Dim we As System.Net.WebException = TryCast(ex, System.Net.WebException)
                    If we IsNot Nothing Then
                        If we.Status = System.Net.WebExceptionStatus.ProtocolError Then
                            Dim ftpWebResponse As System.Net.FtpWebResponse = TryCast(we.Response, System.Net.FtpWebResponse)
                            If ftpWebResponse IsNot Nothing Then
                                Select Case ftpWebResponse.StatusCode
                                    Case System.Net.FtpStatusCode.NeedLoginAccount, System.Net.FtpStatusCode.NotLoggedIn, System.Net.FtpStatusCode.AccountNeeded
                                        ' This rethrow happens with Retrying still False, so the
                                        ' Finally deletes the local zip before the error reaches
                                        ' RunWorkerCompleted.
                                        Throw
                                    Case Else
                                End Select
                            End If
                        End If
                    End If
                    If Retries > 10 Then Throw
                    ' The countdown runs from 30 down to 0, 31 one-second waits, checking for
                    ' cancel and showing the seconds left each time.
                    For t = 30 To 0 Step -1
                        If Worker.CancellationPending Then
                            e.Cancel = True
                            Exit Sub
                        End If
                        Worker.ReportProgress((TotOver / Zip.Length * 100), "FTP feil! Prøver på nytt (" & t & ")")
                        System.Threading.Thread.Sleep(1000)
                    Next
                    Retries += 1
                    ' Setting Retrying keeps the Finally from disposing the zip stream and
                    ' deleting the file that the next attempt must read.
                    Retrying = True
                Finally
                    ' Runs after every attempt, successful or not, so the next pass opens a fresh
                    ' upload or append stream.
                    FTP.CloseStream()
                    If Not Retrying Then
                        Zip.Dispose()
                        File.Delete(TempZip)
                    End If
                End Try
            Loop
        End If
        ' Email route, used when no FTP or SFTP address is set; the zip is sent as an attachment.
        Worker.ReportProgress(0, "Sender backup på e-post til " & args.BackupEmail)
        ' The reporter receives the asynchronous completion event, and this thread polls its
        ' Finished field once a second.
        Dim EmailAsyncReporter As New EmailAsyncReporter
        With New Email
            ' The same state token is passed to SendEmailAsync and to CancelAsyncEmail so the
            ' cancel applies to this send.
            Dim state As String = "Ct"
            AddHandler .SendEmailAsyncResult, AddressOf EmailAsyncReporter.SendCompleted
            .SendEmailAsync(False, args.LicenceNo, args.SMTPSender, args.SMTPSenderName, args.BackupEmail, "Backup av " & args.LicenceNo & " - " & args.LicenceName, "Backup er lagt ved...", state, New no.galderel.webservices.EmailAttachment() {Email.MakeAttachment(TempZip, Nothing, no.galderel.webservices.AttachmentTypeEnum.Unknown, 0)})
            ' The zip is deleted as soon as SendEmailAsync returns, before completion is
            ' confirmed.
            File.Delete(TempZip)
            ' Each pass repeats the status text and checks for cancellation; a cancel asks Email
            ' to abandon the send and ends the worker.
            Do While Not EmailAsyncReporter.Finished
                Worker.ReportProgress(0, "Sender backup på e-post til " & args.BackupEmail)
                If Worker.CancellationPending Then
                    .CancelAsyncEmail(state)
                    e.Cancel = True
                    Exit Sub
                End If
                System.Threading.Thread.Sleep(1000)
            Loop
            ' An empty or whitespace reporter result means success. Any other text is stored and
            ' then thrown, so RunWorkerCompleted reports the message through e.Error.
            If String.IsNullOrWhiteSpace(EmailAsyncReporter.Result) Then
                e.Result = "Backup er sendt på e-post."
            Else
                e.Result = "Backup er ikke sendt på e-post. " & vbNewLine & "(" & EmailAsyncReporter.Result & ")"
                Throw New Exception(EmailAsyncReporter.Result)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Collects the asynchronous email outcome. Its fields are written by the completion callback
    ''' and read by the polling loop in SendBackup.
    ''' </summary>
    Private Class EmailAsyncReporter
        Public Finished As Boolean
        Public Cancelled As Boolean
        Public Result As String
        ''' <summary>
        ''' Finished is set last, after Result, so the polling loop sees the outcome once it stops
        ''' waiting.
        ''' </summary>
        Public Sub SendCompleted(sender As Object, e As Email.SendEmailAsyncResultEventArgs)
            If e.Cancelled Then
                Cancelled = True
            End If
            Result = e.EmailResult
            Finished = True
        End Sub
    End Class
    ''' <summary>
    ''' Restores the current database from a backup file on the server and returns String.Empty or a
    ''' failure message. It reads the logical file names in the backup and the physical paths of the
    ''' current database, then restores over the existing files from a connection to master. Finally
    ''' it deletes every row of that database's users table.
    ''' </summary>
    Public Shared Function RestoreDatabase(ByVal Filename As String) As String
        Dim sc As New SqlConnection(CurrentDatabase)
        Try
            sc.Open()
            Dim sql As SqlClient.SqlCommand = sc.CreateCommand
            sql.Parameters.AddWithValue("FileName", Filename)
            sql.Parameters.AddWithValue("Destination", DataBaseName(CurrentDatabase))

            ' RESTORE FILELISTONLY returns one row per file: column 0 the logical name, 1 the
            ' physical path, 2 the type, 'D' for data and 'L' for log. With several data files
            ' only the last one is kept.
            sql.CommandText = "Restore filelistonly from disk=@filename"
            Dim dr As SqlClient.SqlDataReader = sql.ExecuteReader()
            Dim Mdf As String = String.Empty
            Dim Ldf As String = String.Empty
            Dim MdfDest As String = String.Empty
            Dim LdfDest As String = String.Empty

            Do While dr.Read
                If dr.GetString(2) = "D" Then
                    Mdf = dr.GetString(0)
                ElseIf dr.GetString(2) = "L" Then
                    Ldf = dr.GetString(0)
                End If
            Loop
            dr.Close()

            ' The current database's own files become the restore targets. Rows with bit &H40 set
            ' in status are taken as the log file and all others as the data file.
            sql.CommandText = "Select filename, status from sysfiles"
            dr = sql.ExecuteReader
            Do While dr.Read
                If (dr.GetInt32(1) And &H40) = &H40 Then
                    LdfDest = dr.GetString(0).Trim
                Else
                    MdfDest = dr.GetString(0).Trim
                End If
            Loop
            dr.Close()

            sc.Close()
            ' Pooled connections to the database would keep it in use, so the pools are cleared
            ' before the restore, which needs the database free.
            SqlConnection.ClearPool(sc)
            SqlConnection.ClearAllPools()
            ' The connection switches to master by replacing the database name text in
            ' CurrentDatabase, since a session cannot restore the database it is using.
            sc.ConnectionString = CurrentDatabase.Replace(sc.Database, "Master")
            sc.Open()
            sql.Parameters.AddWithValue("Mdf", Mdf)
            sql.Parameters.AddWithValue("MdfDest", MdfDest)
            sql.Parameters.AddWithValue("Ldf", Ldf)
            sql.Parameters.AddWithValue("LdfDest", LdfDest)
            ' WITH REPLACE overwrites the existing database, and each MOVE puts the backup's
            ' logical file on the current database's physical path. Ten minutes are allowed.
            sql.CommandText = "Restore database @Destination from disk=@Filename with replace, move @Mdf to @MdfDest, move @Ldf to @LdfDest"
            sql.CommandTimeout = 600
            sql.ExecuteNonQuery()
            ' Runs against the restored database through a three-part name, while the connection
            ' is still on master.
            sql.CommandText = "Delete from " & DataBaseName(CurrentDatabase) & "..users"
            sql.ExecuteNonQuery()
            Return String.Empty
        Catch ex As Exception
            Return "Restore feilet." & vbNewLine & "(" & ex.Message & ")"
        Finally
            sc.Close()
        End Try

    End Function
    ''' <summary>
    ''' Copies Source into a database named Destination by a full backup to a fixed file name, which
    ''' the server resolves, and a restore under the new name. Then it stores logo in Destination's
    ''' setup table. Errors are not caught here; the connection is closed in Finally and the
    ''' exception reaches the caller.
    ''' </summary>
    Public Shared Sub CopyDatabase(Source As String, Destination As String, logo As Image)
        Dim sc As New SqlConnection(CurrentDatabase)
        Try
        sc.Open()
        Dim sql As SqlClient.SqlCommand = sc.CreateCommand
        sql.Parameters.AddWithValue("Source", Source)
        sql.Parameters.AddWithValue("Destination", Destination)
        ' The same file name is used on every call, and WITH INIT overwrites it each time.
        sql.Parameters.AddWithValue("FileName", "ALTALIOTempDemo.DAT")
        sql.CommandText = "Backup database @Source to disk=@Filename with init"
        sql.ExecuteNonQuery()

        sql.CommandText = "Restore filelistonly from disk=@FileName"
        Dim dr As SqlClient.SqlDataReader = sql.ExecuteReader()
        Dim Mdf As String = String.Empty
        Dim Ldf As String = String.Empty
        Dim Path As String = String.Empty

        Do While dr.Read
            If dr.GetString(2) = "D" Then
                Mdf = dr.GetString(0)
                ' The new database's files go in the same folder as the source's data file.
                Path = IO.Path.GetDirectoryName(dr.GetString(1))
            ElseIf dr.GetString(2) = "L" Then
                Ldf = dr.GetString(0)
            End If
        Loop
        dr.Close()
        sql.Parameters.AddWithValue("Mdf", Mdf)
        ' Example: with folder D:\Data and Destination Demo the files become D:\Data\Demo.MDF and
        ' D:\Data\Demo_Log.Ldf.
        sql.Parameters.AddWithValue("MdfDest", Path & "\" & Destination & ".MDF")
        sql.Parameters.AddWithValue("Ldf", Ldf)
        sql.Parameters.AddWithValue("LdfDest", Path & "\" & Destination & "_Log.Ldf")
        sql.CommandText = "Restore database @Destination from disk=@Filename with replace, move @Mdf to @MdfDest, move @Ldf to @LdfDest"
        sql.ExecuteNonQuery()

        ' Destination is bracket-quoted with ']' doubled, and setup is reached through a
        ' three-part name, so every row gets the same logo.
        sql.CommandText = "Update [" & Replace(Destination, "]", "]]") & "]..setup set logo=@Logo"
        sql.Parameters.Add("Logo", SqlDbType.Image)
        Dim ms As New MemoryStream
        Dim myEncoderParameters As New Imaging.EncoderParameters(1)
        myEncoderParameters.Param(0) = New Imaging.EncoderParameter(Imaging.Encoder.Quality, 90L)
        Dim pngCodecInfo As Imaging.ImageCodecInfo = Nothing
        ' Searches the installed encoders for PNG; the quality parameter prepared above is passed
        ' to it.
        For Each ici As Imaging.ImageCodecInfo In Imaging.ImageCodecInfo.GetImageEncoders
            If ici.FormatID = Imaging.ImageFormat.Png.Guid Then
                pngCodecInfo = ici
                Exit For
            End If
        Next
        ' Without a PNG encoder the logo is saved as GIF, which needs no encoder parameters.
        If pngCodecInfo Is Nothing Then
            logo.Save(ms, Imaging.ImageFormat.Gif)
        Else
            logo.Save(ms, pngCodecInfo, myEncoderParameters)
        End If
        ' The encoded bytes are bound to the image-typed parameter added above.
        sql.Parameters("Logo").Value = ms.ToArray
        sql.ExecuteNonQuery()
        Finally
            sc.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Raised by CopyDatabaseWithNoHistory with progress text before and after each table copy.
    ''' </summary>
    Public Shared Event StatusChanged(ByVal Status As String)
    ''' <summary>
    ''' Copies all rows of the listed tables from database Source into the current database, one
    ''' INSERT...SELECT per table in array order. Columns come from the current database's
    ''' definitions, and an error in any table stops the copy. Rows already copied stay, since no
    ''' transaction wraps the loop.
    ''' </summary>
    Public Shared Sub CopyDatabaseWithNoHistory(ByVal Source As String)

        ' Only these tables are copied, in this order, so a table whose rows need rows in another
        ' table must come after it here.
        Dim Tables As String() = {"BookingAccountMappings", "OpeningHours", "PurchaseLists", "PurchaseListItems", "SetupUI", "ArticleCategories1", "ArticleCategories2", _
                                  "ArticleCategories3", "ArticleCategories4", "ArticleCategories5", "ArticleCategories6", "ArticleCategories7", "ArticleCategories8", "ArticleCategories9", _
                                  "ArticleCategories10", "ArticleCategories11", "ArticleCategories12", "ArticleCategories13", "WebArticleGroup1s", "WebArticleGroup2s", _
                                  "WebArticleGroup3s", "ShippingMethods", "Countries", "SetupFactoring", "LabelLayouts", "LabelLayoutFields", _
                                  "Units", "RoundingRules", "ImportDefinitions", "ImportFields", "AcObjects", "PostalCodes", _
                                  "ArticleStockLookups", "ProductLines", "Manufacturers", "PrintFields", "CustomMessages", "OrderTemplates", "OrderDocuments", _
                                  "OrderTemplateAutoFields", "Departments", "Colors", "Sizes", "Locations", "Projects", "SetupClient", "OrderLineRules", "SetupPrinting", _
                                  "MainGroups", "ArticleGroupAlternatives", "CustomerGroups", "CustomerGroup2s", "Currencies", _
                                  "Employees", "Suppliers", "SupplierEdis", "Vats", "PostingGroups", "ExternalDatabases", "ExtDbPostingGroupDefaults", _
                                  "ArticleGroup2s", "ArticleGroup3s", "Articles", "ComboDiscounts", "ComboDiscountLines", "ClientRules", _
                                  "SizeColors", "ArticleAlternatives", "ITUCards", _
                                  "Components", "Favourites", "PaymentTerms", "PostingGroupLines", "Customers", _
                                  "CustomerDiscounts", "VatRules", "Setup", "EanNos", _
                                  "ValidCustomerArticleGroup2s", "ButtonMaps", "MapButtons", _
                                  "ResourceAllocationGroup1s", "ResourceAllocationGroup2s", "ResourceAllocationStatus1", _
                                  "ResourceAllocationStatus2", "Resources", "ResourceAvailability", "ResourceUnavailability", _
                                  "ArticleAdditions", "ArticleAdditionLines", "OrderLineArticleNoSearchOrders", "Denominations", "RegionalInfo"}

        RaiseEvent StatusChanged("Starter kopiering")
        Using db As SqlConnection = New SqlConnection(CurrentDatabase)
            Using c As SqlCommand = New SqlCommand("", db)
                c.CommandTimeout = 300
                db.Open()

                For Each Tabell In Tables
                    Dim Kolonner As New List(Of String)
                    ' Columns are read from the destination's INFORMATION_SCHEMA, and timestamp
                    ' columns are left out because their values cannot be inserted explicitly.
                    ' Source must have every column listed.
                    c.CommandText = "select COLUMN_NAME from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME = '" & Tabell & "' and data_type <>'timestamp'"
                    Using Rd As SqlDataReader = c.ExecuteReader
                        Do While Rd.Read
                            Kolonner.Add(Rd.GetString(0))
                        Loop
                    End Using
                    ' Tables with an identity column need IDENTITY_INSERT around the insert so the
                    ' source's key values are kept.
                    c.CommandText = "select count(*) from sys.identity_columns where object_id=object_id('" & Tabell & "')"
                    If c.ExecuteScalar = 0 Then
                        ' Example: table Units, source OldDb and columns Id,Name give "Insert into
                        ' Units (Id,Name) select Id,Name from OldDb..Units".
                        c.CommandText = String.Format("Insert into {0} ({2}) select {2} from {1}..{0}", Tabell, Source, Join(Kolonner.ToArray, ","))
                    Else
                        c.CommandText = String.Format("SET IDENTITY_INSERT {0} ON;Insert into {0} ({2}) select {2} from {1}..{0};SET IDENTITY_INSERT {0} OFF", Tabell, Source, Join(Kolonner.ToArray, ","))
                    End If
                    RaiseEvent StatusChanged("Kopierer nå tabell " & Tabell)
                    Try
                        Dim RR As Integer
                        RR = c.ExecuteNonQuery
                        RaiseEvent StatusChanged(RR & " rader kopiert til tabell " & Tabell)
                    Catch ex As Exception
                        ' The error is rethrown with the table name added and the original as
                        ' inner exception, which ends the whole copy.
                        Throw New Exception(String.Format("Feilet ved kopiering av {0} ({1})", Tabell, ex.Message), ex)
                    End Try

                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Reports whether a connection can be opened. An empty string returns False at once, a zero or
    ''' negative Timeout becomes 15 seconds, and any open failure returns False.
    ''' </summary>
    Public Shared Function CheckConnectionString(ByVal ConnectionString As String, Timeout As Integer) As Boolean
        If ConnectionString = String.Empty Then Return False
        If Timeout <= 0 Then Timeout = 15
        Dim dbc As New SqlConnection(ConnectionString & ";Connection Timeout=" & Timeout.ToString)
        Try
            dbc.Open()
        Catch ex As Exception
            Return False
        End Try
        dbc.Close()
        Return True
    End Function
    ''' <summary>
    ''' Checks sysdatabases for the name. No row makes ExecuteScalar return Nothing, which the
    ''' late-bound comparison with 0 treats as equal, so a missing database yields False.
    ''' </summary>
    Public Shared Function DbExists(ByVal Database As String) As Boolean
        Using dbc As New SqlConnection(CurrentDatabase)
            Using cmd As New SqlCommand("select dbid from sysdatabases where name=@name", dbc)
                dbc.Open()
                cmd.Parameters.AddWithValue("name", Database)
                If cmd.ExecuteScalar = 0 Then
                    Return False
                Else
                    Return True
                End If
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Creates a database under a bracket-quoted name and turns AUTO_CLOSE off, so the server keeps
    ''' it open between connections.
    ''' </summary>
    Public Shared Sub CreateDatabaseOnCurrentServer(ByVal Database As String)
        Using dbc As New SqlConnection(CurrentDatabase)
            Dim quotedName As String = "[" & Replace(Database, "]", "]]") & "]"
            Using cmd As New SqlCommand("Create Database " & quotedName & ";ALTER DATABASE " & quotedName & " SET AUTO_CLOSE OFF", dbc)
                dbc.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Integrated-security form: empty credentials select SSPI in the four-argument overload.
    ''' </summary>
    Public Shared Function CreateDataBase(ByVal Server As String, ByVal DataBase As String) As String
        Return CreateDataBase(Server, DataBase, String.Empty, String.Empty)
    End Function
    ''' <summary>
    ''' Connects to master on Server with Windows or SQL credentials and creates DataBase if
    ''' sysdatabases lacks it. It returns a connection string for that database with the same
    ''' credentials. The name restriction applies only when the database is created, since the name
    ''' is then inserted unquoted; an existing database of any name just gets its string returned.
    ''' </summary>
    Public Shared Function CreateDataBase(ByVal Server As String, ByVal DataBase As String, ByVal User As String, ByVal Password As String) As String
        Dim CreateConnectionstring As String = "Server=" & Server & ";Database=Master"
        If User = String.Empty Then
            CreateConnectionstring &= ";Integrated Security=SSPI"
        Else
            CreateConnectionstring &= ";User=" & User & ";Password=" & Password
        End If
        Dim dbc As New SqlConnection(CreateConnectionstring)
        Dim cmd As SqlCommand = dbc.CreateCommand
        cmd.Parameters.AddWithValue("name", DataBase)
        cmd.CommandText = "select dbid from sysdatabases where name=@name"
        dbc.Open()
        If cmd.ExecuteScalar = 0 Then
            ' Any character outside letters, digits and underscore, spaces included, causes an
            ' ArgumentException before anything is created.
            If Regex.IsMatch(DataBase, "[^a-zA-Z0-9_]") Then
                dbc.Close()
                Throw New ArgumentException("Database navn kan kun inneholde bokstaver, tall og _")
            End If
            cmd.CommandText = "Create Database " & DataBase & ";ALTER DATABASE " & DataBase & " SET AUTO_CLOSE OFF"
            cmd.ExecuteNonQuery()
        End If
        dbc.Close()
        If User = String.Empty Then
            Return "Server=" & Server & ";Database=" & DataBase & ";Integrated Security=SSPI"
        Else
            Return "Server=" & Server & ";Database=" & DataBase & ";User=" & User & ";Password=" & Password
        End If
    End Function
    ''' <summary>
    ''' Shared connection string used by most methods in this class.
    ''' </summary>
    Public Shared Property CurrentDatabase() As String
        Get
            Return mCurrentDatabase
        End Get
        Set(ByVal Value As String)
            mCurrentDatabase = Value
        End Set
    End Property
    ''' <summary>
    ''' Scans ';'-separated key=value pairs for the key USER, matched without case. Keys are not
    ''' trimmed, so " User=x" with a leading space is missed, and only the spelling User is
    ''' recognised. The value stops at the next '='.
    ''' </summary>
    Public Shared ReadOnly Property UserName(ByVal ConnectionString As String) As String
        Get
            Dim Parts() As String = Split(ConnectionString, ";")
            For Each Item As String In Parts
                If UCase(Split(Item, "=")(0)) = "USER" Then Return Split(Item, "=")(1)
            Next
            Return String.Empty
        End Get
    End Property
    Public Shared ReadOnly Property Password(ByVal ConnectionString As String) As String
        Get
            Dim Parts() As String = Split(ConnectionString, ";")
            For Each Item As String In Parts
                ' Split with a limit of 2 keeps everything after the first '=': "Password=a=b"
                ' gives "a=b", where the same text under UserName's parsing would give "a".
                If UCase(Split(Item, "=")(0)) = "PASSWORD" Then Return Split(Item, "=", 2)(1)
            Next
            Return String.Empty
        End Get
    End Property
    ''' <summary>
    ''' Recognises only the Database keyword; a connection string that names its database with
    ''' another keyword returns an empty string.
    ''' </summary>
    Public Shared ReadOnly Property DataBaseName(ByVal ConnectionString As String) As String
        Get
            Dim Parts() As String = Split(ConnectionString, ";")
            For Each Item As String In Parts
                If UCase(Split(Item, "=")(0)) = "DATABASE" Then Return Split(Item, "=")(1)
            Next
            Return String.Empty
        End Get
    End Property
    ''' <summary>
    ''' Recognises only the Server keyword; other spellings of the server key return an empty
    ''' string.
    ''' </summary>
    Public Shared ReadOnly Property ServerName(ByVal ConnectionString As String) As String
        Get
            Dim Parts() As String = Split(ConnectionString, ";")
            For Each Item As String In Parts
                If UCase(Split(Item, "=")(0)) = "SERVER" Then Return Split(Item, "=")(1)
            Next
            Return String.Empty
        End Get

    End Property
    ''' <summary>
    ''' Returns the database server's clock through getdate(), not the client's.
    ''' </summary>
    Public Shared Function GetDateTime() As DateTime

        Dim sc As New SqlConnection(CurrentDatabase)
        sc.Open()
        Dim sql As SqlClient.SqlCommand = sc.CreateCommand
        sql.CommandText = "Select getdate()"
        Dim RV As DateTime = CDate(sql.ExecuteScalar())
        sc.Close()
        Return RV
    End Function
    ''' <summary>
    ''' Runs arbitrary SQL against the current database and returns the first column of the first
    ''' row, or Nothing when there are no rows.
    ''' </summary>
    Public Shared Function ExecuteScalar(ByVal SqlQuery As String) As Object
        Using dbc As New SqlConnection(CurrentDatabase)
            Dim Command As New SqlCommand(SqlQuery, dbc)
            dbc.Open()
            Return Command.ExecuteScalar
        End Using

    End Function

    ''' <summary>
    ''' Collects identifying data about the server and database. It first makes sure table DbInfo
    ''' has a DbGuid column, then reads in one row the larger service-broker GUID of master and
    ''' msdb, the database name, server name, stored DbGuid and product version. A missing DbGuid is
    ''' generated and saved. All errors are swallowed, so fields that were not reached keep their
    ''' defaults.
    ''' </summary>
    Public Shared Function GetSqlInfo() As SqlInfo

        Dim RV As New SqlInfo
        Try
            ' Creates DbInfo, or adds its column, before the select below refers to it.
            Database.UpdateTable("DbInfo", New ColumnDef() {New ColumnDef("DbGuid", "uniqueidentifier", False)})
            Using dbc As New SqlConnection(CurrentDatabase)
                Using cmd As New SqlCommand("select (select max(service_broker_guid) from sys.databases where name='msdb' or name='master'), db_name(), serverproperty('ServerName'), (select top 1 [DbGuid] from DbInfo), SERVERPROPERTY('productversion')", dbc)
                    dbc.Open()
                    Using dr As SqlDataReader = cmd.ExecuteReader
                        If dr.Read Then
                            If Not dr.IsDBNull(0) Then
                                RV.ServerGuid = dr.GetGuid(0)
                            End If
                            If Not dr.IsDBNull(1) Then
                                RV.DbName = dr.GetString(1)
                            End If
                            If Not dr.IsDBNull(2) Then
                                RV.ServerName = dr.GetString(2)
                            End If
                            If Not dr.IsDBNull(3) Then
                                RV.DbGuid = dr.GetGuid(3)
                            End If
                            If Not dr.IsDBNull(4) Then
                                RV.ServerVersion = dr.GetString(4)
                            End If
                        Else
                            ' No row means nothing to store, so the empty info is returned without
                            ' creating a DbGuid.
                            Return RV
                        End If
                    End Using
                    ' A null DbGuid column or an empty DbInfo table leaves Guid.Empty, which
                    ' triggers creating and saving a new one.
                    If RV.DbGuid = Guid.Empty Then
                        RV.DbGuid = Guid.NewGuid
                        cmd.CommandText = "update DbInfo set DbGuid=@DbGuid"
                        cmd.Parameters.Add("DbGuid", SqlDbType.UniqueIdentifier).Value = RV.DbGuid
                        ' The update touches no rows only when DbInfo is empty, and then the GUID
                        ' is inserted as its first row.
                        If cmd.ExecuteNonQuery = 0 Then
                            cmd.CommandText = "Insert into DbInfo (DbGuid) values (@DbGuid)"
                            cmd.ExecuteNonQuery()
                        End If
                    End If
                End Using
            End Using
        Catch ex As Exception

        End Try
        Return RV

    End Function
    Public Shared Function GetDbVersion() As Version
        Dim sc As New SqlConnection(CurrentDatabase)
        sc.Open()
        Dim sql As SqlClient.SqlCommand = sc.CreateCommand
        sql.CommandText = "Select DbVersion from Setup"
        Dim RV As Version
        Try
            Dim SW As New Stopwatch
            SW.Start()
            RV = New Version(CStr(sql.ExecuteScalar()))
            SW.Stop()
            DbStatistics.InitStatistics(SW.Elapsed.Ticks)
        Catch ex As Exception
            RV = New Version(0, 0, 0, 0)
        End Try
        sc.Close()
        Return RV
    End Function
    ''' <summary>
    ''' Writes Version.ToString() into DbVersion of every Setup row, the value GetDbVersion reads
    ''' back.
    ''' </summary>
    Public Shared Sub SetDbVersion(ByVal Version As Version)
        Dim sc As New SqlConnection(CurrentDatabase)
        sc.Open()
        Dim sql As SqlClient.SqlCommand = sc.CreateCommand
        sql.CommandText = "Update Setup set DbVersion='" & Version.ToString & "'"
        sql.ExecuteNonQuery()
        sc.Close()

    End Sub
    ''' <summary>
    ''' Drops the index from the table if it exists; any error is ignored.
    ''' </summary>
    Public Shared Sub DropIndex(ByVal IndexName As String, ByVal Table As String)
        Using dbc As New SqlConnection(CurrentDatabase)
            Using cmd As New SqlClient.SqlCommand("if exists (select 1 from sys.indexes where name='" & IndexName & "' and object_id=object_id('" & Table & "')) drop index " & IndexName & " on " & Table, dbc)
                Try
                    dbc.Open()
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ' ikke håndterer feil
                End Try
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Creates an index when the name is not found. When it exists and Recreate is set, it compares
    ''' the live key and included columns with Columns and IncludeColumns and drops and rebuilds on
    ''' any difference. Servers with a major version below 9 have no INCLUDE, so included columns
    ''' are appended to the key, and with Recreate the index is always rebuilt. Nothing happens when
    ''' the table is not a user table.
    ''' </summary>
    Public Shared Sub CreateIndex(ByVal IndexName As String, ByVal Table As String, ByVal Columns As String, Optional IncludeColumns As String = "", Optional ByVal Recreate As Boolean = False)
        Dim SQL As New SqlConnection(CurrentDatabase)
        SQL.Open()
        Dim Cmd As SqlClient.SqlCommand = SQL.CreateCommand
        Cmd.CommandTimeout = 600
        Cmd.CommandText = "SELECT SERVERPROPERTY('productversion')"
        Dim ver As Version
        Try
            ver = New Version(CType(Cmd.ExecuteScalar, String))
        Catch
            ' An unreadable version falls back to 8.0, which selects the older-server syntax
            ' throughout.
            ver = New Version(8, 0)
        End Try

        Cmd.Parameters.AddWithValue("Table", Table)
        Cmd.CommandText = "Select id from sysobjects where type='U' and name=@Table"
        ' No matching user table returns Nothing, which becomes 0 and skips everything below.
        Dim TableId As Integer = Cmd.ExecuteScalar
        If TableId > 0 Then
            Cmd.CommandText = "Select count(*) from sysindexes where name='" & IndexName & "'"
            If Cmd.ExecuteScalar = 0 Then
                If String.IsNullOrEmpty(IncludeColumns) Then
                    Cmd.CommandText = "create index " & IndexName & " on " & Table & " (" & Columns & ")"
                ElseIf ver.Major < 9 Then
                    Cmd.CommandText = "create index " & IndexName & " on " & Table & " (" & Columns & "," & IncludeColumns & ")"
                Else
                    Cmd.CommandText = "create index " & IndexName & " on " & Table & " (" & Columns & ") include (" & IncludeColumns & ")"
                End If
                Cmd.ExecuteNonQuery()
            ElseIf Recreate Then
                Dim ReCreateIndex As Boolean = False
                If ver.Major < 9 Then
                    ReCreateIndex = True

                Else
                    ' Lists the index's columns in key order together with whether each is an
                    ' included column, for the comparison below.
                    Cmd.CommandText = "select sc.name, ic.is_included_column" & _
                                      " from sys.indexes as si" & _
                                      " inner join sys.index_columns as ic on ic.object_id = si.object_id and ic.index_id = si.index_id" & _
                                      " inner join sys.columns as sc on sc.object_id = ic.object_id and sc.column_id = ic.column_id" & _
                                      " where si.object_id=@TableId and si.name=@IdxName" & _
                                      " order by ic.index_column_id"
                    Cmd.Parameters.AddWithValue("TableId", TableId)
                    Cmd.Parameters.AddWithValue("IdxName", IndexName)
                    Dim DbColumns As New List(Of String)
                    Dim DbIncludedcolumns As New List(Of String)
                    Dim dr As SqlDataReader = Cmd.ExecuteReader()
                    If dr.HasRows Then
                        While dr.Read
                            If dr.GetBoolean(1) Then
                                DbIncludedcolumns.Add(dr.GetString(0))
                            Else
                                DbColumns.Add(dr.GetString(0))
                            End If
                        End While
                    End If
                    dr.Close()
                    ' Key columns must match in count and order. Expected names are trimmed and
                    ' lowercased and live names lowercased, so "A, b" matches live columns A,B.
                    Dim ExpectedColumns() As String = Columns.Split(","c)
                    If ExpectedColumns.Length <> DbColumns.Count Then
                        ReCreateIndex = True
                    Else
                        For i As Integer = 0 To ExpectedColumns.Length - 1
                            If ExpectedColumns(i).ToLower.Trim <> DbColumns(i).ToLower Then
                                ReCreateIndex = True
                                Exit For
                            End If
                        Next
                    End If
                    If Not ReCreateIndex Then
                        If String.IsNullOrEmpty(IncludeColumns) Then
                            ' An index with included columns when none are requested also counts
                            ' as different.
                            If DbIncludedcolumns.Count > 0 Then
                                ReCreateIndex = True
                            End If
                        Else
                            ExpectedColumns = IncludeColumns.Split(","c)
                            If ExpectedColumns.Length <> DbIncludedcolumns.Count Then
                                ReCreateIndex = True
                            Else
                                For i As Integer = 0 To ExpectedColumns.Length - 1
                                    If ExpectedColumns(i).ToLower.Trim <> DbIncludedcolumns(i).ToLower Then
                                        ReCreateIndex = True
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                    End If
                End If
                If ReCreateIndex Then
                    ' Older servers use the table.index form of DROP INDEX.
                    If ver.Major < 9 Then
                        Cmd.CommandText = "drop index " & Table & "." & IndexName
                    Else
                        Cmd.CommandText = "drop index " & IndexName & " on " & Table
                    End If
                    Cmd.ExecuteNonQuery()
                    If String.IsNullOrEmpty(IncludeColumns) Then
                        Cmd.CommandText = "create index " & IndexName & " on " & Table & " (" & Columns & ")"
                    ElseIf ver.Major < 9 Then
                        Cmd.CommandText = "create index " & IndexName & " on " & Table & " (" & Columns & "," & IncludeColumns & ")"
                    Else
                        Cmd.CommandText = "create index " & IndexName & " on " & Table & " (" & Columns & ") include (" & IncludeColumns & ")"
                    End If
                    Cmd.ExecuteNonQuery()
                End If
            End If
        End If
        SQL.Close()
    End Sub
    ''' <summary>
    ''' Maintains an indexed view. It creates the view WITH SCHEMABINDING and a unique clustered
    ''' index Idx_Name on ColumnToIndex. If the view exists with different text it alters it, then
    ''' adds the index when missing. The stored definition is compared as exact text with "create
    ''' view Name with schemabinding as Query", so any difference in case or spacing makes it alter
    ''' the view on every call.
    ''' </summary>
    Public Shared Sub CreateView(ByVal Name As String, ByVal Query As String, ByVal ColumnToIndex As String)
        Dim sc As New SqlConnection(CurrentDatabase)
        sc.Open()
        Dim sql As SqlCommand = sc.CreateCommand
        sql.CommandTimeout = 600
        sql.CommandText = "SELECT SERVERPROPERTY('productversion')"
        Dim ver As Version
        Try
            ver = New Version(CType(sql.ExecuteScalar, String))
        Catch
            ver = New Version(8, 0)
        End Try
        sql.Parameters.AddWithValue("name", Name)

        If ver.Major < 9 Then
            sql.CommandText = "SELECT view_definition from information_schema.views where table_name=@name"
        Else
            sql.CommandText = "SELECT SM.definition FROM sys.objects O JOIN sys.sql_modules SM ON o.object_id = SM.object_id WHERE o.type = 'V' and o.name=@name"
        End If

        ' A missing view returns no row, so CStr gives Nothing and the create branch runs.
        Dim currentQuery As String = CStr(sql.ExecuteScalar())

        sql.Parameters.Clear()
        ' Sets the session options an indexed view needs. They stay in effect on this connection
        ' for the create, alter and index statements that follow.
        sql.CommandText = "SET NUMERIC_ROUNDABORT OFF;SET ANSI_PADDING, ANSI_WARNINGS, CONCAT_NULL_YIELDS_NULL, ARITHABORT, QUOTED_IDENTIFIER, ANSI_NULLS ON"
        sql.ExecuteNonQuery()
        If currentQuery Is Nothing Then
            sql.CommandText = "create view " & Name & " with schemabinding as " & Query
            sql.ExecuteNonQuery()

            sql.CommandText = "create unique clustered index Idx_" & Name & " on " & Name & " (" & ColumnToIndex & ")"
            sql.ExecuteNonQuery()
        Else
            ' Altering the view drops any index on it, so the check below rebuilds Idx_Name after
            ' an alter.
            If currentQuery <> "create view " & Name & " with schemabinding as " & Query Then
                sql.CommandText = "alter view " & Name & " with schemabinding as " & Query
                sql.ExecuteNonQuery()
            End If
            sql.CommandText = "Select id from sysobjects where type='V' and name='" & Name & "'"
            Dim VId As Integer
            VId = CInt(sql.ExecuteScalar())
            sql.CommandText = "Select count(*) from sysindexes where name='Idx_" & Name & "' and id=" & VId
            If sql.ExecuteScalar = 0 Then
                sql.CommandText = "create unique clustered index Idx_" & Name & " on " & Name & " (" & ColumnToIndex & ")"
                sql.ExecuteNonQuery()
            End If
        End If
        sc.Close()
    End Sub
    ''' <summary>
    ''' Brings a table in line with the given column definitions. A missing table is created with
    ''' all columns in one statement. For an existing table each column is added when absent, or
    ''' else has its type, nullability, default and foreign key adjusted. Errors while adjusting an
    ''' existing column are swallowed per column, but create and add errors reach the caller.
    ''' </summary>
    Public Shared Sub UpdateTable(ByVal Table As String, ByVal ColumnDef() As ColumnDef)
        Dim SQL As New SqlConnection(CurrentDatabase)
        Try
        SQL.Open()
        Dim Cmd As SqlClient.SqlCommand = SQL.CreateCommand
        Cmd.CommandTimeout = 300
        Cmd.Parameters.AddWithValue("name", Table)
        Cmd.CommandText = "Select object_id from sys.objects where type='U' and name=@name"
        ' A missing table gives Nothing, which becomes 0 and selects the create branch.
        Dim TableId As Integer = Cmd.ExecuteScalar()
        If TableId = 0 Then
            ' ColumnDef(0) opens the column list, so at least one definition is required.
            Cmd.CommandText = "Create table " & Table & " (" _
                                & ColumnDef(0).ColumnName & " " & ColumnDef(0).ColumnType
            If ColumnDef(0).AllowNulls = False Then Cmd.CommandText &= " NOT NULL"
            If ColumnDef(0).StandardValue <> String.Empty Then Cmd.CommandText &= " DEFAULT " & ColumnDef(0).StandardValue
            If ColumnDef(0).Identity = True Then Cmd.CommandText &= " IDENTITY(1,1) PRIMARY KEY"
            If ColumnDef(0).ForeignTable <> String.Empty Then
                Cmd.CommandText &= " foreign key (" & ColumnDef(0).ColumnName & ") REFERENCES " & ColumnDef(0).ForeignTable & " (" & ColumnDef(0).ForeignColumn & ")"
            End If
            For t = 1 To ColumnDef.Length - 1
                Cmd.CommandText &= ", " & ColumnDef(t).ColumnName & " " & ColumnDef(t).ColumnType
                If ColumnDef(t).AllowNulls = False Then Cmd.CommandText &= " NOT NULL"
                If ColumnDef(t).StandardValue <> String.Empty Then Cmd.CommandText &= " DEFAULT " & ColumnDef(t).StandardValue
                If ColumnDef(t).Identity = True Then Cmd.CommandText &= " IDENTITY(1,1) PRIMARY KEY"
                If ColumnDef(t).ForeignTable <> String.Empty Then
                    Cmd.CommandText &= " foreign key (" & ColumnDef(t).ColumnName & ") REFERENCES " & ColumnDef(t).ForeignTable & " (" & ColumnDef(t).ForeignColumn & ")"
                End If
            Next
            Cmd.CommandText &= ")"
            Cmd.ExecuteNonQuery()
            ' Indexes are created for foreign-key columns from the second definition on; the first
            ' column gets no index here.
            For t = 1 To ColumnDef.Length - 1
                If ColumnDef(t).ForeignTable <> String.Empty Then
                    CreateIndex("IDX_" & Table & "_" & ColumnDef(t).ColumnName, Table, ColumnDef(t).ColumnName)
                End If
            Next
        Else
            For t As Integer = 0 To ColumnDef.Length - 1
                ' Reads the live column's type, size, precision, scale, nullability, computed flag
                ' and default-constraint id, with the column name embedded as a literal.
                Cmd.CommandText = "select sys.columns.column_id, sys.types.name, sys.columns.precision, sys.columns.scale, sys.columns.max_length, sys.columns.is_nullable, sys.columns.is_computed, sys.columns.default_object_id " & _
                                  "from sys.columns " & _
                                  "inner join sys.types on sys.columns.user_type_id=sys.types.user_type_id " & _
                                  "where sys.columns.object_id=" & CStr(TableId) & " " & _
                                  "and sys.columns.name='" & ColumnDef(t).ColumnName & "'"
                Dim ActualColumnId As Integer
                Dim ActualType As String
                Dim ActualIsNull As Boolean
                Dim ActualIsComp As Boolean
                Dim ActualDefaultConstraintId As Integer
                Using rd As SqlClient.SqlDataReader = Cmd.ExecuteReader
                    If rd.Read Then
                        ActualColumnId = rd.GetInt32(0)
                        ' Live types are rebuilt as text comparable to ColumnType. A max_length of
                        ' -1 gives "max"; the n-types store two bytes per character, so max_length
                        ' 100 gives nvarchar(50); decimal with precision 18 and scale 2 gives
                        ' decimal(18,2). The comparison is exact and case-sensitive, so ColumnType
                        ' must be written the same way.
                        Select Case rd.GetString(1)
                            Case "varchar", "char", "binary", "varbinary"
                                ActualType = String.Format("{0}({1})", rd.GetString(1), If(rd.GetInt16(4) = -1, "max", rd.GetInt16(4)))
                            Case "nvarchar", "nchar"
                                ActualType = String.Format("{0}({1})", rd.GetString(1), If(rd.GetInt16(4) = -1, "max", rd.GetInt16(4) \ 2))
                            Case "decimal"
                                ActualType = String.Format("{0}({1},{2})", rd.GetString(1), rd.GetByte(2), rd.GetByte(3))
                            Case Else
                                ActualType = rd.GetString(1)
                        End Select
                        ActualIsNull = rd.GetBoolean(5)
                        ActualIsComp = rd.GetBoolean(6)
                        ' default_object_id is 0 when the column has no default, which finds no
                        ' constraint below.
                        ActualDefaultConstraintId = rd.GetInt32(7)
                    Else
                        ' A value of -1 marks the column as absent, so it is added below.
                        ActualColumnId = -1
                    End If
                End Using
                If ActualColumnId = -1 Then
                    ' New columns get the same modifiers as in CREATE TABLE; a foreign key also
                    ' gets an index.
                    Cmd.CommandText = "Alter table " & Table & " add " _
                        & ColumnDef(t).ColumnName & " " & ColumnDef(t).ColumnType
                    If ColumnDef(t).AllowNulls = False Then Cmd.CommandText &= " NOT NULL"
                    If ColumnDef(t).StandardValue <> String.Empty Then Cmd.CommandText &= " DEFAULT " & ColumnDef(t).StandardValue
                    If ColumnDef(t).Identity = True Then Cmd.CommandText &= " IDENTITY(1,1) PRIMARY KEY"
                    If ColumnDef(t).ForeignTable <> String.Empty Then
                        Cmd.CommandText &= " foreign key (" & ColumnDef(t).ColumnName & ") REFERENCES " & ColumnDef(t).ForeignTable & " (" & ColumnDef(t).ForeignColumn & ")"
                    End If
                    Cmd.ExecuteNonQuery()
                    If ColumnDef(t).ForeignTable <> String.Empty Then
                        CreateIndex("IDX_" & Table & "_" & ColumnDef(t).ColumnName, Table, ColumnDef(t).ColumnName)
                    End If
                Else
                    Try
                        ' Computed columns are left untouched. Timestamp columns and identity
                        ' definitions skip the type and nullability change but still go through
                        ' the default and foreign-key checks.
                        If ActualIsComp = False Then
                            If ActualType <> "timestamp" AndAlso Not ColumnDef(t).Identity Then
                                If ActualType <> ColumnDef(t).ColumnType OrElse ActualIsNull <> ColumnDef(t).AllowNulls Then
                                    ' Before NOT NULL is imposed, existing nulls are filled with
                                    ' StandardValue, since ALTER COLUMN cannot make a column
                                    ' containing nulls non-nullable.
                                    If ActualIsNull <> ColumnDef(t).AllowNulls AndAlso ColumnDef(t).AllowNulls = False Then
                                        Cmd.CommandText = "update " & Table & " set " & ColumnDef(t).ColumnName & "=" & ColumnDef(t).StandardValue & " where " & ColumnDef(t).ColumnName & " is null"
                                        Cmd.ExecuteNonQuery()
                                    End If
                                    Cmd.CommandText = "alter table " & Table & " alter column " & ColumnDef(t).ColumnName & " " & ColumnDef(t).ColumnType
                                    If ColumnDef(t).AllowNulls = False Then
                                        Cmd.CommandText &= " NOT NULL"
                                    Else
                                        Cmd.CommandText &= " NULL"
                                    End If
                                    Cmd.ExecuteNonQuery()
                                End If
                            End If
                            If ColumnDef(t).StandardValue <> String.Empty Then
                                Dim ConstraintName As String = Nothing
                                Dim ConstraintDef As String = Nothing
                                ' Finds the column's current default by its object id; an id of 0
                                ' returns no row.
                                Cmd.CommandText = "select name, definition from sys.default_constraints where object_id=" & CStr(ActualDefaultConstraintId)
                                Using rd As SqlClient.SqlDataReader = Cmd.ExecuteReader
                                    If rd.Read Then
                                        ConstraintName = rd.GetString(0)
                                        ConstraintDef = rd.GetString(1)
                                    End If
                                End Using
                                If ConstraintDef Is Nothing Then
                                    Cmd.CommandText = "alter table " & Table & " add constraint " & Table & "_" & ColumnDef(t).ColumnName & "Dflt default " & ColumnDef(t).StandardValue & " for " & ColumnDef(t).ColumnName
                                    Cmd.ExecuteNonQuery()
                                ElseIf ConstraintDef <> "(" & ColumnDef(t).StandardValue & ")" Then
                                    Cmd.CommandText = "alter table " & Table & " drop constraint " & ConstraintName
                                    Cmd.ExecuteNonQuery()
                                    Cmd.CommandText = "alter table " & Table & " add constraint " & Table & "_" & ColumnDef(t).ColumnName & "Dflt default " & ColumnDef(t).StandardValue & " for " & ColumnDef(t).ColumnName
                                    Cmd.ExecuteNonQuery()
                                End If
                            End If
                            If ColumnDef(t).ForeignTable <> String.Empty Then
                                Cmd.CommandText = "select constraint_object_id from sys.foreign_key_columns where parent_object_id=@TableId and parent_column_id=@ColumnId"
                                ' Cmd is shared across columns, so these parameters are added once
                                ' and only their values are updated on later passes.
                                If Not Cmd.Parameters.Contains("TableId") Then
                                    Cmd.Parameters.Add("TableId", SqlDbType.Int)
                                End If
                                If Not Cmd.Parameters.Contains("ColumnId") Then
                                    Cmd.Parameters.Add("ColumnId", SqlDbType.Int)
                                End If
                                Cmd.Parameters("TableId").Value = TableId
                                Cmd.Parameters("ColumnId").Value = ActualColumnId
                                ' No row means the column has no foreign key yet. WITH NOCHECK
                                ' adds it without validating rows already in the table.
                                If Cmd.ExecuteScalar Is Nothing Then

                                    Cmd.CommandText = "alter table " & Table & " with nocheck add foreign key (" & ColumnDef(t).ColumnName & ") references " & ColumnDef(t).ForeignTable & " (" & ColumnDef(t).ForeignColumn & ")"
                                    Cmd.ExecuteNonQuery()
                                End If
                                ' Called every time; CreateIndex does nothing when an index with
                                ' that name already exists and Recreate is not set.
                                CreateIndex("IDX_" & Table & "_" & ColumnDef(t).ColumnName, Table, ColumnDef(t).ColumnName)
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Next
        End If
        Finally
            SQL.Close()
        End Try
    End Sub
    Public Shared Function CompareVersion(ByVal Version1 As Version, ByVal Version2 As Version) As Integer
        If Version1.Major > Version2.Major Then
            Return 1
        ElseIf Version1.Major < Version2.Major Then
            Return -1
        ElseIf Version1.Minor > Version2.Minor Then
            Return 1
        ElseIf Version1.Minor < Version2.Minor Then
            Return -1
        ElseIf Version1.Build > Version2.Build Then
            Return 1
        ElseIf Version1.Build < Version2.Build Then
            Return -1
        Else
            Return 0
        End If
    End Function
    Public Shared Function GetTableNameFromError(ByVal ErrorMessage As String) As String

        ' Matches "table" followed by a double or single quote, skips dot-terminated qualifiers
        ' and captures up to the next quote: for …table "dbo.Orders"… group 1 is Orders. The match
        ' is case-sensitive, and no match returns *Unknown*.
        Dim ErrorMatch As Match = Regex.Match(ErrorMessage, "table [" & Chr(34) & "']" & "(?:[^" & Chr(34) & "'\.]*\.)*([^" & Chr(34) & "']*)")
        If ErrorMatch.Success Then
            Return ErrorMatch.Groups(1).Value
        Else
            Return "*Unknown*"
        End If
    End Function
End Class
