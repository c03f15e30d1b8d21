// Stand-in for Microsoft SQL Server: rewrites one T-SQL statement (as tokens) into PostgreSQL text.
// T-SQL functions run as PostgreSQL functions of the same meaning in schema "sys" (Setup.sql); this file
// rewrites syntax: [names], TOP, OUTPUT, table hints, db..table, T-SQL types, @variables → $n.
using System.Text;

namespace SqlServerStandIn;

public sealed class TypeMap
{
    public string Pg;     // PostgreSQL type
    public string Decl;   // T-SQL type as declared, e.g. nvarchar(50)
    public string Base;   // nvarchar
}

public sealed class Translator
{
    readonly List<Token> t;       // significant tokens only
    readonly Session s;
    readonly StringBuilder o = new();
    public readonly List<string> ParamNames = new(); // variable names in $n order
    public readonly Dictionary<string, string> NameCase = new(StringComparer.OrdinalIgnoreCase);
    public bool LockHint;

    static readonly HashSet<string> PgReserved = new(StringComparer.OrdinalIgnoreCase)
    {
        "offset","limit","returning","only","window","analyse","analyze","array","asymmetric","both","do","leading",
        "trailing","placing","symmetric","variadic","verbose","lateral","ilike","similar","freeze","concurrently",
        "overlaps","notnull","isnull","localtime","localtimestamp","current_role","authorization","binary","collation",
        "cross","full","inner","join","left","right","natural","outer","tablesample","fetch","user","end","grant","order",
        "group","desc","asc","check","column","default","primary","foreign","references","table","unique","to","from","with"
    };
    static readonly HashSet<string> Hints = new(StringComparer.OrdinalIgnoreCase)
    { "nolock","xlock","holdlock","rowlock","updlock","tablock","tablockx","readpast","paglock","readcommitted","serializable","repeatableread","nowait","readuncommitted","noexpand" };
    static readonly Dictionary<string, string> FuncMap = new(StringComparer.OrdinalIgnoreCase)
    {
        ["isnull"] = "sys.tsql_isnull", ["len"] = "sys.tsql_len", ["getdate"] = "sys.tsql_getdate", ["getutcdate"] = "sys.tsql_getutcdate",
        ["sysdatetime"] = "sys.tsql_getdate", ["current_timestamp"] = "sys.tsql_getdate", ["year"] = "sys.tsql_year", ["month"] = "sys.tsql_month", ["day"] = "sys.tsql_day",
        ["charindex"] = "sys.tsql_charindex", ["patindex"] = "sys.tsql_patindex", ["space"] = "sys.tsql_space", ["replicate"] = "repeat",
        ["stuff"] = "sys.tsql_stuff", ["str"] = "sys.tsql_str", ["isnumeric"] = "sys.tsql_isnumeric", ["newid"] = "gen_random_uuid",
        ["object_id"] = "sys.tsql_object_id", ["object_name"] = "sys.tsql_object_name", ["object_schema_name"] = "sys.tsql_object_schema_name",
        ["db_name"] = "sys.tsql_db_name", ["db_id"] = "sys.tsql_db_id", ["serverproperty"] = "sys.tsql_serverproperty", ["quotename"] = "sys.tsql_quotename",
        ["scope_identity"] = "sys.tsql_scope_identity", ["ident_current"] = "sys.tsql_ident_current", ["suser_sname"] = "current_user_name_tsql",
        ["count_big"] = "count", ["avg"] = "sys.tsql_avg", ["isoweek"] = "sys.tsql_isoweek", ["round"] = "sys.tsql_round", ["square"] = "sys.tsql_square",
        ["rand"] = "random", ["ceiling"] = "ceiling", ["datalength"] = "sys.tsql_datalength", ["ascii"] = "ascii", ["char"] = "chr", ["nchar"] = "chr",
        ["left"] = "sys.tsql_left", ["right"] = "sys.tsql_right", ["ltrim"] = "sys.tsql_ltrim", ["rtrim"] = "sys.tsql_rtrim", ["replace"] = "sys.tsql_replace",
        ["upper"] = "upper", ["lower"] = "lower", ["substring"] = "sys.tsql_substring", ["eomonth"] = "sys.tsql_eomonth", ["host_name"] = "sys.tsql_host_name",
        ["app_name"] = "sys.tsql_app_name", ["has_dbaccess"] = "sys.tsql_has_dbaccess"
    };

    public Translator(List<Token> tokens, Session session)
    {
        t = tokens.Where(x => x.Kind != Tk.Ws).ToList();
        s = session;
        foreach (var x in t) if (x.IsIdent && !NameCase.ContainsKey(x.Value)) NameCase[x.Value] = x.Value;
        AliasUnnamed();
    }

    static readonly HashSet<string> ListEnd = new(StringComparer.OrdinalIgnoreCase)
    { "from", "into", "where", "group", "order", "union", "having", "except", "intersect", "option" };

    /// <summary>SQL Server names an expression column "" where PostgreSQL would name it after a function: mark such columns.</summary>
    void AliasUnnamed()
    {
        if (t.Count == 0 || !(t[0].Is("select") || t[0].Is("with"))) return;
        int i = 0;
        for (int dd = 0; i < t.Count; i++)
        {
            if (t[i].IsOp("(")) dd++; else if (t[i].IsOp(")")) dd--;
            else if (dd == 0 && t[i].Is("select")) break;
        }
        if (i >= t.Count) return;
        i++;
        if (At(i) != null && (At(i).Is("distinct") || At(i).Is("all"))) i++;
        if (At(i) != null && At(i).Is("top"))
        {
            i++;
            if (At(i) != null && At(i).IsOp("(")) i = Match(i) + 1; else i++;
            if (At(i) != null && At(i).Is("percent")) i++;
            if (At(i) != null && At(i).Is("with")) i += 2;
        }
        var items = new List<(int, int)>();
        int d = 0, st = i, k = i;
        for (; k < t.Count; k++)
        {
            var x = t[k];
            if (x.IsOp("(")) d++; else if (x.IsOp(")")) d--;
            else if (d == 0 && x.Kind == Tk.Word && ListEnd.Contains(x.Value)) break;
            else if (d == 0 && x.IsOp(",")) { items.Add((st, k)); st = k + 1; }
        }
        items.Add((st, k));
        for (int n = items.Count - 1; n >= 0; n--)
        {
            var (a, b) = items[n];
            int len = b - a;
            if (len <= 0) continue;
            bool chain = true;
            for (int j = a; j < b; j++)
                if (!((j - a) % 2 == 0 ? (t[j].IsIdent || t[j].IsOp("*")) : t[j].IsOp("."))) chain = false;
            if (chain) continue;
            if (len >= 2 && t[b - 2].Is("as")) continue;
            if (t[a].Kind == Tk.Var && len > 1 && t[a + 1].IsOp("=")) continue;
            if (t[a].IsIdent && len > 1 && t[a + 1].IsOp("=")) continue;
            if (len >= 2 && (t[b - 1].Kind == Tk.QId || t[b - 1].Kind == Tk.Str || (t[b - 1].Kind == Tk.Word && !Keyword(t[b - 1].Lower)))
                && (t[b - 2].IsOp(")") || t[b - 2].IsIdent || t[b - 2].Kind == Tk.Num || t[b - 2].Kind == Tk.Str || t[b - 2].Is("end")) && !t[b - 2].IsOp(".")) continue;
            t.Insert(b, new Token { Kind = Tk.QId, Text = "[?column?]", Value = "?column?" });
            t.Insert(b, new Token { Kind = Tk.Word, Text = "as", Value = "as" });
        }
    }

    Token At(int i) => i < t.Count && i >= 0 ? t[i] : null;

    void Emit(string x) { if (o.Length > 0 && NeedSpace(o[^1], x)) o.Append(' '); o.Append(x); }
    static bool NeedSpace(char last, string x)
    {
        if (x.Length == 0) return false;
        char f = x[0];
        if (last == '(' || f == ')' || f == ',' || last == '.' || f == '.') return false;
        if (f == '(' && (char.IsLetterOrDigit(last) || last == '_' || last == '"')) return false;
        return true;
    }

    public static string Ident(string name)
    {
        return "\"" + name.ToLowerInvariant().Replace("\"", "\"\"") + "\"";
    }
    string IdentTok(Token x)
    {
        if (x.Kind == Tk.QId) return Ident(x.Value);
        var v = x.Value;
        bool plain = v.All(ch => ch < 128 && (char.IsLetterOrDigit(ch) || ch == '_')) && !PgReserved.Contains(v);
        return plain ? v : Ident(v);
    }

    public string Param(string name)
    {
        int i = ParamNames.FindIndex(p => string.Equals(p, name, StringComparison.OrdinalIgnoreCase));
        if (i < 0) { ParamNames.Add(name); i = ParamNames.Count - 1; }
        return "$" + (i + 1);
    }

    // ---- types ----
    public static TypeMap MapType(List<Token> t, ref int i, bool forCast = false)
    {
        var w = t[i]; string b = w.Value.ToLowerInvariant();
        if (b == "dbo" || b == "sys") { i += 2; w = t[i]; b = w.Value.ToLowerInvariant(); }
        i++;
        string arg1 = null, arg2 = null;
        if (i < t.Count && t[i].IsOp("("))
        {
            i++;
            arg1 = t[i].Value?.ToLowerInvariant() ?? t[i].Text; i++;
            if (t[i].IsOp(",")) { i++; arg2 = t[i].Text; i++; }
            i++; // )
        }
        if (b == "double" && i < t.Count && t[i].Is("precision")) { i++; b = "float"; }
        var m = new TypeMap { Base = b };
        m.Decl = arg1 == null ? b : arg2 == null ? $"{b}({arg1})" : $"{b}({arg1},{arg2})";
        switch (b)
        {
            case "int": case "integer": m.Pg = "integer"; m.Decl = "int"; m.Base = "int"; break;
            case "bigint": m.Pg = "bigint"; break;
            case "smallint": m.Pg = "smallint"; break;
            // SQL Server's tinyint only holds 0 to 255, but smallint here also accepts negatives
            // and values up to 32767.
            case "tinyint": m.Pg = "smallint"; break;
            case "bit": m.Pg = "boolean"; break;
            case "decimal": case "numeric": case "dec":
                m.Base = "decimal"; arg1 ??= "18"; arg2 ??= "0";
                m.Pg = $"numeric({arg1},{arg2})"; m.Decl = $"decimal({arg1},{arg2})"; break;
            case "money": m.Pg = "numeric(19,4)"; break;
            case "smallmoney": m.Pg = "numeric(10,4)"; break;
            case "float": m.Pg = arg1 != null && int.TryParse(arg1, out var fp) && fp <= 24 ? "real" : "double precision"; m.Decl = m.Pg == "real" ? "real" : "float"; break;
            case "real": m.Pg = "real"; break;
            // SQL Server rounds datetime to steps of about 3 ms and keeps smalldatetime only to
            // the minute; timestamp(3) here keeps whole milliseconds for both.
            case "datetime": case "smalldatetime": m.Pg = "timestamp(3)"; m.Decl = b; break;
            case "datetime2": m.Pg = "timestamp"; m.Decl = "datetime2"; break;
            // SQL Server keeps the offset stored with a datetimeoffset value, but PostgreSQL's
            // timestamptz keeps only the instant, so the original offset is not returned.
            case "datetimeoffset": m.Pg = "timestamptz"; break;
            case "date": m.Pg = "date"; break;
            case "time": m.Pg = "time"; break;
            case "char": case "nchar": case "varchar": case "nvarchar": case "sysname":
                if (b == "sysname") { m.Decl = "nvarchar(128)"; m.Base = "nvarchar"; arg1 = "128"; }
                if (arg1 == null) { arg1 = forCast ? "30" : "1"; m.Decl = $"{b}({arg1})"; }
                // SQL Server enforces a column's declared length. For columns, the length lives
                // only in Decl, and citext has no length limit, so longer strings are stored
                // whole.
                m.Pg = forCast ? (arg1 == "max" ? "text" : $"varchar({arg1})") : "citext"; break;
            case "text": case "ntext": case "xml": m.Pg = forCast ? "text" : "citext"; break;
            case "binary": case "varbinary": case "image":
                if (arg1 == null && b != "image") m.Decl = $"{b}(1)";
                m.Pg = "bytea"; break;
            case "uniqueidentifier": m.Pg = "uuid"; break;
            // In SQL Server, rowversion/timestamp is an 8-byte binary value; here it is declared
            // as a plain bigint.
            case "timestamp": case "rowversion": m.Pg = "bigint"; m.Decl = "timestamp"; m.Base = "timestamp"; break;
            // SQL Server's sql_variant keeps each value's own base type, whereas text here stores
            // everything as a string.
            case "sql_variant": m.Pg = "text"; break;
            default: throw new TdsError(2715, $"Column, parameter, or variable #1: Cannot find data type {w.Value}.");
        }
        return m;
    }

    // ---- main translation of an expression/statement token range ----
    public string Translate() { Run(0, t.Count); return o.ToString(); }

    sealed class SelScope { public int Depth; public string Limit; }

    void Run(int from, int to)
    {
        int depth = 0;
        var scopes = new List<SelScope>();
        string returning = null;
        var unionDepths = new HashSet<int>();
        string first = t.Count > 0 ? t[0].Lower : "";
        for (int i = from; i < to; i++)
        {
            var x = t[i];
            var nx = At(i + 1);
            if (x.Kind == Tk.Op)
            {
                if (x.Text == "(")
                {
                    // old-style table hint: FROM t (nolock)
                    int e = Match(i);
                    // Hints are removed from the output. Only XLOCK, UPDLOCK, HOLDLOCK and
                    // TABLOCKX leave a trace, in LockHint, so NOLOCK, READPAST, NOWAIT and the
                    // rest change nothing, unlike in SQL Server.
                    if (e > i + 1 && i > 0 && t[i - 1].IsIdent && !FuncMap.ContainsKey(t[i - 1].Value) && t.GetRange(i + 1, e - i - 1).All(h => h.IsOp(",") || (h.Kind == Tk.Word && Hints.Contains(h.Value))))
                    { LockHint |= t.GetRange(i + 1, e - i - 1).Any(h => h.Is("xlock") || h.Is("updlock") || h.Is("holdlock") || h.Is("tablockx")); i = e; continue; }
                    depth++; Emit("("); continue;
                }
                if (x.Text == ")")
                {
                    CloseScopes(scopes, depth);
                    unionDepths.Remove(depth);
                    depth--; Emit(")"); continue;
                }
                if (x.Text == ";") { continue; }
                if (x.Text == "..") { Emit("."); continue; }
                if (x.Text == "!<") { Emit(">="); continue; }
                if (x.Text == "!>") { Emit("<="); continue; }
                Emit(x.Text);
                continue;
            }
            if (x.Kind == Tk.Str)
            {
                // LIKE '...[..]...' → SIMILAR TO
                var prev = At(i - 1);
                var nxt = At(i + 1);
                if (prev != null && (prev.Is("as") || ((prev.IsOp(")") || prev.Kind == Tk.Num || (prev.IsIdent && !Keyword(prev.Lower))) && scopes.Count > 0
                    && (nxt == null || nxt.IsOp(",") || (nxt.Kind == Tk.Word && ListEnd.Contains(nxt.Value))))))
                { NameCase[x.Value] = x.Value; Emit(Ident(x.Value)); continue; }
                if (prev != null && prev.Is("like") && x.Value.Contains('['))
                {
                    o.Length -= 4; while (o.Length > 0 && o[^1] == ' ') o.Length--;
                    Emit("SIMILAR TO"); Emit(Lit(LikeToSimilar(x.Value)));
                    continue;
                }
                Emit(Lit(x.Value)); continue;
            }
            if (x.Kind == Tk.Num) { Emit(x.Text); continue; }
            if (x.Kind == Tk.Bin) { Emit($"'\\x{x.Value}'::bytea"); continue; }
            if (x.Kind == Tk.Var)
            {
                if (x.Value.StartsWith("@@")) { Emit(s.GlobalVar(x.Value.Substring(2))); continue; }
                Emit(Param(x.Value)); continue;
            }
            // identifiers and keywords
            string lw = x.Lower;
            if (x.Kind == Tk.Word)
            {
                if (lw == "select") { scopes.Add(new SelScope { Depth = depth }); Emit("SELECT"); continue; }
                if (lw == "top" && scopes.Count > 0)
                {
                    int j = i + 1; string lim;
                    if (At(j).IsOp("(")) { int e = Match(j); var sub = new Translator(t.GetRange(j + 1, e - j - 1), s); lim = "(" + SubTranslate(sub) + ")"; j = e + 1; }
                    else { lim = At(j).Kind == Tk.Var ? Param(At(j).Value) : At(j).Text; j++; }
                    // TOP 100 PERCENT is dropped as if absent. Any other percentage is refused on
                    // the next line, whereas SQL Server returns that share of the rows.
                    if (At(j) != null && At(j).Is("percent") && lim == "100") { i = j; continue; }
                    if (At(j) != null && At(j).Is("percent")) throw new TdsError(102, "Incorrect syntax near 'percent'. (TOP PERCENT is not supported by this server.)", 15);
                    // SQL Server accepts a TOP in each SELECT of a UNION, EXCEPT or INTERSECT;
                    // here it is refused whenever a set operator at the same depth has already
                    // been seen (or, at the operator, whenever an earlier part had one).
                    if (unionDepths.Contains(depth)) throw TopInUnion();
                    scopes[^1].Limit = lim; i = j - 1; continue;
                }
                if (lw == "union" || lw == "except" || lw == "intersect")
                {
                    CloseScopes(scopes, depth + 1);
                    if (scopes.Any(sc => sc.Depth == depth && sc.Limit != null)) throw TopInUnion();
                    unionDepths.Add(depth);
                }
                if (lw == "output" && (first == "insert" || first == "update" || first == "delete"))
                {
                    int j = i + 1; var parts = new StringBuilder(); int d = 0;
                    while (j < to && !(d == 0 && At(j).Kind == Tk.Word && (At(j).Is("values") || At(j).Is("select") || At(j).Is("where") || At(j).Is("from") || At(j).Is("default") || At(j).Is("into"))))
                    {
                        var y = At(j);
                        if (y.IsOp("(")) d++; if (y.IsOp(")")) d--;
                        // The inserted./deleted. prefixes are stripped, so in an UPDATE,
                        // deleted.col becomes a plain RETURNING column with the new value, whereas
                        // SQL Server gives the value from before the update.
                        if ((y.Is("inserted") || y.Is("deleted")) && At(j + 1).IsOp(".")) { j += 2; continue; }
                        parts.Append(y.Kind == Tk.Word || y.Kind == Tk.QId ? IdentTok(y) : y.Text).Append(y.IsOp(",") ? " " : "");
                        j++;
                    }
                    returning = parts.ToString(); i = j - 1; continue;
                }
                if (lw == "with" && nx != null && nx.IsOp("("))
                {
                    int e = Match(i + 1);
                    bool allHints = true;
                    for (int k = i + 2; k < e; k++) if (!(t[k].IsOp(",") || (t[k].Kind == Tk.Word && Hints.Contains(t[k].Value)))) allHints = false;
                    if (allHints) { LockHint |= t.GetRange(i + 2, e - i - 2).Any(h => h.Is("xlock") || h.Is("updlock") || h.Is("holdlock") || h.Is("tablockx")); i = e; continue; }
                }
                // The COLLATE keyword and the collation name after it are dropped, so the
                // expression keeps its own comparison behaviour instead of the named collation as
                // in SQL Server.
                if (lw == "collate" && nx != null) { i++; continue; }
                if (lw == "openrowset" && nx != null && nx.IsOp("(") && At(i + 2) != null && At(i + 2).Is("bulk") && At(i + 3)?.Kind == Tk.Str)
                {
                    int e = Match(i + 1);
                    if (!t.GetRange(i, e - i).Any(y => y.Is("single_blob"))) throw new TdsError(50000, "OPENROWSET(BULK) is supported with SINGLE_BLOB only on this server.");
                    Emit("(SELECT " + Param(s.BulkFile(At(i + 3).Value)) + " AS \"BulkColumn\")");
                    i = e; continue;
                }
                if (lw == "identitycol") { Emit(IdentTok(new Token { Kind = Tk.QId, Value = s.IdentityColumnOf(FindFromTable(i)) })); continue; }
                if ((lw == "datepart" || lw == "dateadd" || lw == "datediff" || lw == "datename" || lw == "datediff_big") && nx != null && nx.IsOp("(") && At(i + 2) != null && At(i + 2).IsIdent)
                {
                    Emit("sys.tsql_" + (lw == "datediff_big" ? "datediff" : lw) + "(" + Lit(At(i + 2).Value.ToLowerInvariant()));
                    depth++; i += 2; continue; // the '(' is emitted above; the closing one closes depth
                }
                if (lw == "cast" && nx != null && nx.IsOp("("))
                {
                    int e = Match(i + 1);
                    int asAt = -1, d = 0;
                    for (int k = i + 2; k < e; k++) { if (t[k].IsOp("(")) d++; else if (t[k].IsOp(")")) d--; else if (d == 0 && t[k].Is("as")) asAt = k; }
                    var inner = SubTranslate(new Translator(t.GetRange(i + 2, asAt - i - 2), s));
                    int ti = asAt + 1; var tm = MapType(t, ref ti, true);
                    Emit(CastExpr(inner, tm)); i = e; continue;
                }
                if (lw == "convert" && nx != null && nx.IsOp("("))
                {
                    int e = Match(i + 1);
                    int ti = i + 2; var tm = MapType(t, ref ti, true);
                    var args = SplitArgs(ti + 1, e);
                    var inner = SubTranslate(new Translator(t.GetRange(args[0].Item1, args[0].Item2 - args[0].Item1), s));
                    if (args.Count > 1 && (tm.Pg.StartsWith("varchar") || tm.Pg == "text"))
                    {
                        var style = SubTranslate(new Translator(t.GetRange(args[1].Item1, args[1].Item2 - args[1].Item1), s));
                        Emit($"CAST(sys.tsql_convert_text({inner}, {style}) AS {tm.Pg})");
                    }
                    else if (args.Count > 1 && tm.Pg.StartsWith("timestamp"))
                    {
                        var style = SubTranslate(new Translator(t.GetRange(args[1].Item1, args[1].Item2 - args[1].Item1), s));
                        Emit($"sys.tsql_convert_datetime(({inner})::text, {style})");
                    }
                    else Emit(CastExpr(inner, tm));
                    i = e; continue;
                }
                if (lw == "iif" && nx != null && nx.IsOp("("))
                {
                    int e = Match(i + 1); var args = SplitArgs(i + 2, e);
                    string A(int k) => SubTranslate(new Translator(t.GetRange(args[k].Item1, args[k].Item2 - args[k].Item1), s));
                    Emit($"(CASE WHEN {A(0)} THEN {A(1)} ELSE {A(2)} END)"); i = e; continue;
                }
                if (nx != null && nx.IsOp("(") && FuncMap.TryGetValue(x.Value, out var fn) && !(At(i - 1) != null && At(i - 1).IsOp(".") && !(At(i - 2) != null && At(i - 2).Is("dbo"))))
                {
                    Emit(fn); continue;
                }
                if (lw == "into" && nx != null && nx.Kind == Tk.Word && nx.Value.StartsWith("#") && scopes.Count > 0)
                {
                    Emit("INTO TEMP"); continue;
                }
                if (lw == "identity" && nx != null && nx.IsOp("(") && first == "select")
                {
                    throw new TdsError(102, "Incorrect syntax near 'identity'. (SELECT ... INTO with IDENTITY is not supported by this server.)", 15);
                }
            }
            // qualified names: db..obj, db.dbo.obj, dbo.obj, information_schema.x
            if (x.IsIdent && nx != null && (nx.IsOp(".") || nx.IsOp("..")))
            {
                string q = x.Value.ToLowerInvariant();
                if (nx.IsOp("..") && At(i + 2) != null && At(i + 2).IsIdent)
                {
                    Emit(Qualified(q, At(i + 2))); i += 2; continue;
                }
                var third = At(i + 3);
                if (At(i + 2) != null && At(i + 2).IsIdent && At(i + 3) != null && At(i + 3).IsOp(".") && At(i + 4) != null && At(i + 4).IsIdent
                    && (At(i + 2).Is("dbo") || At(i + 2).Lower == "dbo") && x.Kind != Tk.Var && !q.Equals("sys"))
                {
                    Emit(Qualified(q, At(i + 4))); i += 4; continue;
                }
                if (q == "dbo" && At(i + 2) != null && At(i + 2).IsIdent) { i++; continue; }
                if (q == "information_schema") { Emit("tsql_is"); continue; }
            }
            if (x.Kind == Tk.Word && Keyword(lw)) { Emit(x.Value.ToUpperInvariant()); continue; }
            // ORDER BY … OFFSET n ROWS FETCH NEXT m ROWS ONLY (same syntax in PostgreSQL)
            if (x.Kind == Tk.Word && ((lw == "offset" && nx != null && (nx.Kind == Tk.Num || nx.Kind == Tk.Var || nx.IsOp("(")))
                || (lw == "fetch" && nx != null && (nx.Is("next") || nx.Is("first")))
                || (lw == "only" && At(i - 1) != null && (At(i - 1).Is("rows") || At(i - 1).Is("row")))))
            { Emit(x.Value.ToUpperInvariant()); continue; }
            Emit(IdentTok(x));
        }
        CloseScopes(scopes, 0);
        if (returning != null) Emit("RETURNING " + returning);
    }

    static TdsError TopInUnion() => new(50000, "TOP in one part of a UNION/EXCEPT/INTERSECT is not supported by this server; put that part in a derived table.");

    static readonly HashSet<string> Kw = new(StringComparer.OrdinalIgnoreCase)
    {
        "select","from","where","and","or","not","in","is","null","as","on","join","inner","left","right","outer","full","cross","group","by",
        "order","having","union","all","distinct","case","when","then","else","end","insert","into","values","update","set","delete","exists",
        "between","like","asc","desc","create","table","alter","drop","add","index","view","unique","primary","key","foreign","references",
        "default","constraint","check","column","cascade","except","intersect","truncate","escape","with","some","any"
    };
    static bool Keyword(string lw) => Kw.Contains(lw);

    string SchemaFor(string db)
    {
        if (db == "master" || db == "msdb" || db == "tempdb") return db == "tempdb" ? "pg_temp" : db;
        return Ident(db);
    }
    /// <summary>db..obj / db.dbo.obj: the database's schema, or the server-wide catalog views (master..sysdatabases).</summary>
    string Qualified(string db, Token obj)
    {
        string n = obj.Value.ToLowerInvariant();
        if ((db == "master" || db == "msdb" || db == "tempdb") && n.StartsWith("sys")) return "sys." + IdentTok(obj);
        return SchemaFor(db) + "." + IdentTok(obj);
    }

    string FindFromTable(int i)
    {
        for (int k = i; k < t.Count; k++)
            if (t[k].Is("from"))
            {
                int j = k + 1; string name = t[j].Value;
                while (At(j + 1) != null && (At(j + 1).IsOp(".") || At(j + 1).IsOp("..")) && At(j + 2) != null && At(j + 2).IsIdent) { j += 2; name = t[j].Value; }
                return name;
            }
        throw new TdsError(207, "Invalid column name 'IDENTITYCOL'.");
    }

    string SubTranslate(Translator sub)
    {
        // share parameter numbering with the parent
        sub.ParamNames.AddRange(ParamNames);
        var r = sub.Translate();
        for (int k = ParamNames.Count; k < sub.ParamNames.Count; k++) ParamNames.Add(sub.ParamNames[k]);
        LockHint |= sub.LockHint;
        return r;
    }

    static string CastExpr(string inner, TypeMap tm) => tm.Base switch
    {
        "int" or "smallint" or "tinyint" or "bigint" => $"CAST(sys.tsql_trunc({inner}) AS {tm.Pg})",
        _ => $"CAST({inner} AS {tm.Pg})"
    };

    void CloseScopes(List<SelScope> scopes, int depth)
    {
        for (int k = scopes.Count - 1; k >= 0; k--)
        {
            if (scopes[k].Depth < depth) break;
            if (scopes[k].Limit != null) Emit("LIMIT " + scopes[k].Limit);
            scopes.RemoveAt(k);
        }
    }

    int Match(int open)
    {
        int d = 0;
        for (int k = open; k < t.Count; k++)
        {
            if (t[k].IsOp("(")) d++;
            else if (t[k].IsOp(")")) { d--; if (d == 0) return k; }
        }
        throw new TdsError(102, "Incorrect syntax near '('.", 15);
    }

    List<(int, int)> SplitArgs(int from, int to)
    {
        var r = new List<(int, int)>(); int d = 0, st = from;
        for (int k = from; k < to; k++)
        {
            if (t[k].IsOp("(")) d++; else if (t[k].IsOp(")")) d--;
            else if (d == 0 && t[k].IsOp(",")) { r.Add((st, k)); st = k + 1; }
        }
        r.Add((st, to));
        return r;
    }

    public static string Lit(string v) => "'" + v.Replace("'", "''") + "'";

    static string LikeToSimilar(string p)
    {
        var sb = new StringBuilder();
        foreach (char c in p)
        {
            if ("|*+?{}()".IndexOf(c) >= 0) sb.Append('\\');
            sb.Append(c);
        }
        return sb.ToString();
    }
}
