// Stand-in for Microsoft SQL Server: runs parsed T-SQL statements (variables, IF/WHILE, EXEC, SET options,
// transactions) and sends each PostgreSQL result back with SQL Server's types and row counts.
using Npgsql;
using NpgsqlTypes;

namespace SqlServerStandIn;

sealed class ReturnSignal : Exception { }

public sealed partial class Session
{
    Dictionary<string, Var> vars;
    Dictionary<string, string> lastNames;
    string AsWritten(string n) => string.Join(".", n.Split('.').Select(p => lastNames != null && lastNames.TryGetValue(p, out var o) ? o : p));
    static readonly bool Trace = Environment.GetEnvironmentVariable("SQLSERVER_TRACE") == "1";
    int batchDepth;

    public void RunBatch(string sql, Dictionary<string, Var> v)
    {
        var saved = vars; vars = v; batchDepth++;
        try
        {
            if (Trace) Console.WriteLine($"[{Spid}] T-SQL: {sql}");
            var stmts = new Parser(Lexer.Lex(sql)).ParseAll();
            foreach (var st in stmts) Exec(st);
        }
        catch (ReturnSignal) { if (batchDepth > 1) throw; }
        finally { vars = saved; batchDepth--; }
    }

    void Exec(Stmt st)
    {
        switch (st.Kind)
        {
            case "block": foreach (var x in st.Body) Exec(x); return;
            case "if":
                if (Condition(st.Cond)) Exec(st.Then); else if (st.Else != null) Exec(st.Else);
                return;
            case "while":
                int guard = 0;
                // Here the loop stops with error 50000 after 100000 iterations, while SQL Server
                // puts no cap on WHILE iterations.
                while (Condition(st.Cond)) { Exec(st.Then); if (++guard > 100000) throw new TdsError(50000, "WHILE loop ran too long."); }
                return;
        }
        ExecSimple(st.Toks);
    }

    bool Condition(List<Token> cond)
    {
        var tr = new Translator(cond, this);
        var sql = "SELECT CASE WHEN " + tr.Translate() + " THEN 1 ELSE 0 END";
        return Convert.ToInt32(Scalar(sql, tr.ParamNames)) == 1;
    }

    public object Scalar(string sql, List<string> names)
    {
        using var cmd = Cmd(sql, names);
        var r = cmd.ExecuteScalar();
        return r;
    }

    object Eval(List<Token> expr)
    {
        var tr = new Translator(expr, this);
        return Scalar("SELECT " + tr.Translate(), tr.ParamNames);
    }

    NpgsqlCommand Cmd(string sql, List<string> names)
    {
        var cmd = new NpgsqlCommand(sql, Pg);
        foreach (var n in names)
        {
            if (!vars.TryGetValue(n, out var v)) throw new TdsError(137, $"Must declare the scalar variable \"@{n}\".", 15);
            cmd.Parameters.Add(PgParam(v));
        }
        return cmd;
    }

    static NpgsqlParameter PgParam(Var v)
    {
        var p = new NpgsqlParameter();
        object val = v.Value ?? DBNull.Value;
        switch (v.Type)
        {
            case "int": p.NpgsqlDbType = NpgsqlDbType.Integer; break;
            case "bigint": p.NpgsqlDbType = NpgsqlDbType.Bigint; break;
            // tinyint shares smallint's type and conversion with no 0 to 255 check, so -1 or 300
            // is kept, whereas SQL Server raises an arithmetic overflow.
            case "smallint": case "tinyint": p.NpgsqlDbType = NpgsqlDbType.Smallint; if (val is not DBNull) val = Convert.ToInt16(val); break;
            case "bit": p.NpgsqlDbType = NpgsqlDbType.Boolean; if (val is not DBNull && val is not bool) val = Convert.ToInt64(val) != 0; break;
            case "decimal": case "money": case "smallmoney": p.NpgsqlDbType = NpgsqlDbType.Numeric; break;
            case "float": p.NpgsqlDbType = NpgsqlDbType.Double; break;
            case "real": p.NpgsqlDbType = NpgsqlDbType.Real; break;
            case "datetime": case "smalldatetime": case "datetime2":
                p.NpgsqlDbType = NpgsqlDbType.Timestamp;
                if (val is DateTime dt) val = DateTime.SpecifyKind(dt, DateTimeKind.Unspecified);
                else if (val is string sdt) val = DateTime.Parse(sdt, System.Globalization.CultureInfo.InvariantCulture);
                break;
            case "date": p.NpgsqlDbType = NpgsqlDbType.Date; if (val is DateTime d2) val = DateOnly.FromDateTime(d2); break;
            case "time": p.NpgsqlDbType = NpgsqlDbType.Time; break;
            case "uniqueidentifier": p.NpgsqlDbType = NpgsqlDbType.Uuid; if (val is string sg) val = Guid.Parse(sg); break;
            case "varbinary": case "binary": case "image": p.NpgsqlDbType = NpgsqlDbType.Bytea; break;
            case "timestamp": case "rowversion":
                p.NpgsqlDbType = NpgsqlDbType.Bigint;
                if (val is byte[] rvb) { var b8 = new byte[8]; Array.Copy(rvb, 0, b8, 8 - Math.Min(8, rvb.Length), Math.Min(8, rvb.Length)); val = System.Buffers.Binary.BinaryPrimitives.ReadInt64BigEndian(b8); }
                break;
            default:
                p.DataTypeName = "citext";
                if (val is not DBNull && val is not string) val = ResultSet.ToText(val);
                break;
        }
        p.Value = val;
        return p;
    }

    public string GlobalVar(string name)
    {
        switch (name.ToLowerInvariant())
        {
            case "identity": return "sys.tsql_scope_identity()";
            case "rowcount": return RowCount.ToString();
            // Only 0 or 1 comes back here, whereas SQL Server counts nested BEGIN TRANSACTION
            // levels, so two nested BEGINs give 2 there.
            case "trancount": return InTran ? "1" : "0";
            case "spid": return Spid.ToString();
            case "datefirst": return DateFirst.ToString();
            case "servername": return Translator.Lit(ServerName);
            case "servicename": return "'MSSQLSERVER'";
            // Always us_english here, while SQL Server reports the session language, which SET
            // LANGUAGE changes (SetOption ignores it).
            case "language": return "'us_english'";
            case "version": return Translator.Lit("Microsoft SQL Server 2022 (RTM) - 16.0.1000.6 (X64)\n\tStand-in over PostgreSQL 15 (stubs/SqlServer)");
            case "max_precision": return "38";
        }
        throw new TdsError(137, $"Must declare the scalar variable \"@@{name}\".", 15);
    }

    public string IdentityColumnOf(string table)
    {
        using var cmd = new NpgsqlCommand("SELECT a.attname FROM pg_attribute a WHERE a.attrelid = sys.tsql_object_id($1)::oid AND a.attidentity <> '' LIMIT 1", Pg);
        cmd.Parameters.Add(new NpgsqlParameter { Value = table });
        var r = cmd.ExecuteScalar() as string;
        if (r == null) throw new TdsError(207, "Invalid column name 'IDENTITYCOL'.");
        return r;
    }

    // ---------- one statement ----------
    void ExecSimple(List<Token> toks)
    {
        if (toks.Count == 0) return;
        lastNames = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        foreach (var x in toks) if (x.IsIdent && !lastNames.ContainsKey(x.Value)) lastNames[x.Value] = x.Value;
        var f = toks[0].Lower;
        Token T(int k) => k < toks.Count ? toks[k] : null;
        switch (f)
        {
            case "declare": Declare(toks); return;
            case "set":
                if (T(1)?.Kind == Tk.Var) { SetVar(toks); return; }
                SetOption(toks); return;
            case "print":
                { var v = Eval(toks.Skip(1).ToList()); w.Message(false, 0, 1, 0, v is DBNull || v == null ? "" : ResultSet.ToText(v), ServerName, 1); return; }
            case "raiserror": RaisError(toks); return;
            case "throw":
                { if (toks.Count == 1) throw new TdsError(10704, "To rethrow an error, a TRY block must be used.", 15);
                  var a = SplitTop(toks.Skip(1).ToList()); var n = Convert.ToInt32(Eval(a[0])); throw new TdsError(n, ResultSet.ToText(Eval(a[1]))); }
            case "return": throw new ReturnSignal();
            case "use": UseDb(toks[1].Value); return;
            case "exec": case "execute": ExecProc(toks.Skip(1).ToList()); return;
            case "begin":
                BeginTran(); DoneCount(0, 0xD4, false); return;
            case "commit": CommitTran(); DoneCount(0, 0xD5, false); return;
            case "rollback": RollbackTran(); DoneCount(0, 0xD6, false); return;
            // These throw here, whereas SQL Server runs them: SAVE TRANSACTION sets a savepoint,
            // WAITFOR delays, and GRANT, DENY and REVOKE change permissions.
            case "save": case "grant": case "deny": case "revoke": case "waitfor":
                throw new TdsError(50000, $"{toks[0].Value.ToUpperInvariant()} is not supported by this server.");
            case "dbcc": Dbcc(toks); return;
            case "backup": Backup(toks); return;
            case "restore": Restore(toks); return;
            case "create": case "alter": case "drop":
                if (Ddl(toks)) return;
                break;
            case "truncate": toks.Add(W("restart")); toks.Add(W("identity")); break; // SQL Server starts the identity again
            case "select":
                if (T(1)?.Kind == Tk.Var && T(2) != null && (T(2).IsOp("=") || T(2).IsOp("+="))) { SelectAssign(toks); return; }
                break;
            case "insert":
                if (!T(1).Is("into")) toks.Insert(1, new Token { Kind = Tk.Word, Text = "into", Value = "into" });
                // SQL Server accepts INSERT ... EXEC and inserts the procedure's result set, but
                // here any INSERT with EXEC or EXECUTE anywhere among its tokens is refused.
                if (toks.Any(x => x.Is("exec") || x.Is("execute"))) throw new TdsError(50000, "INSERT ... EXEC is not supported by this server.");
                break;
            case "delete":
                if (!T(1).Is("from")) toks.Insert(1, new Token { Kind = Tk.Word, Text = "from", Value = "from" });
                break;
            case "update":
                {
                    // T-SQL's UPDATE t SET … FROM t JOIN … means something else in PostgreSQL (a self-join): refuse it
                    int d = 0; bool afterSet = false;
                    for (int k = 1; k < toks.Count; k++)
                    {
                        if (toks[k].IsOp("(")) d++; else if (toks[k].IsOp(")")) d--;
                        else if (d == 0 && toks[k].Is("set")) afterSet = true;
                        else if (d == 0 && afterSet && toks[k].Is("from"))
                        {
                            var target = toks[1].Value;
                            for (int j = k + 1; j < toks.Count && !(toks[j].Is("where")); j++)
                                if (toks[j].IsIdent && string.Equals(toks[j].Value, target, StringComparison.OrdinalIgnoreCase))
                                    throw new TdsError(50000, "UPDATE … FROM with the updated table in the FROM clause is not supported by this server; use WHERE … IN (SELECT …).");
                            break;
                        }
                    }
                    break;
                }
            case "with": break;
            // MERGE is refused here, though SQL Server supports it.
            case "merge": throw new TdsError(50000, "MERGE is not supported by this server.");
            default:
                if (toks[0].Kind == Tk.Word && (f.StartsWith("sp_") || f.StartsWith("xp_"))) { ExecProc(toks); return; }
                {
                    int q = 0;
                    while (q + 2 < toks.Count && toks[q].IsIdent && (toks[q + 1].IsOp(".") || toks[q + 1].IsOp(".."))) q += 2;
                    if (q > 0 && toks[q].IsIdent && (toks[q].Lower.StartsWith("sp_") || toks[q].Lower.StartsWith("xp_"))) { ExecProc(toks); return; }
                }
                if (f == "reconfigure") return;
                if (toks[0].Kind == Tk.Word && f.Contains('.') == false && toks.Count >= 1 && (T(1) == null || T(1).Kind != Tk.Op))
                {
                    if (f is "if" or "else" or "end") break;
                    throw new TdsError(2812, $"Could not find stored procedure '{toks[0].Value}'.");
                }
                break;
        }
        var tr = new Translator(toks, this);
        var sql = tr.Translate();
        RunPg(sql, tr, CurCmd(f));
        if (f == "insert")
            Quiet("SELECT set_config('tsql.identseq', coalesce(sys.tsql_identity_seq($1), current_setting('tsql.identseq', true), ''), false)",
                string.Concat(toks.Skip(2).TakeWhile((x, k) => k % 2 == 0 ? x.IsIdent : x.IsOp(".") || x.IsOp("..")).Select(x => x.IsIdent ? x.Value : x.Text)));
    }

    static ushort CurCmd(string f) => f switch { "select" => 0xC1, "insert" => 0xC3, "delete" => 0xC4, "update" => 0xC5, _ => 0xC6 };

    void DoneCount(long count, ushort cur, bool withCount)
    {
        ushort st = (ushort)(0x01 | (withCount && !noCount ? 0x10 : 0));
        w.Done(st, cur, count, inProc ? (byte)0xFF : (byte)0xFD);
    }

    public void RunPg(string sql, Translator tr, ushort cur, bool ddl = false)
    {
        if (Trace) Console.WriteLine($"[{Spid}] {sql}");
        if (tr != null) lastNames = tr.NameCase;
        bool lockTx = tr != null && tr.LockHint && !InTran;
        bool sp = InTran;
        if (lockTx) { Simple("BEGIN"); Quiet("SELECT pg_advisory_xact_lock(hashtext($1))", Db + ".lock"); }
        if (sp) Simple("SAVEPOINT tsql_stmt");
        try
        {
            using var cmd = Cmd(sql, tr?.ParamNames ?? new List<string>());
            cmd.CommandTimeout = 0;
            using (var rd = cmd.ExecuteReader())
            {
                if (rd.FieldCount > 0)
                {
                    var rs = Catalog.ReadResult(this, rd, tr);
                    rs.Write(w);
                    RowCount = rs.Rows.Count;
                    DoneCount(rs.Rows.Count, cur == 0xC3 || cur == 0xC4 || cur == 0xC5 ? cur : (ushort)0xC1, true); // INSERT … OUTPUT counts as an insert
                }
                else
                {
                    long n = rd.RecordsAffected < 0 ? 0 : rd.RecordsAffected;
                    RowCount = n;
                    DoneCount(n, cur, cur != 0xC6);
                }
            }
            if (sp) Simple("RELEASE SAVEPOINT tsql_stmt");
            if (lockTx) Simple("COMMIT");
        }
        catch
        {
            if (sp) { try { Simple("ROLLBACK TO SAVEPOINT tsql_stmt"); Simple("RELEASE SAVEPOINT tsql_stmt"); } catch { } }
            if (lockTx) { try { Simple("ROLLBACK"); } catch { } }
            throw;
        }
        if (ddl || sql.StartsWith("CREATE", StringComparison.OrdinalIgnoreCase) || sql.StartsWith("ALTER", StringComparison.OrdinalIgnoreCase) || sql.StartsWith("DROP", StringComparison.OrdinalIgnoreCase))
            Catalog.ClearCache();
    }

    /// <summary>Runs PostgreSQL text that returns nothing to the client (inside the statement's savepoint).</summary>
    public void Quiet(string sql, params object[] args)
    {
        using var cmd = new NpgsqlCommand(sql, Pg);
        foreach (var a in args) cmd.Parameters.Add(new NpgsqlParameter { Value = a ?? DBNull.Value });
        cmd.ExecuteNonQuery();
    }

    static List<List<Token>> SplitTop(List<Token> toks)
    {
        var r = new List<List<Token>> { new() }; int d = 0;
        foreach (var x in toks)
        {
            if (x.IsOp("(")) d++; else if (x.IsOp(")")) d--;
            if (d == 0 && x.IsOp(",")) { r.Add(new()); continue; }
            r[^1].Add(x);
        }
        return r;
    }

    void Declare(List<Token> toks)
    {
        foreach (var part in SplitTop(toks.Skip(1).ToList()))
        {
            if (part.Count < 2 || part[0].Kind != Tk.Var) throw new TdsError(102, "Incorrect syntax near 'declare'.", 15);
            int j = 1;
            if (part[j].Is("as")) j++;
            // Table variables and cursor variables are refused here, while SQL Server allows
            // DECLARE @x TABLE (...) and DECLARE @x CURSOR.
            if (part[j].Is("table") || part[j].Is("cursor")) throw new TdsError(50000, $"DECLARE {part[j].Value} is not supported by this server.");
            var tm = Translator.MapType(part, ref j);
            var v = new Var { Type = tm.Base };
            vars[part[0].Value] = v;
            if (j < part.Count && part[j].IsOp("=")) v.Value = Coerce(Eval(part.Skip(j + 1).ToList()), v.Type);
        }
    }

    static object Coerce(object val, string type)
    {
        if (val == null || val is DBNull) return DBNull.Value;
        try
        {
            return type switch
            {
                "int" => Convert.ToInt32(val),
                "bigint" => Convert.ToInt64(val),
                "smallint" or "tinyint" => Convert.ToInt16(val),
                "bit" => val is bool b ? b : Convert.ToInt64(val) != 0,
                "decimal" or "money" => Convert.ToDecimal(val),
                "float" or "real" => Convert.ToDouble(val),
                "datetime" or "smalldatetime" or "datetime2" or "date" => val is DateTime ? val : Convert.ToDateTime(val, System.Globalization.CultureInfo.InvariantCulture),
                "uniqueidentifier" => val is Guid ? val : Guid.Parse(val.ToString()),
                "varbinary" or "binary" or "image" => val,
                _ => val is string ? val : ResultSet.ToText(val)
            };
        }
        catch (FormatException) { throw new TdsError(245, $"Conversion failed when converting the value '{val}' to data type {type}."); }
    }

    void SetVar(List<Token> toks)
    {
        var name = toks[1].Value;
        if (!vars.TryGetValue(name, out var v)) throw new TdsError(137, $"Must declare the scalar variable \"@{name}\".", 15);
        var op = toks[2].Text;
        var expr = toks.Skip(3).ToList();
        if (op == "+=") { expr.Insert(0, new Token { Kind = Tk.Op, Text = "+" }); expr.Insert(0, toks[1]); }
        v.Value = Coerce(Eval(expr), v.Type);
    }

    void SelectAssign(List<Token> toks)
    {
        // SELECT @a = expr, @b = expr FROM ...  → run the select, keep the last row
        var items = new List<string>(); var rest = new List<Token>();
        int k = 1, d = 0; var cur = new List<Token>(); var targets = new List<string>();
        for (; k < toks.Count; k++)
        {
            var x = toks[k];
            if (x.IsOp("(")) d++; else if (x.IsOp(")")) d--;
            if (d == 0 && (x.Is("from") || x.Is("where") || x.Is("order") || x.Is("group"))) break;
            cur.Add(x);
        }
        var parts = SplitTop(cur);
        var sel = new List<Token> { new() { Kind = Tk.Word, Text = "select", Value = "select" } };
        for (int p = 0; p < parts.Count; p++)
        {
            targets.Add(parts[p][0].Value);
            if (p > 0) sel.Add(new Token { Kind = Tk.Op, Text = "," });
            sel.AddRange(parts[p].Skip(2));
        }
        sel.AddRange(toks.Skip(k));
        var tr = new Translator(sel, this);
        using var cmd = Cmd(tr.Translate(), tr.ParamNames);
        using var rd = cmd.ExecuteReader();
        long n = 0;
        while (rd.Read())
        {
            n++;
            for (int p = 0; p < targets.Count; p++)
            {
                if (!vars.TryGetValue(targets[p], out var v)) throw new TdsError(137, $"Must declare the scalar variable \"@{targets[p]}\".", 15);
                v.Value = Coerce(rd.GetValue(p), v.Type);
            }
        }
        RowCount = n;
    }

    void SetOption(List<Token> toks)
    {
        var opt = toks[1].Lower;
        switch (opt)
        {
            case "datefirst":
                // Any integer is stored here, while SQL Server accepts only 1 to 7 for DATEFIRST
                // and raises an error otherwise.
                DateFirst = Convert.ToInt32(toks[2].Kind == Tk.Var ? vars[toks[2].Value].Value : toks[2].Value);
                Simple($"SELECT set_config('tsql.datefirst', '{DateFirst}', false)");
                return;
            case "dateformat":
                {
                    var f = toks[2].Value.ToLowerInvariant();
                    // Only the first letter is read, so ydm is set as YMD, dym as DMY and myd as
                    // MDY, whereas SQL Server keeps all six orders apart.
                    Simple(f.StartsWith("d") ? "SET datestyle = 'ISO, DMY'" : f.StartsWith("y") ? "SET datestyle = 'ISO, YMD'" : "SET datestyle = 'ISO, MDY'");
                    return;
                }
            case "nocount": noCount = toks[2].Is("on"); return;
            case "identity_insert":
                {
                    int j = 2; string table = toks[j].Value;
                    while (j + 2 < toks.Count && (toks[j + 1].IsOp(".") || toks[j + 1].IsOp(".."))) { j += 2; table = toks[j].Value; }
                    bool on = toks[j + 1].Is("on");
                    if (!on) Quiet("SELECT sys.tsql_identity_resync($1)", table);
                    return;
                }
            // Options that reach here have no effect, unlike SQL Server, where for example
            // XACT_ABORT ON rolls back the whole transaction on a run-time error.
            default: return; // ANSI_*, ARITHABORT, XACT_ABORT, TRANSACTION ISOLATION LEVEL, LANGUAGE, LOCK_TIMEOUT …
        }
    }

    void RaisError(List<Token> toks)
    {
        int open = toks.FindIndex(x => x.IsOp("("));
        int close = toks.FindLastIndex(x => x.IsOp(")"));
        var args = SplitTop(toks.GetRange(open + 1, close - open - 1));
        var msgv = Eval(args[0]);
        int sev = Convert.ToInt32(Eval(args[1]));
        int state = args.Count > 2 ? Convert.ToInt32(Eval(args[2])) : 1;
        // A numeric msg_id becomes the text Error n and the number raised is 50000, whereas SQL
        // Server looks the id up in sys.messages and raises that number.
        string msg = msgv is int id ? $"Error {id}" : ResultSet.ToText(msgv);
        int ai = 3;
        // Each placeholder becomes ResultSet.ToText of the next argument, ignoring flags, width,
        // precision and type letter, whereas SQL Server formats by them, so %x of 255 gives ff
        // there.
        msg = System.Text.RegularExpressions.Regex.Replace(msg, "%[-+ 0#]*\\d*(?:\\.\\d+)?[disuxXo]", m =>
        {
            if (ai >= args.Count) return "(null)";
            var v = Eval(args[ai++]);
            return v is DBNull || v == null ? "(null)" : ResultSet.ToText(v);
        });
        // Severity above 16 is lowered to 16 and the state is not passed on, whereas SQL Server
        // keeps the given severity (up to 18 without WITH LOG) and state.
        if (sev > 10) throw new TdsError(50000, msg, (byte)Math.Min(sev, 16));
        w.Message(false, 50000, (byte)state, (byte)sev, msg, ServerName, 1);
    }

    void ExecProc(List<Token> toks)
    {
        if (toks.Count > 0 && toks[0].IsOp("("))
        {
            int close = toks.FindLastIndex(x => x.IsOp(")"));
            var sqlText = Eval(toks.GetRange(1, close - 1));
            RunBatch(ResultSet.ToText(sqlText), new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase));
            return;
        }
        if (toks.Count > 1 && toks[0].Kind == Tk.Var && toks[1].IsOp("=")) toks = toks.Skip(2).ToList();
        // name, possibly qualified
        int j = 0; string name = toks[0].Value;
        while (j + 2 < toks.Count && (toks[j + 1].IsOp(".") || toks[j + 1].IsOp(".."))) { j += 2; name = toks[j].Value; }
        var args = SplitTop(toks.Skip(j + 1).ToList()).Where(a => a.Count > 0).ToList();
        if (name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
        {
            var text = ResultSet.ToText(Eval(args[0]));
            var decl = args.Count > 1 ? Eval(args[1]) as string : null;
            var types = ParseDecl(decl);
            var nv = new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase);
            int pos = 0;
            foreach (var a in args.Skip(2))
            {
                string pn; List<Token> ex;
                if (a.Count > 2 && a[0].Kind == Tk.Var && a[1].IsOp("=")) { pn = a[0].Value; ex = a.Skip(2).ToList(); }
                else { pn = types.Keys.ElementAtOrDefault(pos); ex = a; }
                pos++;
                if (pn == null) continue;
                nv[pn] = new Var { Type = types.TryGetValue(pn, out var ty) ? ty : "nvarchar", Value = Eval(ex) };
                nv[pn].Value = Coerce(nv[pn].Value, nv[pn].Type);
            }
            RunBatch(text, nv);
            return;
        }
        // Only sp_executesql and EXEC ('...') run here, and every other name ends in ProcError,
        // whereas SQL Server runs stored procedures, including the sp_ and xp_ names ExecSimple
        // routes here.
        throw ProcError(name);
    }

    void Dbcc(List<Token> toks)
    {
        // Only DBCC CHECKIDENT is handled, and other DBCC commands give error 2526 here, though
        // SQL Server runs many of them.
        if (!toks[1].Is("checkident")) throw new TdsError(2526, $"Incorrect DBCC statement. Check the documentation for the correct DBCC syntax and options. (DBCC {toks[1].Value} is not supported by this server.)");
        int open = toks.FindIndex(x => x.IsOp("("));
        int close = toks.FindLastIndex(x => x.IsOp(")"));
        var args = SplitTop(toks.GetRange(open + 1, close - open - 1));
        var table = args[0].Count == 1 && args[0][0].Kind != Tk.Var && args[0][0].Kind != Tk.Str ? args[0][0].Value : ResultSet.ToText(Eval(args[0]));
        object newVal = args.Count > 2 ? Eval(args[2]) : null;
        var col = IdentityColumnOf(table);
        if (args.Count > 1 && args[1].Count > 0 && args[1][0].Is("reseed"))
            Quiet("SELECT sys.tsql_reseed($1, $2)", table, newVal == null ? (object)DBNull.Value : Convert.ToInt64(newVal));
        else
            Quiet("SELECT sys.tsql_identity_resync($1)", table);
        w.Message(false, 2559, 1, 0, "DBCC execution completed. If DBCC printed error messages, contact your system administrator.", ServerName, 1);
    }
}
