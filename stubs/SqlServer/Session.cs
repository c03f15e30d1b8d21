// Stand-in for Microsoft SQL Server: one client connection. Login, SQL batches, RPC sp_executesql,
// transaction-manager requests and attention; each T-SQL statement is run on a PostgreSQL connection.
using System.Net.Sockets;
using System.Text;
using Npgsql;
using NpgsqlTypes;

namespace SqlServerStandIn;

public sealed class Var
{
    public string Type;   // T-SQL base type
    public object Value = DBNull.Value;
}

public sealed partial class Session
{
    readonly TcpClient client;
    readonly TdsStream tds;
    public readonly int Spid;
    public NpgsqlConnection Pg;
    public string Db = "master";
    public string LoginDb = "master";
    public string User = "sa";
    public bool InTran;
    long tranId;
    public int DateFirst = 7;
    public long RowCount;
    bool noCount;
    TokenWriter w;
    bool inProc;
    public static string ServerName = Environment.GetEnvironmentVariable("SQLSERVER_NAME") ?? Environment.MachineName.ToUpperInvariant();

    public Session(TcpClient c, int spid) { client = c; tds = new TdsStream(c.GetStream()); Spid = spid; }

    public void Run()
    {
        try
        {
            while (true)
            {
                TdsMessage m;
                try { m = tds.ReadMessage(); } catch (EndOfStreamException) { return; } catch (IOException) { return; }
                switch (m.Type)
                {
                    case 0x12: PreLogin(); break;
                    case 0x10: if (!Login(m.Data)) return; break;
                    case 0x01: Request(m, () => SqlBatch(m.Data)); break;
                    case 0x03: Request(m, () => Rpc(m.Data)); break;
                    case 0x0E: Request(m, () => TransactionManager(m.Data)); break;
                    // Attention is acknowledged at once, and because each request runs to
                    // completion before the next message is read, nothing is cancelled, unlike SQL
                    // Server, which stops the running request.
                    case 0x06: { var a = new TokenWriter(); a.Done(0x20, 0, 0); tds.Send(0x04, a.ToArray()); break; }
                    // Other message types, such as bulk load or SSPI, close the connection here,
                    // unlike SQL Server, which handles them.
                    default: return;
                }
            }
        }
        finally
        {
            try { Pg?.Dispose(); } catch { }
        }
    }

    /// <summary>
    /// The client's PRELOGIN options are not read, and encryption is always declined with NOT_SUP,
    /// unlike SQL Server, which can negotiate TLS.
    /// </summary>
    void PreLogin()
    {
        // VERSION, ENCRYPTION (NOT_SUP), INSTOPT, THREADID, MARS
        var opts = new List<(byte, byte[])>
        {
            (0, new byte[] { 16, 0, 0x03, 0xE8, 0, 0 }),
            (1, new byte[] { 2 }),
            (2, new byte[] { 0 }),
            (3, Array.Empty<byte>()),
            (4, new byte[] { 0 }),
        };
        var ms = new MemoryStream();
        int off = opts.Count * 5 + 1;
        foreach (var (tok, data) in opts)
        {
            ms.WriteByte(tok); ms.WriteByte((byte)(off >> 8)); ms.WriteByte((byte)off);
            ms.WriteByte((byte)(data.Length >> 8)); ms.WriteByte((byte)data.Length);
            off += data.Length;
        }
        ms.WriteByte(0xFF);
        foreach (var (_, data) in opts) ms.Write(data);
        tds.Send(0x04, ms.ToArray());
    }

    bool Login(byte[] d)
    {
        var r = new Reader(d);
        string Field(int at) { r.Pos = at; int o = r.U16(); int l = r.U16(); var rr = new Reader(d, o); return rr.Chars(l); }
        int packetSize = BitConverter.ToInt32(d, 8);
        string user = Field(40);
        r.Pos = 44; int po = r.U16(), pl = r.U16();
        var pw = new byte[pl * 2];
        for (int k = 0; k < pw.Length; k++) { byte b = (byte)(d[po + k] ^ 0xA5); pw[k] = (byte)(((b & 0x0F) << 4) | (b >> 4)); }
        string password = Encoding.Unicode.GetString(pw);
        string database = Field(68);
        if (string.IsNullOrEmpty(database)) database = "master";
        w = new TokenWriter();
        try
        {
            if (!Catalog.CheckLogin(user, password))
                throw new TdsError(18456, $"Login failed for user '{user}'.", 14);
            User = user;
            Pg = new NpgsqlConnection(Program.PgConnectionString);
            Pg.Open();
            var orig = Catalog.DatabaseName(Pg, database);
            if (orig == null) throw new TdsError(4060, $"Cannot open database \"{database}\" requested by the login. The login failed.", 11);
            LoginDb = orig;
            UseDb(orig);
            using (var g = new NpgsqlCommand("SELECT set_config('tsql.servername', $1, false), set_config('tsql.login', $2, false), set_config('tsql.host', $3, false), set_config('tsql.app', $4, false)", Pg))
            {
                g.Parameters.Add(new NpgsqlParameter { Value = ServerName });
                g.Parameters.Add(new NpgsqlParameter { Value = user });
                g.Parameters.Add(new NpgsqlParameter { Value = Field(36) });
                g.Parameters.Add(new NpgsqlParameter { Value = Field(48) });
                g.ExecuteNonQuery();
            }
        }
        catch (TdsError e)
        {
            w.Message(true, e.Number, 1, e.Class, e.Message, ServerName, 1);
            w.Done(0x02, 0, 0);
            tds.Send(0x04, w.ToArray());
            return false;
        }
        if (packetSize >= 512 && packetSize <= 32767) tds.PacketSize = packetSize;
        w.EnvChange(1, Db, "master");
        w.EnvChangeBytes(7, TokenWriter.Collation, null);
        w.EnvChange(2, "us_english", "");
        w.Message(false, 5701, 2, 0, $"Changed database context to '{Db}'.", ServerName, 1);
        w.LoginAck();
        w.EnvChange(4, tds.PacketSize.ToString(), "4096");
        w.Done(0, 0, 0);
        tds.Send(0x04, w.ToArray());
        return true;
    }

    public void UseDb(string name)
    {
        var orig = Catalog.DatabaseName(Pg, name);
        if (orig == null) throw new TdsError(911, $"Database '{name}' does not exist. Make sure that the name is entered correctly.");
        using var cmd = new NpgsqlCommand($"SET search_path = {Translator.Ident(orig)}, sys, public", Pg);
        cmd.ExecuteNonQuery();
        if (Db != orig && w != null) w.EnvChange(1, orig, Db);
        Db = orig;
    }

    void ResetSession(bool keepTran)
    {
        if (InTran && !keepTran) { try { Simple("ROLLBACK"); } catch { } InTran = false; }
        try { Simple("DISCARD TEMP"); } catch { }
        DateFirst = 7; noCount = false;
        Simple("SET datestyle = 'ISO, MDY'; SELECT set_config('tsql.datefirst', '7', false)");
        UseDb(LoginDb);
    }

    void Simple(string sql) { using var c = new NpgsqlCommand(sql, Pg); c.ExecuteNonQuery(); }

    void Request(TdsMessage m, Action body)
    {
        w = new TokenWriter();
        inProc = false;
        try
        {
            if (m.ResetConnection) ResetSession((m.Status & 0x10) != 0);
            body();
        }
        catch (Exception ex)
        {
            var (num, cls, msg) = MapError(ex);
            w.Message(true, num, 1, cls, msg, ServerName, 1);
            if (inProc) { w.ReturnStatus(-6); w.Done(0x02, 0, 0, 0xFE); }
            else w.Done(0x02, 0, 0);
            if (ex is not TdsError && ex is not PostgresException) Console.Error.WriteLine(ex);
            else if (Environment.GetEnvironmentVariable("SQLSERVER_TRACE") == "1") Console.WriteLine($"[{Spid}] error {num}: {msg}");
        }
        tds.Send(0x04, w.ToArray());
    }

    // ---------- requests ----------
    void SqlBatch(byte[] d)
    {
        var r = new Reader(d); r.SkipAllHeaders();
        string sql = Encoding.Unicode.GetString(d, r.Pos, d.Length - r.Pos);
        RunBatch(sql, new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase));
        w.Done(0, 0, 0);
    }

    void Rpc(byte[] d)
    {
        var r = new Reader(d); r.SkipAllHeaders();
        int nameLen = r.U16();
        string proc = null; int procId = 0;
        if (nameLen == 0xFFFF) procId = r.U16(); else proc = r.Chars(nameLen);
        r.U16(); // option flags
        // Parameters are read up to a batch separator byte, and any further RPC in the same
        // message is not run, unlike SQL Server, which runs each one in turn.
        var ps = new List<RpcParam>();
        while (!r.Eof && d[r.Pos] != 0x80 && d[r.Pos] != 0xFF && d[r.Pos] != 0xFE) ps.Add(r.Param());
        inProc = true;
        // Only sp_executesql runs here; other procedures, including sp_prepare, sp_execute and
        // user procedures, are refused through ProcError, unlike SQL Server.
        if (procId == 10 || string.Equals(proc, "sp_executesql", StringComparison.OrdinalIgnoreCase))
        {
            var vars = new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase);
            var decl = ps.Count > 1 ? ps[1].Value as string : null;
            var declTypes = ParseDecl(decl);
            foreach (var p in ps.Skip(2))
            {
                var n = p.Name.TrimStart('@');
                vars[n] = new Var { Type = declTypes.TryGetValue(n, out var dt) ? dt : p.SqlType, Value = p.Value };
            }
            RunBatch(ps[0].Value as string ?? "", vars);
        }
        else
        {
            string name = proc ?? $"#{procId}";
            throw ProcError(name);
        }
        // Only a return status of 0 goes back, with no RETURNVALUE tokens, so OUTPUT parameters
        // are not returned the way SQL Server returns them.
        w.ReturnStatus(0);
        w.Done(0, 0, 0, 0xFE);
    }

    static Dictionary<string, string> ParseDecl(string decl)
    {
        var r = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        if (string.IsNullOrEmpty(decl)) return r;
        var toks = Lexer.Lex(decl).Where(x => x.Kind != Tk.Ws).ToList();
        for (int k = 0; k < toks.Count; k++)
            if (toks[k].Kind == Tk.Var && k + 1 < toks.Count && toks[k + 1].Kind == Tk.Word)
            {
                int j = k + 1;
                var tm = Translator.MapType(toks, ref j);
                r[toks[k].Value] = tm.Base;
                k = j - 1;
            }
        return r;
    }

    public static TdsError ProcError(string name)
    {
        var n = name.ToLowerInvariant();
        if (n.Contains("xp_cmdshell"))
            return new TdsError(15281, "SQL Server blocked access to procedure 'sys.xp_cmdshell' of component 'xp_cmdshell' because this component is turned off as part of the security configuration for this server. A system administrator can enable the use of 'xp_cmdshell' by using sp_configure. For more information about enabling 'xp_cmdshell', search for 'xp_cmdshell' in SQL Server Books Online.");
        if (n.Contains("sp_configure") || n.Contains("xp_"))
            return new TdsError(15247, $"User does not have permission to perform this action. ({name} is not available on this server.)");
        return new TdsError(2812, $"Could not find stored procedure '{name}'.");
    }

    void TransactionManager(byte[] d)
    {
        var r = new Reader(d); r.SkipAllHeaders();
        int type = r.U16();
        switch (type)
        {
            // The isolation level and transaction name in a begin request are not read here,
            // unlike SQL Server, which applies them.
            case 5: BeginTran(); break;
            case 7: CommitTran(); break;
            case 8: RollbackTran(); break;
            case 9: throw new TdsError(50000, "SAVE TRANSACTION is not supported by this server.");
            default: throw new TdsError(8509, "Distributed transactions are not supported by this server.");
        }
        w.Done(0, 0, 0);
    }

    public void BeginTran()
    {
        // A nested begin does nothing, so one COMMIT or ROLLBACK ends the whole transaction,
        // unlike SQL Server, where @@TRANCOUNT counts nesting and only the outermost COMMIT
        // commits.
        if (InTran) return;
        Simple("BEGIN");
        InTran = true; tranId++;
        w.EnvChangeBytes(8, BitConverter.GetBytes(tranId + ((long)Spid << 32)), null);
    }
    public void CommitTran()
    {
        if (!InTran) throw new TdsError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
        Simple("COMMIT"); InTran = false;
        w.EnvChangeBytes(9, null, BitConverter.GetBytes(tranId + ((long)Spid << 32)));
    }
    public void RollbackTran()
    {
        if (!InTran) throw new TdsError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
        Simple("ROLLBACK"); InTran = false;
        w.EnvChangeBytes(10, null, BitConverter.GetBytes(tranId + ((long)Spid << 32)));
    }

    // ---------- errors ----------
    (int, byte, string) MapError(Exception ex)
    {
        if (ex is TdsError te) return (te.Number, te.Class, te.Message);
        if (ex is PostgresException pe)
        {
            string tbl = pe.TableName ?? "";
            string col = pe.ColumnName ?? "";
            string dbt = $"{Db}";
            switch (pe.SqlState)
            {
                case "23503":
                    {
                        // A violation caused by an update is reported here as an INSERT or a
                        // DELETE, where SQL Server names the UPDATE statement.
                        bool del = pe.MessageText.Contains("update or delete");
                        string refTable = tbl;
                        if (del)
                        {
                            // "update or delete on table "a" violates foreign key constraint "x" on table "b""
                            var m = System.Text.RegularExpressions.Regex.Match(pe.MessageText, "on table \"([^\"]+)\"$");
                            if (m.Success) refTable = m.Groups[1].Value;
                        }
                        var dm = System.Text.RegularExpressions.Regex.Match(pe.Detail ?? "", @"Key \(([^)]+)\)");
                        string kc = dm.Success ? dm.Groups[1].Value : col;
                        if (del)
                            return (547, 16, $"The DELETE statement conflicted with the REFERENCE constraint \"{pe.ConstraintName}\". The conflict occurred in database \"{dbt}\", table \"dbo.{Catalog.OrigTableName(Pg, refTable)}\", column '{kc}'.");
                        var rt = System.Text.RegularExpressions.Regex.Match(pe.Detail ?? "", "table \"([^\"]+)\"");
                        return (547, 16, $"The INSERT statement conflicted with the FOREIGN KEY constraint \"{pe.ConstraintName}\". The conflict occurred in database \"{dbt}\", table \"dbo.{Catalog.OrigTableName(Pg, rt.Success ? rt.Groups[1].Value : tbl)}\", column '{kc}'.");
                    }
                case "23505":
                    {
                        var dm = System.Text.RegularExpressions.Regex.Match(pe.Detail ?? "", @"=\((.*)\)");
                        string key = dm.Success ? dm.Groups[1].Value : "";
                        if ((pe.ConstraintName ?? "").EndsWith("_pkey"))
                            return (2627, 14, $"Violation of PRIMARY KEY constraint '{pe.ConstraintName}'. Cannot insert duplicate key in object 'dbo.{Catalog.OrigTableName(Pg, tbl)}'. The duplicate key value is ({key}).");
                        return (2601, 14, $"Cannot insert duplicate key row in object 'dbo.{Catalog.OrigTableName(Pg, tbl)}' with unique index '{pe.ConstraintName}'. The duplicate key value is ({key}).");
                    }
                case "23502":
                    return (515, 16, $"Cannot insert the value NULL into column '{col}', table '{dbt}.dbo.{Catalog.OrigTableName(Pg, tbl)}'; column does not allow nulls. INSERT fails.");
                case "42P01":
                    {
                        var m = System.Text.RegularExpressions.Regex.Match(pe.MessageText, "relation \"([^\"]+)\"");
                        return (208, 16, $"Invalid object name '{(m.Success ? AsWritten(m.Groups[1].Value) : "")}'.");
                    }
                case "42703":
                    {
                        var m = System.Text.RegularExpressions.Regex.Match(pe.MessageText, "column \"?([^\" ]+)\"? ");
                        var c = m.Success ? m.Groups[1].Value : "";
                        if (c.Contains('.')) c = c.Substring(c.LastIndexOf('.') + 1);
                        return (207, 16, $"Invalid column name '{AsWritten(c)}'.");
                    }
                case "42P07": return (2714, 16, $"There is already an object named '{AsWritten(pe.MessageText.Split('"').ElementAtOrDefault(1) ?? "")}' in the database.");
                case "42701":
                    {
                        var q = pe.MessageText.Split('"');
                        return (2705, 16, $"Column names in each table must be unique. Column name '{AsWritten(q.ElementAtOrDefault(1) ?? "")}' in table '{AsWritten(q.ElementAtOrDefault(3) ?? "")}' is specified more than once.");
                    }
                case "22012": return (8134, 16, "Divide by zero error encountered.");
                case "22001": return (8152, 16, "String or binary data would be truncated.");
                case "23514":
                    if ((pe.ConstraintName ?? "").StartsWith("tsql_len_")) return (8152, 16, "String or binary data would be truncated.");
                    // This is reported as an INSERT even when an update broke the constraint,
                    // unlike SQL Server.
                    return (547, 16, $"The INSERT statement conflicted with the CHECK constraint \"{pe.ConstraintName}\". The conflict occurred in database \"{Db}\", table \"dbo.{Catalog.OrigTableName(Pg, pe.TableName ?? "")}\".");
                case "22003": return (8115, 16, "Arithmetic overflow error converting expression to data type.");
                case "22P02": case "22007": case "22008": return (245, 16, $"Conversion failed: {pe.MessageText}");
                case "40P01": return (1205, 13, $"Transaction (Process ID {Spid}) was deadlocked on lock resources with another process and has been chosen as the deadlock victim. Rerun the transaction.");
                case "57014": return (3617, 16, "The query was cancelled.");
                case "42601":
                    {
                        var m = System.Text.RegularExpressions.Regex.Match(pe.MessageText, "at or near \"(.*)\"$");
                        if (m.Success) return (102, 15, $"Incorrect syntax near '{m.Groups[1].Value}'.");
                        if (pe.MessageText.Contains("end of input")) return (102, 15, "Incorrect syntax near the end of the statement.");
                        return (102, 15, $"Incorrect syntax ({pe.MessageText}).");
                    }
                case "42883":
                    {
                        var m = System.Text.RegularExpressions.Regex.Match(pe.MessageText, "function ([^(]+)\\(");
                        if (m.Success) return (195, 15, $"'{m.Groups[1].Value.Replace("sys.tsql_", "")}' is not a recognized built-in function name.");
                        return (402, 16, $"The data types are incompatible: {pe.MessageText}");
                    }
                case "42804": return (206, 16, $"Operand type clash: {pe.MessageText}");
                case "2BP01": return (3729, 16, $"Cannot DROP the object because it is referenced by another object. {pe.MessageText}");
            }
            // PostgreSQL errors without a mapping keep PostgreSQL's text under number 50000, where
            // SQL Server would raise its own numbered error.
            return (50000, 16, pe.MessageText);
        }
        return (50000, 16, ex.Message);
    }
}
