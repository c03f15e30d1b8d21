' Checks a SQL Server instance's network and login setup through its own connection and, on
' request, repairs it. Load runs CheckSettings, which reads configuration and server-side registry
' values, walks the machine's firewall rules, and ticks checkboxes. It also records the names of
' rules that block SQL Server traffic in BlockingRuleNames. Button1_Click repairs each unticked
' item, then runs CheckSettings again. FormClosed undoes any server options that CheckSettings
' switched on.
Imports System.Data.SqlClient
Imports PELLANOR
Imports GARSATOR

Public Class SQLServerCheckerForm

    ''' <summary>
    ''' Names of inbound block rules found by CheckSettings; Button1_Click deletes each one. It is
    ''' cleared at the start of every check, so it only holds rules from the latest run.
    ''' </summary>
    Private BlockingRuleNames As New List(Of String)

    ''' <summary>
    ''' CheckSettings sets these when it turns 'show advanced options' or xp_cmdshell on, and
    ''' FormClosed turns them off again, so the server is left as the form found it.
    ''' </summary>
    Private TurnedOnAdvancedOptions As Boolean
    Private TurnedOnXpCmdShell As Boolean

    Private Sub SQLServerCheckerForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The connected server name is appended to the label's designer text.
        Me.Label1.Text &= Database.ServerName(Database.CurrentDatabase)

        ' A name without a backslash has no instance part, which means a default instance, and in
        ' that case GroupBox1 is disabled.
        If Not Database.ServerName(Database.CurrentDatabase).Contains("\") Then
            Me.GroupBox1.Enabled = False
        End If

        CheckSettings()

    End Sub

    ''' <summary>
    ''' All reads go through the server, so registry values come from the SQL Server machine, with
    ''' xp_instance_regread mapping the MSSQLServer key to the connected instance. This method also
    ''' turns on 'show advanced options' and xp_cmdshell, because the browser check runs net start
    ''' through xp_cmdshell. What it turns on is turned off again when the form closes.
    ''' </summary>
    Private Sub CheckSettings()

        ' Only this list is reset here. Each checkbox keeps its previous state unless a check
        ' below assigns it.
        BlockingRuleNames.Clear()

        ' The Status object is unloaded after the checks, and also in the error handler.
        Dim State As New GARSATOR.Status("Sjekker SQL server oppsett")

        Try

            Using cn As New SqlConnection(Database.CurrentDatabase)

                ' One command object is reused for every query below by changing CommandText, so
                ' only one reader may be open on it at a time.
                Dim Command As New SqlCommand("SELECT value_in_use FROM sys.configurations where name='remote access'", cn)

                cn.Open()

                ' value_in_use is 0 or 1, so CBool maps it directly onto the checkbox.
                CheckBox1.Checked = CBool(Command.ExecuteScalar)

                'Sjekk at sql server autentisering er på
                Command.CommandText = "Declare @value int; exec master.dbo.xp_instance_regread N'HKEY_LOCAL_MACHINE',N'Software\Microsoft\MSSQLServer\MSSQLServer',N'LoginMode',@value OUTPUT;Select @value"
                ' A LoginMode of 2 means mixed authentication. Windows-only mode, or any other
                ' value, leaves the box unticked.
                CheckBox2.Checked = (Command.ExecuteScalar = 2)

                'Sjekk at sa brukeren er på
                Command.CommandText = "select is_disabled from sys.sql_logins where name='sa'"
                ' is_disabled is a bit, so the checkbox is ticked when the sa login is enabled.
                CheckBox3.Checked = Not Command.ExecuteScalar

                'Sjekk at tcp/ip protokoll er aktiv
                Command.CommandText = "Declare @value int; exec master.dbo.xp_instance_regread N'HKEY_LOCAL_MACHINE',N'Software\Microsoft\MSSQLServer\MSSQLServer\SuperSocketNetLib\Tcp',N'Enabled',@value OUTPUT;Select @value"
                ' The registry DWORD comes back as an int and is converted implicitly, so any
                ' nonzero value ticks the box.
                CheckBox4.Checked = Command.ExecuteScalar

                Command.CommandText = "Declare @value int; exec master.dbo.xp_instance_regread N'HKEY_LOCAL_MACHINE',N'Software\Microsoft\MSSQLServer\MSSQLServer\SuperSocketNetLib\Tcp',N'ListenOnAllIPs',@value OUTPUT;Select @value"
                ' ListenOnAllIPs is read the same way as Enabled; nonzero means the IPAll settings
                ' below apply to every address.
                CheckBox8.Checked = Command.ExecuteScalar

                'Sjekk at den dynamisk blir satt til ingenting
                Command.CommandText = "Declare @value varchar(50); exec master.dbo.xp_instance_regread N'HKEY_LOCAL_MACHINE',N'Software\Microsoft\MSSQLServer\MSSQLServer\SuperSocketNetLib\Tcp\IPAll',N'TcpDynamicPorts',@value OUTPUT;Select @value"
                ' A NULL or empty result counts as not dynamic.
                Dim IsDynamic As Boolean = Not String.IsNullOrEmpty(Convert.ToString(Command.ExecuteScalar))

                'Sjekk at statisk port se 1433
                Command.CommandText = "Declare @value varchar(50); exec master.dbo.xp_instance_regread N'HKEY_LOCAL_MACHINE',N'Software\Microsoft\MSSQLServer\MSSQLServer\SuperSocketNetLib\Tcp\IPAll',N'TcpPort',@value OUTPUT;Select @value"
                Dim IsPort As Integer
                ' TryParse leaves IsPort at 0 for text it cannot parse, so a port list such as
                ' "1433,1500" counts as not 1433.
                Integer.TryParse(CStr(Command.ExecuteScalar), IsPort)

                ' Worked example: TcpDynamicPorts "" and TcpPort "1433" tick the box.
                ' TcpDynamicPorts "0" untick it, because any non-empty dynamic setting fails.
                CheckBox5.Checked = Not IsDynamic AndAlso IsPort = 1433

                'Sjekk om firewall er på
                Command.CommandText = "Declare @value int; exec master.dbo.xp_instance_regread N'HKEY_LOCAL_MACHINE',N'SYSTEM\CurrentControlSet\services\SharedAccess\Parameters\FirewallPolicy\StandardProfile',N'EnableFirewall',@value OUTPUT;Select @value"
                ' Only the standard profile's EnableFirewall value is read. When it is off, the
                ' rule walk is skipped and port 1433 counts as open.
                If CBool(Command.ExecuteScalar) Then

                    'Sjekk om exceptions er blitt lagt inn
                    Command.CommandText =
                        "Declare @value int; exec master.dbo.xp_instance_regread N'HKEY_LOCAL_MACHINE',N'SYSTEM\CurrentControlSet\services\SharedAccess\Parameters\FirewallPolicy\StandardProfile',N'DoNotAllowExceptions',@value OUTPUT;Select isnull(@value,0)"
                    ' isnull turns a missing value into 0. Rules are inspected only when
                    ' exceptions are allowed; otherwise the firewall checkboxes keep their current
                    ' state.
                    If Command.ExecuteScalar = 0 Then
                        'Vi henter ut alle regler
                        Command.CommandText =
                            "master.dbo.xp_instance_regenumvalues N'HKEY_LOCAL_MACHINE',N'SYSTEM\CurrentControlSet\services\SharedAccess\Parameters\FirewallPolicy\FirewallRules'"
                        ' xp_instance_regenumvalues returns the value name and its data, and
                        ' column 1 holds the rule text. The outer loop drains every result set it
                        ' produces.
                        Dim Reader = Command.ExecuteReader
                        Dim AllRules As New List(Of String)
                        Do
                            While Reader.Read
                                AllRules.Add(Reader.GetString(1))
                            End While
                        Loop While Reader.NextResult
                        ' The reader must be closed before the shared command can run another
                        ' statement on this connection.
                        Reader.Close()

                        'Gå rundt og sjekk regler
                        Try

                            ' Worked example:
                            ' "Action=Block|Active=TRUE|Dir=In|Protocol=6|LPort=1433|Name=Blk"
                            ' gives Allow False, IsTCP1433 False, PortToSearch 1433 and RuleName
                            ' "Blk". That rule unticks CheckBox10 and queues "Blk" for deletion.
                            For Each ActiveRule In AllRules

                                ' Each rule is a list of fields separated by "|", and each field
                                ' is a key and a value separated by "=". Keys are compared in
                                ' lower case, and keys that match no case are ignored.
                                Dim RuleDetails = Strings.Split(ActiveRule, "|")
                                Dim IsSqlServer As Boolean = False
                                Dim IsSQlBrowser As Boolean = False

                                Dim Allow As Boolean = False
                                Dim IsTCP1433 As Boolean = False
                                Dim RuleName As String = String.Empty

                                Dim PortToSearch As Integer = 0

                                For Each Line In RuleDetails

                                    Dim LineSplit = Strings.Split(Line, "=")

                                    'Finn ut hva linjen skal være, og lagre verdien i riktig variable
                                    Select Case LineSplit(0).ToLower
                                        Case "active"
                                            If LineSplit(1).ToLower = "false" Then
                                                ' Jumping to NextRule drops the whole rule, so
                                                ' disabled rules never touch a checkbox. Outbound
                                                ' rules are dropped the same way below.
                                                GoTo NextRule
                                            End If
                                        Case "dir"
                                            If LineSplit(1).ToLower = "out" Then
                                                GoTo NextRule
                                            End If
                                        Case "action"
                                            Allow = LineSplit(1).ToLower = "allow"
                                        Case "protocol"
                                            ' Protocol 6 (TCP) clears IsTCP1433 and 17 (UDP) sets
                                            ' it. Later branches therefore pair False with port
                                            ' 1433 and True with port 1434. Any other protocol
                                            ' drops the rule.
                                            Select Case LineSplit(1)
                                                Case "6"
                                                    IsTCP1433 = False
                                                Case "17"
                                                    IsTCP1433 = True
                                                Case Else
                                                    GoTo NextRule
                                            End Select
                                        Case "app"
                                            ' A rule naming some other program is dropped. A rule
                                            ' with no app field goes on to the port-based branch.
                                            If LineSplit(1).ToLower.Contains("sqlservr.exe") Then
                                                IsSqlServer = True
                                            ElseIf LineSplit(1).ToLower.Contains("sqlbrowser.exe") Then
                                                IsSQlBrowser = True
                                            Else
                                                GoTo NextRule
                                            End If
                                        Case "lport"
                                            ' Only an exact "1433" or "1434" is kept, so ranges or
                                            ' lists such as "1433-1434" drop the rule.
                                            If LineSplit(1) <> "1433" AndAlso LineSplit(1) <> "1434" Then
                                                GoTo NextRule
                                            Else
                                                Integer.TryParse(LineSplit(1), PortToSearch)
                                            End If
                                        Case "rport" 'Denne skal vel være tom ? 
                                            ' A remote port is handled exactly like a local port
                                            ' and also sets PortToSearch. If both are present, the
                                            ' later field wins.
                                            If LineSplit(1) <> "1433" AndAlso LineSplit(1) <> "1434" Then
                                                GoTo NextRule
                                            Else
                                                Integer.TryParse(LineSplit(1), PortToSearch)
                                            End If
                                        Case "profile"
                                            ' The profile is matched but changes nothing, so rules
                                            ' count whatever profile they apply to.
                                            Select Case LineSplit(1).ToLower
                                                Case "private", "domain", "public"
                                                Case Else
                                            End Select
                                        Case "name"
                                            RuleName = LineSplit(1)
                                    End Select

                                Next

                                ' Program rules take precedence over port fields. Because rules
                                ' are processed in registry order, the last matching sqlservr.exe
                                ' or sqlbrowser.exe rule decides the state of CheckBox14 or
                                ' CheckBox15.
                                If IsSqlServer Then
                                    If Allow Then
                                        CheckBox14.Checked = True
                                    Else
                                        CheckBox14.Checked = False
                                        ' The name is queued even when the rule had no name field.
                                        BlockingRuleNames.Add(RuleName)
                                    End If
                                ElseIf IsSQlBrowser Then
                                    If Allow Then
                                        CheckBox15.Checked = True
                                    Else
                                        CheckBox15.Checked = False
                                        BlockingRuleNames.Add(RuleName)
                                    End If
                                Else
                                    ' A rule with no port field and no program match only counts
                                    ' when it blocks. It then unticks CheckBox12 for protocol 17
                                    ' or CheckBox9 for protocol 6.
                                    If PortToSearch = 0 Then

                                        If Not Allow Then
                                            If IsTCP1433 Then
                                                CheckBox12.Checked = False
                                            Else
                                                CheckBox9.Checked = False
                                            End If
                                        End If

                                    Else

                                        If Not Allow Then
                                            ' Block rules for 1433 are counted only with protocol
                                            ' 6, and for 1434 only with protocol 17. Only named
                                            ' rules are queued, because a rule is deleted by name.
                                            If PortToSearch = 1433 AndAlso Not IsTCP1433 Then
                                                CheckBox10.Checked = False
                                                If RuleName <> String.Empty Then
                                                    BlockingRuleNames.Add(RuleName)
                                                End If
                                            ElseIf PortToSearch = 1434 Then
                                                If IsTCP1433 Then
                                                    CheckBox11.Checked = False
                                                    If RuleName <> String.Empty Then
                                                        BlockingRuleNames.Add(RuleName)
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' Allow rules can only tick CheckBox6 or CheckBox13,
                                            ' never untick them.
                                            If PortToSearch = 1433 AndAlso Not IsTCP1433 Then
                                                CheckBox6.Checked = True
                                            ElseIf PortToSearch = 1434 Then
                                                If IsTCP1433 Then
                                                    CheckBox13.Checked = True
                                                End If
                                            End If
                                        End If

                                    End If
                                End If

' The label sits at the end of the loop body, so each GoTo moves straight on to the next rule.
NextRule:
                            Next

                        Catch ex As Exception
                        End Try

                    End If

                Else
                    'Hvis firewallen ikke er på, så definerer vi porten som åpen
                    CheckBox6.Checked = True
                End If

                ' sp_configure with no arguments lists each option with its config_value and
                ' run_value. xp_cmdshell is an advanced option, so it only appears once advanced
                ' options are shown.
                Command.CommandText = "exec master..sp_configure"
                Dim TmpReader = Command.ExecuteReader

                'Sjekk at advanced options er visibile
                While TmpReader.Read
                    If LCase(TmpReader("Name")) = "show advanced options" Then
                        ' A run_value of 1 means the option is already live. A config_value of 1
                        ' with run_value 0 only needs RECONFIGURE. Otherwise the option is set and
                        ' recorded so FormClosed can undo it.
                        If TmpReader("run_value") = 1 Then
                            Exit While
                        ElseIf TmpReader("config_value") = 1 Then
                            ' The reader is closed before the shared command runs another
                            ' statement. The later Close on an already closed reader does nothing.
                            TmpReader.Close()
                            Command.CommandText = "Reconfigure"
                            Command.ExecuteNonQuery()
                            Exit While
                        Else
                            TmpReader.Close()
                            Command.CommandText = "sp_configure 'show advanced options', 1;reconfigure;"
                            Command.ExecuteNonQuery()
                            TurnedOnAdvancedOptions = True
                            Exit While
                        End If
                    End If
                End While

                TmpReader.Close()


                ' The list is fetched again because xp_cmdshell is listed only after the
                ' advanced-options step above has taken effect.
                Command.CommandText = "exec master..sp_configure"
                TmpReader = Command.ExecuteReader
                'Sjekk at xp_cmdshell er tilgjengelig
                While TmpReader.Read
                    If LCase(TmpReader("Name")) = "xp_cmdshell" Then
                        ' The same three-way decision as for advanced options. Only the branch
                        ' that sets the option records it for undoing.
                        If TmpReader("run_value") = 1 Then
                            Exit While
                        ElseIf TmpReader("config_value") = 1 Then
                            TmpReader.Close()
                            Command.CommandText = "Reconfigure"
                            Command.ExecuteNonQuery()
                            Exit While
                        Else
                            TmpReader.Close()
                            Command.CommandText = "sp_configure 'xp_cmdshell', 1;reconfigure;"
                            Command.ExecuteNonQuery()
                            TurnedOnXpCmdShell = True
                            Exit While
                        End If
                    End If
                End While

                TmpReader.Close()

                'Sjekk at sql browser kjører
                Command.CommandText = "declare @result int;"
                ' The batch captures each output line of "net start" into a temp table, then
                ' selects any line naming SQL Server Browser. The service only appears in that
                ' output while it is running.
                Command.CommandText &= "create table #temp (result nvarchar(255));"
                Command.CommandText &= "insert into #temp exec master..xp_cmdshell @result='net start';"
                Command.CommandText &= "if @result <> 0 begin return;end;"
                Command.CommandText &= "select result from #temp where result like '%SQL Server Browser%'"
                ' ExecuteScalar returns the first matching line, or Nothing when there is none,
                ' and in that case the box is not ticked here.
                Dim tmpResult = Command.ExecuteScalar
                If tmpResult IsNot Nothing AndAlso tmpResult IsNot DBNull.Value AndAlso CBool(tmpResult.Contains("SQL Server Browser")) Then
                    CheckBox7.Checked = True
                End If

                cn.Close()

            End Using

        Catch ex As Exception
            State.Unload()
            ' The full exception text is shown, including its stack trace.
            MessageBox.Show("Noe gikk galt med sjekking av sql server" & vbNewLine & vbNewLine & ex.ToString, "Noe gikk galt", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        State.Unload()

    End Sub

    ''' <summary>
    ''' Turns xp_cmdshell and 'show advanced options' off again if CheckSettings turned them on. The
    ''' repairs under Button1 need xp_cmdshell while the form is open.
    ''' </summary>
    Private Sub SQLServerCheckerForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' When this form switched nothing on, no connection is opened at all.
        If Not TurnedOnXpCmdShell AndAlso Not TurnedOnAdvancedOptions Then Exit Sub
        Try
            Using cn As New SqlConnection(Database.CurrentDatabase)
                Dim Command As SqlCommand = cn.CreateCommand
                cn.Open()
                ' xp_cmdshell can only be changed while advanced options are shown, so it goes
                ' first.
                If TurnedOnXpCmdShell Then
                    Command.CommandText = "sp_configure 'xp_cmdshell', 0;reconfigure;"
                    Command.ExecuteNonQuery()
                End If
                If TurnedOnAdvancedOptions Then
                    Command.CommandText = "sp_configure 'show advanced options', 0;reconfigure;"
                    Command.ExecuteNonQuery()
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show("Noe gikk galt når GaldeRel prøvde å slå av xp_cmdshell igjen" & Environment.NewLine + Environment.NewLine + ex.ToString(), "Noe gikk galt", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Repairs each item whose checkbox is unticked, working from the state of the last
    ''' CheckSettings. Remote access, login mode and port changes need a service restart; the other
    ''' repairs do not set the restart flag.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Try

            Using cn As New SqlConnection(Database.CurrentDatabase)

                Dim Command As SqlCommand = cn.CreateCommand

                cn.Open()

                Dim RestartSQLServer As Boolean

                If Not CheckBox1.Checked Then
                    ' Remote access is a normal sp_configure option, so RECONFIGURE applies the
                    ' value straight away. The restart flag is set anyway.
                    Command.CommandText = "sys.sp_configure N'remote access', N'1';reconfigure;"
                    Command.ExecuteNonQuery()
                    RestartSQLServer = True
                End If

                If Not CheckBox2.Checked Then
                    ' Writing 2 switches the instance to mixed authentication. This only takes
                    ' effect after the service restarts.
                    Command.CommandText = "EXEC master.dbo.xp_instance_regwrite N'HKEY_LOCAL_MACHINE', N'Software\Microsoft\MSSQLServer\MSSQLServer', N'LoginMode', REG_DWORD, 2"
                    Command.ExecuteNonQuery()
                    RestartSQLServer = True
                End If

                If Not CheckBox3.Checked Then
                    Command.CommandText = "Alter login sa enable"
                    Command.ExecuteNonQuery()
                End If

                If Not CheckBox4.Checked Then
                    ' This write and the ListenOnAllIPs write below go to the instance's own
                    ' registry key, through the same mapping used by the reads.
                    Command.CommandText = "exec master.dbo.xp_instance_regwrite N'HKEY_LOCAL_MACHINE',N'Software\Microsoft\MSSQLServer\MSSQLServer\SuperSocketNetLib\Tcp',N'Enabled', REG_DWORD, 1"
                    Command.ExecuteNonQuery()
                End If

                If Not CheckBox8.Checked Then
                    Command.CommandText = "exec master.dbo.xp_instance_regwrite N'HKEY_LOCAL_MACHINE',N'Software\Microsoft\MSSQLServer\MSSQLServer\SuperSocketNetLib\Tcp',N'ListenOnAllIPs', REG_DWORD, 1"
                    Command.ExecuteNonQuery()
                End If

                If Not CheckBox5.Checked Then
                    ' The dynamic ports value is emptied before the static port is written.
                    ' Together these make the CheckBox5 test pass on the next check.
                    Command.CommandText = "exec master.dbo.xp_instance_regWrite N'HKEY_LOCAL_MACHINE',N'Software\Microsoft\MSSQLServer\MSSQLServer\SuperSocketNetLib\Tcp\IPAll',N'TcpDynamicPorts', REG_SZ, N''"
                    Command.ExecuteNonQuery()
                    Command.CommandText = "exec master.dbo.xp_instance_regWrite N'HKEY_LOCAL_MACHINE',N'Software\Microsoft\MSSQLServer\MSSQLServer\SuperSocketNetLib\Tcp\IPAll',N'TcpPort', REG_SZ, N'1433'"
                    Command.ExecuteNonQuery()
                    RestartSQLServer = True
                End If

                If Not CheckBox6.Checked Then
                    ' netsh runs on the SQL Server machine under the service account that
                    ' xp_cmdshell uses. Its output lines come back as rows.
                    Command.CommandText = "declare @result varchar(2000); exec master..xp_cmdshell @result='netsh advfirewall firewall add rule name = SQLPortTCP1433 dir = in protocol = tcp action = allow localport = 1433';select @result"
                    Dim Added1433TCPRule As Boolean
                    Dim rdr = Command.ExecuteReader
                    While rdr.Read
                        ' xp_cmdshell returns one row per output line, and success needs a line
                        ' that is "OK." in any letter case. Anything else offers to run netsh on
                        ' this machine instead.
                        If Not rdr.IsDBNull(0) AndAlso String.Equals(rdr.GetString(0), "OK.", StringComparison.OrdinalIgnoreCase) Then
                            Added1433TCPRule = True
                            Exit While
                        End If
                    End While
                    rdr.Close()

                    ' The fallback runs netsh on the local machine, so it only helps when the user
                    ' confirms this machine is the server.
                    If Not Added1433TCPRule Then
                        If MessageBox.Show("Kunne ikke åpne firewall port 1433 på SQL servermaskinen." & Environment.NewLine & "Dette har mest sannsynlig å gjøre med rettigheter." & Environment.NewLine + Environment.NewLine + "Er dette SQL Server Maskinen?", "Prøve å justere", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim Process1433TCPStart As New Process
                            Process1433TCPStart.StartInfo.FileName = "netsh"
                            Process1433TCPStart.StartInfo.Arguments = "advfirewall firewall add rule name = SQLPortTCP1433 dir = in protocol = tcp action = allow localport = 1433"
                            Process1433TCPStart.StartInfo.RedirectStandardOutput = True
                            Process1433TCPStart.StartInfo.UseShellExecute = False
                            Process1433TCPStart.Start()
                            ' The wait polls once a second on the UI thread, so the form does not
                            ' respond until netsh exits.
                            While Not Process1433TCPStart.HasExited
                                Threading.Thread.Sleep(1000)
                            End While
                            Dim Process1433TCPResult As String = Process1433TCPStart.StandardOutput.ReadToEnd()
                            ' Success needs both a zero exit code and "OK." somewhere in the
                            ' output.
                            If Process1433TCPStart.ExitCode <> 0 OrElse Process1433TCPResult.IndexOf("OK.", StringComparison.OrdinalIgnoreCase) < 0 Then
                                MessageBox.Show("Kunne ikke åpne firewall port 1433 på lokal maskin." & Environment.NewLine & Environment.NewLine & "(" & Process1433TCPResult & ")", "Kunne ikke åpne firewall", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        Else
                            'Man får gå og gjøre det selv...
                            MessageBox.Show("Gå på SQL server maskinen og kjør denne sjekken...", "Kjør på SQL server maskinen.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                End If

                '' Fjerne reglene
                'Legger forsøk på å korrigere rules som er riktig i utgangspunktet.
                If Not CheckBox10.Checked OrElse Not CheckBox11.Checked Then
                    ' Every queued name is deleted. This includes block rules for sqlservr.exe and
                    ' sqlbrowser.exe, as well as port rules.
                    For Each RuleName In BlockingRuleNames
                        ' Embedded double quotes are stripped and the name is wrapped in quotes,
                        ' so a name with spaces reaches netsh as one argument. For example, Block
                        ' SQL becomes "Block SQL".
                        Dim QuotedRuleName As String = """" & RuleName.Replace("""", "") & """"
                        ' Single quotes are doubled because the name sits inside a T-SQL string
                        ' literal. For example, "Rule's" is sent as "Rule''s".
                        Command.CommandText = "declare @result varchar(2000); exec master..xp_cmdshell @result='netsh advfirewall firewall delete rule name = " & QuotedRuleName.Replace("'", "''") & "';select @result"
                        Dim RuleDeleted As Boolean = False
                        Dim rdr = Command.ExecuteReader
                        While rdr.Read
                            If Not rdr.IsDBNull(0) AndAlso String.Equals(rdr.GetString(0), "OK.", StringComparison.OrdinalIgnoreCase) Then
                                RuleDeleted = True
                                Exit While
                            End If
                        End While

                        rdr.Close()
                        If Not RuleDeleted Then

                            If MessageBox.Show("Kunne ikke fjerne firewall regler på SQL Server maskinen." & Environment.NewLine & "Dette har mest sannsynlig å gjøre med rettigheter." & Environment.NewLine + Environment.NewLine + "Er dette SQL Server Maskinen?", "Prøve å justere", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                Dim ProcessDeleteRule As New Process
                                ProcessDeleteRule.StartInfo.FileName = "netsh"
                                ' The local fallback passes the quoted name directly, with no SQL
                                ' escaping, because it never goes through T-SQL.
                                ProcessDeleteRule.StartInfo.Arguments = "advfirewall firewall delete rule name = " & QuotedRuleName
                                ProcessDeleteRule.StartInfo.RedirectStandardOutput = True
                                ProcessDeleteRule.StartInfo.UseShellExecute = False
                                ProcessDeleteRule.Start()
                                While Not ProcessDeleteRule.HasExited
                                    Threading.Thread.Sleep(1000)
                                End While
                                Dim ProcessDeleteRuleResult As String = ProcessDeleteRule.StandardOutput.ReadToEnd()
                                If ProcessDeleteRule.ExitCode <> 0 OrElse ProcessDeleteRuleResult.IndexOf("OK.", StringComparison.OrdinalIgnoreCase) < 0 Then
                                    MessageBox.Show("Kunne ikke fjerne firewall regel " & RuleName & Environment.NewLine & Environment.NewLine & "(" & ProcessDeleteRuleResult & ")", "Kunne ikke fjerne regel i firewall", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End If
                            Else
                                'Man får gå og gjøre det selv...
                                MessageBox.Show("Gå på SQL server maskinen og kjør denne sjekken...", "Kjør på SQL server maskinen.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If

                        End If
                    Next

                End If

                If Not CheckBox13.Checked Then
                    ' This follows the same add-rule pattern as port 1433, this time for inbound
                    ' UDP on 1434.
                    Command.CommandText = "declare @result varchar(2000); exec master..xp_cmdshell @result='netsh advfirewall firewall add rule name = SQLPortUDP1434 dir = in protocol = udp action = allow localport = 1434';select @result"
                    Dim Added1434UDPRule As Boolean
                    Dim rdr = Command.ExecuteReader
                    While rdr.Read
                        If Not rdr.IsDBNull(0) AndAlso String.Equals(rdr.GetString(0), "OK.", StringComparison.OrdinalIgnoreCase) Then
                            Added1434UDPRule = True
                            Exit While
                        End If
                    End While
                    rdr.Close()

                    If Not Added1434UDPRule Then
                        If MessageBox.Show("Kunne ikke åpne firewall port 1434 på SQL servermaskinen." & Environment.NewLine & "Dette har mest sannsynlig å gjøre med rettigheter." & Environment.NewLine + Environment.NewLine + "Er dette SQL Server Maskinen?", "Prøve å justere", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim Process1434UDPStart As New Process
                            Process1434UDPStart.StartInfo.FileName = "netsh"
                            Process1434UDPStart.StartInfo.Arguments = "advfirewall firewall add rule name = SQLPortUDP1434 dir = in protocol = udp action = allow localport = 1434"
                            Process1434UDPStart.StartInfo.RedirectStandardOutput = True
                            Process1434UDPStart.StartInfo.UseShellExecute = False
                            Process1434UDPStart.Start()
                            While Not Process1434UDPStart.HasExited
                                Threading.Thread.Sleep(1000)
                            End While
                            Dim Process1434UDPResult As String = Process1434UDPStart.StandardOutput.ReadToEnd()
                            If Process1434UDPStart.ExitCode <> 0 OrElse Process1434UDPResult.IndexOf("OK.", StringComparison.OrdinalIgnoreCase) < 0 Then
                                MessageBox.Show("Kunne ikke åpne firewall port 1434 på lokal maskin." & Environment.NewLine & Environment.NewLine & "(" & Process1434UDPResult & ")", "Kunne ikke åpne firewall", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        Else
                            'Man får gå og gjøre det selv...
                            MessageBox.Show("Gå på SQL server maskinen og kjør denne sjekken...", "Kjør på SQL server maskinen.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                End If

                If Not CheckBox7.Checked Then
                    ' The output of xp_cmdshell is not inspected here. The CheckSettings run at
                    ' the end shows whether the browser service actually started.
                    Command.CommandText = "exec master..xp_cmdshell @result='Net Start ""SQL Server Browser""';"
                    Command.ExecuteNonQuery()
                End If

                ' The connection is closed before any restart, so the pool clearing below can drop
                ' it with the rest.
                cn.Close()

                If RestartSQLServer Then

                    If MessageBox.Show("Du må restarte SQL Server tjenesten for at endringene skal tre ikraft." & Environment.NewLine + Environment.NewLine + "Er dette SQL Server Maskinen?", "Restart", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                        ' Pooled connections to the old service process would fail after the
                        ' restart, so every pool is emptied first.
                        SqlConnection.ClearAllPools()

                        Dim st As New GARSATOR.Status("Stopper SQL server service")

                        ' net stop and net start run on this machine against MSSQLSERVER, the
                        ' service name of the default instance, or MSSQL$ followed by the
                        ' instance name for a named instance.
                        Dim ConnectedServer As String = Split(Database.ServerName(Database.CurrentDatabase), ",")(0)
                        Dim ServiceName As String = If(ConnectedServer.Contains("\"), "MSSQL$" & ConnectedServer.Substring(ConnectedServer.IndexOf("\") + 1), "MSSQLSERVER")
                        ' Net runs on this machine, which is why the dialog first asks whether
                        ' this is the server machine.
                        Dim processstopsql As Process = Process.Start("Net", "stop " & ServiceName)

                        While Not processstopsql.HasExited
                            Threading.Thread.Sleep(1000)
                        End While

                        st.DisplayText("Starter SQL Server service")

                        ' The service is started only after the stop command has exited, and each
                        ' wait polls once a second.
                        processstopsql = Process.Start("Net", "start " & ServiceName)

                        While Not processstopsql.HasExited
                            Threading.Thread.Sleep(1000)
                        End While

                        st.Unload()

                    End If

                Else
                    MessageBox.Show("Problemer er forsøkt rettet. Det kjøres nå en ny sjekk for å se om alle avhukinger er på plass...", "Ferdig med retting...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                ' The check runs again whichever path was taken, and it opens its own connection.
                ' The flags for switched-on options are never cleared, so FormClosed still reverts
                ' what the first check enabled.
                CheckSettings()

            End Using

        Catch ex As Exception
            ' Any failure stops the remaining repairs and skips the final re-check.
            MessageBox.Show("Noe gikk galt når GaldeRel prøvde å korrigere feil" & Environment.NewLine + Environment.NewLine + ex.ToString(), "Noe gikk galt", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
End Class
