// Stand-in for Microsoft SQL Server: TDS 7.4 packet framing and the server's tokens (LOGINACK, ENVCHANGE,
// COLMETADATA, ROW, DONE, ERROR/INFO, RETURNSTATUS) as SqlClient reads them.
using System.Buffers.Binary;
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn;

public sealed class TdsMessage
{
    public byte Type;
    public byte Status;
    public byte[] Data;
    public bool ResetConnection => (Status & 0x08) != 0 || (Status & 0x10) != 0;
}

public sealed class TdsStream
{
    readonly NetworkStream ns;
    public int PacketSize = 4096;
    public TdsStream(NetworkStream s) { ns = s; }

    void ReadExact(byte[] buf, int off, int len)
    {
        while (len > 0)
        {
            int n = ns.Read(buf, off, len);
            if (n <= 0) throw new EndOfStreamException();
            off += n; len -= n;
        }
    }

    public TdsMessage ReadMessage()
    {
        var ms = new MemoryStream();
        var hdr = new byte[8];
        byte type = 0, firstStatus = 0;
        bool first = true;
        while (true)
        {
            ReadExact(hdr, 0, 8);
            int len = (hdr[2] << 8) | hdr[3];
            var body = new byte[len - 8];
            ReadExact(body, 0, body.Length);
            ms.Write(body);
            if (first) { type = hdr[0]; firstStatus = hdr[1]; first = false; }
            if ((hdr[1] & 0x01) != 0) break;
        }
        return new TdsMessage { Type = type, Status = firstStatus, Data = ms.ToArray() };
    }

    public void Send(byte type, byte[] data)
    {
        int max = PacketSize - 8;
        int off = 0;
        byte pid = 1;
        do
        {
            int n = Math.Min(max, data.Length - off);
            bool last = off + n >= data.Length;
            // Header bytes 4 and 5 (the SPID) and byte 7 stay zero here, whereas SQL Server puts
            // the session's process id in bytes 4 and 5 of each packet it sends.
            var pkt = new byte[n + 8];
            pkt[0] = type; pkt[1] = (byte)(last ? 1 : 0);
            pkt[2] = (byte)((n + 8) >> 8); pkt[3] = (byte)(n + 8);
            pkt[6] = pid++;
            Buffer.BlockCopy(data, off, pkt, 8, n);
            ns.Write(pkt, 0, pkt.Length);
            off += n;
        } while (off < data.Length);
        ns.Flush();
    }
}

/// <summary>Builds a token stream reply.</summary>
public sealed class TokenWriter
{
    public readonly MemoryStream Ms = new();
    public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // SQL_Latin1_General_CP1_CI_AS

    public void U8(int v) => Ms.WriteByte((byte)v);
    public void U16(int v) { Span<byte> b = stackalloc byte[2]; BinaryPrimitives.WriteUInt16LittleEndian(b, (ushort)v); Ms.Write(b); }
    public void I32(int v) { Span<byte> b = stackalloc byte[4]; BinaryPrimitives.WriteInt32LittleEndian(b, v); Ms.Write(b); }
    public void U32(uint v) { Span<byte> b = stackalloc byte[4]; BinaryPrimitives.WriteUInt32LittleEndian(b, v); Ms.Write(b); }
    public void I64(long v) { Span<byte> b = stackalloc byte[8]; BinaryPrimitives.WriteInt64LittleEndian(b, v); Ms.Write(b); }
    public void Bytes(byte[] b) => Ms.Write(b);
    public void BVarChar(string s) { s ??= ""; U8(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

    public void EnvChange(byte type, string newVal, string oldVal)
    {
        var nb = Encoding.Unicode.GetBytes(newVal ?? ""); var ob = Encoding.Unicode.GetBytes(oldVal ?? "");
        U8(0xE3); U16(1 + 1 + nb.Length + 1 + ob.Length); U8(type);
        U8((newVal ?? "").Length); Bytes(nb); U8((oldVal ?? "").Length); Bytes(ob);
    }
    public void EnvChangeBytes(byte type, byte[] newVal, byte[] oldVal)
    {
        newVal ??= Array.Empty<byte>(); oldVal ??= Array.Empty<byte>();
        U8(0xE3); U16(1 + 1 + newVal.Length + 1 + oldVal.Length); U8(type);
        U8(newVal.Length); Bytes(newVal); U8(oldVal.Length); Bytes(oldVal);
    }
    public void LoginAck()
    {
        string prog = "Microsoft SQL Server";
        U8(0xAD); U16(1 + 4 + 1 + prog.Length * 2 + 4);
        U8(1); Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 }); BVarChar(prog);
        U8(16); U8(0); U8(0x03); U8(0xE8); // 16.0.1000
    }
    public void Done(ushort status, ushort curCmd, long count, byte token = 0xFD)
    {
        U8(token); U16(status); U16(curCmd); I64(count);
    }
    public void Message(bool error, int number, byte state, byte cls, string msg, string server, int line)
    {
        var mb = Encoding.Unicode.GetBytes(msg); var sb = Encoding.Unicode.GetBytes(server);
        U8(error ? 0xAA : 0xAB);
        U16(4 + 1 + 1 + 2 + mb.Length + 1 + sb.Length + 1 + 4);
        // The procedure-name field is always written empty, whereas SQL Server fills it when the
        // message comes from inside a stored procedure.
        I32(number); U8(state); U8(cls); U16(msg.Length); Bytes(mb); U8(server.Length); Bytes(sb); U8(0); I32(line);
    }
    public void ReturnStatus(int v) { U8(0x79); I32(v); }
    public byte[] ToArray() => Ms.ToArray();
}
