// Stand-in for Microsoft SQL Server: result sets with SQL Server's wire types (COLMETADATA + ROW) and the
// decoding of RPC parameter values (TYPE_INFO) that SqlClient sends.
using System.Buffers.Binary;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn;

public enum TKind { Int, Bit, Decimal, Float, DateTime, Date, NVarChar, VarBinary, Guid, RowVersion }

public sealed class TCol
{
    public string Name;
    public TKind Kind;
    public int Size;      // Int: 1/2/4/8, Float: 4/8
    public byte Precision, Scale;
    public bool Max;      // nvarchar(max)/varbinary(max)
    public override string ToString() => $"{Name}:{Kind}{Size}";
}

public sealed class ResultSet
{
    public List<TCol> Cols = new();
    public List<object[]> Rows = new();

    static readonly DateTime Base1900 = new(1900, 1, 1);

    public void Write(TokenWriter w)
    {
        w.U8(0x81); w.U16(Cols.Count);
        foreach (var c in Cols)
        {
            // Every column is sent as nullable with user type 0, unlike SQL Server, which sets the
            // nullable flag from each column's definition.
            w.U32(0); w.U16(0x0001 | 0x0008); // nullable, updatable-unknown
            switch (c.Kind)
            {
                case TKind.Int: w.U8(0x26); w.U8(c.Size); break;
                case TKind.Bit: w.U8(0x68); w.U8(1); break;
                // Decimal columns always declare the maximum length 17, where SQL Server declares
                // 5, 9, 13 or 17 according to precision; values are written with 17 bytes to
                // match.
                case TKind.Decimal: w.U8(0x6A); w.U8(17); w.U8(c.Precision); w.U8(c.Scale); break;
                case TKind.Float: w.U8(0x6D); w.U8(c.Size); break;
                // Every date-time column travels as datetime, so values keep only 1/300-second
                // precision, unlike SQL Server, which sends datetime2 and datetimeoffset columns
                // as their own types.
                case TKind.DateTime: w.U8(0x6F); w.U8(8); break;
                case TKind.Date: w.U8(0x28); break;
                case TKind.Guid: w.U8(0x24); w.U8(16); break;
                case TKind.RowVersion: w.U8(0xAD); w.U16(8); break;
                case TKind.NVarChar: w.U8(0xE7); w.U16(c.Max ? 0xFFFF : c.Size > 0 ? Math.Max(2, c.Size * 2) : 8000); w.Bytes(TokenWriter.Collation); break;
                case TKind.VarBinary: w.U8(0xA5); w.U16(c.Max ? 0xFFFF : 8000); break;
            }
            w.BVarChar(c.Name ?? "");
        }
        foreach (var r in Rows)
        {
            w.U8(0xD1);
            for (int i = 0; i < Cols.Count; i++) WriteValue(w, Cols[i], r[i]);
        }
    }

    static void WriteValue(TokenWriter w, TCol c, object v)
    {
        bool isNull = v == null || v is DBNull;
        switch (c.Kind)
        {
            case TKind.Int:
                if (isNull) { w.U8(0); return; }
                long l = Convert.ToInt64(v);
                w.U8(c.Size);
                if (c.Size == 1) w.U8((byte)l); else if (c.Size == 2) w.U16((ushort)(short)l);
                else if (c.Size == 4) w.I32((int)l); else w.I64(l);
                return;
            case TKind.Bit:
                if (isNull) { w.U8(0); return; }
                w.U8(1); w.U8(Convert.ToBoolean(v) ? 1 : 0); return;
            case TKind.Float:
                if (isNull) { w.U8(0); return; }
                w.U8(c.Size);
                if (c.Size == 4) w.Bytes(BitConverter.GetBytes(Convert.ToSingle(v))); else w.Bytes(BitConverter.GetBytes(Convert.ToDouble(v)));
                return;
            case TKind.Decimal:
                {
                    if (isNull) { w.U8(0); return; }
                    decimal d = Convert.ToDecimal(v);
                    d = Math.Round(d, c.Scale, MidpointRounding.AwayFromZero);
                    var bi = new BigInteger(Math.Abs(d) * Pow10(c.Scale));
                    var mag = bi.ToByteArray(isUnsigned: true, isBigEndian: false);
                    var buf = new byte[16];
                    Array.Copy(mag, buf, Math.Min(16, mag.Length));
                    w.U8(17); w.U8(d < 0 ? 0 : 1); w.Bytes(buf);
                    return;
                }
            case TKind.DateTime:
                {
                    if (isNull) { w.U8(0); return; }
                    // A DateTimeOffset loses its offset here and is sent as its clock time.
                    DateTime dt = v is DateTimeOffset dto ? dto.DateTime : (v is DateOnly don ? don.ToDateTime(TimeOnly.MinValue) : Convert.ToDateTime(v));
                    int days = (int)Math.Floor((dt.Date - Base1900).TotalDays);
                    var tod = dt - dt.Date;
                    long ticks300 = (long)Math.Round(tod.Ticks * 300.0 / TimeSpan.TicksPerSecond);
                    if (ticks300 >= 25920000) { ticks300 = 0; days++; }
                    w.U8(8); w.I32(days); w.I32((int)ticks300);
                    return;
                }
            case TKind.Date:
                {
                    if (isNull) { w.U8(0); return; }
                    DateTime dt = v is DateOnly don ? don.ToDateTime(TimeOnly.MinValue) : Convert.ToDateTime(v);
                    int days = (int)(dt.Date - DateTime.MinValue).TotalDays;
                    w.U8(3); w.U8(days & 0xFF); w.U8((days >> 8) & 0xFF); w.U8((days >> 16) & 0xFF);
                    return;
                }
            case TKind.Guid:
                if (isNull) { w.U8(0); return; }
                w.U8(16); w.Bytes(((Guid)v).ToByteArray()); return;
            case TKind.RowVersion:
                {
                    if (isNull) { w.U16(0xFFFF); return; }
                    var b = new byte[8]; BinaryPrimitives.WriteInt64BigEndian(b, Convert.ToInt64(v));
                    w.U16(8); w.Bytes(b); return;
                }
            case TKind.NVarChar:
                {
                    byte[] b = isNull ? null : Encoding.Unicode.GetBytes(ToText(v));
                    if (c.Max) WritePlp(w, b); else if (b == null) w.U16(0xFFFF); else { w.U16(b.Length); w.Bytes(b); }
                    return;
                }
            case TKind.VarBinary:
                {
                    byte[] b = isNull ? null : (byte[])v;
                    if (c.Max) WritePlp(w, b); else if (b == null) w.U16(0xFFFF); else { w.U16(b.Length); w.Bytes(b); }
                    return;
                }
        }
    }

    public static string ToText(object v) => v switch
    {
        string s => s,
        bool b => b ? "1" : "0",
        DateTime dt => dt.ToString("yyyy-MM-dd HH:mm:ss.fff"),
        IFormattable f => f.ToString(null, System.Globalization.CultureInfo.InvariantCulture),
        _ => v.ToString()
    };

    static void WritePlp(TokenWriter w, byte[] b)
    {
        if (b == null) { w.I64(-1); return; }
        w.I64(b.Length);
        if (b.Length > 0) { w.I32(b.Length); w.Bytes(b); }
        w.I32(0);
    }

    static decimal Pow10(int n) { decimal r = 1; for (int i = 0; i < n; i++) r *= 10; return r; }
}

/// <summary>A decoded RPC parameter.</summary>
public sealed class RpcParam
{
    public string Name;
    public object Value;    // DBNull for null
    public string SqlType;  // int, bigint, smallint, tinyint, bit, decimal, float, real, datetime, date, nvarchar, varchar, varbinary, image, uniqueidentifier, time, datetime2
}

public sealed class Reader
{
    readonly byte[] d; public int Pos;
    public Reader(byte[] data, int pos = 0) { d = data; Pos = pos; }
    public bool Eof => Pos >= d.Length;
    public byte U8() => d[Pos++];
    public ushort U16() { var v = BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(Pos)); Pos += 2; return v; }
    public int I32() { var v = BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(Pos)); Pos += 4; return v; }
    public uint U32() { var v = BinaryPrimitives.ReadUInt32LittleEndian(d.AsSpan(Pos)); Pos += 4; return v; }
    public long I64() { var v = BinaryPrimitives.ReadInt64LittleEndian(d.AsSpan(Pos)); Pos += 8; return v; }
    public byte[] Bytes(int n) { var b = d.AsSpan(Pos, n).ToArray(); Pos += n; return b; }
    public string Chars(int n) { var s = Encoding.Unicode.GetString(d, Pos, n * 2); Pos += n * 2; return s; }
    public string BVarChar() => Chars(U8());

    /// <summary>
    /// The headers, which can carry the transaction descriptor, are skipped unread, unlike SQL
    /// Server, which reads them.
    /// </summary>
    public void SkipAllHeaders()
    {
        int total = BinaryPrimitives.ReadInt32LittleEndian(d.AsSpan(Pos));
        Pos += total;
    }

    byte[] ReadPlp()
    {
        ulong total = (ulong)I64();
        if (total == ulong.MaxValue) return null;
        var ms = new MemoryStream();
        while (true)
        {
            int n = I32();
            if (n == 0) break;
            ms.Write(d, Pos, n); Pos += n;
        }
        return ms.ToArray();
    }

    public RpcParam Param()
    {
        var p = new RpcParam { Name = BVarChar() };
        U8(); // status
        byte t = U8();
        switch (t)
        {
            case 0x26: { U8(); int n = U8(); if (n == 0) { p.Value = DBNull.Value; p.SqlType = "int"; break; }
                    p.SqlType = n == 1 ? "tinyint" : n == 2 ? "smallint" : n == 4 ? "int" : "bigint";
                    p.Value = n == 1 ? (object)(short)U8() : n == 2 ? (short)U16() : n == 4 ? I32() : (object)I64(); break; }
            case 0x30: p.SqlType = "tinyint"; p.Value = (short)U8(); break;
            case 0x34: p.SqlType = "smallint"; p.Value = (short)U16(); break;
            case 0x38: p.SqlType = "int"; p.Value = I32(); break;
            case 0x7F: p.SqlType = "bigint"; p.Value = I64(); break;
            case 0x68: { U8(); int n = U8(); p.SqlType = "bit"; p.Value = n == 0 ? DBNull.Value : U8() != 0; break; }
            case 0x6D: { U8(); int n = U8(); p.SqlType = "float";
                    p.Value = n == 0 ? DBNull.Value : n == 4 ? (object)(double)BitConverter.ToSingle(Bytes(4)) : BitConverter.ToDouble(Bytes(8)); break; }
            case 0x6A: case 0x6C:
                {
                    U8(); U8(); int scale = U8(); int n = U8(); p.SqlType = "decimal";
                    if (n == 0) { p.Value = DBNull.Value; break; }
                    int sign = U8(); var mag = Bytes(n - 1);
                    var bi = new BigInteger(mag, isUnsigned: true, isBigEndian: false);
                    decimal v = (decimal)bi; for (int i = 0; i < scale; i++) v /= 10;
                    p.Value = sign == 0 ? -v : v; break;
                }
            case 0x6E:
                {
                    U8(); int n = U8(); p.SqlType = "money";
                    if (n == 0) { p.Value = DBNull.Value; break; }
                    long v = n == 4 ? I32() : ((long)I32() << 32) | U32();
                    p.Value = v / 10000m; break;
                }
            case 0x6F:
                {
                    U8(); int n = U8(); p.SqlType = "datetime";
                    if (n == 0) { p.Value = DBNull.Value; break; }
                    // A 4-byte smalldatetime is decoded but typed as datetime, unlike SQL Server,
                    // which keeps it smalldatetime.
                    if (n == 4) { int days = U16(); int mins = U16(); p.Value = new DateTime(1900, 1, 1).AddDays(days).AddMinutes(mins); break; }
                    int dd = I32(); uint t300 = U32();
                    p.Value = new DateTime(1900, 1, 1).AddDays(dd).AddTicks((long)Math.Round(t300 * (double)TimeSpan.TicksPerSecond / 300.0));
                    break;
                }
            case 0x28:
                {
                    int n = U8(); p.SqlType = "date";
                    if (n == 0) { p.Value = DBNull.Value; break; }
                    int days = U8() | (U8() << 8) | (U8() << 16);
                    p.Value = DateTime.MinValue.AddDays(days); break;
                }
            case 0x29: case 0x2A: case 0x2B:
                {
                    int scale = U8(); int n = U8();
                    p.SqlType = t == 0x29 ? "time" : "datetime2";
                    if (n == 0) { p.Value = DBNull.Value; break; }
                    int tl = scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                    var tb = Bytes(tl); long tv = 0; for (int i = tl - 1; i >= 0; i--) tv = (tv << 8) | tb[i];
                    for (int i = scale; i < 7; i++) tv *= 10;
                    if (t == 0x29) { p.Value = new TimeSpan(tv); break; }
                    int days = U8() | (U8() << 8) | (U8() << 16);
                    var dt = DateTime.MinValue.AddDays(days).AddTicks(tv);
                    // For datetimeoffset the offset is added to the UTC time and then dropped,
                    // giving a datetime2, unlike SQL Server, which keeps the value as
                    // datetimeoffset.
                    if (t == 0x2B) { short off = (short)U16(); dt = dt.AddMinutes(off); }
                    p.Value = dt; break;
                }
            case 0x24: { U8(); int n = U8(); p.SqlType = "uniqueidentifier"; p.Value = n == 0 ? DBNull.Value : new Guid(Bytes(16)); break; }
            case 0xE7: case 0xEF: case 0xA7: case 0xAF:
                {
                    // The five collation bytes are skipped, and varchar text is always read as
                    // code page 1252, unlike SQL Server, which decodes it with the code page of
                    // the collation that was sent.
                    int max = U16(); Bytes(5);
                    bool unicode = t == 0xE7 || t == 0xEF;
                    p.SqlType = unicode ? "nvarchar" : "varchar";
                    byte[] b;
                    if (max == 0xFFFF) b = ReadPlp();
                    else { int n = U16(); b = n == 0xFFFF ? null : Bytes(n); }
                    p.Value = b == null ? DBNull.Value : unicode ? Encoding.Unicode.GetString(b) : Encoding.GetEncoding(1252).GetString(b);
                    break;
                }
            case 0xA5: case 0xAD:
                {
                    int max = U16(); p.SqlType = "varbinary";
                    byte[] b;
                    if (max == 0xFFFF) b = ReadPlp();
                    else { int n = U16(); b = n == 0xFFFF ? null : Bytes(n); }
                    p.Value = b == null ? DBNull.Value : b; break;
                }
            case 0x22: case 0x23: case 0x63:
                {
                    I32(); if (t != 0x22) Bytes(5);
                    p.SqlType = t == 0x22 ? "varbinary" : "nvarchar";
                    int n = I32();
                    if (n == -1) { p.Value = DBNull.Value; break; }
                    var b = Bytes(n);
                    p.Value = t == 0x22 ? b : t == 0x63 ? Encoding.Unicode.GetString(b) : Encoding.GetEncoding(1252).GetString(b);
                    break;
                }
            // Types not listed, such as xml or table-valued parameters, fail here with error 8016,
            // while SQL Server accepts them.
            default:
                throw new TdsError(8016, $"The incoming tabular data stream (TDS) remote procedure call (RPC) protocol stream is incorrect. Parameter {p.Name}: data type 0x{t:X2} is unknown.");
        }
        return p;
    }
}

public sealed class TdsError : Exception
{
    public int Number; public byte Class;
    public TdsError(int number, string msg, byte cls = 16) : base(msg) { Number = number; Class = cls; }
}
