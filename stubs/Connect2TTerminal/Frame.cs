// Stand-in for a Connect2T payment terminal (the host of BelrirexConnect2T and TalnedorConnect2T):
// the link-layer frame, written from the two libraries' NetworkMessage.
// STX | version(6) | endpoint(3) | seq(3) | type(1) | length(6) | escaped payload | LRC(3, decimal) | ETX
using System;
using System.Collections.Generic;
using System.Text;

namespace Connect2TTerminal
{
    public sealed class Frame
    {
        public const byte STX = 0x02, ETX = 0x03, DLE = 0x10;
        public const byte Data = (byte)'0', Ping = (byte)'1', Ack = (byte)'2', Nak = (byte)'3';
        static readonly Encoding Latin1 = Encoding.GetEncoding("Latin1");

        public string Version;
        public int Endpoint;
        public int Seq;
        public byte Type;
        public byte[] Payload = new byte[0];

        public byte[] Build(byte dleStx, byte dleEtx)
        {
            var escaped = new List<byte>();
            foreach (byte b in Payload)
            {
                if (b == STX) { escaped.Add(DLE); escaped.Add(dleStx); }
                else if (b == ETX) { escaped.Add(DLE); escaped.Add(dleEtx); }
                else if (b == DLE) { escaped.Add(DLE); escaped.Add(DLE); }
                else escaped.Add(b);
            }
            var f = new List<byte> { STX };
            f.AddRange(Latin1.GetBytes(Version.PadLeft(6, '0') + Endpoint.ToString("D3") + Seq.ToString("D3")));
            f.Add(Type);
            f.AddRange(Latin1.GetBytes(escaped.Count.ToString("D6")));
            f.AddRange(escaped);
            byte lrc = 0;
            foreach (byte b in f) lrc ^= b;
            f.AddRange(Latin1.GetBytes(lrc.ToString("D3")));
            f.Add(ETX);
            return f.ToArray();
        }

        /// <summary>Parses one frame from STX to ETX; null when it is malformed or its LRC is wrong.</summary>
        public static Frame Parse(byte[] raw, byte dleStx, byte dleEtx)
        {
            try
            {
                if (raw.Length < 24 || raw[0] != STX || raw[raw.Length - 1] != ETX) return null;
                var f = new Frame();
                f.Version = Latin1.GetString(raw, 1, 6);
                f.Endpoint = int.Parse(Latin1.GetString(raw, 7, 3));
                f.Seq = int.Parse(Latin1.GetString(raw, 10, 3));
                f.Type = raw[13];
                int len = int.Parse(Latin1.GetString(raw, 14, 6));
                if (20 + len + 4 != raw.Length) return null;
                byte lrc = 0;
                for (int i = 0; i < 20 + len; i++) lrc ^= raw[i];
                if (int.Parse(Latin1.GetString(raw, 20 + len, 3)) != lrc) return null;
                var payload = new List<byte>();
                for (int i = 20; i < 20 + len; i++)
                {
                    if (raw[i] == DLE && i + 1 < 20 + len)
                    {
                        byte n = raw[++i];
                        payload.Add(n == dleStx ? STX : n == dleEtx ? ETX : DLE);
                    }
                    else payload.Add(raw[i]);
                }
                f.Payload = payload.ToArray();
                return f;
            }
            catch (FormatException) { return null; }
        }
    }
}
