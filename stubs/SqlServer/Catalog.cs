// Stand-in for Microsoft SQL Server: the server's own state kept in PostgreSQL (databases as schemas,
// logins, declared T-SQL column types as column comments) and the choice of wire type for each result column.
using System.Collections.Concurrent;
using Npgsql;
using Npgsql.Schema;

namespace SqlServerStandIn;

public static class Catalog
{
    static readonly ConcurrentDictionary<uint, Dictionary<int, string>> colMeta = new();

    public static void Setup()
    {
        using var s = typeof(Catalog).Assembly.GetManifestResourceStream("SqlServerStandIn.Setup.sql")
                      ?? typeof(Catalog).Assembly.GetManifestResourceStream(typeof(Catalog).Assembly.GetManifestResourceNames().First(n => n.EndsWith("Setup.sql")));
        var sql = new StreamReader(s).ReadToEnd();
        using var c = new NpgsqlConnection(Program.PgConnectionString);
        c.Open();
        using (var lk = new NpgsqlCommand("SELECT pg_advisory_lock(4711)", c)) lk.ExecuteNonQuery();
        using (var cmd = new NpgsqlCommand(sql, c)) cmd.ExecuteNonQuery();
        using (var lk = new NpgsqlCommand("SELECT pg_advisory_unlock(4711)", c)) lk.ExecuteNonQuery();
        // a new cluster gets citext only now: let every connection learn its type
        c.ReloadTypes();
        NpgsqlConnection.ClearAllPools();
    }

    public static void ClearCache() => colMeta.Clear();

    /// <summary>Rule: 'sa' logs in with the password in SQLSERVER_SA_PASSWORD (any password when that is unset);
    /// other logins are those made with CREATE LOGIN, with their password.</summary>
    public static bool CheckLogin(string user, string password)
    {
        // The sa login also passes with any password when SQLSERVER_SA_PASSWORD is set but empty,
        // unlike SQL Server, which always checks the sa password.
        if (string.Equals(user, "sa", StringComparison.OrdinalIgnoreCase))
        {
            var pw = Environment.GetEnvironmentVariable("SQLSERVER_SA_PASSWORD");
            return string.IsNullOrEmpty(pw) || pw == password;
        }
        using var c = new NpgsqlConnection(Program.PgConnectionString);
        c.Open();
        using var cmd = new NpgsqlCommand("SELECT password FROM sys.tsql_logins WHERE name = $1::citext", c);
        cmd.Parameters.Add(new NpgsqlParameter { Value = user ?? "" });
        var p = cmd.ExecuteScalar();
        return p is string sp && sp == password;
    }

    /// <summary>The database's name as created, or null when there is none.</summary>
    public static string DatabaseName(NpgsqlConnection pg, string name)
    {
        using var cmd = new NpgsqlCommand("SELECT substr(obj_description(n.oid, 'pg_namespace'), 8) FROM pg_namespace n WHERE n.nspname = $1 AND obj_description(n.oid, 'pg_namespace') LIKE 'tsqldb|%'", pg);
        cmd.Parameters.Add(new NpgsqlParameter { Value = name.ToLowerInvariant() });
        return cmd.ExecuteScalar() as string;
    }

    public static string OrigTableName(NpgsqlConnection pg, string rel)
    {
        try
        {
            using var cmd = new NpgsqlCommand("SELECT coalesce(nullif(split_part(coalesce(obj_description(c.oid, 'pg_class'), ''), '|', 1), ''), c.relname::text) FROM pg_class c WHERE c.relname = $1 AND c.relnamespace = (SELECT oid FROM pg_namespace WHERE nspname = current_schema())", pg);
            cmd.Parameters.Add(new NpgsqlParameter { Value = rel });
            return cmd.ExecuteScalar() as string ?? rel;
        }
        catch { return rel; }
    }

    static Dictionary<int, string> MetaOf(NpgsqlConnection pg, uint rel)
    {
        if (colMeta.TryGetValue(rel, out var m)) return m;
        m = new Dictionary<int, string>();
        using (var cmd = new NpgsqlCommand("SELECT attnum::int, col_description(attrelid, attnum) FROM pg_attribute WHERE attrelid = $1 AND attnum > 0", pg))
        {
            cmd.Parameters.Add(new NpgsqlParameter { Value = (long)rel, NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Oid });
            cmd.Parameters[0].Value = rel;
            using var rd = cmd.ExecuteReader();
            while (rd.Read()) if (!rd.IsDBNull(1)) m[rd.GetInt32(0)] = rd.GetString(1);
        }
        colMeta[rel] = m;
        return m;
    }

    public static ResultSet ReadResult(Session s, NpgsqlDataReader rd, Translator tr)
    {
        var rs = new ResultSet();
        var schema = rd.GetColumnSchema();
        int n = rd.FieldCount;
        var decl = new string[n];
        var pgType = new string[n];
        for (int i = 0; i < n; i++)
        {
            var col = new TCol { Name = rd.GetName(i) };
            var sc = schema[i];
            pgType[i] = rd.GetDataTypeName(i);
            if (sc.TableOID != 0 && sc.ColumnAttributeNumber is short att && att > 0)
            {
                // metadata lookups need the connection, which the open reader holds: read them after the rows
                decl[i] = $"?{sc.TableOID}:{att}";
            }
            if (col.Name == "?column?") col.Name = "";
            else if (tr != null && tr.NameCase.TryGetValue(col.Name, out var orig)) col.Name = orig;
            rs.Cols.Add(col);
        }
        bool pgTypeIsNumeric(int k) => pgType[k].StartsWith("numeric");
        while (rd.Read())
        {
            var row = new object[n];
            for (int i = 0; i < n; i++)
            {
                if (rd.IsDBNull(i)) { row[i] = DBNull.Value; continue; }
                try { row[i] = rd.GetValue(i); }
                catch (OverflowException) when (pgTypeIsNumeric(i)) { throw new TdsError(8115, "Arithmetic overflow error converting numeric to data type numeric."); }
                catch (Exception) { row[i] = rd.GetFieldValue<string>(i); }
            }
            rs.Rows.Add(row);
        }
        rd.Close();
        for (int i = 0; i < n; i++)
        {
            var col = rs.Cols[i];
            if (decl[i] != null)
            {
                var p = decl[i].Substring(1).Split(':');
                var meta = MetaOf(s.Pg, uint.Parse(p[0]));
                decl[i] = meta.TryGetValue(int.Parse(p[1]), out var m) ? m : null;
                if (decl[i] != null)
                {
                    var parts = decl[i].Split('|');
                    decl[i] = parts[0];
                    if (parts.Length > 1 && parts[1].Length > 0 && string.Equals(parts[1], col.Name, StringComparison.OrdinalIgnoreCase)) col.Name = parts[1];
                }
            }
            SetKind(col, decl[i], pgType[i], schema[i], rs.Rows, i);
        }
        return rs;
    }

    static void SetKind(TCol c, string decl, string pg, NpgsqlDbColumn sc, List<object[]> rows, int i)
    {
        string b = decl == null ? null : System.Text.RegularExpressions.Regex.Replace(decl.ToLowerInvariant(), @"\(.*$", "");
        string arg = decl == null ? null : System.Text.RegularExpressions.Regex.Match(decl.ToLowerInvariant(), @"\((\w+)").Groups[1].Value;
        switch (b)
        {
            case "tinyint": c.Kind = TKind.Int; c.Size = 1; return;
            case "smallint": c.Kind = TKind.Int; c.Size = 2; return;
            case "int": c.Kind = TKind.Int; c.Size = 4; return;
            case "bigint": c.Kind = TKind.Int; c.Size = 8; return;
            case "bit": c.Kind = TKind.Bit; return;
            case "timestamp": case "rowversion": c.Kind = TKind.RowVersion; return;
            case "money": c.Kind = TKind.Decimal; c.Precision = 19; c.Scale = 4; return;
            case "smallmoney": c.Kind = TKind.Decimal; c.Precision = 10; c.Scale = 4; return;
            case "datetime": case "smalldatetime": case "datetime2": c.Kind = TKind.DateTime; return;
            case "date": c.Kind = TKind.Date; return;
            case "uniqueidentifier": c.Kind = TKind.Guid; return;
            case "image": c.Kind = TKind.VarBinary; c.Max = true; return;
            case "binary": case "varbinary": c.Kind = TKind.VarBinary; c.Max = arg == "max" || !int.TryParse(arg, out var bl) || bl > 8000; return;
            case "char": case "nchar": case "varchar": case "nvarchar": case "text": case "ntext": case "xml": case "sysname":
                // Whether the column goes out as max also depends on the rows: any value longer
                // than 4000 characters makes it max, even when the declared length is smaller.
                c.Kind = TKind.NVarChar; c.Max = b is "text" or "ntext" or "xml" || arg == "max" || (int.TryParse(arg, out var sl) && sl > 4000) || Longest(rows, i) > 4000;
                if (!c.Max && int.TryParse(arg, out var dl) && dl >= Longest(rows, i)) c.Size = dl;
                return;
        }
        switch (pg)
        {
            case "smallint": c.Kind = TKind.Int; c.Size = 2; return;
            case "integer": case "oid": case "regclass": case "xid": c.Kind = TKind.Int; c.Size = 4; return;
            case "bigint":
                c.Kind = TKind.Int;
                // The width depends on the rows returned: an untyped bigint column goes out as a
                // 4-byte int when every value fits in 32 bits, as for values 5 and 7. SQL Server
                // instead reports a column's type from its expression alone.
                c.Size = decl == null && rows.All(r => r[i] is DBNull || (Convert.ToInt64(r[i]) >= int.MinValue && Convert.ToInt64(r[i]) <= int.MaxValue)) ? 4 : 8;
                return;
            case "boolean": c.Kind = TKind.Bit; return;
            case "real": c.Kind = TKind.Float; c.Size = 4; return;
            case "double precision": c.Kind = TKind.Float; c.Size = 8; return;
            case "uuid": c.Kind = TKind.Guid; return;
            case "bytea": c.Kind = TKind.VarBinary; c.Max = true; return;
            case "date": c.Kind = TKind.Date; return;
        }
        if (pg.StartsWith("timestamp")) { c.Kind = TKind.DateTime; return; }
        if (pg.StartsWith("numeric"))
        {
            c.Kind = TKind.Decimal;
            if (sc.NumericPrecision is int p && p > 0 && p <= 38) { c.Precision = (byte)p; c.Scale = (byte)(sc.NumericScale ?? 0); return; }
            // A numeric column without a usable precision is reported as precision 38, with its
            // scale taken from the values. For 1.5 and 22.125 that gives scale 3, capped so that
            // the widest whole part still fits. SQL Server instead fixes both from the
            // expression's type.
            int scale = 0, intDigits = 1;
            foreach (var r in rows)
            {
                if (r[i] is not decimal d) continue;
                scale = Math.Max(scale, (int)((decimal.GetBits(d)[3] >> 16) & 0xFF));
                var whole = Math.Truncate(Math.Abs(d));
                intDigits = Math.Max(intDigits, whole == 0 ? 1 : whole.ToString(System.Globalization.CultureInfo.InvariantCulture).Length);
            }
            scale = Math.Min(scale, 38 - intDigits);
            c.Precision = 38; c.Scale = (byte)Math.Max(scale, 0);
            return;
        }
        c.Kind = TKind.NVarChar;
        for (int k = 0; k < rows.Count; k++) if (rows[k][i] is not DBNull and not string and not byte[]) rows[k][i] = ResultSet.ToText(rows[k][i]);
        c.Max = Longest(rows, i) > 4000;
    }

    static int Longest(List<object[]> rows, int i)
    {
        int m = 0;
        foreach (var r in rows) if (r[i] is string s && s.Length > m) m = s.Length;
        return m;
    }
}
